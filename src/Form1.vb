' Test form that registers a workstation and downloads or builds LANLAVIK data files into a folder
' chosen by year and language. Every action button first reads LANLAVIKFolder_for_tests. It checks
' the language, the year and the existing root and year folders, then creates the x, language and
' CC1 subfolders. It returns the language folder, or shows a message box and returns Nothing. Most
' download buttons then pass that folder to LANLAVIKOnline_Connect before their download call, and
' any nonzero result stops the handler. A shared change handler keeps lblFolder showing a preview
' path while the language or year is edited.
Option Explicit On
Option Infer On

Imports System.IO.Path

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the raw, untrimmed text of the customer box; it is used only as the first argument
    ''' of Register in Anmelden_Click.
    ''' </summary>
    Private ReadOnly Property CustomerID As String
        Get
            Dim result As String
            result = Me.tbxCustomerID.Text
            Return result
        End Get
    End Property

    Private ReadOnly Property LicenseID As String
        Get
            Dim result As String
            result = Me.tbxLicenseID.Text
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Fixed at demo. The same value goes to Register and to every Connect call, so registration
    ''' and connection use one workstation identity.
    ''' </summary>
    Private ReadOnly Property WorkstationID As String
        Get
            Dim result As String
            result = "demo"
            Return result
        End Get
    End Property

    Private ReadOnly Property WorkstationName As String
        Get
            Dim result As String
            result = "demo"
            Return result
        End Get
    End Property

    ''' <summary>
    ''' The buttons are tested in the order de, fr, it, en, and the first checked one wins.
    ''' </summary>
    Private ReadOnly Property LANLAVIKSprache As String
        Get
            If (Me.rbnDe.Checked) Then Return "de"
            If (Me.rbnFr.Checked) Then Return "fr"
            If (Me.rbnIt.Checked) Then Return "it"
            If (Me.rbnEn.Checked) Then Return "en"

            ' Nothing when no language is selected. Handlers only get here after
            ' LANLAVIKFolder_for_tests has refused that case.
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property LANLAVIKJahr As Integer
        Get
            ' No range check here. Handlers read this only after LANLAVIKFolder_for_tests returned a
            ' folder, which has already rejected years outside 1989 to 2088.
            Return CInt(Val(Me.tbxJahr.Text))
        End Get
    End Property

    ''' <summary>
    ''' Creates the data folder for the new LANLAVIK version.
    ''' The folder will look like Folder\2510\x\de\
    ''' </summary>
    ''' <value>The folder, depending on form settings</value>
    ''' <returns>The folder as string.</returns>
    Private ReadOnly Property LANLAVIKFolder_for_tests As String
        Get
            ' Worked example: language de, year text 2025 and test code 111 lead to
            ' Root\2025\x\de-(111), which is returned, with Root\2025\x\de-(111)\CC1 also created.
            ' Root and Root\2025 must already exist.
            Dim subfolder As String
            Dim folder As String
            Dim testcode As String
            Dim sprache As String = Nothing

            '0. Get language
            If (Me.rbnDe.Checked) Then sprache = "de"
            If (Me.rbnFr.Checked) Then sprache = "fr"
            If (Me.rbnIt.Checked) Then sprache = "it"
            If (Me.rbnEn.Checked) Then sprache = "en"

            ' Every failure path shows a message and returns Nothing, and each caller stops on
            ' String.IsNullOrEmpty of the result.
            If (String.IsNullOrEmpty(sprache)) Then
                MsgBox("Bitte Sprache angeben.", MsgBoxStyle.Critical)
                Return Nothing
            End If

            '1. Read jahr from form:
            subfolder = Me.tbxJahr.Text.Trim

            ' Val reads only the leading number, so 2025 gives 2025, while 20x gives 20 and empty
            ' text gives 0, and both are rejected. Math.Round rounds half to even, so 2088.5
            ' becomes 2088 and passes.
            Dim jahrDbl As Double = Math.Round(Val(subfolder))
            Dim jahrInt As Integer

            '1.1 Check jahr range:
            If jahrDbl < 1989 Or jahrDbl > 2088 Then
                MsgBox("Bitte Versionsjahr angeben.", MsgBoxStyle.Critical)
                Return Nothing
            End If

            jahrInt = CInt(jahrDbl)

            '2. Check if Aufbereitungs-Ordner exists:
            folder = Me.tbxFolderLANLAVIKOnline.Text.Trim
            ' The root folder is never created here; it has to be set up by hand, and the same
            ' holds for the year folder below.
            If Not IO.Directory.Exists(folder) Then
                MsgBox("Bitte Aufbereitungs-Ordner erstellen:" & vbCrLf & folder, MsgBoxStyle.Critical)
                Return Nothing
            End If

            '3. Check if Datenordner des Versionsjahres exists:
            folder = Combine(folder, jahrInt.ToString)
            If Not IO.Directory.Exists(folder) Then
                MsgBox("Bitte Datenordner des Versionsjahres erstellen:" & vbCrLf & folder, MsgBoxStyle.Critical)
                Return Nothing
            End If

            ' From here on, missing folders are created rather than refused, so this property has
            ' side effects on disk even when the caller later fails to connect.
            folder = Combine(folder, "x")
            If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)

            '4. Something like x\de or x\de-(111)\
            testcode = Me.tbxTestcode.Text.Trim
            If (String.IsNullOrEmpty(testcode)) Then
                folder = Combine(folder, sprache)
            Else
                ' A test code gives a separate sibling folder, e.g. fr with code 7 gives x\fr-(7),
                ' so test data stays apart from the plain language folder.
                folder = Combine(folder, sprache & "-(" & testcode & ")")
            End If

            If Not IO.Directory.Exists(folder) Then IO.Directory.CreateDirectory(folder)

            '5. Create folder 2510\x\de\CC1 and return the path:
            subfolder = Combine(folder, "CC1")
            ' CC1 is only made sure to exist; the path returned is its parent language folder.
            If Not IO.Directory.Exists(subfolder) Then IO.Directory.CreateDirectory(subfolder)

            ' Refresh repaints the label at once, before the caller's following calls run on the
            ' same thread.
            Me.lblFolder.Text = folder : Me.lblFolder.Refresh()
            Return folder

        End Get
    End Property

    ''' <summary>
    ''' Handles the language buttons and the year box. It only previews the path: it checks no
    ''' folder, creates none, and shows no message box.
    ''' </summary>
    Private Sub rbnDe_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    rbnDe.CheckedChanged, rbnFr.CheckedChanged, rbnIt.CheckedChanged, rbnEn.CheckedChanged, tbxJahr.TextChanged
        Me.lblFolder.Text = Nothing

        Dim subfolder As String
        Dim folder As String
        Dim sprache As String = Nothing

        '0. Get language
        If (Me.rbnDe.Checked) Then sprache = "de"
        If (Me.rbnFr.Checked) Then sprache = "fr"
        If (Me.rbnIt.Checked) Then sprache = "it"
        If (Me.rbnEn.Checked) Then sprache = "en"

        ' Because the label was cleared first, an incomplete language or year leaves it empty
        ' instead of showing a stale path.
        If (String.IsNullOrEmpty(sprache)) Then Return

        '1. Read jahr from form:
        subfolder = Me.tbxJahr.Text.Trim

        Dim jahrDbl As Double = Math.Round(Val(subfolder))
        Dim jahrInt As Integer

        '1.1 Check jahr range:
        If jahrDbl < 1989 Or jahrDbl > 2088 Then Return

        jahrInt = CInt(jahrDbl)

        '2. Build the Aufbereitungs-Ordner path:
        folder = Me.tbxFolderLANLAVIKOnline.Text.Trim
        ' The preview stops at the x folder and leaves out the language and test code, e.g. root R
        ' and year 2025 show R\2025\x.
        folder = Combine(folder, jahrInt.ToString)
        folder = Combine(folder, "x")

        Me.lblFolder.Text = folder

    End Sub

    ''' <summary>
    ''' Registers the workstation with the customer and licence IDs. This is the one handler that
    ''' shows the library's own error text and title instead of breaking into the debugger.
    ''' </summary>
    Private Sub Anmelden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    Anmelden.Click
        Dim folder As String
        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0. Connect:
        Const isForDemoOrAbo As Short = 1
        ' The last argument is passed as the constant 1. A result of 0 means success here, as in
        ' every other LANLAVIKOnline call in this form.
        Dim result As Integer = LANLAVIKOnline.Register(CustomerID, LicenseID, WorkstationID, WorkstationName, _
                        folder, isForDemoOrAbo)

        '2. Fehlerbehandlung:
        If result <> 0 Then MsgBox(LANLAVIKOnline.ErrorText, MsgBoxStyle.Critical, LANLAVIKOnline.ErrorTitle) : Exit Sub

        MsgBox("OK, angemeldet.")
    End Sub

    ''' <summary>
    ''' Connects using the licence file CRBlui1.cl1 and the signature file CRBsig1.cl1 from the
    ''' given folder, and passes the library's result code through unchanged.
    ''' </summary>
    Private Function LANLAVIKOnline_Connect(WorkstationID As String, Folder As String) As Integer

        Dim licenseFilename, signatureFilename As String

        licenseFilename = Combine(Folder, "CRBlui1.cl1")
        signatureFilename = Combine(Folder, "CRBsig1.cl1")

        LANLAVIKOnline_Connect = LANLAVIKOnline.Connect(licenseFilename, signatureFilename, WorkstationID)
    End Function

    Private Sub NPKLizenzierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    NPKLizenzierung.Click
        Dim folder As String
        Dim result As Integer

        ' Here and in the handlers below, the folder check, the Connect call and the download run
        ' in that order. Each step returns early, so nothing is downloaded without a valid folder
        ' and a successful connection.
        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0. Connect:
        result = LANLAVIKOnline_Connect(WorkstationID, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        '1. Arbeit (hier, LANLAVIK Ausgabe/Download):
        result = LANLAVIKOnline.Create_NPKLizenzierung(folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        MsgBox("OK, Lizenzierung gelesen.")
    End Sub

    Private Sub NPKKapitelVerzeichnis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    NPKKapitelVerzeichnis.Click
        Dim folder As String
        Dim sprache As String
        Dim jahr As Integer
        Dim result As Integer

        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0. Connect:
        result = LANLAVIKOnline_Connect(WorkstationID, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        '1. Arbeit (hier, LANLAVIK Ausgabe/Download):
        sprache = LANLAVIKSprache
        jahr = LANLAVIKJahr
        ' Language and year come from the form properties. Both are already validated by the
        ' folder check, so neither is Nothing nor out of range here.
        result = LANLAVIKOnline.Download_NPKKapitelVerzeichnis(sprache, jahr, folder, True)
        If result <> 0 Then Debugger.Break() : Exit Sub

        MsgBox("OK, NPK-Kapitelverzeichnis eingelesen.")
    End Sub

    Private Sub NPKKapitel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    NPKKapitel.Click
        Dim folder As String
        Dim sprache As String
        Dim jahr As Integer
        Dim kapitelNr As Integer
        Dim result As Integer

        '0. Get specimen folder:
        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0.1 Get Kapitelnummer:
        kapitelNr = CInt(Math.Max(Math.Min(Val(Me.tbxKapitelNr.Text), 800), 0))

        ' The chapter number must be 100 to 799. This is checked before connecting; empty text
        ' gives 0 and a longer number 800, which are both rejected.
        If kapitelNr < 100 Or kapitelNr > 799 Then Debugger.Break() : Exit Sub


        '0.2 Connect:
        result = LANLAVIKOnline_Connect(WorkstationID, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        '1. Arbeit (hier, LANLAVIK Ausgabe/Download):
        sprache = LANLAVIKSprache
        jahr = LANLAVIKJahr
        ' The chapter number is already limited to 100 to 799 before this call, e.g. 312 passes
        ' unchanged.
        result = LANLAVIKOnline.Download_NPKKapitel(kapitelNr, sprache, jahr, folder, True)
        If result <> 0 Then Debugger.Break() : Exit Sub

        MsgBox("OK, Kapitel " & kapitelNr & " eingelesen.")
    End Sub


    Private Sub BKP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    BKP.Click

        Dim folder As String
        Dim sprache As String
        Dim jahr As Integer
        Dim result As Integer

        '0. Get specimen folder:
        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0.1 Connect:
        result = LANLAVIKOnline_Connect(WorkstationID, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        '1. Arbeit (hier, LANLAVIK Ausgabe/Download):
        sprache = LANLAVIKSprache : jahr = LANLAVIKJahr
        ' The year read from the form is replaced by 0, so all three catalogue downloads below get
        ' year 0 whatever the form shows.
        jahr = 0

        ' The three downloads are independent: a failure only shows a message, with a different
        ' icon each time, and the next download still runs, so Fertig appears even after errors.
        result = LANLAVIKOnline.Download_BKP("BKP", sprache, jahr, folder, True)
        If result <> 0 Then MsgBox("Fehler: Kein Einlesen von BKP möglich.", MsgBoxStyle.Critical)

        result = LANLAVIKOnline.Download_BKP("SKP", sprache, jahr, folder, True)
        If result <> 0 Then MsgBox("Fehler: Kein Einlesen von SKP möglich.", MsgBoxStyle.Exclamation)

        result = LANLAVIKOnline.Download_BKP("MKP", sprache, jahr, folder, True)
        If result <> 0 Then MsgBox("Fehler: Kein Einlesen von MKP möglich.", MsgBoxStyle.Information)

        MsgBox("Fertig.")

    End Sub

    Private Sub EKG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    EKG.Click

        Dim folder As String
        Dim sprache As String
        Dim jahr As Integer
        Dim result As Integer

        '0. Get specimen folder:
        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0.1 Connect:
        result = LANLAVIKOnline_Connect(WorkstationID, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        '1. Arbeit (hier, LANLAVIK Ausgabe/Download):
        sprache = LANLAVIKSprache : jahr = LANLAVIKJahr
        jahr = 0

        ' Year 0 is passed here as well; unlike BKP_Click, a failure ends the handler before the
        ' success message.
        result = LANLAVIKOnline.Download_EKG(sprache, jahr, folder, True)
        If result <> 0 Then MsgBox("Fehler: Kein Einlesen von EKG möglich.", MsgBoxStyle.Critical) : Exit Sub

        MsgBox("OK, BKP eingelesen und aufbereitet.")
    End Sub

    Private Sub eBKP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    eBKP.Click

        Dim folder As String
        Dim sprache As String
        Dim jahr As Integer
        Dim result As Integer

        '0. Get specimen folder:
        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0.1 Connect:
        result = LANLAVIKOnline_Connect(WorkstationID, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        '1. Arbeit (hier, LANLAVIK Ausgabe/Download):
        sprache = LANLAVIKSprache : jahr = LANLAVIKJahr
        jahr = 0

        result = LANLAVIKOnline.Download_eBKP("eBKP-H", sprache, jahr, folder, True)
        If result <> 0 Then MsgBox("Fehler: Kein Einlesen von eBKP-H möglich.", MsgBoxStyle.Critical)

        result = LANLAVIKOnline.Download_eBKP("eBKP-T", sprache, jahr, folder, True)
        If result <> 0 Then MsgBox("Fehler: Kein Einlesen von eBKP-T möglich.", MsgBoxStyle.Critical)

        ' For German only, a third download fetches eBKP-H again with the fixed year 2009 into the
        ' same folder.
        If LANLAVIKSprache = "de" Then
            result = LANLAVIKOnline.Download_eBKP("eBKP-H", sprache, 2009, folder, True)
            If result <> 0 Then MsgBox("Fehler: Kein Einlesen von eBKP-H (Deutsch, Version 2009) möglich.", MsgBoxStyle.Critical)
        End If

        MsgBox("Fertig.")

    End Sub

    Private Sub btnAllFilesOldStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    btnAllFilesOldStyle.Click
        Dim folder As String
        Dim sprache As String
        Dim jahr As Integer
        Dim result As Integer

        ' Breaks into the debugger before any check, so this handler stops at this line on every
        ' click when a debugger is attached.
        Debugger.Break()
        '0. Get specimen folder:
        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0.1 Connect:
        result = LANLAVIKOnline_Connect(WorkstationID, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        '1. Work (hier, LANLAVIK Ausgabe/Download):
        sprache = LANLAVIKSprache : jahr = LANLAVIKJahr

        ' Unlike the other downloads, this call passes the text Alle Dateien as its last argument,
        ' and on failure the library's error text is shown before breaking.
        result = LANLAVIKOnline.Download_AllFilesOldStyle(sprache, jahr, folder, "Alle Dateien")
        If result <> 0 Then MsgBox(LANLAVIKOnline.ErrorText, MsgBoxStyle.Critical, LANLAVIKOnline.ErrorTitle) : Debugger.Break() : Exit Sub

        MsgBox("OK, alle alten Dateien des LANLAVIK runtergeladen.")

    End Sub

    Private Sub btnXXX2510_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnXXX2510.Click

        Dim folder As String
        Dim sprache As String
        Dim jahr As Integer
        Dim result As Integer

        Debugger.Break()
        '0. Get specimen folder:
        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0.1 Connect:
        result = LANLAVIKOnline_Connect(WorkstationID, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        '1. Work (hier, LANLAVIK Ausgabe/Download):
        sprache = LANLAVIKSprache : jahr = LANLAVIKJahr

        result = LANLAVIKOnline.Download_FilesOldStyle(sprache, jahr, folder, True)
        If result <> 0 Then Debugger.Break() : Exit Sub


        MsgBox("OK, alte Dateien LANLAVIK2510 runtergeladen.")
    End Sub

    Private Sub btnSIATEST_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSIATEST.Click
        Dim folder As String
        Dim sprache As String
        Dim jahr As Integer
        Dim result As Integer

        '0. Get specimen folder:
        folder = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        '0.1 Connect:
        result = LANLAVIKOnline_Connect(WorkstationID, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        '1. Work (hier, LANLAVIK Ausgabe/Download):
        sprache = LANLAVIKSprache : jahr = LANLAVIKJahr

        ' Called without the trailing True flag that most other downloads pass.
        result = LANLAVIKOnline.Download_FilesOldStyle_SIATEST(sprache, jahr, folder)
        If result <> 0 Then Debugger.Break() : Exit Sub

        MsgBox("OK, das Programm SIATEST mit Katalogsdatei ist heruntergeladen.")
    End Sub


    Private Sub btnPRD2510_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPRD2510.Click

        Dim filename, filespec As String

        Debugger.Break()
        '0. Get specimen folder:
        Dim folder As String = LANLAVIKFolder_for_tests : If (String.IsNullOrEmpty(folder)) Then Exit Sub

        ' The three paths are built under the language folder and handed to PRDFile_createContent.
        ' This handler makes no Connect call.
        Dim path_formulare As String = Combine(folder, "PRD2510")
        Dim path_domus As String = Combine(folder, "PRD2520")
        Dim path_musterleistungen As String = Combine(folder, "PRD2550")
        Dim content = PRDFile_createContent(path_formulare, path_domus, path_musterleistungen)

        ' Null or empty content counts as failure, so nothing is written and the debugger break
        ' follows.
        If String.IsNullOrEmpty(content) Then
            MsgBox("Fehler beim Erstellen der PRD-Datei.")
            Debugger.Break()
            Exit Sub
        End If

        Dim sprache As String = LANLAVIKSprache
        Dim jahr = LANLAVIKJahr

        ' Two-digit year plus language code, e.g. 2020 and de give LANLAVIK20de_pr.cc1, and 2005 gives
        ' LANLAVIK05...; sprache is not Nothing here because the folder check has passed.
        filename = "LANLAVIK" & (jahr Mod 100).ToString("00") & sprache.ToLower() & "_pr.cc1"

        ' The catalogue file sits directly in the language folder, next to the CC1 subfolder.
        filespec = Combine(folder, filename)

        Dim cat As New clsLANLAVIKFileCatalogue
        ' A nonzero return from LANLAVIKFileCat_Save is treated as failure, and the text copy
        ' below is then skipped.
        If (cat.LANLAVIKFileCat_Save(filespec, content) <> 0) Then
            MsgBox("Fehler beim Speichern der PRD-Datei.")
            Debugger.Break()
            Exit Sub
        End If


        '2.1 Additional: Delivery of a text copy.

        If My.Application.ProgramWithDialogue Then
            '2.1.1 Text file copy
            Dim xtrFilespec = Combine(folder, "(txt)" & filename & ".txt")
            ' Each LF becomes CR LF so the text copy has Windows line ends; the saved catalogue
            ' file keeps the original content.
            Dim data = content.Replace(vbLf, vbCrLf)

            ' Overwrites any existing copy, e.g. (txt)LANLAVIK20de_pr.cc1.txt, written as UTF-8 without
            ' a byte order mark.
            IO.File.WriteAllText(xtrFilespec, data)
        End If

        ' Reached after a successful save, whether or not the text copy was written.
        MsgBox("OK, die PRD-Datei erstellt.")

    End Sub

End Class
