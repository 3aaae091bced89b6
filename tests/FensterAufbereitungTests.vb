''' <summary>
''' Form1, groups "Download und Aufbereitung: NPK, CAN und CPN", "Gliederungen", "Arbeitsstationen"
''' and "Umspeicherung in CCZ-Dateien": buttons clicked, and the work behind the refused login through
''' the form's own worker functions. Folder: main folder\2020\de.
''' </summary>
Public Class FensterAufbereitungTests
    Implements IClassFixture(Of StandIn), IDisposable

    Private ReadOnly StandIn As StandIn
    Private ReadOnly Hauptordner As String = NeuerOrdner()
    ''' <summary>
    ''' With year 2020 and German set in the constructor, the form must show exactly this folder as
    ''' its preview.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Hauptordner, "2020", "de")
    Private ReadOnly F As Fenster
    ''' <summary>
    ''' Used only to write and read catalogue files for the assertions, apart from the form's own
    ''' objects.
    ''' </summary>
    Private ReadOnly Katalogdatei As New clsLANLAVIKFileCatalogue

    Public Sub New(standIn As StandIn)
        Me.StandIn = standIn
        ' Runs for every test, because xUnit builds a new instance each time while the StandIn
        ' fixture is shared by the whole class.
        Katalog.Ablegen(standIn)
        Directory.CreateDirectory(Ordner)
        ' Opening the form through Fenster records every message box in Meldungen and answers it,
        ' which is what the Klick assertions compare.
        F = New Fenster(Hauptordner)
        ' Year, language and licence number are set after the form is shown, so its own change
        ' handlers compute the folder preview from them.
        F.Form.tbxCRBxxJahr.Text = "2020"
        F.Form.rbnCRBxxDe.Checked = True
        F.Form.tbxCRBxxLizenznummer.Text = "L1"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes the form and stops the answering timer after each test, so no form or timer
        ' outlives its test.
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Checks that the file exists first, because Load gives an empty string for a missing file and
    ''' a later comparison would hide the path.
    ''' </summary>
    Private Function Lesen(ParamArray teile() As String) As String
        Dim datei As String = Path.Combine({Ordner}.Concat(teile).ToArray())
        Assert.True(File.Exists(datei), datei & " fehlt")
        Return Katalogdatei.LANLAVIKFileCat_Load(datei)
    End Function

    ''' <summary>
    ''' Chapters 111 and 113 in CC1, as "Alle NPK-Kapitel downloaden" leaves them.
    ''' </summary>
    Private Sub KapitelInCC1()
        Directory.CreateDirectory(Path.Combine(Ordner, "CC1"))
        ' The chapter index is fetched before the chapters; each call returns 0 on success.
        Assert.Equal(0, F.Online.Download_NPKKapitelVerzeichnis("de", 2020, Ordner))
        Assert.Equal(0, F.Online.Download_NPKKapitel(111, "de", 2020, Ordner))
        Assert.Equal(0, F.Online.Download_NPKKapitel(113, "de", 2020, Ordner))
    End Sub

    <Fact>
    Public Sub Ordnervorschau_folgt_Sprache_und_Jahr()
        Assert.Equal(Ordner, F.Form.lblCRBxxOrdner.Text)
        ' The CCZ temporary folder sits directly under the main folder, whatever year and language
        ' are set.
        Assert.Equal(Path.Combine(Hauptordner, "BauSL_ccz"), F.Form.tbxCCZtempFolder.Text)
        F.Form.rbnCRBxxFr.Checked = True
        Assert.Equal(Path.Combine(Hauptordner, "2020", "fr"), F.Form.lblCRBxxOrdner.Text)
        ' With French chosen, the drawings button is disabled; it is enabled with German in
        ' another test.
        Assert.False(F.Form.btnCRBxxAufbereitenBFZ.Enabled)
        F.Form.tbxCRBxxJahr.Text = "1900"
        ' A year of 1900 leaves the folder preview empty.
        Assert.Equal("", F.Form.lblCRBxxOrdner.Text)
    End Sub

    <Fact>
    Public Sub Alle_NPK_Kapitel_Eingabepruefungen_und_verweigerte_Anmeldung()
        File.WriteAllText(Path.Combine(Ordner, "alt.txt"), "")
        ' The checks run in order: a non-empty data folder is reported first, then a missing
        ' licence number, then the refused login.
        Assert.Equal({"Der Datenordner muss leer sein."}, F.Klick(F.Form.btnCRBxxAufbereiten))
        File.Delete(Path.Combine(Ordner, "alt.txt"))
        F.Form.tbxCRBxxLizenznummer.Text = ""
        Assert.Equal({"Kundennummer und/oder Lizenznummer fehlt."}, F.Klick(F.Form.btnCRBxxAufbereiten))
        F.Form.tbxCRBxxLizenznummer.Text = "L1"
        Assert.Equal({"Unkorrekte Kundennummer (valdalor) oder Lizenznummer (L1)."}, F.Klick(F.Form.btnCRBxxAufbereiten))
        ' The refusal comes before anything is written, so the CC1 folder is never created.
        Assert.False(Directory.Exists(Path.Combine(Ordner, "CC1")))
    End Sub

    <Fact>
    Public Sub Alle_NPK_Kapitel_hinter_der_Anmeldung()
        Dim anmeldung As String = Path.Combine(Ordner, "LANLAVIKOnline-Anmeldung")
        Directory.CreateDirectory(anmeldung)
        Directory.CreateDirectory(Path.Combine(Ordner, "CC1"))
        ' The licence file grants German chapters 111 and 113 and French chapter 241, all for
        ' 2020.
        Call New clsLANLAVIKFileLicence().LANLAVIKFileLic_Save(Path.Combine(anmeldung, "CRBlui1.cl1"),
            LUI("demo", Recht("NPK", "de", "111", 2020), Recht("NPK", "de", "113", 2020), Recht("NPK", "fr", "241", 2020)))
        ' Calling the private worker directly passes over the refused login and runs the download
        ' with this login folder.
        F.Aufruf("GesamtesJahrAufbereiten_NPK", Ordner, "de", 2020, anmeldung)
        ' No message box at all means the run finished without a question or an error.
        Assert.Empty(F.Meldungen)
        Assert.Contains("<WS N=""111""", Lesen("CC1", "LANLAVIK20de_csd.cc1.bin"))
        Assert.Contains("Title=""Baustelleneinrichtung""", Lesen("CC1", "LANLAVIK20de_ws111.cc1.bin"))
        Assert.Contains("Title=""Baustellenabschrankungen""", Lesen("CC1", "LANLAVIK20de_ws113.cc1.bin"))
        Assert.Equal("Inhalt von PRD2510" & vbCrLf, File.ReadAllText(Path.Combine(Ordner, "Alle Dateien", "PRD2510")))
        ' All seven files of the year are written to "Alle Dateien", each with a CRLF added after
        ' its content.
        Assert.Equal(7, Directory.GetFiles(Path.Combine(Ordner, "Alle Dateien")).Length)

        ' A listed chapter without licence stops before any chapter is downloaded.
        Dim zweiter As String = Path.Combine(Hauptordner, "ohne")
        Directory.CreateDirectory(Path.Combine(zweiter, "CC1"))
        Call New clsLANLAVIKFileLicence().LANLAVIKFileLic_Save(Path.Combine(zweiter, "CRBlui1.cl1"), LUI("demo", Recht("NPK", "de", "111", 2020)))
        ' The same folder serves as data folder and login folder, and the licence file grants only
        ' chapter 111.
        F.Aufruf("GesamtesJahrAufbereiten_NPK", zweiter, "de", 2020, zweiter)
        Assert.Equal({"Ich habe offensichtlich die Lizenz für folgendes Kapitel nicht:" & vbCrLf & "113 de 2020"}, F.Meldungen)
        ' Because the index also lists 113, the missing right stops the run and no chapter file
        ' (name containing _ws) is written.
        Assert.Empty(Directory.GetFiles(Path.Combine(zweiter, "CC1"), "*_ws*"))
    End Sub

    Private Sub AlleDateien(ParamArray dateien() As String)
        Directory.CreateDirectory(Path.Combine(Ordner, "Alle Dateien"))
        Directory.CreateDirectory(Path.Combine(Ordner, "CC1"))
        ' Arguments alternate between file name and content, so an odd count would throw at
        ' dateien(i + 1).
        For i As Integer = 0 To dateien.Length - 1 Step 2
            File.WriteAllText(Path.Combine(Ordner, "Alle Dateien", dateien(i)), dateien(i + 1), Encoding.GetEncoding(850))
        Next
    End Sub

    <Fact>
    Public Sub PRD_aufbereiten()
        ' The PRD line is fixed-width: a 6-character number, four 30-character texts, a
        ' 4-character unit, a 24-character supplier, a 15-character field and the rest; "Beton",
        ' for example, fills 30 characters with trailing spaces.
        Dim zeile As String = "241100" & "Beton".PadRight(30) & "Zement".PadRight(30) & "Kies".PadRight(30) & "Sand".PadRight(30) & "m3  " & "Lieferant".PadRight(24) & "A1".PadRight(15) & "B2"
        ' PRD2510 also ends with an empty line, which must add no record, and PRD2550 carries an
        ' additional text for the same number 241100.
        AlleDateien("PRD2510", zeile & vbCrLf & vbCrLf, "PRD2520", "X1 Kategorie Ä" & vbCrLf, "PRD2550", "241100Zusatz zur Position" & vbCrLf)
        Assert.Equal({"Die Aufbereitung der PRD-Datei ist fertig."}, F.Klick(F.Form.btnCRBxxAufbereitenPRD))
        ' Each group opens with a "." line; the fields are trimmed, the PRD2550 text becomes the
        ' tenth field, and a trailing empty field ends the record with a tab.
        Dim erwartet As String = "." & vbLf & String.Join(vbTab, "241100", "Beton", "Zement", "Kies", "Sand", "m3", "Lieferant", "A1", "B2", "Zusatz zur Position", "") & vbLf &
                                 "." & vbLf & "X1 Kategorie Ä".PadRight(22) & vbLf & "." & vbLf
        Assert.Equal(erwartet, Lesen("CC1", "LANLAVIK20de_fprd.cc1.bin"))
        ' Both catalogue files must hold the same text.
        Assert.Equal(erwartet, Lesen("CC1", "LANLAVIK20de_pr.cc1.bin"))
    End Sub

    <Fact>
    Public Sub Stichwortregister_aufbereiten()
        KapitelInCC1()
        Assert.Equal({"Die Aufbereitung der NPK-Stichwortregister ist fertig."}, F.Klick(F.Form.btnCRBxxAufbereitenNSR))
        ' Each chapter's entries follow its number: " 19" with the chapter title, then text 1 and
        ' the numbers 100, 210 and 211; 100 and 110 stand alone with two tabs.
        Dim erwartet As String = String.Join(vbLf,
            "100" & vbTab & vbTab & "Allgemeines", "110" & vbTab & vbTab & "Baustelle",
            "111" & vbTab & " 19" & vbTab & "Baustelleneinrichtung", "111" & vbTab & "1" & vbTab & "Text 100000", "111" & vbTab & "100" & vbTab & "Abschnitt",
            "111" & vbTab & "210" & vbTab & "Unterabschnitt", "111" & vbTab & "211" & vbTab & "Position",
            "113" & vbTab & " 19" & vbTab & "Baustellenabschrankungen", "113" & vbTab & "1" & vbTab & "Text 100000", "113" & vbTab & "100" & vbTab & "Abschnitt",
            "113" & vbTab & "210" & vbTab & "Unterabschnitt", "113" & vbTab & "211" & vbTab & "Position") & vbLf
        Assert.Equal(erwartet, Lesen("CC1", "LANLAVIK20de_fnsr.cc1.bin"))
        Dim aus As String = NeuerOrdner()
        ' The nsr file is a cabinet holding one entry named "f".
        Assert.True(New vbxCabFile().ExtractFile(Path.Combine(Ordner, "CC1", "LANLAVIK20de_nsr.cc1.bin"), "f", aus))
        ' Unlike fnsr, the entry in the cabinet has CRLF line ends.
        Assert.Equal(erwartet.Replace(vbLf, vbCrLf), File.ReadAllText(Path.Combine(aus, "f")))
    End Sub

    <Fact>
    Public Sub Verbindungsdatei_NPK_zu_BKP_aufbereiten()
        Directory.CreateDirectory(Path.Combine(Ordner, "Alle Dateien"))
        ' Without BHB2520 in "Alle Dateien", the button names the full path of the missing file
        ' and stops.
        Assert.Equal({"Die folgende Datei muss vorhanden sein:" & vbCrLf & Path.Combine(Ordner, "Alle Dateien", "BHB2520")},
                     F.Klick(F.Form.btnCRBxxAufbereitenVerbBKP))
        AlleDateien("BHB2520", "111100 211 Räumung" & vbCrLf & "113100 212" & vbCrLf)
        Assert.Equal({"Die Aufbereitung der Verbindungsdatei NPK zu BKP ist fertig."}, F.Klick(F.Form.btnCRBxxAufbereitenVerbBKP))
        ' The catalogue text uses LF line ends, while the txt copy beside it keeps CRLF.
        Assert.Equal("111100 211 Räumung" & vbLf & "113100 212" & vbLf, Lesen("CC1", "LANLAVIK20de_fvnb.cc1.bin"))
        Assert.Equal("111100 211 Räumung" & vbCrLf & "113100 212" & vbCrLf, File.ReadAllText(Path.Combine(Ordner, "(txt)LANLAVIK20de_vnb.cc1.txt")))
        Dim aus As String = NeuerOrdner()
        Assert.True(New vbxCabFile().ExtractFile(Path.Combine(Ordner, "CC1", "LANLAVIK20de_vnb.cc1.bin"), "f", aus))
        ' The cabinet entry holds the source file byte for byte, in the code page 850 it was
        ' written in.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Ordner, "Alle Dateien", "BHB2520")), File.ReadAllBytes(Path.Combine(aus, "f")))
    End Sub

    <Fact>
    Public Sub Blickfangzeichnungen_downloaden_und_aufbereiten()
        Assert.True(F.Form.btnCRBxxAufbereitenBFZ.Enabled)
        Assert.Equal({"Unkorrekte Kundennummer (valdalor) oder Lizenznummer (L1)."}, F.Klick(F.Form.btnCRBxxAufbereitenBFZ))
        KapitelInCC1()
        ' With the chapters in CC1, the worker counts the drawings and asks; the timer answers
        ' with the first button, so the download goes ahead, and the worker itself returns False.
        Assert.Equal(False, F.Aufruf("GesamtesJahrAufbereiten_BFZ", Ordner, "de", 2020, False))
        Assert.Equal({"Es sind 3 Blickfangzeichnungen gefunden worden." & vbCrLf & vbCrLf & "Sollen diese Blickfangzeichnungen jetzt heruntergeladen werden?"}, F.Meldungen)
        Dim drawings As String = Path.Combine(Ordner, "Drawings")
        Assert.Equal({"agd00003.jpg.bin", "agd00003.tif", "agd00007.jpg.bin", "agd00007.tif", "agd00012.jpg.bin", "agd00012.tif"},
                     Directory.GetFiles(drawings).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
        Using vorschau As New Drawing.Bitmap(Path.Combine(drawings, "agd00012.jpg.bin"))
            ' The preview is scaled to a height of 96 pixels.
            Assert.Equal(96, vorschau.Height)
        End Using
    End Sub

    <Fact>
    Public Sub Blickfangzeichnungen_mit_Internet_abgleichen()
        Dim drawings As String = Path.Combine(Ordner, "Drawings")
        Directory.CreateDirectory(drawings)
        ' The index gives the names, so index 0 becomes agd00001.jpg.bin with the content
        ' "gleich", and so on up to agd00004.
        For Each d In {"gleich", "anders", "laenger", "fehlt"}.Select(Function(n, i) New With {.Name = $"agd0000{i + 1}.jpg.bin", .Inhalt = n})
            File.WriteAllText(Path.Combine(drawings, d.Name), d.Inhalt)
            If d.Inhalt = "gleich" Then StandIn.Ablegen("web/drawings.example/ProgBin_Bau/LANLAVIK/Drawings/" & d.Name, "gleich")
            If d.Inhalt = "anders" Then StandIn.Ablegen("web/drawings.example/ProgBin_Bau/LANLAVIK/Drawings/" & d.Name, "ANDERS")
            ' The web copies differ from the local files: number 1 is equal, 2 differs in content,
            ' 3 is one character shorter, and 4 has no web copy.
            If d.Inhalt = "laenger" Then StandIn.Ablegen("web/drawings.example/ProgBin_Bau/LANLAVIK/Drawings/" & d.Name, "laeng")
        Next
        Assert.Equal({"Der Abgleich der Blickfangzeichnungen ist fertig."}, F.Klick(F.Form.btnCRBxxAufbereitenBFZabgleichen))
        ' Only the drawing whose web copy is identical is left out of Drawings_New.
        Assert.Equal({"agd00002.jpg.bin", "agd00003.jpg.bin", "agd00004.jpg.bin"},
                     Directory.GetFiles(Path.Combine(Ordner, "Drawings_New")).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub Gliederungen_melden_Ordner_und_Anmeldung()
        F.Form.rbnCRBxxGDe.Checked = True
        ' Without a year for the structures group, no data folder is known.
        Assert.Equal({"Es muss ein Datenordner angegeben werden."}, F.Klick(F.Form.btnCRBxxGBKP))
        F.Form.tbxCRBxxGJahr.Text = "2020"
        F.Form.tbxCRBxxGLizenznummer.Text = "L1"
        ' The structures group derives the same year and language folder as the catalogue group.
        Assert.Equal(Ordner, F.Form.lblCRBxxGOrdner.Text)
        For Each knopf In {F.Form.btnCRBxxGBKP, F.Form.btnCRBxxGEKG, F.Form.btnCRBxxGeBKP}
            Assert.Equal({"Unkorrekte Kundennummer (valdalor) oder Lizenznummer (L1)."}, F.Klick(knopf))
        Next
        ' GetFiles throws on a missing folder, so this also requires that the buttons created
        ' Gliederungen while writing nothing into it.
        Assert.Empty(Directory.GetFiles(Path.Combine(Ordner, "Gliederungen")))
    End Sub

    <Fact>
    Public Sub Gliederungen_hinter_der_Anmeldung()
        Dim gliederungen As String = Path.Combine(Ordner, "Gliederungen")
        Directory.CreateDirectory(gliederungen)
        For Each typ In {"BKP", "SKP", "MKP"}
            ' Year 0 is passed, yet the file names below carry 20 and the contents 2020, so both
            ' come from the stored responses.
            Assert.Equal(0, F.Online.Download_BKP(typ, "de", 0, gliederungen))
        Next
        Assert.Equal(0, F.Online.Download_EKG("de", 0, gliederungen))
        Assert.Equal(0, F.Online.Download_eBKP("eBKP-H", "de", 0, gliederungen))
        Assert.Equal(0, F.Online.Download_eBKP("eBKP-T", "de", 0, gliederungen))
        Assert.Contains("Abbr=""BKP 2020""", Lesen("Gliederungen", "LANLAVIKde_bcc20.cc1.bin"))
        Assert.Contains("Abbr=""SKP 2020""", Lesen("Gliederungen", "LANLAVIKde_bch20.cc1.bin"))
        Assert.Contains("Abbr=""MKP 2020""", Lesen("Gliederungen", "LANLAVIKde_bcm20.cc1.bin"))
        Assert.Contains("Abbr=""EKG 2020""", Lesen("Gliederungen", "LANLAVIKde_cce20.cc1.bin"))
        Assert.Contains("Title=""eBKP Hochbau""", Lesen("Gliederungen", "LANLAVIKde_cceb20.cc1.bin"))
        Assert.Contains("Title=""eBKP Tiefbau""", Lesen("Gliederungen", "LANLAVIKde_cceu20.cc1.bin"))
        ' The readable XML copy holds exactly the text of the catalogue file.
        Assert.Equal(Lesen("Gliederungen", "LANLAVIKde_bcc20.cc1.bin"), File.ReadAllText(Path.Combine(gliederungen, "(xml)LANLAVIKde_bcc20.cc1.xml")))
        Assert.True(File.Exists(Path.Combine(gliederungen, "(xml)LANLAVIKde_cceu20.cc1.xml")))
    End Sub

    <Fact>
    Public Sub Arbeitsstationen_einlesen_und_abmelden()
        ' With no workstations returned, the list shows only its header and divider lines.
        Assert.Equal({"id" & vbTab & "name" & vbCrLf & "----------" & vbTab & "----------" & vbCrLf}, F.Klick(F.Form.btnArbStatEinlesen))
        Assert.Equal({"Bitte Code Arbeitsstation angeben."}, F.Klick(F.Form.btnArbStatAbmelden))
        F.Form.tbxArbStatCode.Text = "ws1"
        ' The licence service's SOAP fault text comes back with the prefix "ERR: ".
        Assert.Equal({"ERR: Die Lizenz wurde nicht gefunden."}, F.Klick(F.Form.btnArbStatAbmelden))
    End Sub

    <Fact>
    Public Sub Umspeichern_in_CCZ_Dateien()
        Dim temp As String = F.Form.tbxCCZtempFolder.Text
        Directory.CreateDirectory(temp)
        Katalogdatei.LANLAVIKFileCat_Save(Path.Combine(temp, "LANLAVIK20de_ws111.cc1.bin"), "<LANLAVIK>111</LANLAVIK>")
        Katalogdatei.LANLAVIKFileCat_Save(Path.Combine(temp, "LANLAVIK20de_ws113.cc1.bin"), "<LANLAVIK>113</LANLAVIK>")
        ' The confirmation is answered with its first button, so the conversion runs.
        Assert.Equal({"Sollen alle LANLAVIK-Dateien mit der Endung '.cc1.bin' im Ordner umgespeichert werden?", "OK, Umspeicherung fertig."},
                     F.Klick(F.Form.btnUmspeichernCC1CCZ))
        ' Only the .ccz.bin files remain, so each .cc1.bin source is removed after it is
        ' converted.
        Assert.Equal({"LANLAVIK20de_ws111.ccz.bin", "LANLAVIK20de_ws113.ccz.bin"},
                     Directory.GetFiles(temp).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
        Dim aus As String = NeuerOrdner()
        ' Each CCZ file is a 7-Zip archive that holds the catalogue under its name without ".bin".
        Assert.True(New vbxZipFile7z().ExtractFile(Path.Combine(temp, "LANLAVIK20de_ws113.ccz.bin"), "LANLAVIK20de_ws113.cc1", aus))
        Assert.Equal("<LANLAVIK>113</LANLAVIK>", File.ReadAllText(Path.Combine(aus, "LANLAVIK20de_ws113.cc1")))
    End Sub

End Class
