Imports System.IO

Public Class vbxZipFile7z

    ' Kommandozeile
    ' http://www.7-zip.org/faq.html
    ' Für mich das wichtigste:
    ' 7z e anwendung.7z       //Dekomprimiert Inhalt in aktuellem Verzeichnis
    ' 7 a neues_archiv.7z *.*  //Komprimiert alle Dateien und fügt sie dem neu anzulegenden Archiv hinzu.

    Private Const ProgFile As String = "DC7za920.exe"

    Private pathProgFile As String


#Region "Konstruktor"

    Public Sub New()
        ' The 7-Zip executable is expected in the application's startup folder.
        Me.pathProgFile = Path.Combine(Application.StartupPath, ProgFile)
    End Sub

#End Region


#Region "ZipFunktionen"

    Public Function CreateZipFile(ByVal ZipFile As String, ByVal FileToAdd As String) As Boolean
        ' 7z a -tzip FileOrdner zipfile -mx

        On Error GoTo L0

        ' Programmparameter
        Dim Parameter As String
        ' The quotes around each path keep spaces from splitting the arguments.
        Dim x As String() = {"a", "-tzip", q(ZipFile), q(FileToAdd), "-mx"}
        Parameter = Join(x)

        ' Programm starten
        If Me.ShellComputeProgram(Parameter, 100000) Then
            Return True
        End If

        Return False

' Any runtime error in the steps above ends here with False.
L0:

        Return False

    End Function

    Public Function ExtractFile(ByVal ZipFile As String, ByVal FileToExtract As String, ByVal ToFolder As String) As Boolean
        ' 7z e archive.zip -oc:\soft       //Dekomprimiert in angegebenen Ordner

        On Error GoTo L0

        ' Programmparameter
        Dim Parameter As String
        ' "-o" must be joined to the folder with no space. "-y" answers every prompt, so the
        ' hidden process does not wait for input. "e" drops stored folder paths.
        Dim x As String() = {"e", q(ZipFile), "-o" & q(ToFolder), q(FileToExtract), "-y"}
        Parameter = Join(x)

        If Me.ShellComputeProgram(Parameter, 30000) Then
            Return True
        End If

        Return False

L0:

        Return False

    End Function

#End Region


#Region "Hilfsfunktionen"

    Private Function q(ByVal DateiOderPfad As String) As String
        Return """" & DateiOderPfad & """"
    End Function

    Private Function ShellComputeProgram(ByVal Command As String, ByVal Timeout As Integer) As Boolean
        Try
            ' True only when 7-Zip exits within Timeout milliseconds with exit code 0; a process
            ' still running then is killed. An exception, such as a missing executable, also gives
            ' False.
            Using prc As Process = Process.Start(New ProcessStartInfo(pathProgFile, Command) With {.UseShellExecute = False, .CreateNoWindow = True})
                If prc.WaitForExit(Timeout) Then Return prc.ExitCode = 0
                prc.Kill()
            End Using
        Catch ex As Exception
        End Try
        Return False
    End Function

#End Region


End Class
