''' <summary>
''' Small "please wait" window shown over a form during a blocking call or a download. One window
''' can be shown and hidden many times.
''' </summary>
Public Class JK_Wait

    ''' <summary>
    ''' Shows the window with the text. CenterParent centres it on _Wlasciciel (on the screen when
    ''' there is none), CenterScreen on the screen; any other position leaves the window where it is.
    ''' </summary>
    Public Sub Pokaz(_Tekst As String, _Pozycja As FormStartPosition, _Wlasciciel As Form)
        Label.Text = _Tekst
        Select Case _Pozycja
            Case FormStartPosition.CenterParent
                If IsNothing(_Wlasciciel) Then
                    Srodek(Screen.PrimaryScreen.WorkingArea)
                Else
                    Srodek(_Wlasciciel.Bounds)
                End If
            Case FormStartPosition.CenterScreen
                Srodek(Screen.FromPoint(Cursor.Position).WorkingArea)
        End Select
        If Not Me.Visible Then
            If IsNothing(_Wlasciciel) Then Me.Show() Else Me.Show(_Wlasciciel)
        End If
        Me.Refresh()
    End Sub

    Public Sub Ukryj()
        Me.Hide()
    End Sub

    Public Sub Ustaw_Tekst(_Tekst As String)
        Label.Text = _Tekst
        Label.Refresh()
    End Sub

    Private Sub Srodek(_Obszar As Rectangle)
        Me.Location = New Point(_Obszar.Left + (_Obszar.Width - Me.Width) \ 2, _Obszar.Top + (_Obszar.Height - Me.Height) \ 2)
    End Sub

End Class
