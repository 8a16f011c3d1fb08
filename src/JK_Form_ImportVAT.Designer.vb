<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_ImportVAT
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_Form_ImportVAT))
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Button_Towary_FiltrujKasuj = New System.Windows.Forms.Button()
        Me.Button_Towary_Filtruj = New System.Windows.Forms.Button()
        Me.TextBox_Filtruj = New System.Windows.Forms.TextBox()
        Me.Button_Odswiez = New System.Windows.Forms.Button()
        Me.Button_Wczytaj = New System.Windows.Forms.Button()
        Me.GroupBox_Dokumenty = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel_Co_Importowac = New System.Windows.Forms.FlowLayoutPanel()
        Me.RB_0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox_Co_Impotowac = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBox_Rejestr = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBox_Grupuj_Bez_Nipu = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Pomijaj_Bez_Nipu = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DateTimePicker_DataDok_Do = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker_DataDok_Od = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ComboBox_Bazy_Wielofirmowosc = New System.Windows.Forms.ComboBox()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Dokumenty.SuspendLayout()
        Me.FlowLayoutPanel_Co_Importowac.SuspendLayout()
        Me.GroupBox_Co_Impotowac.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(154, 189)
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightYellow
        Me.DGV.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Location = New System.Drawing.Point(7, 17)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.RowHeadersVisible = False
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV.RowTemplate.Height = 18
        Me.DGV.Size = New System.Drawing.Size(920, 225)
        Me.DGV.TabIndex = 93
        '
        'Button_Towary_FiltrujKasuj
        '
        Me.Button_Towary_FiltrujKasuj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Towary_FiltrujKasuj.BackgroundImage = CType(resources.GetObject("Button_Towary_FiltrujKasuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Towary_FiltrujKasuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Towary_FiltrujKasuj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Towary_FiltrujKasuj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Towary_FiltrujKasuj.Image = My.Resources.Resources.Filtruj_Kasuj16x116
        Me.Button_Towary_FiltrujKasuj.Location = New System.Drawing.Point(819, 248)
        Me.Button_Towary_FiltrujKasuj.Name = "Button_Towary_FiltrujKasuj"
        Me.Button_Towary_FiltrujKasuj.Size = New System.Drawing.Size(32, 24)
        Me.Button_Towary_FiltrujKasuj.TabIndex = 116
        Me.Button_Towary_FiltrujKasuj.UseVisualStyleBackColor = True
        '
        'Button_Towary_Filtruj
        '
        Me.Button_Towary_Filtruj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Towary_Filtruj.BackgroundImage = CType(resources.GetObject("Button_Towary_Filtruj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Towary_Filtruj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Towary_Filtruj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Towary_Filtruj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Towary_Filtruj.Image = My.Resources.Resources.FILTRUJ16x16
        Me.Button_Towary_Filtruj.Location = New System.Drawing.Point(781, 248)
        Me.Button_Towary_Filtruj.Name = "Button_Towary_Filtruj"
        Me.Button_Towary_Filtruj.Size = New System.Drawing.Size(32, 24)
        Me.Button_Towary_Filtruj.TabIndex = 115
        Me.Button_Towary_Filtruj.UseVisualStyleBackColor = True
        '
        'TextBox_Filtruj
        '
        Me.TextBox_Filtruj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Filtruj.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Filtruj.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Filtruj.Location = New System.Drawing.Point(51, 249)
        Me.TextBox_Filtruj.Name = "TextBox_Filtruj"
        Me.TextBox_Filtruj.Size = New System.Drawing.Size(724, 19)
        Me.TextBox_Filtruj.TabIndex = 114
        '
        'Button_Odswiez
        '
        Me.Button_Odswiez.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Odswiez.BackgroundImage = CType(resources.GetObject("Button_Odswiez.BackgroundImage"), System.Drawing.Image)
        Me.Button_Odswiez.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Odswiez.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Odswiez.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Odswiez.Image = My.Resources.Resources.ODSWIEZ_16x16
        Me.Button_Odswiez.Location = New System.Drawing.Point(895, 248)
        Me.Button_Odswiez.Name = "Button_Odswiez"
        Me.Button_Odswiez.Size = New System.Drawing.Size(32, 24)
        Me.Button_Odswiez.TabIndex = 113
        Me.Button_Odswiez.UseVisualStyleBackColor = True
        '
        'Button_Wczytaj
        '
        Me.Button_Wczytaj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Wczytaj.BackgroundImage = CType(resources.GetObject("Button_Wczytaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wczytaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wczytaj.Enabled = False
        Me.Button_Wczytaj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Wczytaj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Wczytaj.Image = CType(resources.GetObject("Button_Wczytaj.Image"), System.Drawing.Image)
        Me.Button_Wczytaj.Location = New System.Drawing.Point(735, 19)
        Me.Button_Wczytaj.Name = "Button_Wczytaj"
        Me.Button_Wczytaj.Size = New System.Drawing.Size(192, 60)
        Me.Button_Wczytaj.TabIndex = 117
        Me.Button_Wczytaj.Text = "Wczytaj plik"
        Me.Button_Wczytaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wczytaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wczytaj.UseVisualStyleBackColor = True
        '
        'GroupBox_Dokumenty
        '
        Me.GroupBox_Dokumenty.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Dokumenty.Controls.Add(Me.DGV)
        Me.GroupBox_Dokumenty.Controls.Add(Me.Label1)
        Me.GroupBox_Dokumenty.Controls.Add(Me.TextBox_Filtruj)
        Me.GroupBox_Dokumenty.Controls.Add(Me.Button_Odswiez)
        Me.GroupBox_Dokumenty.Controls.Add(Me.Button_Towary_Filtruj)
        Me.GroupBox_Dokumenty.Controls.Add(Me.Button_Towary_FiltrujKasuj)
        Me.GroupBox_Dokumenty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox_Dokumenty.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox_Dokumenty.Name = "GroupBox_Dokumenty"
        Me.GroupBox_Dokumenty.Size = New System.Drawing.Size(933, 278)
        Me.GroupBox_Dokumenty.TabIndex = 118
        Me.GroupBox_Dokumenty.TabStop = False
        Me.GroupBox_Dokumenty.Text = "Dokumenty"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(6, 254)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 119
        Me.Label1.Text = "Szukaj:"
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zapisz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zapisz.Image = My.Resources.Resources.PIORUN
        Me.Button_Zapisz.Location = New System.Drawing.Point(744, 3)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(192, 48)
        Me.Button_Zapisz.TabIndex = 119
        Me.Button_Zapisz.Text = "Rozpocznij import"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel_Co_Importowac
        '
        Me.FlowLayoutPanel_Co_Importowac.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel_Co_Importowac.AutoScroll = True
        Me.FlowLayoutPanel_Co_Importowac.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel_Co_Importowac.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel_Co_Importowac.Controls.Add(Me.RB_0)
        Me.FlowLayoutPanel_Co_Importowac.Location = New System.Drawing.Point(6, 19)
        Me.FlowLayoutPanel_Co_Importowac.Name = "FlowLayoutPanel_Co_Importowac"
        Me.FlowLayoutPanel_Co_Importowac.Size = New System.Drawing.Size(723, 66)
        Me.FlowLayoutPanel_Co_Importowac.TabIndex = 120
        '
        'RB_0
        '
        Me.RB_0.AutoSize = True
        Me.RB_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RB_0.Location = New System.Drawing.Point(3, 3)
        Me.RB_0.Name = "RB_0"
        Me.RB_0.Size = New System.Drawing.Size(51, 17)
        Me.RB_0.TabIndex = 0
        Me.RB_0.TabStop = True
        Me.RB_0.Text = "RB_0"
        Me.RB_0.UseVisualStyleBackColor = True
        '
        'GroupBox_Co_Impotowac
        '
        Me.GroupBox_Co_Impotowac.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Co_Impotowac.Controls.Add(Me.FlowLayoutPanel_Co_Importowac)
        Me.GroupBox_Co_Impotowac.Controls.Add(Me.Button_Wczytaj)
        Me.GroupBox_Co_Impotowac.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox_Co_Impotowac.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox_Co_Impotowac.Name = "GroupBox_Co_Impotowac"
        Me.GroupBox_Co_Impotowac.Size = New System.Drawing.Size(933, 90)
        Me.GroupBox_Co_Impotowac.TabIndex = 121
        Me.GroupBox_Co_Impotowac.TabStop = False
        Me.GroupBox_Co_Impotowac.Text = "Wskaż format importowanego pliku"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 39)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(939, 483)
        Me.TableLayoutPanel1.TabIndex = 122
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 48)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox_Co_Impotowac)
        Me.SplitContainer1.Panel1MinSize = 90
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox_Dokumenty)
        Me.SplitContainer1.Size = New System.Drawing.Size(933, 372)
        Me.SplitContainer1.SplitterDistance = 90
        Me.SplitContainer1.TabIndex = 123
        Me.SplitContainer1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.CheckBox_Grupuj_Bez_Nipu)
        Me.Panel1.Controls.Add(Me.CheckBox_Pomijaj_Bez_Nipu)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.DateTimePicker_DataDok_Do)
        Me.Panel1.Controls.Add(Me.DateTimePicker_DataDok_Od)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Button_Zapisz)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 423)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(939, 60)
        Me.Panel1.TabIndex = 122
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.ComboBox_Rejestr)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(382, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(261, 57)
        Me.GroupBox1.TabIndex = 130
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Importuj do rejestru:"
        '
        'ComboBox1
        '
        Me.ComboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(139, 30)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(116, 21)
        Me.ComboBox1.TabIndex = 130
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(136, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 13)
        Me.Label6.TabIndex = 131
        Me.Label6.Text = "zakupu:"
        '
        'ComboBox_Rejestr
        '
        Me.ComboBox_Rejestr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Rejestr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Rejestr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Rejestr.FormattingEnabled = True
        Me.ComboBox_Rejestr.Location = New System.Drawing.Point(6, 30)
        Me.ComboBox_Rejestr.Name = "ComboBox_Rejestr"
        Me.ComboBox_Rejestr.Size = New System.Drawing.Size(116, 21)
        Me.ComboBox_Rejestr.TabIndex = 127
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(3, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 129
        Me.Label4.Text = "sprzedaży:"
        '
        'CheckBox_Grupuj_Bez_Nipu
        '
        Me.CheckBox_Grupuj_Bez_Nipu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_Grupuj_Bez_Nipu.AutoSize = True
        Me.CheckBox_Grupuj_Bez_Nipu.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Grupuj_Bez_Nipu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Grupuj_Bez_Nipu.Location = New System.Drawing.Point(231, 32)
        Me.CheckBox_Grupuj_Bez_Nipu.Name = "CheckBox_Grupuj_Bez_Nipu"
        Me.CheckBox_Grupuj_Bez_Nipu.Size = New System.Drawing.Size(143, 17)
        Me.CheckBox_Grupuj_Bez_Nipu.TabIndex = 128
        Me.CheckBox_Grupuj_Bez_Nipu.Text = "Grupuj pozycje bez NIP-u"
        Me.CheckBox_Grupuj_Bez_Nipu.UseVisualStyleBackColor = False
        '
        'CheckBox_Pomijaj_Bez_Nipu
        '
        Me.CheckBox_Pomijaj_Bez_Nipu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_Pomijaj_Bez_Nipu.AutoSize = True
        Me.CheckBox_Pomijaj_Bez_Nipu.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Pomijaj_Bez_Nipu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Pomijaj_Bez_Nipu.Location = New System.Drawing.Point(231, 9)
        Me.CheckBox_Pomijaj_Bez_Nipu.Name = "CheckBox_Pomijaj_Bez_Nipu"
        Me.CheckBox_Pomijaj_Bez_Nipu.Size = New System.Drawing.Size(145, 17)
        Me.CheckBox_Pomijaj_Bez_Nipu.TabIndex = 126
        Me.CheckBox_Pomijaj_Bez_Nipu.Text = "Pomijaj pozycje bez NIP-u"
        Me.CheckBox_Pomijaj_Bez_Nipu.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(99, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 13)
        Me.Label2.TabIndex = 125
        Me.Label2.Text = "do"
        '
        'DateTimePicker_DataDok_Do
        '
        Me.DateTimePicker_DataDok_Do.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker_DataDok_Do.CustomFormat = "yyyy-MM-dd"
        Me.DateTimePicker_DataDok_Do.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_DataDok_Do.Location = New System.Drawing.Point(124, 29)
        Me.DateTimePicker_DataDok_Do.Name = "DateTimePicker_DataDok_Do"
        Me.DateTimePicker_DataDok_Do.Size = New System.Drawing.Size(87, 20)
        Me.DateTimePicker_DataDok_Do.TabIndex = 124
        '
        'DateTimePicker_DataDok_Od
        '
        Me.DateTimePicker_DataDok_Od.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateTimePicker_DataDok_Od.CustomFormat = "yyyy-MM-dd"
        Me.DateTimePicker_DataDok_Od.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_DataDok_Od.Location = New System.Drawing.Point(6, 29)
        Me.DateTimePicker_DataDok_Od.Name = "DateTimePicker_DataDok_Od"
        Me.DateTimePicker_DataDok_Od.Size = New System.Drawing.Size(87, 20)
        Me.DateTimePicker_DataDok_Od.TabIndex = 123
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(3, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(145, 13)
        Me.Label3.TabIndex = 122
        Me.Label3.Text = "Importuj dokumenty za okres:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBox_Bazy_Wielofirmowosc)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(939, 45)
        Me.GroupBox2.TabIndex = 124
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Importuj do firmy:"
        '
        'ComboBox_Bazy_Wielofirmowosc
        '
        Me.ComboBox_Bazy_Wielofirmowosc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Bazy_Wielofirmowosc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Bazy_Wielofirmowosc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Bazy_Wielofirmowosc.FormattingEnabled = True
        Me.ComboBox_Bazy_Wielofirmowosc.Location = New System.Drawing.Point(10, 17)
        Me.ComboBox_Bazy_Wielofirmowosc.MinimumSize = New System.Drawing.Size(299, 0)
        Me.ComboBox_Bazy_Wielofirmowosc.Name = "ComboBox_Bazy_Wielofirmowosc"
        Me.ComboBox_Bazy_Wielofirmowosc.Size = New System.Drawing.Size(920, 21)
        Me.ComboBox_Bazy_Wielofirmowosc.TabIndex = 102
        '
        'JK_Form_ImportVAT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(963, 560)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(969, 566)
        Me.Name = "JK_Form_ImportVAT"
        Me.Text = "JK_Form_ImportVAT"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Dokumenty.ResumeLayout(False)
        Me.GroupBox_Dokumenty.PerformLayout()
        Me.FlowLayoutPanel_Co_Importowac.ResumeLayout(False)
        Me.FlowLayoutPanel_Co_Importowac.PerformLayout()
        Me.GroupBox_Co_Impotowac.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGV As DataGridView
    Public WithEvents Button_Towary_FiltrujKasuj As Button
    Public WithEvents Button_Towary_Filtruj As Button
    Friend WithEvents TextBox_Filtruj As TextBox
    Public WithEvents Button_Odswiez As Button
    Public WithEvents Button_Wczytaj As Button
    Friend WithEvents GroupBox_Dokumenty As GroupBox
    Friend WithEvents Label1 As Label
    Public WithEvents Button_Zapisz As Button
    Friend WithEvents FlowLayoutPanel_Co_Importowac As FlowLayoutPanel
    Friend WithEvents RB_0 As RadioButton
    Friend WithEvents GroupBox_Co_Impotowac As GroupBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents CheckBox_Pomijaj_Bez_Nipu As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents DateTimePicker_DataDok_Do As DateTimePicker
    Friend WithEvents DateTimePicker_DataDok_Od As DateTimePicker
    Friend WithEvents Label3 As Label
    Friend WithEvents CheckBox_Grupuj_Bez_Nipu As CheckBox
    Friend WithEvents ComboBox_Rejestr As ComboBox
    Friend WithEvents Label4 As Label
    Public WithEvents ComboBox_Bazy_Wielofirmowosc As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents GroupBox2 As GroupBox
End Class
