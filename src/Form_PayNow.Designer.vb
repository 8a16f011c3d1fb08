<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_PayNow
    Inherits FenmeRia.Form_Pusta

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_PayNow))
        Me.Button_Zaplac = New System.Windows.Forms.Button()
        Me.Label_Jaka_Oplata = New System.Windows.Forms.Label()
        Me.Label_Cena = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label_Aplikacja = New System.Windows.Forms.Label()
        Me.Button_ProForma = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_Faktura = New System.Windows.Forms.Button()
        Me.Label_Okres_Licencji = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label_Aplikacja_Wersja = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_Wersja = New System.Windows.Forms.ComboBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox_eMail_Partnera = New System.Windows.Forms.TextBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.TextBox_NIP_Partnera = New System.Windows.Forms.TextBox()
        Me.CheckBox_Partner = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBox_NIP = New System.Windows.Forms.TextBox()
        Me.TextBox_NazwaKNT = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_Okres_Asysty = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label_IDPlatnosci = New System.Windows.Forms.Label()
        Me.Label_Status = New System.Windows.Forms.Label()
        Me.Button_Zamknij = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Form_Opcje
        '
        _Form_Opcje.Location = New System.Drawing.Point(88, 88)
        '
        'Button_Zaplac
        '
        Me.Button_Zaplac.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zaplac.BackgroundImage = CType(resources.GetObject("Button_Zaplac.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zaplac.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zaplac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zaplac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Zaplac.Image = CType(resources.GetObject("Button_Zaplac.Image"), System.Drawing.Image)
        Me.Button_Zaplac.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zaplac.Location = New System.Drawing.Point(6, 475)
        Me.Button_Zaplac.Name = "Button_Zaplac"
        Me.Button_Zaplac.Size = New System.Drawing.Size(468, 74)
        Me.Button_Zaplac.TabIndex = 23
        Me.Button_Zaplac.Text = "Opłać przedłużenie asysty online"
        Me.Button_Zaplac.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zaplac.UseVisualStyleBackColor = True
        '
        'Label_Jaka_Oplata
        '
        Me.Label_Jaka_Oplata.BackColor = System.Drawing.Color.Transparent
        Me.Label_Jaka_Oplata.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Jaka_Oplata.Location = New System.Drawing.Point(6, 128)
        Me.Label_Jaka_Oplata.Name = "Label_Jaka_Oplata"
        Me.Label_Jaka_Oplata.Size = New System.Drawing.Size(573, 25)
        Me.Label_Jaka_Oplata.TabIndex = 24
        Me.Label_Jaka_Oplata.Text = "Opłata za przedłużenie asysty"
        Me.Label_Jaka_Oplata.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_Cena
        '
        Me.Label_Cena.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Cena.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_Cena.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Cena.Location = New System.Drawing.Point(415, 161)
        Me.Label_Cena.Name = "Label_Cena"
        Me.Label_Cena.Size = New System.Drawing.Size(108, 28)
        Me.Label_Cena.TabIndex = 25
        Me.Label_Cena.Text = "123,45"
        Me.Label_Cena.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(58, 360)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(521, 35)
        Me.CheckBox1.TabIndex = 26
        Me.CheckBox1.Text = "Zostałem/am poinformowany/a i akceptuję brak możliwości do odstąpienia od umowy z" & _
    "awartej na odległość."
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'Label_Aplikacja
        '
        Me.Label_Aplikacja.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Aplikacja.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_Aplikacja.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Aplikacja.Location = New System.Drawing.Point(130, 18)
        Me.Label_Aplikacja.Name = "Label_Aplikacja"
        Me.Label_Aplikacja.Size = New System.Drawing.Size(448, 29)
        Me.Label_Aplikacja.TabIndex = 32
        Me.Label_Aplikacja.Text = "SOLLAZO..."
        Me.Label_Aplikacja.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_ProForma
        '
        Me.Button_ProForma.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_ProForma.BackgroundImage = CType(resources.GetObject("Button_ProForma.BackgroundImage"), System.Drawing.Image)
        Me.Button_ProForma.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ProForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ProForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_ProForma.Image = CType(resources.GetObject("Button_ProForma.Image"), System.Drawing.Image)
        Me.Button_ProForma.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_ProForma.Location = New System.Drawing.Point(480, 475)
        Me.Button_ProForma.Name = "Button_ProForma"
        Me.Button_ProForma.Size = New System.Drawing.Size(99, 74)
        Me.Button_ProForma.TabIndex = 33
        Me.Button_ProForma.Text = "Faktura" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pro-forma"
        Me.Button_ProForma.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button_ProForma.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button_Faktura)
        Me.GroupBox1.Controls.Add(Me.Label_Okres_Licencji)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label_Okres_Asysty)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label_Cena)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.Label_Jaka_Oplata)
        Me.GroupBox1.Controls.Add(Me.Button_Zaplac)
        Me.GroupBox1.Controls.Add(Me.Button_ProForma)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(12, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(585, 722)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opłata online za aplikację:"
        '
        'Button_Faktura
        '
        Me.Button_Faktura.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Faktura.BackgroundImage = CType(resources.GetObject("Button_Faktura.BackgroundImage"), System.Drawing.Image)
        Me.Button_Faktura.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Faktura.Enabled = False
        Me.Button_Faktura.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Faktura.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Faktura.Image = CType(resources.GetObject("Button_Faktura.Image"), System.Drawing.Image)
        Me.Button_Faktura.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_Faktura.Location = New System.Drawing.Point(480, 621)
        Me.Button_Faktura.Name = "Button_Faktura"
        Me.Button_Faktura.Size = New System.Drawing.Size(99, 93)
        Me.Button_Faktura.TabIndex = 55
        Me.Button_Faktura.Text = "ostatnia" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Faktura"
        Me.Button_Faktura.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button_Faktura.UseVisualStyleBackColor = True
        '
        'Label_Okres_Licencji
        '
        Me.Label_Okres_Licencji.BackColor = System.Drawing.Color.Transparent
        Me.Label_Okres_Licencji.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Okres_Licencji.Location = New System.Drawing.Point(24, 181)
        Me.Label_Okres_Licencji.Name = "Label_Okres_Licencji"
        Me.Label_Okres_Licencji.Size = New System.Drawing.Size(228, 21)
        Me.Label_Okres_Licencji.TabIndex = 54
        Me.Label_Okres_Licencji.Text = "Licencja do dnia: 2030-12-31"
        Me.Label_Okres_Licencji.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label_Aplikacja)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label_Aplikacja_Wersja)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.ComboBox_Wersja)
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(585, 119)
        Me.GroupBox4.TabIndex = 53
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Opłata online za aplikację:"
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(118, 29)
        Me.Label9.TabIndex = 52
        Me.Label9.Text = "Aplikacja:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 77)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(118, 29)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "możesz wybrać:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Visible = False
        '
        'Label_Aplikacja_Wersja
        '
        Me.Label_Aplikacja_Wersja.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Aplikacja_Wersja.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_Aplikacja_Wersja.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Aplikacja_Wersja.Location = New System.Drawing.Point(130, 48)
        Me.Label_Aplikacja_Wersja.Name = "Label_Aplikacja_Wersja"
        Me.Label_Aplikacja_Wersja.Size = New System.Drawing.Size(448, 29)
        Me.Label_Aplikacja_Wersja.TabIndex = 48
        Me.Label_Aplikacja_Wersja.Text = "STANDARD"
        Me.Label_Aplikacja_Wersja.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 29)
        Me.Label1.TabIndex = 50
        Me.Label1.Text = "Twoja wersja:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox_Wersja
        '
        Me.ComboBox_Wersja.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Wersja.DropDownWidth = 448
        Me.ComboBox_Wersja.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Wersja.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ComboBox_Wersja.FormattingEnabled = True
        Me.ComboBox_Wersja.Location = New System.Drawing.Point(130, 82)
        Me.ComboBox_Wersja.Name = "ComboBox_Wersja"
        Me.ComboBox_Wersja.Size = New System.Drawing.Size(448, 22)
        Me.ComboBox_Wersja.Sorted = True
        Me.ComboBox_Wersja.TabIndex = 49
        Me.ComboBox_Wersja.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Location = New System.Drawing.Point(27, 367)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 22)
        Me.PictureBox2.TabIndex = 43
        Me.PictureBox2.TabStop = False
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(6, 400)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(573, 72)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = resources.GetString("Label8.Text")
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(358, 169)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "cena:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.PictureBox4)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.TextBox_eMail_Partnera)
        Me.GroupBox3.Controls.Add(Me.PictureBox3)
        Me.GroupBox3.Controls.Add(Me.TextBox_NIP_Partnera)
        Me.GroupBox3.Controls.Add(Me.CheckBox_Partner)
        Me.GroupBox3.Controls.Add(Me.PictureBox1)
        Me.GroupBox3.Controls.Add(Me.TextBox_NIP)
        Me.GroupBox3.Controls.Add(Me.TextBox_NazwaKNT)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 205)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(585, 153)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Licencja dla:"
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.Location = New System.Drawing.Point(541, 81)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(31, 22)
        Me.PictureBox4.TabIndex = 56
        Me.PictureBox4.TabStop = False
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(365, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 13)
        Me.Label10.TabIndex = 55
        Me.Label10.Text = "email:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox_eMail_Partnera
        '
        Me.TextBox_eMail_Partnera.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_eMail_Partnera.Enabled = False
        Me.TextBox_eMail_Partnera.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_eMail_Partnera.Location = New System.Drawing.Point(404, 42)
        Me.TextBox_eMail_Partnera.Name = "TextBox_eMail_Partnera"
        Me.TextBox_eMail_Partnera.Size = New System.Drawing.Size(131, 19)
        Me.TextBox_eMail_Partnera.TabIndex = 47
        Me.TextBox_eMail_Partnera.Text = "email partnera"
        Me.TextBox_eMail_Partnera.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Location = New System.Drawing.Point(541, 28)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(31, 22)
        Me.PictureBox3.TabIndex = 46
        Me.PictureBox3.TabStop = False
        '
        'TextBox_NIP_Partnera
        '
        Me.TextBox_NIP_Partnera.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_NIP_Partnera.Enabled = False
        Me.TextBox_NIP_Partnera.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_NIP_Partnera.Location = New System.Drawing.Point(404, 17)
        Me.TextBox_NIP_Partnera.Name = "TextBox_NIP_Partnera"
        Me.TextBox_NIP_Partnera.Size = New System.Drawing.Size(131, 19)
        Me.TextBox_NIP_Partnera.TabIndex = 45
        Me.TextBox_NIP_Partnera.Text = "nip partnera"
        Me.TextBox_NIP_Partnera.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CheckBox_Partner
        '
        Me.CheckBox_Partner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Partner.Location = New System.Drawing.Point(9, 17)
        Me.CheckBox_Partner.Name = "CheckBox_Partner"
        Me.CheckBox_Partner.Size = New System.Drawing.Size(350, 44)
        Me.CheckBox_Partner.TabIndex = 43
        Me.CheckBox_Partner.Text = "jestem partnerem/opiekunem Klienta," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "proszę wystawić fakturę za pośrednictwo sprz" & _
    "edaży na mój NIP:"
        Me.CheckBox_Partner.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox_Partner.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Location = New System.Drawing.Point(541, 122)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(31, 22)
        Me.PictureBox1.TabIndex = 42
        Me.PictureBox1.TabStop = False
        '
        'TextBox_NIP
        '
        Me.TextBox_NIP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_NIP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_NIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_NIP.Location = New System.Drawing.Point(149, 122)
        Me.TextBox_NIP.Name = "TextBox_NIP"
        Me.TextBox_NIP.Size = New System.Drawing.Size(386, 19)
        Me.TextBox_NIP.TabIndex = 41
        Me.TextBox_NIP.Text = "nip Klienta"
        Me.TextBox_NIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_NazwaKNT
        '
        Me.TextBox_NazwaKNT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_NazwaKNT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_NazwaKNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_NazwaKNT.Location = New System.Drawing.Point(149, 81)
        Me.TextBox_NazwaKNT.Multiline = True
        Me.TextBox_NazwaKNT.Name = "TextBox_NazwaKNT"
        Me.TextBox_NazwaKNT.Size = New System.Drawing.Size(386, 37)
        Me.TextBox_NazwaKNT.TabIndex = 40
        Me.TextBox_NazwaKNT.Text = "nazwa Klienta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "nazwa Klienta"
        Me.TextBox_NazwaKNT.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(44, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 66)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Nazwa do licencji:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NIP do licencji:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(529, 161)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 28)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "PLN" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "netto"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_Okres_Asysty
        '
        Me.Label_Okres_Asysty.BackColor = System.Drawing.Color.Transparent
        Me.Label_Okres_Asysty.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Okres_Asysty.Location = New System.Drawing.Point(24, 161)
        Me.Label_Okres_Asysty.Name = "Label_Okres_Asysty"
        Me.Label_Okres_Asysty.Size = New System.Drawing.Size(228, 19)
        Me.Label_Okres_Asysty.TabIndex = 36
        Me.Label_Okres_Asysty.Text = "Asysta do dnia: 2001-01-01"
        Me.Label_Okres_Asysty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label_IDPlatnosci)
        Me.GroupBox2.Controls.Add(Me.Label_Status)
        Me.GroupBox2.Controls.Add(Me.Button_Zamknij)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox2.Location = New System.Drawing.Point(0, 552)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(585, 170)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "odpowiedź banku..."
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(6, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 13)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Identyfikator płatności:"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(6, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Status operacji płatności:"
        '
        'Label_IDPlatnosci
        '
        Me.Label_IDPlatnosci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_IDPlatnosci.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_IDPlatnosci.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_IDPlatnosci.Location = New System.Drawing.Point(139, 39)
        Me.Label_IDPlatnosci.Name = "Label_IDPlatnosci"
        Me.Label_IDPlatnosci.Size = New System.Drawing.Size(440, 23)
        Me.Label_IDPlatnosci.TabIndex = 39
        Me.Label_IDPlatnosci.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_Status
        '
        Me.Label_Status.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Status.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_Status.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Status.Location = New System.Drawing.Point(139, 13)
        Me.Label_Status.Name = "Label_Status"
        Me.Label_Status.Size = New System.Drawing.Size(440, 23)
        Me.Label_Status.TabIndex = 38
        Me.Label_Status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_Zamknij
        '
        Me.Button_Zamknij.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zamknij.BackgroundImage = CType(resources.GetObject("Button_Zamknij.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zamknij.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zamknij.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zamknij.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Zamknij.Image = CType(resources.GetObject("Button_Zamknij.Image"), System.Drawing.Image)
        Me.Button_Zamknij.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zamknij.Location = New System.Drawing.Point(6, 69)
        Me.Button_Zamknij.Name = "Button_Zamknij"
        Me.Button_Zamknij.Size = New System.Drawing.Size(468, 93)
        Me.Button_Zamknij.TabIndex = 35
        Me.Button_Zamknij.Text = "Zamknij okno bez oczekiwania na potwierdzenie banku, licencja zostanie włączona p" & _
    "o otrzymaniu akceptacji z banku."
        Me.Button_Zamknij.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zamknij.UseVisualStyleBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(607, 772)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximumSize = New System.Drawing.Size(613, 778)
        Me.MinimumSize = New System.Drawing.Size(613, 778)
        Me.Name = "Form_PayNow"
        Me.Text = "Opłata za użytkowanie"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_Jaka_Oplata As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button_ProForma As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label_Okres_Asysty As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox_Partner As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Okres_Licencji As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Public WithEvents Button_Zaplac As System.Windows.Forms.Button
    Public WithEvents Label_Cena As System.Windows.Forms.Label
    Public WithEvents Label_Aplikacja As System.Windows.Forms.Label
    Public WithEvents Button_Zamknij As System.Windows.Forms.Button
    Public WithEvents TextBox_NIP As System.Windows.Forms.TextBox
    Public WithEvents TextBox_NazwaKNT As System.Windows.Forms.TextBox
    Public WithEvents Label_IDPlatnosci As System.Windows.Forms.Label
    Public WithEvents Label_Status As System.Windows.Forms.Label
    Public WithEvents Label_Aplikacja_Wersja As System.Windows.Forms.Label
    Public WithEvents ComboBox_Wersja As System.Windows.Forms.ComboBox
    Public WithEvents TextBox_NIP_Partnera As System.Windows.Forms.TextBox
    Public WithEvents TextBox_eMail_Partnera As System.Windows.Forms.TextBox
    Friend WithEvents Button_Faktura As System.Windows.Forms.Button
End Class
