<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_AutorMini
    Inherits System.Windows.Forms.Form

    'Formularz przesłania metodę dispose, aby wyczyścić listę składników.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_Form_AutorMini))
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel_Logo_Autor = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel_EMAIL = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel_WWW = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel_Logo_Autor.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Image = My.Resources.Resources.OK
        Me.Button1.Location = New System.Drawing.Point(9, 212)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(504, 37)
        Me.Button1.TabIndex = 29
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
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
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox3.Image = My.Resources.Resources.koperta_zamknieta_16x16x32bit
        Me.PictureBox3.Location = New System.Drawing.Point(476, 180)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox3.TabIndex = 30
        Me.PictureBox3.TabStop = False
        '
        'LinkLabel_EMAIL
        '
        Me.LinkLabel_EMAIL.BackColor = System.Drawing.Color.White
        Me.LinkLabel_EMAIL.Location = New System.Drawing.Point(350, 178)
        Me.LinkLabel_EMAIL.Name = "LinkLabel_EMAIL"
        Me.LinkLabel_EMAIL.Size = New System.Drawing.Size(123, 18)
        Me.LinkLabel_EMAIL.TabIndex = 29
        Me.LinkLabel_EMAIL.TabStop = True
        Me.LinkLabel_EMAIL.Text = "aplikacje@firma.example"
        Me.LinkLabel_EMAIL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinkLabel_WWW
        '
        Me.LinkLabel_WWW.BackColor = System.Drawing.Color.White
        Me.LinkLabel_WWW.Location = New System.Drawing.Point(241, 178)
        Me.LinkLabel_WWW.Name = "LinkLabel_WWW"
        Me.LinkLabel_WWW.Size = New System.Drawing.Size(103, 18)
        Me.LinkLabel_WWW.TabIndex = 28
        Me.LinkLabel_WWW.TabStop = True
        Me.LinkLabel_WWW.Text = "www.firma.example"
        Me.LinkLabel_WWW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox2.Image = My.Resources.Resources.www_16x16x32
        Me.PictureBox2.Location = New System.Drawing.Point(220, 180)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox2.TabIndex = 28
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = My.Resources.Resources.JK_soft
        Me.PictureBox1.Location = New System.Drawing.Point(2, 1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(500, 199)
        Me.PictureBox1.TabIndex = 31
        Me.PictureBox1.TabStop = False
        '
        'JK_Form_AutorMini
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(520, 252)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel_Logo_Autor)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JK_Form_AutorMini"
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

    End Sub

    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Public WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Panel_Logo_Autor As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel_EMAIL As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel_WWW As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As PictureBox
End Class
