<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_OPT_Image_Panel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.HScrollBar_Zdjecia = New System.Windows.Forms.HScrollBar()
        Me.FlowLayoutPanel_Zdjecia = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(3, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Zoom"
        '
        'HScrollBar_Zdjecia
        '
        Me.HScrollBar_Zdjecia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrollBar_Zdjecia.Location = New System.Drawing.Point(40, 23)
        Me.HScrollBar_Zdjecia.Minimum = 20
        Me.HScrollBar_Zdjecia.Name = "HScrollBar_Zdjecia"
        Me.HScrollBar_Zdjecia.Size = New System.Drawing.Size(353, 16)
        Me.HScrollBar_Zdjecia.SmallChange = 10
        Me.HScrollBar_Zdjecia.TabIndex = 7
        Me.HScrollBar_Zdjecia.Value = 20
        '
        'FlowLayoutPanel_Zdjecia
        '
        Me.FlowLayoutPanel_Zdjecia.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel_Zdjecia.AutoScroll = True
        Me.FlowLayoutPanel_Zdjecia.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel_Zdjecia.Location = New System.Drawing.Point(-2, 43)
        Me.FlowLayoutPanel_Zdjecia.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel_Zdjecia.Name = "FlowLayoutPanel_Zdjecia"
        Me.FlowLayoutPanel_Zdjecia.Size = New System.Drawing.Size(400, 411)
        Me.FlowLayoutPanel_Zdjecia.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(-1, -1)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(399, 21)
        Me.Label1.TabIndex = 130
        Me.Label1.Text = "Lista zdjęć"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'JK_OPT_Image_Panel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.HScrollBar_Zdjecia)
        Me.Controls.Add(Me.FlowLayoutPanel_Zdjecia)
        Me.Name = "JK_OPT_Image_Panel"
        Me.Size = New System.Drawing.Size(397, 453)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents HScrollBar_Zdjecia As System.Windows.Forms.HScrollBar
    Friend WithEvents FlowLayoutPanel_Zdjecia As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
