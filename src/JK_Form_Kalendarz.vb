''' <summary>
''' A modal date picker: callers set Value to preselect a date, show the form, and read Value after
''' an OK result. Escape, Enter, a form double-click and a quick second click on a date or the today
''' link all go through the two button click handlers, which set DialogResult.
''' </summary>
Public Class JK_Form_Kalendarz

    Public Property Value As Date
        Get
            Return MonthCalendar1.SelectionStart
        End Get
        Set(ByVal Val As Date)
            MonthCalendar1.SetDate(Val)
        End Set
    End Property


    Private Sub JK_Form_Kalendarz_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Button_Zamknij.PerformClick()
            Case Keys.Enter
                Button_OK.PerformClick()
        End Select
    End Sub


    Private Sub JK_Form_Kalendarz_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Value = MonthCalendar1.SelectionStart
    End Sub


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub JK_Form_Kalendarz_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Me.MouseDoubleClick
        Button_OK.PerformClick()
    End Sub

    Private WithEvents Tmr As New Timer With {.Interval = 250}

    Private ClckCnt As Integer = 0

    Private Sub MonthCalendar1_MouseDown(sender As Object, e As MouseEventArgs) Handles MonthCalendar1.MouseDown
        With Tmr
            ' Hand-made double-click detection: the first press starts the 250 ms timer, and a
            ' second press before it ticks confirms. For example, presses at 0 ms and 180 ms make
            ' ClckCnt 2.
            ClckCnt += 1
            .Start()
            If ClckCnt > 1 Then
                If MonthCalendar1.HitTest(e.Location).HitArea = MonthCalendar.HitArea.Date _
                    Or MonthCalendar1.HitTest(e.Location).HitArea = MonthCalendar.HitArea.TodayLink _
                        Then
                    Button_OK.PerformClick()
                End If
                ' The count resets even when the second press missed a date, so a third press
                ' starts over.
                ClckCnt = 0
            End If
        End With
    End Sub

    Private Sub Tmr_Tick(sender As Object, e As EventArgs) Handles Tmr.Tick
        With Tmr
            ' Closing the window means the next press counts as a first click.
            .Stop()
            ClckCnt = 0
        End With
    End Sub
End Class
