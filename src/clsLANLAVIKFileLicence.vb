' Stores text in a zip archive that is disguised by overwriting its first two bytes and shifting
' every later byte by 123 modulo 256, and undoes both steps on load. Each call works in its own
' temporary directory, with the text file and the archive under fixed names, and deletes that
' directory in Finally. Save returns 0 or 1, while Load returns the text or Nothing.
Imports System.IO

Public Class clsLANLAVIKFileLicence

    ''' <summary>
    ''' Both methods write this same field, which holds an instance only during a call and is reset
    ''' to Nothing afterwards.
    ''' </summary>
    Private zipFile As vbxZipFile7z

    Private Const _filenameZip_ As String = "zip.zip"
    Private Const _filenameFile_ As String = "file.file"
    Public Function LANLAVIKFileLic_Save(ByVal path As String, ByVal contents As String) As Integer

        Dim bytes As Byte()
        Dim file1 As String
        Dim file2 As String
        Dim xb As Integer
        Dim tmp As String = Nothing

        Try

            tmp = IO.Path.GetTempFileName
            File.Delete(tmp)
            Directory.CreateDirectory(tmp)
            file2 = IO.Path.Combine(tmp, _filenameZip_)
            file1 = IO.Path.Combine(tmp, _filenameFile_)

            File.WriteAllText(file1, contents)

            zipFile = New vbxZipFile7z
            zipFile.CreateZipFile(file2, file1)
            zipFile = Nothing
            System.Threading.Thread.Sleep(1000)

            bytes = File.ReadAllBytes(file2)
            ' The first two bytes are replaced, not shifted; Load writes fixed values back into
            ' them, so their original content is not needed here.
            bytes(0) = 67
            bytes(1) = 67
            ' Each byte after the second is shifted up by 123 with wraparound, e.g. 200 becomes
            ' 323 - 256 = 67; Load subtracts 123 and adds 256 when the result is negative, so the
            ' two loops are exact inverses.
            For i = 2 To bytes.Length - 1
                xb = bytes(i)
                xb = xb + 123
                If xb >= 256 Then xb = xb - 256
                bytes(i) = CType(xb, Byte)
            Next

            File.WriteAllBytes(path, bytes)

            LANLAVIKFileLic_Save = 0

        Catch ex As Exception

            LANLAVIKFileLic_Save = 1

        Finally

            If Not String.IsNullOrEmpty(tmp) AndAlso Directory.Exists(tmp) Then

                Directory.Delete(tmp, True)

            End If

        End Try


    End Function

    Public Function LANLAVIKFileLic_Load(ByVal path As String) As String

        Dim bytes As Byte()
        Dim file1 As String
        Dim file2 As String
        Dim xb As Integer
        Dim tmp As String = Nothing

        Try

            tmp = IO.Path.GetTempFileName
            File.Delete(tmp)
            Directory.CreateDirectory(tmp)
            file2 = IO.Path.Combine(tmp, _filenameZip_)
            file1 = IO.Path.Combine(tmp, _filenameFile_)

            ' A file shorter than two bytes throws on the assignments below and ends in the
            ' Nothing result.
            bytes = File.ReadAllBytes(path)

            bytes(0) = 80
            bytes(1) = 75

            For i = 2 To bytes.Length - 1
                xb = bytes(i)
                xb = xb - 123
                If xb < 0 Then xb = xb + 256
                bytes(i) = CType(xb, Byte)
            Next

            File.WriteAllBytes(file2, bytes)

            zipFile = New vbxZipFile7z
            ' Extraction asks for the member named by _filenameFile_ and writes it into tmp, where
            ' file1 then points; Save built the archive from a file with that name.
            zipFile.ExtractFile(file2, _filenameFile_, tmp)
            zipFile = Nothing
            System.Threading.Thread.Sleep(1000)

            LANLAVIKFileLic_Load = File.ReadAllText(file1)

        Catch ex As Exception

            ' Unlike Save, a failure here yields Nothing rather than a code, so callers must test
            ' for Nothing before using the text.
            LANLAVIKFileLic_Load = Nothing

        Finally

            If Not String.IsNullOrEmpty(tmp) AndAlso Directory.Exists(tmp) Then

                Directory.Delete(tmp, True)

            End If

        End Try

    End Function

End Class
