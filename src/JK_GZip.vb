' Compresses and decompresses data held in memory in the GZip format. CompressGZip turns a string
' into bytes with the given encoding, UTF-16 by default, so DecompressGZip returns those same
' encoded bytes, and the caller must decode them with the same encoding.
Imports System.IO
Imports System.IO.Compression


Public Module JK_GZip
    Function DecompressGZip(ByVal bytesToDecompress As Byte()) As Byte()
        Using CompressedStream As GZipStream = New GZipStream(New MemoryStream(bytesToDecompress), CompressionMode.Decompress)
            ' Read the compressed data into a buffer.
            Dim nTotalBytes As Integer = bytesToDecompress.Length
            ' The buffer is the size of the compressed input. The loop keeps reading until Read
            ' returns 0, so output larger than the buffer is gathered over several passes.
            Dim readBuffer As Byte() = New Byte(nTotalBytes - 1) {}
            Dim nBytesRead As Integer

            Using ByteOutStream As MemoryStream = New MemoryStream()

                Do
                    nBytesRead = CompressedStream.Read(readBuffer, 0, nTotalBytes)

                    If nBytesRead > 0 Then
                        ByteOutStream.Write(readBuffer, 0, nBytesRead)

                    End If
                Loop While nBytesRead > 0

                Return ByteOutStream.ToArray

            End Using

        End Using

    End Function

    Function CompressGZip(ByVal input As String, Optional ByVal encoding As Text.Encoding = Nothing) As Byte()
        encoding = If(encoding, Text.Encoding.Unicode)
        Dim input_bytes As Byte() = encoding.GetBytes(input)

        Using ByteOutStream As MemoryStream = New MemoryStream()

            Using CompressedStream As GZipStream = New GZipStream(ByteOutStream, CompressionMode.Compress)
                CompressedStream.Write(input_bytes, 0, input_bytes.Length)

            End Using

            ' The inner Using has already disposed the GZipStream, which writes the GZip trailer.
            ' Reading the bytes only after that disposal gives complete data.
            Return ByteOutStream.ToArray

        End Using

    End Function

End Module
