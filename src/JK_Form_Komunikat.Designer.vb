<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JK_Form_Komunikat
    Inherits System.Windows.Forms.Form

    'Formularz przesłania metodę dispose, aby wyczyścić listę składników.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer

    'UWAGA: następująca procedura jest wymagana przez Projektanta formularzy systemu Windows
    'Możesz to zmodyfikować, używając Projektanta formularzy systemu Windows.
    'Nie należy go modyfikować za pomocą edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSSL_Poczta = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.NO_Button = New System.Windows.Forms.Button()
        Me.Inne_Button = New System.Windows.Forms.Button()
        Me.CheckBox_NiePokazujWiecej = New System.Windows.Forms.CheckBox()
        Me.Timer_Zamknij = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Odswiez = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSSL_Poczta})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusStrip1.Size = New System.Drawing.Size(460, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 0
        '
        'TSSL_Poczta
        '
        Me.TSSL_Poczta.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSSL_Poczta.Image = My.Resources.Resources.koperta_zamknieta_16x16x32bit
        Me.TSSL_Poczta.Name = "TSSL_Poczta"
        Me.TSSL_Poczta.Size = New System.Drawing.Size(16, 17)
        Me.TSSL_Poczta.ToolTipText = "Wyślij treść komunikatu pocztą do autora programu"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Location = New System.Drawing.Point(12, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(72, 30)
        Me.Label1.MaximumSize = New System.Drawing.Size(376, 0)
        Me.Label1.MinimumSize = New System.Drawing.Size(0, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 48)
        Me.Label1.TabIndex = 2
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel1.Controls.Add(Me.OK_Button)
        Me.FlowLayoutPanel1.Controls.Add(Me.NO_Button)
        Me.FlowLayoutPanel1.Controls.Add(Me.Inne_Button)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 114)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(460, 46)
        Me.FlowLayoutPanel1.TabIndex = 4
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'OK_Button
        '
        Me.OK_Button.AutoSize = True
        Me.OK_Button.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.OK_Button.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.MinimumSize = New System.Drawing.Size(80, 37)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'NO_Button
        '
        Me.NO_Button.AutoSize = True
        Me.NO_Button.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.NO_Button.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.NO_Button.DialogResult = System.Windows.Forms.DialogResult.No
        Me.NO_Button.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NO_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NO_Button.MinimumSize = New System.Drawing.Size(80, 37)
        Me.NO_Button.Name = "NO_Button"
        Me.NO_Button.TabIndex = 1
        Me.NO_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.NO_Button.UseVisualStyleBackColor = True
        '
        'Inne_Button
        '
        Me.Inne_Button.AutoSize = True
        Me.Inne_Button.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Inne_Button.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Inne_Button.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Inne_Button.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Inne_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Inne_Button.MinimumSize = New System.Drawing.Size(80, 37)
        Me.Inne_Button.Name = "Inne_Button"
        Me.Inne_Button.TabIndex = 2
        Me.Inne_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Inne_Button.UseVisualStyleBackColor = True
        '
        'CheckBox_NiePokazujWiecej
        '
        Me.CheckBox_NiePokazujWiecej.AutoSize = True
        Me.CheckBox_NiePokazujWiecej.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_NiePokazujWiecej.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CheckBox_NiePokazujWiecej.Location = New System.Drawing.Point(0, 97)
        Me.CheckBox_NiePokazujWiecej.Name = "CheckBox_NiePokazujWiecej"
        Me.CheckBox_NiePokazujWiecej.Padding = New System.Windows.Forms.Padding(12, 0, 0, 0)
        Me.CheckBox_NiePokazujWiecej.Size = New System.Drawing.Size(460, 17)
        Me.CheckBox_NiePokazujWiecej.TabIndex = 3
        Me.CheckBox_NiePokazujWiecej.Text = "Nie pokazuj więcej tego komunikatu"
        Me.CheckBox_NiePokazujWiecej.UseVisualStyleBackColor = False
        Me.CheckBox_NiePokazujWiecej.Visible = False
        '
        'Timer_Zamknij
        '
        '
        'Timer_Odswiez
        '
        Me.Timer_Odswiez.Interval = 1000
        '
        'JK_Form_Komunikat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(460, 160)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CheckBox_NiePokazujWiecej)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JK_Form_Komunikat"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Public WithEvents TSSL_Poczta As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents OK_Button As System.Windows.Forms.Button
    Public WithEvents NO_Button As System.Windows.Forms.Button
    Public WithEvents Inne_Button As System.Windows.Forms.Button
    Public WithEvents CheckBox_NiePokazujWiecej As System.Windows.Forms.CheckBox
    Friend WithEvents Timer_Zamknij As System.Windows.Forms.Timer
    Friend WithEvents Timer_Odswiez As System.Windows.Forms.Timer
End Class
