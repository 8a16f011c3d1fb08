''' <summary>
''' A form for editing the hour and minute of a Date kept in Value. Every edit path (up/down
''' buttons, arrow keys, mouse wheel and typed text checked on LostFocus) assigns Value. The Value
''' setter moves years before 1800 up to 1800, copies the result into DateTimePicker_Value and
''' rewrites both text boxes. The picker's ValueChanged is what raises the public DateChanged and
''' ValueChanged events. OK, Cancel and "now" close the dialog through DialogResult, and a timer
''' keeps the "now" button caption current.
''' </summary>
Public Class JK_Form_Zegar

    Public Event ValueChanged(ByVal e As EventArgs)
    Public Event DateChanged(ByVal e As EventArgs)

    ''' <summary>
    ''' Lets outside code raise DateChanged with its own arguments, without touching Value or
    ''' ValueChanged.
    ''' </summary>
    Public Sub OnDateChanged(ByVal e As EventArgs)
        RaiseEvent DateChanged(e)
    End Sub

    ''' <summary>
    ''' Guards the Value setter against re-entry. While it is True, an assignment to Value made from
    ''' a handler of the events raised inside the setter returns without storing anything.
    ''' </summary>
    Private czy_ValueChange As Boolean = False
    ''' <summary>
    ''' Holds the copy of Value whose ValueChanged drives the two public events. The setter enforces
    ''' only the lower bound of this range.
    ''' </summary>
    Private WithEvents DateTimePicker_Value As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd HH:mm:ss",
                                                            .MinDate = CDate("1800-01-01 00:00:00"),
                                                            .MaxDate = CDate("3000-12-31 23:59:59")}
    Private Sub DateTimePicker_Value_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker_Value.ValueChanged
        ' DateChanged always comes before ValueChanged, and both carry the picker's event
        ' arguments.
        RaiseEvent DateChanged(e)
        RaiseEvent ValueChanged(e)
    End Sub

    ' Właściwość Value, która przechowuje wartość
    Private _Value As Date
    Public Property Value As Date
        Get
            Return _Value
        End Get
        Set(value As Date)
            ' A nested assignment, such as one from a DateChanged handler, is dropped rather than
            ' overwriting the value being set.
            If czy_ValueChange Then Return
            czy_ValueChange = True
            _Value = value
            ' Years below 1800 are moved to 1 January 1800, keeping the time, because DateTimePicker_Value
            ' rejects values under its MinDate. Example: the default 0001-01-01 14:30 becomes
            ' 1800-01-01 14:30.
            If _Value.Year < 1800 Then _Value = New Date(1800, 1, 1, value.Hour, value.Minute, value.Second)
            ' DateChanged and ValueChanged come from DateTimePicker_Value, so they are raised only when the
            ' assigned value differs from the one it holds.
            DateTimePicker_Value.Value = _Value
            ' "00" pads single digits, so hour 7 shows as "07". Select(0, 0) leaves the caret at
            ' the start with no selected text.
            TextBox_Godzina.Text = Format(_Value.Hour, "00")
            TextBox_Godzina.Select(0, 0)
            TextBox_Minuta.Text = Format(_Value.Minute, "00")
            TextBox_Minuta.Select(0, 0)
            czy_ValueChange = False
        End Set
    End Property
    ''' <summary>
    ''' Set by the GotFocus handler below to whichever of the hour or minute box last got focus.
    ''' </summary>
    Public _Last_Focused As TextBox

    Private Sub NUD_Dzien_GotFocus(sender As Object, e As EventArgs) Handles TextBox_Godzina.GotFocus, TextBox_Minuta.GotFocus
        _Last_Focused = sender
    End Sub
    ''' <summary>
    ''' Escape and Enter run the Cancel and OK buttons' click handlers, which set DialogResult.
    ''' </summary>
    Private Sub JK_Form_Zegar_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Button_Zamknij.PerformClick()
        ElseIf e.KeyCode = Keys.Enter Then
            Button_OK.PerformClick()
        End If
    End Sub
    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Me.DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Value has not been assigned yet, so both boxes start from the default Date, giving "00" and
    ''' "00".
    ''' </summary>
    Sub New()

        ' To wywołanie jest wymagane przez Projektanta.
        InitializeComponent()

        ' Dodaj wszelkie dodatkowe inicjowania po wywołaniu InitializeComponent().
        TextBox_Godzina.Text = Format(Me.Value.Hour, "00")
        TextBox_Minuta.Text = Format(Me.Value.Minute, "00")
        TextBox_Minuta.Focus()
    End Sub
#Region " Zegar "

    Private Sub Button_Godzina_Up_Click(sender As Object, e As EventArgs) Handles Button_Godzina_Up.Click
        ' AddHours carries over into the date: 23:15 plus one hour becomes 00:15 on the next day.
        Value = Value.AddHours(1)
        TextBox_Godzina.Focus()
    End Sub

    Private Sub Button_Godzina_Down_Click(sender As Object, e As EventArgs) Handles Button_Godzina_Down.Click
        ' From 1800-01-01 00:30 this gives 1799-12-31 23:30, which the setter moves to 1800-01-01
        ' 23:30.
        Value = Value.AddHours(-1)
        TextBox_Godzina.Focus()
    End Sub

    Private Sub Button_Minuta_Up_Click(sender As Object, e As EventArgs) Handles Button_Minuta_Up.Click
        Value = Value.AddMinutes(1)
        TextBox_Minuta.Focus()
    End Sub

    Private Sub Button_Minuta_Down_Click(sender As Object, e As EventArgs) Handles Button_Minuta_Down.Click
        Value = Value.AddMinutes(-1)
        TextBox_Minuta.Focus()
    End Sub


    ''' <summary>
    ''' Up and Down step the hour. Unshifted top-row digits, Delete and Backspace are let through.
    ''' Any other key, including a shifted digit, has its character suppressed.
    ''' </summary>
    Private Sub TextBox_Godzina_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_Godzina.KeyDown
        If e.KeyCode = Keys.Down Then
            Value = Value.AddHours(-1)
            e.Handled = True
        ElseIf e.KeyCode = Keys.Up Then
            Value = Value.AddHours(1)
            e.Handled = True
        Else
            If e.KeyCode = Keys.D0 Or e.KeyCode = Keys.D1 Or e.KeyCode = Keys.D2 Or e.KeyCode = Keys.D3 Or e.KeyCode = Keys.D4 Or
                e.KeyCode = Keys.D5 Or e.KeyCode = Keys.D6 Or e.KeyCode = Keys.D7 Or e.KeyCode = Keys.D8 Or e.KeyCode = Keys.D9 Then
                If Not e.Shift Then Return
            End If
            If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
                Return
            End If
            e.SuppressKeyPress = True
        End If

    End Sub

    ''' <summary>
    ''' An empty box becomes 0 and anything over 23 becomes 23. The date, minute and second are
    ''' kept. Typing "5" when the hour is already 5 makes no assignment, so the box keeps "5"
    ''' instead of "05".
    ''' </summary>
    Private Sub TextBox_Godzina_LostFocus(sender As Object, e As EventArgs) Handles TextBox_Godzina.LostFocus
        If TextBox_Godzina.Text.Trim = "" Then
            TextBox_Godzina.Text = "00"
        End If
        If CInt(TextBox_Godzina.Text) > 23 Then
            TextBox_Godzina.Text = "23"
        End If
        If Not Value.Hour = CInt(TextBox_Godzina.Text) Then
            Value = New Date(Value.Year, Value.Month, Value.Day, CInt(TextBox_Godzina.Text), Value.Minute, Value.Second)
        End If
    End Sub

    ''' <summary>
    ''' Only the sign of Delta counts, so each wheel event moves exactly one hour whatever its size.
    ''' </summary>
    Private Sub TextBox_Godzina_MouseWheel(sender As Object, e As MouseEventArgs) Handles TextBox_Godzina.MouseWheel

        If e.Delta < 0 Then
            Value = Value.AddHours(-1)
        ElseIf e.Delta > 0 Then
            Value = Value.AddHours(1)
        End If
    End Sub


    Private Sub TextBox_Minuta_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox_Minuta.KeyDown
        If e.KeyCode = Keys.Down Then
            Value = Value.AddMinutes(-1)
            e.Handled = True
        ElseIf e.KeyCode = Keys.Up Then
            Value = Value.AddMinutes(1)
            e.Handled = True
        Else
            If e.KeyCode = Keys.D0 Or e.KeyCode = Keys.D1 Or e.KeyCode = Keys.D2 Or e.KeyCode = Keys.D3 Or e.KeyCode = Keys.D4 Or
              e.KeyCode = Keys.D5 Or e.KeyCode = Keys.D6 Or e.KeyCode = Keys.D7 Or e.KeyCode = Keys.D8 Or e.KeyCode = Keys.D9 Then
                If Not e.Shift Then Return
            End If
            If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
                Return
            End If
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Same rules as for the hour box, with 59 as the upper limit.
    ''' </summary>
    Private Sub TextBox_Minuta_LostFocus(sender As Object, e As EventArgs) Handles TextBox_Minuta.LostFocus
        If TextBox_Minuta.Text.Trim = "" Then
            TextBox_Minuta.Text = "00"
        End If
        If CInt(TextBox_Minuta.Text) > 59 Then
            TextBox_Minuta.Text = "59"
        End If
        If Not Value.Minute = CInt(TextBox_Minuta.Text) Then
            Value = New Date(Value.Year, Value.Month, Value.Day, Value.Hour, CInt(TextBox_Minuta.Text), Value.Second)
        End If
    End Sub

    Private Sub TextBox_Minuta_MouseWheel(sender As Object, e As MouseEventArgs) Handles TextBox_Minuta.MouseWheel

        If e.Delta < 0 Then
            Value = Value.AddMinutes(-1)
        ElseIf e.Delta > 0 Then
            Value = Value.AddMinutes(1)
        End If
    End Sub

    Private Sub Button_Now_Click(sender As Object, e As EventArgs) Handles Button_Now.Click
        ' Now includes seconds, which the text boxes do not show. The form then closes with OK.
        Value = Now
        Button_OK.PerformClick()

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Refreshes the caption on each tick so it shows the current HH:mm.
        Button_Now.Text = "Teraz: " & Format(Now, "HH:mm")
    End Sub
#End Region
End Class
