Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO
Imports FenmeRia.JK_Funkcje_Graficzne
Imports System.IO
Imports System.Text

Module JK_EPP
    ''' <summary>
    ''' "*.epp" is the initial file name; if it is still unchanged after OK, nothing is read.
    ''' Returns the records read, one a line with fields joined by "^"; Nothing when nothing was
    ''' read.
    ''' </summary>
    Dim WithEvents OpenFileDialog_Wczytaj_Plik_EPP As New OpenFileDialog With {.Filter = "Plik EPP|*.epp", .FileName = "*.epp"}
    Public Function Wczytaj_Plik_EPP() As String
        If OpenFileDialog_Wczytaj_Plik_EPP.ShowDialog = DialogResult.OK Then
            Dim _Tr As New ArrayList
            _Tr.AddRange(New String() {"PZ", "PW", "PX", "RX", "RW", "WZ", "ZW", "MM", "VWZ", "VPZ", "MMW"})
            If OpenFileDialog_Wczytaj_Plik_EPP.FileName <> "*.epp" Then
                Try

                    ' EPP files are read in the Central European Windows-1250 code page, not the
                    ' parser default.
                    Dim _Encoding As Encoding = Encoding.GetEncoding("Windows-1250")
                    Dim _Tekst As String = ""
                    Dim _CSV As String = ""
                    Using MyReader As New TextFieldParser(OpenFileDialog_Wczytaj_Plik_EPP.FileName, _Encoding)
                        MyReader.TextFieldType = FileIO.FieldType.Delimited
                        MyReader.Delimiters = New String() {","}
                        MyReader.CommentTokens = New String() {""}
                        MyReader.HasFieldsEnclosedInQuotes = True ' Set to true if there are quotes 
                        Dim _CurrentRecord As String() ' In this file the fields are comma-separated. 
                        Dim _i As Integer = 0
                        ' Loop through all the fields in the file. If any lines are corrupt, report an error and continue parsing. 
                        While Not MyReader.EndOfData
                            Try
                                _CurrentRecord = MyReader.ReadFields
                                ' Fields are joined with "^"; inside a field CR is removed and LF
                                ' becomes a space, so each record stays on one output line.
                                _CSV &= Join(_CurrentRecord, "^").Replace(vbCr, "").Replace(vbLf, " ") & vbCrLf
                            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                                ' The broken line is reported and parsing continues with the next
                                ' one.
                                MsgBox("Line " & ex.Message & " is invalid.  Skipping")
                            End Try
                            _i += 1
                            ' Pumps the message loop every 250 records so the window stays
                            ' responsive on large files.
                            If _i >= 250 Then
                                Application.DoEvents()
                                _i = 0
                            End If
                        End While
                    End Using
                    _Tekst = _CSV
                    _Tekst = _Tekst.Replace(vbCr & vbCr & vbLf, " ")
                    Wczytaj_Plik_EPP = _Tekst
                    Application.DoEvents()
                Catch ex As Exception
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                End Try
            End If
            ' Runs after OK even if reading failed or the name was unchanged.
            JK_Redukuj_Pamiec()
        End If
    End Function
End Module
