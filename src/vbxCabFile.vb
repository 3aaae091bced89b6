' Builds and unpacks Windows cabinet files. MakeCab writes a makecab directive file to a temporary
' file, runs makecab through cmd, and judges success by the exit code. FolderSizeThreshold is
' copied into those directives. ExtractFile calls ExtractFiles from advpack.dll to unpack one
' named file. Both report failure by returning False instead of throwing.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class vbxCabFile

    ''' <summary>
    ''' A Declare without a character-set modifier marshals the strings as ANSI.
    ''' </summary>
    Private Declare Function osExtractFiles Lib "advpack.dll" Alias "ExtractFiles" (ByVal pszCabName As String, _
                                       ByVal pszExpandDir As String, _
                                       ByVal dwFlags As Integer, _
                                       ByVal pszFileList As String, _
                                       ByVal lpReserved As Integer, _
                                       ByVal dwReserved As Integer) As Integer


#Region "Konstanten"

    ''' <summary>
    ''' This is the default value written as FolderSizeThreshold into every directive file that
    ''' MakeCab builds.
    ''' </summary>
    Private mFolderSizeThreshold As Integer = 1000000

#End Region


#Region "Schlüsseleigenschaften"

    Public Property FolderSizeThreshold() As Integer
        Get
            Return mFolderSizeThreshold
        End Get
        Set(ByVal Value As Integer)
            mFolderSizeThreshold = Value
        End Set
    End Property

#End Region


#Region "Cab-Wartungsfunktionen"

    ''' <summary>
    ''' The single file is stored in the cabinet under the name f.
    ''' </summary>
    Public Function MakeCab_WithOneFile(ByVal pathCabFile As String, ByVal pathFile As String) As Boolean
        Return MakeCab(pathCabFile, pathFile, "f")
    End Function

    ''' <summary>
    ''' Both lists are tab-separated and must have the same number of entries; entry i of
    ''' pathFile_List is stored under entry i of FilenameInCab_List. A cabinet path without an
    ''' existing folder part fails here; for example, a bare file name gives an empty directory
    ''' name.
    ''' </summary>
    Public Function MakeCab(ByVal pathCabFile As String, ByVal pathFile_List As String, ByVal FilenameInCab_List As String) As Boolean

        Dim pathTempFile As String = Nothing

        Try
            If Not Directory.Exists(Path.GetDirectoryName(pathCabFile)) Then
                MsgBox("Folgender Pfad muss existieren:" & vbNewLine & Path.GetDirectoryName(pathCabFile), vbCritical)
                Debugger.Break()
                Return False
            End If
            If String.IsNullOrEmpty(pathFile_List) Then
                Return False
            End If

            Dim ArrPfadeAuszupackendeDateien As String() = Split(pathFile_List, vbTab)
            Dim ArrDateinamenImCABFile As String() = Split(FilenameInCab_List, vbTab)
            If UBound(ArrPfadeAuszupackendeDateien) <> UBound(ArrDateinamenImCABFile) Then
                Return False
            End If

            ' Text aufbauen
            Dim ASCText As String = ""
            ASCText &= ".Set DiskDirectory1=""""" & vbNewLine
            ASCText &= ".Set CabinetName1=""" & pathCabFile & """" & vbNewLine
            ASCText &= ".Set MaxDiskSize=0" & vbNewLine
            ASCText &= ".Set FolderSizeThreshold=" & Format(FolderSizeThreshold, "") & vbNewLine
            ASCText &= ".Set CompressionType=LZX" & vbNewLine
            ASCText &= ".Set CompressionMemory=21" & vbNewLine
            ' The inf and report outputs are sent to the nul device, so makecab leaves no extra
            ' files.
            ASCText &= ".Set InfFileName=nul" & vbNewLine
            ASCText &= ".Set RptFileName=nul" & vbNewLine
            For i As Long = 0 To UBound(ArrPfadeAuszupackendeDateien)
                ASCText &= """" & ArrPfadeAuszupackendeDateien(i) & """ """ & ArrDateinamenImCABFile(i) & """" & vbNewLine
            Next

            ' ASCII-Datei speichern (ANSI-Codepage, wie makecab sie liest)
            pathTempFile = Path.GetTempFileName()
            File.WriteAllText(pathTempFile, ASCText, System.Text.Encoding.Default)

            ' Makecab ausführen; Erfolg nur mit Exit-Code 0 innerhalb der Wartezeit
            Using prc As Process = Process.Start(New ProcessStartInfo("CMD", "/C makecab /F """ & pathTempFile & """ >nul") With {.UseShellExecute = False, .CreateNoWindow = True})
                ' The wait limit of 1800000 ms is 30 minutes, and a timeout returns False. The
                ' Finally block still deletes the directive file after this Return.
                Return prc.WaitForExit(1800000) AndAlso prc.ExitCode = 0
            End Using

        Catch ex As Exception
            Return False
        Finally

            ' Kill Eventuell existierende temporäre Datei
            If Not String.IsNullOrEmpty(pathTempFile) Then
                If File.Exists(pathTempFile) Then File.Delete(pathTempFile)
            End If

        End Try

    End Function

#End Region


#Region "Cab-Entpackfunktionen"

    Public Function ExtractFile(ByVal pathCabFile As String, ByVal FilenameInCab As String, ByVal ExpandFolder As String) As Boolean
        Try
            Dim wFlags As Integer = 0
            ' The flags are 0, and the single name is passed as the file list. A zero result
            ' counts as success; any other value, or an exception such as a failed DLL load, gives
            ' False.
            Dim rc As Integer = osExtractFiles(pathCabFile, ExpandFolder, wFlags, FilenameInCab, 0, 0)
            Return rc = 0
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region


End Class
