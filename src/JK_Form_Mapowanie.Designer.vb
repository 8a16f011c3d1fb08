<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_Mapowanie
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_Form_Mapowanie))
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
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.DGV_Lewe = New System.Windows.Forms.DataGridView()
        Me.DGV_Lewe_Wartosc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_Mapuj = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_New_Wartosc_Mapowania = New System.Windows.Forms.Panel()
        Me.TextBox_NewValue = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.DGV_Prawe = New System.Windows.Forms.DataGridView()
        Me.DGV_Prawe_Image = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DGV_Prawe_WLewa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Prawe_WPrawa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Prawe_Dodane = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_Mapuj_Usun = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label_Opis_Formatki = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_CFG = New System.Windows.Forms.Panel()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Dziesietne_Kropka = New System.Windows.Forms.RadioButton()
        Me.CheckBox_Naglowki_kolumn = New System.Windows.Forms.CheckBox()
        Me.PictureBox_Error_TextBox_Symbol_Mapowania = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox_Symbol_Mapowania = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox_Typ_Pliku = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBox_Kodowanie_Znakow = New System.Windows.Forms.ComboBox()
        Me.Button_WczytajPlik = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox_Separator_Kolumn_CSV = New System.Windows.Forms.TextBox()
        Me.ComboBox_Arkusz_XLS = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox_Separator_Kolumn_CSV = New System.Windows.Forms.ComboBox()
        Me.Label_Separator = New System.Windows.Forms.Label()
        Me.Panel_TXT = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel_Symbol = New System.Windows.Forms.Panel()
        Me.Button_Edit_Symbol_Mapowania = New System.Windows.Forms.Button()
        Me.Button_New_Symbol_Mapowania = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBox_Symbol_Mapowania = New System.Windows.Forms.ComboBox()
        Me.Button_Cofnij_Zmiany = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button_Edit_Symbol_Mapowania_Inne = New System.Windows.Forms.Button()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DGV_Lewe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel_New_Wartosc_Mapowania.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.DGV_Prawe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel_CFG.SuspendLayout()
        CType(Me.PictureBox_Error_TextBox_Symbol_Mapowania, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_TXT.SuspendLayout()
        Me.Panel_Symbol.SuspendLayout()
        Me.SuspendLayout()
        '
        'Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(66, 66)
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zapisz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zapisz.Image = Global.FenmeRia.My.Resources.Resources.ZAPISZ_OK
        Me.Button_Zapisz.Location = New System.Drawing.Point(417, 511)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(37, 37)
        Me.Button_Zapisz.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.Button_Zapisz, "Zapisz zmiany")
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'DGV_Lewe
        '
        Me.DGV_Lewe.AllowUserToAddRows = False
        Me.DGV_Lewe.AllowUserToDeleteRows = False
        Me.DGV_Lewe.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_Lewe.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Lewe.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Lewe.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DGV_Lewe.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Lewe.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_Lewe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Lewe.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Lewe_Wartosc})
        Me.DGV_Lewe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Lewe.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Lewe.Location = New System.Drawing.Point(3, 3)
        Me.DGV_Lewe.MultiSelect = False
        Me.DGV_Lewe.Name = "DGV_Lewe"
        Me.DGV_Lewe.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Lewe.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_Lewe.RowHeadersVisible = False
        Me.DGV_Lewe.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Lewe.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_Lewe.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Lewe.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Lewe.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Lewe.Size = New System.Drawing.Size(127, 76)
        Me.DGV_Lewe.TabIndex = 20
        '
        'DGV_Lewe_Wartosc
        '
        Me.DGV_Lewe_Wartosc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Lewe_Wartosc.DefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_Lewe_Wartosc.HeaderText = "Wartość"
        Me.DGV_Lewe_Wartosc.Name = "DGV_Lewe_Wartosc"
        Me.DGV_Lewe_Wartosc.ReadOnly = True
        '
        'Button_Mapuj
        '
        Me.Button_Mapuj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Mapuj.BackgroundImage = Global.FenmeRia.My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Mapuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Mapuj.Enabled = False
        Me.Button_Mapuj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Mapuj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Mapuj.Image = Global.FenmeRia.My.Resources.Resources.W_PRAWO
        Me.Button_Mapuj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Mapuj.Location = New System.Drawing.Point(3, 133)
        Me.Button_Mapuj.Name = "Button_Mapuj"
        Me.Button_Mapuj.Size = New System.Drawing.Size(133, 34)
        Me.Button_Mapuj.TabIndex = 22
        Me.Button_Mapuj.Text = "Mapuj"
        Me.Button_Mapuj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Mapuj.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.Button_Mapuj.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 300)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Size = New System.Drawing.Size(442, 195)
        Me.SplitContainer1.SplitterDistance = 145
        Me.SplitContainer1.TabIndex = 30
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Button_Mapuj, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 22)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(139, 170)
        Me.TableLayoutPanel4.TabIndex = 31
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.DGV_Lewe, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel_New_Wartosc_Mapowania, 0, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(133, 124)
        Me.TableLayoutPanel2.TabIndex = 30
        '
        'Panel_New_Wartosc_Mapowania
        '
        Me.Panel_New_Wartosc_Mapowania.Controls.Add(Me.TextBox_NewValue)
        Me.Panel_New_Wartosc_Mapowania.Controls.Add(Me.Label1)
        Me.Panel_New_Wartosc_Mapowania.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_New_Wartosc_Mapowania.Location = New System.Drawing.Point(0, 82)
        Me.Panel_New_Wartosc_Mapowania.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_New_Wartosc_Mapowania.Name = "Panel_New_Wartosc_Mapowania"
        Me.Panel_New_Wartosc_Mapowania.Size = New System.Drawing.Size(133, 42)
        Me.Panel_New_Wartosc_Mapowania.TabIndex = 0
        '
        'TextBox_NewValue
        '
        Me.TextBox_NewValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_NewValue.BackColor = System.Drawing.Color.White
        Me.TextBox_NewValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_NewValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_NewValue.Location = New System.Drawing.Point(3, 20)
        Me.TextBox_NewValue.Name = "TextBox_NewValue"
        Me.TextBox_NewValue.Size = New System.Drawing.Size(127, 19)
        Me.TextBox_NewValue.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.TextBox_NewValue, "nowa wartość do zamapowania")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nowa wartość:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Dostępne wartości:"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.DGV_Prawe, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Button_Mapuj_Usun, 0, 1)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 22)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(287, 170)
        Me.TableLayoutPanel3.TabIndex = 34
        '
        'DGV_Prawe
        '
        Me.DGV_Prawe.AllowUserToAddRows = False
        Me.DGV_Prawe.AllowUserToDeleteRows = False
        Me.DGV_Prawe.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_Prawe.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Prawe.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Prawe.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DGV_Prawe.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Prawe.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV_Prawe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Prawe.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Prawe_Image, Me.DGV_Prawe_WLewa, Me.DGV_Prawe_WPrawa, Me.DGV_Prawe_Dodane})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Prawe.DefaultCellStyle = DataGridViewCellStyle6
        Me.DGV_Prawe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Prawe.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Prawe.Location = New System.Drawing.Point(3, 3)
        Me.DGV_Prawe.MultiSelect = False
        Me.DGV_Prawe.Name = "DGV_Prawe"
        Me.DGV_Prawe.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Prawe.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.DGV_Prawe.RowHeadersVisible = False
        Me.DGV_Prawe.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Prawe.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.DGV_Prawe.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Prawe.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Prawe.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Prawe.Size = New System.Drawing.Size(281, 124)
        Me.DGV_Prawe.TabIndex = 31
        '
        'DGV_Prawe_Image
        '
        Me.DGV_Prawe_Image.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        Me.DGV_Prawe_Image.HeaderText = "Dodatkowe mapowanie"
        Me.DGV_Prawe_Image.Image = Global.FenmeRia.My.Resources.Resources.Puste_16x16
        Me.DGV_Prawe_Image.Name = "DGV_Prawe_Image"
        Me.DGV_Prawe_Image.ReadOnly = True
        Me.DGV_Prawe_Image.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DGV_Prawe_Image.ToolTipText = "Dodatkowe mapowanie"
        Me.DGV_Prawe_Image.Width = 5
        '
        'DGV_Prawe_WLewa
        '
        Me.DGV_Prawe_WLewa.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Prawe_WLewa.DefaultCellStyle = DataGridViewCellStyle9
        Me.DGV_Prawe_WLewa.HeaderText = "Wartość lewa"
        Me.DGV_Prawe_WLewa.Name = "DGV_Prawe_WLewa"
        Me.DGV_Prawe_WLewa.ReadOnly = True
        '
        'DGV_Prawe_WPrawa
        '
        Me.DGV_Prawe_WPrawa.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Prawe_WPrawa.DefaultCellStyle = DataGridViewCellStyle10
        Me.DGV_Prawe_WPrawa.HeaderText = "Wartość prawa"
        Me.DGV_Prawe_WPrawa.Name = "DGV_Prawe_WPrawa"
        Me.DGV_Prawe_WPrawa.ReadOnly = True
        '
        'DGV_Prawe_Dodane
        '
        Me.DGV_Prawe_Dodane.HeaderText = "DGV_Prawe_Dodane"
        Me.DGV_Prawe_Dodane.Name = "DGV_Prawe_Dodane"
        Me.DGV_Prawe_Dodane.ReadOnly = True
        Me.DGV_Prawe_Dodane.Visible = False
        '
        'Button_Mapuj_Usun
        '
        Me.Button_Mapuj_Usun.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Mapuj_Usun.BackgroundImage = Global.FenmeRia.My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Mapuj_Usun.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Mapuj_Usun.Enabled = False
        Me.Button_Mapuj_Usun.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Mapuj_Usun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Mapuj_Usun.Image = Global.FenmeRia.My.Resources.Resources.W_LEWO
        Me.Button_Mapuj_Usun.Location = New System.Drawing.Point(3, 133)
        Me.Button_Mapuj_Usun.Name = "Button_Mapuj_Usun"
        Me.Button_Mapuj_Usun.Size = New System.Drawing.Size(281, 34)
        Me.Button_Mapuj_Usun.TabIndex = 33
        Me.Button_Mapuj_Usun.Text = "Usuń mapowanie"
        Me.Button_Mapuj_Usun.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Mapuj_Usun.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Mapuj_Usun.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Ustalone mapowania:"
        '
        'Label_Opis_Formatki
        '
        Me.Label_Opis_Formatki.AutoSize = True
        Me.Label_Opis_Formatki.BackColor = System.Drawing.Color.Transparent
        Me.Label_Opis_Formatki.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Opis_Formatki.Location = New System.Drawing.Point(12, 34)
        Me.Label_Opis_Formatki.Name = "Label_Opis_Formatki"
        Me.Label_Opis_Formatki.Size = New System.Drawing.Size(19, 13)
        Me.Label_Opis_Formatki.TabIndex = 31
        Me.Label_Opis_Formatki.Text = "..."
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_CFG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_TXT, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_Symbol, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 58)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(442, 447)
        Me.TableLayoutPanel1.TabIndex = 32
        '
        'Panel_CFG
        '
        Me.Panel_CFG.Controls.Add(Me.RadioButton2)
        Me.Panel_CFG.Controls.Add(Me.RadioButton_Dziesietne_Kropka)
        Me.Panel_CFG.Controls.Add(Me.CheckBox_Naglowki_kolumn)
        Me.Panel_CFG.Controls.Add(Me.PictureBox_Error_TextBox_Symbol_Mapowania)
        Me.Panel_CFG.Controls.Add(Me.Label8)
        Me.Panel_CFG.Controls.Add(Me.TextBox_Symbol_Mapowania)
        Me.Panel_CFG.Controls.Add(Me.Label10)
        Me.Panel_CFG.Controls.Add(Me.ComboBox_Typ_Pliku)
        Me.Panel_CFG.Controls.Add(Me.Label9)
        Me.Panel_CFG.Controls.Add(Me.ComboBox_Kodowanie_Znakow)
        Me.Panel_CFG.Controls.Add(Me.Button_WczytajPlik)
        Me.Panel_CFG.Controls.Add(Me.Label7)
        Me.Panel_CFG.Controls.Add(Me.TextBox_Separator_Kolumn_CSV)
        Me.Panel_CFG.Controls.Add(Me.ComboBox_Arkusz_XLS)
        Me.Panel_CFG.Controls.Add(Me.Label4)
        Me.Panel_CFG.Controls.Add(Me.ComboBox_Separator_Kolumn_CSV)
        Me.Panel_CFG.Controls.Add(Me.Label_Separator)
        Me.Panel_CFG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_CFG.Location = New System.Drawing.Point(0, 40)
        Me.Panel_CFG.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_CFG.Name = "Panel_CFG"
        Me.Panel_CFG.Size = New System.Drawing.Size(442, 220)
        Me.Panel_CFG.TabIndex = 1
        Me.Panel_CFG.Visible = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Enabled = False
        Me.RadioButton2.Location = New System.Drawing.Point(365, 98)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RadioButton2.Size = New System.Drawing.Size(71, 17)
        Me.RadioButton2.TabIndex = 100
        Me.RadioButton2.Text = "przecinek"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Visible = False
        '
        'RadioButton_Dziesietne_Kropka
        '
        Me.RadioButton_Dziesietne_Kropka.AutoSize = True
        Me.RadioButton_Dziesietne_Kropka.Checked = True
        Me.RadioButton_Dziesietne_Kropka.Enabled = False
        Me.RadioButton_Dziesietne_Kropka.Location = New System.Drawing.Point(204, 98)
        Me.RadioButton_Dziesietne_Kropka.Name = "RadioButton_Dziesietne_Kropka"
        Me.RadioButton_Dziesietne_Kropka.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RadioButton_Dziesietne_Kropka.Size = New System.Drawing.Size(155, 17)
        Me.RadioButton_Dziesietne_Kropka.TabIndex = 99
        Me.RadioButton_Dziesietne_Kropka.TabStop = True
        Me.RadioButton_Dziesietne_Kropka.Text = "miejsca dziesiętne - kropka "
        Me.RadioButton_Dziesietne_Kropka.UseVisualStyleBackColor = True
        Me.RadioButton_Dziesietne_Kropka.Visible = False
        '
        'CheckBox_Naglowki_kolumn
        '
        Me.CheckBox_Naglowki_kolumn.AutoSize = True
        Me.CheckBox_Naglowki_kolumn.Checked = True
        Me.CheckBox_Naglowki_kolumn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Naglowki_kolumn.Enabled = False
        Me.CheckBox_Naglowki_kolumn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Naglowki_kolumn.Location = New System.Drawing.Point(204, 115)
        Me.CheckBox_Naglowki_kolumn.Name = "CheckBox_Naglowki_kolumn"
        Me.CheckBox_Naglowki_kolumn.Size = New System.Drawing.Size(218, 17)
        Me.CheckBox_Naglowki_kolumn.TabIndex = 98
        Me.CheckBox_Naglowki_kolumn.Text = "Plik posiada wiersz z nagłówkami kolumn"
        Me.CheckBox_Naglowki_kolumn.UseVisualStyleBackColor = True
        '
        'PictureBox_Error_TextBox_Symbol_Mapowania
        '
        Me.PictureBox_Error_TextBox_Symbol_Mapowania.BackgroundImage = Global.FenmeRia.My.Resources.Resources.Uwaga
        Me.PictureBox_Error_TextBox_Symbol_Mapowania.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox_Error_TextBox_Symbol_Mapowania.Location = New System.Drawing.Point(202, 17)
        Me.PictureBox_Error_TextBox_Symbol_Mapowania.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PictureBox_Error_TextBox_Symbol_Mapowania.Name = "PictureBox_Error_TextBox_Symbol_Mapowania"
        Me.PictureBox_Error_TextBox_Symbol_Mapowania.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox_Error_TextBox_Symbol_Mapowania.TabIndex = 97
        Me.PictureBox_Error_TextBox_Symbol_Mapowania.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox_Error_TextBox_Symbol_Mapowania, "Symboj jest już w użyciu, wprowadź inny.")
        Me.PictureBox_Error_TextBox_Symbol_Mapowania.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(7, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(189, 26)
        Me.Label8.TabIndex = 87
        Me.Label8.Text = "Symbol mapowania:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(np. nazwa pliku / dostawcy / f" & _
    "ormatu)"
        '
        'TextBox_Symbol_Mapowania
        '
        Me.TextBox_Symbol_Mapowania.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Symbol_Mapowania.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Symbol_Mapowania.Location = New System.Drawing.Point(225, 17)
        Me.TextBox_Symbol_Mapowania.MaxLength = 50
        Me.TextBox_Symbol_Mapowania.Name = "TextBox_Symbol_Mapowania"
        Me.TextBox_Symbol_Mapowania.Size = New System.Drawing.Size(212, 19)
        Me.TextBox_Symbol_Mapowania.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 55)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 13)
        Me.Label10.TabIndex = 96
        Me.Label10.Text = "Typ pliku:"
        '
        'ComboBox_Typ_Pliku
        '
        Me.ComboBox_Typ_Pliku.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_Typ_Pliku.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Typ_Pliku.Enabled = False
        Me.ComboBox_Typ_Pliku.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Typ_Pliku.FormattingEnabled = True
        Me.ComboBox_Typ_Pliku.Items.AddRange(New Object() {"plik CSV", "plik XLS / XLSX", "plik TXT"})
        Me.ComboBox_Typ_Pliku.Location = New System.Drawing.Point(10, 71)
        Me.ComboBox_Typ_Pliku.Name = "ComboBox_Typ_Pliku"
        Me.ComboBox_Typ_Pliku.Size = New System.Drawing.Size(141, 21)
        Me.ComboBox_Typ_Pliku.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 95)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 13)
        Me.Label9.TabIndex = 94
        Me.Label9.Text = "Kodowanie znaków:"
        '
        'ComboBox_Kodowanie_Znakow
        '
        Me.ComboBox_Kodowanie_Znakow.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_Kodowanie_Znakow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Kodowanie_Znakow.Enabled = False
        Me.ComboBox_Kodowanie_Znakow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Kodowanie_Znakow.FormattingEnabled = True
        Me.ComboBox_Kodowanie_Znakow.Items.AddRange(New Object() {"Windows 1250", "UTF-8"})
        Me.ComboBox_Kodowanie_Znakow.Location = New System.Drawing.Point(10, 111)
        Me.ComboBox_Kodowanie_Znakow.Name = "ComboBox_Kodowanie_Znakow"
        Me.ComboBox_Kodowanie_Znakow.Size = New System.Drawing.Size(141, 21)
        Me.ComboBox_Kodowanie_Znakow.TabIndex = 6
        '
        'Button_WczytajPlik
        '
        Me.Button_WczytajPlik.BackgroundImage = CType(resources.GetObject("Button_WczytajPlik.BackgroundImage"), System.Drawing.Image)
        Me.Button_WczytajPlik.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WczytajPlik.Enabled = False
        Me.Button_WczytajPlik.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WczytajPlik.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_WczytajPlik.Image = CType(resources.GetObject("Button_WczytajPlik.Image"), System.Drawing.Image)
        Me.Button_WczytajPlik.Location = New System.Drawing.Point(10, 138)
        Me.Button_WczytajPlik.Name = "Button_WczytajPlik"
        Me.Button_WczytajPlik.Size = New System.Drawing.Size(426, 42)
        Me.Button_WczytajPlik.TabIndex = 9
        Me.Button_WczytajPlik.Text = "Wskaż plik do mapowania"
        Me.Button_WczytajPlik.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WczytajPlik.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WczytajPlik, "Wskaż plik do ustawienia mapowań")
        Me.Button_WczytajPlik.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 189)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Nazwa arkusza:"
        '
        'TextBox_Separator_Kolumn_CSV
        '
        Me.TextBox_Separator_Kolumn_CSV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Separator_Kolumn_CSV.Enabled = False
        Me.TextBox_Separator_Kolumn_CSV.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Separator_Kolumn_CSV.Location = New System.Drawing.Point(351, 73)
        Me.TextBox_Separator_Kolumn_CSV.MaxLength = 1
        Me.TextBox_Separator_Kolumn_CSV.Name = "TextBox_Separator_Kolumn_CSV"
        Me.TextBox_Separator_Kolumn_CSV.Size = New System.Drawing.Size(32, 19)
        Me.TextBox_Separator_Kolumn_CSV.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.TextBox_Separator_Kolumn_CSV, "wpisz jeden znak separacji")
        '
        'ComboBox_Arkusz_XLS
        '
        Me.ComboBox_Arkusz_XLS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Arkusz_XLS.Enabled = False
        Me.ComboBox_Arkusz_XLS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Arkusz_XLS.FormattingEnabled = True
        Me.ComboBox_Arkusz_XLS.Items.AddRange(New Object() {"aaaa", "bbbb", "cccc"})
        Me.ComboBox_Arkusz_XLS.Location = New System.Drawing.Point(96, 186)
        Me.ComboBox_Arkusz_XLS.Name = "ComboBox_Arkusz_XLS"
        Me.ComboBox_Arkusz_XLS.Size = New System.Drawing.Size(340, 21)
        Me.ComboBox_Arkusz_XLS.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(201, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 89
        Me.Label4.Text = "Separator kolumn:"
        '
        'ComboBox_Separator_Kolumn_CSV
        '
        Me.ComboBox_Separator_Kolumn_CSV.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_Separator_Kolumn_CSV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Separator_Kolumn_CSV.Enabled = False
        Me.ComboBox_Separator_Kolumn_CSV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Separator_Kolumn_CSV.FormattingEnabled = True
        Me.ComboBox_Separator_Kolumn_CSV.Items.AddRange(New Object() {"średnik", "przecinek", "inny znak"})
        Me.ComboBox_Separator_Kolumn_CSV.Location = New System.Drawing.Point(204, 71)
        Me.ComboBox_Separator_Kolumn_CSV.Name = "ComboBox_Separator_Kolumn_CSV"
        Me.ComboBox_Separator_Kolumn_CSV.Size = New System.Drawing.Size(141, 21)
        Me.ComboBox_Separator_Kolumn_CSV.TabIndex = 7
        '
        'Label_Separator
        '
        Me.Label_Separator.BackColor = System.Drawing.Color.White
        Me.Label_Separator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Separator.Location = New System.Drawing.Point(351, 73)
        Me.Label_Separator.Name = "Label_Separator"
        Me.Label_Separator.Size = New System.Drawing.Size(32, 19)
        Me.Label_Separator.TabIndex = 101
        Me.Label_Separator.Text = "Label11"
        Me.Label_Separator.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel_TXT
        '
        Me.Panel_TXT.Controls.Add(Me.Label5)
        Me.Panel_TXT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_TXT.Location = New System.Drawing.Point(0, 260)
        Me.Panel_TXT.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_TXT.Name = "Panel_TXT"
        Me.Panel_TXT.Size = New System.Drawing.Size(442, 40)
        Me.Panel_TXT.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Label5"
        '
        'Panel_Symbol
        '
        Me.Panel_Symbol.Controls.Add(Me.Button_Edit_Symbol_Mapowania)
        Me.Panel_Symbol.Controls.Add(Me.Button_New_Symbol_Mapowania)
        Me.Panel_Symbol.Controls.Add(Me.Label6)
        Me.Panel_Symbol.Controls.Add(Me.ComboBox_Symbol_Mapowania)
        Me.Panel_Symbol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Symbol.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Symbol.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_Symbol.Name = "Panel_Symbol"
        Me.Panel_Symbol.Size = New System.Drawing.Size(442, 40)
        Me.Panel_Symbol.TabIndex = 31
        '
        'Button_Edit_Symbol_Mapowania
        '
        Me.Button_Edit_Symbol_Mapowania.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Edit_Symbol_Mapowania.BackgroundImage = CType(resources.GetObject("Button_Edit_Symbol_Mapowania.BackgroundImage"), System.Drawing.Image)
        Me.Button_Edit_Symbol_Mapowania.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Edit_Symbol_Mapowania.Enabled = False
        Me.Button_Edit_Symbol_Mapowania.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Edit_Symbol_Mapowania.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Edit_Symbol_Mapowania.Image = Global.FenmeRia.My.Resources.Resources.LUPA_16x16
        Me.Button_Edit_Symbol_Mapowania.Location = New System.Drawing.Point(413, 10)
        Me.Button_Edit_Symbol_Mapowania.Name = "Button_Edit_Symbol_Mapowania"
        Me.Button_Edit_Symbol_Mapowania.Size = New System.Drawing.Size(24, 24)
        Me.Button_Edit_Symbol_Mapowania.TabIndex = 3
        Me.Button_Edit_Symbol_Mapowania.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Edit_Symbol_Mapowania.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Edit_Symbol_Mapowania, "Edytuj mapowania")
        Me.Button_Edit_Symbol_Mapowania.UseVisualStyleBackColor = True
        '
        'Button_New_Symbol_Mapowania
        '
        Me.Button_New_Symbol_Mapowania.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_New_Symbol_Mapowania.BackgroundImage = CType(resources.GetObject("Button_New_Symbol_Mapowania.BackgroundImage"), System.Drawing.Image)
        Me.Button_New_Symbol_Mapowania.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_New_Symbol_Mapowania.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_New_Symbol_Mapowania.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_New_Symbol_Mapowania.Image = Global.FenmeRia.My.Resources.Resources.PLUS_16x16
        Me.Button_New_Symbol_Mapowania.Location = New System.Drawing.Point(385, 10)
        Me.Button_New_Symbol_Mapowania.Name = "Button_New_Symbol_Mapowania"
        Me.Button_New_Symbol_Mapowania.Size = New System.Drawing.Size(24, 24)
        Me.Button_New_Symbol_Mapowania.TabIndex = 2
        Me.Button_New_Symbol_Mapowania.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_New_Symbol_Mapowania.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_New_Symbol_Mapowania, "Dodaj nowe mapowania")
        Me.Button_New_Symbol_Mapowania.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Symbol mapowania:"
        '
        'ComboBox_Symbol_Mapowania
        '
        Me.ComboBox_Symbol_Mapowania.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Symbol_Mapowania.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Symbol_Mapowania.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Symbol_Mapowania.FormattingEnabled = True
        Me.ComboBox_Symbol_Mapowania.Items.AddRange(New Object() {"aaaa", "bbbb", "cccc"})
        Me.ComboBox_Symbol_Mapowania.Location = New System.Drawing.Point(114, 11)
        Me.ComboBox_Symbol_Mapowania.Name = "ComboBox_Symbol_Mapowania"
        Me.ComboBox_Symbol_Mapowania.Size = New System.Drawing.Size(265, 21)
        Me.ComboBox_Symbol_Mapowania.TabIndex = 1
        '
        'Button_Cofnij_Zmiany
        '
        Me.Button_Cofnij_Zmiany.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Cofnij_Zmiany.BackgroundImage = CType(resources.GetObject("Button_Cofnij_Zmiany.BackgroundImage"), System.Drawing.Image)
        Me.Button_Cofnij_Zmiany.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Cofnij_Zmiany.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Cofnij_Zmiany.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Cofnij_Zmiany.Image = Global.FenmeRia.My.Resources.Resources.Cofnij
        Me.Button_Cofnij_Zmiany.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Cofnij_Zmiany.Location = New System.Drawing.Point(298, 511)
        Me.Button_Cofnij_Zmiany.Name = "Button_Cofnij_Zmiany"
        Me.Button_Cofnij_Zmiany.Size = New System.Drawing.Size(113, 37)
        Me.Button_Cofnij_Zmiany.TabIndex = 50
        Me.Button_Cofnij_Zmiany.Text = "Cofnij zmiany"
        Me.Button_Cofnij_Zmiany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cofnij_Zmiany.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Cofnij_Zmiany, "Cofnij zmiany")
        Me.Button_Cofnij_Zmiany.UseVisualStyleBackColor = True
        '
        'Button_Edit_Symbol_Mapowania_Inne
        '
        Me.Button_Edit_Symbol_Mapowania_Inne.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Edit_Symbol_Mapowania_Inne.BackgroundImage = CType(resources.GetObject("Button_Edit_Symbol_Mapowania_Inne.BackgroundImage"), System.Drawing.Image)
        Me.Button_Edit_Symbol_Mapowania_Inne.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Edit_Symbol_Mapowania_Inne.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Edit_Symbol_Mapowania_Inne.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Edit_Symbol_Mapowania_Inne.Image = Global.FenmeRia.My.Resources.Resources.LUPA_16x16
        Me.Button_Edit_Symbol_Mapowania_Inne.Location = New System.Drawing.Point(430, 28)
        Me.Button_Edit_Symbol_Mapowania_Inne.Name = "Button_Edit_Symbol_Mapowania_Inne"
        Me.Button_Edit_Symbol_Mapowania_Inne.Size = New System.Drawing.Size(24, 24)
        Me.Button_Edit_Symbol_Mapowania_Inne.TabIndex = 0
        Me.Button_Edit_Symbol_Mapowania_Inne.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Edit_Symbol_Mapowania_Inne.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Edit_Symbol_Mapowania_Inne, "Edytuj mapowania")
        Me.Button_Edit_Symbol_Mapowania_Inne.UseVisualStyleBackColor = True
        Me.Button_Edit_Symbol_Mapowania_Inne.Visible = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewTextBoxColumn1.HeaderText = "Wartość"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewTextBoxColumn2.HeaderText = "Wartość lewa"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewTextBoxColumn3.HeaderText = "Wartość prawa"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "DGV_Prawe_Dodane"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Visible = False
        '
        'JK_Form_Mapowanie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.FenmeRia.My.Resources.Resources.Grad_niebieski_Jasny31
        Me.ClientSize = New System.Drawing.Size(466, 560)
        Me.Controls.Add(Me.Button_Edit_Symbol_Mapowania_Inne)
        Me.Controls.Add(Me.Button_Cofnij_Zmiany)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label_Opis_Formatki)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(472, 417)
        Me.Name = "JK_Form_Mapowanie"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mapowanie"
        Me.Controls.SetChildIndex(Me.Label_Opis_Formatki, 0)
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.Button_Cofnij_Zmiany, 0)
        Me.Controls.SetChildIndex(Me.Button_Edit_Symbol_Mapowania_Inne, 0)
        CType(Me.DGV_Lewe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel_New_Wartosc_Mapowania.ResumeLayout(False)
        Me.Panel_New_Wartosc_Mapowania.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.DGV_Prawe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel_CFG.ResumeLayout(False)
        Me.Panel_CFG.PerformLayout()
        CType(Me.PictureBox_Error_TextBox_Symbol_Mapowania, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_TXT.ResumeLayout(False)
        Me.Panel_TXT.PerformLayout()
        Me.Panel_Symbol.ResumeLayout(False)
        Me.Panel_Symbol.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TwG_Kod As System.Windows.Forms.DataGridViewComboBoxColumn
    Public WithEvents Button_Zapisz As System.Windows.Forms.Button
    Friend WithEvents Button_Mapuj As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button_Mapuj_Usun As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents TextBox_NewValue As System.Windows.Forms.TextBox
    Public WithEvents DGV_Lewe As System.Windows.Forms.DataGridView
    Public WithEvents DGV_Prawe As System.Windows.Forms.DataGridView
    Friend WithEvents Label_Opis_Formatki As System.Windows.Forms.Label
    Friend WithEvents DGV_Lewe_Wartosc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_CFG As System.Windows.Forms.Panel
    Friend WithEvents Panel_TXT As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents ComboBox_Arkusz_XLS As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents ComboBox_Separator_Kolumn_CSV As System.Windows.Forms.ComboBox
    Public WithEvents Button_WczytajPlik As System.Windows.Forms.Button
    Public WithEvents TextBox_Separator_Kolumn_CSV As System.Windows.Forms.TextBox
    Public WithEvents Button_New_Symbol_Mapowania As System.Windows.Forms.Button
    Public WithEvents ComboBox_Symbol_Mapowania As System.Windows.Forms.ComboBox
    Friend WithEvents Panel_Symbol As System.Windows.Forms.Panel
    Public WithEvents Button_Edit_Symbol_Mapowania As System.Windows.Forms.Button
    Public WithEvents TextBox_Symbol_Mapowania As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents ComboBox_Kodowanie_Znakow As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents ComboBox_Typ_Pliku As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_New_Wartosc_Mapowania As System.Windows.Forms.Panel
    Public WithEvents Button_Cofnij_Zmiany As System.Windows.Forms.Button
    Friend WithEvents DGV_Prawe_Image As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DGV_Prawe_WLewa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Prawe_WPrawa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Prawe_Dodane As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents Button_Edit_Symbol_Mapowania_Inne As System.Windows.Forms.Button
    Friend WithEvents PictureBox_Error_TextBox_Symbol_Mapowania As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox_Naglowki_kolumn As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Dziesietne_Kropka As System.Windows.Forms.RadioButton
    Friend WithEvents Label_Separator As System.Windows.Forms.Label
End Class
