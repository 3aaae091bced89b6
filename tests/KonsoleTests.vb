''' <summary>
''' Console mode: WelteRel.exe run as a calling program runs it, with a parameter file, today's check
''' string and the service stand-in; the outcome is read from fileError.
''' </summary>
Public Class KonsoleTests
    Implements IClassFixture(Of StandIn)

    ''' <summary>
    ''' Each test gets a fresh folder, which serves both as the working folder for Konsole and as
    ''' pathLANLAVIKFolder.
    ''' </summary>
    Private ReadOnly Ordner As String = NeuerOrdner()

    Public Sub New(standIn As StandIn)
    End Sub

    Private Function Befehl(befehlsname As String, ParamArray weitere() As String) As String
        ' Every command gets the three fixed parameter lines first. Extra "key = value" lines
        ' follow in the order given.
        Return Konsole(Ordner, {"workstationID = ws1", "pathLANLAVIKFolder = " & Ordner, "command = " & befehlsname}.Concat(weitere))
    End Function

    <Fact>
    Public Sub Unbekannter_Befehl_wird_gemeldet()
        ' Outcome texts have a title line and a message line, each ending in LF.
        Assert.Equal("LANLAVIK-Online" & vbLf & "Unbekannter Befehl (tanzen)" & vbLf, Befehl("tanzen"))
    End Sub

    <Fact>
    Public Sub Vorhandene_Kapitelverzeichnisse_werden_nicht_geladen()
        ' Empty list files for both requested versions are enough for the command to skip them.
        File.WriteAllText(Path.Combine(Ordner, "LANLAVIK19de_csd.cc1"), "")
        File.WriteAllText(Path.Combine(Ordner, "LANLAVIK20de_csd.cc1"), "")
        ' Without CRBlui files a connection would end with "Fehlende oder unkorrekte LUI's."
        Assert.Equal("OK.", Befehl("download worksection list", "language = de", "versions = 2019,2020"))
    End Sub

    <Fact>
    Public Sub Registrierung_wird_vom_Lizenzdienst_verweigert()
        ' Tab-separated values form the pairs K1/L1 and K2/L2. The refusal names the first pair,
        ' and no CRB file is written.
        Dim text As String = Befehl("register", "customerID = K1" & vbTab & "K2", "licenceID = L1" & vbTab & "L2", "workstationName = PC")
        Assert.Equal("Fehler Lizenzierung LANLAVIK-Online" & vbLf & "Unkorrekte Kundennummer (K1) oder Lizenznummer (L1)." & vbLf, text)
        Assert.Empty(Directory.GetFiles(Ordner, "CRB*"))
        ' Two customer numbers with one licence number are rejected before any request.
        Assert.Contains("Es müssen gleich viele Kunden- wie Lizenznummern vorhanden sein.",
                        Befehl("register", "customerID = K1" & vbTab & "K2", "licenceID = L1", "workstationName = PC"))
    End Sub

    <Fact>
    Public Sub Abmeldung_wird_vom_Lizenzdienst_verweigert()
        Assert.Contains("Fehler [unSubscribeWorkStation]", Befehl("unregister", "customerID = K1", "licenceID = L1"))
    End Sub

    ''' <summary>
    ''' The first element is the command, and the rest are extra parameter lines. Empty and zero
    ''' version values are included too.
    ''' </summary>
    Private ReadOnly Anmeldebefehle As String()() = {
        New String() {"create worksection licence list"},
        New String() {"download worksection list", "language = de", "versions = 2020"},
        New String() {"download worksections", "language = de", "versions = 2020", "worksections = 111,113"},
        New String() {"download BKP", "language = de", "version = 2020"},
        New String() {"download SKP", "language = de", "version ="},
        New String() {"download MKP", "language = de", "version = 0"},
        New String() {"download EKG", "language = de"},
        New String() {"download eBKP-H", "language = de"},
        New String() {"download eBKP-T", "language = de"}}

    <Fact>
    Public Sub Jeder_Onlinebefehl_endet_an_der_verweigerten_Anmeldung()
        LizenzdateienSchreiben(Ordner, "ws1")
        For Each b In Anmeldebefehle
            Assert.StartsWith("Fehler beim Login" & vbLf, Befehl(b(0), b.Skip(1).ToArray()))
        Next
        ' Only the two .cl1 licence files written before the loop remain, so no command created
        ' another .cl1 file.
        Assert.Equal(2, Directory.GetFiles(Ordner, "*.cl1").Length)
    End Sub

    <Fact>
    Public Sub Ohne_Lizenzdateien_meldet_jeder_Onlinebefehl_fehlende_LUIs()
        For Each b In Anmeldebefehle
            ' Without licence files, each command stops before the login with the LUI message.
            Assert.Equal("LUI's" & vbLf & "Fehlende oder unkorrekte LUI's." & vbLf, Befehl(b(0), b.Skip(1).ToArray()))
        Next
    End Sub

    <Fact>
    Public Sub Parameterpruefungen_von_Main()
        ' A check string of 30 zeros and today's check string with one extra character both make
        ' Konsole return Nothing instead of an outcome text.
        Assert.Null(Konsole(Ordner, {"workstationID = ws1", "pathLANLAVIKFolder = " & Ordner, "command = tanzen"}, New String("0"c, 30)))
        Assert.Null(Konsole(Ordner, {"workstationID = ws1", "pathLANLAVIKFolder = " & Ordner, "command = tanzen"}, Pruefstring() & "0"))
        Dim fehlt As String = Path.Combine(Ordner, "fehlt")
        ' The folder check reports the missing path on its own line.
        Assert.Equal("Der Ordner existiert nicht." & vbLf & "Ordner: " & fehlt & vbLf,
                     Konsole(Ordner, {"workstationID = ws1", "pathLANLAVIKFolder = " & fehlt, "command = tanzen"}))
        Assert.Equal("Fehler" & vbLf & "Workstation-ID nicht angegeben." & vbLf,
                     Konsole(Ordner, {"pathLANLAVIKFolder = " & Ordner, "command = tanzen"}))
    End Sub

End Class

''' <summary>
''' Create_NPKLizenzierung, the work behind "create worksection licence list": the CRBlui files of a
''' workstation become the licence lists CRBlic_csd.cl1 (NPK chapters) and CRBlic_cla.cl1 (others).
''' </summary>
Public Class LizenzlisteTests

    Private ReadOnly Ordner As String = NeuerOrdner()
    Private ReadOnly Lizenz As New clsLANLAVIKFileLicence

    Public Sub New()
        Dialog(False)
    End Sub

    <Fact>
    Public Sub Zwei_LUI_Dateien_ergeben_beide_Lizenzlisten()
        ' NPK rights go into the csd list and all other rights into the cla list. A range such as
        ' 2020 to 2021 gives one row per year. The duplicate de/111/2020 from both files appears
        ' once, and the English NPK right gets no row.
        Lizenz.LANLAVIKFileLic_Save(Path.Combine(Ordner, "CRBlui1.cl1"),
            LUI("ws1", Recht("NPK", "de", "111", 2020, 2021), Recht("NPK", "en", "111", 2020), Recht("CC2013", "fr", Nothing, 2013)))
        Lizenz.LANLAVIKFileLic_Save(Path.Combine(Ordner, "CRBlui2.cl1"),
            LUI("ws1", Recht("NPK", "de", "111", 2020), Recht("NPK", "fr", "241", 2020), Recht("EKG", "en", Nothing, 2020, 2021)))
        Assert.Equal(0, New clsLANLAVIKOnline().Create_NPKLizenzierung(Ordner))
        ' Every row ends with the same fixed dates and flags. The header count, 3, matches the
        ' rows in each list.
        Const Rest As String = vbTab & "2020-02-25" & vbTab & "2021-02-28" & vbTab & "1" & vbTab & "0" & vbTab & "1"
        Assert.Equal(String.Join(vbLf, "ws1" & vbTab & "3",
                                 "de" & vbTab & "2020" & vbTab & "111" & Rest,
                                 "de" & vbTab & "2021" & vbTab & "111" & Rest,
                                 "fr" & vbTab & "2020" & vbTab & "241" & Rest),
                     Lizenz.LANLAVIKFileLic_Load(Path.Combine(Ordner, "CRBlic_csd.cl1")))
        Assert.Equal(String.Join(vbLf, "ws1" & vbTab & "3",
                                 "CC2013" & vbTab & "fr" & vbTab & "2013" & Rest,
                                 "EKG" & vbTab & "en" & vbTab & "2020" & Rest,
                                 "EKG" & vbTab & "en" & vbTab & "2021" & Rest),
                     Lizenz.LANLAVIKFileLic_Load(Path.Combine(Ordner, "CRBlic_cla.cl1")))
    End Sub

    <Fact>
    Public Sub LUI_einer_anderen_Workstation_bricht_ab()
        Lizenz.LANLAVIKFileLic_Save(Path.Combine(Ordner, "CRBlui1.cl1"), LUI("ws1", Recht("NPK", "de", "111", 2020)))
        Lizenz.LANLAVIKFileLic_Save(Path.Combine(Ordner, "CRBlui2.cl1"), LUI("ws2", Recht("NPK", "de", "113", 2020)))
        ' A LUI file for another workstation makes the call return -2 before the csd list is
        ' written.
        Assert.Equal(-2, New clsLANLAVIKOnline().Create_NPKLizenzierung(Ordner))
        Assert.False(File.Exists(Path.Combine(Ordner, "CRBlic_csd.cl1")))
    End Sub

End Class
