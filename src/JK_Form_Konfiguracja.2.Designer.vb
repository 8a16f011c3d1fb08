Imports System.ComponentModel
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_Konfiguracja
    Inherits Form_Pusta

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_Form_Konfiguracja))
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.RadioButton_SQL = New System.Windows.Forms.RadioButton()
        Me.TextBox_Serwer = New System.Windows.Forms.TextBox()
        Me.RadioButton_NT = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_Pokaz_Haslo = New System.Windows.Forms.Button()
        Me.TextBox_User = New System.Windows.Forms.TextBox()
        Me.TextBox_Haslo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button_Dalej = New System.Windows.Forms.Button()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.Button_Pokaz_Haslo_Operatora = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage_Serwer = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox_HASP = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label_Baza_konfiguracyjna = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label_Baza_firmowa = New System.Windows.Forms.Label()
        Me.Label_HASP = New System.Windows.Forms.Label()
        Me.TextBox_Baza = New System.Windows.Forms.TextBox()
        Me.TextBox_Baza_KNF = New System.Windows.Forms.TextBox()
        Me.TextBox_Baza_Akronim = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage_Powiadomienia = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox_Powiadomienia = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPage_Dodatkowe = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DGV_Dodatkowe_Moduly = New System.Windows.Forms.DataGridView()
        Me.DGV_Dodatkowe_Moduly_Dzwonek = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DGV_Dodatkowe_Moduly_Modul = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dodatkowe = New System.Windows.Forms.DataGridView()
        Me.DGV_Dodatkowe_Dzwonek = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DGV_Dodatkowe_Modul = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dodatkowe_OPIS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dodatkowe_Wartosc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dodatkowe_Wart_Domyslna = New System.Windows.Forms.DataGridViewImageColumn()
        Me.TextBox_Nakladka_Haslo = New System.Windows.Forms.TextBox()
        Me.TextBox_Nakladka_Operator = New System.Windows.Forms.TextBox()
        Me.Label_Nakladka_Operator = New System.Windows.Forms.Label()
        Me.Label_Nakladka_Haslo = New System.Windows.Forms.Label()
        Me.JK_ProgressBar1 = New FenmeRia.JK_ProgressBar()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage_Serwer.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_Powiadomienia.SuspendLayout()
        Me.TabPage_Dodatkowe.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DGV_Dodatkowe_Moduly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_Dodatkowe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(22, 27)
        '
        'progressBar1
        '
        Me.progressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progressBar1.Location = New System.Drawing.Point(7, 412)
        Me.progressBar1.MarqueeAnimationSpeed = 20
        Me.progressBar1.Size = New System.Drawing.Size(458, 18)
        Me.progressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.progressBar1.TabIndex = 22
        Me.progressBar1.Visible = False
        '
        'RadioButton_SQL
        '
        Me.RadioButton_SQL.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_SQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_SQL.Location = New System.Drawing.Point(19, 72)
        Me.RadioButton_SQL.Name = "RadioButton_SQL"
        Me.RadioButton_SQL.Size = New System.Drawing.Size(118, 24)
        Me.RadioButton_SQL.TabIndex = 3
        Me.RadioButton_SQL.Text = "Autentykacja SQL"
        Me.RadioButton_SQL.UseVisualStyleBackColor = False
        '
        'TextBox_Serwer
        '
        Me.TextBox_Serwer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Serwer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Serwer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Serwer.Location = New System.Drawing.Point(116, 15)
        Me.TextBox_Serwer.Name = "TextBox_Serwer"
        Me.TextBox_Serwer.Size = New System.Drawing.Size(453, 19)
        Me.TextBox_Serwer.TabIndex = 1
        Me.TextBox_Serwer.Text = "localhost\cdn_optima"
        '
        'RadioButton_NT
        '
        Me.RadioButton_NT.AutoSize = True
        Me.RadioButton_NT.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_NT.Checked = True
        Me.RadioButton_NT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_NT.Location = New System.Drawing.Point(19, 49)
        Me.RadioButton_NT.Name = "RadioButton_NT"
        Me.RadioButton_NT.Size = New System.Drawing.Size(104, 17)
        Me.RadioButton_NT.TabIndex = 2
        Me.RadioButton_NT.TabStop = True
        Me.RadioButton_NT.Text = "Autentykacja NT"
        Me.RadioButton_NT.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(56, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Serwer : "
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button_Pokaz_Haslo)
        Me.GroupBox1.Controls.Add(Me.TextBox_User)
        Me.GroupBox1.Controls.Add(Me.TextBox_Haslo)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(9, 78)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(575, 78)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "                                "
        '
        'Button_Pokaz_Haslo
        '
        Me.Button_Pokaz_Haslo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Pokaz_Haslo.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Pokaz_Haslo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Pokaz_Haslo.Enabled = False
        Me.Button_Pokaz_Haslo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Pokaz_Haslo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Pokaz_Haslo.Image = My.Resources.Resources.Oko_Zamkniete_24x24
        Me.Button_Pokaz_Haslo.Location = New System.Drawing.Point(528, 40)
        Me.Button_Pokaz_Haslo.Name = "Button_Pokaz_Haslo"
        Me.Button_Pokaz_Haslo.Size = New System.Drawing.Size(32, 32)
        Me.Button_Pokaz_Haslo.TabIndex = 26
        Me.Button_Pokaz_Haslo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Pokaz_Haslo, "Pokaż / ukryj hasło")
        Me.Button_Pokaz_Haslo.UseVisualStyleBackColor = True
        '
        'TextBox_User
        '
        Me.TextBox_User.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_User.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_User.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_User.Location = New System.Drawing.Point(107, 19)
        Me.TextBox_User.Name = "TextBox_User"
        Me.TextBox_User.Size = New System.Drawing.Size(453, 19)
        Me.TextBox_User.TabIndex = 4
        '
        'TextBox_Haslo
        '
        Me.TextBox_Haslo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Haslo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Haslo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Haslo.Location = New System.Drawing.Point(107, 47)
        Me.TextBox_Haslo.Name = "TextBox_Haslo"
        Me.TextBox_Haslo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_Haslo.Size = New System.Drawing.Size(418, 19)
        Me.TextBox_Haslo.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Hasło : "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Użytkownik :"
        '
        'Button_Dalej
        '
        Me.Button_Dalej.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Dalej.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Dalej.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dalej.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Dalej.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Dalej.Image = My.Resources.Resources.W_PRAWO
        Me.Button_Dalej.Location = New System.Drawing.Point(476, 400)
        Me.Button_Dalej.Name = "Button_Dalej"
        Me.Button_Dalej.Size = New System.Drawing.Size(111, 37)
        Me.Button_Dalej.TabIndex = 8
        Me.Button_Dalej.Text = "Dalej"
        Me.Button_Dalej.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Dalej.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.ToolTip1.SetToolTip(Me.Button_Dalej, "Testuj połączenie")
        Me.Button_Dalej.UseVisualStyleBackColor = True
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zapisz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zapisz.Image = My.Resources.Resources.ZAPISZ_OK
        Me.Button_Zapisz.Location = New System.Drawing.Point(593, 400)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(37, 37)
        Me.Button_Zapisz.TabIndex = 9
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Zapisz, "Zapisz i zamknij")
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'Button_Pokaz_Haslo_Operatora
        '
        Me.Button_Pokaz_Haslo_Operatora.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Pokaz_Haslo_Operatora.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Pokaz_Haslo_Operatora.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Pokaz_Haslo_Operatora.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Pokaz_Haslo_Operatora.Image = My.Resources.Resources.Oko_Zamkniete_24x24
        Me.Button_Pokaz_Haslo_Operatora.Location = New System.Drawing.Point(377, 19)
        Me.Button_Pokaz_Haslo_Operatora.Name = "Button_Pokaz_Haslo_Operatora"
        Me.Button_Pokaz_Haslo_Operatora.Size = New System.Drawing.Size(32, 32)
        Me.Button_Pokaz_Haslo_Operatora.TabIndex = 27
        Me.Button_Pokaz_Haslo_Operatora.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Pokaz_Haslo_Operatora, "Pokaż / ukryj hasło")
        Me.Button_Pokaz_Haslo_Operatora.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage_Serwer)
        Me.TabControl1.Controls.Add(Me.TabPage_Powiadomienia)
        Me.TabControl1.Controls.Add(Me.TabPage_Dodatkowe)
        Me.TabControl1.Location = New System.Drawing.Point(7, 37)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(623, 357)
        Me.TabControl1.TabIndex = 24
        '
        'TabPage_Serwer
        '
        Me.TabPage_Serwer.AutoScroll = True
        Me.TabPage_Serwer.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage_Serwer.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.TabPage_Serwer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage_Serwer.Controls.Add(Me.GroupBox2)
        Me.TabPage_Serwer.Controls.Add(Me.RadioButton_SQL)
        Me.TabPage_Serwer.Controls.Add(Me.TextBox_Serwer)
        Me.TabPage_Serwer.Controls.Add(Me.GroupBox1)
        Me.TabPage_Serwer.Controls.Add(Me.RadioButton_NT)
        Me.TabPage_Serwer.Controls.Add(Me.Label1)
        Me.TabPage_Serwer.Location = New System.Drawing.Point(4, 25)
        Me.TabPage_Serwer.Name = "TabPage_Serwer"
        Me.TabPage_Serwer.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Serwer.Size = New System.Drawing.Size(615, 328)
        Me.TabPage_Serwer.TabIndex = 2
        Me.TabPage_Serwer.Text = "Serwer"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.TextBox_HASP)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label_Baza_konfiguracyjna)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox2.Controls.Add(Me.Label_Baza_firmowa)
        Me.GroupBox2.Controls.Add(Me.Label_HASP)
        Me.GroupBox2.Controls.Add(Me.TextBox_Baza)
        Me.GroupBox2.Controls.Add(Me.TextBox_Baza_KNF)
        Me.GroupBox2.Controls.Add(Me.TextBox_Baza_Akronim)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 162)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(575, 165)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        '
        'TextBox_HASP
        '
        Me.TextBox_HASP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_HASP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_HASP.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_HASP.Location = New System.Drawing.Point(216, 105)
        Me.TextBox_HASP.Name = "TextBox_HASP"
        Me.TextBox_HASP.Size = New System.Drawing.Size(353, 19)
        Me.TextBox_HASP.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(12, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(198, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Serwer SQL CommandTimeout:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_Baza_konfiguracyjna
        '
        Me.Label_Baza_konfiguracyjna.BackColor = System.Drawing.Color.Transparent
        Me.Label_Baza_konfiguracyjna.Location = New System.Drawing.Point(8, 24)
        Me.Label_Baza_konfiguracyjna.Name = "Label_Baza_konfiguracyjna"
        Me.Label_Baza_konfiguracyjna.Size = New System.Drawing.Size(115, 13)
        Me.Label_Baza_konfiguracyjna.TabIndex = 16
        Me.Label_Baza_konfiguracyjna.Text = "Baza konfiguracyjna :"
        Me.Label_Baza_konfiguracyjna.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(216, 130)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(120, 22)
        Me.NumericUpDown1.TabIndex = 9
        '
        'Label_Baza_firmowa
        '
        Me.Label_Baza_firmowa.BackColor = System.Drawing.Color.Transparent
        Me.Label_Baza_firmowa.Location = New System.Drawing.Point(9, 49)
        Me.Label_Baza_firmowa.Name = "Label_Baza_firmowa"
        Me.Label_Baza_firmowa.Size = New System.Drawing.Size(114, 13)
        Me.Label_Baza_firmowa.TabIndex = 17
        Me.Label_Baza_firmowa.Text = "Baza firmowa : "
        Me.Label_Baza_firmowa.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_HASP
        '
        Me.Label_HASP.BackColor = System.Drawing.Color.Transparent
        Me.Label_HASP.Location = New System.Drawing.Point(9, 94)
        Me.Label_HASP.Name = "Label_HASP"
        Me.Label_HASP.Size = New System.Drawing.Size(201, 30)
        Me.Label_HASP.TabIndex = 21
        Me.Label_HASP.Text = "Serwer klucza HASP (wypełnij jeżeli jest dedykowany klucz dla aplikacji)"
        Me.Label_HASP.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TextBox_Baza
        '
        Me.TextBox_Baza.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Baza.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Baza.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Baza.Location = New System.Drawing.Point(129, 44)
        Me.TextBox_Baza.Name = "TextBox_Baza"
        Me.TextBox_Baza.Size = New System.Drawing.Size(440, 19)
        Me.TextBox_Baza.TabIndex = 15
        Me.TextBox_Baza.Text = "CDN_Demo"
        '
        'TextBox_Baza_KNF
        '
        Me.TextBox_Baza_KNF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Baza_KNF.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Baza_KNF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Baza_KNF.Location = New System.Drawing.Point(129, 19)
        Me.TextBox_Baza_KNF.Name = "TextBox_Baza_KNF"
        Me.TextBox_Baza_KNF.Size = New System.Drawing.Size(440, 19)
        Me.TextBox_Baza_KNF.TabIndex = 14
        Me.TextBox_Baza_KNF.Text = "CDN_KNF_Konfiguracja"
        '
        'TextBox_Baza_Akronim
        '
        Me.TextBox_Baza_Akronim.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Baza_Akronim.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Baza_Akronim.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Baza_Akronim.Location = New System.Drawing.Point(129, 69)
        Me.TextBox_Baza_Akronim.Name = "TextBox_Baza_Akronim"
        Me.TextBox_Baza_Akronim.Size = New System.Drawing.Size(440, 19)
        Me.TextBox_Baza_Akronim.TabIndex = 18
        Me.TextBox_Baza_Akronim.Text = "Demo"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(9, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Akronim firmy : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage_Powiadomienia
        '
        Me.TabPage_Powiadomienia.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.TabPage_Powiadomienia.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage_Powiadomienia.Controls.Add(Me.Label7)
        Me.TabPage_Powiadomienia.Controls.Add(Me.TextBox_Powiadomienia)
        Me.TabPage_Powiadomienia.Controls.Add(Me.Label6)
        Me.TabPage_Powiadomienia.Location = New System.Drawing.Point(4, 25)
        Me.TabPage_Powiadomienia.Name = "TabPage_Powiadomienia"
        Me.TabPage_Powiadomienia.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Powiadomienia.Size = New System.Drawing.Size(615, 328)
        Me.TabPage_Powiadomienia.TabIndex = 5
        Me.TabPage_Powiadomienia.Text = "Powiadomienia"
        Me.TabPage_Powiadomienia.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(19, 163)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(260, 37)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Wymagane jest podanie minimum jednego adresu pocztowego!"
        '
        'TextBox_Powiadomienia
        '
        Me.TextBox_Powiadomienia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Powiadomienia.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Powiadomienia.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Powiadomienia.Location = New System.Drawing.Point(297, 15)
        Me.TextBox_Powiadomienia.Multiline = True
        Me.TextBox_Powiadomienia.Name = "TextBox_Powiadomienia"
        Me.TextBox_Powiadomienia.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_Powiadomienia.Size = New System.Drawing.Size(301, 185)
        Me.TextBox_Powiadomienia.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(19, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(260, 143)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'TabPage_Dodatkowe
        '
        Me.TabPage_Dodatkowe.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.TabPage_Dodatkowe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage_Dodatkowe.Controls.Add(Me.Button_Pokaz_Haslo_Operatora)
        Me.TabPage_Dodatkowe.Controls.Add(Me.SplitContainer1)
        Me.TabPage_Dodatkowe.Controls.Add(Me.TextBox_Nakladka_Haslo)
        Me.TabPage_Dodatkowe.Controls.Add(Me.TextBox_Nakladka_Operator)
        Me.TabPage_Dodatkowe.Controls.Add(Me.Label_Nakladka_Operator)
        Me.TabPage_Dodatkowe.Controls.Add(Me.Label_Nakladka_Haslo)
        Me.TabPage_Dodatkowe.Location = New System.Drawing.Point(4, 25)
        Me.TabPage_Dodatkowe.Name = "TabPage_Dodatkowe"
        Me.TabPage_Dodatkowe.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Dodatkowe.Size = New System.Drawing.Size(615, 328)
        Me.TabPage_Dodatkowe.TabIndex = 4
        Me.TabPage_Dodatkowe.Text = "Dodatkowe parametry"
        Me.TabPage_Dodatkowe.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 57)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV_Dodatkowe_Moduly)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGV_Dodatkowe)
        Me.SplitContainer1.Size = New System.Drawing.Size(603, 265)
        Me.SplitContainer1.SplitterDistance = 130
        Me.SplitContainer1.TabIndex = 16
        '
        'DGV_Dodatkowe_Moduly
        '
        Me.DGV_Dodatkowe_Moduly.AllowUserToAddRows = False
        Me.DGV_Dodatkowe_Moduly.AllowUserToDeleteRows = False
        Me.DGV_Dodatkowe_Moduly.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_Dodatkowe_Moduly.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Dodatkowe_Moduly.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Dodatkowe_Moduly.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DGV_Dodatkowe_Moduly.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe_Moduly.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.DGV_Dodatkowe_Moduly.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Dodatkowe_Moduly.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Dodatkowe_Moduly_Dzwonek, Me.DGV_Dodatkowe_Moduly_Modul})
        Me.DGV_Dodatkowe_Moduly.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Dodatkowe_Moduly.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Dodatkowe_Moduly.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Dodatkowe_Moduly.MultiSelect = False
        Me.DGV_Dodatkowe_Moduly.Name = "DGV_Dodatkowe_Moduly"
        Me.DGV_Dodatkowe_Moduly.ReadOnly = True
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe_Moduly.RowHeadersDefaultCellStyle = DataGridViewCellStyle21
        Me.DGV_Dodatkowe_Moduly.RowHeadersVisible = False
        Me.DGV_Dodatkowe_Moduly.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Dodatkowe_Moduly.RowsDefaultCellStyle = DataGridViewCellStyle22
        Me.DGV_Dodatkowe_Moduly.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe_Moduly.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe_Moduly.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Dodatkowe_Moduly.Size = New System.Drawing.Size(130, 265)
        Me.DGV_Dodatkowe_Moduly.TabIndex = 17
        '
        'DGV_Dodatkowe_Moduly_Dzwonek
        '
        Me.DGV_Dodatkowe_Moduly_Dzwonek.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        Me.DGV_Dodatkowe_Moduly_Dzwonek.HeaderText = " "
        Me.DGV_Dodatkowe_Moduly_Dzwonek.Name = "DGV_Dodatkowe_Moduly_Dzwonek"
        Me.DGV_Dodatkowe_Moduly_Dzwonek.ReadOnly = True
        Me.DGV_Dodatkowe_Moduly_Dzwonek.Width = 5
        '
        'DGV_Dodatkowe_Moduly_Modul
        '
        Me.DGV_Dodatkowe_Moduly_Modul.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe_Moduly_Modul.DefaultCellStyle = DataGridViewCellStyle23
        Me.DGV_Dodatkowe_Moduly_Modul.HeaderText = "Opcja"
        Me.DGV_Dodatkowe_Moduly_Modul.Name = "DGV_Dodatkowe_Moduly_Modul"
        Me.DGV_Dodatkowe_Moduly_Modul.ReadOnly = True
        '
        'DGV_Dodatkowe
        '
        Me.DGV_Dodatkowe.AllowUserToAddRows = False
        Me.DGV_Dodatkowe.AllowUserToDeleteRows = False
        Me.DGV_Dodatkowe.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_Dodatkowe.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Dodatkowe.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Dodatkowe.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DGV_Dodatkowe.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle24.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle24.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle24
        Me.DGV_Dodatkowe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Dodatkowe.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Dodatkowe_Dzwonek, Me.DGV_Dodatkowe_Modul, Me.DGV_Dodatkowe_OPIS, Me.DGV_Dodatkowe_Wartosc, Me.DGV_Dodatkowe_Wart_Domyslna})
        Me.DGV_Dodatkowe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Dodatkowe.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Dodatkowe.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Dodatkowe.MultiSelect = False
        Me.DGV_Dodatkowe.Name = "DGV_Dodatkowe"
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe.RowHeadersDefaultCellStyle = DataGridViewCellStyle25
        Me.DGV_Dodatkowe.RowHeadersVisible = False
        Me.DGV_Dodatkowe.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle26.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle26.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle26.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Dodatkowe.RowsDefaultCellStyle = DataGridViewCellStyle26
        Me.DGV_Dodatkowe.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Dodatkowe.Size = New System.Drawing.Size(469, 265)
        Me.DGV_Dodatkowe.TabIndex = 14
        '
        'DGV_Dodatkowe_Dzwonek
        '
        Me.DGV_Dodatkowe_Dzwonek.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        Me.DGV_Dodatkowe_Dzwonek.HeaderText = " "
        Me.DGV_Dodatkowe_Dzwonek.Name = "DGV_Dodatkowe_Dzwonek"
        Me.DGV_Dodatkowe_Dzwonek.Width = 5
        '
        'DGV_Dodatkowe_Modul
        '
        Me.DGV_Dodatkowe_Modul.HeaderText = "DGV_Dodatkowe_Modul"
        Me.DGV_Dodatkowe_Modul.Name = "DGV_Dodatkowe_Modul"
        Me.DGV_Dodatkowe_Modul.ReadOnly = True
        Me.DGV_Dodatkowe_Modul.Visible = False
        Me.DGV_Dodatkowe_Modul.Width = 130
        '
        'DGV_Dodatkowe_OPIS
        '
        Me.DGV_Dodatkowe_OPIS.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe_OPIS.DefaultCellStyle = DataGridViewCellStyle27
        Me.DGV_Dodatkowe_OPIS.HeaderText = "Opis"
        Me.DGV_Dodatkowe_OPIS.Name = "DGV_Dodatkowe_OPIS"
        Me.DGV_Dodatkowe_OPIS.ReadOnly = True
        '
        'DGV_Dodatkowe_Wartosc
        '
        Me.DGV_Dodatkowe_Wartosc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Dodatkowe_Wartosc.DefaultCellStyle = DataGridViewCellStyle28
        Me.DGV_Dodatkowe_Wartosc.HeaderText = "Wartość"
        Me.DGV_Dodatkowe_Wartosc.Name = "DGV_Dodatkowe_Wartosc"
        '
        'DGV_Dodatkowe_Wart_Domyslna
        '
        Me.DGV_Dodatkowe_Wart_Domyslna.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DGV_Dodatkowe_Wart_Domyslna.Description = "Rstetuj do wartości domyślnej"
        Me.DGV_Dodatkowe_Wart_Domyslna.HeaderText = " "
        Me.DGV_Dodatkowe_Wart_Domyslna.Image = My.Resources.Resources.cofnij_16x16
        Me.DGV_Dodatkowe_Wart_Domyslna.Name = "DGV_Dodatkowe_Wart_Domyslna"
        Me.DGV_Dodatkowe_Wart_Domyslna.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Dodatkowe_Wart_Domyslna.ToolTipText = "Rstetuj do wartości domyślnej"
        Me.DGV_Dodatkowe_Wart_Domyslna.Width = 24
        '
        'TextBox_Nakladka_Haslo
        '
        Me.TextBox_Nakladka_Haslo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Nakladka_Haslo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Nakladka_Haslo.Location = New System.Drawing.Point(155, 32)
        Me.TextBox_Nakladka_Haslo.Name = "TextBox_Nakladka_Haslo"
        Me.TextBox_Nakladka_Haslo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_Nakladka_Haslo.Size = New System.Drawing.Size(216, 19)
        Me.TextBox_Nakladka_Haslo.TabIndex = 11
        '
        'TextBox_Nakladka_Operator
        '
        Me.TextBox_Nakladka_Operator.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Nakladka_Operator.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Nakladka_Operator.Location = New System.Drawing.Point(155, 6)
        Me.TextBox_Nakladka_Operator.Name = "TextBox_Nakladka_Operator"
        Me.TextBox_Nakladka_Operator.Size = New System.Drawing.Size(216, 19)
        Me.TextBox_Nakladka_Operator.TabIndex = 10
        Me.TextBox_Nakladka_Operator.Text = "ADMIN"
        '
        'Label_Nakladka_Operator
        '
        Me.Label_Nakladka_Operator.AutoSize = True
        Me.Label_Nakladka_Operator.BackColor = System.Drawing.Color.Transparent
        Me.Label_Nakladka_Operator.Location = New System.Drawing.Point(3, 9)
        Me.Label_Nakladka_Operator.Name = "Label_Nakladka_Operator"
        Me.Label_Nakladka_Operator.Size = New System.Drawing.Size(110, 13)
        Me.Label_Nakladka_Operator.TabIndex = 12
        Me.Label_Nakladka_Operator.Text = "Operator dla nakładki"
        '
        'Label_Nakladka_Haslo
        '
        Me.Label_Nakladka_Haslo.AutoSize = True
        Me.Label_Nakladka_Haslo.BackColor = System.Drawing.Color.Transparent
        Me.Label_Nakladka_Haslo.Location = New System.Drawing.Point(3, 35)
        Me.Label_Nakladka_Haslo.Name = "Label_Nakladka_Haslo"
        Me.Label_Nakladka_Haslo.Size = New System.Drawing.Size(146, 13)
        Me.Label_Nakladka_Haslo.TabIndex = 13
        Me.Label_Nakladka_Haslo.Text = "Hasło operatora dla nakładki"
        '
        'JK_ProgressBar1
        '
        Me.JK_ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_ProgressBar1.BackColor = System.Drawing.Color.Transparent
        Me.JK_ProgressBar1.Location = New System.Drawing.Point(6, 406)
        Me.JK_ProgressBar1.Name = "JK_ProgressBar1"
        Me.JK_ProgressBar1.Size = New System.Drawing.Size(462, 27)
        Me.JK_ProgressBar1.TabIndex = 25
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle29
        Me.DataGridViewTextBoxColumn1.HeaderText = "Opcja"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "DGV_Dodatkowe_Modul"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Visible = False
        Me.DataGridViewTextBoxColumn2.Width = 130
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle30.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle30
        Me.DataGridViewTextBoxColumn3.HeaderText = "Opis"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 51
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle31
        Me.DataGridViewTextBoxColumn4.HeaderText = "Wartość"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Width = 70
        '
        'JK_Form_Konfiguracja
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.ClientSize = New System.Drawing.Size(637, 442)
        Me.Controls.Add(Me.JK_ProgressBar1)
        Me.Controls.Add(Me.progressBar1)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.Controls.Add(Me.Button_Dalej)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(409, 279)
        Me.Name = "JK_Form_Konfiguracja"
        Me.Tag = ""
        Me.Text = "Ustalenie parametrów początkowych"
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.Button_Dalej, 0)
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.progressBar1, 0)
        Me.Controls.SetChildIndex(Me.JK_ProgressBar1, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_Serwer.ResumeLayout(False)
        Me.TabPage_Serwer.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Powiadomienia.ResumeLayout(False)
        Me.TabPage_Powiadomienia.PerformLayout()
        Me.TabPage_Dodatkowe.ResumeLayout(False)
        Me.TabPage_Dodatkowe.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DGV_Dodatkowe_Moduly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Dodatkowe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
