''' <summary>
''' Exposes a MonthCalendar's selected date to callers as one DateTime through the Value property.
''' </summary>
Public Class JK_Kalendarz

    Public Property Value() As DateTime
        Get
            ' Only the start of the selection is returned, so if the user selects a range of days,
            ' the later days are dropped.
            Return MonthCalendar1.SelectionStart
        End Get
        Set(ByVal value As DateTime)
            ' SetDate makes both the start and the end of the selection this date, which replaces
            ' any range; a date outside the calendar's MinDate to MaxDate span throws
            ' ArgumentOutOfRangeException.
            MonthCalendar1.SetDate(value)
        End Set
    End Property

    Private Sub MonthCalendar1_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateChanged


    End Sub

    Private Sub MonthCalendar1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MonthCalendar1.KeyDown


    End Sub

    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click


    End Sub

    Private Sub Button_Zamknij_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zamknij.Click


    End Sub

    Private Sub JK_Kalendarz_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

End Class
