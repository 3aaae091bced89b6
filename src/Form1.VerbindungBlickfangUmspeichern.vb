' Prepares a year's data files from the form's buttons and writes them as catalogue files, cab
' files or zip files. The "aufbereiten" handlers first call GesamtesJahrAufbereiten_Ordner_usw for
' folder, language and year, then pass them to a worker function that returns True on failure and
' False when done. Drawing downloads go through the form-level LANLAVIKOnline client, and the
' comparison step reads the "Drawings" folder that the download step fills. Every worker checks
' its source and target folders before it writes, so a step refuses to run again over existing
' output. The remaining buttons repack files into .ccz.bin archives or build a sorted number
' register and a link cab.
Option Strict On
Option Explicit On
Imports System.Text
Imports System.Windows.Forms
Imports System.Net.Sockets
Imports System.Net
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One online client shared by the whole form: the drawing download in
    ''' GesamtesJahrAufbereiten_BFZ and the licence request in AlleKapitelnummernInLizenz both go
    ''' through this instance.
    ''' </summary>
    Dim LANLAVIKOnline As New clsLANLAVIKOnline

    Private Sub btnCRBxxAufbereitenVerbBKP_Click(sender As Object, e As EventArgs) Handles btnCRBxxAufbereitenVerbBKP.Click
        Try
            Dim OrdnerProgrammDaten As String = Nothing
            Dim SpracheAktuellesProgramm As String = Nothing
            Dim JahrAktuellesProgramm As Integer = 0
            ' This helper continues on True, while the worker below aborts on True. The two Exit
            ' Sub tests are therefore deliberately opposite.
            If Not GesamtesJahrAufbereiten_Ordner_usw(
                            OrdnerProgrammDaten, SpracheAktuellesProgramm, JahrAktuellesProgramm) Then Exit Sub

            'Download und Aufbereiten Verbindungsdatei BKP
            If GesamtesJahrAufbereiten_VerbBKP(
                            OrdnerProgrammDaten, SpracheAktuellesProgramm, JahrAktuellesProgramm) Then Exit Sub

            ' Reached only when the worker returned False, so this message never follows a failed
            ' step.
            MsgBox("Die Aufbereitung der Verbindungsdatei NPK zu BKP ist fertig.",
                            MsgBoxStyle.Information)
        Catch ex As Exception
            ' Any exception from either call ends up here, and only a generic message is shown.
            ' The exception text is not displayed.
            MsgBox("Fehler beim Aufbereiten aufgetreten.", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the link file twice from the source BHB2520: as catalogue file "_fvnb" (code page 850
    ''' text, LF only) and as a single-file cab "_vnb" holding the raw source bytes. For year 2024
    ''' and "de" the targets are LANLAVIK24de_fvnb.cc1.bin and LANLAVIK24de_vnb.cc1.bin. Returns True on
    ''' failure, False when done.
    ''' </summary>
    Private Function GesamtesJahrAufbereiten_VerbBKP(Ordner As String, Sprache As String,
                    Jahr As Integer) As Boolean  'Return: True if fehlerhaft

        'Quellordner (mit alle txt-Dateien mit BKP)
        Dim AlleDateienOrdner As String = Path.Combine(Ordner, "Alle Dateien")
        ' A missing "Alle Dateien" folder aborts without a message box, unlike a missing source
        ' file.
        If Not Directory.Exists(AlleDateienOrdner) Then
            Stop
            Return True
        End If

        'Quelldatei
        Dim QuellDatei As String = Path.Combine(AlleDateienOrdner, "BHB2520")
        If Not File.Exists(QuellDatei) Then
            MsgBox("Die folgende Datei muss vorhanden sein:" & vbNewLine & QuellDatei,
                    MsgBoxStyle.Critical)
            Return True
        End If
        'Teillösung, um Umbrüche korrekt beizubehalten
        Dim Inhalt As String = File.ReadAllText(QuellDatei, Encoding.GetEncoding(850))
        Inhalt = Inhalt.Replace(vbNewLine, vbLf)

        'Zieldateien (.bin und/oder .txt)
        Dim DateiName_ohne_bin As String =
            String.Format("LANLAVIK{0:D2}{1}_fvnb.cc1", Jahr Mod 100, Sprache)
        Dim CC1Ordner As String = Path.Combine(Ordner, "CC1")
        Dim ZielDatei_bin As String = Path.Combine(CC1Ordner, (DateiName_ohne_bin & ".bin"))

        'Zieldateien kreieren .bin
        Dim LANLAVIKFileCatalogue As New clsLANLAVIKFileCatalogue
        ' The catalogue writer signals success with 0. Any other value aborts before the text copy
        ' or the cab is written.
        If LANLAVIKFileCatalogue.LANLAVIKFileCat_Save(ZielDatei_bin, Inhalt) <> 0 Then
            MsgBox("Fehler beim Speichern der VNB-Datei.")
            Stop
            Return True
        End If

        'Zieldateien kreieren .txt
        If My.Application.ProgramWithDialogue Then
            Dim ZielDatei_txt As String
            ' The readable copy restores CRLF line ends. It is written with the default UTF-8
            ' encoding of WriteAllText, not with code page 850.
            Dim InhaltAlles_mit_CRLF As String = Inhalt.Replace(vbLf, vbNewLine)
            ' The "(txt)" copies go into the program data folder itself, not into CC1, so they
            ' never match the *.cc1.bin patterns used elsewhere.
            ZielDatei_txt = Path.Combine(Ordner, "(txt)" & DateiName_ohne_bin & ".txt")
            File.WriteAllText(ZielDatei_txt, InhaltAlles_mit_CRLF)
        End If

        'Zieldateien .cab kreieren
        Dim DateiNameCab_ohne_bin As String =
            String.Format("LANLAVIK{0:D2}{1}_vnb.cc1", Jahr Mod 100, Sprache)
        Dim ZielDateiCab_bin As String = Path.Combine(CC1Ordner, DateiNameCab_ohne_bin & ".bin")
        Dim CabFile As New vbxCabFile
        ' The cab packs QuellDatei from disk, not the normalised Inhalt, so its content keeps the
        ' original bytes and line ends.
        CabFile.MakeCab_WithOneFile(ZielDateiCab_bin, QuellDatei)

        Dim ZielDateiCab_txt As String
        If My.Application.ProgramWithDialogue Then
            'ZielDateien (.txt) kreieren
            ZielDateiCab_txt = Path.Combine(Ordner, "(txt)" & DateiNameCab_ohne_bin & ".txt")
            ' The source is read again rather than reusing Inhalt, so this text copy keeps the
            ' original line ends exactly as the cab does.
            Dim Inhaltcab As String = File.ReadAllText(QuellDatei, Encoding.GetEncoding(850))
            File.WriteAllText(ZielDateiCab_txt, Inhaltcab)
        End If

        ' False signals success to the caller.
        Return False
    End Function


    'Umspeichern_CC1_CCZ

    'BFZ
    Private Sub btnCRBxxAufbereitenBFZ_Click(sender As Object, e As EventArgs) Handles btnCRBxxAufbereitenBFZ.Click
        Try
            Dim OrdnerProgrammDaten As String = Nothing
            Dim SpracheAktuellesProgramm As String = Nothing
            Dim JahrAktuellesProgramm As Integer = 0
            If Not GesamtesJahrAufbereiten_Ordner_usw(
                            OrdnerProgrammDaten, SpracheAktuellesProgramm, JahrAktuellesProgramm) Then Exit Sub

            'Online-Login machen (und überprüfen, ob Lizenz vorhanden ist)
            lblFortschritt.Text = "LANLAVIK Online Anmeldung"
            ' Refresh repaints the label at once, because the work below runs on the UI thread and
            ' would otherwise block the repaint.
            lblFortschritt.Refresh()
            Dim OnlineAnmeldung As String = Nothing 'Nur tempMsg-Infos
            ' The login must succeed before the download starts. On False the handler stops
            ' silently and leaves the message to the login helper.
            If Not GesamtesJahrAufbereiten_LANLAVIKOnlineAnmelden(OrdnerProgrammDaten, OnlineAnmeldung) Then Exit Sub

            'Download und Aufbereiten BFZ
            If GesamtesJahrAufbereiten_BFZ(
                            OrdnerProgrammDaten, SpracheAktuellesProgramm, JahrAktuellesProgramm, False) Then Exit Sub

            lblFortschritt.Text = ""
            lblFortschritt.Refresh()
            MsgBox("Die Aufbereitung (Download) der Blickfangzeichnungen ist fertig.", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Fehler beim Aufbereiten aufgetreten.", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the distinct drawing numbers from all chapter files, optionally widens them to the
    ''' full range 1..highest, asks for confirmation and downloads each drawing into "Drawings". It
    ''' returns True for every early exit, including when the user declines, and False only after
    ''' the download loop has run.
    ''' </summary>
    Private Function GesamtesJahrAufbereiten_BFZ(Ordner As String, Sprache As String,
                    Jahr As Integer, Optional alleBFZ As Boolean = False) As Boolean 'Return: True if fehlerhaft

        'Quellordner für die Ermittlung, wie viele BFZ es gibt.
        Dim CC1ordner As String = Path.Combine(Ordner, "CC1")
        If Not Directory.Exists(CC1ordner) Then
            MsgBox("Folgender Ordner (mit den NPK-Kapiteldaten) existiert nicht:" & vbNewLine & CC1ordner,
                    MsgBoxStyle.Critical)
            Return True
        End If

        'Zielordner für den Download und Aufbereitung
        Dim ZieldateienOrdnerDRW As String = Path.Combine(Ordner, "Drawings")
        Dim ZieldateienOrdnerDRW_New As String = Path.Combine(Ordner, "Drawings_New")
        ' Both folders must be absent, so a second download run needs the earlier "Drawings" and
        ' the comparison output "Drawings_New" removed first.
        If Directory.Exists(ZieldateienOrdnerDRW) Or
                            Directory.Exists(ZieldateienOrdnerDRW_New) Then
            MsgBox("Folgende Ordner (mit den Blickfangzeichnungen) dürfen nicht existieren:" & vbNewLine &
                    ZieldateienOrdnerDRW & vbNewLine &
                    ZieldateienOrdnerDRW_New,
                    MsgBoxStyle.Critical)
            Return True
        End If

        '.cc1.bin-Dateien (Kapiteldateien) lesen
        Dim SuchE As String = String.Format("LANLAVIK{0}{1}_ws???.cc1.bin", Jahr Mod 100, Sprache)
        Dim QuellDateien() As String = Directory.GetFiles(CC1ordner, SuchE)
        If QuellDateien.Length < 1 Then
            MsgBox("Es existieren keine NPK-Kapiteldateien in folgendem Ordner:" & vbNewLine & CC1ordner,
                    MsgBoxStyle.Critical)
            Return True
        End If

        ' BFZarray stays Nothing until the first number is added. BFZcount is its used length, so
        ' loops bounded by BFZcount - 1 never touch the Nothing array.
        Dim BFZarray() As Integer = Nothing
        Dim BFZcount As Integer = 0

        Dim LANLAVIKFileCatalogue As New clsLANLAVIKFileCatalogue
        For Each QuellDatei As String In QuellDateien
            lblFortschritt.Text = Path.GetFileName(QuellDatei)
            lblFortschritt.Refresh()
            'Inhalt laden
            Dim InhaltGesamt As String = LANLAVIKFileCatalogue.LANLAVIKFileCat_Load(QuellDatei)
            'NPKK-Objekt definieren und inhalt prüfen
            Dim NPKKaktuell As New clsNPKK
            If Not NPKKaktuell.Dok_set_String(InhaltGesamt) Then Stop
            'Alle Blickfangdateien lesen 
            For iBFZ As Integer = 0 To NPKKaktuell.Dok.Body.Position.Length - 1
                'Zeichnungsstring auslesen
                If Not String.IsNullOrEmpty(
                        NPKKaktuell.Dok.Body.Position(iBFZ).DrawingID) Then
                    ' DrawingID is text, and CInt turns it into a number, so IDs "7" and "007"
                    ' count as the same drawing. A non-numeric ID throws and ends the whole run.
                    Dim BFZneu As Integer = CInt(NPKKaktuell.Dok.Body.Position(iBFZ).DrawingID)
                    'Überprüfen, ob die Zeichnung schon im Array vorhanden ist.
                    Dim BFZvorhanden As Boolean = False
                    ' Linear search for duplicates: each new ID is compared with all numbers
                    ' collected so far, across all chapter files.
                    For iiBFZ As Integer = 0 To BFZcount - 1
                        If BFZarray(iiBFZ) = BFZneu Then
                            BFZvorhanden = True
                            Exit For
                        End If
                    Next iiBFZ
                    If Not BFZvorhanden Then
                        ' The array grows by one element per new ID. For example, IDs 12, 7, 12
                        ' give BFZarray {12, 7} and BFZcount 2.
                        ReDim Preserve BFZarray(BFZcount)
                        BFZarray(BFZcount) = BFZneu
                        BFZcount += 1
                    End If
                End If
            Next iBFZ
        Next
        lblFortschritt.Text = ""
        lblFortschritt.Refresh()
        ' No drawing references at all counts as a failure (True), so the caller shows no
        ' completion message.
        If BFZcount = 0 Then
            MsgBox("Es sind keine Blickfangzeichnungen in den NPK-Kapiteln gefunden worden.",
                    MsgBoxStyle.Information)
            Return True
        End If

        'Bei  alleBFZ = True alle Blickfangzeichnungen 1-BFZcount eintragen
        If alleBFZ Then
            Dim HighestBFZ As Integer = 0
            For iBFZ As Integer = 0 To BFZcount - 1
                If BFZarray(iBFZ) > HighestBFZ Then HighestBFZ = BFZarray(iBFZ)
            Next
            BFZcount = HighestBFZ
            ReDim BFZarray(BFZcount - 1)
            For iBFZ As Integer = 0 To BFZcount - 1
                BFZarray(iBFZ) = 1 + iBFZ
            Next

        End If

        'Abfrage
        Dim msgOeffnen1 As String =
                    String.Format("Es sind {0} Blickfangzeichnungen gefunden worden.", BFZcount)
        Dim msgOeffnen2 As String = "Sollen diese Blickfangzeichnungen jetzt heruntergeladen werden?"
        ' No is the default button, and any answer other than Yes aborts before a folder is
        ' created.
        If MsgBox(msgOeffnen1 & vbNewLine & vbNewLine & msgOeffnen2,
                        MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) <> MsgBoxResult.Yes Then
            Return True
        End If

        'Zielordner erstellen
        Directory.CreateDirectory(ZieldateienOrdnerDRW)

        'Blickfangzeichnungen herunterladen und kreieren
        For iBFZ As Integer = 0 To BFZcount - 1
            lblFortschritt.Text = String.Format("{0} / {1}", 1 + iBFZ, BFZcount)
            lblFortschritt.Refresh()
            ' D5 pads the number to five digits, so 7 becomes "00007". This matches the
            ' five-character part of the agd?????.jpg.bin files that the comparison step reads.
            Dim BFZstring As String = BFZarray(iBFZ).ToString("D5")
            ' The download's result is not examined, and the loop continues with the next number
            ' in every case.
            LANLAVIKOnline.Download_Blickfangzeichnung(BFZstring, ZieldateienOrdnerDRW)
        Next

        lblFortschritt.Text = ""
        lblFortschritt.Refresh()
        Return False
    End Function

    'BFZ abgleichen
    Private Sub btnCRBxxAufbereitenBFZabgleichen_Click(sender As Object, e As EventArgs) Handles btnCRBxxAufbereitenBFZabgleichen.Click
        Try
            Dim OrdnerProgrammDaten As String = Nothing
            Dim SpracheAktuellesProgramm As String = Nothing
            Dim JahrAktuellesProgramm As Integer = 0
            If Not GesamtesJahrAufbereiten_Ordner_usw(
                            OrdnerProgrammDaten, SpracheAktuellesProgramm, JahrAktuellesProgramm) Then Exit Sub

            'Download und Aufbereiten BFZabgleichen
            If GesamtesJahrAufbereiten_BFZabgleichen(
                            OrdnerProgrammDaten, SpracheAktuellesProgramm, JahrAktuellesProgramm) Then Exit Sub

            lblFortschritt.Text = ""
            lblFortschritt.Refresh()
            MsgBox("Der Abgleich der Blickfangzeichnungen ist fertig.", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Fehler beim Abgleich der Blickfangzeichnungen.", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Compares each downloaded drawing in "Drawings" byte for byte with the copy on the drawing
    ''' server. It copies every file that differs or cannot be fetched into a new "Drawings_New"
    ''' folder, which then holds exactly the files that were not found identical online.
    ''' </summary>
    Private Function GesamtesJahrAufbereiten_BFZabgleichen(Ordner As String, Sprache As String,
                    Jahr As Integer) As Boolean  'Return: True if fehlerhaft

        'Quellordner für die Ermittlung, wie viele BFZ es gibt.
        Dim BFZOrdner As String = Path.Combine(Ordner, "Drawings")
        Dim BFZ_New_Ordner As String = Path.Combine(Ordner, "Drawings_New")
        If Not Directory.Exists(BFZOrdner) Then
            MsgBox("Folgender Ordner (mit den Blickfangzeichnungen) existiert nicht:" & vbNewLine & BFZOrdner,
                    MsgBoxStyle.Critical)
            Return True
        End If

        'Zielordner darf nicht existieren
        If Directory.Exists(BFZ_New_Ordner) Then
            MsgBox("Folgender Ordner darf nicht existieren:" & vbNewLine & BFZ_New_Ordner,
                    MsgBoxStyle.Critical)
            Return True
        End If

        '.jpg.bin-Dateien lesen
        Dim QuellDateien() As String = Directory.GetFiles(BFZOrdner, "agd?????.jpg.bin")
        If QuellDateien.Length = 0 Then
            MsgBox("Es sind keine Blickfangzeichnungen vorhanden.", MsgBoxStyle.Exclamation)
            Return True
        End If

        'Blickfangzeichnungen abgleichen und allenfalls kopieren
        Dim wbcCRBonline As New System.Net.WebClient

        'Zielordner erstellen
        Directory.CreateDirectory(BFZ_New_Ordner)

        'Initialisierung
        Dim FileAnzahl As Integer = QuellDateien.Length
        Dim iFile As Integer = 0

        'Blickfangzeichnungen abgleichen und allenfalls kopieren.
        'Anfang des Loops
        For Each QuellDatei As String In QuellDateien
            'Neu neue Datei
            Dim AbgleichMitOnline As Boolean
            Dim QuellDateiName As String
            Dim BearbeitungsMsg As String

            'Datei gleichen
            AbgleichMitOnline = False
            QuellDateiName = Path.GetFileName(QuellDatei)
            iFile += 1
            BearbeitungsMsg = "  (" &
                    iFile.ToString & "/" & FileAnzahl.ToString & ")"
            lblFortschritt.Text = QuellDateiName & BearbeitungsMsg
            lblFortschritt.Refresh()

            ' Any failure to download or read counts as a mismatch (the Catch sets False), so the
            ' file is copied to "Drawings_New" instead of being skipped.
            Try
                Dim DateiOnline As String = "http://drawings.example/ProgBin_Bau/LANLAVIK/Drawings/" & QuellDateiName
                Dim readbytes_Online() As Byte = wbcCRBonline.DownloadData(DateiOnline)
                Dim readbytes_Neu() As Byte = File.ReadAllBytes(QuellDatei)
                ' Comparing the lengths first ensures both arrays have the same size before the
                ' byte loop indexes them. Different lengths skip the loop and count as a mismatch.
                AbgleichMitOnline = (readbytes_Online.Length = readbytes_Neu.Length)
                If AbgleichMitOnline Then
                    For ibyte As Integer = 0 To readbytes_Online.Length - 1
                        If readbytes_Online(ibyte) <> readbytes_Neu(ibyte) Then
                            AbgleichMitOnline = False
                            Exit For
                        End If
                    Next ibyte

                End If
            Catch ex As Exception
                AbgleichMitOnline = False
            End Try
            'If abgleich dann Datei kopieren
            If Not AbgleichMitOnline Then
                Dim ZielDatei As String = Path.Combine(BFZ_New_Ordner, QuellDateiName)
                ' File.Copy does not overwrite, but the target folder was just created empty and
                ' each file name occurs once, so no collision can happen.
                File.Copy(QuellDatei, ZielDatei)
            End If
        Next
        'Ende des Loops

        lblFortschritt.Text = ""
        lblFortschritt.Refresh()
        Return False
    End Function


    ''' <summary>
    ''' Requests the licence file through the online client, then reads it and returns the distinct
    ''' chapter numbers licensed for this language and year. It returns Nothing when the request or
    ''' the read fails, when any line is malformed, or when nothing matches, and never an empty
    ''' array.
    ''' </summary>
    Private Function AlleKapitelnummernInLizenz(Ordner As String, Sprache As String, Jahr As Integer) As Integer()
        Dim LizenzDatei As String = Path.Combine(Ordner, "CRBlic_csd.cl1")
        Try
            Dim LizenzCRBonline As Integer =
                LANLAVIKOnline.Create_NPKLizenzierung(Ordner)
            ' Create_NPKLizenzierung reports success with 0. Any other value ends the function
            ' with Nothing before the file is read.
            If LizenzCRBonline <> 0 Then
                Stop
                Return Nothing
            End If

            'Lesen der .cl1-Datei, um die Kapitel-Nummern dieser LANLAVIK-Verion zu ermitteln.
            Dim LANLAVIKFileLicence As New clsLANLAVIKFileLicence
            Dim LicenceCl1 As String = LANLAVIKFileLicence.LANLAVIKFileLic_Load(LizenzDatei)
            If String.IsNullOrEmpty(LicenceCl1) Then
                Stop
                Return Nothing
            End If
            Dim KapitelnummernInLizenz() As Integer = Nothing
            Dim AnzahlKapitelnummern As Integer = 0

            ' The licence text is split at LF. The loop starts at index 1, so the first line is
            ' never evaluated as a chapter entry.
            Dim KapLic() As String = Split(LicenceCl1, vbLf)

            For iKapLic As Integer = 1 To KapLic.Length - 1
                If Not String.IsNullOrEmpty(KapLic(iKapLic)) Then
                    Dim LANLAVIK003LizenzPrüfenElement() As String = Split(KapLic(iKapLic), vbTab)

                    ' Each line is tab-separated: field 0 is the language, field 1 the year and
                    ' field 2 the chapter. A line with fewer than three fields throws, and the
                    ' Catch turns this into Nothing.
                    Dim LANLAVIK003Sprache As String = LANLAVIK003LizenzPrüfenElement(0)
                    ' Val reads only the leading number, so "111x" gives 111 and an empty field
                    ' gives 0.
                    Dim LANLAVIK003Kapitel As Integer = CInt(Val(LANLAVIK003LizenzPrüfenElement(2)))
                    Dim LANLAVIK003Jahr As Integer = CInt(Val(LANLAVIK003LizenzPrüfenElement(1)))
                    ' The year is compared in full (for example 2024), unlike the file names,
                    ' which use Jahr Mod 100.
                    If LANLAVIK003Sprache = Sprache And
                            LANLAVIK003Jahr = Jahr Then
                        If AnzahlKapitelnummern = 0 Then
                            AnzahlKapitelnummern = 1
                            Array.Resize(KapitelnummernInLizenz, AnzahlKapitelnummern)
                            KapitelnummernInLizenz(AnzahlKapitelnummern - 1) = LANLAVIK003Kapitel
                        Else
                            ' Duplicates are skipped. For example, two lines "de 2024 111" and one
                            ' "de 2024 112" give {111, 112}.
                            If Not System.Array.Exists(
                                    KapitelnummernInLizenz, Function(Kapitelnummer) Kapitelnummer = LANLAVIK003Kapitel) Then
                                AnzahlKapitelnummern += 1
                                Array.Resize(KapitelnummernInLizenz, AnzahlKapitelnummern)
                                KapitelnummernInLizenz(AnzahlKapitelnummern - 1) = LANLAVIK003Kapitel
                            End If
                        End If
                    End If
                End If
            Next

            If AnzahlKapitelnummern = 0 Then
                Return Nothing
            Else
                Return KapitelnummernInLizenz
            End If

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    ''' <summary>
    ''' Derives the temp folder from the main folder: "D:\LANLAVIK" becomes "D:\LANLAVIK\BauSL_ccz".
    ''' </summary>
    Private Sub tbxFolderLANLAVIKOnline_TextChanged(sender As Object, e As EventArgs) Handles tbxFolderLANLAVIKOnline.TextChanged
        ' With an empty or blank main folder, Path.Combine returns only "BauSL_ccz", which is a
        ' path relative to the current directory.
        Dim CCZTempfolder As String = tbxFolderLANLAVIKOnline.Text.Trim
        CCZTempfolder = Path.Combine(CCZTempfolder, "BauSL_ccz")
        tbxCCZtempFolder.Text = CCZTempfolder
    End Sub

    Private Sub btnUmspeichernCC1CCZ_Click(sender As Object, e As EventArgs) Handles btnUmspeichernCC1CCZ.Click
        ' Cancel is the default button, and only OK starts the conversion.
        If MsgBox("Sollen alle LANLAVIK-Dateien mit der Endung '.cc1.bin' im Ordner umgespeichert werden?",
                MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2) <> MsgBoxResult.Ok Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        lblUmspeichernCC1CCZ_Fortschritt.Text = ""
        ' The conversion runs in the derived temp folder from tbxCCZtempFolder, not in the main
        ' folder.
        Umspeichern_CC1_CCZ(tbxCCZtempFolder.Text.Trim)
        Me.Cursor = Cursors.Default
        lblUmspeichernCC1CCZ_Fortschritt.Text = ""

        MsgBox("OK, Umspeicherung fertig.")

    End Sub

    Private Sub Umspeichern_CC1_CCZ(Ordner As String)
        ' GetFiles throws if the folder does not exist. Sorting makes the files run in name order,
        ' which is also the order shown in the progress label.
        Dim QuellDateien As String() = Directory.GetFiles(Ordner, "*.cc1.bin")
        Array.Sort(QuellDateien)
        For Each QuellDatei As String In QuellDateien
            lblUmspeichernCC1CCZ_Fortschritt.Text = Path.GetFileName(QuellDatei)
            lblUmspeichernCC1CCZ_Fortschritt.Refresh()
            Umspeichern_CC1_CCZ_Datei(QuellDatei)
        Next
    End Sub

    ''' <summary>
    ''' Chain: X.cc1.bin is loaded and written as plain X.cc1, then zipped to X.ccz.bin.
    ''' LANLAVIK24de_ws111.cc1.bin becomes LANLAVIK24de_ws111.ccz.bin. The original is deleted only after the
    ''' zip call returns, so an exception during zipping leaves it in place.
    ''' </summary>
    Private Sub Umspeichern_CC1_CCZ_Datei(Datei As String)
        Dim CC1Datei As String
        Dim CCZDatei As String
        Dim Inhalt As String
        Dim LANLAVIKFileCatalogue As New clsLANLAVIKFileCatalogue
        Inhalt = LANLAVIKFileCatalogue.LANLAVIKFileCat_Load(Datei)
        ' Removing the last 8 characters strips ".cc1.bin" and appending ".cc1" gives the plain
        ' intermediate file. For example, X.cc1.bin becomes X.cc1.
        CC1Datei = Datei.Substring(0, Datei.Length - 8) & ".cc1"
        ' The intermediate file holds the loaded catalogue text as UTF-8, and it is the file that
        ' the zip call packs.
        File.WriteAllText(CC1Datei, Inhalt)

        ' Removing ".cc1" (4 characters) and appending ".ccz.bin" gives the zip name next to the
        ' original.
        CCZDatei = CC1Datei.Substring(0, CC1Datei.Length - 4) & ".ccz.bin"
        Dim CCZ As New vbxZipFile7z
        ' The intermediate file must still exist during this call, which is why it is deleted only
        ' afterwards.
        CCZ.CreateZipFile(CCZDatei, CC1Datei)
        'Sicherungsdatei löschen.
        File.Delete(CC1Datei)

        File.Delete(Datei)
    End Sub

    ''' <summary>
    ''' This button downloads only the referenced drawings, while the "alle" button passes True for
    ''' the full range.
    ''' </summary>
    Private Sub btnBFZ_Click(sender As Object, e As EventArgs) Handles btnBFZ.Click
        BFZ_Downloaden()
    End Sub

    Private Sub btnBFZ_alle_Click(sender As Object, e As EventArgs) Handles btnBFZ_alle.Click
        BFZ_Downloaden(True)
    End Sub

    Private Sub BFZ_Downloaden(Optional alleBFZ As Boolean = False)

        ' Uses the test folder and the form's language and year fields instead of
        ' GesamtesJahrAufbereiten_Ordner_usw.
        Dim Ordner As String = LANLAVIKFolder_for_tests
        If String.IsNullOrEmpty(Ordner) Then Exit Sub

        ' Connects with the workstation ID instead of the online login used by
        ' btnCRBxxAufbereitenBFZ_Click. A non-zero result ends the method before any folder is
        ' checked.
        If LANLAVIKOnline_Connect(WorkstationID, Ordner) <> 0 Then Stop : Exit Sub

        ' Unlike the button handlers, this call has no Try, so an exception from the worker is not
        ' caught here.
        If GesamtesJahrAufbereiten_BFZ(Ordner, LANLAVIKSprache, LANLAVIKJahr, alleBFZ) Then Exit Sub

        MsgBox("Die Aufbereitung (Download) der Blickfangzeichnungen ist fertig.", MsgBoxStyle.Information)
    End Sub

    Private Sub btnNSR_Click(sender As Object, e As EventArgs) Handles btnNSR.Click

        Stop

        'Ordner(Pfad) definieren, bei Bedarf entpacken, solange ungültig bitten.
        Dim LANLAVIKFolder As String = LANLAVIKFolder_for_tests
        If String.IsNullOrEmpty(LANLAVIKFolder) Then Exit Sub

        '<jjjj>
        Dim Jahr As Integer = CInt(tbxJahr.Text)

        'Was d, f oder i?:
        Dim Sprache As String = Nothing
        ' The language comes from the three radio buttons. With none checked Sprache stays Nothing
        ' and the method ends.
        If rbnDe.Checked Then
            Sprache = "de"
        ElseIf rbnFr.Checked Then
            Sprache = "fr"
        ElseIf rbnIt.Checked Then
            Sprache = "it"
        End If
        If Sprache = Nothing Then
            Stop
            Exit Sub
        End If

        'Existenz LANLAVIK_xx-Folder einholen und überprüfen
        Dim LANLAVIK_Folder As String = Path.Combine(LANLAVIKFolder, "NSR_" & Sprache)
        If Not Directory.Exists(LANLAVIK_Folder) Then
            Stop
            Exit Sub
        End If

        'Quellordner(Pfad) definieren und überprüfen
        Dim KapitelNPKkv_inputFolder As String = Path.Combine(LANLAVIK_Folder, "CC1")
        If Not Directory.Exists(KapitelNPKkv_inputFolder) Then
            Stop
            Exit Sub
        End If
        ' The chapter directory file (_csd) supplies the group lines, and the _ws chapter files
        ' below supply the chapter and position lines.
        Dim NPKKV_Datei As String =
            Path.Combine(KapitelNPKkv_inputFolder, String.Format("LANLAVIK{0}{1}_csd.cc1.bin", Jahr Mod 100, Sprache))
        If Not File.Exists(NPKKV_Datei) Then
            Stop
            Exit Sub
        End If

        'Quellordner NPKK alle Dateien definieren
        Dim NPKK_Suche As String = String.Format("LANLAVIK{0}{1}_ws???.cc1.bin", Jahr Mod 100, Sprache)
        Dim NPKK_Dateien() As String = Directory.GetFiles(KapitelNPKkv_inputFolder, NPKK_Suche)
        If NPKK_Dateien.Length < 1 Then
            Stop
            Exit Sub
        End If


        'Stringbuilder vorbereiten
        Dim stbNPKAllesNummern As New StringBuilder

        'Kapitelverzeichnis mit Nummerierung anreichern und Stringbuilder ergänzen

        Dim LANLAVIKFileCatalogue As New clsLANLAVIKFileCatalogue
        Dim InhaltNPKKV As String = LANLAVIKFileCatalogue.LANLAVIKFileCat_Load(NPKKV_Datei)
        Dim NPKKV As New clsNPKKV
        If Not NPKKV.Dok_set_String(InhaltNPKKV) Then Stop

        For iGruppe As Integer = 0 To NPKKV.Dok.Body.Gliederungen.Gliederung.Length - 1
            Dim Gruppe As Integer = CInt(NPKKV.Dok.Body.Gliederungen.Gliederung(iGruppe).Nummer)
            ' Line feeds inside texts become NBSP (Chr(160)) so each entry stays on one line when
            ' the builder is split into lines below.
            Dim GruppeText As String = Replace(NPKKV.Dok.Body.Gliederungen.Gliederung(iGruppe).Text, vbLf, Chr(160))
            ' Group and subgroup lines have the form "NNN", tab, tab, text. The empty middle field
            ' keeps the same three-column layout as the chapter and position lines.
            stbNPKAllesNummern.AppendLine(Gruppe.ToString("D3") & vbTab & vbTab & GruppeText)
            For iUGruppe As Integer = 0 To NPKKV.Dok.Body.Gliederungen.Gliederung(iGruppe).UnterGliederung.Length - 1
                Dim UGruppe As Integer = CInt(NPKKV.Dok.Body.Gliederungen.Gliederung(iGruppe).UnterGliederung(iUGruppe).Nummer)
                Dim UGruppeText As String = Replace(NPKKV.Dok.Body.Gliederungen.Gliederung(iGruppe).UnterGliederung(iUGruppe).Text, vbLf, Chr(160))
                stbNPKAllesNummern.AppendLine(UGruppe.ToString("D3") & vbTab & vbTab & UGruppeText)
            Next
        Next

        For Each NPKK_Datei_Einzeln As String In NPKK_Dateien
            lblFortschritt.Text = Path.GetFileName(NPKK_Datei_Einzeln)
            lblFortschritt.Refresh()
            Dim InhaltNPKKaktuellFile As String = LANLAVIKFileCatalogue.LANLAVIKFileCat_Load(NPKK_Datei_Einzeln)

            'NPKK-Objekt definieren und inhalt prüfen
            Dim NPKKaktuell As New clsNPKK
            If Not NPKKaktuell.Dok_set_String(InhaltNPKKaktuellFile) Then Stop

            Dim KapNummer As Integer
            With NPKKaktuell.Dok.Head.Kapitel
                KapNummer = CInt(.Nummer)
                Dim KapTitel As String = Replace(.Titel, vbLf, Chr(160))
                ' A chapter line puts a space and the two-digit edition year in the middle column.
                ' For example, chapter 111 of edition 2024 gives "111", tab, " 24", tab, title.
                stbNPKAllesNummern.AppendLine(KapNummer.ToString("D3") & vbTab & " " & (CInt(.Ausgabejahr) Mod 100).ToString("D2") & vbTab & KapTitel)
            End With

            'Position (Oberposition und Suchtitel)
            With NPKKaktuell.Dok.Body
                For iPOS As Integer = 0 To .Position.Length - 1
                    With .Position(iPOS)
                        ' Only positions whose number is a multiple of 1000 are listed. For
                        ' example, 211000 passes this test but not the 100000 test, so it gives
                        ' one line with middle field "211".
                        If CDbl(.Nummer) Mod 1000 = 0 Then  'vorderen Teil frei lassen
                            If CDbl(.Nummer) Mod 100000 = 0 Then
                                'Oberposition; ggf. mit Preis
                                Dim Titel As String = Replace(.Text, vbLf, Chr(160))
                                ' InStr is 1-based. A title that contains NBSP followed by 30
                                ' dashes is cut just before that NBSP, and the input block after
                                ' it is dropped.
                                Dim LetzterEingabeblock As Integer = InStr(Titel, Chr(160) & New String("-"c, 30))
                                If LetzterEingabeblock > 0 Then
                                    Titel = Titel.Substring(0, LetzterEingabeblock - 1)
                                End If
                                ' A number such as 200000 adds an upper-position line with middle
                                ' field "2". It then also gets the line below with "200" and its
                                ' search title.
                                stbNPKAllesNummern.AppendLine(KapNummer.ToString("D3") & vbTab & (CLng(.Nummer) \ 100000).ToString("D1") & vbTab & Titel)
                            End If
                            'Unterposition; ggf. mit Preis
                            stbNPKAllesNummern.AppendLine(KapNummer.ToString("D3") & vbTab & (CLng(.Nummer) \ 1000).ToString("D3") & vbTab & .Suchtitel)
                        End If
                    End With
                Next iPOS
            End With

        Next

        'Datei für die Verlinkung der Dokumente defnieren.
        stbNPKAllesNummern.Remove(stbNPKAllesNummern.Length - Environment.NewLine.Length, Environment.NewLine.Length)
        Dim NPKallesNummernSplit() As String = Split(stbNPKAllesNummern.ToString, Environment.NewLine)
        ' Every line starts with a three-digit number, so sorting brings the lines with the same
        ' prefix together.
        Array.Sort(NPKallesNummernSplit)

        'DateiNamen vorbereiten
        Dim DateinameMain As String = String.Format("LANLAVIK{0}{1}_nsr.cc1", Jahr Mod 100, Sprache)
        Dim FolderDataOutput As String = Path.Combine(LANLAVIK_Folder, DateinameMain & ".txt")
        Dim CC1DateiOutput As String = Path.Combine(LANLAVIK_Folder, DateinameMain & ".bin")
        ' The plain text register is written to the language folder, not to CC1, and is then
        ' packed by the cab call below.
        File.WriteAllLines(FolderDataOutput, NPKallesNummernSplit)

        'Zieldateien als .cc1 sichern
        Dim CabFile As New vbxCabFile
        ' The cab takes the text file from disk, so the text file must be written first.
        CabFile.MakeCab_WithOneFile(CC1DateiOutput, FolderDataOutput)

        MsgBox("Die Datei ist kreiert.", MsgBoxStyle.Information, "NPK Kapitelverzeichnis mit Stichwortregister")

    End Sub

    Private Sub btnBHB2520_Click(sender As Object, e As EventArgs) Handles btnBHB2520.Click
        Stop

        'Ordner(Pfad) definieren, bei Bedarf entpacken, solange ungültig bitten.
        Dim LANLAVIKFolder As String = LANLAVIKFolder_for_tests
        If String.IsNullOrEmpty(LANLAVIKFolder) Then Exit Sub

        '<jjjj>
        Dim Jahr As Integer = CInt(tbxJahr.Text)

        'Was d, f oder i?:
        Dim Sprache As String = Nothing
        If rbnDe.Checked Then
            Sprache = "de"
        ElseIf rbnFr.Checked Then
            Sprache = "fr"
        ElseIf rbnIt.Checked Then
            Sprache = "it"
        End If
        If Sprache = Nothing Then
            Stop
            Exit Sub
        End If

        'Existenz LANLAVIK_xx-Folder einholen und überprüfen
        Dim LANLAVIK_Folder As String = Path.Combine(LANLAVIKFolder, "BHB2520_" & Sprache)
        If Not Directory.Exists(LANLAVIK_Folder) Then
            Stop
            Exit Sub
        End If

        'Existenz Quellellordner prüfen und überprüfen
        Dim BHB2520_Datei As String = Path.Combine(LANLAVIK_Folder, "BHB2520")
        If Not File.Exists(BHB2520_Datei) Then
            Stop
            Exit Sub
        End If

        'DateiNamen vorbereiten
        Dim DateinameMain As String = String.Format("LANLAVIK{0:D2}{1}_vnb.cc1", Jahr Mod 100, Sprache)
        Dim BHB2520_CC1 As String = Path.Combine(LANLAVIK_Folder, DateinameMain & ".bin")

        'Verzeichnis mit Ziel als .cc1 sichern
        Dim CabFile As New vbxCabFile
        ' The file is packed unchanged, with no code page conversion or line end normalisation.
        CabFile.MakeCab_WithOneFile(BHB2520_CC1, BHB2520_Datei)

        MsgBox("Die Datei ist kreiert.", MsgBoxStyle.Information, "Verbindung NPK mit BKP")
    End Sub
End Class
