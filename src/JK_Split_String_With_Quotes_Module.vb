Imports System
Imports System.IO

Public Module JK_Split_String_With_Quotes_Module
    'named this file after its most unique function.  
    Public Function JK_Split_String_With_Quotes(ByVal input_String_HasFieldsEnclosedInQuotes As String,
                                             Optional ByVal delimiter As Char = ",") As String()
        ' If an exception occurs, this empty array is returned.
        Dim textfields() As String = {}

        Try
            'write string to stream to avoid temp file
            Dim stringStream As New MemoryStream()
            Dim stringSW As New StreamWriter(stringStream)

            stringSW.Write(input_String_HasFieldsEnclosedInQuotes)
            stringSW.Flush()
            ' Rewind so the parser reads from the first character just written.
            stringStream.Position = 0

            'can be adapted to accept file paths as well

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(stringStream)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.Delimiters = New String() {delimiter}
                ' Delimiters inside quotes stay part of the field, e.g. a,"b,c" gives {"a",
                ' "b,c"}.
                MyReader.HasFieldsEnclosedInQuotes = True

                textfields = If(MyReader.ReadFields(), textfields)
                ' Each line overwrites the previous fields, so only the last line is returned:
                ' "a,b" then "c" on a new line gives {"c"}.
                While Not MyReader.EndOfData()
                    textfields = MyReader.ReadFields()
                End While
            End Using
        Catch myException As Exception ' Let's catch some general exception and print what happened to the user.
            Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd (JK_Split_String_With_Quotes)", myException, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
        End Try
        Return textfields
    End Function
End Module
