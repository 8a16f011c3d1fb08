' Intercepts the Windows paste message in a text box and parses the clipboard text as a date. On
' success, the date's year, month, day, hour and minute are written as zero-padded digits into the
' owning JK_DateTime's separate text boxes. Every other message, and any paste whose text fails,
' reaches the base text box unchanged.
Imports System.Windows.Forms

Public Class JK_TextBox_Paste
    Inherits TextBox

    Dim _parent As JK_DateTime

    Public Sub New(ByVal parent As JK_DateTime)
        _parent = parent
    End Sub

    Const WM_PASTE As Integer = &H302
    Const WM_NULL As Integer = 0

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Select Case m.Msg

            Case WM_PASTE

                Dim _Wklejono As Boolean = False
                Try
                    System.Diagnostics.Debug.WriteLine("&H302 'WM_PASTE")

                    'Dane z cbSystem
                    Try
                        Dim x As String = My.Computer.Clipboard.GetText
                        Dim JK_DT As Object = Module_JK_Funkcje.JK_Data_Parse(x, "")

                        Dim JK_Format As Object = _parent.CustomFormat

                        ' The "0000" pattern pads the year, so 987 becomes 0987.
                        _parent.TextBox_Rok.Text = Format(JK_DT.Year, "0000")

                        _parent.TextBox_Miesiac.Text = Format(JK_DT.Month, "00")

                        _parent.TextBox_Dzien.Text = Format(JK_DT.Day, "00")

                        _parent.TextBox_Godzina.Text = Format(JK_DT.Hour, "00")

                        _parent.TextBox_Minuta.Text = Format(JK_DT.Minute, "00")
                        ' Set only after all five boxes are filled; an exception before this
                        ' leaves it False, so the normal paste still runs.
                        _Wklejono = True
                    Catch ex As Exception
                        Module_JK_Funkcje.oo()
                    End Try
                    oo()
                Catch ex As Exception
                    oo()
                End Try
                m.Result = New IntPtr(1)
                ' Only a pasted date replaces the default paste; other text is pasted as usual.
                If _Wklejono Then Return

        End Select

        MyBase.WndProc(m)

    End Sub

End Class
