' Prepares a year's data folder in steps started from separate buttons. The NPK step registers
' with LANLAVIKOnline, checks that every chapter in the downloaded chapter directory is licensed,
' and downloads the licensed chapters and the remaining files. The PRD step merges the PRD2510,
' PRD2520 and optional PRD2550 text files from "Alle Dateien" into one dot-separated text and
' saves it twice into CC1. The NSR step builds a sorted keyword index from the csd and ws files in
' CC1 and saves it through clsLANLAVIKFileCatalogue and as a cab archive. All steps take folder,
' language and year from GesamtesJahrAufbereiten_Ordner_usw, whose folder is the label that
' rbnCRBxxDe_CheckedChanged rebuilds. The NPK step needs an empty folder and creates CC1, which
' the later steps read and write.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Aufbereitung Hilfsdaten mit .net 3.5"

    ''' <summary>
    ''' Returns Nothing when PRD2510 or PRD2520 is missing, empty or unreadable. Otherwise it
    ''' returns one tab-separated record per non-blank PRD2510 line, then the non-blank PRD2520
    ''' lines as they stand, with a line holding only a dot before, between and after the two
    ''' sections.
    ''' </summary>
    Private Function PRDFile_createContent(ByVal DateiPRD2510 As String, ByVal DateiPRD2520 As String, ByVal DateiPRD2550 As String) As String

        Dim Zeilen_PRD2510() As String = Nothing
        Dim Zeilenanzahl_PRD2510 As Integer
        If Not p_LiesDatei850(DateiPRD2510, Zeilen_PRD2510, Zeilenanzahl_PRD2510) Then Return Nothing

        Dim Zeilen_PRD2520() As String = Nothing
        Dim Zeilenanzahl_PRD2520 As Integer
        If Not p_LiesDatei850(DateiPRD2520, Zeilen_PRD2520, Zeilenanzahl_PRD2520) Then Return Nothing

        Dim Zeilen_PRD2550() As String = Nothing
        Dim Zeilenanzahl_PRD2550 As Integer
        ' A missing PRD2550 leaves the count at 0, so the lookup loop below never indexes the
        ' Nothing array.
        If Not p_LiesDatei850(DateiPRD2550, Zeilen_PRD2550, Zeilenanzahl_PRD2550) Then Zeilenanzahl_PRD2550 = 0
        'prd2550 ist optional; bei IT 2018 nicht vorhanden

        Dim sb As New System.Text.StringBuilder

        sb.Append("." & vbLf)

        Dim ZeileNr_PRD2510 As Integer
        For ZeileNr_PRD2510 = 0 To Zeilenanzahl_PRD2510 - 1
            ' Padding to 184 makes every fixed-width slice below offset 184 exist, so a short line
            ' yields empty fields instead of an exception.
            Dim Zeile_PRD2510 As String = Zeilen_PRD2510(ZeileNr_PRD2510).PadRight(184)
            If Zeile_PRD2510.TrimEnd <> "" Then
                Dim OffsetText As String = Nothing
                Dim ZeileNr_PRD2550 As Integer
                ' Looks up the PRD2550 record whose first 6 characters match this record's key.
                ' The first match wins; later duplicates are ignored, and shorter lines never match.
                For ZeileNr_PRD2550 = 0 To Zeilenanzahl_PRD2550 - 1
                    If Strings.Left(Zeilen_PRD2550(ZeileNr_PRD2550), 6) = Zeile_PRD2510.Substring(0, 6) Then
                        OffsetText = Zeilen_PRD2550(ZeileNr_PRD2550).Substring(6)
                        Exit For
                    End If
                Next
                ' When nothing matches, OffsetText stays Nothing, which VB string comparison
                ' treats as equal to an empty string. It becomes "" so that PadRight can run.
                If OffsetText = Nothing Then OffsetText = ""
                ' The 160 appended characters fill offsets 184 to 343, which are exactly the two
                ' 80-character fields read below. A record without a PRD2550 entry gets two empty
                ' fields.
                Zeile_PRD2510 &= OffsetText.PadRight(160)

                ' Fixed layout, each slice right-trimmed: key at 0-5, four 30-character texts from
                ' 6, 4 characters at 126, 24 at 130, two 15-character fields at 154 and 169, then
                ' the PRD2550 text in two 80-character halves. For example, a key with no PRD2550
                ' match ends in two empty fields after trailing tabs.
                Dim ZeileSpalten() As String = {Zeile_PRD2510.Substring(0, 6).TrimEnd, _
                                               Zeile_PRD2510.Substring(6, 30).TrimEnd, _
                                               Zeile_PRD2510.Substring(36, 30).TrimEnd, _
                                               Zeile_PRD2510.Substring(66, 30).TrimEnd, _
                                               Zeile_PRD2510.Substring(96, 30).TrimEnd, _
                                               Zeile_PRD2510.Substring(126, 4).TrimEnd, _
                                               Zeile_PRD2510.Substring(130, 24).TrimEnd, _
                                               Zeile_PRD2510.Substring(154, 15).TrimEnd, _
                                               Zeile_PRD2510.Substring(169, 15).TrimEnd, _
                                               Zeile_PRD2510.Substring(184, 80).TrimEnd, _
                                               Zeile_PRD2510.Substring(264, 80).TrimEnd}

                Dim idxZeile As Integer
                ' Tabs go only between fields, so each record has exactly ten tabs even when
                ' fields are empty.
                For idxZeile = 0 To ZeileSpalten.Length - 1
                    If idxZeile > 0 Then sb.Append(vbTab)
                    sb.Append(ZeileSpalten(idxZeile))
                Next

                sb.Append(vbLf)
            End If
        Next

        sb.Append("." & vbLf)

        Dim ZeileNr_PRD2520 As Integer
        For ZeileNr_PRD2520 = 0 To Zeilenanzahl_PRD2520 - 1
            ' Lines shorter than 22 characters are padded with spaces and written untrimmed;
            ' longer lines stay whole.
            Dim Zeile_PRD2520 As String = Zeilen_PRD2520(ZeileNr_PRD2520).PadRight(22)
            If Zeile_PRD2520.TrimEnd <> "" Then
                sb.Append(Zeile_PRD2520 & vbLf)
            End If
        Next

        sb.Append("." & vbLf)

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Reads a text file as code page 850 and reports the usable line count apart from the array,
    ''' because the array can still hold a dropped last line. Callers must therefore loop to
    ''' Zeilenanzahl, not to Zeilen.Length. On False, Zeilen is Nothing and the count is 0.
    ''' </summary>
    Private Function p_LiesDatei850(ByVal pathDatei As String, ByRef Zeilen() As String, ByRef Zeilenanzahl As Integer) As Boolean

        Try

            If Not System.IO.File.Exists(pathDatei) Then
                Zeilen = Nothing
                Zeilenanzahl = 0
                Return False
            End If

            ' Any read or encoding exception is caught below and also yields False.
            Zeilen = System.IO.File.ReadAllLines(pathDatei, System.Text.Encoding.GetEncoding(850))

            If Zeilen Is Nothing OrElse
               Zeilen.Length < 1 Then
                Zeilen = Nothing
                Zeilenanzahl = 0
                Return False
            End If

            Zeilenanzahl = Zeilen.Length
            ' Only the last line is dropped, and only when it is blank or starts with byte 26 (the
            ' DOS end-of-file mark), as code page 850 decodes it. OrElse keeps the index from
            ' running on an empty line, where it would throw.
            If String.IsNullOrEmpty(Zeilen(Zeilenanzahl - 1).Trim) OrElse
               Zeilen(Zeilenanzahl - 1)(0) = System.Text.Encoding.GetEncoding(850).GetChars(New Byte() {26})(0) Then Zeilenanzahl -= 1

            ' For example, a file whose only line is blank ends here with count 0 and is treated
            ' as empty.
            If Zeilenanzahl < 1 Then
                Zeilen = Nothing
                Zeilenanzahl = 0
                Return False
            End If

            Return True

        Catch ex As Exception

            Zeilen = Nothing
            Zeilenanzahl = 0
            Return False

        End Try

    End Function


    ''' <summary>
    ''' Test helper. It needs a non-empty test folder, a LANLAVIKOnline connection returning 0 and a
    ''' Drawings subfolder in that folder.
    ''' </summary>
    Private Sub btnDrawing_Click(sender As Object, e As System.EventArgs) Handles btnDrawing.Click

        Dim Ordner As String = LANLAVIKFolder_for_tests
        If String.IsNullOrEmpty(Ordner) Then Exit Sub

        If LANLAVIKOnline_Connect(WorkstationID, Ordner) <> 0 Then Stop : Exit Sub

        Dim OrdnerDrawing As String = System.IO.Path.Combine(Ordner, "Drawings")
        If Not System.IO.Directory.Exists(OrdnerDrawing) Then Stop : Exit Sub

        ' Without an encoding argument, ReadAllLines decodes as UTF-8 unless a byte order mark
        ' says otherwise.
        Dim Zeilen = System.IO.File.ReadAllLines(System.IO.Path.Combine(Ordner, "(_BFZ_2).txt"))

        Dim idx As Integer
        For idx = 0 To Zeilen.Length - 1
            If Not String.IsNullOrEmpty(Zeilen(idx)) Then
                ' The first five characters of each non-empty line are passed as the item number;
                ' the rest of the line is ignored.
                Dim Artikelnummer As String = Zeilen(idx).Substring(0, 5)
                LANLAVIKOnline.Download_Blickfangzeichnung(Artikelnummer, OrdnerDrawing)
            End If
        Next

        MsgBox("Fertig. Alle Blickfangzeichnungen sind heruntergeladen.", MsgBoxStyle.Exclamation)

    End Sub

    ''' <summary>
    ''' Test helper that downloads the PRD files of chapter 241 for the configured language and year
    ''' into the test folder. The Stop before the download pauses in the debugger every time.
    ''' </summary>
    Private Sub btnPRDnewStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPRDnewStyle.Click

        Dim Ordner As String = LANLAVIKFolder_for_tests
        If String.IsNullOrEmpty(Ordner) Then Exit Sub

        If LANLAVIKOnline_Connect(WorkstationID, Ordner) <> 0 Then Stop : Exit Sub

        Stop
        Dim Ergebnis As Integer = LANLAVIKOnline.Download_PRD_NPKKapitel(241, LANLAVIKSprache, LANLAVIKJahr, Ordner, True)
        If Ergebnis <> 0 Then Stop : Exit Sub

        MsgBox("OK, die PRD-Dateien sind runtergeladen.", MsgBoxStyle.OkOnly)

    End Sub

    Private Sub btnCRBxxAufbereiten_Click(sender As System.Object, e As System.EventArgs) Handles btnCRBxxAufbereiten.Click

        Dim Datenordner As String = Nothing
        Dim Sprache As String = Nothing
        Dim Versionsjahr As Integer

        ' Any invalid form value has already shown its own message when this returns False.
        If Not GesamtesJahrAufbereiten_Ordner_usw(Datenordner, Sprache, Versionsjahr) Then Exit Sub

        ' This check has to come before registration, because registration creates the
        ' LANLAVIKOnline-Anmeldung subfolder inside this folder.
        If System.IO.Directory.GetFileSystemEntries(Datenordner).Length > 0 Then
            MsgBox("Der Datenordner muss leer sein.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        lblFortschritt.Text = "LANLAVIK Online Anmeldung"
        lblFortschritt.Refresh()
        Dim Anmeldeordner As String = Nothing
        If Not GesamtesJahrAufbereiten_LANLAVIKOnlineAnmelden(Datenordner, Anmeldeordner) Then Exit Sub
        ' The PRD and NSR steps later read and save their .cc1.bin files in CC1.
        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(Datenordner, "CC1"))

        Dim Startzeit As Date = Now

        GesamtesJahrAufbereiten_NPK(Datenordner, Sprache, Versionsjahr, Anmeldeordner)

        Dim Endzeit As Date = Now
        lblFortschritt.Text = ""
        lblFortschritt.Refresh()

        ' DateDiff in seconds counts the second boundaries crossed between the two times.
        Dim Sekunden As Long = DateDiff(DateInterval.Second, Startzeit, Endzeit)
        MsgBox("Die Aufbereitung der NPK-Kapitel ist fertig." & vbNewLine &
               "Dauer: " & Sekunden.ToString & " Sekunden.", MsgBoxStyle.Information)

    End Sub

    ''' <summary>
    ''' Validates the form and fills the three ByRef values. On False a message has already been
    ''' shown, and the values may be partly set.
    ''' </summary>
    Private Function GesamtesJahrAufbereiten_Ordner_usw(ByRef Datenordner As String, ByRef Sprache As String, ByRef Versionsjahr As Integer) As Boolean

        ' The label holds the folder built by rbnCRBxxDe_CheckedChanged and is empty when the
        ' language or year was invalid there.
        Datenordner = Me.lblCRBxxOrdner.Text.Trim
        If String.IsNullOrEmpty(Datenordner) Then
            MsgBox("Es muss ein Datenordner angegeben werden.", MsgBoxStyle.Exclamation)
            Return False
        End If
        If Not System.IO.Directory.Exists(Datenordner) Then
            MsgBox("Folgender Datenordner muss vorhanden sein:" & vbNewLine & Datenordner, MsgBoxStyle.Critical)
            Return False
        End If

        If Me.rbnCRBxxDe.Checked Then Sprache = "de"
        If Me.rbnCRBxxFr.Checked Then Sprache = "fr"
        If Me.rbnCRBxxIt.Checked Then Sprache = "it"
        If Me.rbnCRBxxEn.Checked Then Sprache = "en"
        If String.IsNullOrEmpty(Sprache) Then
            MsgBox("Keine gültige Sprache erkannt.", MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim Jahrtext As String = Me.tbxCRBxxJahr.Text.Trim
        ' Val reads the leading number and ignores trailing text, so "2024abc" passes as 2024,
        ' while "" gives 0 and is rejected.
        If Val(Jahrtext) < 1989 Or Val(Jahrtext) > 2088 Then
            MsgBox("Ungültiges Versionsjahr", MsgBoxStyle.Critical)
            Return False
        End If
        ' CInt rounds fractions; for example, "2024.6" becomes 2025.
        Versionsjahr = CInt(Val(Jahrtext))

        Return True

    End Function


    ''' <summary>
    ''' Clears old files from the login subfolder, registers this workstation there, then connects
    ''' with it. Anmeldeordner is already set once both numbers are present, even if registration
    ''' then fails.
    ''' </summary>
    Private Function GesamtesJahrAufbereiten_LANLAVIKOnlineAnmelden(ByVal Datenordner As String, ByRef Anmeldeordner As String) As Boolean

        Dim Kundennummer As String = Me.tbxCRBxxKundennummer.Text.Trim
        Dim Lizenznummer As String = Me.tbxCRBxxLizenznummer.Text.Trim
        If String.IsNullOrEmpty(Kundennummer) Or String.IsNullOrEmpty(Lizenznummer) Then
            MsgBox("Kundennummer und/oder Lizenznummer fehlt.", MsgBoxStyle.Exclamation)
            Return False
        End If

        Anmeldeordner = System.IO.Path.Combine(Datenordner, "LANLAVIKOnline-Anmeldung")

        If Not System.IO.Directory.Exists(Anmeldeordner) Then
            System.IO.Directory.CreateDirectory(Anmeldeordner)
        Else
            ' Only files are deleted, not subfolders, so registration starts with no leftover
            ' files at the top level.
            Dim files() As String = System.IO.Directory.GetFiles(Anmeldeordner)
            Dim i As Integer
            For i = 0 To files.Length - 1
                System.IO.File.Delete(files(i))
            Next
        End If

        If LANLAVIKOnline.Register(Kundennummer, Lizenznummer, WorkstationID, WorkstationName, Anmeldeordner, 1) <> 0 Then
            MsgBox(LANLAVIKOnline.ErrorText, MsgBoxStyle.Critical, LANLAVIKOnline.ErrorTitle)
            Stop
            Return False
        End If

        ' Connecting uses the same folder that registration has just been given.
        If LANLAVIKOnline_Connect(WorkstationID, Anmeldeordner) <> 0 Then Stop : Return False

        Return True

    End Function


    ''' <summary>
    ''' Runs on every year keystroke and on every language change. It first clears the folder label
    ''' and disables both BFZ buttons, so an invalid state never leaves a stale folder or enabled
    ''' buttons.
    ''' </summary>
    Private Sub rbnCRBxxDe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbxCRBxxJahr.TextChanged, rbnCRBxxEn.CheckedChanged, rbnCRBxxIt.CheckedChanged, rbnCRBxxFr.CheckedChanged, rbnCRBxxDe.CheckedChanged

        Me.lblCRBxxOrdner.Text = Nothing
        Me.btnCRBxxAufbereitenBFZ.Enabled = False
        Me.btnCRBxxAufbereitenBFZabgleichen.Enabled = False

        Dim Sprache As String = Nothing
        If Me.rbnCRBxxDe.Checked Then Sprache = "de"
        If Me.rbnCRBxxFr.Checked Then Sprache = "fr"
        If Me.rbnCRBxxIt.Checked Then Sprache = "it"
        If Me.rbnCRBxxEn.Checked Then Sprache = "en"
        If String.IsNullOrEmpty(Sprache) Then Exit Sub

        Dim Jahrtext As String = Me.tbxCRBxxJahr.Text.Trim
        Dim Versionsjahr As Integer
        ' Math.Round rounds half to even, so "2088.5" becomes 2088 and passes the range check.
        Dim Jahrzahl As Double = Math.Round(Val(Jahrtext))
        If Jahrzahl < 1989 Or Jahrzahl > 2088 Then Exit Sub
        Versionsjahr = CInt(Jahrzahl)

        ' For example, a base folder, year 2024 and "de" give base\2024\de.
        Dim Ordner As String = Me.tbxFolderLANLAVIKOnline.Text.Trim
        Ordner = System.IO.Path.Combine(Ordner, Versionsjahr.ToString)
        Ordner = System.IO.Path.Combine(Ordner, Sprache)
        Me.lblCRBxxOrdner.Text = Ordner

        ' The two BFZ buttons are enabled only for German.
        If Sprache = "de" Then
            Me.btnCRBxxAufbereitenBFZ.Enabled = True
            Me.btnCRBxxAufbereitenBFZabgleichen.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Downloads nothing when the chapter directory lists a chapter missing from the licensed list.
    ''' Otherwise it downloads every licensed chapter, then the remaining files.
    ''' </summary>
    Private Sub GesamtesJahrAufbereiten_NPK(ByVal Ordner As String, ByVal Sprache As String, ByVal Jahr As Integer, ByVal LANLAVIKOnline_Anmeldeordner As String)


        ' The licensed chapter numbers come from AlleKapitelnummernInLizenz, which is given the
        ' login folder from registration.
        Dim LANLAVIKKapitelListe() As Integer = AlleKapitelnummernInLizenz(LANLAVIKOnline_Anmeldeordner, Sprache, Jahr)

        Dim Ergebnis As Integer = LANLAVIKOnline.Download_NPKKapitelVerzeichnis(Sprache, Jahr, Ordner, True)
        If Ergebnis <> 0 Then MsgBox(LANLAVIKOnline.ErrorText, MsgBoxStyle.Critical, LANLAVIKOnline.ErrorTitle) : Stop : Exit Sub

        ' The chapter list is read from LANLAVIKOnline right after the directory download.
        Dim KapitelListe() As Integer = LANLAVIKOnline.Liste_NPKKapitel_in_Verzeichnis

        Dim idxKapitel As Integer
        ' Linear search: every chapter in the directory must appear among the licensed numbers.
        ' Licensed chapters that are absent from the directory are still downloaded below.
        For idxKapitel = 0 To KapitelListe.Length - 1
            Dim KapitelNummer As Integer = KapitelListe(idxKapitel)
            Dim KapitelFreigeschaltet As Boolean = False
            Dim idxFreischaltung As Integer
            For idxFreischaltung = 0 To LANLAVIKKapitelListe.Length - 1
                If LANLAVIKKapitelListe(idxFreischaltung) = KapitelNummer Then
                    KapitelFreigeschaltet = True
                    Exit For
                End If
            Next
            If Not KapitelFreigeschaltet Then
                Dim ErrorText As String = "Ich habe offensichtlich die Lizenz für folgendes Kapitel nicht:" & vbNewLine &
                                          KapitelNummer.ToString & " " & Sprache & " " & Jahr.ToString
                MsgBox(ErrorText, MsgBoxStyle.Critical, "Lizenz LANLAVIK-Online")
                Stop
                Exit Sub
            End If
        Next

        If LANLAVIKKapitelListe IsNot Nothing AndAlso
            LANLAVIKKapitelListe.Length > 0 Then
            Dim idxKapitel2 As Integer
            For idxKapitel2 = 0 To LANLAVIKKapitelListe.Length - 1
                lblFortschritt.Text = "Installiert Kapitel:  " & LANLAVIKKapitelListe(idxKapitel2).ToString & ", Versionsjahr: " & Jahr.ToString
                lblFortschritt.Refresh()
                ' A failed chapter download only pauses at Stop, and the loop then goes on with
                ' the next chapter.
                Ergebnis = LANLAVIKOnline.Download_NPKKapitel(LANLAVIKKapitelListe(idxKapitel2), Sprache, Jahr, Ordner, True)
                If Ergebnis <> 0 Then Stop
            Next
        End If

        lblFortschritt.Text = "Download übriger Dateien"
        lblFortschritt.Refresh()
        ' The PRD step later reads PRD2510, PRD2520 and PRD2550 from a subfolder named "Alle
        ' Dateien" in this same folder.
        Ergebnis = LANLAVIKOnline.Download_AllFilesOldStyle(Sprache, Jahr, Ordner, "Alle Dateien")
        If Ergebnis <> 0 Then MsgBox(LANLAVIKOnline.ErrorText, MsgBoxStyle.Critical, LANLAVIKOnline.ErrorTitle) : Stop
        lblFortschritt.Text = ""
        lblFortschritt.Refresh()

    End Sub

    Private Sub btnCRBxxAufbereitenPRD_Click(sender As Object, e As EventArgs) Handles btnCRBxxAufbereitenPRD.Click
        Try
            Dim Datenordner As String = Nothing
            Dim Sprache As String = Nothing
            Dim Versionsjahr As Integer

            If Not GesamtesJahrAufbereiten_Ordner_usw(Datenordner, Sprache, Versionsjahr) Then Exit Sub
            ' The PRD function signals failure with True after showing its own message, so the
            ' completion message appears only after a False result.
            If GesamtesJahrAufbereiten_PRD(Datenordner, Sprache, Versionsjahr) Then Exit Sub

            MsgBox("Die Aufbereitung der PRD-Datei ist fertig.", MsgBoxStyle.Information)
        Catch ex As Exception
            ' Any exception from validation or processing ends here and is shown without details.
            MsgBox("Fehler beim Aufbereiten aufgetreten.", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Needs "Alle Dateien" and CC1 from the NPK step. Returns True on failure. The same PRD
    ''' content is saved twice, as LANLAVIK{yy}{lang}_fprd.cc1.bin and _pr.cc1.bin; for example 2024 and
    ''' "de" give LANLAVIK24de_fprd.cc1.bin.
    ''' </summary>
    Private Function GesamtesJahrAufbereiten_PRD(ByVal Ordner As String, ByVal Sprache As String, ByVal Jahr As Integer) As Boolean

        Dim OrdnerAlleDateien As String = System.IO.Path.Combine(Ordner, "Alle Dateien")
        ' Without this subfolder there are no PRD files to merge, so its absence counts as
        ' failure.
        If Not System.IO.Directory.Exists(OrdnerAlleDateien) Then Stop : Return True

        Dim OrdnerCC1 As String

        Dim PRDerstelltTxt As String
        Dim PRD2510 As String = System.IO.Path.Combine(OrdnerAlleDateien, "PRD2510")
        Dim PRD2520 As String = System.IO.Path.Combine(OrdnerAlleDateien, "PRD2520")
        Dim PRD2550 As String = System.IO.Path.Combine(OrdnerAlleDateien, "PRD2550")
        PRDerstelltTxt = PRDFile_createContent(PRD2510, PRD2520, PRD2550)

        ' An empty result here means PRD2510 or PRD2520 could not be read.
        If String.IsNullOrEmpty(PRDerstelltTxt) Then
            MsgBox("Fehler beim Erstellen der PRD-Datei.", MsgBoxStyle.OkOnly)
            Stop
            Return True
        End If

        ' Jahr Mod 100 is formatted without padding: 2024 gives "24", and 2005 gives "5".
        Dim PRDSaveFileName As String = String.Format("LANLAVIK{0}{1}_fprd.cc1", Jahr Mod 100, Sprache)
        OrdnerCC1 = System.IO.Path.Combine(Ordner, "CC1")
        Dim PRDBinFileName As String = System.IO.Path.Combine(OrdnerCC1, PRDSaveFileName & ".bin")

        Dim LANLAVIKFileCatalogue As New clsLANLAVIKFileCatalogue
        Dim ErrCode As Integer
        ' The catalogue class receives the LF-separated text; a return value of 0 means success.
        ErrCode = LANLAVIKFileCatalogue.LANLAVIKFileCat_Save(PRDBinFileName, PRDerstelltTxt)
        If ErrCode <> 0 Then
            MsgBox("Fehler beim Speichern der PRD-Datei.", MsgBoxStyle.OkOnly)
            Stop
            Return True
        End If

        If My.Application.ProgramWithDialogue Then
            Dim PRDTextFileName As String = System.IO.Path.Combine(Ordner, "(txt)" & PRDSaveFileName & ".txt")
            ' The optional text copy converts LF to CR LF and is written to the data folder, not
            ' to CC1, with a "(txt)" prefix.
            Dim PRDNewText As String = PRDerstelltTxt.Replace(vbLf, vbNewLine)
            System.IO.File.WriteAllText(PRDTextFileName, PRDNewText)
        End If

        ' The second name differs only in the _pr suffix; the same content goes through the same
        ' save call.
        PRDSaveFileName = String.Format("LANLAVIK{0}{1}_pr.cc1", Jahr Mod 100, Sprache)
        PRDBinFileName = System.IO.Path.Combine(OrdnerCC1, PRDSaveFileName & ".bin")

        ErrCode = LANLAVIKFileCatalogue.LANLAVIKFileCat_Save(PRDBinFileName, PRDerstelltTxt)
        If ErrCode <> 0 Then
            MsgBox("Fehler beim Speichern der PRD-Datei.", MsgBoxStyle.OkOnly)
            Stop
            Return True
        End If

        If My.Application.ProgramWithDialogue Then
            Dim PRDTextFileName As String = System.IO.Path.Combine(Ordner, "(txt)" & PRDSaveFileName & ".txt")
            Dim PRDNewText As String = PRDerstelltTxt.Replace(vbLf, vbNewLine)
            System.IO.File.WriteAllText(PRDTextFileName, PRDNewText)
        End If

        Return False


    End Function

    Private Sub btnCRBxxAufbereitenNSR_Click(sender As Object, e As EventArgs) Handles btnCRBxxAufbereitenNSR.Click
        Try
            Dim Datenordner As String = Nothing
            Dim Sprache As String = Nothing
            Dim Versionsjahr As Integer

            If Not GesamtesJahrAufbereiten_Ordner_usw(Datenordner, Sprache, Versionsjahr) Then Exit Sub
            If GesamtesJahrAufbereiten_NSR(Datenordner, Sprache, Versionsjahr) Then Exit Sub

            MsgBox("Die Aufbereitung der NPK-Stichwortregister ist fertig.", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Fehler beim Aufbereiten aufgetreten.", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True on failure. Writes the keyword index in two forms: via clsLANLAVIKFileCatalogue as
    ''' _fnsr, and as a cab archive named _nsr.
    ''' </summary>
    Private Function GesamtesJahrAufbereiten_NSR(ByVal Ordner As String, ByVal Sprache As String, ByVal Jahr As Integer) As Boolean

        Dim OrdnerCC1 As String = System.IO.Path.Combine(Ordner, "CC1")

        ' An empty result means the csd file is missing or no ws file matched.
        Dim NSRerstelltTxt As String = GesamtesJahrAufbereiten_NSR_FileContent(OrdnerCC1, Sprache, Jahr)
        If String.IsNullOrEmpty(NSRerstelltTxt) Then
            MsgBox("Fehler beim Erstellen der NPK-Stichwortverzeichnis-Datei.", MsgBoxStyle.OkOnly)
            Stop
            Return True
        End If

        Dim NSRSaveFileName As String = String.Format("LANLAVIK{0}{1}_fnsr.cc1", Jahr Mod 100, Sprache)
        Dim NSRBinFileName As String = System.IO.Path.Combine(OrdnerCC1, NSRSaveFileName & ".bin")

        Dim LANLAVIKFileCatalogue As New clsLANLAVIKFileCatalogue
        Dim ErrCode As Integer
        ErrCode = LANLAVIKFileCatalogue.LANLAVIKFileCat_Save(NSRBinFileName, NSRerstelltTxt)
        If ErrCode <> 0 Then
            MsgBox("Fehler beim Speichern der NSR-Datei.", MsgBoxStyle.OkOnly)
            Stop
            Return True
        End If

        If My.Application.ProgramWithDialogue Then
            Dim NSRNewText As String = NSRerstelltTxt.Replace(vbLf, vbNewLine)
            Dim NPKTextFileName As String = System.IO.Path.Combine(Ordner, "(txt)" & NSRSaveFileName & ".txt")
            System.IO.File.WriteAllText(NPKTextFileName, NSRNewText)
        End If

        ' Unlike the fnsr copy, this CR LF text file is always written, because the cab archive is
        ' built from it, so it must exist before MakeCab_WithOneFile runs.
        Dim CabNewText As String = NSRerstelltTxt.Replace(vbLf, vbNewLine)
        Dim CabSaveFileName As String = String.Format("LANLAVIK{0}{1}_nsr.cc1", Jahr Mod 100, Sprache)
        Dim CabNPKTextFileName As String = System.IO.Path.Combine(Ordner, "(txt)" & CabSaveFileName & ".txt")
        Dim CabNPKBinFileName As String = System.IO.Path.Combine(OrdnerCC1, CabSaveFileName & ".bin")
        System.IO.File.WriteAllText(CabNPKTextFileName, CabNewText)
        Dim CabFile As New vbxCabFile
        ' The archive goes into CC1 under the .bin name, while its source text stays in the data
        ' folder.
        CabFile.MakeCab_WithOneFile(CabNPKBinFileName, CabNPKTextFileName)

        Return False

    End Function


    ''' <summary>
    ''' Builds tab-separated index lines from the outline in the csd file and from the positions in
    ''' each ws file, then sorts them and joins them with LF. Returns Nothing if the csd file is
    ''' missing or no ws file matches.
    ''' </summary>
    Private Function GesamtesJahrAufbereiten_NSR_FileContent(ByVal OrdnerCC1 As String, ByVal Sprache As String, ByVal Jahr As Integer) As String
        Dim NPKtext As String = Nothing

        Dim FileCSD As String = System.IO.Path.Combine(OrdnerCC1, String.Format("LANLAVIK{0}{1}_csd.cc1.bin", Jahr Mod 100, Sprache))
        If Not System.IO.File.Exists(FileCSD) Then
            MsgBox("Die folgende Datei ist nicht vorhanden:" & vbNewLine & FileCSD, MsgBoxStyle.Exclamation)
            Return Nothing
        End If

        Dim SearchPattern As String = String.Format("LANLAVIK{0}{1}_ws???.cc1.bin", Jahr Mod 100, Sprache)

        Dim DateienWS() As String = System.IO.Directory.GetFiles(OrdnerCC1, SearchPattern)
        If DateienWS.Length < 1 Then Return Nothing

        Dim sb As New System.Text.StringBuilder
        Dim LANLAVIKFileCatalogue As New clsLANLAVIKFileCatalogue
        ' The .bin files are turned back into text by the same catalogue class that saves them.
        NPKtext = LANLAVIKFileCatalogue.LANLAVIKFileCat_Load(FileCSD)

        Dim DokCSD As New clsNPKKV
        ' A parse failure only pauses at Stop; the code then goes on with whatever the object
        ' holds.
        If Not DokCSD.Dok_set_String(NPKtext) Then Stop
        With DokCSD.Dok.Body.Gliederungen
            Dim idx As Integer
            For idx = 0 To .Gliederung.Length - 1
                With .Gliederung(idx)
                    Dim KapitelNr As Integer = CInt(.Nummer)
                    ' Each LF inside a text becomes Chr(160), so every entry stays on one output
                    ' line. This matters because the final text uses LF as its record separator.
                    Dim GliederungText As String = Replace(.Text, vbLf, Chr(160))
                    ' Outline lines hold the zero-padded number, an empty second field, then the
                    ' text. For example, Nummer 12 gives "012", tab, tab, text.
                    sb.AppendLine(KapitelNr.ToString("D3") & vbTab & vbTab & GliederungText)
                    Dim idx2 As Integer
                    For idx2 = 0 To .UnterGliederung.Length - 1
                        With .UnterGliederung(idx2)
                            KapitelNr = CInt(.Nummer)
                            Dim UGliederungText As String = Replace(.Text, vbLf, Chr(160))
                            sb.AppendLine(KapitelNr.ToString("D3") & vbTab & vbTab & UGliederungText)
                        End With
                    Next
                End With
            Next
        End With

        Dim NSRtext As String

        For Each FileNPK As String In DateienWS
            lblFortschritt.Text = System.IO.Path.GetFileName(FileNPK)
            lblFortschritt.Refresh()
            NSRtext = LANLAVIKFileCatalogue.LANLAVIKFileCat_Load(FileNPK)

            Dim DokNPK As New clsNPKK
            If Not DokNPK.Dok_set_String(NSRtext) Then Stop
            Dim KapitelNr As Integer
            With DokNPK.Dok.Head.Kapitel
                KapitelNr = CInt(.Nummer)
                Dim KapitelTitel As String = Replace(.Titel, vbLf, Chr(160))
                ' One header line per chapter: the chapter number, a space plus the two-digit
                ' edition year, then the title. For example, chapter 241 of 2024 gives "241", tab,
                ' " 24", tab, title.
                sb.AppendLine(KapitelNr.ToString("D3") & vbTab & " " & (CInt(.Ausgabejahr) Mod 100).ToString("D2") & vbTab & KapitelTitel)
            End With
            With DokNPK.Dok.Body

                Dim idxPos As Integer
                For idxPos = 0 To .Position.Length - 1
                    With .Position(idxPos)
                        ' Only positions whose number is a multiple of 1000 produce lines. For
                        ' example, 312100 is skipped, while 312000 gives "312" with its Suchtitel.
                        If .Nummer Mod 1000 = 0 Then

                            ' Multiples of 100000 also get a line with the leading digit. For
                            ' example, 300000 gives "3" with the shortened text, then "300" with
                            ' the Suchtitel.
                            If .Nummer Mod 100000 = 0 Then
                                Dim ArtikelText As String = Replace(.Text, vbLf, Chr(160))
                                ' InStr is 1-based, so Substring(0, Position - 1) keeps exactly
                                ' the text before the separator made of a non-breaking space and
                                ' 30 hyphens.
                                Dim Position As Integer = InStr(ArtikelText, Chr(160) & New String("-"c, 30))
                                If Position > 0 Then ArtikelText = ArtikelText.Substring(0, Position - 1)
                                sb.AppendLine(KapitelNr.ToString("D3") & vbTab & (.Nummer \ 100000).ToString("D1") &
                                          vbTab & ArtikelText)
                            End If

                            sb.AppendLine(KapitelNr.ToString("D3") & vbTab & (.Nummer \ 1000).ToString("D3") &
                                          vbTab & .Suchtitel)
                        End If
                    End With
                Next

            End With
        Next

        lblFortschritt.Text = ""
        lblFortschritt.Refresh()

        ' Removes the line end added by the last AppendLine, so Split does not produce an empty last
        ' element that would sort to the top.
        sb.Remove(sb.Length - Environment.NewLine.Length, Environment.NewLine.Length)
        ' At least one line is always present, because every ws file adds a header line, so the
        ' Remove above never runs on an empty builder.
        Dim aTxt() As String = Split(sb.ToString, Environment.NewLine)
        ' Every line starts with three digits and a tab, so the leading number decides the order
        ' first and keeps the lines of one number together.
        Array.Sort(aTxt)
        ' The sorted lines are joined with LF and a final LF ends the last one, the same line
        ' format as the PRD text.
        NPKtext = Join(aTxt, vbLf) & vbLf
        Return NPKtext

    End Function

#End Region

End Class
