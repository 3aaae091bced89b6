' Stores text as a single-file cabinet whose first four bytes are overwritten with a different
' marker, and reads it back by restoring the MSCF header before extraction. Both methods work
' through temporary files or directories that are removed in Finally. Failures come back as return
' values rather than exceptions.
Imports System.IO

Public Class clsLANLAVIKFileCatalogue

    Public Function LANLAVIKFileCat_Save(ByVal pathFile As String, ByVal contents As String) As Integer

        Dim zipFile As vbxCabFile
        Dim fle As FileStream
        Dim pathSource As String = Nothing
        Try
            pathSource = Path.GetTempFileName
            File.WriteAllText(pathSource, contents)
            zipFile = New vbxCabFile
            ' The cabinet is written straight to pathFile; the marker bytes then overwrite its
            ' start in place without truncating, so the file length is unchanged.
            zipFile.MakeCab_WithOneFile(pathFile, pathSource)
            fle = File.Open(pathFile, FileMode.Open, FileAccess.Write, FileShare.None)
            fle.WriteByte(Asc("C"))
            fle.WriteByte(Asc("C"))
            fle.WriteByte(Asc("1"))
            fle.WriteByte(Asc(" "))
            fle.Close()
            ' 0 means success and 1 means any exception; after a failure a partly written pathFile
            ' may remain.
            LANLAVIKFileCat_Save = 0
        Catch ex As Exception
            LANLAVIKFileCat_Save = 1
        Finally
            If Not String.IsNullOrEmpty(pathSource) AndAlso File.Exists(pathSource) Then
                File.Delete(pathSource)
            End If
        End Try

    End Function

    Public Function LANLAVIKFileCat_Load(ByVal pathFile As String) As String

        Dim zipFile As vbxCabFile
        Dim content As String
        Dim pathZIP As String = Nothing
        Dim pathDestinationDirectory As String
        Dim pathZIPSource As String
        Dim pathZIPDest As String
        Try
            pathZIP = Path.GetTempFileName

            ' Create temporary directory
            File.Delete(pathZIP)
            ' GetTempFileName creates a unique empty file; deleting it and creating a directory of
            ' the same name gives a private working folder.
            Directory.CreateDirectory(pathZIP)
            pathDestinationDirectory = pathZIP

            ' Create temporary file for source 
            pathZIPSource = Path.Combine(pathZIP, "c")

            ' Create temporary file for destination
            pathZIPDest = Path.Combine(pathZIP, "f")

            ' Copy catalogue file to source
            File.Copy(pathFile, pathZIPSource)

            ' Change header to "MSCF"
            Dim fle As FileStream = File.Open(pathZIPSource, FileMode.Open, FileAccess.Write, FileShare.None)
            fle.WriteByte(Asc("M"))
            fle.WriteByte(Asc("S"))
            fle.WriteByte(Asc("C"))
            fle.WriteByte(Asc("F"))
            fle.Close()


            ' Read source cabinet file
            zipFile = New vbxCabFile
            ' Extraction asks for a member named "f"; if ExtractFile reports failure, an empty
            ' string is returned, just as for any exception, so an empty catalogue and a failure
            ' look the same to the caller.
            If Not zipFile.ExtractFile(pathZIPSource, "f", pathDestinationDirectory) Then
                LANLAVIKFileCat_Load = ""
                Exit Function
            End If

            content = File.ReadAllText(pathZIPDest)

            LANLAVIKFileCat_Load = content

        Catch ex As Exception
            LANLAVIKFileCat_Load = ""
        Finally
            If Not String.IsNullOrEmpty(pathZIP) AndAlso Directory.Exists(pathZIP) Then
                ' The recursive delete removes the copied cabinet and the extracted file together
                ' with the folder.
                Directory.Delete(pathZIP, True)
            End If
        End Try

    End Function

End Class
