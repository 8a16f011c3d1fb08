Partial Class Form_JK_DGV_Kolumny_Cfg
    Inherits FenmeRia.Form_Pusta

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_JK_DGV_Kolumny_Cfg))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.GroupBox_Lista_Kolumn = New System.Windows.Forms.GroupBox()
        Me.DGV_Kolumny = New System.Windows.Forms.DataGridView()
        Me.DGV_Kolumna = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_Dodaj_Kolumne = New System.Windows.Forms.Button()
        Me.Button_Usun = New System.Windows.Forms.Button()
        Me.GroupBox_PrezentacjaDanych = New System.Windows.Forms.GroupBox()
        Me.GroupBox_DGV_Display_Format = New System.Windows.Forms.GroupBox()
        Me.JK_TextBox_DGV_Display_Format = New FenmeRia.JK_TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox_Kolumna_Typ_CheckBox = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox_Kolumna_Typ_Lista = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Dane_z_Listy = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Lista_z_SQLa = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.JK_TextBox_ComboBox_DisplayDataValues = New FenmeRia.JK_TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.JK_TextBox_ComboBox_DataColumnSQL = New FenmeRia.JK_TextBox()
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL = New FenmeRia.JK_TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL = New FenmeRia.JK_TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.GroupBox_Kolumna_Typ_Liczba = New System.Windows.Forms.GroupBox()
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces = New FenmeRia.JK_NumericUpDown()
        Me.JK_NumericUpDown_NumericUpDown_Maximum = New FenmeRia.JK_NumericUpDown()
        Me.JK_NumericUpDown_NumericUpDown_Minimum = New FenmeRia.JK_NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CheckBox_DGV_WrapMode = New System.Windows.Forms.CheckBox()
        Me.JK_TextBox_DGV_ColumnHeaderText = New FenmeRia.JK_TextBox()
        Me.CheckBox_DGV_KolumnaUzytkownika = New System.Windows.Forms.CheckBox()
        Me.JK_TextBox_DGV_ToolTipText = New FenmeRia.JK_TextBox()
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana = New System.Windows.Forms.CheckBox()
        Me.CheckBox_DGV_TylkoDoOdczytu = New System.Windows.Forms.CheckBox()
        Me.ComboBox_DGV_Typ_Kolumny = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CheckBox_Glowny_Index = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Kolumna_Widoczna = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox_CellAlignment = New System.Windows.Forms.GroupBox()
        Me.CheckBox_Anchor_Bottom = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Anchor_Top = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Anchor_Right = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Anchor_Left = New System.Windows.Forms.CheckBox()
        Me.RB_ZawartoscKolumnySQL = New System.Windows.Forms.RadioButton()
        Me.GB_ZawartoscKolumnySQL = New System.Windows.Forms.GroupBox()
        Me.JK_TextBox_ZawartoscKolumnySQL = New FenmeRia.JK_TextBox()
        Me.RB_ZawartoscKolumnyPoleObiektu = New System.Windows.Forms.RadioButton()
        Me.GB_ZawartoscKolumnyPoleObiektu = New System.Windows.Forms.GroupBox()
        Me.Button_ZawartoscKolumnyPoleObiektu = New System.Windows.Forms.Button()
        Me.Label_ZawartoscKolumnyPoleObiektu = New System.Windows.Forms.Label()
        Me.Button_Opcje_Zapisz = New System.Windows.Forms.Button()
        Me.DGV_Jezyk_Opcje = New System.Windows.Forms.DataGridView()
        Me.DGV_Jezyk_Opcje_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Jezyk_Opcje_Opis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Jezyk_Opcje_Wartosc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Jezyk_Wartosc_Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_Dodaj = New System.Windows.Forms.Button()
        Me.Label_Dzialanie_Dodaj = New System.Windows.Forms.Label()
        Me.Button_Dzialanie_Dodaj = New System.Windows.Forms.Button()
        Me.GroupBox_Dzialania = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TextBox_SQL_TylkoPodglad = New System.Windows.Forms.TextBox()
        Me.Button_Dzialanie_Edytuj = New System.Windows.Forms.Button()
        Me.Label_Dzialanie_Edytuj = New System.Windows.Forms.Label()
        Me.GroupBox_KolorowaniePola = New System.Windows.Forms.GroupBox()
        Me.Button_Opcje_Zapisz_Kolor = New System.Windows.Forms.Button()
        Me.CheckBox_Podkreslenie = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Kursywa = New System.Windows.Forms.CheckBox()
        Me.Button_KolorTla = New System.Windows.Forms.Button()
        Me.Button_KolorLiter = New System.Windows.Forms.Button()
        Me.CheckBox_Przekreslenie = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Pogrubienie = New System.Windows.Forms.CheckBox()
        Me.TextBox_Warunek_Koloru = New System.Windows.Forms.TextBox()
        Me.ListView_Lista_Kolorow = New System.Windows.Forms.ListView()
        Me.Button_Usun_Kolor = New System.Windows.Forms.Button()
        Me.Button_Dodaj_Kolor = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.JK_TextBox_SQL_DataColumn_Alias = New FenmeRia.JK_TextBox()
        Me.GroupBox_Jezyki = New System.Windows.Forms.GroupBox()
        Me.ComboBox_SQL_DataColumn_Typ_Danych = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBox_SQL_DataColumn_Not_allow_Null = New System.Windows.Forms.CheckBox()
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola = New FenmeRia.JK_NumericUpDown()
        Me.GroupBox_PobieranieDanych = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label_Kolumna_Index = New System.Windows.Forms.Label()
        Me.Button_Cofnij_Zmiany = New System.Windows.Forms.Button()
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update = New FenmeRia.JK_TextBox()
        Me.GroupBox_Lista_Kolumn.SuspendLayout()
        CType(Me.DGV_Kolumny, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_PrezentacjaDanych.SuspendLayout()
        Me.GroupBox_DGV_Display_Format.SuspendLayout()
        Me.GroupBox_Kolumna_Typ_CheckBox.SuspendLayout()
        Me.GroupBox_Kolumna_Typ_Lista.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox_Kolumna_Typ_Liczba.SuspendLayout()
        Me.GroupBox_CellAlignment.SuspendLayout()
        Me.GB_ZawartoscKolumnySQL.SuspendLayout()
        Me.GB_ZawartoscKolumnyPoleObiektu.SuspendLayout()
        CType(Me.DGV_Jezyk_Opcje, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Dzialania.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox_KolorowaniePola.SuspendLayout()
        Me.GroupBox_Jezyki.SuspendLayout()
        Me.GroupBox_PobieranieDanych.SuspendLayout()
        Me.SuspendLayout()
        '
        'Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(176, 176)
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Image = Global.FenmeRia.My.Resources.Resources.ZAPISZ_OK
        Me.Button_Zapisz.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.Location = New System.Drawing.Point(1355, 796)
        Me.Button_Zapisz.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(169, 43)
        Me.Button_Zapisz.TabIndex = 117
        Me.Button_Zapisz.Text = "Zapisz kolumnę"
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'GroupBox_Lista_Kolumn
        '
        Me.GroupBox_Lista_Kolumn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Lista_Kolumn.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Lista_Kolumn.Controls.Add(Me.DGV_Kolumny)
        Me.GroupBox_Lista_Kolumn.Controls.Add(Me.Button_Dodaj_Kolumne)
        Me.GroupBox_Lista_Kolumn.Controls.Add(Me.Button_Usun)
        Me.GroupBox_Lista_Kolumn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_Lista_Kolumn.Location = New System.Drawing.Point(12, 33)
        Me.GroupBox_Lista_Kolumn.Name = "GroupBox_Lista_Kolumn"
        Me.GroupBox_Lista_Kolumn.Size = New System.Drawing.Size(268, 806)
        Me.GroupBox_Lista_Kolumn.TabIndex = 119
        Me.GroupBox_Lista_Kolumn.TabStop = False
        Me.GroupBox_Lista_Kolumn.Text = "Kolumny"
        '
        'DGV_Kolumny
        '
        Me.DGV_Kolumny.AllowUserToAddRows = False
        Me.DGV_Kolumny.AllowUserToDeleteRows = False
        Me.DGV_Kolumny.AllowUserToResizeColumns = False
        Me.DGV_Kolumny.AllowUserToResizeRows = False
        Me.DGV_Kolumny.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_Kolumny.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Kolumny.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Kolumny.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DGV_Kolumny.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Kolumny.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_Kolumny.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Kolumny.ColumnHeadersVisible = False
        Me.DGV_Kolumny.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Kolumna})
        Me.DGV_Kolumny.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Kolumny.Location = New System.Drawing.Point(7, 18)
        Me.DGV_Kolumny.MultiSelect = False
        Me.DGV_Kolumny.Name = "DGV_Kolumny"
        Me.DGV_Kolumny.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Kolumny.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_Kolumny.RowHeadersVisible = False
        Me.DGV_Kolumny.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Kolumny.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_Kolumny.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Kolumny.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Kolumny.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Kolumny.Size = New System.Drawing.Size(217, 782)
        Me.DGV_Kolumny.TabIndex = 134
        '
        'DGV_Kolumna
        '
        Me.DGV_Kolumna.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Kolumna.DefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_Kolumna.HeaderText = "Kolumna"
        Me.DGV_Kolumna.Name = "DGV_Kolumna"
        Me.DGV_Kolumna.ReadOnly = True
        '
        'Button_Dodaj_Kolumne
        '
        Me.Button_Dodaj_Kolumne.BackgroundImage = CType(resources.GetObject("Button_Dodaj_Kolumne.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dodaj_Kolumne.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dodaj_Kolumne.Image = Global.FenmeRia.My.Resources.Resources.PLUS_16x16
        Me.Button_Dodaj_Kolumne.Location = New System.Drawing.Point(230, 19)
        Me.Button_Dodaj_Kolumne.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Dodaj_Kolumne.Name = "Button_Dodaj_Kolumne"
        Me.Button_Dodaj_Kolumne.Size = New System.Drawing.Size(30, 30)
        Me.Button_Dodaj_Kolumne.TabIndex = 133
        Me.Button_Dodaj_Kolumne.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Dodaj_Kolumne.UseVisualStyleBackColor = True
        '
        'Button_Usun
        '
        Me.Button_Usun.BackgroundImage = CType(resources.GetObject("Button_Usun.BackgroundImage"), System.Drawing.Image)
        Me.Button_Usun.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Usun.Enabled = False
        Me.Button_Usun.Image = Global.FenmeRia.My.Resources.Resources.KOSZ16x16
        Me.Button_Usun.Location = New System.Drawing.Point(230, 55)
        Me.Button_Usun.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Usun.Name = "Button_Usun"
        Me.Button_Usun.Size = New System.Drawing.Size(30, 30)
        Me.Button_Usun.TabIndex = 122
        Me.Button_Usun.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Usun.UseVisualStyleBackColor = True
        '
        'GroupBox_PrezentacjaDanych
        '
        Me.GroupBox_PrezentacjaDanych.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.GroupBox_DGV_Display_Format)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.GroupBox_Kolumna_Typ_CheckBox)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.GroupBox_Kolumna_Typ_Lista)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.GroupBox_Kolumna_Typ_Liczba)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.CheckBox_DGV_WrapMode)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.JK_TextBox_DGV_ColumnHeaderText)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.CheckBox_DGV_KolumnaUzytkownika)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.JK_TextBox_DGV_ToolTipText)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.CheckBox_DGV_TylkoDoOdczytu)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.ComboBox_DGV_Typ_Kolumny)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.Label15)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.CheckBox_Glowny_Index)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.CheckBox_Kolumna_Widoczna)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.Label12)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.Label8)
        Me.GroupBox_PrezentacjaDanych.Controls.Add(Me.GroupBox_CellAlignment)
        Me.GroupBox_PrezentacjaDanych.Enabled = False
        Me.GroupBox_PrezentacjaDanych.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_PrezentacjaDanych.Location = New System.Drawing.Point(718, 33)
        Me.GroupBox_PrezentacjaDanych.Name = "GroupBox_PrezentacjaDanych"
        Me.GroupBox_PrezentacjaDanych.Size = New System.Drawing.Size(528, 741)
        Me.GroupBox_PrezentacjaDanych.TabIndex = 154
        Me.GroupBox_PrezentacjaDanych.TabStop = False
        Me.GroupBox_PrezentacjaDanych.Text = "Prezentacja danych"
        '
        'GroupBox_DGV_Display_Format
        '
        Me.GroupBox_DGV_Display_Format.Controls.Add(Me.JK_TextBox_DGV_Display_Format)
        Me.GroupBox_DGV_Display_Format.Controls.Add(Me.Label11)
        Me.GroupBox_DGV_Display_Format.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_DGV_Display_Format.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_DGV_Display_Format.Location = New System.Drawing.Point(18, 413)
        Me.GroupBox_DGV_Display_Format.Name = "GroupBox_DGV_Display_Format"
        Me.GroupBox_DGV_Display_Format.Size = New System.Drawing.Size(200, 76)
        Me.GroupBox_DGV_Display_Format.TabIndex = 194
        Me.GroupBox_DGV_Display_Format.TabStop = False
        Me.GroupBox_DGV_Display_Format.Text = "Format wyświetlania"
        '
        'JK_TextBox_DGV_Display_Format
        '
        Me.JK_TextBox_DGV_Display_Format.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_DGV_Display_Format.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_DGV_Display_Format.CurrentText = ""
        Me.JK_TextBox_DGV_Display_Format.CustomFormat = ""
        Me.JK_TextBox_DGV_Display_Format.Czy_ReadOnly = False
        Me.JK_TextBox_DGV_Display_Format.Czy_Wartosc_Wymagana = False
        Me.JK_TextBox_DGV_Display_Format.Location = New System.Drawing.Point(7, 41)
        Me.JK_TextBox_DGV_Display_Format.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_DGV_Display_Format.MultiLine = False
        Me.JK_TextBox_DGV_Display_Format.Name = "JK_TextBox_DGV_Display_Format"
        Me.JK_TextBox_DGV_Display_Format.ScrollBars_Horizontal = False
        Me.JK_TextBox_DGV_Display_Format.Size = New System.Drawing.Size(175, 23)
        Me.JK_TextBox_DGV_Display_Format.TabIndex = 190
        Me.JK_TextBox_DGV_Display_Format.Text_FontSize = 12
        Me.JK_TextBox_DGV_Display_Format.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_DGV_Display_Format.Text_Typ_Email = False
        Me.JK_TextBox_DGV_Display_Format.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_DGV_Display_Format.ToolTip_Ikona = Nothing
        Me.JK_TextBox_DGV_Display_Format.ToolTip_TextBox = Nothing
        Me.JK_TextBox_DGV_Display_Format.Validated_PictureBox_Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(108, 13)
        Me.Label11.TabIndex = 167
        Me.Label11.Text = "DGV_Display_Format"
        '
        'GroupBox_Kolumna_Typ_CheckBox
        '
        Me.GroupBox_Kolumna_Typ_CheckBox.Controls.Add(Me.TextBox1)
        Me.GroupBox_Kolumna_Typ_CheckBox.Controls.Add(Me.Label17)
        Me.GroupBox_Kolumna_Typ_CheckBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_Kolumna_Typ_CheckBox.Location = New System.Drawing.Point(247, 413)
        Me.GroupBox_Kolumna_Typ_CheckBox.Name = "GroupBox_Kolumna_Typ_CheckBox"
        Me.GroupBox_Kolumna_Typ_CheckBox.Size = New System.Drawing.Size(275, 100)
        Me.GroupBox_Kolumna_Typ_CheckBox.TabIndex = 193
        Me.GroupBox_Kolumna_Typ_CheckBox.TabStop = False
        Me.GroupBox_Kolumna_Typ_CheckBox.Text = "Kolumna typu CheckBox"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(6, 42)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(263, 52)
        Me.TextBox1.TabIndex = 134
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(18, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(240, 13)
        Me.Label17.TabIndex = 173
        Me.Label17.Text = "_CheckBox_Label_Text_DisplayDataColumnSQL"
        '
        'GroupBox_Kolumna_Typ_Lista
        '
        Me.GroupBox_Kolumna_Typ_Lista.Controls.Add(Me.RadioButton_Dane_z_Listy)
        Me.GroupBox_Kolumna_Typ_Lista.Controls.Add(Me.RadioButton_Lista_z_SQLa)
        Me.GroupBox_Kolumna_Typ_Lista.Controls.Add(Me.GroupBox2)
        Me.GroupBox_Kolumna_Typ_Lista.Controls.Add(Me.GroupBox1)
        Me.GroupBox_Kolumna_Typ_Lista.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_Kolumna_Typ_Lista.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_Kolumna_Typ_Lista.Location = New System.Drawing.Point(18, 513)
        Me.GroupBox_Kolumna_Typ_Lista.Name = "GroupBox_Kolumna_Typ_Lista"
        Me.GroupBox_Kolumna_Typ_Lista.Size = New System.Drawing.Size(504, 211)
        Me.GroupBox_Kolumna_Typ_Lista.TabIndex = 192
        Me.GroupBox_Kolumna_Typ_Lista.TabStop = False
        Me.GroupBox_Kolumna_Typ_Lista.Text = "Kolumna typu lista"
        '
        'RadioButton_Dane_z_Listy
        '
        Me.RadioButton_Dane_z_Listy.AutoSize = True
        Me.RadioButton_Dane_z_Listy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_Dane_z_Listy.Location = New System.Drawing.Point(17, 154)
        Me.RadioButton_Dane_z_Listy.Name = "RadioButton_Dane_z_Listy"
        Me.RadioButton_Dane_z_Listy.Size = New System.Drawing.Size(76, 17)
        Me.RadioButton_Dane_z_Listy.TabIndex = 188
        Me.RadioButton_Dane_z_Listy.Text = "dane z listy"
        Me.RadioButton_Dane_z_Listy.UseVisualStyleBackColor = True
        '
        'RadioButton_Lista_z_SQLa
        '
        Me.RadioButton_Lista_z_SQLa.AutoSize = True
        Me.RadioButton_Lista_z_SQLa.Checked = True
        Me.RadioButton_Lista_z_SQLa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_Lista_z_SQLa.Location = New System.Drawing.Point(17, 17)
        Me.RadioButton_Lista_z_SQLa.Name = "RadioButton_Lista_z_SQLa"
        Me.RadioButton_Lista_z_SQLa.Size = New System.Drawing.Size(89, 17)
        Me.RadioButton_Lista_z_SQLa.TabIndex = 187
        Me.RadioButton_Lista_z_SQLa.TabStop = True
        Me.RadioButton_Lista_z_SQLa.Text = "dane z SQL-a"
        Me.RadioButton_Lista_z_SQLa.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.JK_TextBox_ComboBox_DisplayDataValues)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 157)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(492, 45)
        Me.GroupBox2.TabIndex = 186
        Me.GroupBox2.TabStop = False
        '
        'JK_TextBox_ComboBox_DisplayDataValues
        '
        Me.JK_TextBox_ComboBox_DisplayDataValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_ComboBox_DisplayDataValues.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_ComboBox_DisplayDataValues.CurrentText = ""
        Me.JK_TextBox_ComboBox_DisplayDataValues.CustomFormat = ""
        Me.JK_TextBox_ComboBox_DisplayDataValues.Czy_ReadOnly = False
        Me.JK_TextBox_ComboBox_DisplayDataValues.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_ComboBox_DisplayDataValues.Location = New System.Drawing.Point(205, 16)
        Me.JK_TextBox_ComboBox_DisplayDataValues.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_ComboBox_DisplayDataValues.MultiLine = False
        Me.JK_TextBox_ComboBox_DisplayDataValues.Name = "JK_TextBox_ComboBox_DisplayDataValues"
        Me.JK_TextBox_ComboBox_DisplayDataValues.ScrollBars_Horizontal = False
        Me.JK_TextBox_ComboBox_DisplayDataValues.Size = New System.Drawing.Size(281, 23)
        Me.JK_TextBox_ComboBox_DisplayDataValues.TabIndex = 185
        Me.JK_TextBox_ComboBox_DisplayDataValues.Text_FontSize = 12
        Me.JK_TextBox_ComboBox_DisplayDataValues.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_ComboBox_DisplayDataValues.Text_Typ_Email = False
        Me.JK_TextBox_ComboBox_DisplayDataValues.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_ComboBox_DisplayDataValues.ToolTip_Ikona = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_ComboBox_DisplayDataValues.ToolTip_TextBox = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_ComboBox_DisplayDataValues.Validated_PictureBox_Visible = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(9, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(159, 13)
        Me.Label25.TabIndex = 181
        Me.Label25.Text = "_ComboBox_DisplayDataValues"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.JK_TextBox_ComboBox_DataColumnSQL)
        Me.GroupBox1.Controls.Add(Me.JK_TextBox_ComboBox_ValueDataColumnSQL)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.JK_TextBox_ComboBox_DisplayDataColumnSQL)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(492, 124)
        Me.GroupBox1.TabIndex = 185
        Me.GroupBox1.TabStop = False
        '
        'JK_TextBox_ComboBox_DataColumnSQL
        '
        Me.JK_TextBox_ComboBox_DataColumnSQL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_ComboBox_DataColumnSQL.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_ComboBox_DataColumnSQL.CurrentText = ""
        Me.JK_TextBox_ComboBox_DataColumnSQL.CustomFormat = ""
        Me.JK_TextBox_ComboBox_DataColumnSQL.Czy_ReadOnly = False
        Me.JK_TextBox_ComboBox_DataColumnSQL.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_ComboBox_DataColumnSQL.Location = New System.Drawing.Point(205, 13)
        Me.JK_TextBox_ComboBox_DataColumnSQL.MinimumSize = New System.Drawing.Size(0, 21)
        Me.JK_TextBox_ComboBox_DataColumnSQL.MultiLine = True
        Me.JK_TextBox_ComboBox_DataColumnSQL.Name = "JK_TextBox_ComboBox_DataColumnSQL"
        Me.JK_TextBox_ComboBox_DataColumnSQL.ScrollBars_Horizontal = False
        Me.JK_TextBox_ComboBox_DataColumnSQL.Size = New System.Drawing.Size(281, 49)
        Me.JK_TextBox_ComboBox_DataColumnSQL.TabIndex = 185
        Me.JK_TextBox_ComboBox_DataColumnSQL.Text_FontSize = 12
        Me.JK_TextBox_ComboBox_DataColumnSQL.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_ComboBox_DataColumnSQL.Text_Typ_Email = False
        Me.JK_TextBox_ComboBox_DataColumnSQL.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_ComboBox_DataColumnSQL.ToolTip_Ikona = Nothing
        Me.JK_TextBox_ComboBox_DataColumnSQL.ToolTip_TextBox = Nothing
        Me.JK_TextBox_ComboBox_DataColumnSQL.Validated_PictureBox_Visible = True
        '
        'JK_TextBox_ComboBox_ValueDataColumnSQL
        '
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.CurrentText = ""
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.CustomFormat = ""
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Czy_ReadOnly = False
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Location = New System.Drawing.Point(205, 97)
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.MultiLine = False
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Name = "JK_TextBox_ComboBox_ValueDataColumnSQL"
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.ScrollBars_Horizontal = False
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Size = New System.Drawing.Size(281, 23)
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.TabIndex = 184
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Text_FontSize = 12
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Text_Typ_Email = False
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.ToolTip_Ikona = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.ToolTip_TextBox = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_ComboBox_ValueDataColumnSQL.Validated_PictureBox_Visible = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(9, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(149, 13)
        Me.Label22.TabIndex = 178
        Me.Label22.Text = "_ComboBox_DataColumnSQL"
        '
        'JK_TextBox_ComboBox_DisplayDataColumnSQL
        '
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.CurrentText = ""
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.CustomFormat = ""
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Czy_ReadOnly = False
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Location = New System.Drawing.Point(205, 68)
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.MultiLine = False
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Name = "JK_TextBox_ComboBox_DisplayDataColumnSQL"
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.ScrollBars_Horizontal = False
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Size = New System.Drawing.Size(281, 23)
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.TabIndex = 183
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Text_FontSize = 12
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Text_Typ_Email = False
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.ToolTip_Ikona = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.ToolTip_TextBox = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_ComboBox_DisplayDataColumnSQL.Validated_PictureBox_Visible = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(9, 73)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(183, 13)
        Me.Label23.TabIndex = 179
        Me.Label23.Text = "_ComboBox_DisplayDataColumnSQL"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(9, 101)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(176, 13)
        Me.Label24.TabIndex = 180
        Me.Label24.Text = "_ComboBox_ValueDataColumnSQL"
        '
        'GroupBox_Kolumna_Typ_Liczba
        '
        Me.GroupBox_Kolumna_Typ_Liczba.Controls.Add(Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces)
        Me.GroupBox_Kolumna_Typ_Liczba.Controls.Add(Me.JK_NumericUpDown_NumericUpDown_Maximum)
        Me.GroupBox_Kolumna_Typ_Liczba.Controls.Add(Me.JK_NumericUpDown_NumericUpDown_Minimum)
        Me.GroupBox_Kolumna_Typ_Liczba.Controls.Add(Me.Label18)
        Me.GroupBox_Kolumna_Typ_Liczba.Controls.Add(Me.Label19)
        Me.GroupBox_Kolumna_Typ_Liczba.Controls.Add(Me.Label21)
        Me.GroupBox_Kolumna_Typ_Liczba.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_Kolumna_Typ_Liczba.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_Kolumna_Typ_Liczba.Location = New System.Drawing.Point(18, 291)
        Me.GroupBox_Kolumna_Typ_Liczba.Name = "GroupBox_Kolumna_Typ_Liczba"
        Me.GroupBox_Kolumna_Typ_Liczba.Size = New System.Drawing.Size(289, 96)
        Me.GroupBox_Kolumna_Typ_Liczba.TabIndex = 191
        Me.GroupBox_Kolumna_Typ_Liczba.TabStop = False
        Me.GroupBox_Kolumna_Typ_Liczba.Text = "Kolumna typu liczba"
        '
        'JK_NumericUpDown_NumericUpDown_DecimalPlaces
        '
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.BackColor = System.Drawing.Color.LightSteelBlue
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.DecimalPlaces = 0
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.EditMode = True
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.Font_Text = Nothing
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.Location = New System.Drawing.Point(187, 63)
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.Maximum = 999999999
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.Minimum = 0
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.Name = "JK_NumericUpDown_NumericUpDown_DecimalPlaces"
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.Size = New System.Drawing.Size(92, 20)
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.TabIndex = 180
        Me.JK_NumericUpDown_NumericUpDown_DecimalPlaces.Value = 0.0R
        '
        'JK_NumericUpDown_NumericUpDown_Maximum
        '
        Me.JK_NumericUpDown_NumericUpDown_Maximum.BackColor = System.Drawing.Color.LightSteelBlue
        Me.JK_NumericUpDown_NumericUpDown_Maximum.DecimalPlaces = 0
        Me.JK_NumericUpDown_NumericUpDown_Maximum.EditMode = True
        Me.JK_NumericUpDown_NumericUpDown_Maximum.Font_Text = Nothing
        Me.JK_NumericUpDown_NumericUpDown_Maximum.Location = New System.Drawing.Point(187, 40)
        Me.JK_NumericUpDown_NumericUpDown_Maximum.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.JK_NumericUpDown_NumericUpDown_Maximum.Maximum = 999999999
        Me.JK_NumericUpDown_NumericUpDown_Maximum.Minimum = -999999999
        Me.JK_NumericUpDown_NumericUpDown_Maximum.Name = "JK_NumericUpDown_NumericUpDown_Maximum"
        Me.JK_NumericUpDown_NumericUpDown_Maximum.Size = New System.Drawing.Size(92, 20)
        Me.JK_NumericUpDown_NumericUpDown_Maximum.TabIndex = 179
        Me.JK_NumericUpDown_NumericUpDown_Maximum.Value = 100.0R
        '
        'JK_NumericUpDown_NumericUpDown_Minimum
        '
        Me.JK_NumericUpDown_NumericUpDown_Minimum.BackColor = System.Drawing.Color.LightSteelBlue
        Me.JK_NumericUpDown_NumericUpDown_Minimum.DecimalPlaces = 0
        Me.JK_NumericUpDown_NumericUpDown_Minimum.EditMode = True
        Me.JK_NumericUpDown_NumericUpDown_Minimum.Font_Text = Nothing
        Me.JK_NumericUpDown_NumericUpDown_Minimum.Location = New System.Drawing.Point(187, 16)
        Me.JK_NumericUpDown_NumericUpDown_Minimum.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.JK_NumericUpDown_NumericUpDown_Minimum.Maximum = 999999999
        Me.JK_NumericUpDown_NumericUpDown_Minimum.Minimum = -999999999
        Me.JK_NumericUpDown_NumericUpDown_Minimum.Name = "JK_NumericUpDown_NumericUpDown_Minimum"
        Me.JK_NumericUpDown_NumericUpDown_Minimum.Size = New System.Drawing.Size(92, 20)
        Me.JK_NumericUpDown_NumericUpDown_Minimum.TabIndex = 178
        Me.JK_NumericUpDown_NumericUpDown_Minimum.Value = 0.0R
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(13, 23)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(141, 13)
        Me.Label18.TabIndex = 174
        Me.Label18.Text = "_NumericUpDown_Minimum"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(15, 47)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(144, 13)
        Me.Label19.TabIndex = 175
        Me.Label19.Text = "_NumericUpDown_Maximum"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(13, 70)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(170, 13)
        Me.Label21.TabIndex = 177
        Me.Label21.Text = "_NumericUpDown_DecimalPlaces"
        '
        'CheckBox_DGV_WrapMode
        '
        Me.CheckBox_DGV_WrapMode.AutoSize = True
        Me.CheckBox_DGV_WrapMode.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_DGV_WrapMode.Checked = True
        Me.CheckBox_DGV_WrapMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_DGV_WrapMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_DGV_WrapMode.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_DGV_WrapMode.Location = New System.Drawing.Point(294, 191)
        Me.CheckBox_DGV_WrapMode.Name = "CheckBox_DGV_WrapMode"
        Me.CheckBox_DGV_WrapMode.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox_DGV_WrapMode.TabIndex = 189
        Me.CheckBox_DGV_WrapMode.Text = "DGV_WrapMode"
        Me.CheckBox_DGV_WrapMode.UseVisualStyleBackColor = False
        '
        'JK_TextBox_DGV_ColumnHeaderText
        '
        Me.JK_TextBox_DGV_ColumnHeaderText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_DGV_ColumnHeaderText.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_DGV_ColumnHeaderText.CurrentText = ""
        Me.JK_TextBox_DGV_ColumnHeaderText.CustomFormat = ""
        Me.JK_TextBox_DGV_ColumnHeaderText.Czy_ReadOnly = False
        Me.JK_TextBox_DGV_ColumnHeaderText.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_DGV_ColumnHeaderText.Location = New System.Drawing.Point(148, 60)
        Me.JK_TextBox_DGV_ColumnHeaderText.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_DGV_ColumnHeaderText.MultiLine = False
        Me.JK_TextBox_DGV_ColumnHeaderText.Name = "JK_TextBox_DGV_ColumnHeaderText"
        Me.JK_TextBox_DGV_ColumnHeaderText.ScrollBars_Horizontal = False
        Me.JK_TextBox_DGV_ColumnHeaderText.Size = New System.Drawing.Size(374, 23)
        Me.JK_TextBox_DGV_ColumnHeaderText.TabIndex = 188
        Me.JK_TextBox_DGV_ColumnHeaderText.Text_FontSize = 12
        Me.JK_TextBox_DGV_ColumnHeaderText.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_DGV_ColumnHeaderText.Text_Typ_Email = False
        Me.JK_TextBox_DGV_ColumnHeaderText.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_DGV_ColumnHeaderText.ToolTip_Ikona = "Pole nie może być puste oraz powinno być unikalne."
        Me.JK_TextBox_DGV_ColumnHeaderText.ToolTip_TextBox = "Pole nie może być puste oraz powinno być unikalne."
        Me.JK_TextBox_DGV_ColumnHeaderText.Validated_PictureBox_Visible = True
        '
        'CheckBox_DGV_KolumnaUzytkownika
        '
        Me.CheckBox_DGV_KolumnaUzytkownika.AutoSize = True
        Me.CheckBox_DGV_KolumnaUzytkownika.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_DGV_KolumnaUzytkownika.Checked = True
        Me.CheckBox_DGV_KolumnaUzytkownika.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_DGV_KolumnaUzytkownika.Enabled = False
        Me.CheckBox_DGV_KolumnaUzytkownika.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_DGV_KolumnaUzytkownika.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_DGV_KolumnaUzytkownika.Location = New System.Drawing.Point(46, 213)
        Me.CheckBox_DGV_KolumnaUzytkownika.Name = "CheckBox_DGV_KolumnaUzytkownika"
        Me.CheckBox_DGV_KolumnaUzytkownika.Size = New System.Drawing.Size(154, 17)
        Me.CheckBox_DGV_KolumnaUzytkownika.TabIndex = 187
        Me.CheckBox_DGV_KolumnaUzytkownika.Text = "DGV_KolumnaUzytkownika"
        Me.CheckBox_DGV_KolumnaUzytkownika.UseVisualStyleBackColor = False
        '
        'JK_TextBox_DGV_ToolTipText
        '
        Me.JK_TextBox_DGV_ToolTipText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_DGV_ToolTipText.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_DGV_ToolTipText.CurrentText = ""
        Me.JK_TextBox_DGV_ToolTipText.CustomFormat = ""
        Me.JK_TextBox_DGV_ToolTipText.Czy_ReadOnly = False
        Me.JK_TextBox_DGV_ToolTipText.Czy_Wartosc_Wymagana = False
        Me.JK_TextBox_DGV_ToolTipText.Location = New System.Drawing.Point(148, 89)
        Me.JK_TextBox_DGV_ToolTipText.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_DGV_ToolTipText.MultiLine = True
        Me.JK_TextBox_DGV_ToolTipText.Name = "JK_TextBox_DGV_ToolTipText"
        Me.JK_TextBox_DGV_ToolTipText.ScrollBars_Horizontal = False
        Me.JK_TextBox_DGV_ToolTipText.Size = New System.Drawing.Size(374, 67)
        Me.JK_TextBox_DGV_ToolTipText.TabIndex = 186
        Me.JK_TextBox_DGV_ToolTipText.Text_FontSize = 12
        Me.JK_TextBox_DGV_ToolTipText.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_DGV_ToolTipText.Text_Typ_Email = False
        Me.JK_TextBox_DGV_ToolTipText.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_DGV_ToolTipText.ToolTip_Ikona = Nothing
        Me.JK_TextBox_DGV_ToolTipText.ToolTip_TextBox = Nothing
        Me.JK_TextBox_DGV_ToolTipText.Validated_PictureBox_Visible = False
        '
        'CheckBox_DGV_Czy_Wartosc_Jest_Wymagana
        '
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.AutoSize = True
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.Checked = True
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.Location = New System.Drawing.Point(294, 236)
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.Name = "CheckBox_DGV_Czy_Wartosc_Jest_Wymagana"
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.Size = New System.Drawing.Size(200, 17)
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.TabIndex = 183
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.Text = "DGV_Czy_Wartosc_Jest_Wymagana"
        Me.CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.UseVisualStyleBackColor = False
        '
        'CheckBox_DGV_TylkoDoOdczytu
        '
        Me.CheckBox_DGV_TylkoDoOdczytu.AutoSize = True
        Me.CheckBox_DGV_TylkoDoOdczytu.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_DGV_TylkoDoOdczytu.Checked = True
        Me.CheckBox_DGV_TylkoDoOdczytu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_DGV_TylkoDoOdczytu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_DGV_TylkoDoOdczytu.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_DGV_TylkoDoOdczytu.Location = New System.Drawing.Point(294, 214)
        Me.CheckBox_DGV_TylkoDoOdczytu.Name = "CheckBox_DGV_TylkoDoOdczytu"
        Me.CheckBox_DGV_TylkoDoOdczytu.Size = New System.Drawing.Size(131, 17)
        Me.CheckBox_DGV_TylkoDoOdczytu.TabIndex = 182
        Me.CheckBox_DGV_TylkoDoOdczytu.Text = "DGV_TylkoDoOdczytu"
        Me.CheckBox_DGV_TylkoDoOdczytu.UseVisualStyleBackColor = False
        '
        'ComboBox_DGV_Typ_Kolumny
        '
        Me.ComboBox_DGV_Typ_Kolumny.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_DGV_Typ_Kolumny.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_DGV_Typ_Kolumny.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_DGV_Typ_Kolumny.FormattingEnabled = True
        Me.ComboBox_DGV_Typ_Kolumny.Location = New System.Drawing.Point(148, 33)
        Me.ComboBox_DGV_Typ_Kolumny.Name = "ComboBox_DGV_Typ_Kolumny"
        Me.ComboBox_DGV_Typ_Kolumny.Size = New System.Drawing.Size(374, 21)
        Me.ComboBox_DGV_Typ_Kolumny.TabIndex = 173
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(15, 94)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(93, 13)
        Me.Label15.TabIndex = 171
        Me.Label15.Text = "DGV_ToolTipText"
        '
        'CheckBox_Glowny_Index
        '
        Me.CheckBox_Glowny_Index.AutoSize = True
        Me.CheckBox_Glowny_Index.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Glowny_Index.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Glowny_Index.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_Glowny_Index.Location = New System.Drawing.Point(46, 236)
        Me.CheckBox_Glowny_Index.Name = "CheckBox_Glowny_Index"
        Me.CheckBox_Glowny_Index.Size = New System.Drawing.Size(212, 17)
        Me.CheckBox_Glowny_Index.TabIndex = 134
        Me.CheckBox_Glowny_Index.Text = "Kolumna powiązana z nad/pod rzędnym"
        Me.CheckBox_Glowny_Index.UseVisualStyleBackColor = False
        '
        'CheckBox_Kolumna_Widoczna
        '
        Me.CheckBox_Kolumna_Widoczna.AutoSize = True
        Me.CheckBox_Kolumna_Widoczna.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Kolumna_Widoczna.Checked = True
        Me.CheckBox_Kolumna_Widoczna.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Kolumna_Widoczna.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Kolumna_Widoczna.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_Kolumna_Widoczna.Location = New System.Drawing.Point(46, 190)
        Me.CheckBox_Kolumna_Widoczna.Name = "CheckBox_Kolumna_Widoczna"
        Me.CheckBox_Kolumna_Widoczna.Size = New System.Drawing.Size(112, 17)
        Me.CheckBox_Kolumna_Widoczna.TabIndex = 135
        Me.CheckBox_Kolumna_Widoczna.Text = "Kolumna widoczna"
        Me.CheckBox_Kolumna_Widoczna.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(15, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 13)
        Me.Label12.TabIndex = 168
        Me.Label12.Text = "DGV_Typ_Kolumny"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(15, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(127, 13)
        Me.Label8.TabIndex = 164
        Me.Label8.Text = "DGV_ColumnHeaderText"
        '
        'GroupBox_CellAlignment
        '
        Me.GroupBox_CellAlignment.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_CellAlignment.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_CellAlignment.Controls.Add(Me.CheckBox_Anchor_Bottom)
        Me.GroupBox_CellAlignment.Controls.Add(Me.CheckBox_Anchor_Top)
        Me.GroupBox_CellAlignment.Controls.Add(Me.CheckBox_Anchor_Right)
        Me.GroupBox_CellAlignment.Controls.Add(Me.CheckBox_Anchor_Left)
        Me.GroupBox_CellAlignment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_CellAlignment.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_CellAlignment.Location = New System.Drawing.Point(343, 274)
        Me.GroupBox_CellAlignment.Name = "GroupBox_CellAlignment"
        Me.GroupBox_CellAlignment.Size = New System.Drawing.Size(135, 79)
        Me.GroupBox_CellAlignment.TabIndex = 130
        Me.GroupBox_CellAlignment.TabStop = False
        Me.GroupBox_CellAlignment.Text = "DGV_CellAlignment"
        '
        'CheckBox_Anchor_Bottom
        '
        Me.CheckBox_Anchor_Bottom.AutoSize = True
        Me.CheckBox_Anchor_Bottom.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Anchor_Bottom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Anchor_Bottom.Location = New System.Drawing.Point(48, 54)
        Me.CheckBox_Anchor_Bottom.Name = "CheckBox_Anchor_Bottom"
        Me.CheckBox_Anchor_Bottom.Size = New System.Drawing.Size(41, 17)
        Me.CheckBox_Anchor_Bottom.TabIndex = 131
        Me.CheckBox_Anchor_Bottom.Text = "Dół"
        Me.CheckBox_Anchor_Bottom.UseVisualStyleBackColor = False
        '
        'CheckBox_Anchor_Top
        '
        Me.CheckBox_Anchor_Top.AutoSize = True
        Me.CheckBox_Anchor_Top.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Anchor_Top.Checked = True
        Me.CheckBox_Anchor_Top.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Anchor_Top.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Anchor_Top.Location = New System.Drawing.Point(48, 19)
        Me.CheckBox_Anchor_Top.Name = "CheckBox_Anchor_Top"
        Me.CheckBox_Anchor_Top.Size = New System.Drawing.Size(46, 17)
        Me.CheckBox_Anchor_Top.TabIndex = 130
        Me.CheckBox_Anchor_Top.Text = "Góra"
        Me.CheckBox_Anchor_Top.UseVisualStyleBackColor = False
        '
        'CheckBox_Anchor_Right
        '
        Me.CheckBox_Anchor_Right.AutoSize = True
        Me.CheckBox_Anchor_Right.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Anchor_Right.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Anchor_Right.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Anchor_Right.Location = New System.Drawing.Point(78, 36)
        Me.CheckBox_Anchor_Right.Name = "CheckBox_Anchor_Right"
        Me.CheckBox_Anchor_Right.Size = New System.Drawing.Size(53, 17)
        Me.CheckBox_Anchor_Right.TabIndex = 129
        Me.CheckBox_Anchor_Right.Text = "Prawo"
        Me.CheckBox_Anchor_Right.UseVisualStyleBackColor = False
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
        Me.CheckBox_Anchor_Left.Size = New System.Drawing.Size(49, 17)
        Me.CheckBox_Anchor_Left.TabIndex = 128
        Me.CheckBox_Anchor_Left.Text = "Lewo"
        Me.CheckBox_Anchor_Left.UseVisualStyleBackColor = False
        '
        'RB_ZawartoscKolumnySQL
        '
        Me.RB_ZawartoscKolumnySQL.AutoSize = True
        Me.RB_ZawartoscKolumnySQL.Checked = True
        Me.RB_ZawartoscKolumnySQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_ZawartoscKolumnySQL.Location = New System.Drawing.Point(21, 126)
        Me.RB_ZawartoscKolumnySQL.Name = "RB_ZawartoscKolumnySQL"
        Me.RB_ZawartoscKolumnySQL.Size = New System.Drawing.Size(210, 17)
        Me.RB_ZawartoscKolumnySQL.TabIndex = 154
        Me.RB_ZawartoscKolumnySQL.TabStop = True
        Me.RB_ZawartoscKolumnySQL.Text = "zapytanie SQL dla wyświetlania danych"
        Me.RB_ZawartoscKolumnySQL.UseVisualStyleBackColor = True
        '
        'GB_ZawartoscKolumnySQL
        '
        Me.GB_ZawartoscKolumnySQL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB_ZawartoscKolumnySQL.Controls.Add(Me.JK_TextBox_ZawartoscKolumnySQL)
        Me.GB_ZawartoscKolumnySQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GB_ZawartoscKolumnySQL.Location = New System.Drawing.Point(9, 128)
        Me.GB_ZawartoscKolumnySQL.Name = "GB_ZawartoscKolumnySQL"
        Me.GB_ZawartoscKolumnySQL.Size = New System.Drawing.Size(388, 108)
        Me.GB_ZawartoscKolumnySQL.TabIndex = 156
        Me.GB_ZawartoscKolumnySQL.TabStop = False
        '
        'JK_TextBox_ZawartoscKolumnySQL
        '
        Me.JK_TextBox_ZawartoscKolumnySQL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_ZawartoscKolumnySQL.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_ZawartoscKolumnySQL.CurrentText = ""
        Me.JK_TextBox_ZawartoscKolumnySQL.CustomFormat = ""
        Me.JK_TextBox_ZawartoscKolumnySQL.Czy_ReadOnly = False
        Me.JK_TextBox_ZawartoscKolumnySQL.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_ZawartoscKolumnySQL.Location = New System.Drawing.Point(6, 17)
        Me.JK_TextBox_ZawartoscKolumnySQL.MinimumSize = New System.Drawing.Size(0, 21)
        Me.JK_TextBox_ZawartoscKolumnySQL.MultiLine = True
        Me.JK_TextBox_ZawartoscKolumnySQL.Name = "JK_TextBox_ZawartoscKolumnySQL"
        Me.JK_TextBox_ZawartoscKolumnySQL.ScrollBars_Horizontal = False
        Me.JK_TextBox_ZawartoscKolumnySQL.Size = New System.Drawing.Size(376, 85)
        Me.JK_TextBox_ZawartoscKolumnySQL.TabIndex = 0
        Me.JK_TextBox_ZawartoscKolumnySQL.Text_FontSize = 12
        Me.JK_TextBox_ZawartoscKolumnySQL.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_ZawartoscKolumnySQL.Text_Typ_Email = False
        Me.JK_TextBox_ZawartoscKolumnySQL.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_ZawartoscKolumnySQL.ToolTip_Ikona = Nothing
        Me.JK_TextBox_ZawartoscKolumnySQL.ToolTip_TextBox = Nothing
        Me.JK_TextBox_ZawartoscKolumnySQL.Validated_PictureBox_Visible = True
        '
        'RB_ZawartoscKolumnyPoleObiektu
        '
        Me.RB_ZawartoscKolumnyPoleObiektu.AutoSize = True
        Me.RB_ZawartoscKolumnyPoleObiektu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_ZawartoscKolumnyPoleObiektu.Location = New System.Drawing.Point(21, 70)
        Me.RB_ZawartoscKolumnyPoleObiektu.Name = "RB_ZawartoscKolumnyPoleObiektu"
        Me.RB_ZawartoscKolumnyPoleObiektu.Size = New System.Drawing.Size(197, 17)
        Me.RB_ZawartoscKolumnyPoleObiektu.TabIndex = 155
        Me.RB_ZawartoscKolumnyPoleObiektu.Text = "pole z tabeli dla wyświetlania danych"
        Me.RB_ZawartoscKolumnyPoleObiektu.UseVisualStyleBackColor = True
        '
        'GB_ZawartoscKolumnyPoleObiektu
        '
        Me.GB_ZawartoscKolumnyPoleObiektu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB_ZawartoscKolumnyPoleObiektu.Controls.Add(Me.Button_ZawartoscKolumnyPoleObiektu)
        Me.GB_ZawartoscKolumnyPoleObiektu.Controls.Add(Me.Label_ZawartoscKolumnyPoleObiektu)
        Me.GB_ZawartoscKolumnyPoleObiektu.Enabled = False
        Me.GB_ZawartoscKolumnyPoleObiektu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GB_ZawartoscKolumnyPoleObiektu.Location = New System.Drawing.Point(9, 72)
        Me.GB_ZawartoscKolumnyPoleObiektu.Name = "GB_ZawartoscKolumnyPoleObiektu"
        Me.GB_ZawartoscKolumnyPoleObiektu.Size = New System.Drawing.Size(388, 63)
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
        Me.Label_ZawartoscKolumnyPoleObiektu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_ZawartoscKolumnyPoleObiektu.BackColor = System.Drawing.Color.Transparent
        Me.Label_ZawartoscKolumnyPoleObiektu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_ZawartoscKolumnyPoleObiektu.Location = New System.Drawing.Point(72, 23)
        Me.Label_ZawartoscKolumnyPoleObiektu.Name = "Label_ZawartoscKolumnyPoleObiektu"
        Me.Label_ZawartoscKolumnyPoleObiektu.Size = New System.Drawing.Size(310, 23)
        Me.Label_ZawartoscKolumnyPoleObiektu.TabIndex = 153
        Me.Label_ZawartoscKolumnyPoleObiektu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button_Opcje_Zapisz
        '
        Me.Button_Opcje_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Opcje_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Opcje_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Opcje_Zapisz.Enabled = False
        Me.Button_Opcje_Zapisz.Image = Global.FenmeRia.My.Resources.Resources.ZAPISZ_OK_16x16
        Me.Button_Opcje_Zapisz.Location = New System.Drawing.Point(231, 55)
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
        Me.DGV_Jezyk_Opcje.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Jezyk_Opcje.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Jezyk_Opcje.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV_Jezyk_Opcje.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Jezyk_Opcje.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Jezyk_Opcje_ID, Me.DGV_Jezyk_Opcje_Opis, Me.DGV_Jezyk_Opcje_Wartosc, Me.DGV_Jezyk_Wartosc_Status})
        Me.DGV_Jezyk_Opcje.EnableHeadersVisualStyles = False
        Me.DGV_Jezyk_Opcje.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Jezyk_Opcje.Location = New System.Drawing.Point(8, 19)
        Me.DGV_Jezyk_Opcje.Margin = New System.Windows.Forms.Padding(0)
        Me.DGV_Jezyk_Opcje.MultiSelect = False
        Me.DGV_Jezyk_Opcje.Name = "DGV_Jezyk_Opcje"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Jezyk_Opcje.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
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
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Jezyk_Opcje_ID.DefaultCellStyle = DataGridViewCellStyle7
        Me.DGV_Jezyk_Opcje_ID.HeaderText = "ID"
        Me.DGV_Jezyk_Opcje_ID.Name = "DGV_Jezyk_Opcje_ID"
        Me.DGV_Jezyk_Opcje_ID.Visible = False
        Me.DGV_Jezyk_Opcje_ID.Width = 42
        '
        'DGV_Jezyk_Opcje_Opis
        '
        Me.DGV_Jezyk_Opcje_Opis.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DGV_Jezyk_Opcje_Opis.DataPropertyName = "H_Jezyk_Opis"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Jezyk_Opcje_Opis.DefaultCellStyle = DataGridViewCellStyle8
        Me.DGV_Jezyk_Opcje_Opis.HeaderText = "Język"
        Me.DGV_Jezyk_Opcje_Opis.Name = "DGV_Jezyk_Opcje_Opis"
        Me.DGV_Jezyk_Opcje_Opis.ReadOnly = True
        Me.DGV_Jezyk_Opcje_Opis.Width = 58
        '
        'DGV_Jezyk_Opcje_Wartosc
        '
        Me.DGV_Jezyk_Opcje_Wartosc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Jezyk_Opcje_Wartosc.DefaultCellStyle = DataGridViewCellStyle9
        Me.DGV_Jezyk_Opcje_Wartosc.HeaderText = "Opis"
        Me.DGV_Jezyk_Opcje_Wartosc.Name = "DGV_Jezyk_Opcje_Wartosc"
        Me.DGV_Jezyk_Opcje_Wartosc.Width = 52
        '
        'DGV_Jezyk_Wartosc_Status
        '
        Me.DGV_Jezyk_Wartosc_Status.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Jezyk_Wartosc_Status.DefaultCellStyle = DataGridViewCellStyle10
        Me.DGV_Jezyk_Wartosc_Status.HeaderText = "Opis status"
        Me.DGV_Jezyk_Wartosc_Status.Name = "DGV_Jezyk_Wartosc_Status"
        Me.DGV_Jezyk_Wartosc_Status.Width = 83
        '
        'Button_Dodaj
        '
        Me.Button_Dodaj.BackgroundImage = CType(resources.GetObject("Button_Dodaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dodaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dodaj.Enabled = False
        Me.Button_Dodaj.Image = Global.FenmeRia.My.Resources.Resources.PLUS_16x16
        Me.Button_Dodaj.Location = New System.Drawing.Point(231, 19)
        Me.Button_Dodaj.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Dodaj.Name = "Button_Dodaj"
        Me.Button_Dodaj.Size = New System.Drawing.Size(30, 30)
        Me.Button_Dodaj.TabIndex = 120
        Me.Button_Dodaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Dodaj.UseVisualStyleBackColor = True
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
        'GroupBox_Dzialania
        '
        Me.GroupBox_Dzialania.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Dzialania.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Dzialania.Controls.Add(Me.GroupBox6)
        Me.GroupBox_Dzialania.Controls.Add(Me.Button_Dzialanie_Edytuj)
        Me.GroupBox_Dzialania.Controls.Add(Me.Label_Dzialanie_Edytuj)
        Me.GroupBox_Dzialania.Controls.Add(Me.Button_Dzialanie_Dodaj)
        Me.GroupBox_Dzialania.Controls.Add(Me.Label_Dzialanie_Dodaj)
        Me.GroupBox_Dzialania.Enabled = False
        Me.GroupBox_Dzialania.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_Dzialania.Location = New System.Drawing.Point(295, 472)
        Me.GroupBox_Dzialania.Name = "GroupBox_Dzialania"
        Me.GroupBox_Dzialania.Size = New System.Drawing.Size(270, 164)
        Me.GroupBox_Dzialania.TabIndex = 149
        Me.GroupBox_Dzialania.TabStop = False
        Me.GroupBox_Dzialania.Text = "Działania"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.TextBox_SQL_TylkoPodglad)
        Me.GroupBox6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox6.Location = New System.Drawing.Point(0, 68)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(254, 95)
        Me.GroupBox6.TabIndex = 151
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Edycja zablokowana - tylko podgląd"
        '
        'TextBox_SQL_TylkoPodglad
        '
        Me.TextBox_SQL_TylkoPodglad.BorderStyle = System.Windows.Forms.BorderStyle.None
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
        'GroupBox_KolorowaniePola
        '
        Me.GroupBox_KolorowaniePola.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_KolorowaniePola.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.Button_Opcje_Zapisz_Kolor)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.CheckBox_Podkreslenie)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.CheckBox_Kursywa)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.Button_KolorTla)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.Button_KolorLiter)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.CheckBox_Przekreslenie)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.CheckBox_Pogrubienie)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.TextBox_Warunek_Koloru)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.ListView_Lista_Kolorow)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.Button_Usun_Kolor)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.Button_Dodaj_Kolor)
        Me.GroupBox_KolorowaniePola.Controls.Add(Me.Label1)
        Me.GroupBox_KolorowaniePola.Enabled = False
        Me.GroupBox_KolorowaniePola.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_KolorowaniePola.Location = New System.Drawing.Point(1256, 33)
        Me.GroupBox_KolorowaniePola.Name = "GroupBox_KolorowaniePola"
        Me.GroupBox_KolorowaniePola.Size = New System.Drawing.Size(268, 267)
        Me.GroupBox_KolorowaniePola.TabIndex = 150
        Me.GroupBox_KolorowaniePola.TabStop = False
        Me.GroupBox_KolorowaniePola.Text = "Kolorowanie pola"
        '
        'Button_Opcje_Zapisz_Kolor
        '
        Me.Button_Opcje_Zapisz_Kolor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Opcje_Zapisz_Kolor.BackgroundImage = CType(resources.GetObject("Button_Opcje_Zapisz_Kolor.BackgroundImage"), System.Drawing.Image)
        Me.Button_Opcje_Zapisz_Kolor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Opcje_Zapisz_Kolor.Enabled = False
        Me.Button_Opcje_Zapisz_Kolor.Image = Global.FenmeRia.My.Resources.Resources.ZAPISZ_OK_16x16
        Me.Button_Opcje_Zapisz_Kolor.Location = New System.Drawing.Point(229, 85)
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
        Me.CheckBox_Podkreslenie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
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
        Me.CheckBox_Kursywa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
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
        Me.Button_KolorTla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_KolorTla.Location = New System.Drawing.Point(122, 195)
        Me.Button_KolorTla.Name = "Button_KolorTla"
        Me.Button_KolorTla.Size = New System.Drawing.Size(110, 26)
        Me.Button_KolorTla.TabIndex = 145
        Me.Button_KolorTla.Text = "Kolor tla"
        Me.Button_KolorTla.UseVisualStyleBackColor = True
        '
        'Button_KolorLiter
        '
        Me.Button_KolorLiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_KolorLiter.Location = New System.Drawing.Point(7, 195)
        Me.Button_KolorLiter.Name = "Button_KolorLiter"
        Me.Button_KolorLiter.Size = New System.Drawing.Size(110, 26)
        Me.Button_KolorLiter.TabIndex = 144
        Me.Button_KolorLiter.Text = "Kolor liter"
        Me.Button_KolorLiter.UseVisualStyleBackColor = True
        '
        'CheckBox_Przekreslenie
        '
        Me.CheckBox_Przekreslenie.AutoSize = True
        Me.CheckBox_Przekreslenie.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Przekreslenie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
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
        Me.CheckBox_Pogrubienie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CheckBox_Pogrubienie.Location = New System.Drawing.Point(7, 244)
        Me.CheckBox_Pogrubienie.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.CheckBox_Pogrubienie.Name = "CheckBox_Pogrubienie"
        Me.CheckBox_Pogrubienie.Size = New System.Drawing.Size(90, 17)
        Me.CheckBox_Pogrubienie.TabIndex = 142
        Me.CheckBox_Pogrubienie.Text = "Pogrubienie"
        Me.CheckBox_Pogrubienie.UseVisualStyleBackColor = True
        '
        'TextBox_Warunek_Koloru
        '
        Me.TextBox_Warunek_Koloru.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Warunek_Koloru.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Warunek_Koloru.Location = New System.Drawing.Point(7, 137)
        Me.TextBox_Warunek_Koloru.Multiline = True
        Me.TextBox_Warunek_Koloru.Name = "TextBox_Warunek_Koloru"
        Me.TextBox_Warunek_Koloru.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_Warunek_Koloru.Size = New System.Drawing.Size(252, 52)
        Me.TextBox_Warunek_Koloru.TabIndex = 141
        '
        'ListView_Lista_Kolorow
        '
        Me.ListView_Lista_Kolorow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView_Lista_Kolorow.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView_Lista_Kolorow.FullRowSelect = True
        Me.ListView_Lista_Kolorow.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView_Lista_Kolorow.HideSelection = False
        Me.ListView_Lista_Kolorow.LabelWrap = False
        Me.ListView_Lista_Kolorow.Location = New System.Drawing.Point(7, 18)
        Me.ListView_Lista_Kolorow.MultiSelect = False
        Me.ListView_Lista_Kolorow.Name = "ListView_Lista_Kolorow"
        Me.ListView_Lista_Kolorow.ShowGroups = False
        Me.ListView_Lista_Kolorow.Size = New System.Drawing.Size(216, 97)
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
        Me.Button_Usun_Kolor.Image = Global.FenmeRia.My.Resources.Resources.KOSZ16x16
        Me.Button_Usun_Kolor.Location = New System.Drawing.Point(229, 19)
        Me.Button_Usun_Kolor.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Usun_Kolor.Name = "Button_Usun_Kolor"
        Me.Button_Usun_Kolor.Size = New System.Drawing.Size(30, 30)
        Me.Button_Usun_Kolor.TabIndex = 137
        Me.Button_Usun_Kolor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Usun_Kolor.UseVisualStyleBackColor = True
        '
        'Button_Dodaj_Kolor
        '
        Me.Button_Dodaj_Kolor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Dodaj_Kolor.BackgroundImage = CType(resources.GetObject("Button_Dodaj_Kolor.BackgroundImage"), System.Drawing.Image)
        Me.Button_Dodaj_Kolor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Dodaj_Kolor.Enabled = False
        Me.Button_Dodaj_Kolor.Image = Global.FenmeRia.My.Resources.Resources.PLUS_16x16
        Me.Button_Dodaj_Kolor.Location = New System.Drawing.Point(229, 52)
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
        'JK_TextBox_SQL_DataColumn_Alias
        '
        Me.JK_TextBox_SQL_DataColumn_Alias.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_SQL_DataColumn_Alias.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_SQL_DataColumn_Alias.CurrentText = ""
        Me.JK_TextBox_SQL_DataColumn_Alias.CustomFormat = ""
        Me.JK_TextBox_SQL_DataColumn_Alias.Czy_ReadOnly = False
        Me.JK_TextBox_SQL_DataColumn_Alias.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_SQL_DataColumn_Alias.Location = New System.Drawing.Point(138, 301)
        Me.JK_TextBox_SQL_DataColumn_Alias.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_SQL_DataColumn_Alias.MultiLine = False
        Me.JK_TextBox_SQL_DataColumn_Alias.Name = "JK_TextBox_SQL_DataColumn_Alias"
        Me.JK_TextBox_SQL_DataColumn_Alias.ScrollBars_Horizontal = False
        Me.JK_TextBox_SQL_DataColumn_Alias.Size = New System.Drawing.Size(253, 23)
        Me.JK_TextBox_SQL_DataColumn_Alias.TabIndex = 174
        Me.JK_TextBox_SQL_DataColumn_Alias.Text_FontSize = 12
        Me.JK_TextBox_SQL_DataColumn_Alias.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_SQL_DataColumn_Alias.Text_Typ_Email = False
        Me.JK_TextBox_SQL_DataColumn_Alias.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_SQL_DataColumn_Alias.ToolTip_Ikona = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_SQL_DataColumn_Alias.ToolTip_TextBox = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_SQL_DataColumn_Alias.Validated_PictureBox_Visible = True
        '
        'GroupBox_Jezyki
        '
        Me.GroupBox_Jezyki.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Jezyki.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Jezyki.Controls.Add(Me.DGV_Jezyk_Opcje)
        Me.GroupBox_Jezyki.Controls.Add(Me.Button_Opcje_Zapisz)
        Me.GroupBox_Jezyki.Controls.Add(Me.Button_Dodaj)
        Me.GroupBox_Jezyki.Enabled = False
        Me.GroupBox_Jezyki.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_Jezyki.Location = New System.Drawing.Point(1252, 440)
        Me.GroupBox_Jezyki.Name = "GroupBox_Jezyki"
        Me.GroupBox_Jezyki.Size = New System.Drawing.Size(272, 135)
        Me.GroupBox_Jezyki.TabIndex = 155
        Me.GroupBox_Jezyki.TabStop = False
        Me.GroupBox_Jezyki.Text = "Języki - tłumaczenia"
        '
        'ComboBox_SQL_DataColumn_Typ_Danych
        '
        Me.ComboBox_SQL_DataColumn_Typ_Danych.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_SQL_DataColumn_Typ_Danych.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_SQL_DataColumn_Typ_Danych.FormattingEnabled = True
        Me.ComboBox_SQL_DataColumn_Typ_Danych.Location = New System.Drawing.Point(183, 40)
        Me.ComboBox_SQL_DataColumn_Typ_Danych.Name = "ComboBox_SQL_DataColumn_Typ_Danych"
        Me.ComboBox_SQL_DataColumn_Typ_Danych.Size = New System.Drawing.Size(208, 21)
        Me.ComboBox_SQL_DataColumn_Typ_Danych.TabIndex = 157
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(159, 13)
        Me.Label2.TabIndex = 158
        Me.Label2.Text = "SQL_DataColumn_Typ_Danych"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(12, 305)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 13)
        Me.Label4.TabIndex = 160
        Me.Label4.Text = "SQL_DataColumn_Alias"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 255)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(217, 13)
        Me.Label5.TabIndex = 161
        Me.Label5.Text = "SQL_DataColumn_Name_for_Insert_Update"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(12, 367)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(169, 13)
        Me.Label7.TabIndex = 163
        Me.Label7.Text = "SQL_DataColumn_Wielkosc_Pola"
        '
        'CheckBox_SQL_DataColumn_Not_allow_Null
        '
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.AutoSize = True
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.Checked = True
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.ForeColor = System.Drawing.Color.Black
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.Location = New System.Drawing.Point(15, 336)
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.Name = "CheckBox_SQL_DataColumn_Not_allow_Null"
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.Size = New System.Drawing.Size(185, 17)
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.TabIndex = 184
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.Text = "SQL_DataColumn_Not_allow_Null"
        Me.CheckBox_SQL_DataColumn_Not_allow_Null.UseVisualStyleBackColor = False
        '
        'JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola
        '
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.BackColor = System.Drawing.Color.LightSteelBlue
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.DecimalPlaces = 0
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.EditMode = True
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Font_Text = Nothing
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Location = New System.Drawing.Point(183, 361)
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Maximum = 8000
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Minimum = 0
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Name = "JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola"
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Size = New System.Drawing.Size(208, 20)
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.TabIndex = 185
        Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Value = 100.0R
        '
        'GroupBox_PobieranieDanych
        '
        Me.GroupBox_PobieranieDanych.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.Label3)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.Label_Kolumna_Index)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.CheckBox_SQL_DataColumn_Not_allow_Null)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.JK_TextBox_SQL_DataColumn_Alias)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.Label7)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.Label5)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.Label4)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.Label2)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.ComboBox_SQL_DataColumn_Typ_Danych)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.RB_ZawartoscKolumnyPoleObiektu)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.RB_ZawartoscKolumnySQL)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.GB_ZawartoscKolumnyPoleObiektu)
        Me.GroupBox_PobieranieDanych.Controls.Add(Me.GB_ZawartoscKolumnySQL)
        Me.GroupBox_PobieranieDanych.Enabled = False
        Me.GroupBox_PobieranieDanych.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox_PobieranieDanych.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_PobieranieDanych.Location = New System.Drawing.Point(286, 33)
        Me.GroupBox_PobieranieDanych.Name = "GroupBox_PobieranieDanych"
        Me.GroupBox_PobieranieDanych.Size = New System.Drawing.Size(403, 411)
        Me.GroupBox_PobieranieDanych.TabIndex = 191
        Me.GroupBox_PobieranieDanych.TabStop = False
        Me.GroupBox_PobieranieDanych.Text = "Pobieranie danych"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 187
        Me.Label3.Text = "Index"
        '
        'Label_Kolumna_Index
        '
        Me.Label_Kolumna_Index.AutoSize = True
        Me.Label_Kolumna_Index.Location = New System.Drawing.Point(45, 19)
        Me.Label_Kolumna_Index.Name = "Label_Kolumna_Index"
        Me.Label_Kolumna_Index.Size = New System.Drawing.Size(33, 13)
        Me.Label_Kolumna_Index.TabIndex = 186
        Me.Label_Kolumna_Index.Text = "Index"
        '
        'Button_Cofnij_Zmiany
        '
        Me.Button_Cofnij_Zmiany.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Cofnij_Zmiany.BackgroundImage = CType(resources.GetObject("Button_Cofnij_Zmiany.BackgroundImage"), System.Drawing.Image)
        Me.Button_Cofnij_Zmiany.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Cofnij_Zmiany.Image = Global.FenmeRia.My.Resources.Resources.Cofnij
        Me.Button_Cofnij_Zmiany.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Cofnij_Zmiany.Location = New System.Drawing.Point(1183, 796)
        Me.Button_Cofnij_Zmiany.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.Button_Cofnij_Zmiany.Name = "Button_Cofnij_Zmiany"
        Me.Button_Cofnij_Zmiany.Size = New System.Drawing.Size(169, 43)
        Me.Button_Cofnij_Zmiany.TabIndex = 192
        Me.Button_Cofnij_Zmiany.Text = "Cofnij zmiany"
        Me.Button_Cofnij_Zmiany.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Cofnij_Zmiany.UseVisualStyleBackColor = True
        '
        'JK_TextBox_SQL_DataColumn_Name_for_Insert_Update
        '
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.BackColor = System.Drawing.Color.Transparent
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.CurrentText = ""
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.CustomFormat = ""
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Czy_ReadOnly = False
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Czy_Wartosc_Wymagana = True
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Location = New System.Drawing.Point(138, 272)
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.MinimumSize = New System.Drawing.Size(0, 23)
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.MultiLine = False
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Name = "JK_TextBox_SQL_DataColumn_Name_for_Insert_Update"
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.ScrollBars_Horizontal = False
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Size = New System.Drawing.Size(253, 23)
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.TabIndex = 188
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Text_FontSize = 12
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Text_ForeColor = System.Drawing.Color.Empty
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Text_Typ_Email = False
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.TextBox_TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.ToolTip_Ikona = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.ToolTip_TextBox = "Pole nie może być puste oraz musi być unikalne."
        Me.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Validated_PictureBox_Visible = True
        '
        'Form_JK_DGV_Kolumny_Cfg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1536, 877)
        Me.Controls.Add(Me.Button_Cofnij_Zmiany)
        Me.Controls.Add(Me.GroupBox_PobieranieDanych)
        Me.Controls.Add(Me.GroupBox_Jezyki)
        Me.Controls.Add(Me.GroupBox_PrezentacjaDanych)
        Me.Controls.Add(Me.GroupBox_KolorowaniePola)
        Me.Controls.Add(Me.GroupBox_Lista_Kolumn)
        Me.Controls.Add(Me.GroupBox_Dzialania)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_JK_DGV_Kolumny_Cfg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form_Grid"
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.GroupBox_Dzialania, 0)
        Me.Controls.SetChildIndex(Me.GroupBox_Lista_Kolumn, 0)
        Me.Controls.SetChildIndex(Me.GroupBox_KolorowaniePola, 0)
        Me.Controls.SetChildIndex(Me.GroupBox_PrezentacjaDanych, 0)
        Me.Controls.SetChildIndex(Me.GroupBox_Jezyki, 0)
        Me.Controls.SetChildIndex(Me.GroupBox_PobieranieDanych, 0)
        Me.Controls.SetChildIndex(Me.Button_Cofnij_Zmiany, 0)
        Me.GroupBox_Lista_Kolumn.ResumeLayout(False)
        CType(Me.DGV_Kolumny, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_PrezentacjaDanych.ResumeLayout(False)
        Me.GroupBox_PrezentacjaDanych.PerformLayout()
        Me.GroupBox_DGV_Display_Format.ResumeLayout(False)
        Me.GroupBox_DGV_Display_Format.PerformLayout()
        Me.GroupBox_Kolumna_Typ_CheckBox.ResumeLayout(False)
        Me.GroupBox_Kolumna_Typ_CheckBox.PerformLayout()
        Me.GroupBox_Kolumna_Typ_Lista.ResumeLayout(False)
        Me.GroupBox_Kolumna_Typ_Lista.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox_Kolumna_Typ_Liczba.ResumeLayout(False)
        Me.GroupBox_Kolumna_Typ_Liczba.PerformLayout()
        Me.GroupBox_CellAlignment.ResumeLayout(False)
        Me.GroupBox_CellAlignment.PerformLayout()
        Me.GB_ZawartoscKolumnySQL.ResumeLayout(False)
        Me.GB_ZawartoscKolumnyPoleObiektu.ResumeLayout(False)
        CType(Me.DGV_Jezyk_Opcje, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Dzialania.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox_KolorowaniePola.ResumeLayout(False)
        Me.GroupBox_KolorowaniePola.PerformLayout()
        Me.GroupBox_Jezyki.ResumeLayout(False)
        Me.GroupBox_PobieranieDanych.ResumeLayout(False)
        Me.GroupBox_PobieranieDanych.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
