' Computes the standard CRC-32 checksum (reflected polynomial &HEDB88320, with the start value and
' the final XOR all ones) of a stream, a file or an encoded string. The result is returned as an
' Integer that holds the same 32 bits. Each JK_CRC32_Oddaj call creates a new JK_CRC32_Class,
' whose constructor fills a 256-entry lookup table, and then calls the matching Oddaj_Crc32
' overload. The file and text overloads turn their input into a stream for Oddaj_Crc32_1.
Imports System.IO
Imports System.Text
Public Module JK_CRC32_Module
    Private Class JK_CRC32_Class
        Private crc32Table() As Integer
        Sub New()
            Call New_1()
        End Sub
        Sub New(_stream As Stream, ByRef _Output As Integer)
            Call New_1()
            _Output = Oddaj_Crc32(_stream)
        End Sub
        Sub New(_File_w_Path As String, ByRef _Output As Integer)
            Call New_1()
            _Output = Oddaj_Crc32(_File_w_Path)
        End Sub
        Sub New(_Tekst As String, _Encoding As _Encoding_Enum, ByRef _Output As Integer)
            Call New_1()
            _Output = Oddaj_Crc32(_Tekst, _Encoding)
        End Sub
        ''' <summary>
        ''' Builds the byte-wise lookup table: entry i is i run through eight bit steps, each
        ''' shifting right and XORing in the polynomial when the bit shifted out was 1. For example,
        ''' i = &amp;H80 shifts out seven zero bits to reach 1, and the eighth step gives
        ''' &amp;HEDB88320.
        ''' </summary>
        Private Sub New_1()
            Dim ulPolynomial As UInt32 = &HEDB88320UI
            ReDim crc32Table(&HFF)
            Dim i As UInt32 = 0
            Do
                Dim dwCrc As UInt32 = i
                Dim j As Integer = 1
                Do
                    If (dwCrc And 1) <> 0 Then
                        dwCrc = (dwCrc >> 1) Xor ulPolynomial
                    Else
                        dwCrc = dwCrc >> 1
                    End If
                    j = j + 1
                Loop While j <= 8
                ' The table is Integer, so a value above &H7FFFFFFF is stored with the same bit
                ' pattern by subtracting 2^32, since CInt would overflow on it; &HEDB88320
                ' (3988292384) becomes -306674912.
                If dwCrc <= &H7FFFFFFF Then
                    crc32Table(i) = CInt(dwCrc)
                Else
                    crc32Table(i) = CInt((dwCrc - &H100000000L))
                End If
                i = i + 1
            Loop While i <= &HFFUI
        End Sub

        Function Oddaj_Crc32(_stream As Stream) As Integer
            ' When JK_Czy_Demo_DLL returns True, the function leaves without reading anything and
            ' returns 0, the Integer default.
            If JK_Czy_Demo_DLL("Oddaj_Crc32") = True Then Exit Function
            ' Reads from the stream's current position to its end and leaves the stream open for
            ' the caller.
            Return Oddaj_Crc32_1(_stream)
        End Function
        Function Oddaj_Crc32(_File_w_Path As String) As Integer
            If JK_Czy_Demo_DLL("Oddaj_Crc32") = True Then Exit Function
            ' FileMode.Open throws when the file does not exist; the Finally block closes the file
            ' even if reading fails.
            Dim stream As Stream = New FileStream(_File_w_Path, FileMode.Open, FileAccess.Read)
            Try
                Return Oddaj_Crc32_1(stream)
            Finally
                stream.Close()
            End Try
        End Function
        ''' <summary>
        ''' An encoding value not listed in the Select leaves the byte array empty, and the checksum
        ''' of no bytes is 0.
        ''' </summary>
        Function Oddaj_Crc32(_Tekst As String, _Encoding As _Encoding_Enum) As Integer
            Dim temp_stream() As Byte = New Byte() {}
            Select Case _Encoding
                Case _Encoding_Enum._ASCII
                    temp_stream = System.Text.Encoding.ASCII.GetBytes(_Tekst)
                Case _Encoding_Enum._Default
                    temp_stream = System.Text.Encoding.Default.GetBytes(_Tekst)
                Case _Encoding_Enum._Unicode
                    temp_stream = System.Text.Encoding.Unicode.GetBytes(_Tekst)
                Case _Encoding_Enum._UTF8
                    temp_stream = System.Text.Encoding.UTF8.GetBytes(_Tekst)
                Case _Encoding_Enum._UTF7
                    temp_stream = System.Text.Encoding.UTF7.GetBytes(_Tekst)
                Case _Encoding_Enum._UTF32
                    temp_stream = System.Text.Encoding.UTF32.GetBytes(_Tekst)
                Case _Encoding_Enum._BigEndianUnicode
                    temp_stream = System.Text.Encoding.BigEndianUnicode.GetBytes(_Tekst)
            End Select
            Dim stream As MemoryStream = New MemoryStream(temp_stream)
            Return Oddaj_Crc32_1(stream)
        End Function
        Private Function Oddaj_Crc32_1_old(ByRef stream As Stream) As Integer
            Dim crc32Result As Integer = &HFFFFFFFF
            Dim buffer(1024) As Byte
            Dim readSize As Integer = 1024
            Dim count As Integer = stream.Read(buffer, 0, readSize)

            While count > 0
                Dim i As Integer
                For i = 0 To count - 1
                    Dim tabelIndex As Integer = (crc32Result And &HFF) Xor buffer(i)
                    crc32Result = ((crc32Result And &HFFFFFF00) \ 256) And &HFFFFFF
                    crc32Result = crc32Result Xor crc32Table(tabelIndex)
                Next
                count = stream.Read(buffer, 0, readSize)
            End While
            Return Not (crc32Result)
        End Function
        ''' <summary>
        ''' Each byte costs one table lookup: the low byte of the running value XOR the input byte
        ''' picks an entry, and the running value shifted right by 8 is XORed with it. With the
        ''' start value &amp;HFFFFFFFF and the final Not, empty input gives 0 and the ASCII text
        ''' "123456789" gives &amp;HCBF43926.
        ''' </summary>
        Private Function Oddaj_Crc32_1(ByRef stream As Stream) As Integer
            Dim crc32Result As UInt32 = &HFFFFFFFFUL
            Dim buffer(&H40000) As Byte ' 256 kB
            Dim readSize As Integer = buffer.Length
            Dim count As Integer = stream.Read(buffer, 0, readSize)
            Dim tabela As UInt32
            Do While (count > 0)
                For i As Integer = 0 To count - 1
                    Dim tabelIndex As Byte = CByte((crc32Result And &HFFUL) Xor buffer(i))
                    ' The Integer entry is widened to Long with sign extension and masked back to
                    ' 32 bits, so -306674912 turns into &HEDB88320 before CUInt.
                    tabela = CUInt(crc32Table(tabelIndex) And &HFFFFFFFFL)
                    crc32Result = (crc32Result >> 8) Xor tabela
                Next
                count = stream.Read(buffer, 0, readSize)
            Loop
            Dim result As UInt32 = Not crc32Result
            ' Maps the unsigned result onto Integer with the same bits, so &HCBF43926 is returned
            ' as -873187034.
            If result <= &H7FFFFFFF Then
                Return CInt(result)
            Else
                Return CInt(result - &H100000000L) ' https://stackoverflow.com/questions/41774654/how-to-covert-uint32-to-int32-crc32-returns-far-negative-number
            End If
        End Function
    End Class
    Enum _Encoding_Enum
        _ASCII
        _Default
        _Unicode
        _UTF8
        _UTF7
        _UTF32
        _BigEndianUnicode
    End Enum
    Function JK_CRC32_Oddaj(_stream As Stream) As Integer
        Dim JK_CRC32_Class_1 As JK_CRC32_Class = New JK_CRC32_Class()
        Return JK_CRC32_Class_1.Oddaj_Crc32(_stream)
    End Function
    Function JK_CRC32_Oddaj(_File_w_Path As String) As Integer
        Dim JK_CRC32_Class_1 As JK_CRC32_Class = New JK_CRC32_Class()
        Return JK_CRC32_Class_1.Oddaj_Crc32(_File_w_Path)
    End Function
    Function JK_CRC32_Oddaj(_Tekst As String, _Encoding As _Encoding_Enum) As Integer
        Dim JK_CRC32_Class_1 As JK_CRC32_Class = New JK_CRC32_Class()
        Return JK_CRC32_Class_1.Oddaj_Crc32(_Tekst, _Encoding)
    End Function
End Module
