<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_Mapowanie_slim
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Button_Mapuj = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.DGV_Kolumny = New System.Windows.Forms.DataGridView()
        Me.DGV_Lewe_Gora_Wartosc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Lewe_Dol = New System.Windows.Forms.DataGridView()
        Me.DGV_Lewe_Dol_Wartosc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.Button_Mapuj_Usun = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DGV_Prawe = New System.Windows.Forms.DataGridView()
        Me.DGV_Prawe_Image = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DGV_Prawe_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Prawe_WLewa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Prawe_WPrawa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Prawe_Dodane = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_Kopiuj_Z_Innej_Bazy = New System.Windows.Forms.Button()
        Me.GroupBox_Tytul = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel_PasekDolny = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox_Bazy_Wielofirmowosc1 = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.DGV_Kolumny, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_Lewe_Dol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_Prawe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Tytul.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel_PasekDolny.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(22, 27)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button_Mapuj)
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button_Zapisz)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button_Mapuj_Usun)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGV_Prawe)
        Me.SplitContainer1.Size = New System.Drawing.Size(792, 432)
        Me.SplitContainer1.SplitterDistance = 285
        Me.SplitContainer1.TabIndex = 31
        '
        'Button_Mapuj
        '
        Me.Button_Mapuj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Mapuj.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Mapuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Mapuj.Enabled = False
        Me.Button_Mapuj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Mapuj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Mapuj.Image = My.Resources.Resources.W_PRAWO
        Me.Button_Mapuj.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Mapuj.Location = New System.Drawing.Point(3, 383)
        Me.Button_Mapuj.Name = "Button_Mapuj"
        Me.Button_Mapuj.Size = New System.Drawing.Size(279, 46)
        Me.Button_Mapuj.TabIndex = 22
        Me.Button_Mapuj.Text = "Mapuj"
        Me.Button_Mapuj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Mapuj.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.Button_Mapuj.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 22)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.DGV_Kolumny)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.DGV_Lewe_Dol)
        Me.SplitContainer2.Size = New System.Drawing.Size(279, 355)
        Me.SplitContainer2.SplitterDistance = 174
        Me.SplitContainer2.TabIndex = 3
        '
        'DGV_Kolumny
        '
        Me.DGV_Kolumny.AllowUserToAddRows = False
        Me.DGV_Kolumny.AllowUserToDeleteRows = False
        Me.DGV_Kolumny.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_Kolumny.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_Kolumny.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Kolumny.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Kolumny.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DGV_Kolumny.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Kolumny.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.DGV_Kolumny.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Kolumny.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Lewe_Gora_Wartosc})
        Me.DGV_Kolumny.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Kolumny.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Kolumny.MultiSelect = False
        Me.DGV_Kolumny.Name = "DGV_Kolumny"
        Me.DGV_Kolumny.ReadOnly = True
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Kolumny.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.DGV_Kolumny.RowHeadersVisible = False
        Me.DGV_Kolumny.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Kolumny.RowsDefaultCellStyle = DataGridViewCellStyle15
        Me.DGV_Kolumny.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Kolumny.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Kolumny.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Kolumny.Size = New System.Drawing.Size(279, 174)
        Me.DGV_Kolumny.TabIndex = 20
        '
        'DGV_Lewe_Gora_Wartosc
        '
        Me.DGV_Lewe_Gora_Wartosc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGV_Lewe_Gora_Wartosc.DataPropertyName = "Lewe_Gora_Wartosc"
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Lewe_Gora_Wartosc.DefaultCellStyle = DataGridViewCellStyle16
        Me.DGV_Lewe_Gora_Wartosc.HeaderText = "Wartość"
        Me.DGV_Lewe_Gora_Wartosc.Name = "DGV_Lewe_Gora_Wartosc"
        Me.DGV_Lewe_Gora_Wartosc.ReadOnly = True
        '
        'DGV_Lewe_Dol
        '
        Me.DGV_Lewe_Dol.AllowUserToAddRows = False
        Me.DGV_Lewe_Dol.AllowUserToDeleteRows = False
        Me.DGV_Lewe_Dol.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_Lewe_Dol.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Lewe_Dol.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Lewe_Dol.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DGV_Lewe_Dol.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Lewe_Dol.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.DGV_Lewe_Dol.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Lewe_Dol.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Lewe_Dol_Wartosc})
        Me.DGV_Lewe_Dol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Lewe_Dol.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Lewe_Dol.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Lewe_Dol.MultiSelect = False
        Me.DGV_Lewe_Dol.Name = "DGV_Lewe_Dol"
        Me.DGV_Lewe_Dol.ReadOnly = True
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Lewe_Dol.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DGV_Lewe_Dol.RowHeadersVisible = False
        Me.DGV_Lewe_Dol.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Lewe_Dol.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_Lewe_Dol.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Lewe_Dol.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Lewe_Dol.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Lewe_Dol.Size = New System.Drawing.Size(279, 177)
        Me.DGV_Lewe_Dol.TabIndex = 21
        '
        'DGV_Lewe_Dol_Wartosc
        '
        Me.DGV_Lewe_Dol_Wartosc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGV_Lewe_Dol_Wartosc.DataPropertyName = "Lewe_Dol_Wartosc"
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Lewe_Dol_Wartosc.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_Lewe_Dol_Wartosc.HeaderText = "Wartość"
        Me.DGV_Lewe_Dol_Wartosc.Name = "DGV_Lewe_Dol_Wartosc"
        Me.DGV_Lewe_Dol_Wartosc.ReadOnly = True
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
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zapisz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zapisz.Image = My.Resources.Resources.ZAPISZ_OK
        Me.Button_Zapisz.Location = New System.Drawing.Point(366, 383)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(134, 46)
        Me.Button_Zapisz.TabIndex = 34
        Me.Button_Zapisz.Text = "Zapisz"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'Button_Mapuj_Usun
        '
        Me.Button_Mapuj_Usun.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Mapuj_Usun.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Mapuj_Usun.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Mapuj_Usun.Enabled = False
        Me.Button_Mapuj_Usun.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Mapuj_Usun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Mapuj_Usun.Image = My.Resources.Resources.KOSZ
        Me.Button_Mapuj_Usun.Location = New System.Drawing.Point(3, 383)
        Me.Button_Mapuj_Usun.Name = "Button_Mapuj_Usun"
        Me.Button_Mapuj_Usun.Size = New System.Drawing.Size(357, 46)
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
        'DGV_Prawe
        '
        Me.DGV_Prawe.AllowUserToAddRows = False
        Me.DGV_Prawe.AllowUserToDeleteRows = False
        Me.DGV_Prawe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_Prawe.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DGV_Prawe.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Prawe.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Prawe.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DGV_Prawe.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Prawe.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_Prawe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Prawe.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Prawe_Image, Me.DGV_Prawe_ID, Me.DGV_Prawe_WLewa, Me.DGV_Prawe_WPrawa, Me.DGV_Prawe_Dodane})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Prawe.DefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_Prawe.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Prawe.Location = New System.Drawing.Point(3, 22)
        Me.DGV_Prawe.MultiSelect = False
        Me.DGV_Prawe.Name = "DGV_Prawe"
        Me.DGV_Prawe.ReadOnly = True
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Prawe.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV_Prawe.RowHeadersVisible = False
        Me.DGV_Prawe.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Prawe.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DGV_Prawe.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Prawe.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Prawe.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Prawe.Size = New System.Drawing.Size(497, 355)
        Me.DGV_Prawe.TabIndex = 31
        '
        'DGV_Prawe_Image
        '
        Me.DGV_Prawe_Image.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        Me.DGV_Prawe_Image.DataPropertyName = "Prawe_Image"
        Me.DGV_Prawe_Image.HeaderText = " "
        Me.DGV_Prawe_Image.Image = My.Resources.Resources.Puste_16x16
        Me.DGV_Prawe_Image.Name = "DGV_Prawe_Image"
        Me.DGV_Prawe_Image.ReadOnly = True
        Me.DGV_Prawe_Image.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DGV_Prawe_Image.ToolTipText = "Nie zapisane mapowanie"
        Me.DGV_Prawe_Image.Visible = False
        '
        'DGV_Prawe_ID
        '
        Me.DGV_Prawe_ID.DataPropertyName = "Prawe_ID"
        Me.DGV_Prawe_ID.HeaderText = "DGV_Prawe_ID"
        Me.DGV_Prawe_ID.Name = "DGV_Prawe_ID"
        Me.DGV_Prawe_ID.ReadOnly = True
        Me.DGV_Prawe_ID.Visible = False
        '
        'DGV_Prawe_WLewa
        '
        Me.DGV_Prawe_WLewa.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGV_Prawe_WLewa.DataPropertyName = "Prawe_WLewa"
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Prawe_WLewa.DefaultCellStyle = DataGridViewCellStyle7
        Me.DGV_Prawe_WLewa.HeaderText = "Wartość lewa"
        Me.DGV_Prawe_WLewa.Name = "DGV_Prawe_WLewa"
        Me.DGV_Prawe_WLewa.ReadOnly = True
        '
        'DGV_Prawe_WPrawa
        '
        Me.DGV_Prawe_WPrawa.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DGV_Prawe_WPrawa.DataPropertyName = "Prawe_WPrawa"
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Prawe_WPrawa.DefaultCellStyle = DataGridViewCellStyle8
        Me.DGV_Prawe_WPrawa.HeaderText = "Wartość prawa"
        Me.DGV_Prawe_WPrawa.Name = "DGV_Prawe_WPrawa"
        Me.DGV_Prawe_WPrawa.ReadOnly = True
        '
        'DGV_Prawe_Dodane
        '
        Me.DGV_Prawe_Dodane.DataPropertyName = "Prawe_Dodane"
        Me.DGV_Prawe_Dodane.HeaderText = "DGV_Prawe_Dodane"
        Me.DGV_Prawe_Dodane.Name = "DGV_Prawe_Dodane"
        Me.DGV_Prawe_Dodane.ReadOnly = True
        Me.DGV_Prawe_Dodane.Visible = False
        '
        'Button_Kopiuj_Z_Innej_Bazy
        '
        Me.Button_Kopiuj_Z_Innej_Bazy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Kopiuj_Z_Innej_Bazy.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Kopiuj_Z_Innej_Bazy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Kopiuj_Z_Innej_Bazy.Enabled = False
        Me.Button_Kopiuj_Z_Innej_Bazy.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Kopiuj_Z_Innej_Bazy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Kopiuj_Z_Innej_Bazy.Image = My.Resources.Resources.Kopiuj_z_innego_32x32
        Me.Button_Kopiuj_Z_Innej_Bazy.Location = New System.Drawing.Point(739, 1)
        Me.Button_Kopiuj_Z_Innej_Bazy.Name = "Button_Kopiuj_Z_Innej_Bazy"
        Me.Button_Kopiuj_Z_Innej_Bazy.Size = New System.Drawing.Size(50, 46)
        Me.Button_Kopiuj_Z_Innej_Bazy.TabIndex = 35
        Me.Button_Kopiuj_Z_Innej_Bazy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Kopiuj_Z_Innej_Bazy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Kopiuj_Z_Innej_Bazy, "Kopiuj mapowania z innej bazy")
        Me.Button_Kopiuj_Z_Innej_Bazy.UseVisualStyleBackColor = True
        '
        'GroupBox_Tytul
        '
        Me.GroupBox_Tytul.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Tytul.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Tytul.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox_Tytul.Location = New System.Drawing.Point(12, 27)
        Me.GroupBox_Tytul.Name = "GroupBox_Tytul"
        Me.GroupBox_Tytul.Size = New System.Drawing.Size(804, 507)
        Me.GroupBox_Tytul.TabIndex = 32
        Me.GroupBox_Tytul.TabStop = False
        Me.GroupBox_Tytul.Text = "Lista mapowań"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel_PasekDolny, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 19)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(792, 482)
        Me.TableLayoutPanel1.TabIndex = 103
        '
        'Panel_PasekDolny
        '
        Me.Panel_PasekDolny.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_PasekDolny.Controls.Add(Me.Button_Kopiuj_Z_Innej_Bazy)
        Me.Panel_PasekDolny.Controls.Add(Me.Label1)
        Me.Panel_PasekDolny.Controls.Add(Me.ComboBox_Bazy_Wielofirmowosc1)
        Me.Panel_PasekDolny.Location = New System.Drawing.Point(0, 432)
        Me.Panel_PasekDolny.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_PasekDolny.Name = "Panel_PasekDolny"
        Me.Panel_PasekDolny.Size = New System.Drawing.Size(792, 50)
        Me.Panel_PasekDolny.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(397, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 13)
        Me.Label1.TabIndex = 102
        Me.Label1.Text = "Kopiuj mapowania z innej bazy:"
        '
        'ComboBox_Bazy_Wielofirmowosc1
        '
        Me.ComboBox_Bazy_Wielofirmowosc1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Bazy_Wielofirmowosc1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Bazy_Wielofirmowosc1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Bazy_Wielofirmowosc1.FormattingEnabled = True
        Me.ComboBox_Bazy_Wielofirmowosc1.Location = New System.Drawing.Point(400, 26)
        Me.ComboBox_Bazy_Wielofirmowosc1.MinimumSize = New System.Drawing.Size(299, 0)
        Me.ComboBox_Bazy_Wielofirmowosc1.Name = "ComboBox_Bazy_Wielofirmowosc1"
        Me.ComboBox_Bazy_Wielofirmowosc1.Size = New System.Drawing.Size(333, 21)
        Me.ComboBox_Bazy_Wielofirmowosc1.TabIndex = 101
        '
        'JK_Form_Mapowanie_slim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(828, 546)
        Me.Controls.Add(Me.GroupBox_Tytul)
        Me.Name = "JK_Form_Mapowanie_slim"
        Me.Text = "Mapowania"
        Me.Controls.SetChildIndex(Me.GroupBox_Tytul, 0)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.DGV_Kolumny, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Lewe_Dol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_Prawe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Tytul.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel_PasekDolny.ResumeLayout(False)
        Me.Panel_PasekDolny.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Button_Mapuj As System.Windows.Forms.Button
    Public WithEvents DGV_Kolumny As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents DGV_Prawe As System.Windows.Forms.DataGridView
    Friend WithEvents Button_Mapuj_Usun As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Public WithEvents DGV_Lewe_Dol As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox_Tytul As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_Lewe_Gora_Wartosc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Lewe_Dol_Wartosc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button_Zapisz As System.Windows.Forms.Button
    Friend WithEvents DGV_Prawe_Image As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DGV_Prawe_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Prawe_WLewa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Prawe_WPrawa As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Prawe_Dodane As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button_Kopiuj_Z_Innej_Bazy As System.Windows.Forms.Button
    Public WithEvents ComboBox_Bazy_Wielofirmowosc1 As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel_PasekDolny As System.Windows.Forms.Panel
End Class
