' Wraps a radio button in a bordered panel and forwards its color, checked state and text. It
' keeps at most one JK_RB checked among the siblings of the same parent, because each instance is
' its own container and built-in radio grouping stops at that boundary. Hover events go to the
' shared JK_MouseEnter and JK_MouseLeave routines. The control resizes itself to fit the button.
Imports FenmeRia.Module_JK_Funkcje

Public Class JK_RB

    Property RB_ForeColor As Color
        Get
            Return RadioButton1.ForeColor
        End Get
        Set(value As Color)
            RadioButton1.ForeColor = value
        End Set
    End Property
    Property RB_Checked As Boolean
        Get
            Return RadioButton1.Checked
        End Get
        Set(value As Boolean)
            RadioButton1.Checked = value
        End Set
    End Property
    Property RB_Text As String
        Get
            Return RadioButton1.Text
        End Get
        Set(value As String)
            RadioButton1.Text = value
        End Set
    End Property
    Private Sub JK_RB_Load(sender As Object, e As System.EventArgs) Handles Me.Load
    End Sub
    Private Sub JK_RB_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    ''' <summary>
    ''' When this button becomes checked, every other JK_RB in the parent is unchecked; siblings are
    ''' told apart by Name, so one sharing this Name stays checked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True AndAlso Me.Parent IsNot Nothing Then
            Dim cOntrol As Control
            For Each cOntrol In Me.Parent.Controls
                If TypeOf cOntrol Is JK_RB Then
                    Dim pRB As JK_RB = cOntrol
                    If pRB.Name = Me.Name Then
                    Else
                        pRB.RadioButton1.Checked = False
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub RadioButton1_MouseEnter(sender As Object, e As System.EventArgs) Handles RadioButton1.MouseEnter
        ' Passes the radio button's parent rather than the button itself.
        Call JK_MouseEnter(sender.parent, e)
    End Sub

    Private Sub RadioButton1_MouseLeave(sender As Object, e As System.EventArgs) Handles RadioButton1.MouseLeave
        Call JK_MouseLeave(sender.parent, e)
    End Sub

    Private Sub Panel1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseClick
        ' Clicking anywhere on the panel selects the button.
        RadioButton1.Checked = True
    End Sub

    Private Sub Panel1_MouseEnter(sender As Object, e As System.EventArgs) Handles Panel1.MouseEnter
        Call JK_MouseEnter(sender, e)
    End Sub

    Private Sub Panel1_MouseLeave(sender As Object, e As System.EventArgs) Handles Panel1.MouseLeave
        Call JK_MouseLeave(sender, e)
    End Sub

    ''' <summary>
    ''' Repeats the button's left and top offsets as margins on the far sides: Left 3 and Width 80
    ''' give a width of 86.
    ''' </summary>
    Private Sub RadioButton1_Resize(sender As Object, e As System.EventArgs) Handles RadioButton1.Resize
        Me.Width = RadioButton1.Left + RadioButton1.Width + RadioButton1.Left
        Me.Height = RadioButton1.Top + RadioButton1.Height + RadioButton1.Top
    End Sub
    Public Sub New()
        ' Dieses Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' The border follows the whole control's size, minus 1 so the 1-pixel stroke stays inside;
        ' the pen is disposed on each paint.
        Dim color1 As Color = System.Drawing.Color.FromArgb(192, 192, 255)
        Dim pen1 As New Pen(color1, 1)
        e.Graphics.DrawRectangle(pen1, 0, 0, Me.Width - 1, Me.Height - 1)
        pen1.Dispose()
    End Sub
End Class
