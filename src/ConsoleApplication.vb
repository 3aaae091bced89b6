' Runs one command-line job against the LANLAVIK online service and reports the outcome through a
' status file. Main reads a parameter file named by the first argument and checks a second
' argument against today's date. It then pulls the error-file path, workstation ID and output
' folder from the parameters and dispatches on the "command" value. Each command handler reads
' further parameters through p_GetPar, connects through LANLAVIKOnline_Connect when it needs a
' session, calls the shared conLANLAVIKOnline object, and writes either a title/text error pair or
' "OK." to the status file. The isConnected flag is set only after a complete connect, and it
' tells Main's Finally block whether to disconnect.
Imports System.IO

Public Class ConsoleApplication

    ''' <summary>
    ''' Single service object shared by every handler; its ErrorTitle and ErrorText are read right
    ''' after any of its calls returns a non-zero code.
    ''' </summary>
    Private conLANLAVIKOnline As New clsLANLAVIKOnline
    ''' <summary>
    ''' Lines of the parameter file, split on CR LF by IsOK; p_GetPar scans them again on every
    ''' lookup.
    ''' </summary>
    Private ParameterLines() As String
    Private pathLANLAVIKFolder As String
    Private fileError As String
    Private workstationID As String
    ''' <summary>
    ''' Set only by LANLAVIKOnline_Connect once every LUI/SIG pair has connected; the download
    ''' handlers check it so they connect at most once per run.
    ''' </summary>
    Private isConnected As Boolean

    ''' <summary>
    ''' Failures before fileError is known end silently, because there is nowhere to report them;
    ''' later validation failures go to the status file, while exceptions caught here are only shown
    ''' in a message box when dialogues are enabled.
    ''' </summary>
    Public Sub Main()
        Try
            '
            isConnected = False
            ' Reset before IsOK fills it through its ByRef argument; if IsOK fails, Main returns
            ' before p_GetPar could read the Nothing array.
            ParameterLines = Nothing
            If Not Me.IsOK(ParameterLines) Then
                Exit Sub
            End If
            '
            fileError = p_GetPar("fileError")
            ' An empty fileError means no status file can be written, so the run stops without any
            ' report.
            If String.IsNullOrEmpty(fileError) Then
                Exit Sub
            End If
            '
            workstationID = p_GetPar("workstationID")
            If String.IsNullOrEmpty(workstationID) Then
                p_WriteError("Fehler", "Workstation-ID nicht angegeben.")
                Exit Sub
            End If
            ' Writes a title with an empty text line, replacing whatever an earlier run left in
            ' the status file, so a previous "OK." is no longer there.
            p_WriteError("LANLAVIK-Online", "")
            '
            pathLANLAVIKFolder = p_GetPar("pathLANLAVIKFolder")
            If String.IsNullOrEmpty(pathLANLAVIKFolder) Then
                p_WriteError("Fehler", "Der Ausgabe-Ordner muss definiert sein.")
                Exit Sub
            End If
            ' Checked before dispatch because every handler reads from or writes into this folder.
            If Not IO.Directory.Exists(pathLANLAVIKFolder) Then
                p_WriteError("Der Ordner existiert nicht.", String.Format("Ordner: {0}", pathLANLAVIKFolder))
                Exit Sub
            End If
            '
            Dim command As String = p_GetPar("command")
            ' The command text must match one of these strings exactly; the three BKP variants and
            ' the two eBKP variants each share one handler and differ only in the type string
            ' passed on.
            Select Case command

                Case "register"
                    LANLAVIKOnline_Registrierung()

                Case "unregister"
                    LANLAVIKOnline_Registrierung_abmelden()

                Case "create worksection licence list"
                    Create_NPKLizenzListe()

                Case "download worksection list"
                    Download_Kapitelverzeichnis()

                Case "download worksections"
                    Download_Kapitel()

                Case "download BKP"
                    Download_BKP("BKP")

                Case "download SKP"
                    Download_BKP("SKP")

                Case "download MKP"
                    Download_BKP("MKP")

                Case "download EKG"
                    Download_EKG()

                Case "download eBKP-H"
                    Download_eBKP("eBKP-H")

                Case "download eBKP-T"
                    Download_eBKP("eBKP-T")

                Case Else
                    ' An absent command parameter arrives here as an empty string and is reported
                    ' as "()".
                    p_WriteError("LANLAVIK-Online", String.Format("Unbekannter Befehl ({0})", command))

            End Select

        Catch ex As Exception
            If My.Application.ProgramWithDialogue Then MsgBox("Fehler: " & ex.Message)
        Finally
            ' Disconnects only if LANLAVIKOnline_Connect succeeded for every LUI/SIG pair. Commands
            ' that never connect skip this.
            If isConnected Then LANLAVIKOnline_Disconnect(workstationID)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the trimmed value of the first line whose trimmed text before its first "=" equals
    ''' key, or "" if no line matches. For the line "  language = dt" and key "language", the
    ''' separator is at position 12, par is "language" and the result is "dt".
    ''' </summary>
    Private Function p_GetPar(key As String) As String
        '
        For i As Integer = 0 To Me.ParameterLines.Length - 1
            '
            Dim v As String = ParameterLines(i)
            '
            Dim iTrennZeichen As Integer = InStr(v, "=")
            If (iTrennZeichen > 0) Then
                ' InStr is one-based, so iTrennZeichen - 1 is the length of the text before "=",
                ' and Substring(iTrennZeichen) starts just after it; any further "=" stays in the
                ' value.
                Dim par As String = v.Substring(0, iTrennZeichen - 1).Trim
                If (par = key) Then Return v.Substring(iTrennZeichen).Trim
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Overwrites the whole status file with two lines, title then text, so only the last message
    ''' of a run survives; write failures are swallowed apart from an optional message box.
    ''' </summary>
    Private Sub p_WriteError(Titel As String, Text As String)
        Try
            Dim ladText() = New String() {Titel, Text}
            IO.File.WriteAllLines(fileError, ladText)
        Catch ex As Exception
            If My.Application.ProgramWithDialogue Then MsgBox("Error: WriteAllLines.")
        End Try
    End Sub

    ''' <summary>
    ''' Success marker: replaces the status file content with "OK.", which handlers write only after
    ''' every step of their command has succeeded.
    ''' </summary>
    Private Sub p_WriteErrorOK()
        Try
            IO.File.WriteAllText(fileError, "OK.")
        Catch ex As Exception
            If My.Application.ProgramWithDialogue Then MsgBox("(Error: WriteAllText.")
        End Try
    End Sub

#Region "Überprüfe Parameter"

    ''' <summary>
    ''' Needs exactly two command-line arguments, the parameter-file path and a 30-character check
    ''' string; on success ParametererLines receives the file's lines.
    ''' </summary>
    Private Function IsOK(ByRef ParametererLines() As String) As Boolean
        Try
            If My.Application.CommandLineArgs.Count <> 2 Then
                Return False
            End If
            'Der erste Parameter muss die Parameter-Datei angeben
            If Not ParX_testen() Then
                Return False
            End If
            Dim ParFileName As String = My.Application.CommandLineArgs(0).Trim
            ' A missing or unreadable file throws and lands in the Catch, which returns False just
            ' as an empty file does.
            Dim Parameters As String = My.Computer.FileSystem.ReadAllText(ParFileName)
            If String.IsNullOrEmpty(Parameters) Then
                Return False
            End If
            ' Only CR LF separates lines here; a file using bare LF arrives as a single line, and
            ' p_GetPar can then match only its first key.
            ParametererLines = Split(Parameters, vbNewLine)
            Return True
        Catch ex As Exception
            If My.Application.ProgramWithDialogue Then MsgBox("Fehler in der Parameterdatei.")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Accepts the second argument only if it is 30 characters long and three of its characters
    ''' equal characters of today's date in sortable "s" format, so a string accepted on one day may
    ''' be rejected on another.
    ''' </summary>
    Private Function ParX_testen() As Boolean
        Dim ParX As String = My.Application.CommandLineArgs(1).Trim
        If ParX.Length <> 30 Then Return False
        Dim Datum As String = Today.ToString("s") '2016-12-20T00:00:00
        '
        If Not (Mid(ParX, 17, 1) = Mid(Datum, 4, 1)) Then Return False
        If Not (Mid(ParX, 5, 1) = Mid(Datum, 7, 1)) Then Return False
        If Not (Mid(ParX, 26, 1) = Mid(Datum, 10, 1)) Then Return False
        '
        Return True
    End Function

#End Region


#Region "Logfile"

    ''' <summary>
    ''' These log helpers use a fixed file path; appending creates the file but not its folder, so
    ''' Log__Write needs that folder to exist.
    ''' </summary>
    Private Sub Log__Clear()
        IO.File.Delete("C:\Temp\Prog\Log.txt")
    End Sub
    Private Sub Log__WriteLine(Text As String)
        Log__Write(Text & vbNewLine)
    End Sub
    Private Sub Log__Write(Text As String)
        IO.File.AppendAllText("C:\Temp\Prog\Log.txt", Text)
    End Sub

#End Region

#Region "LANLAVIKOnline"

    ''' <summary>
    ''' Registers the workstation once per customer/licence pair; both parameters hold tab-separated
    ''' lists paired by position, and the first failing pair stops the loop with its error left in
    ''' the status file.
    ''' </summary>
    Private Sub LANLAVIKOnline_Registrierung()
        Try

            Dim customerIDs As String = p_GetPar("customerID")
            Dim licenceIDs As String = p_GetPar("licenceID")
            ' This local hides the field but reads the same parameter, so both hold the same
            ' value.
            Dim workstationID As String = p_GetPar("workstationID")
            Dim workstationName As String = p_GetPar("workstationName")
            '
            Dim ladcustomerIDs() As String = Split(customerIDs, vbTab)
            Dim ladlicenceIDs() As String = Split(licenceIDs, vbTab)
            '
            If ladcustomerIDs.Length <> ladlicenceIDs.Length Then
                p_WriteError("Kunden-/Lizenznummern", "Es müssen gleich viele Kunden- wie Lizenznummern vorhanden sein.")
                Exit Sub
            End If
            Dim errNr As Integer
            '
            For i As Integer = 0 To ladcustomerIDs.Length - 1
                ' The last argument is a one-based pair number: 1 for the first pair, 2 for the
                ' second, and so on.
                errNr = Me.conLANLAVIKOnline.Register(ladcustomerIDs(i), ladlicenceIDs(i), workstationID, workstationName, pathLANLAVIKFolder, 1 + i)
                If errNr <> 0 Then
                    If My.Application.ProgramWithDialogue Then MsgBox("FehlerNr = " & errNr.ToString() & vbNewLine & Me.conLANLAVIKOnline.ErrorTitle & vbNewLine & Me.conLANLAVIKOnline.ErrorText)
                    ' Pairs registered before this one stay registered; nothing here rolls them
                    ' back.
                    p_WriteError(Me.conLANLAVIKOnline.ErrorTitle, Me.conLANLAVIKOnline.ErrorText)
                    Exit Sub
                End If
            Next i
            '
            p_WriteErrorOK()
        Catch ex As Exception
            If My.Application.ProgramWithDialogue Then MsgBox("2: " & ex.Message)
            p_WriteError("LANLAVIK-Online: Fehler bei der Registrierung", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the registration loop but calls Unregister per pair, without workstation name or
    ''' folder; neither handler connects first, so Main's Finally does not disconnect after them.
    ''' </summary>
    Private Sub LANLAVIKOnline_Registrierung_abmelden()
        Try
            Dim customerIDs As String = p_GetPar("customerID")
            Dim licenceIDs As String = p_GetPar("licenceID")
            Dim workstationID As String = p_GetPar("workstationID")
            '
            Dim ladcustomerIDs() As String = Split(customerIDs, vbTab)
            Dim ladlicenceIDs() As String = Split(licenceIDs, vbTab)
            '
            If ladcustomerIDs.Length <> ladlicenceIDs.Length Then
                p_WriteError("Kunden-/Lizenznummern", "Es müssen gleich viele Kunden- wie Lizenznummern vorhanden sein.")
                Exit Sub
            End If
            Dim errNr As Integer
            '
            For i As Integer = 0 To ladcustomerIDs.Length - 1
                errNr = Me.conLANLAVIKOnline.Unregister(ladcustomerIDs(i), ladlicenceIDs(i), workstationID)
                If errNr <> 0 Then
                    If My.Application.ProgramWithDialogue Then MsgBox("FehlerNr = " & errNr.ToString() & vbNewLine & Me.conLANLAVIKOnline.ErrorTitle & vbNewLine & Me.conLANLAVIKOnline.ErrorText)
                    p_WriteError(Me.conLANLAVIKOnline.ErrorTitle, Me.conLANLAVIKOnline.ErrorText)
                    Exit Sub
                End If
            Next i
            '
            p_WriteErrorOK()
        Catch ex As Exception
            If My.Application.ProgramWithDialogue Then MsgBox("2: " & ex.Message)
            p_WriteError("LANLAVIK-Online: Fehler bei der Abmeldung", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when every LUI/SIG pair connected and 1 otherwise, having already written the
    ''' reason to the status file, so callers only need to stop on a non-zero result.
    ''' </summary>
    Private Function LANLAVIKOnline_Connect(workstationID As String) As Integer
        If String.IsNullOrEmpty(workstationID) Then
            p_WriteError("LANLAVIK Online", "Fehlende Workstation-ID.")
            Return 1
        End If
        '
        Dim fileNames_LUI() As String = Directory.GetFiles(pathLANLAVIKFolder, "CRBlui*.cl1")
        Dim fileNames_SIG() As String = Directory.GetFiles(pathLANLAVIKFolder, "CRBsig*.cl1")
        ' LUI and SIG files are paired by index: both listings are sorted, so CRBlui<n> goes with
        ' CRBsig<n>. The counts must be equal.
        Array.Sort(fileNames_LUI)
        Array.Sort(fileNames_SIG)
        ' Rejects a folder with no files of either kind, a missing kind, or unequal counts, for
        ' example three CRBlui files against two CRBsig files.
        If (fileNames_LUI.Length = 0) Or (fileNames_SIG.Length = 0) OrElse (fileNames_LUI.Length <> fileNames_SIG.Length) Then
            p_WriteError("LUI's", "Fehlende oder unkorrekte LUI's.")
            Return 1
        End If
        '
        Dim i As Integer
        For i = 0 To fileNames_LUI.Length - 1
            ' Disconnect is called here on the first failing pair because isConnected stays False,
            ' so Main's Finally will not disconnect afterwards.
            If (conLANLAVIKOnline.Connect(fileNames_LUI(i), fileNames_SIG(i), workstationID) <> 0) Then
                conLANLAVIKOnline.Disconnect()
                p_WriteError(conLANLAVIKOnline.ErrorTitle, conLANLAVIKOnline.ErrorText)
                Return 1
            End If
        Next i
        ' Set only after the whole loop, so a partial connect never counts as connected.
        isConnected = True
        Return 0
    End Function

    ''' <summary>
    ''' Ignores any exception from Disconnect and always returns 0, so the cleanup in Main's Finally
    ''' cannot throw past it.
    ''' </summary>
    Private Function LANLAVIKOnline_Disconnect(workstationID As String) As Integer
        Try
            conLANLAVIKOnline.Disconnect()
            Return 0
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Connects unconditionally, then asks the service to build the licence list in the output
    ''' folder; a failed connect has already written its error, so this just exits.
    ''' </summary>
    Private Sub Create_NPKLizenzListe()
        Try
            If (Me.LANLAVIKOnline_Connect(workstationID) <> 0) Then Exit Sub
            If (Me.conLANLAVIKOnline.Create_NPKLizenzierung(pathLANLAVIKFolder) <> 0) Then
                p_WriteError(Me.conLANLAVIKOnline.ErrorTitle, Me.conLANLAVIKOnline.ErrorText)
            Else
                p_WriteErrorOK()
            End If
        Catch ex As Exception
            p_WriteError("LANLAVIK-Online: Fehler beim Kreieren der NPK-Lizenzdatei", ex.Message)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Downloads every combination of the comma-separated versions and worksections, versions in
    ''' the outer loop: versions "2020,2021" with worksections "102,111" give four checks in the
    ''' order 2020/102, 2020/111, 2021/102, 2021/111.
    ''' </summary>
    Private Sub Download_Kapitel()
        Try
            Dim worksections As String = p_GetPar("worksections")
            Dim language As String = p_GetPar("language")
            Dim versions As String = p_GetPar("versions")
            '
            Dim ladWorksections() As String = Split(worksections, ",")
            Dim ladVersions() As String = Split(versions, ",")
            For vkVersion As Integer = 0 To ladVersions.Length - 1
                ' CInt throws on a non-numeric or empty entry, including the single "" that Split
                ' returns for an absent parameter, and the Catch reports it.
                Dim version As Integer = CInt(ladVersions(vkVersion))
                For vkKapitel As Integer = 0 To ladWorksections.Length - 1
                    Dim kp As Integer = CInt(ladWorksections(vkKapitel))
                    Dim Pfad As String = Me.conLANLAVIKOnline.NPKKapitel_DateiPfad(kp, language, version, pathLANLAVIKFolder)
                    ' Existing files are skipped, so a run where every file is already present
                    ' never connects.
                    If IO.File.Exists(Pfad) Then Continue For
                    ' Connects lazily on the first missing file and reuses that session for the
                    ' rest.
                    If Not isConnected Then
                        If LANLAVIKOnline_Connect(workstationID) <> 0 Then Return
                    End If
                    Dim info As String = String.Format("Kapitel={0},  Versionsjahr={1},  Sprache={2}", kp, version, language)
                    ' Progress note in the status file; the next error or the final "OK."
                    ' overwrites it, so it remains only if the process stops mid-download.
                    p_WriteError("Download:", info)
                    If Me.conLANLAVIKOnline.Download_NPKKapitel(kp, language, version, pathLANLAVIKFolder, True) <> 0 Then
                        p_WriteError(Me.conLANLAVIKOnline.ErrorTitle, Me.conLANLAVIKOnline.ErrorText)
                        Exit Sub
                    End If
                Next
            Next
            p_WriteErrorOK()
        Catch ex As Exception
            p_WriteError("LANLAVIK-Online: Fehler beim Download NPK-Kapitel", ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same lazy scheme as Download_Kapitel, but downloads one chapter directory per version
    ''' instead of one file per version and worksection.
    ''' </summary>
    Private Sub Download_Kapitelverzeichnis()
        Try
            Dim language As String = p_GetPar("language")
            Dim versions As String = p_GetPar("versions")
            '
            Dim ladVersions() As String = Split(versions, ",")
            For vkVersion As Integer = 0 To ladVersions.Length - 1
                Dim version As Integer = CInt(ladVersions(vkVersion))
                Dim Pfad As String = Me.conLANLAVIKOnline.NPKKapitelVerzeichnis_DateiPfad(language, version, pathLANLAVIKFolder)
                If IO.File.Exists(Pfad) Then Continue For
                If Not isConnected Then
                    If LANLAVIKOnline_Connect(workstationID) <> 0 Then Return
                End If
                If Me.conLANLAVIKOnline.Download_NPKKapitelVerzeichnis(language, version, pathLANLAVIKFolder, True) <> 0 Then
                    p_WriteError(Me.conLANLAVIKOnline.ErrorTitle, Me.conLANLAVIKOnline.ErrorText)
                    Exit Sub
                End If
            Next
            p_WriteErrorOK()
        Catch ex As Exception
            p_WriteError("LANLAVIK-Online: Fehler beim Download NPK-Kapitelverzeichnis", ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Shared by BKP, SKP and MKP; an empty version parameter becomes 0 and is passed on as such,
    ''' while a non-numeric one throws and is reported by the Catch.
    ''' </summary>
    Private Sub Download_BKP(BKPTyp As String)
        Try
            Dim language As String = p_GetPar("language") '"dt"
            Dim version As String = p_GetPar("version")
            Dim verNr As Integer = 0
            If Not String.IsNullOrEmpty(version) Then verNr = CInt(version)
            '
            If (Me.LANLAVIKOnline_Connect(workstationID) <> 0) Then Exit Sub
            If (Me.conLANLAVIKOnline.Download_BKP(BKPTyp, language, verNr, pathLANLAVIKFolder, True) <> 0) Then
                p_WriteError(Me.conLANLAVIKOnline.ErrorTitle, Me.conLANLAVIKOnline.ErrorText)
            Else
                p_WriteErrorOK()
            End If
        Catch ex As Exception
            p_WriteError("LANLAVIK-Online: Fehler beim Download " & BKPTyp, ex.Message)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as Download_BKP, without a type argument.
    ''' </summary>
    Private Sub Download_EKG()
        Try
            Dim language As String = p_GetPar("language") '"dt"
            Dim version As String = p_GetPar("version")
            Dim verNr As Integer = 0
            If Not String.IsNullOrEmpty(version) Then verNr = CInt(version)
            '
            If (Me.LANLAVIKOnline_Connect(workstationID) <> 0) Then Exit Sub
            If (Me.conLANLAVIKOnline.Download_EKG(language, verNr, pathLANLAVIKFolder, True) <> 0) Then
                p_WriteError(Me.conLANLAVIKOnline.ErrorTitle, Me.conLANLAVIKOnline.ErrorText)
            Else
                p_WriteErrorOK()
            End If
        Catch ex As Exception
            p_WriteError("LANLAVIK-Online: Fehler beim Download EKG", ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Download_BKP for the eBKP-H and eBKP-T types; the exception title names only
    ''' "eBKP", not the type.
    ''' </summary>
    Private Sub Download_eBKP(eBKPTyp As String)
        Try
            Dim language As String = p_GetPar("language") '"dt"
            Dim version As String = p_GetPar("version")
            Dim verNr As Integer = 0
            If Not String.IsNullOrEmpty(version) Then verNr = CInt(version)
            '
            If (Me.LANLAVIKOnline_Connect(workstationID) <> 0) Then Exit Sub
            If (Me.conLANLAVIKOnline.Download_eBKP(eBKPTyp, language, verNr, pathLANLAVIKFolder, True) <> 0) Then
                p_WriteError(Me.conLANLAVIKOnline.ErrorTitle, Me.conLANLAVIKOnline.ErrorText)
            Else
                p_WriteErrorOK()
            End If
        Catch ex As Exception
            p_WriteError("LANLAVIK-Online: Fehler beim Download eBKP", ex.Message)
            Exit Sub
        End Try
    End Sub

#End Region


End Class
