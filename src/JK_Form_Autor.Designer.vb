<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JK_Form_Autor
    Inherits System.Windows.Forms.Form

    'Formularz przesłania metodę dispose, aby wyczyścić listę składników.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer

    'UWAGA: następująca procedura jest wymagana przez Projektanta formularzy systemu Windows
    'Możesz to zmodyfikować, używając Projektanta formularzy systemu Windows.
    'Nie należy go modyfikować za pomocą edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button_Zaplac = New System.Windows.Forms.Button()
        Me.Panel_Logo_Autor = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel_EMAIL = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel_WWW = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label_Licencja = New System.Windows.Forms.Label()
        Me.CheckBox_Przeczytalem = New System.Windows.Forms.CheckBox()
        Me.Panel_Logo_Autor.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Image = My.Resources.Resources.OK
        Me.Button1.Location = New System.Drawing.Point(263, 318)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(250, 37)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Zamknij"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button_Zaplac
        '
        Me.Button_Zaplac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Zaplac.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Zaplac.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zaplac.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zaplac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zaplac.Location = New System.Drawing.Point(9, 318)
        Me.Button_Zaplac.Name = "Button_Zaplac"
        Me.Button_Zaplac.Size = New System.Drawing.Size(250, 37)
        Me.Button_Zaplac.TabIndex = 1
        Me.Button_Zaplac.Text = "Zapłać za aplikację"
        Me.Button_Zaplac.UseVisualStyleBackColor = True
        '
        'Panel_Logo_Autor
        '
        Me.Panel_Logo_Autor.Controls.Add(Me.PictureBox3)
        Me.Panel_Logo_Autor.Controls.Add(Me.LinkLabel_EMAIL)
        Me.Panel_Logo_Autor.Controls.Add(Me.LinkLabel_WWW)
        Me.Panel_Logo_Autor.Controls.Add(Me.PictureBox2)
        Me.Panel_Logo_Autor.Controls.Add(Me.PictureBox1)
        Me.Panel_Logo_Autor.Location = New System.Drawing.Point(9, 9)
        Me.Panel_Logo_Autor.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_Logo_Autor.Name = "Panel_Logo_Autor"
        Me.Panel_Logo_Autor.Size = New System.Drawing.Size(504, 200)
        Me.Panel_Logo_Autor.TabIndex = 2
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.Image = My.Resources.Resources.koperta_zamknieta_16x16x32bit
        Me.PictureBox3.Location = New System.Drawing.Point(476, 180)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox3.TabStop = False
        '
        'LinkLabel_EMAIL
        '
        Me.LinkLabel_EMAIL.BackColor = System.Drawing.Color.White
        Me.LinkLabel_EMAIL.Location = New System.Drawing.Point(330, 178)
        Me.LinkLabel_EMAIL.Name = "LinkLabel_EMAIL"
        Me.LinkLabel_EMAIL.Size = New System.Drawing.Size(143, 18)
        Me.LinkLabel_EMAIL.TabIndex = 4
        Me.LinkLabel_EMAIL.TabStop = True
        Me.LinkLabel_EMAIL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinkLabel_WWW
        '
        Me.LinkLabel_WWW.BackColor = System.Drawing.Color.White
        Me.LinkLabel_WWW.Location = New System.Drawing.Point(241, 178)
        Me.LinkLabel_WWW.Name = "LinkLabel_WWW"
        Me.LinkLabel_WWW.Size = New System.Drawing.Size(143, 18)
        Me.LinkLabel_WWW.TabIndex = 3
        Me.LinkLabel_WWW.TabStop = True
        Me.LinkLabel_WWW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Image = My.Resources.Resources.www_16x16x32
        Me.PictureBox2.Location = New System.Drawing.Point(220, 180)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = My.Resources.Resources.JK_soft
        Me.PictureBox1.Location = New System.Drawing.Point(2, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(500, 199)
        Me.PictureBox1.TabStop = False
        '
        'Label_Licencja
        '
        Me.Label_Licencja.BackColor = System.Drawing.Color.Transparent
        Me.Label_Licencja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Licencja.Location = New System.Drawing.Point(9, 214)
        Me.Label_Licencja.Name = "Label_Licencja"
        Me.Label_Licencja.Size = New System.Drawing.Size(504, 78)
        Me.Label_Licencja.TabIndex = 5
        '
        'CheckBox_Przeczytalem
        '
        Me.CheckBox_Przeczytalem.AutoSize = True
        Me.CheckBox_Przeczytalem.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Przeczytalem.Location = New System.Drawing.Point(12, 295)
        Me.CheckBox_Przeczytalem.Name = "CheckBox_Przeczytalem"
        Me.CheckBox_Przeczytalem.Size = New System.Drawing.Size(300, 17)
        Me.CheckBox_Przeczytalem.TabIndex = 6
        Me.CheckBox_Przeczytalem.Text = "Przeczytałem komunikat o asyście (przypomnij za 10 dni)"
        Me.CheckBox_Przeczytalem.UseVisualStyleBackColor = False
        Me.CheckBox_Przeczytalem.Visible = False
        '
        'JK_Form_Autor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(520, 362)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBox_Przeczytalem)
        Me.Controls.Add(Me.Label_Licencja)
        Me.Controls.Add(Me.Panel_Logo_Autor)
        Me.Controls.Add(Me.Button_Zaplac)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JK_Form_Autor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Autor"
        Me.TopMost = True
        Me.Panel_Logo_Autor.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button_Zaplac As System.Windows.Forms.Button
    Public WithEvents Panel_Logo_Autor As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel_EMAIL As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel_WWW As System.Windows.Forms.LinkLabel
    Friend WithEvents Label_Licencja As System.Windows.Forms.Label
    Friend WithEvents CheckBox_Przeczytalem As System.Windows.Forms.CheckBox
End Class
