<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_JK_DGV_Cfg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_JK_DGV_Cfg))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.RB_ZawartoscKolumnySQL = New System.Windows.Forms.RadioButton()
        Me.GB_ZawartoscKolumnySQL = New System.Windows.Forms.GroupBox()
        Me.TextBox_ZawartoscKolumnySQL = New System.Windows.Forms.TextBox()
        Me.RB_ZawartoscKolumnyPoleObiektu = New System.Windows.Forms.RadioButton()
        Me.GB_ZawartoscKolumnyPoleObiektu = New System.Windows.Forms.GroupBox()
        Me.Button_ZawartoscKolumnyPoleObiektu = New System.Windows.Forms.Button()
        Me.Label_ZawartoscKolumnyPoleObiektu = New System.Windows.Forms.Label()
        Me.CheckBox_Kolumna_Widoczna = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Glowny_Index = New System.Windows.Forms.CheckBox()
        Me.Button_Opcje_Zapisz = New System.Windows.Forms.Button()
        Me.DGV_Jezyk_Opcje = New System.Windows.Forms.DataGridView()
        Me.DGV_Jezyk_Opcje_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Jezyk_Opcje_Opis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Jezyk_Opcje_Wartosc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Jezyk_Wartosc_Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ListView_Lista_Opcji = New System.Windows.Forms.ListView()
        Me.Button_Usun = New System.Windows.Forms.Button()
        Me.Button_Dodaj = New System.Windows.Forms.Button()
        Me.CheckBox_Anchor_Left = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox_Anchor_Bottom = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Anchor_Top = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Anchor_Right = New System.Windows.Forms.CheckBox()
        Me.TextBox_ZawartoscSQLfrom = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown_Gora = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Lewa = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Szerokosc = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Wysokosc = New System.Windows.Forms.NumericUpDown()
        Me.TextBox_ZawartoscSQLwhere = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GR_ZawartoscSQL = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label_Dzialanie_Dodaj = New System.Windows.Forms.Label()
        Me.Button_Dzialanie_Dodaj = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TextBox_SQL_TylkoPodglad = New System.Windows.Forms.TextBox()
        Me.Button_Dzialanie_Edytuj = New System.Windows.Forms.Button()
        Me.Label_Dzialanie_Edytuj = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Button_Opcje_Zapisz_Kolor = New System.Windows.Forms.Button()
        Me.CheckBox_Podkreslenie = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Kursywa = New System.Windows.Forms.CheckBox()
        Me.Button_KolorTla = New System.Windows.Forms.Button()
        Me.Button_KolorLiter = New System.Windows.Forms.Button()
        Me.CheckBox_Przekreslenie = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Pogrubienie = New System.Windows.Forms.CheckBox()
        Me.TextBox_Zawartosc_Koloru = New System.Windows.Forms.TextBox()
        Me.ListView_Lista_Kolorow = New System.Windows.Forms.ListView()
        Me.Button_Usun_Kolor = New System.Windows.Forms.Button()
        Me.Button_Dodaj_Kolor = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox_nadrzedny = New System.Windows.Forms.GroupBox()
        Me.RB_nadrzednySQL = New System.Windows.Forms.RadioButton()
        Me.RB_nadrzednyObiekt = New System.Windows.Forms.RadioButton()
        Me.GR_nadrzednyObiekt = New System.Windows.Forms.GroupBox()
        Me.Button_nadrzednyObiekt = New System.Windows.Forms.Button()
        Me.Label_nadrzednyObiekt = New System.Windows.Forms.Label()
        Me.GR_nadrzednySQL = New System.Windows.Forms.GroupBox()
        Me.Button_nadrzednyPole = New System.Windows.Forms.Button()
        Me.Label_nadrzednyPole = New System.Windows.Forms.Label()
        Me.RB_ZawartoscSQL = New System.Windows.Forms.RadioButton()
        Me.RB_ZawartoscObiekt = New System.Windows.Forms.RadioButton()
        Me.GR_ZawartoscObiekt = New System.Windows.Forms.GroupBox()
        Me.Button_ZawartoscObiekt = New System.Windows.Forms.Button()
        Me.Label_ZawartoscObiekt = New System.Windows.Forms.Label()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GB_ZawartoscKolumnySQL.SuspendLayout()
        Me.GB_ZawartoscKolumnyPoleObiektu.SuspendLayout()
        CType(Me.DGV_Jezyk_Opcje, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NumericUpDown_Gora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Lewa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Szerokosc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Wysokosc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GR_ZawartoscSQL.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox_nadrzedny.SuspendLayout()
        Me.GR_nadrzednyObiekt.SuspendLayout()
        Me.GR_nadrzednySQL.SuspendLayout()
        Me.GR_ZawartoscObiekt.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(176, 176)
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Image = My.Resources.Resources.ZAPISZ_OK
        Me.Button_Zapisz.Location = New System.Drawing.Point(561, 590)
        Me.Button_Zapisz.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(91, 43)
        Me.Button_Zapisz.TabIndex = 117
        Me.Button_Zapisz.Text = "Zapisz"
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.GroupBox13)
        Me.GroupBox1.Controls.Add(Me.CheckBox_Kolumna_Widoczna)
        Me.GroupBox1.Controls.Add(Me.CheckBox_Glowny_Index)
        Me.GroupBox1.Controls.Add(Me.Button_Opcje_Zapisz)
        Me.GroupBox1.Controls.Add(Me.DGV_Jezyk_Opcje)
        Me.GroupBox1.Controls.Add(Me.ListView_Lista_Opcji)
        Me.GroupBox1.Controls.Add(Me.Button_Usun)
        Me.GroupBox1.Controls.Add(Me.Button_Dodaj)
        Me.GroupBox1.Location = New System.Drawing.Point(267, 33)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(268, 600)
        Me.GroupBox1.TabIndex = 119
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Kolumny grida"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.RB_ZawartoscKolumnySQL)
        Me.GroupBox13.Controls.Add(Me.GB_ZawartoscKolumnySQL)
        Me.GroupBox13.Controls.Add(Me.RB_ZawartoscKolumnyPoleObiektu)
        Me.GroupBox13.Controls.Add(Me.GB_ZawartoscKolumnyPoleObiektu)
        Me.GroupBox13.Enabled = False
        Me.GroupBox13.Location = New System.Drawing.Point(0, 358)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(268, 186)
        Me.GroupBox13.TabIndex = 154
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Zawartość kolumny:"
        '
        'RB_ZawartoscKolumnySQL
        '
        Me.RB_ZawartoscKolumnySQL.AutoSize = True
        Me.RB_ZawartoscKolumnySQL.Checked = True
        Me.RB_ZawartoscKolumnySQL.Location = New System.Drawing.Point(12, 75)
        Me.RB_ZawartoscKolumnySQL.Name = "RB_ZawartoscKolumnySQL"
        Me.RB_ZawartoscKolumnySQL.Size = New System.Drawing.Size(94, 17)
        Me.RB_ZawartoscKolumnySQL.TabIndex = 154
        Me.RB_ZawartoscKolumnySQL.TabStop = True
        Me.RB_ZawartoscKolumnySQL.Text = "zapytanie SQL"
        Me.RB_ZawartoscKolumnySQL.UseVisualStyleBackColor = True
        '
        'GB_ZawartoscKolumnySQL
        '
        Me.GB_ZawartoscKolumnySQL.Controls.Add(Me.TextBox_ZawartoscKolumnySQL)
        Me.GB_ZawartoscKolumnySQL.Location = New System.Drawing.Point(0, 78)
        Me.GB_ZawartoscKolumnySQL.Name = "GB_ZawartoscKolumnySQL"
        Me.GB_ZawartoscKolumnySQL.Size = New System.Drawing.Size(268, 108)
        Me.GB_ZawartoscKolumnySQL.TabIndex = 156
        Me.GB_ZawartoscKolumnySQL.TabStop = False
        '
        'TextBox_ZawartoscKolumnySQL
        '
        Me.TextBox_ZawartoscKolumnySQL.Location = New System.Drawing.Point(6, 16)
        Me.TextBox_ZawartoscKolumnySQL.Multiline = True
        Me.TextBox_ZawartoscKolumnySQL.Name = "TextBox_ZawartoscKolumnySQL"
        Me.TextBox_ZawartoscKolumnySQL.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_ZawartoscKolumnySQL.Size = New System.Drawing.Size(254, 85)
        Me.TextBox_ZawartoscKolumnySQL.TabIndex = 133
        '
        'RB_ZawartoscKolumnyPoleObiektu
        '
        Me.RB_ZawartoscKolumnyPoleObiektu.AutoSize = True
        Me.RB_ZawartoscKolumnyPoleObiektu.Location = New System.Drawing.Point(12, 18)
        Me.RB_ZawartoscKolumnyPoleObiektu.Name = "RB_ZawartoscKolumnyPoleObiektu"
        Me.RB_ZawartoscKolumnyPoleObiektu.Size = New System.Drawing.Size(45, 17)
        Me.RB_ZawartoscKolumnyPoleObiektu.TabIndex = 155
        Me.RB_ZawartoscKolumnyPoleObiektu.Text = "pole"
        Me.RB_ZawartoscKolumnyPoleObiektu.UseVisualStyleBackColor = True
        '
        'GB_ZawartoscKolumnyPoleObiektu
        '
        Me.GB_ZawartoscKolumnyPoleObiektu.Controls.Add(Me.Button_ZawartoscKolumnyPoleObiektu)
        Me.GB_ZawartoscKolumnyPoleObiektu.Controls.Add(Me.Label_ZawartoscKolumnyPoleObiektu)
        Me.GB_ZawartoscKolumnyPoleObiektu.Enabled = False
        Me.GB_ZawartoscKolumnyPoleObiektu.Location = New System.Drawing.Point(0, 19)
        Me.GB_ZawartoscKolumnyPoleObiektu.Name = "GB_ZawartoscKolumnyPoleObiektu"
        Me.GB_ZawartoscKolumnyPoleObiektu.Size = New System.Drawing.Size(268, 63)
        Me.GB_ZawartoscKolumnyPoleObiektu.TabIndex = 155
        Me.GB_ZawartoscKolumnyPoleObiektu.TabStop = False
        '
        'Button_ZawartoscKolumnyPoleObiektu
        '
        Me.Button_ZawartoscKolumnyPoleObiektu.BackgroundImage = CType(resources.GetObject("Button_ZawartoscKolumnyPoleObiektu.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZawartoscKolumnyPoleObiektu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZawartoscKolumnyPoleObiektu.Location = New System.Drawing.Point(6, 23)
        Me.Button_ZawartoscKolumnyPoleObiektu.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_ZawartoscKolumnyPoleObiektu.Name = "Button_ZawartoscKolumnyPoleObiektu"
        Me.Button_ZawartoscKolumnyPoleObiektu.Size = New System.Drawing.Size(63, 23)
        Me.Button_ZawartoscKolumnyPoleObiektu.TabIndex = 152
        Me.Button_ZawartoscKolumnyPoleObiektu.Text = "Kolumna"
        Me.Button_ZawartoscKolumnyPoleObiektu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_ZawartoscKolumnyPoleObiektu.UseVisualStyleBackColor = True
        '
        'Label_ZawartoscKolumnyPoleObiektu
        '
        Me.Label_ZawartoscKolumnyPoleObiektu.BackColor = System.Drawing.Color.Transparent
        Me.Label_ZawartoscKolumnyPoleObiektu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_ZawartoscKolumnyPoleObiektu.Location = New System.Drawing.Point(72, 23)
        Me.Label_ZawartoscKolumnyPoleObiektu.Name = "Label_ZawartoscKolumnyPoleObiektu"
        Me.Label_ZawartoscKolumnyPoleObiektu.Size = New System.Drawing.Size(188, 23)
        Me.Label_ZawartoscKolumnyPoleObiektu.TabIndex = 153
        Me.Label_ZawartoscKolumnyPoleObiektu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox_Kolumna_Widoczna
        '
        Me.CheckBox_Kolumna_Widoczna.AutoSize = True
        Me.CheckBox_Kolumna_Widoczna.Checked = True
        Me.CheckBox_Kolumna_Widoczna.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Kolumna_Widoczna.Enabled = False
        Me.CheckBox_Kolumna_Widoczna.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Kolumna_Widoczna.Location = New System.Drawing.Point(6, 550)
        Me.CheckBox_Kolumna_Widoczna.Name = "CheckBox_Kolumna_Widoczna"
        Me.CheckBox_Kolumna_Widoczna.Size = New System.Drawing.Size(112, 17)
        Me.CheckBox_Kolumna_Widoczna.TabIndex = 135
        Me.CheckBox_Kolumna_Widoczna.Text = "Kolumna widoczna"
        Me.CheckBox_Kolumna_Widoczna.UseVisualStyleBackColor = True
        '
        'CheckBox_Glowny_Index
        '
        Me.CheckBox_Glowny_Index.AutoSize = True
        Me.CheckBox_Glowny_Index.Enabled = False
        Me.CheckBox_Glowny_Index.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Glowny_Index.Location = New System.Drawing.Point(6, 571)
        Me.CheckBox_Glowny_Index.Name = "CheckBox_Glowny_Index"
        Me.CheckBox_Glowny_Index.Size = New System.Drawing.Size(212, 17)
        Me.CheckBox_Glowny_Index.TabIndex = 134
        Me.CheckBox_Glowny_Index.Text = "Kolumna powiązana z nad/pod rzędnym"
        Me.CheckBox_Glowny_Index.UseVisualStyleBackColor = True
        '
        'Button_Opcje_Zapisz
        '
        Me.Button_Opcje_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Opcje_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Opcje_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Opcje_Zapisz.Enabled = False
        Me.Button_Opcje_Zapisz.Image = My.Resources.Resources.ZAPISZ_OK_16x16
        Me.Button_Opcje_Zapisz.Location = New System.Drawing.Point(230, 277)
        Me.Button_Opcje_Zapisz.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Opcje_Zapisz.Name = "Button_Opcje_Zapisz"
        Me.Button_Opcje_Zapisz.Size = New System.Drawing.Size(30, 30)
        Me.Button_Opcje_Zapisz.TabIndex = 132
        Me.Button_Opcje_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Opcje_Zapisz.UseVisualStyleBackColor = True
        '
        'DGV_Jezyk_Opcje
        '
        Me.DGV_Jezyk_Opcje.AccessibleName = ""
        Me.DGV_Jezyk_Opcje.AllowUserToAddRows = False
        Me.DGV_Jezyk_Opcje.AllowUserToDeleteRows = False
        Me.DGV_Jezyk_Opcje.AllowUserToResizeColumns = False
        Me.DGV_Jezyk_Opcje.AllowUserToResizeRows = False
        Me.DGV_Jezyk_Opcje.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Jezyk_Opcje.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV_Jezyk_Opcje.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Jezyk_Opcje.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_Jezyk_Opcje.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Jezyk_Opcje.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Jezyk_Opcje_ID, Me.DGV_Jezyk_Opcje_Opis, Me.DGV_Jezyk_Opcje_Wartosc, Me.DGV_Jezyk_Wartosc_Status})
        Me.DGV_Jezyk_Opcje.EnableHeadersVisualStyles = False
        Me.DGV_Jezyk_Opcje.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Jezyk_Opcje.Location = New System.Drawing.Point(7, 241)
        Me.DGV_Jezyk_Opcje.Margin = New System.Windows.Forms.Padding(0)
        Me.DGV_Jezyk_Opcje.MultiSelect = False
        Me.DGV_Jezyk_Opcje.Name = "DGV_Jezyk_Opcje"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Jezyk_Opcje.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_Jezyk_Opcje.RowHeadersVisible = False
        Me.DGV_Jezyk_Opcje.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Jezyk_Opcje.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.SandyBrown
        Me.DGV_Jezyk_Opcje.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Jezyk_Opcje.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Jezyk_Opcje.Size = New System.Drawing.Size(217, 111)
        Me.DGV_Jezyk_Opcje.TabIndex = 131
        '
        'DGV_Jezyk_Opcje_ID
        '
        Me.DGV_Jezyk_Opcje_ID.DataPropertyName = "H_Jezyk_KOD"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Jezyk_Opcje_ID.DefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_Jezyk_Opcje_ID.HeaderText = "ID"
        Me.DGV_Jezyk_Opcje_ID.Name = "DGV_Jezyk_Opcje_ID"
        Me.DGV_Jezyk_Opcje_ID.Visible = False
        Me.DGV_Jezyk_Opcje_ID.Width = 42
        '
        'DGV_Jezyk_Opcje_Opis
        '
        Me.DGV_Jezyk_Opcje_Opis.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DGV_Jezyk_Opcje_Opis.DataPropertyName = "H_Jezyk_Opis"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Jezyk_Opcje_Opis.DefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_Jezyk_Opcje_Opis.HeaderText = "Język"
        Me.DGV_Jezyk_Opcje_Opis.Name = "DGV_Jezyk_Opcje_Opis"
        Me.DGV_Jezyk_Opcje_Opis.ReadOnly = True
        Me.DGV_Jezyk_Opcje_Opis.Width = 58
        '
        'DGV_Jezyk_Opcje_Wartosc
        '
        Me.DGV_Jezyk_Opcje_Wartosc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Jezyk_Opcje_Wartosc.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGV_Jezyk_Opcje_Wartosc.HeaderText = "Opis"
        Me.DGV_Jezyk_Opcje_Wartosc.Name = "DGV_Jezyk_Opcje_Wartosc"
        Me.DGV_Jezyk_Opcje_Wartosc.Width = 52
        '
        'DGV_Jezyk_Wartosc_Status
        '
        Me.DGV_Jezyk_Wartosc_Status.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Jezyk_Wartosc_Status.DefaultCellStyle = DataGridViewCellStyle6
        Me.DGV_Jezyk_Wartosc_Status.HeaderText = "Opis status"
        Me.DGV_Jezyk_Wartosc_Status.Name = "DGV_Jezyk_Wartosc_Status"
        Me.DGV_Jezyk_Wartosc_Status.Width = 83
        '
        'ListView_Lista_Opcji
        '
        Me.ListView_Lista_Opcji.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView_Lista_Opcji.HideSelection = False
        Me.ListView_Lista_Opcji.Location = New System.Drawing.Point(7, 19)
        Me.ListView_Lista_Opcji.Name = "ListView_Lista_Opcji"
        Me.ListView_Lista_Opcji.Size = New System.Drawing.Size(217, 219)
        Me.ListView_Lista_Opcji.TabIndex = 126
        Me.ListView_Lista_Opcji.UseCompatibleStateImageBehavior = False
        Me.ListView_Lista_Opcji.View = System.Windows.Forms.View.List
        '
        'Button_Usun
        '
        Me.Button_Usun.BackgroundImage = CType(resources.GetObject("Button_Usun.BackgroundImage"), System.Drawing.Image)
        Me.Button_Usun.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Usun.Enabled = False
        Me.Button_Usun.Image = My.Resources.Resources.KOSZ16x16
        Me.Button_Usun.Location = New System.Drawing.Point(230, 19)
        Me.Button_Usun.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Usun.Name = "Button_Usun"
        Me.Button_Usun.Size = New System.Drawing.Size(30, 30)
        Me.Button_Usun.TabIndex = 122
        Me.Button_Usun.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Usun.UseVisualStyleBackColor = True
        '
        'Button_Dodaj
        '
        Me.Button_Dodaj.BackgroundImage = CType(resources.GetObject("Button_Dodaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dodaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dodaj.Enabled = False
        Me.Button_Dodaj.Image = My.Resources.Resources.PLUS_16x16
        Me.Button_Dodaj.Location = New System.Drawing.Point(230, 241)
        Me.Button_Dodaj.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Dodaj.Name = "Button_Dodaj"
        Me.Button_Dodaj.Size = New System.Drawing.Size(30, 30)
        Me.Button_Dodaj.TabIndex = 120
        Me.Button_Dodaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Dodaj.UseVisualStyleBackColor = True
        '
        'CheckBox_Anchor_Left
        '
        Me.CheckBox_Anchor_Left.AutoSize = True
        Me.CheckBox_Anchor_Left.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Anchor_Left.Checked = True
        Me.CheckBox_Anchor_Left.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Anchor_Left.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Anchor_Left.Location = New System.Drawing.Point(12, 36)
        Me.CheckBox_Anchor_Left.Name = "CheckBox_Anchor_Left"
        Me.CheckBox_Anchor_Left.Size = New System.Drawing.Size(12, 11)
        Me.CheckBox_Anchor_Left.TabIndex = 128
        Me.CheckBox_Anchor_Left.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.CheckBox_Anchor_Bottom)
        Me.GroupBox2.Controls.Add(Me.CheckBox_Anchor_Top)
        Me.GroupBox2.Controls.Add(Me.CheckBox_Anchor_Right)
        Me.GroupBox2.Controls.Add(Me.CheckBox_Anchor_Left)
        Me.GroupBox2.Location = New System.Drawing.Point(561, 505)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(77, 79)
        Me.GroupBox2.TabIndex = 130
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Przypnij do"
        '
        'CheckBox_Anchor_Bottom
        '
        Me.CheckBox_Anchor_Bottom.AutoSize = True
        Me.CheckBox_Anchor_Bottom.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Anchor_Bottom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Anchor_Bottom.Location = New System.Drawing.Point(30, 52)
        Me.CheckBox_Anchor_Bottom.Name = "CheckBox_Anchor_Bottom"
        Me.CheckBox_Anchor_Bottom.Size = New System.Drawing.Size(12, 11)
        Me.CheckBox_Anchor_Bottom.TabIndex = 131
        Me.CheckBox_Anchor_Bottom.UseVisualStyleBackColor = False
        '
        'CheckBox_Anchor_Top
        '
        Me.CheckBox_Anchor_Top.AutoSize = True
        Me.CheckBox_Anchor_Top.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Anchor_Top.Checked = True
        Me.CheckBox_Anchor_Top.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Anchor_Top.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Anchor_Top.Location = New System.Drawing.Point(30, 21)
        Me.CheckBox_Anchor_Top.Name = "CheckBox_Anchor_Top"
        Me.CheckBox_Anchor_Top.Size = New System.Drawing.Size(12, 11)
        Me.CheckBox_Anchor_Top.TabIndex = 130
        Me.CheckBox_Anchor_Top.UseVisualStyleBackColor = False
        '
        'CheckBox_Anchor_Right
        '
        Me.CheckBox_Anchor_Right.AutoSize = True
        Me.CheckBox_Anchor_Right.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Anchor_Right.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Anchor_Right.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Anchor_Right.Location = New System.Drawing.Point(48, 37)
        Me.CheckBox_Anchor_Right.Name = "CheckBox_Anchor_Right"
        Me.CheckBox_Anchor_Right.Size = New System.Drawing.Size(12, 11)
        Me.CheckBox_Anchor_Right.TabIndex = 129
        Me.CheckBox_Anchor_Right.UseVisualStyleBackColor = False
        '
        'TextBox_ZawartoscSQLfrom
        '
        Me.TextBox_ZawartoscSQLfrom.Location = New System.Drawing.Point(6, 33)
        Me.TextBox_ZawartoscSQLfrom.Multiline = True
        Me.TextBox_ZawartoscSQLfrom.Name = "TextBox_ZawartoscSQLfrom"
        Me.TextBox_ZawartoscSQLfrom.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_ZawartoscSQLfrom.Size = New System.Drawing.Size(241, 56)
        Me.TextBox_ZawartoscSQLfrom.TabIndex = 134
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.NumericUpDown_Gora)
        Me.GroupBox3.Controls.Add(Me.NumericUpDown_Lewa)
        Me.GroupBox3.Controls.Add(Me.NumericUpDown_Szerokosc)
        Me.GroupBox3.Controls.Add(Me.NumericUpDown_Wysokosc)
        Me.GroupBox3.Location = New System.Drawing.Point(644, 505)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(158, 79)
        Me.GroupBox3.TabIndex = 136
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Położenie / rozmiar"
        '
        'NumericUpDown_Gora
        '
        Me.NumericUpDown_Gora.Location = New System.Drawing.Point(54, 17)
        Me.NumericUpDown_Gora.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.NumericUpDown_Gora.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericUpDown_Gora.Name = "NumericUpDown_Gora"
        Me.NumericUpDown_Gora.Size = New System.Drawing.Size(49, 20)
        Me.NumericUpDown_Gora.TabIndex = 131
        Me.NumericUpDown_Gora.Value = New Decimal(New Integer() {91, 0, 0, 0})
        '
        'NumericUpDown_Lewa
        '
        Me.NumericUpDown_Lewa.Location = New System.Drawing.Point(6, 35)
        Me.NumericUpDown_Lewa.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.NumericUpDown_Lewa.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericUpDown_Lewa.Name = "NumericUpDown_Lewa"
        Me.NumericUpDown_Lewa.Size = New System.Drawing.Size(49, 20)
        Me.NumericUpDown_Lewa.TabIndex = 132
        Me.NumericUpDown_Lewa.Value = New Decimal(New Integer() {43, 0, 0, 0})
        '
        'NumericUpDown_Szerokosc
        '
        Me.NumericUpDown_Szerokosc.Location = New System.Drawing.Point(103, 35)
        Me.NumericUpDown_Szerokosc.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.NumericUpDown_Szerokosc.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericUpDown_Szerokosc.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown_Szerokosc.Name = "NumericUpDown_Szerokosc"
        Me.NumericUpDown_Szerokosc.Size = New System.Drawing.Size(49, 20)
        Me.NumericUpDown_Szerokosc.TabIndex = 1
        Me.NumericUpDown_Szerokosc.Value = New Decimal(New Integer() {91, 0, 0, 0})
        '
        'NumericUpDown_Wysokosc
        '
        Me.NumericUpDown_Wysokosc.Location = New System.Drawing.Point(54, 55)
        Me.NumericUpDown_Wysokosc.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.NumericUpDown_Wysokosc.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.NumericUpDown_Wysokosc.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown_Wysokosc.Name = "NumericUpDown_Wysokosc"
        Me.NumericUpDown_Wysokosc.Size = New System.Drawing.Size(49, 20)
        Me.NumericUpDown_Wysokosc.TabIndex = 2
        Me.NumericUpDown_Wysokosc.Value = New Decimal(New Integer() {43, 0, 0, 0})
        '
        'TextBox_ZawartoscSQLwhere
        '
        Me.TextBox_ZawartoscSQLwhere.Location = New System.Drawing.Point(6, 109)
        Me.TextBox_ZawartoscSQLwhere.Multiline = True
        Me.TextBox_ZawartoscSQLwhere.Name = "TextBox_ZawartoscSQLwhere"
        Me.TextBox_ZawartoscSQLwhere.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_ZawartoscSQLwhere.Size = New System.Drawing.Size(241, 68)
        Me.TextBox_ZawartoscSQLwhere.TabIndex = 142
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(6, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 141
        Me.Label5.Text = "where:"
        '
        'GR_ZawartoscSQL
        '
        Me.GR_ZawartoscSQL.BackColor = System.Drawing.Color.Transparent
        Me.GR_ZawartoscSQL.Controls.Add(Me.Label6)
        Me.GR_ZawartoscSQL.Controls.Add(Me.TextBox_ZawartoscSQLfrom)
        Me.GR_ZawartoscSQL.Controls.Add(Me.TextBox_ZawartoscSQLwhere)
        Me.GR_ZawartoscSQL.Controls.Add(Me.Label5)
        Me.GR_ZawartoscSQL.Location = New System.Drawing.Point(0, 19)
        Me.GR_ZawartoscSQL.Name = "GR_ZawartoscSQL"
        Me.GR_ZawartoscSQL.Size = New System.Drawing.Size(254, 190)
        Me.GR_ZawartoscSQL.TabIndex = 143
        Me.GR_ZawartoscSQL.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(6, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 148
        Me.Label6.Text = "from:"
        '
        'Label_Dzialanie_Dodaj
        '
        Me.Label_Dzialanie_Dodaj.BackColor = System.Drawing.Color.Transparent
        Me.Label_Dzialanie_Dodaj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_Dzialanie_Dodaj.Location = New System.Drawing.Point(62, 16)
        Me.Label_Dzialanie_Dodaj.Name = "Label_Dzialanie_Dodaj"
        Me.Label_Dzialanie_Dodaj.Size = New System.Drawing.Size(185, 23)
        Me.Label_Dzialanie_Dodaj.TabIndex = 148
        Me.Label_Dzialanie_Dodaj.Text = "_Brak działania"
        Me.Label_Dzialanie_Dodaj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button_Dzialanie_Dodaj
        '
        Me.Button_Dzialanie_Dodaj.BackgroundImage = CType(resources.GetObject("Button_Dzialanie_Dodaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dzialanie_Dodaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dzialanie_Dodaj.Location = New System.Drawing.Point(8, 16)
        Me.Button_Dzialanie_Dodaj.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Dzialanie_Dodaj.Name = "Button_Dzialanie_Dodaj"
        Me.Button_Dzialanie_Dodaj.Size = New System.Drawing.Size(51, 23)
        Me.Button_Dzialanie_Dodaj.TabIndex = 147
        Me.Button_Dzialanie_Dodaj.Text = "Dodaj"
        Me.Button_Dzialanie_Dodaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Dzialanie_Dodaj.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.Controls.Add(Me.Button_Dzialanie_Edytuj)
        Me.GroupBox4.Controls.Add(Me.Label_Dzialanie_Edytuj)
        Me.GroupBox4.Controls.Add(Me.Button_Dzialanie_Dodaj)
        Me.GroupBox4.Controls.Add(Me.Label_Dzialanie_Dodaj)
        Me.GroupBox4.Location = New System.Drawing.Point(7, 469)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(254, 164)
        Me.GroupBox4.TabIndex = 149
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Działania"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.TextBox_SQL_TylkoPodglad)
        Me.GroupBox6.Location = New System.Drawing.Point(0, 68)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(254, 95)
        Me.GroupBox6.TabIndex = 151
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Edycja zablokowana - tylko podgląd"
        '
        'TextBox_SQL_TylkoPodglad
        '
        Me.TextBox_SQL_TylkoPodglad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox_SQL_TylkoPodglad.Location = New System.Drawing.Point(3, 16)
        Me.TextBox_SQL_TylkoPodglad.Multiline = True
        Me.TextBox_SQL_TylkoPodglad.Name = "TextBox_SQL_TylkoPodglad"
        Me.TextBox_SQL_TylkoPodglad.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_SQL_TylkoPodglad.Size = New System.Drawing.Size(248, 76)
        Me.TextBox_SQL_TylkoPodglad.TabIndex = 135
        '
        'Button_Dzialanie_Edytuj
        '
        Me.Button_Dzialanie_Edytuj.BackgroundImage = CType(resources.GetObject("Button_Dzialanie_Edytuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dzialanie_Edytuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dzialanie_Edytuj.Location = New System.Drawing.Point(8, 38)
        Me.Button_Dzialanie_Edytuj.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Dzialanie_Edytuj.Name = "Button_Dzialanie_Edytuj"
        Me.Button_Dzialanie_Edytuj.Size = New System.Drawing.Size(51, 23)
        Me.Button_Dzialanie_Edytuj.TabIndex = 150
        Me.Button_Dzialanie_Edytuj.Text = "Edytuj"
        Me.Button_Dzialanie_Edytuj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Dzialanie_Edytuj.UseVisualStyleBackColor = True
        '
        'Label_Dzialanie_Edytuj
        '
        Me.Label_Dzialanie_Edytuj.BackColor = System.Drawing.Color.Transparent
        Me.Label_Dzialanie_Edytuj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_Dzialanie_Edytuj.Location = New System.Drawing.Point(62, 38)
        Me.Label_Dzialanie_Edytuj.Name = "Label_Dzialanie_Edytuj"
        Me.Label_Dzialanie_Edytuj.Size = New System.Drawing.Size(185, 23)
        Me.Label_Dzialanie_Edytuj.TabIndex = 149
        Me.Label_Dzialanie_Edytuj.Text = "_Brak działania"
        Me.Label_Dzialanie_Edytuj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox5.Controls.Add(Me.Button_Opcje_Zapisz_Kolor)
        Me.GroupBox5.Controls.Add(Me.CheckBox_Podkreslenie)
        Me.GroupBox5.Controls.Add(Me.CheckBox_Kursywa)
        Me.GroupBox5.Controls.Add(Me.Button_KolorTla)
        Me.GroupBox5.Controls.Add(Me.Button_KolorLiter)
        Me.GroupBox5.Controls.Add(Me.CheckBox_Przekreslenie)
        Me.GroupBox5.Controls.Add(Me.CheckBox_Pogrubienie)
        Me.GroupBox5.Controls.Add(Me.TextBox_Zawartosc_Koloru)
        Me.GroupBox5.Controls.Add(Me.ListView_Lista_Kolorow)
        Me.GroupBox5.Controls.Add(Me.Button_Usun_Kolor)
        Me.GroupBox5.Controls.Add(Me.Button_Dodaj_Kolor)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Location = New System.Drawing.Point(541, 33)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(241, 267)
        Me.GroupBox5.TabIndex = 150
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Kolorowanie wierszy"
        '
        'Button_Opcje_Zapisz_Kolor
        '
        Me.Button_Opcje_Zapisz_Kolor.BackgroundImage = CType(resources.GetObject("Button_Opcje_Zapisz_Kolor.BackgroundImage"), System.Drawing.Image)
        Me.Button_Opcje_Zapisz_Kolor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Opcje_Zapisz_Kolor.Enabled = False
        Me.Button_Opcje_Zapisz_Kolor.Image = My.Resources.Resources.ZAPISZ_OK_16x16
        Me.Button_Opcje_Zapisz_Kolor.Location = New System.Drawing.Point(202, 85)
        Me.Button_Opcje_Zapisz_Kolor.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Opcje_Zapisz_Kolor.Name = "Button_Opcje_Zapisz_Kolor"
        Me.Button_Opcje_Zapisz_Kolor.Size = New System.Drawing.Size(30, 30)
        Me.Button_Opcje_Zapisz_Kolor.TabIndex = 140
        Me.Button_Opcje_Zapisz_Kolor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Opcje_Zapisz_Kolor.UseVisualStyleBackColor = True
        '
        'CheckBox_Podkreslenie
        '
        Me.CheckBox_Podkreslenie.AutoSize = True
        Me.CheckBox_Podkreslenie.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Podkreslenie.Location = New System.Drawing.Point(7, 224)
        Me.CheckBox_Podkreslenie.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.CheckBox_Podkreslenie.Name = "CheckBox_Podkreslenie"
        Me.CheckBox_Podkreslenie.Size = New System.Drawing.Size(84, 17)
        Me.CheckBox_Podkreslenie.TabIndex = 147
        Me.CheckBox_Podkreslenie.Text = "Podkreslenie"
        Me.CheckBox_Podkreslenie.UseVisualStyleBackColor = True
        '
        'CheckBox_Kursywa
        '
        Me.CheckBox_Kursywa.AutoSize = True
        Me.CheckBox_Kursywa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Kursywa.Location = New System.Drawing.Point(123, 224)
        Me.CheckBox_Kursywa.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.CheckBox_Kursywa.Name = "CheckBox_Kursywa"
        Me.CheckBox_Kursywa.Size = New System.Drawing.Size(63, 17)
        Me.CheckBox_Kursywa.TabIndex = 146
        Me.CheckBox_Kursywa.Text = "Kursywa"
        Me.CheckBox_Kursywa.UseVisualStyleBackColor = True
        '
        'Button_KolorTla
        '
        Me.Button_KolorTla.Location = New System.Drawing.Point(122, 195)
        Me.Button_KolorTla.Name = "Button_KolorTla"
        Me.Button_KolorTla.Size = New System.Drawing.Size(110, 23)
        Me.Button_KolorTla.TabIndex = 145
        Me.Button_KolorTla.Text = "Kolor tla"
        Me.Button_KolorTla.UseVisualStyleBackColor = True
        '
        'Button_KolorLiter
        '
        Me.Button_KolorLiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_KolorLiter.Location = New System.Drawing.Point(7, 195)
        Me.Button_KolorLiter.Name = "Button_KolorLiter"
        Me.Button_KolorLiter.Size = New System.Drawing.Size(110, 23)
        Me.Button_KolorLiter.TabIndex = 144
        Me.Button_KolorLiter.Text = "Kolor liter"
        Me.Button_KolorLiter.UseVisualStyleBackColor = True
        '
        'CheckBox_Przekreslenie
        '
        Me.CheckBox_Przekreslenie.AutoSize = True
        Me.CheckBox_Przekreslenie.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Przekreslenie.Location = New System.Drawing.Point(123, 244)
        Me.CheckBox_Przekreslenie.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.CheckBox_Przekreslenie.Name = "CheckBox_Przekreslenie"
        Me.CheckBox_Przekreslenie.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox_Przekreslenie.TabIndex = 143
        Me.CheckBox_Przekreslenie.Text = "Przekreslenie"
        Me.CheckBox_Przekreslenie.UseVisualStyleBackColor = True
        '
        'CheckBox_Pogrubienie
        '
        Me.CheckBox_Pogrubienie.AutoSize = True
        Me.CheckBox_Pogrubienie.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Pogrubienie.Location = New System.Drawing.Point(7, 244)
        Me.CheckBox_Pogrubienie.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.CheckBox_Pogrubienie.Name = "CheckBox_Pogrubienie"
        Me.CheckBox_Pogrubienie.Size = New System.Drawing.Size(79, 17)
        Me.CheckBox_Pogrubienie.TabIndex = 142
        Me.CheckBox_Pogrubienie.Text = "Pogrubienie"
        Me.CheckBox_Pogrubienie.UseVisualStyleBackColor = True
        '
        'TextBox_Zawartosc_Koloru
        '
        Me.TextBox_Zawartosc_Koloru.Location = New System.Drawing.Point(7, 137)
        Me.TextBox_Zawartosc_Koloru.Multiline = True
        Me.TextBox_Zawartosc_Koloru.Name = "TextBox_Zawartosc_Koloru"
        Me.TextBox_Zawartosc_Koloru.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_Zawartosc_Koloru.Size = New System.Drawing.Size(225, 52)
        Me.TextBox_Zawartosc_Koloru.TabIndex = 141
        '
        'ListView_Lista_Kolorow
        '
        Me.ListView_Lista_Kolorow.FullRowSelect = True
        Me.ListView_Lista_Kolorow.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView_Lista_Kolorow.HideSelection = False
        Me.ListView_Lista_Kolorow.LabelWrap = False
        Me.ListView_Lista_Kolorow.Location = New System.Drawing.Point(7, 18)
        Me.ListView_Lista_Kolorow.MultiSelect = False
        Me.ListView_Lista_Kolorow.Name = "ListView_Lista_Kolorow"
        Me.ListView_Lista_Kolorow.ShowGroups = False
        Me.ListView_Lista_Kolorow.Size = New System.Drawing.Size(189, 97)
        Me.ListView_Lista_Kolorow.TabIndex = 138
        Me.ListView_Lista_Kolorow.UseCompatibleStateImageBehavior = False
        Me.ListView_Lista_Kolorow.View = System.Windows.Forms.View.List
        '
        'Button_Usun_Kolor
        '
        Me.Button_Usun_Kolor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Usun_Kolor.BackgroundImage = CType(resources.GetObject("Button_Usun_Kolor.BackgroundImage"), System.Drawing.Image)
        Me.Button_Usun_Kolor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Usun_Kolor.Enabled = False
        Me.Button_Usun_Kolor.Image = My.Resources.Resources.KOSZ16x16
        Me.Button_Usun_Kolor.Location = New System.Drawing.Point(202, 19)
        Me.Button_Usun_Kolor.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Usun_Kolor.Name = "Button_Usun_Kolor"
        Me.Button_Usun_Kolor.Size = New System.Drawing.Size(30, 30)
        Me.Button_Usun_Kolor.TabIndex = 137
        Me.Button_Usun_Kolor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Usun_Kolor.UseVisualStyleBackColor = True
        '
        'Button_Dodaj_Kolor
        '
        Me.Button_Dodaj_Kolor.BackgroundImage = CType(resources.GetObject("Button_Dodaj_Kolor.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dodaj_Kolor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dodaj_Kolor.Enabled = False
        Me.Button_Dodaj_Kolor.Image = My.Resources.Resources.PLUS_16x16
        Me.Button_Dodaj_Kolor.Location = New System.Drawing.Point(202, 52)
        Me.Button_Dodaj_Kolor.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Dodaj_Kolor.Name = "Button_Dodaj_Kolor"
        Me.Button_Dodaj_Kolor.Size = New System.Drawing.Size(30, 30)
        Me.Button_Dodaj_Kolor.TabIndex = 136
        Me.Button_Dodaj_Kolor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Dodaj_Kolor.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(7, 122)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 13)
        Me.Label1.TabIndex = 139
        Me.Label1.Text = "warunek koloru (wartosc TRUE/FALSE):"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AnyColor = True
        Me.ColorDialog1.FullOpen = True
        Me.ColorDialog1.SolidColorOnly = True
        '
        'GroupBox_nadrzedny
        '
        Me.GroupBox_nadrzedny.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_nadrzedny.Controls.Add(Me.RB_nadrzednySQL)
        Me.GroupBox_nadrzedny.Controls.Add(Me.RB_nadrzednyObiekt)
        Me.GroupBox_nadrzedny.Controls.Add(Me.GR_nadrzednyObiekt)
        Me.GroupBox_nadrzedny.Controls.Add(Me.GR_nadrzednySQL)
        Me.GroupBox_nadrzedny.Location = New System.Drawing.Point(7, 33)
        Me.GroupBox_nadrzedny.Name = "GroupBox_nadrzedny"
        Me.GroupBox_nadrzedny.Size = New System.Drawing.Size(254, 143)
        Me.GroupBox_nadrzedny.TabIndex = 152
        Me.GroupBox_nadrzedny.TabStop = False
        Me.GroupBox_nadrzedny.Text = "Powiązania z obiektem nadrzędnym"
        '
        'RB_nadrzednySQL
        '
        Me.RB_nadrzednySQL.AutoSize = True
        Me.RB_nadrzednySQL.Checked = True
        Me.RB_nadrzednySQL.Location = New System.Drawing.Point(19, 17)
        Me.RB_nadrzednySQL.Name = "RB_nadrzednySQL"
        Me.RB_nadrzednySQL.Size = New System.Drawing.Size(167, 17)
        Me.RB_nadrzednySQL.TabIndex = 0
        Me.RB_nadrzednySQL.TabStop = True
        Me.RB_nadrzednySQL.Text = "nadrzędy jest zapytaniem SQL"
        Me.RB_nadrzednySQL.UseVisualStyleBackColor = True
        '
        'RB_nadrzednyObiekt
        '
        Me.RB_nadrzednyObiekt.AutoSize = True
        Me.RB_nadrzednyObiekt.Location = New System.Drawing.Point(19, 81)
        Me.RB_nadrzednyObiekt.Name = "RB_nadrzednyObiekt"
        Me.RB_nadrzednyObiekt.Size = New System.Drawing.Size(139, 17)
        Me.RB_nadrzednyObiekt.TabIndex = 1
        Me.RB_nadrzednyObiekt.Text = "nadrzędny jest obiektem"
        Me.RB_nadrzednyObiekt.UseVisualStyleBackColor = True
        '
        'GR_nadrzednyObiekt
        '
        Me.GR_nadrzednyObiekt.Controls.Add(Me.Button_nadrzednyObiekt)
        Me.GR_nadrzednyObiekt.Controls.Add(Me.Label_nadrzednyObiekt)
        Me.GR_nadrzednyObiekt.Enabled = False
        Me.GR_nadrzednyObiekt.Location = New System.Drawing.Point(0, 83)
        Me.GR_nadrzednyObiekt.Name = "GR_nadrzednyObiekt"
        Me.GR_nadrzednyObiekt.Size = New System.Drawing.Size(254, 60)
        Me.GR_nadrzednyObiekt.TabIndex = 2
        Me.GR_nadrzednyObiekt.TabStop = False
        '
        'Button_nadrzednyObiekt
        '
        Me.Button_nadrzednyObiekt.BackgroundImage = CType(resources.GetObject("Button_nadrzednyObiekt.BackgroundImage"), System.Drawing.Image)
        Me.Button_nadrzednyObiekt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_nadrzednyObiekt.Location = New System.Drawing.Point(12, 24)
        Me.Button_nadrzednyObiekt.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_nadrzednyObiekt.Name = "Button_nadrzednyObiekt"
        Me.Button_nadrzednyObiekt.Size = New System.Drawing.Size(51, 23)
        Me.Button_nadrzednyObiekt.TabIndex = 150
        Me.Button_nadrzednyObiekt.Text = "Pole"
        Me.Button_nadrzednyObiekt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_nadrzednyObiekt.UseVisualStyleBackColor = True
        '
        'Label_nadrzednyObiekt
        '
        Me.Label_nadrzednyObiekt.BackColor = System.Drawing.Color.Transparent
        Me.Label_nadrzednyObiekt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_nadrzednyObiekt.Location = New System.Drawing.Point(66, 24)
        Me.Label_nadrzednyObiekt.Name = "Label_nadrzednyObiekt"
        Me.Label_nadrzednyObiekt.Size = New System.Drawing.Size(181, 23)
        Me.Label_nadrzednyObiekt.TabIndex = 151
        Me.Label_nadrzednyObiekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GR_nadrzednySQL
        '
        Me.GR_nadrzednySQL.Controls.Add(Me.Button_nadrzednyPole)
        Me.GR_nadrzednySQL.Controls.Add(Me.Label_nadrzednyPole)
        Me.GR_nadrzednySQL.Location = New System.Drawing.Point(0, 19)
        Me.GR_nadrzednySQL.Name = "GR_nadrzednySQL"
        Me.GR_nadrzednySQL.Size = New System.Drawing.Size(254, 69)
        Me.GR_nadrzednySQL.TabIndex = 3
        Me.GR_nadrzednySQL.TabStop = False
        '
        'Button_nadrzednyPole
        '
        Me.Button_nadrzednyPole.BackgroundImage = CType(resources.GetObject("Button_nadrzednyPole.BackgroundImage"), System.Drawing.Image)
        Me.Button_nadrzednyPole.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_nadrzednyPole.Location = New System.Drawing.Point(12, 23)
        Me.Button_nadrzednyPole.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_nadrzednyPole.Name = "Button_nadrzednyPole"
        Me.Button_nadrzednyPole.Size = New System.Drawing.Size(51, 23)
        Me.Button_nadrzednyPole.TabIndex = 152
        Me.Button_nadrzednyPole.Text = "Pole"
        Me.Button_nadrzednyPole.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_nadrzednyPole.UseVisualStyleBackColor = True
        '
        'Label_nadrzednyPole
        '
        Me.Label_nadrzednyPole.BackColor = System.Drawing.Color.Transparent
        Me.Label_nadrzednyPole.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_nadrzednyPole.Location = New System.Drawing.Point(66, 23)
        Me.Label_nadrzednyPole.Name = "Label_nadrzednyPole"
        Me.Label_nadrzednyPole.Size = New System.Drawing.Size(181, 23)
        Me.Label_nadrzednyPole.TabIndex = 153
        Me.Label_nadrzednyPole.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RB_ZawartoscSQL
        '
        Me.RB_ZawartoscSQL.AutoSize = True
        Me.RB_ZawartoscSQL.Checked = True
        Me.RB_ZawartoscSQL.Location = New System.Drawing.Point(12, 17)
        Me.RB_ZawartoscSQL.Name = "RB_ZawartoscSQL"
        Me.RB_ZawartoscSQL.Size = New System.Drawing.Size(94, 17)
        Me.RB_ZawartoscSQL.TabIndex = 0
        Me.RB_ZawartoscSQL.TabStop = True
        Me.RB_ZawartoscSQL.Text = "zapytania SQL"
        Me.RB_ZawartoscSQL.UseVisualStyleBackColor = True
        '
        'RB_ZawartoscObiekt
        '
        Me.RB_ZawartoscObiekt.AutoSize = True
        Me.RB_ZawartoscObiekt.Location = New System.Drawing.Point(16, 202)
        Me.RB_ZawartoscObiekt.Name = "RB_ZawartoscObiekt"
        Me.RB_ZawartoscObiekt.Size = New System.Drawing.Size(125, 17)
        Me.RB_ZawartoscObiekt.TabIndex = 1
        Me.RB_ZawartoscObiekt.Text = "obiektu podrzędnego"
        Me.RB_ZawartoscObiekt.UseVisualStyleBackColor = True
        '
        'GR_ZawartoscObiekt
        '
        Me.GR_ZawartoscObiekt.Controls.Add(Me.Button_ZawartoscObiekt)
        Me.GR_ZawartoscObiekt.Controls.Add(Me.Label_ZawartoscObiekt)
        Me.GR_ZawartoscObiekt.Enabled = False
        Me.GR_ZawartoscObiekt.Location = New System.Drawing.Point(0, 204)
        Me.GR_ZawartoscObiekt.Name = "GR_ZawartoscObiekt"
        Me.GR_ZawartoscObiekt.Size = New System.Drawing.Size(254, 66)
        Me.GR_ZawartoscObiekt.TabIndex = 2
        Me.GR_ZawartoscObiekt.TabStop = False
        '
        'Button_ZawartoscObiekt
        '
        Me.Button_ZawartoscObiekt.BackgroundImage = CType(resources.GetObject("Button_ZawartoscObiekt.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZawartoscObiekt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZawartoscObiekt.Location = New System.Drawing.Point(6, 25)
        Me.Button_ZawartoscObiekt.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_ZawartoscObiekt.Name = "Button_ZawartoscObiekt"
        Me.Button_ZawartoscObiekt.Size = New System.Drawing.Size(51, 23)
        Me.Button_ZawartoscObiekt.TabIndex = 150
        Me.Button_ZawartoscObiekt.Text = "Obiekt"
        Me.Button_ZawartoscObiekt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_ZawartoscObiekt.UseVisualStyleBackColor = True
        '
        'Label_ZawartoscObiekt
        '
        Me.Label_ZawartoscObiekt.BackColor = System.Drawing.Color.Transparent
        Me.Label_ZawartoscObiekt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_ZawartoscObiekt.Location = New System.Drawing.Point(62, 25)
        Me.Label_ZawartoscObiekt.Name = "Label_ZawartoscObiekt"
        Me.Label_ZawartoscObiekt.Size = New System.Drawing.Size(185, 23)
        Me.Label_ZawartoscObiekt.TabIndex = 151
        Me.Label_ZawartoscObiekt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox11
        '
        Me.GroupBox11.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox11.Controls.Add(Me.RB_ZawartoscSQL)
        Me.GroupBox11.Controls.Add(Me.RB_ZawartoscObiekt)
        Me.GroupBox11.Controls.Add(Me.GR_ZawartoscObiekt)
        Me.GroupBox11.Controls.Add(Me.GR_ZawartoscSQL)
        Me.GroupBox11.Location = New System.Drawing.Point(7, 192)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(254, 270)
        Me.GroupBox11.TabIndex = 153
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Zawartość odczytać z:"
        '
        'Form_JK_DGV_Cfg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(810, 639)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox_nadrzedny)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_JK_DGV_Cfg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form_Grid"
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox5, 0)
        Me.Controls.SetChildIndex(Me.GroupBox_nadrzedny, 0)
        Me.Controls.SetChildIndex(Me.GroupBox11, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GB_ZawartoscKolumnySQL.ResumeLayout(False)
        Me.GB_ZawartoscKolumnySQL.PerformLayout()
        Me.GB_ZawartoscKolumnyPoleObiektu.ResumeLayout(False)
        CType(Me.DGV_Jezyk_Opcje, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.NumericUpDown_Gora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Lewa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Szerokosc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Wysokosc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GR_ZawartoscSQL.ResumeLayout(False)
        Me.GR_ZawartoscSQL.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox_nadrzedny.ResumeLayout(False)
        Me.GroupBox_nadrzedny.PerformLayout()
        Me.GR_nadrzednyObiekt.ResumeLayout(False)
        Me.GR_nadrzednySQL.ResumeLayout(False)
        Me.GR_ZawartoscObiekt.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Button_Zapisz As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Button_Usun As System.Windows.Forms.Button
    Public WithEvents Button_Dodaj As System.Windows.Forms.Button
    Friend WithEvents ListView_Lista_Opcji As System.Windows.Forms.ListView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_Jezyk_Opcje As System.Windows.Forms.DataGridView
    Public WithEvents Button_Opcje_Zapisz As System.Windows.Forms.Button
    Friend WithEvents TextBox_ZawartoscKolumnySQL As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_ZawartoscSQLfrom As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents NumericUpDown_Gora As System.Windows.Forms.NumericUpDown
    Public WithEvents NumericUpDown_Lewa As System.Windows.Forms.NumericUpDown
    Public WithEvents NumericUpDown_Szerokosc As System.Windows.Forms.NumericUpDown
    Public WithEvents NumericUpDown_Wysokosc As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox_Kolumna_Widoczna As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Glowny_Index As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox_ZawartoscSQLwhere As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents CheckBox_Anchor_Left As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox_Anchor_Bottom As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox_Anchor_Top As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox_Anchor_Right As System.Windows.Forms.CheckBox
    Friend WithEvents GR_ZawartoscSQL As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label_Dzialanie_Dodaj As System.Windows.Forms.Label
    Public WithEvents Button_Dzialanie_Dodaj As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents Label_Dzialanie_Edytuj As System.Windows.Forms.Label
    Public WithEvents Button_Dzialanie_Edytuj As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_KolorLiter As System.Windows.Forms.Button
    Friend WithEvents CheckBox_Przekreslenie As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Pogrubienie As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox_Zawartosc_Koloru As System.Windows.Forms.TextBox
    Public WithEvents Button_Opcje_Zapisz_Kolor As System.Windows.Forms.Button
    Friend WithEvents ListView_Lista_Kolorow As System.Windows.Forms.ListView
    Public WithEvents Button_Usun_Kolor As System.Windows.Forms.Button
    Public WithEvents Button_Dodaj_Kolor As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Button_KolorTla As System.Windows.Forms.Button
    Friend WithEvents CheckBox_Podkreslenie As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Kursywa As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents TextBox_SQL_TylkoPodglad As TextBox
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_ZawartoscKolumnySQL As System.Windows.Forms.RadioButton
    Friend WithEvents GB_ZawartoscKolumnySQL As System.Windows.Forms.GroupBox
    Friend WithEvents RB_ZawartoscKolumnyPoleObiektu As System.Windows.Forms.RadioButton
    Friend WithEvents GB_ZawartoscKolumnyPoleObiektu As System.Windows.Forms.GroupBox
    Public WithEvents Button_ZawartoscKolumnyPoleObiektu As System.Windows.Forms.Button
    Public WithEvents Label_ZawartoscKolumnyPoleObiektu As System.Windows.Forms.Label
    Friend WithEvents GroupBox_nadrzedny As System.Windows.Forms.GroupBox
    Friend WithEvents RB_nadrzednySQL As System.Windows.Forms.RadioButton
    Friend WithEvents GR_nadrzednySQL As System.Windows.Forms.GroupBox
    Friend WithEvents RB_nadrzednyObiekt As System.Windows.Forms.RadioButton
    Friend WithEvents GR_nadrzednyObiekt As System.Windows.Forms.GroupBox
    Public WithEvents Button_nadrzednyObiekt As System.Windows.Forms.Button
    Public WithEvents Label_nadrzednyObiekt As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_ZawartoscSQL As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ZawartoscObiekt As System.Windows.Forms.RadioButton
    Friend WithEvents GR_ZawartoscObiekt As System.Windows.Forms.GroupBox
    Public WithEvents Button_ZawartoscObiekt As System.Windows.Forms.Button
    Public WithEvents Label_ZawartoscObiekt As System.Windows.Forms.Label
    Public WithEvents Button_nadrzednyPole As System.Windows.Forms.Button
    Public WithEvents Label_nadrzednyPole As System.Windows.Forms.Label
    Friend WithEvents DGV_Jezyk_Opcje_ID As DataGridViewTextBoxColumn
    Friend WithEvents DGV_Jezyk_Opcje_Opis As DataGridViewTextBoxColumn
    Friend WithEvents DGV_Jezyk_Opcje_Wartosc As DataGridViewTextBoxColumn
    Friend WithEvents DGV_Jezyk_Wartosc_Status As DataGridViewTextBoxColumn
End Class
