' Wraps a NumericUpDown whose spin arrows are hidden. The value shows either as a formatted label
' or, in edit mode, as an editable box between custom minus and plus buttons. The constructor
' records the hidden arrow strip's width in pControl_Width, and every layout routine adds it back
' so the text area covers that space. Changes from the buttons or the wheel pass through the inner
' ValueChanged handler, which refreshes button states and label text and raises both public
' events.
Imports FenmeRia.Module_JK_Funkcje
Imports System.Drawing
Imports System.Windows.Forms

Public Class JK_NumericUpDown
    ''' <summary>
    ''' Suffix appended to the label's number pattern, rebuilt by the DecimalPlaces setter: empty
    ''' for 0 places, ".000" for 3.
    ''' </summary>
    Public _DecimalPlaces_String As String = ""
    Private _Font_Text As Font
    ''' <summary>
    ''' The key and value handlers raise both events together; OnValueChanged11 raises only the
    ''' second.
    ''' </summary>
    Public Event ValueChanged(ByVal e As System.EventArgs)
    Public Event OnValueChanged(ByVal e As System.EventArgs)
    Sub OnValueChanged11(ByVal e As System.EventArgs)
        RaiseEvent OnValueChanged(e)
    End Sub
    Property DecimalPlaces As Integer
        Get
            Return NumericUpDown1.DecimalPlaces
        End Get
        Set(value As Integer)
            ' Negative counts are clamped to zero before reaching the inner control. The suffix is
            ' then built from the control's actual setting, so 2 gives ".00" and 0 leaves no
            ' decimal point.
            If value < 0 Then value = 0
            NumericUpDown1.DecimalPlaces = value
            _DecimalPlaces_String = ""
            For i = 1 To NumericUpDown1.DecimalPlaces
                _DecimalPlaces_String &= "0"
            Next
            If NumericUpDown1.DecimalPlaces > 0 Then
                _DecimalPlaces_String = "." & _DecimalPlaces_String
            End If
        End Set
    End Property
    Property Value As Double
        Get
            ' Converts between Double and the inner control's Decimal; a value outside
            ' Minimum..Maximum makes the inner setter throw.
            Return NumericUpDown1.Value
        End Get
        Set(value As Double)
            NumericUpDown1.Value = value
        End Set
    End Property
    Property Minimum As Integer
        Get
            Return NumericUpDown1.Minimum
        End Get
        Set(value As Integer)
            NumericUpDown1.Minimum = value
        End Set
    End Property
    Property Maximum As Integer
        Get
            Return NumericUpDown1.Maximum
        End Get
        Set(value As Integer)
            NumericUpDown1.Maximum = value
        End Set
    End Property
    Property Font_Text As System.Drawing.Font
        Get
            Return _Font_Text
        End Get
        Set(value As System.Drawing.Font)
            _Font_Text = value
            NumericUpDown1.Font = value
            Label1.Font = value
        End Set
    End Property
    Private _EditMode As Boolean = False
    Property EditMode() As Boolean
        Get
            Return _EditMode
        End Get
        Set(ByVal value As Boolean)
            _EditMode = value
        End Set
    End Property
    ''' <summary>
    ''' Fires on every key press, before the key has changed the value, so listeners may read the
    ''' old value.
    ''' </summary>
    Private Sub NumericUpDown1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyDown
        RaiseEvent OnValueChanged(e)
        RaiseEvent ValueChanged(e)
    End Sub
    ''' <summary>
    ''' EditMode takes effect only here, so toggling it changes nothing until the inner control
    ''' repaints. In edit mode the box sits between the buttons; otherwise it spans the control with
    ''' 2-pixel margins under the label. Both widths add pControl_Width so the hidden arrow strip
    ''' lies past the visible edge.
    ''' </summary>
    Private Sub NumericUpDown1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles NumericUpDown1.Paint
        If EditMode Then
            Button_Plus.Visible = True
            Button_Minus.Visible = True
            NumericUpDown1.Left = Button_Minus.Left + Button_Minus.Width
            NumericUpDown1.Width = Me.Width - NumericUpDown1.Left - Button_Plus.Width + pControl_Width - 2
            Label1.Visible = False
        Else
            Button_Plus.Visible = False
            Button_Minus.Visible = False
            NumericUpDown1.Left = 2
            NumericUpDown1.Width = Me.Width - 4 + pControl_Width
            Label1.Visible = True
        End If
    End Sub
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' Buttons are disabled at the limits, e.g. Maximum 10 with Value 10 disables plus.
        Button_Plus.Enabled = Value < NumericUpDown1.Maximum
        Button_Minus.Enabled = Value > NumericUpDown1.Minimum
        Label1.Text = Format(Value, "### ### ### ##0" & _DecimalPlaces_String)
        RaiseEvent OnValueChanged(e)
        RaiseEvent ValueChanged(e)
    End Sub
    ''' <summary>
    ''' Steps by 1 whatever the inner control's Increment is, stopping at the limit (1999.5 goes to
    ''' 2000, not past it).
    ''' </summary>
    Private Sub Button_Plus_Click(sender As Object, e As System.EventArgs) Handles Button_Plus.Click
        If Value < NumericUpDown1.Maximum Then
            Value = Math.Min(Value + 1, NumericUpDown1.Maximum)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the plus button: with Minimum 0, a Value of 0.5 goes to 0.
    ''' </summary>
    Private Sub Button_Minus_Click(sender As Object, e As System.EventArgs) Handles Button_Minus.Click
        If Value > NumericUpDown1.Minimum Then
            Value = Math.Max(Value - 1, NumericUpDown1.Minimum)
        End If
    End Sub
    ''' <summary>
    ''' Sets button states and label directly because the initial value may never raise
    ''' ValueChanged.
    ''' </summary>
    Private Sub JK_NumericUpDown_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        UstawWielkoscElementow()
        Button_Plus.Enabled = Value < NumericUpDown1.Maximum
        Button_Minus.Enabled = Value > NumericUpDown1.Minimum
        Label1.Text = Format(Value, "### ### ### ##0" & _DecimalPlaces_String)
    End Sub
    Sub New()
        InitializeComponent()
        ' Children are matched by type name: the arrow strip is hidden and its width kept, other
        ' children are widened, and any child that throws is hidden.
        Dim cOntrol As Control
        For Each cOntrol In Me.NumericUpDown1.Controls
            Try
                Select Case cOntrol.GetType.Name
                    Case "UpDownButtons"
                        cOntrol.Visible = False
                        pControl_Width = cOntrol.Width
                    Case Else
                        cOntrol.Width = NumericUpDown1.Width
                End Select
                oo()
            Catch ex As Exception
                cOntrol.Visible = False
            End Try
        Next
    End Sub

    Private Sub JK_NumericUpDown_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub

    ''' <summary>
    ''' Moves one unit per wheel event whatever the Delta size, clamped to the limits; a zero Delta
    ''' does nothing.
    ''' </summary>
    Private Sub Button_Plus_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Button_Minus.MouseWheel, Button_Plus.MouseWheel
        If e.Delta < 0 Then
            If NumericUpDown1.Minimum < Value Then
                NumericUpDown1.Value = Math.Max(NumericUpDown1.Value - 1, NumericUpDown1.Minimum)
            End If
        ElseIf e.Delta > 0 Then
            If NumericUpDown1.Maximum > Value Then
                NumericUpDown1.Value = Math.Min(NumericUpDown1.Value + 1, NumericUpDown1.Maximum)
            End If
        End If
    End Sub

    Private Sub JK_NumericUpDown_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        Call UstawWielkoscElementow()
    End Sub
    ''' <summary>
    ''' Derives the layout from the inner control: Top 2 and Height 20 make the control 24 high, the
    ''' buttons 22 and the label 20. This overrides any height the caller set.
    ''' </summary>
    Private Sub UstawWielkoscElementow()
        Me.Height = NumericUpDown1.Top + NumericUpDown1.Height + 2

        Button_Minus.Height = Me.Height - 2
        Button_Plus.Height = Me.Height - 2
        Button_Plus.Left = Me.Width - Button_Plus.Width - 1
        NumericUpDown1.Width = Button_Plus.Left - NumericUpDown1.Left + pControl_Width

        Button1.Left = Me.Width - 2
        Button1.Width = 2
        Button1.Top = 0
        Button1.Height = Me.Height

        Label1.Left = 2
        Label1.Top = 2
        Label1.Height = Me.Height - 4
        Label1.Width = Me.Width - 4
    End Sub
    ''' <summary>
    ''' Arrow strip width, set once in the constructor and added to each width computed for the
    ''' inner control.
    ''' </summary>
    Private pControl_Width As Integer
End Class
