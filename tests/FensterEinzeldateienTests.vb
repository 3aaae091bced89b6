''' <summary>
''' Form1, group "Tests und Einzeldateien (\x)": folder main folder\2020\x\de. The login buttons end
''' at the refused login; their work behind it runs through the function each button calls next.
''' </summary>
Public Class FensterEinzeldateienTests
    Implements IClassFixture(Of StandIn), IDisposable

    ''' <summary>
    ''' Each test gets a fresh instance of this class, so each test starts with its own new main
    ''' folder and nothing is left over from the other tests.
    ''' </summary>
    Private ReadOnly Hauptordner As String = NeuerOrdner()
    ''' <summary>
    ''' Ordner is the same folder that lblFolder shows with year 2020 and language de. Only the
    ''' tests that write into it create it first.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Hauptordner, "2020", "x", "de")
    Private ReadOnly F As Fenster
    Private ReadOnly Katalogdatei As New clsLANLAVIKFileCatalogue

    Public Sub New(standIn As StandIn)
        Katalog.Ablegen(standIn)
        Directory.CreateDirectory(Path.Combine(Hauptordner, "2020"))
        ' The window starts filled with a valid year, German and a licence number. Each test
        ' changes only the field it is about.
        F = New Fenster(Hauptordner)
        F.Form.tbxJahr.Text = "2020"
        F.Form.rbnDe.Checked = True
        F.Form.tbxLicenseID.Text = "L1"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Entry names come back sorted ordinally, so comparisons do not depend on the file system's
    ''' order. Uppercase comes before lowercase, so "ABO3510" sorts before "Alle Dateien" because
    ''' 'B' (66) is below 'l' (108).
    ''' </summary>
    Private Function Namen(ordner As String) As String()
        Return Directory.GetFileSystemEntries(ordner).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray()
    End Function

    <Fact>
    Public Sub Ordnervorschau_und_Ordnerpruefungen()
        Assert.Equal(Path.Combine(Hauptordner, "2020", "x"), F.Form.lblFolder.Text)
        ' An out-of-range year empties the folder preview, and the login click then stops at the
        ' year check.
        F.Form.tbxJahr.Text = "3000"
        Assert.Equal("", F.Form.lblFolder.Text)
        Assert.Equal({"Bitte Versionsjahr angeben."}, F.Klick(F.Form.Anmelden))
        F.Form.tbxJahr.Text = "2020"
        ' With the year valid again, clearing the language makes the language check the one that
        ' refuses.
        F.Form.rbnDe.Checked = False
        Assert.Equal({"Bitte Sprache angeben."}, F.Klick(F.Form.Anmelden))
        Assert.False(Directory.Exists(Path.Combine(Hauptordner, "2020", "x")))
    End Sub

    <Fact>
    Public Sub Anmeldung_mit_Kunden_und_Lizenznummer_wird_verweigert()
        ' A test code adds a "-(111)" suffix to the language folder in the preview.
        F.Form.tbxTestcode.Text = "111"
        Assert.Equal({"Unkorrekte Kundennummer (valdalor) oder Lizenznummer (L1)."}, F.Klick(F.Form.Anmelden))
        Assert.Equal(Path.Combine(Hauptordner, "2020", "x", "de-(111)"), F.Form.lblFolder.Text)
        ' The login is refused only after the target folder and its CC1 subfolder have been
        ' created.
        Assert.Equal({"CC1"}, Namen(F.Form.lblFolder.Text))
    End Sub

    <Fact>
    Public Sub Jeder_Onlineknopf_endet_an_der_verweigerten_Anmeldung()
        ' All 13 buttons share one folder that holds the two licence files.
        Directory.CreateDirectory(Ordner)
        LizenzdateienSchreiben(Ordner, "demo")
        Dim form As Form1 = F.Form
        For Each knopf In {form.NPKLizenzierung, form.NPKKapitelVerzeichnis, form.NPKKapitel, form.BKP, form.EKG, form.eBKP, form.btnXXX2510,
                           form.btnAllFilesOldStyle, form.btnSIATEST, form.btnDrawing, form.btnPRDnewStyle, form.btnBFZ, form.btnBFZ_alle}
            ' ErrorTitle is cleared before every click, so each assertion proves that this very
            ' button reached the login and is not seeing an earlier button's error.
            F.Online.ErrorTitle = Nothing
            Assert.Empty(F.Klick(knopf))
            Assert.Equal("Fehler beim Login", F.Online.ErrorTitle)
        Next
        ' After all the clicks the folder holds only CC1 and the licence files, and CC1 is empty,
        ' so no button wrote any data before the refusal.
        Assert.Equal({"CC1", "CRBlui1.cl1", "CRBsig1.cl1"}, Namen(Ordner))
        Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(Ordner, "CC1")))
    End Sub

    <Fact>
    Public Sub Lizenzierung_Verzeichnis_und_Kapitel_hinter_der_Anmeldung()
        Directory.CreateDirectory(Path.Combine(Ordner, "CC1"))
        LizenzdateienSchreiben(Ordner, "demo")
        ' The header line holds the workstation and 1, matching the one entry row below it.
        Assert.Equal(0, F.Online.Create_NPKLizenzierung(Ordner))
        Assert.Equal({"demo" & vbTab & "1", "de" & vbTab & "2020" & vbTab & "111" & vbTab & "2020-02-25" & vbTab & "2021-02-28" & vbTab & "1" & vbTab & "0" & vbTab & "1"},
                     File.ReadAllLines(Path.Combine(Ordner, "(txt)CRBliccsd.cl1.txt")))
        Assert.Equal(0, F.Online.Download_NPKKapitelVerzeichnis("de", 2020, Ordner, True))
        Assert.Equal(0, F.Online.Download_NPKKapitel(113, "de", 2020, Ordner, True))
        Dim verzeichnis As String = Katalogdatei.LANLAVIKFileCat_Load(Path.Combine(Ordner, "CC1", "LANLAVIK20de_csd.cc1.bin"))
        ' The title "Kapitel 113" comes from Katalog.Kapitelverzeichnis, which names each chapter
        ' "Kapitel " plus its number.
        Assert.Contains("<WS N=""113"" T=""Kapitel 113""", verzeichnis)
        Assert.Equal(verzeichnis, File.ReadAllText(Path.Combine(Ordner, "(xml)LANLAVIK20de_csd.cc1.xml")))
        Dim kapitel As String = Katalogdatei.LANLAVIKFileCat_Load(Path.Combine(Ordner, "CC1", "LANLAVIK20de_ws113.cc1.bin"))
        Assert.Contains("Title=""Baustellenabschrankungen""", kapitel)
        Assert.Equal(kapitel, File.ReadAllText(Path.Combine(Ordner, "(xml)LANLAVIK20de_ws113.cc1.xml")))
    End Sub

    <Fact>
    Public Sub Alte_Dateien_und_SIATEST_hinter_der_Anmeldung()
        Directory.CreateDirectory(Ordner)
        ' These three calls need only the existing language folder; no CC1 or licence files are
        ' set up.
        Assert.Equal(0, F.Online.Download_FilesOldStyle("de", 2020, Ordner, True))
        Assert.Equal(0, F.Online.Download_FilesOldStyle_SIATEST("de", 2020, Ordner))
        Assert.Equal(0, F.Online.Download_AllFilesOldStyle("de", 2020, Ordner, "Alle Dateien"))
        Assert.Empty(F.Meldungen)
        ' The four data files and the two zips come from the first two calls, and "Alle Dateien"
        ' is the folder the third call creates.
        Assert.Equal({"ABO3510", "Alle Dateien", "PRD2510", "PRD2520", "PRD2550", "SIATEST_NPK.zip", "Win_SIATEST.zip"}, Namen(Ordner))
        Assert.Equal("Inhalt von SIATEST_NPK.zip" & vbCrLf, File.ReadAllText(Path.Combine(Ordner, "SIATEST_NPK.zip")))
        Assert.Equal(7, Namen(Path.Combine(Ordner, "Alle Dateien")).Length)
        ' Repeating the call into an existing target folder returns -2 instead of overwriting it.
        Assert.Equal(-2, F.Online.Download_AllFilesOldStyle("de", 2020, Ordner, "Alle Dateien"))
        Assert.EndsWith("Der Ordner ist bereits vorhanden.", F.Online.ErrorText)
        Assert.Equal(1, F.Online.Download_AllFilesOldStyle("fr", 2020, Ordner, "Tous les fichiers"))
        Assert.Equal("Problem beim Download.", F.Online.ErrorText)
        Assert.False(Directory.Exists(Path.Combine(Ordner, "Tous les fichiers")))
    End Sub

    <Fact>
    Public Sub Produktinformationen_hinter_der_Anmeldung()
        Assert.Equal(0, F.Online.Download_PRD_NPKKapitel(241, "de", 2020, Ordner, True))
        Assert.Equal(1, F.Online.Download_PRD_NPKKapitel(242, "de", 2020, Ordner, True))
        Assert.Equal("Problem beim Download.", F.Online.ErrorText)
    End Sub

    <Fact>
    Public Sub Alle_Blickfangzeichnungen_bis_zur_hoechsten_Nummer()
        ' Chapters 111 and 113 reference drawings 7 and 12, and 12 and 3, so 12 is the highest
        ' number.
        Directory.CreateDirectory(Path.Combine(Ordner, "CC1"))
        Assert.Equal(0, F.Online.Download_NPKKapitel(111, "de", 2020, Ordner, True))
        Assert.Equal(0, F.Online.Download_NPKKapitel(113, "de", 2020, Ordner, True))
        ' The queued "No" answer is used by the first call, which returns True and creates no
        ' Drawings folder.
        F.Antworten.Enqueue("No")
        Assert.Equal(True, F.Aufruf("GesamtesJahrAufbereiten_BFZ", Ordner, "de", 2020, True))
        Assert.False(Directory.Exists(Path.Combine(Ordner, "Drawings")))
        ' The second call has no queued answer. It reports 12 drawings and fills Drawings.
        Assert.Equal(False, F.Aufruf("GesamtesJahrAufbereiten_BFZ", Ordner, "de", 2020, True))
        Assert.StartsWith("Es sind 12 Blickfangzeichnungen gefunden worden.", F.Meldungen.Single())
        Dim drawings() As String = Namen(Path.Combine(Ordner, "Drawings"))
        Assert.Equal(15, drawings.Length)
        Assert.Contains("agd00012.jpg.bin", drawings)
        Assert.Contains("error1_00001.txt", drawings)
        Assert.Contains("error1_00011.txt", drawings)
    End Sub

    Private Sub Schreiben850(datei As String, text As String)
        Directory.CreateDirectory(Path.GetDirectoryName(datei))
        ' The files are written in code page 850, the single-byte encoding the PRD and BHB
        ' conversions read.
        File.WriteAllText(datei, text, Encoding.GetEncoding(850))
    End Sub

    <Fact>
    Public Sub PRD_Datei_aus_PRD2510_und_PRD2520()
        Schreiben850(Path.Combine(Ordner, "PRD2510"), "241100" & "Beton" & vbCrLf & "241200" & "Stahl" & vbCrLf)
        ' ASCII character 26 is appended after the last record. The expected output shows no trace
        ' of it.
        File.AppendAllText(Path.Combine(Ordner, "PRD2510"), ChrW(26) & vbCrLf, Encoding.ASCII)
        Schreiben850(Path.Combine(Ordner, "PRD2520"), "X1 Kategorie" & vbCrLf)
        ' Trailing empty lines in PRD2550 produce no extra output rows.
        Schreiben850(Path.Combine(Ordner, "PRD2550"), "241100" & "Hinweis" & vbCrLf & vbCrLf & vbCrLf)
        Assert.Equal({"OK, die PRD-Datei erstellt."}, F.Klick(F.Form.btnPRD2510))
        ' Each PRD2510 record becomes number, tab, text, followed by tabs up to ten in all. The
        ' PRD2550 hint for 241100 fills the field after the ninth tab, so 241200 has nine tabs
        ' where 241100 has eight plus its hint. "." lines separate the sections, and the PRD2520
        ' line is padded to 22 characters.
        Dim erwartet As String = "." & vbLf & "241100" & vbTab & "Beton" & New String(CChar(vbTab), 8) & "Hinweis" & vbTab & vbLf &
            "241200" & vbTab & "Stahl" & New String(CChar(vbTab), 9) & vbLf & "." & vbLf & "X1 Kategorie".PadRight(22) & vbLf & "." & vbLf
        Assert.Equal(erwartet, Katalogdatei.LANLAVIKFileCat_Load(Path.Combine(Ordner, "LANLAVIK20de_pr.cc1")))
        ' The .cc1 content uses LF line ends, while its text copy uses CRLF.
        Assert.Equal(erwartet.Replace(vbLf, vbCrLf), File.ReadAllText(Path.Combine(Ordner, "(txt)LANLAVIK20de_pr.cc1.txt")))
    End Sub

    <Fact>
    Public Sub NPK_Stichwortverzeichnis()
        Dim nsr As String = Path.Combine(Ordner, "NSR_de")
        Directory.CreateDirectory(Path.Combine(nsr, "CC1"))
        ' Only chapter 113 is downloaded, so the chapter rows after the two outline rows (100,
        ' 110) all belong to 113.
        Assert.Equal(0, F.Online.Download_NPKKapitelVerzeichnis("de", 2020, nsr, False))
        Assert.Equal(0, F.Online.Download_NPKKapitel(113, "de", 2020, nsr, False))
        Assert.Equal({"Die Datei ist kreiert."}, F.Klick(F.Form.btnNSR))
        Dim erwartet() As String = {"100" & vbTab & vbTab & "Allgemeines", "110" & vbTab & vbTab & "Baustelle",
            "113" & vbTab & " 19" & vbTab & "Baustellenabschrankungen", "113" & vbTab & "1" & vbTab & "Text 100000",
            "113" & vbTab & "100" & vbTab & "Abschnitt", "113" & vbTab & "210" & vbTab & "Unterabschnitt", "113" & vbTab & "211" & vbTab & "Position"}
        Assert.Equal(erwartet, File.ReadAllLines(Path.Combine(nsr, "LANLAVIK20de_nsr.cc1.txt")))
        Dim aus As String = NeuerOrdner()
        ' The .bin is a cabinet whose single member "f" holds the same lines as the text file.
        Assert.True(New vbxCabFile().ExtractFile(Path.Combine(nsr, "LANLAVIK20de_nsr.cc1.bin"), "f", aus))
        Assert.Equal(erwartet, File.ReadAllLines(Path.Combine(aus, "f")))
    End Sub

    <Fact>
    Public Sub BHB2520_wird_Kabinett()
        Schreiben850(Path.Combine(Ordner, "BHB2520_de", "BHB2520"), "111100 211 Räumung" & vbCrLf)
        Assert.Equal({"Die Datei ist kreiert."}, F.Klick(F.Form.btnBHB2520))
        Dim aus As String = NeuerOrdner()
        Assert.True(New vbxCabFile().ExtractFile(Path.Combine(Ordner, "BHB2520_de", "LANLAVIK20de_vnb.cc1.bin"), "f", aus))
        ' A byte-for-byte comparison shows that the cabinet stores BHB2520 without converting its
        ' code page 850 text.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Ordner, "BHB2520_de", "BHB2520")), File.ReadAllBytes(Path.Combine(aus, "f")))
    End Sub

    <Fact>
    Public Sub Reiner_Textpositionsast_zeigt_die_leeren_Gruppen()
        ' This button works on 2020\de directly under the main folder, not on the 2020\x\de
        ' folder.
        Dim datenordner As String = Path.Combine(Hauptordner, "2020", "de")
        Directory.CreateDirectory(Path.Combine(datenordner, "CC1"))
        Assert.Equal(0, F.Online.Download_NPKKapitel(111, "de", 2020, datenordner, False))
        Assert.Equal(0, F.Online.Download_NPKKapitel(113, "de", 2020, datenordner, False))
        ' Each line joins the three-digit chapter number with the six-digit section number 100000
        ' from Katalog.Kapitel, for example "111" and "100000" give "111100000".
        Assert.Equal({"111100000" & vbLf & "113100000" & vbLf, "", ""}, F.Klick(F.Form.btnReinerTextpositionsast))
    End Sub

End Class
