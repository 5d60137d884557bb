Imports System.IO
Imports System.IO.Compression

Module csFileManager
    ''' <summary>
    ''' Writes the bytes as the whole file, replacing what was there.
    ''' </summary>
    Public Sub ByteArrayToFile(ByVal FileName As String, ByVal ByteArray As Byte())
        File.WriteAllBytes(FileName, ByteArray)
    End Sub

    ''' <summary>
    ''' Writes the gzip-decompressed bytes as the whole file.
    ''' </summary>
    Public Sub UncompressFile(ByVal FileName As String, ByVal ByteArray As Byte())
        Using input As New GZipStream(New MemoryStream(ByteArray), CompressionMode.Decompress), output As FileStream = File.Create(FileName)
            input.CopyTo(output)
        End Using
    End Sub
End Module
