''' <summary>
''' Sends a file to a printer through the Windows shell "PrintTo" verb, which hands the file to the
''' application registered for its file type. One routine lets the user pick a printer in a dialog
''' first. The other takes a printer name from the caller and shows an error message if starting the
''' print fails. Both build the path by passing the folder and a backslash to JK_LastChar, then
''' appending the file name.
''' </summary>
Public Module JK_Drukuj
    Public Sub Drukuj_Plik_With_Dialog(_Sciezka_Do_Pliku As String, _Nazwa_Pliku As String)
        Using PrintDialog1 = New System.Windows.Forms.PrintDialog()
            ' If the dialog is cancelled, nothing prints. Errors from Process.Start are not caught
            ' here, unlike in the routine below.
            If PrintDialog1.ShowDialog = DialogResult.OK Then
                Dim printer As String = PrintDialog1.PrinterSettings.PrinterName
                Dim NewPrintInfo As New System.Diagnostics.ProcessStartInfo()
                NewPrintInfo.FileName = JK_LastChar(_Sciezka_Do_Pliku, "\") & _Nazwa_Pliku
                ' The quotes keep a printer name that contains spaces as a single argument.
                NewPrintInfo.Arguments = """" & printer & """"
                NewPrintInfo.CreateNoWindow = True
                NewPrintInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' A shell verb such as PrintTo works only when UseShellExecute is True.
                NewPrintInfo.UseShellExecute = True
                NewPrintInfo.Verb = "PrintTo"
                System.Diagnostics.Process.Start(NewPrintInfo)
            End If
        End Using
    End Sub
    Public Sub Drukuj_Plik_Without_Dialog(_Sciezka_Do_Pliku As String, _Nazwa_Pliku As String, _Printer_Name As String)
        Try
            Dim NewPrintInfo As New System.Diagnostics.ProcessStartInfo()
            NewPrintInfo.FileName = JK_LastChar(_Sciezka_Do_Pliku, "\") & _Nazwa_Pliku
            NewPrintInfo.Arguments = """" & _Printer_Name & """"
            NewPrintInfo.CreateNoWindow = True
            NewPrintInfo.WindowStyle = ProcessWindowStyle.Hidden
            NewPrintInfo.UseShellExecute = True
            NewPrintInfo.Verb = "PrintTo"
            System.Diagnostics.Process.Start(NewPrintInfo)
        Catch ex As Exception
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Błąd wydruku!||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)

        End Try

    End Sub
End Module
