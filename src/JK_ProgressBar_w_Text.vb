''' <summary>
''' A progress bar control that paints a green-yellow fill proportional to Value over MaxValue and
''' draws Tekst on top, shrinking the font until the text fits. When AutoIncrement is on, the timer
''' steps Value up to MaxValue, wraps it back to 1 and repaints on each tick, giving a looping
''' animation. The public fields do not repaint on their own, so callers that change them should
''' call Odswiez afterwards.
''' </summary>
Public Class JK_ProgressBar_w_Text
    Public Value As Integer = 1
    Public MaxValue As Integer = 100
    Public Tekst As String = "czekaj ..."
    Public Tekst_ForeColor As Color
    Public Property AutoIncrement() As Boolean
        Get
            Return Timer.Enabled
        End Get
        Set(ByVal value As Boolean)
            Timer.Enabled = value
        End Set
    End Property
    ''' <summary> w milisekundach </summary>
    Property SpeedPaint(ByVal _value As Integer) As Integer
        Get
            Return Timer.Interval
        End Get
        Set(ByVal value As Integer)
            Timer.Interval = value
        End Set
    End Property
    Private Sub JK_ProgressBar_w_Text_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Timer.Interval = 50
        Timer.Enabled = False
    End Sub
    Public Sub Odswiez()
        Try
            ' Passing True also invalidates child controls, so the whole control is redrawn by
            ' me_Paint.
            Me.Invalidate(True)
        Catch ex As Exception
            oo()
        End Try
    End Sub
    Public Enum TextAlign_Enum
        Left
        Right
        Center
    End Enum
    Public TextAlign As TextAlign_Enum = TextAlign_Enum.Center
    Private Sub me_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        e.Graphics.FillRectangle(Brushes.White, e.ClipRectangle)
        ' The partial fill needs Value strictly between 0 and MaxValue; Value equal to MaxValue
        ' fills the whole clip rectangle, and anything else leaves the bar white.
        If Value > 0 AndAlso MaxValue > Value Then
            Dim recta As Rectangle = e.ClipRectangle
            ' Fill width is Width / MaxValue times Value, rounded to a whole number. For example,
            ' Width 500 and MaxValue 100 give 5 px per step, so Value 37 fills 185 px.
            recta.Width = CInt(Me.Width / MaxValue * Value)
            e.Graphics.FillRectangle(Brushes.GreenYellow, recta)
        End If
        If Value = MaxValue Then
            e.Graphics.FillRectangle(Brushes.GreenYellow, e.ClipRectangle)
        End If
        ' Text is drawn only when the height gives a font size above 1, for example height 14
        ' gives (14 \ 7) * 4 = 8.
        If (Me.Height \ 7) * 4 > 1 Then
            Dim SizeF_ As New SizeF
            Dim font_brush_tekstu As New Font("Microsoft Sans Serif", Me.Font.Size)
            ' Each pass shrinks the usable height by one pixel and takes four sevenths of it as
            ' the point size, so height 40 tries 20, then 16. The loop stops at the first size
            ' whose text fits, or before the size drops below 1, when the last size tried is kept.
            For j = 0 To Me.Width
                If ((Me.Height - 5 - j) \ 7) * 4 < 1 Then
                    Exit For
                End If
                font_brush_tekstu.Dispose()
                font_brush_tekstu = New Font("Microsoft Sans Serif", ((Me.Height - 5 - j) \ 7) * 4)
                SizeF_ = e.Graphics.MeasureString(Tekst, font_brush_tekstu)
                If SizeF_.Width < Me.Width And SizeF_.Height < Me.Height - 5 Then
                    Exit For
                End If
            Next j
            Dim pedzel_tekstu As New SolidBrush(Tekst_ForeColor)
            Select Case TextAlign
                Case TextAlign_Enum.Left
                    e.Graphics.DrawString(Tekst,  _
                                          font_brush_tekstu,  _
                                          pedzel_tekstu,  _
                                          New PointF(0, (Me.Height \ 2) - (CLng(SizeF_.Height) \ 2)))
                Case TextAlign_Enum.Right
                    e.Graphics.DrawString(Tekst,  _
                                          font_brush_tekstu,  _
                                          pedzel_tekstu,  _
                                          New PointF(Me.Width - SizeF_.Width, (Me.Height \ 2) - (CLng(SizeF_.Height) \ 2)))
                Case Else
                    e.Graphics.DrawString(Tekst,  _
                                          font_brush_tekstu,  _
                                          pedzel_tekstu,  _
                                          New PointF((Me.Width \ 2) - (CLng(SizeF_.Width) \ 2), (Me.Height \ 2) - (CLng(SizeF_.Height) \ 2)))
            End Select
            pedzel_tekstu.Dispose()
            font_brush_tekstu.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' A Value at or above MaxValue restarts at 1, so the animation loops.
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        If Value < MaxValue Then
            Value += 1
        Else
            Value = 1
        End If
        Me.Invalidate(True)
    End Sub
    Public Sub New()
        ' Wywołanie jest wymagane przez projektanta.
        InitializeComponent()

        ' Dodaj wszelkie inicjowanie po wywołaniu metody InitializeComponent().
        JK_DoubleBuffered(Me)


    End Sub
End Class
