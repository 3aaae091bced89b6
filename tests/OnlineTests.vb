''' <summary>
''' clsLANLAVIKOnline's service calls against the stand-in, as ConsoleApplication calls them
''' (ProgramWithDialogue False): the refusals at the licence check, and the work behind it.
''' </summary>
Public Class OnlineTests
    Implements IClassFixture(Of StandIn)

    ''' <summary>
    ''' xUnit builds a new OnlineTests instance for every Fact, so each test gets its own empty temp
    ''' folder and a fresh clsLANLAVIKOnline. That is why a test can assert that the folder is still
    ''' empty, and why the ErrorText it reads comes from its own calls.
    ''' </summary>
    Private ReadOnly Ordner As String = NeuerOrdner()
    Private ReadOnly Online As New clsLANLAVIKOnline
    Private ReadOnly Katalogdatei As New clsLANLAVIKFileCatalogue

    ''' <summary>
    ''' The StandIn fixture is one shared instance for the whole class. Dialog(False) is set before
    ''' any service call, so results come back only through return codes, ErrorText and ErrorTitle,
    ''' which the asserts read.
    ''' </summary>
    Public Sub New(standIn As StandIn)
        Dialog(False)
        Katalog.Ablegen(standIn)
    End Sub

    ''' <summary>
    ''' Asserting existence first makes a missing download fail with the file's name rather than
    ''' with an error inside LANLAVIKFileCat_Load. The loaded text is what the tests search.
    ''' </summary>
    Private Function Lesen(name As String) As String
        Dim datei As String = Path.Combine(Ordner, name)
        Assert.True(File.Exists(datei), name & " fehlt")
        Return Katalogdatei.LANLAVIKFileCat_Load(datei)
    End Function

    <Fact>
    Public Sub Lizenzdienst_verweigert_Registrierung_Abmeldung_und_Liste()
        ' Register is refused with 1 and writes no licence files into the folder, while Unregister
        ' fails with 99 and an error prefixed by the service method name.
        Assert.Equal(1, Online.Register("K1", "L1", "ws1", "PC", Ordner, 1))
        Assert.Equal("Unkorrekte Kundennummer (K1) oder Lizenznummer (L1).", Online.ErrorText)
        Assert.Empty(Directory.GetFiles(Ordner))
        Assert.Equal(99, Online.Unregister("K1", "L1", "ws1"))
        Assert.StartsWith("Fehler [unSubscribeWorkStation]", Online.ErrorText)
        ' The arrays are seeded with "alt" to prove that a refused list call returns 0 and leaves
        ' the caller's arrays as they were.
        Dim ids() As String = {"alt"}, namen() As String = {"alt"}
        Assert.Equal(0, Online.RegisteredWorkstations("K1", "L1", ids, namen))
        Assert.Equal({"alt"}, ids)
    End Sub

    <Fact>
    Public Sub Connect_prueft_die_Workstation_und_endet_an_der_Anmeldung()
        ' The licence files are bound to ws1, so Connect with ws2 stops at the workstation check
        ' with 1. With ws1 it passes that check and only fails at login with 2.
        LizenzdateienSchreiben(Ordner, "ws1")
        Dim lui As String = Path.Combine(Ordner, "CRBlui1.cl1"), sig As String = Path.Combine(Ordner, "CRBsig1.cl1")
        Assert.Equal(1, Online.Connect(lui, sig, "ws2"))
        Assert.Equal("Unkorrekte Workstation-ID.", Online.ErrorText)
        Assert.Equal(2, Online.Connect(lui, sig, "ws1"))
        Assert.Equal("Fehler beim Login", Online.ErrorTitle)
    End Sub

    <Fact>
    Public Sub Kapitelverzeichnis_und_Kapitel_werden_Katalogdateien()
        Assert.Equal(0, Online.Download_NPKKapitelVerzeichnis("de", 2020, Ordner))
        Dim verzeichnis As String = Lesen("LANLAVIK20de_csd.cc1")
        Assert.Contains("Title=""NPK Bau 2020""", verzeichnis)
        Assert.Contains("<D N=""100"" T=""Allgemeines"">", verzeichnis)
        Assert.Contains("<SD N=""110"" T=""Baustelle"" />", verzeichnis)
        Assert.Contains("<WS N=""113"" T=""Kapitel 113"" R=""2019"" />", verzeichnis)
        ' Only the WS entries count as chapters, in the order of the catalogue: 111 and 113.
        Assert.Equal({111, 113}, Online.Liste_NPKKapitel_in_Verzeichnis)

        Assert.Equal(0, Online.Download_NPKKapitel(111, "de", 2020, Ordner))
        Dim kapitel As New clsNPKK
        Assert.True(kapitel.Dok_set_String(Lesen("LANLAVIK20de_ws111.cc1")))
        Assert.Equal("Baustelleneinrichtung", kapitel.Dok.Head.Kapitel.Titel)
        ' Positions keep their document order, and index 3 ("211100") carries the first Variable.
        Assert.Equal({"100000", "210000", "211000", "211100", "211101", "211109"}, kapitel.Dok.Body.Position.Select(Function(p) p.Nummer))
        Assert.Equal("7", kapitel.Dok.Body.Position(0).DrawingID)
        Assert.Equal("m2", kapitel.Dok.Body.Position(4).Mengeneinheit)
        ' WPos stays a comma-separated string and is not split into numbers.
        Assert.Equal("115,111", kapitel.Dok.Body.Position(5).WPos)
        Assert.Equal("Bedarfsart", kapitel.Dok.Body.Position(3).Variable(0).Text)
        Assert.Equal({"1", "2"}, kapitel.Dok.Head.NPKApplication.Zeilen.Select(Function(z) z.Nummer))
    End Sub

    <Fact>
    Public Sub Kapitel_das_nicht_geliefert_wird_meldet_Problem()
        ' An undelivered chapter returns 1 and leaves no partial file behind.
        Assert.Equal(1, Online.Download_NPKKapitel(799, "de", 2020, Ordner))
        Assert.Equal("Problem beim Download.", Online.ErrorText)
        Assert.Empty(Directory.GetFiles(Ordner))
    End Sub

    <Fact>
    Public Sub BKP_Version_0_nimmt_die_neueste_Version()
        ' With version 0 the newest version is taken, and the file name's two-digit year (bcc20)
        ' shows that it was 2020. MKP writes bcm instead of bcc.
        Assert.Equal(0, Online.Download_BKP("BKP", "de", 0, Ordner))
        Dim bkp As String = Lesen("LANLAVIKde_bcc20.cc1")
        Assert.Contains("Abbr=""BKP 2020""", bkp)
        Assert.Contains("C=""11"" T=""Räumungen lang"" S=""Räumungen"" H=""Hinweis 11""", bkp)
        Assert.Equal(0, Online.Download_BKP("MKP", "de", 2020, Ordner))
        Assert.Contains("Abbr=""MKP 2020""", Lesen("LANLAVIKde_bcm20.cc1"))
    End Sub

    <Fact>
    Public Sub EKG_und_eBKP_werden_Katalogdateien()
        Assert.Equal(0, Online.Download_EKG("de", 0, Ordner))
        Dim ekg As String = Lesen("LANLAVIKde_cce20.cc1")
        Assert.Contains("Abbr=""EKG 2020""", ekg)
        Assert.Contains("C=""C1"" T=""Bodenplatte""", ekg)

        ' eBKP-H writes a cceb file and eBKP-T a cceu file. The Hochbau run must leave "Beispiel"
        ' out of the catalogue, and its log file is named after product and version.
        Assert.Equal(0, Online.Download_eBKP("eBKP-H", "de", 0, Ordner))
        Assert.Equal(0, Online.Download_eBKP("eBKP-T", "de", 2020, Ordner))
        Dim hochbau As String = Lesen("LANLAVIKde_cceb20.cc1")
        Assert.Contains("Title=""eBKP Hochbau""", hochbau)
        Assert.Contains("C=""C.02.01"" T=""Aussenwand""", hochbau)
        Assert.Contains("<Unit C=""m2"" U=""MTK"" />", hochbau)
        Assert.DoesNotContain("Beispiel", hochbau)
        Assert.Contains("Title=""eBKP Tiefbau""", Lesen("LANLAVIKde_cceu20.cc1"))
        Assert.Contains("C0201", File.ReadAllText(Path.Combine(Ordner, "eBKP-H_V'2020_Log.txt")))
    End Sub

    <Fact>
    Public Sub Falsche_Sprache_und_falsches_Jahr_werden_abgewiesen()
        ' Language and year are checked before any download, so both calls return nonzero and no
        ' file is written.
        Assert.NotEqual(0, Online.Download_BKP("BKP", "xx", 2020, Ordner))
        Assert.Equal("Ungültige Sprache (xx)", Online.ErrorText)
        Assert.NotEqual(0, Online.Download_NPKKapitelVerzeichnis("de", 1988, Ordner))
        Assert.Equal("Ungültiges Versionsjahr (1988)", Online.ErrorText)
        Assert.Empty(Directory.GetFiles(Ordner))
    End Sub

    <Fact>
    Public Sub Blickfangzeichnung_wird_TIFF_und_Vorschaubild()
        ' No return value is checked here. A found drawing yields a TIFF and a 96×72 preview saved
        ' with the .jpg.bin extension, and a missing one yields error1_<number>.txt holding the
        ' message.
        Online.Download_Blickfangzeichnung("00007", Ordner)
        Assert.True(File.Exists(Path.Combine(Ordner, "agd00007.tif")))
        Using vorschau As New Drawing.Bitmap(Path.Combine(Ordner, "agd00007.jpg.bin"))
            Assert.Equal(96, vorschau.Width)
            Assert.Equal(72, vorschau.Height)
        End Using
        Online.Download_Blickfangzeichnung("00099", Ordner)
        Assert.Equal("Blickfangzeichnung fehlt.", File.ReadAllText(Path.Combine(Ordner, "error1_00099.txt")))
    End Sub

End Class
