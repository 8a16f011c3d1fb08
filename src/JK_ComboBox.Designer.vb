<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_ComboBox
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
        Me.ComboBox = New System.Windows.Forms.ComboBox()
        Me.PictureBox_Walidacja = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox_Walidacja, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBox
        '
        Me.ComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox.FormattingEnabled = True
        Me.ComboBox.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox.Name = "ComboBox"
        Me.ComboBox.Size = New System.Drawing.Size(184, 21)
        Me.ComboBox.TabIndex = 0
        '
        'PictureBox_Walidacja
        '
        Me.PictureBox_Walidacja.Dock = System.Windows.Forms.DockStyle.Right
        Me.PictureBox_Walidacja.Image = Global.FenmeRia.My.Resources.Resources.Uwaga_16x16
        Me.PictureBox_Walidacja.Location = New System.Drawing.Point(184, 0)
        Me.PictureBox_Walidacja.Name = "PictureBox_Walidacja"
        Me.PictureBox_Walidacja.Size = New System.Drawing.Size(16, 21)
        Me.PictureBox_Walidacja.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox_Walidacja.TabIndex = 1
        Me.PictureBox_Walidacja.TabStop = False
        Me.PictureBox_Walidacja.Visible = False
        '
        'JK_ComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBox)
        Me.Controls.Add(Me.PictureBox_Walidacja)
        Me.Name = "JK_ComboBox"
        Me.Size = New System.Drawing.Size(200, 21)
        CType(Me.PictureBox_Walidacja, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox_Walidacja As System.Windows.Forms.PictureBox

End Class
