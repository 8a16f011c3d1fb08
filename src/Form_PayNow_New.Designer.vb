<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_PayNow_New
    Inherits Form_Pusta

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_PayNow_New))
        Me.Button_Zaplac = New System.Windows.Forms.Button()
        Me.Label_Jaka_Oplata = New System.Windows.Forms.Label()
        Me.Label_Cena = New System.Windows.Forms.Label()
        Me.CheckBox_Akceptacja = New System.Windows.Forms.CheckBox()
        Me.Label_Aplikacja = New System.Windows.Forms.Label()
        Me.Button_ProForma = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.JK_TextBox_FV_NrLokalu = New FenmeRia.JK_TextBox()
        Me.JK_TextBox_FV_NrDomu = New FenmeRia.JK_TextBox()
        Me.JK_TextBox_NIP_Partnera = New FenmeRia.JK_TextBox()
        Me.JK_TextBox_FV_Ulica = New FenmeRia.JK_TextBox()
        Me.JK_TextBox_FV_Miejscowosc = New FenmeRia.JK_TextBox()
        Me.JK_TextBox_FV_KodPocztowy = New FenmeRia.JK_TextBox()
        Me.JK_TextBox_FV_Nazwa = New FenmeRia.JK_TextBox()
        Me.JK_TextBox_eMail_Partnera = New FenmeRia.JK_TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button_GUS = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button_Faktura = New System.Windows.Forms.Button()
        Me.Label_Okres_Licencji = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label_Aplikacja_Wersja = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_Wersja = New System.Windows.Forms.ComboBox()
        Me.PictureBox_Akceptacja = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.JK_TextBox_NIP = New FenmeRia.JK_TextBox()
        Me.JK_TextBox_NazwaKNT = New FenmeRia.JK_TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_Okres_Asysty = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label_IDPlatnosci = New System.Windows.Forms.Label()
        Me.Label_Status = New System.Windows.Forms.Label()
        Me.Button_Zamknij = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox_Akceptacja, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(88, 88)
        '
        'Button_Zaplac
        '
        Me.Button_Zaplac.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zaplac.BackgroundImage = CType(resources.GetObject("Button_Zaplac.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zaplac.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zaplac.Enabled = False
        Me.Button_Zaplac.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zaplac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Zaplac.Image = CType(resources.GetObject("Button_Zaplac.Image"), System.Drawing.Image)
        Me.Button_Zaplac.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zaplac.Location = New System.Drawing.Point(6, 474)
        Me.Button_Zaplac.Name = "Button_Zaplac"
        Me.Button_Zaplac.Size = New System.Drawing.Size(751, 74)
        Me.Button_Zaplac.TabIndex = 23
        Me.Button_Zaplac.Text = "Opłać przedłużenie asysty online"
        Me.Button_Zaplac.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zaplac.UseVisualStyleBackColor = True
        '
        'Label_Jaka_Oplata
        '
        Me.Label_Jaka_Oplata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Jaka_Oplata.BackColor = System.Drawing.Color.Transparent
        Me.Label_Jaka_Oplata.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Jaka_Oplata.Location = New System.Drawing.Point(6, 128)
        Me.Label_Jaka_Oplata.Name = "Label_Jaka_Oplata"
        Me.Label_Jaka_Oplata.Size = New System.Drawing.Size(855, 25)
        Me.Label_Jaka_Oplata.TabIndex = 24
        Me.Label_Jaka_Oplata.Text = "Opłata za przedłużenie asysty"
        Me.Label_Jaka_Oplata.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_Cena
        '
        Me.Label_Cena.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Cena.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_Cena.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Cena.Location = New System.Drawing.Point(698, 161)
        Me.Label_Cena.Name = "Label_Cena"
        Me.Label_Cena.Size = New System.Drawing.Size(108, 28)
        Me.Label_Cena.TabIndex = 25
        Me.Label_Cena.Text = "123,45"
        Me.Label_Cena.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox_Akceptacja
        '
        Me.CheckBox_Akceptacja.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_Akceptacja.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Akceptacja.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Akceptacja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CheckBox_Akceptacja.Location = New System.Drawing.Point(58, 386)
        Me.CheckBox_Akceptacja.Name = "CheckBox_Akceptacja"
        Me.CheckBox_Akceptacja.Size = New System.Drawing.Size(804, 35)
        Me.CheckBox_Akceptacja.TabIndex = 26
        Me.CheckBox_Akceptacja.Text = "Zostałem/am poinformowany/a i akceptuję brak możliwości do odstąpienia od umowy z" & _
    "awartej na odległość."
        Me.CheckBox_Akceptacja.UseVisualStyleBackColor = False
        '
        'Label_Aplikacja
        '
        Me.Label_Aplikacja.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Aplikacja.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_Aplikacja.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Aplikacja.Location = New System.Drawing.Point(130, 18)
        Me.Label_Aplikacja.Name = "Label_Aplikacja"
        Me.Label_Aplikacja.Size = New System.Drawing.Size(731, 29)
        Me.Label_Aplikacja.TabIndex = 32
        Me.Label_Aplikacja.Text = "SOLLAZO..."
        Me.Label_Aplikacja.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_ProForma
        '
        Me.Button_ProForma.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_ProForma.BackgroundImage = CType(resources.GetObject("Button_ProForma.BackgroundImage"), System.Drawing.Image)
        Me.Button_ProForma.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ProForma.Enabled = False
        Me.Button_ProForma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ProForma.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_ProForma.Image = CType(resources.GetObject("Button_ProForma.Image"), System.Drawing.Image)
        Me.Button_ProForma.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_ProForma.Location = New System.Drawing.Point(763, 474)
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
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.Button_Faktura)
        Me.GroupBox1.Controls.Add(Me.Label_Okres_Licencji)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.PictureBox_Akceptacja)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label_Okres_Asysty)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label_Cena)
        Me.GroupBox1.Controls.Add(Me.CheckBox_Akceptacja)
        Me.GroupBox1.Controls.Add(Me.Label_Jaka_Oplata)
        Me.GroupBox1.Controls.Add(Me.Button_Zaplac)
        Me.GroupBox1.Controls.Add(Me.Button_ProForma)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(12, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(868, 722)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opłata online za aplikację:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.JK_TextBox_FV_NrLokalu)
        Me.GroupBox5.Controls.Add(Me.JK_TextBox_FV_NrDomu)
        Me.GroupBox5.Controls.Add(Me.JK_TextBox_NIP_Partnera)
        Me.GroupBox5.Controls.Add(Me.JK_TextBox_FV_Ulica)
        Me.GroupBox5.Controls.Add(Me.JK_TextBox_FV_Miejscowosc)
        Me.GroupBox5.Controls.Add(Me.JK_TextBox_FV_KodPocztowy)
        Me.GroupBox5.Controls.Add(Me.JK_TextBox_FV_Nazwa)
        Me.GroupBox5.Controls.Add(Me.JK_TextBox_eMail_Partnera)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.Button_GUS)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Location = New System.Drawing.Point(0, 270)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(868, 104)
        Me.GroupBox5.TabIndex = 56
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Dane do faktury (nabywca / płatnik):"
        '
        'JK_TextBox_FV_NrLokalu
        '
        Me.JK_TextBox_FV_NrLokalu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_FV_NrLokalu.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_FV_NrLokalu.Location = New System.Drawing.Point(770, 81)
        Me.JK_TextBox_FV_NrLokalu.MultiLine = False
        Me.JK_TextBox_FV_NrLokalu.Name = "JK_TextBox_FV_NrLokalu"
        Me.JK_TextBox_FV_NrLokalu.ScrollBars_Horizontal = False
        Me.JK_TextBox_FV_NrLokalu.Size = New System.Drawing.Size(91, 21)
        Me.JK_TextBox_FV_NrLokalu.TabIndex = 79
        Me.JK_TextBox_FV_NrLokalu.Validated_PictureBox_Visible = False
        Me.JK_TextBox_FV_NrLokalu.Text_Typ_Email = False
        Me.JK_TextBox_FV_NrLokalu.Czy_Wartosc_Wymagana = False
        Me.JK_TextBox_FV_NrLokalu.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_FV_NrLokalu.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'JK_TextBox_FV_NrDomu
        '
        Me.JK_TextBox_FV_NrDomu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_FV_NrDomu.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_FV_NrDomu.Location = New System.Drawing.Point(654, 81)
        Me.JK_TextBox_FV_NrDomu.MultiLine = False
        Me.JK_TextBox_FV_NrDomu.Name = "JK_TextBox_FV_NrDomu"
        Me.JK_TextBox_FV_NrDomu.ScrollBars_Horizontal = False
        Me.JK_TextBox_FV_NrDomu.Size = New System.Drawing.Size(92, 21)
        Me.JK_TextBox_FV_NrDomu.TabIndex = 78
        Me.JK_TextBox_FV_NrDomu.Validated_PictureBox_Visible = False
        Me.JK_TextBox_FV_NrDomu.Text_Typ_Email = False
        Me.JK_TextBox_FV_NrDomu.Czy_Wartosc_Wymagana = False
        Me.JK_TextBox_FV_NrDomu.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_FV_NrDomu.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'JK_TextBox_NIP_Partnera
        '
        Me.JK_TextBox_NIP_Partnera.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_NIP_Partnera.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_NIP_Partnera.Location = New System.Drawing.Point(58, 26)
        Me.JK_TextBox_NIP_Partnera.MultiLine = False
        Me.JK_TextBox_NIP_Partnera.Name = "JK_TextBox_NIP_Partnera"
        Me.JK_TextBox_NIP_Partnera.ScrollBars_Horizontal = False
        Me.JK_TextBox_NIP_Partnera.Size = New System.Drawing.Size(173, 21)
        Me.JK_TextBox_NIP_Partnera.TabIndex = 77
        Me.JK_TextBox_NIP_Partnera.Validated_PictureBox_Visible = True
        Me.JK_TextBox_NIP_Partnera.Text_Typ_Email = False
        Me.JK_TextBox_NIP_Partnera.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_NIP_Partnera.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_NIP_Partnera.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'JK_TextBox_FV_Ulica
        '
        Me.JK_TextBox_FV_Ulica.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_FV_Ulica.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_FV_Ulica.Location = New System.Drawing.Point(402, 81)
        Me.JK_TextBox_FV_Ulica.MultiLine = False
        Me.JK_TextBox_FV_Ulica.Name = "JK_TextBox_FV_Ulica"
        Me.JK_TextBox_FV_Ulica.ScrollBars_Horizontal = False
        Me.JK_TextBox_FV_Ulica.Size = New System.Drawing.Size(246, 21)
        Me.JK_TextBox_FV_Ulica.TabIndex = 76
        Me.JK_TextBox_FV_Ulica.Validated_PictureBox_Visible = True
        Me.JK_TextBox_FV_Ulica.Text_Typ_Email = False
        Me.JK_TextBox_FV_Ulica.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_FV_Ulica.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_FV_Ulica.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'JK_TextBox_FV_Miejscowosc
        '
        Me.JK_TextBox_FV_Miejscowosc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_FV_Miejscowosc.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_FV_Miejscowosc.Location = New System.Drawing.Point(609, 58)
        Me.JK_TextBox_FV_Miejscowosc.MultiLine = False
        Me.JK_TextBox_FV_Miejscowosc.Name = "JK_TextBox_FV_Miejscowosc"
        Me.JK_TextBox_FV_Miejscowosc.ScrollBars_Horizontal = False
        Me.JK_TextBox_FV_Miejscowosc.Size = New System.Drawing.Size(252, 21)
        Me.JK_TextBox_FV_Miejscowosc.TabIndex = 75
        Me.JK_TextBox_FV_Miejscowosc.Validated_PictureBox_Visible = True
        Me.JK_TextBox_FV_Miejscowosc.Text_Typ_Email = False
        Me.JK_TextBox_FV_Miejscowosc.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_FV_Miejscowosc.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_FV_Miejscowosc.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'JK_TextBox_FV_KodPocztowy
        '
        Me.JK_TextBox_FV_KodPocztowy.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_FV_KodPocztowy.Location = New System.Drawing.Point(402, 58)
        Me.JK_TextBox_FV_KodPocztowy.MultiLine = False
        Me.JK_TextBox_FV_KodPocztowy.Name = "JK_TextBox_FV_KodPocztowy"
        Me.JK_TextBox_FV_KodPocztowy.ScrollBars_Horizontal = False
        Me.JK_TextBox_FV_KodPocztowy.Size = New System.Drawing.Size(125, 21)
        Me.JK_TextBox_FV_KodPocztowy.TabIndex = 74
        Me.JK_TextBox_FV_KodPocztowy.Validated_PictureBox_Visible = True
        Me.JK_TextBox_FV_KodPocztowy.Text_Typ_Email = False
        Me.JK_TextBox_FV_KodPocztowy.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_FV_KodPocztowy.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_FV_KodPocztowy.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'JK_TextBox_FV_Nazwa
        '
        Me.JK_TextBox_FV_Nazwa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_FV_Nazwa.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_FV_Nazwa.Location = New System.Drawing.Point(402, 14)
        Me.JK_TextBox_FV_Nazwa.MultiLine = True
        Me.JK_TextBox_FV_Nazwa.Name = "JK_TextBox_FV_Nazwa"
        Me.JK_TextBox_FV_Nazwa.ScrollBars_Horizontal = False
        Me.JK_TextBox_FV_Nazwa.Size = New System.Drawing.Size(459, 42)
        Me.JK_TextBox_FV_Nazwa.TabIndex = 73
        Me.JK_TextBox_FV_Nazwa.Validated_PictureBox_Visible = True
        Me.JK_TextBox_FV_Nazwa.Text_Typ_Email = False
        Me.JK_TextBox_FV_Nazwa.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_FV_Nazwa.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_FV_Nazwa.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'JK_TextBox_eMail_Partnera
        '
        Me.JK_TextBox_eMail_Partnera.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_eMail_Partnera.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_eMail_Partnera.Location = New System.Drawing.Point(58, 58)
        Me.JK_TextBox_eMail_Partnera.MultiLine = False
        Me.JK_TextBox_eMail_Partnera.Name = "JK_TextBox_eMail_Partnera"
        Me.JK_TextBox_eMail_Partnera.ScrollBars_Horizontal = False
        Me.JK_TextBox_eMail_Partnera.Size = New System.Drawing.Size(256, 21)
        Me.JK_TextBox_eMail_Partnera.TabIndex = 71
        Me.JK_TextBox_eMail_Partnera.Validated_PictureBox_Visible = True
        Me.JK_TextBox_eMail_Partnera.Text_Typ_Email = True
        Me.JK_TextBox_eMail_Partnera.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_eMail_Partnera.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_eMail_Partnera.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(752, 85)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(12, 13)
        Me.Label16.TabIndex = 70
        Me.Label16.Text = "/"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(364, 85)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 13)
        Me.Label15.TabIndex = 67
        Me.Label15.Text = "ulica:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(533, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(70, 13)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "miejscowość:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(320, 62)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 13)
        Me.Label13.TabIndex = 65
        Me.Label13.Text = "kod pocztowy:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_GUS
        '
        Me.Button_GUS.BackgroundImage = CType(resources.GetObject("Button_GUS.BackgroundImage"), System.Drawing.Image)
        Me.Button_GUS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_GUS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_GUS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_GUS.Image = My.Resources.GUS_24x24
        Me.Button_GUS.Location = New System.Drawing.Point(237, 15)
        Me.Button_GUS.Name = "Button_GUS"
        Me.Button_GUS.Size = New System.Drawing.Size(32, 32)
        Me.Button_GUS.TabIndex = 57
        Me.Button_GUS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Button_GUS, "Odczytaj dane z GUS")
        Me.Button_GUS.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(353, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 13)
        Me.Label12.TabIndex = 57
        Me.Label12.Text = "Nazwa:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(18, 33)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 13)
        Me.Label11.TabIndex = 59
        Me.Label11.Text = "NIP:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(18, 62)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 13)
        Me.Label10.TabIndex = 55
        Me.Label10.Text = "email:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_Faktura
        '
        Me.Button_Faktura.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Faktura.BackgroundImage = CType(resources.GetObject("Button_Faktura.BackgroundImage"), System.Drawing.Image)
        Me.Button_Faktura.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Faktura.Enabled = False
        Me.Button_Faktura.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Faktura.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Faktura.Image = CType(resources.GetObject("Button_Faktura.Image"), System.Drawing.Image)
        Me.Button_Faktura.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_Faktura.Location = New System.Drawing.Point(763, 621)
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
        Me.Label_Okres_Licencji.Location = New System.Drawing.Point(9, 164)
        Me.Label_Okres_Licencji.Name = "Label_Okres_Licencji"
        Me.Label_Okres_Licencji.Size = New System.Drawing.Size(205, 21)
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
        Me.GroupBox4.Size = New System.Drawing.Size(868, 119)
        Me.GroupBox4.TabIndex = 53
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Opłata online za aplikację:"
        '
        'Label9
        '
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
        Me.Label_Aplikacja_Wersja.Size = New System.Drawing.Size(731, 29)
        Me.Label_Aplikacja_Wersja.TabIndex = 48
        Me.Label_Aplikacja_Wersja.Text = "STANDARD"
        Me.Label_Aplikacja_Wersja.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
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
        Me.ComboBox_Wersja.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Wersja.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Wersja.DropDownWidth = 448
        Me.ComboBox_Wersja.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Wersja.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ComboBox_Wersja.FormattingEnabled = True
        Me.ComboBox_Wersja.Location = New System.Drawing.Point(130, 82)
        Me.ComboBox_Wersja.Name = "ComboBox_Wersja"
        Me.ComboBox_Wersja.Size = New System.Drawing.Size(731, 22)
        Me.ComboBox_Wersja.Sorted = True
        Me.ComboBox_Wersja.TabIndex = 49
        Me.ComboBox_Wersja.Visible = False
        '
        'PictureBox_Akceptacja
        '
        Me.PictureBox_Akceptacja.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox_Akceptacja.Location = New System.Drawing.Point(27, 393)
        Me.PictureBox_Akceptacja.Name = "PictureBox_Akceptacja"
        Me.PictureBox_Akceptacja.Size = New System.Drawing.Size(25, 22)
        Me.PictureBox_Akceptacja.TabIndex = 43
        Me.PictureBox_Akceptacja.TabStop = False
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(6, 424)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(856, 47)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = resources.GetString("Label8.Text")
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(641, 169)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "cena:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.JK_TextBox_NIP)
        Me.GroupBox3.Controls.Add(Me.JK_TextBox_NazwaKNT)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 192)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(868, 86)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Licencja dla:"
        '
        'JK_TextBox_NIP
        '
        Me.JK_TextBox_NIP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_NIP.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_NIP.Location = New System.Drawing.Point(149, 55)
        Me.JK_TextBox_NIP.MultiLine = False
        Me.JK_TextBox_NIP.Name = "JK_TextBox_NIP"
        Me.JK_TextBox_NIP.ScrollBars_Horizontal = False
        Me.JK_TextBox_NIP.Size = New System.Drawing.Size(712, 21)
        Me.JK_TextBox_NIP.TabIndex = 72
        Me.JK_TextBox_NIP.Validated_PictureBox_Visible = True
        Me.JK_TextBox_NIP.Text_Typ_Email = False
        Me.JK_TextBox_NIP.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_NIP.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_NIP.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'JK_TextBox_NazwaKNT
        '
        Me.JK_TextBox_NazwaKNT.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_NazwaKNT.Location = New System.Drawing.Point(149, 12)
        Me.JK_TextBox_NazwaKNT.MultiLine = True
        Me.JK_TextBox_NazwaKNT.Name = "JK_TextBox_NazwaKNT"
        Me.JK_TextBox_NazwaKNT.ScrollBars_Horizontal = False
        Me.JK_TextBox_NazwaKNT.Size = New System.Drawing.Size(712, 42)
        Me.JK_TextBox_NazwaKNT.TabIndex = 57
        Me.JK_TextBox_NazwaKNT.Validated_PictureBox_Visible = True
        Me.JK_TextBox_NazwaKNT.Text_Typ_Email = False
        Me.JK_TextBox_NazwaKNT.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_NazwaKNT.Text_ForeColor = System.Drawing.SystemColors.WindowText
        Me.JK_TextBox_NazwaKNT.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(44, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 52)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Nazwa do licencji:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NIP do licencji:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(812, 161)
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
        Me.Label_Okres_Asysty.Location = New System.Drawing.Point(220, 165)
        Me.Label_Okres_Asysty.Name = "Label_Okres_Asysty"
        Me.Label_Okres_Asysty.Size = New System.Drawing.Size(214, 19)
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
        Me.GroupBox2.Size = New System.Drawing.Size(868, 170)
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
        Me.Label_IDPlatnosci.Size = New System.Drawing.Size(723, 23)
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
        Me.Label_Status.Size = New System.Drawing.Size(723, 23)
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
        Me.Button_Zamknij.Size = New System.Drawing.Size(751, 93)
        Me.Button_Zamknij.TabIndex = 35
        Me.Button_Zamknij.Text = "Zamknij okno bez oczekiwania na potwierdzenie banku, licencja zostanie włączona p" & _
    "o otrzymaniu akceptacji z banku."
        Me.Button_Zamknij.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zamknij.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.ToolTipTitle = "Oczytaj dane z GUS"
        '
        'Form_PayNow_New
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 772)
        Me.Controls.Add(Me.GroupBox1)
        Me.MinimumSize = New System.Drawing.Size(896, 778)
        Me.Name = "Form_PayNow_New"
        Me.Text = "Opłata za użytkowanie"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.PictureBox_Akceptacja, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_Jaka_Oplata As System.Windows.Forms.Label
    Friend WithEvents CheckBox_Akceptacja As System.Windows.Forms.CheckBox
    Friend WithEvents Button_ProForma As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label_Okres_Asysty As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox_Akceptacja As PictureBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label_Okres_Licencji As Label
    Friend WithEvents Label10 As Label
    Public WithEvents Button_Zaplac As Button
    Public WithEvents Label_Cena As Label
    Public WithEvents Label_Aplikacja As Label
    Public WithEvents Button_Zamknij As Button
    Public WithEvents Label_IDPlatnosci As Label
    Public WithEvents Label_Status As Label
    Public WithEvents Label_Aplikacja_Wersja As Label
    Public WithEvents ComboBox_Wersja As ComboBox
    Friend WithEvents Button_Faktura As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Button_GUS As Button
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents JK_TextBox_eMail_Partnera As JK_TextBox
    Friend WithEvents JK_TextBox_NazwaKNT As JK_TextBox
    Friend WithEvents JK_TextBox_FV_Miejscowosc As JK_TextBox
    Friend WithEvents JK_TextBox_FV_KodPocztowy As JK_TextBox
    Friend WithEvents JK_TextBox_FV_Nazwa As JK_TextBox
    Friend WithEvents JK_TextBox_NIP As JK_TextBox
    Friend WithEvents JK_TextBox_FV_Ulica As JK_TextBox
    Friend WithEvents JK_TextBox_FV_NrLokalu As JK_TextBox
    Friend WithEvents JK_TextBox_FV_NrDomu As JK_TextBox
    Friend WithEvents JK_TextBox_NIP_Partnera As JK_TextBox
End Class
