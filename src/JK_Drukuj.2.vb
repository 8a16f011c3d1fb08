' Sends an existing file to a printer through the Windows shell "PrintTo" verb, which the program
' registered for the file's type carries out, with the printer name as its argument. One routine
' asks for the printer in a print dialog. The other takes a printer name and shows any start error
' in a red message.
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.Module_Komunikat

Public Module JK_Drukuj
    Public Sub Drukuj_Plik_With_Dialog(_Sciezka_Do_Pliku As String, _Nazwa_Pliku As String)

        Using printDialog = New PrintDialog()
            ' Cancelling the dialog prints nothing.
            If printDialog.ShowDialog() = DialogResult.OK Then

                Dim startInfo = New ProcessStartInfo(JK_LastChar(_Sciezka_Do_Pliku, "\") & _Nazwa_Pliku)
                ' The printer name is quoted so a name containing spaces reaches the print handler
                ' as one argument.
                startInfo.Arguments = """" & printDialog.PrinterSettings.PrinterName & """"
                startInfo.CreateNoWindow = True
                startInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' Shell execution is required for the Verb to be used.
                startInfo.UseShellExecute = True
                startInfo.Verb = "PrintTo"

                ' Start the process with the info you've made
                Process.Start(startInfo)
            End If

        End Using

    End Sub
    Public Sub Drukuj_Plik_Without_Dialog(_Sciezka_Do_Pliku As String, _Nazwa_Pliku As String, _Printer_Name As String)

        Try

            Dim startInfo = New ProcessStartInfo(JK_LastChar(_Sciezka_Do_Pliku, "\") & _Nazwa_Pliku)
            startInfo.Arguments = """" & _Printer_Name & """"
            startInfo.CreateNoWindow = True
            startInfo.WindowStyle = ProcessWindowStyle.Hidden
            startInfo.UseShellExecute = True
            startInfo.Verb = "PrintTo"
            Process.Start(startInfo)
        Catch ex As Exception
            ' Unlike the dialog version, a failure to start printing is reported here instead of
            ' being thrown to the caller.
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "||Błąd wydruku!||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)

        End Try


    End Sub

End Module
