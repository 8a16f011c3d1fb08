<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_Licencje1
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DGV_Licencje = New System.Windows.Forms.DataGridView()
        Me.ColumnKod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnNIP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnNazwa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.JK_ProgressBar1 = New FenmeRia.JK_ProgressBar()
        Me.TextBox_Nakladka_Operator = New System.Windows.Forms.TextBox()
        Me.Label_Nakladka_Operator = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBox_Wersja_BR = New System.Windows.Forms.CheckBox()
        CType(Me.DGV_Licencje, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(88, 108)
        '
        'DGV_Licencje
        '
        Me.DGV_Licencje.AllowUserToAddRows = False
        Me.DGV_Licencje.AllowUserToDeleteRows = False
        Me.DGV_Licencje.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV_Licencje.BackgroundColor = System.Drawing.Color.White
        Me.DGV_Licencje.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DGV_Licencje.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.DGV_Licencje.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Licencje.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_Licencje.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Licencje.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnKod, Me.ColumnNIP, Me.ColumnNazwa})
        Me.DGV_Licencje.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DGV_Licencje.Location = New System.Drawing.Point(12, 148)
        Me.DGV_Licencje.Name = "DGV_Licencje"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Licencje.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_Licencje.RowHeadersVisible = False
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.DGV_Licencje.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_Licencje.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Licencje.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Licencje.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_Licencje.Size = New System.Drawing.Size(840, 286)
        Me.DGV_Licencje.TabIndex = 23
        '
        'ColumnKod
        '
        Me.ColumnKod.DataPropertyName = "Twr_kod"
        Me.ColumnKod.HeaderText = "Kod"
        Me.ColumnKod.Name = "ColumnKod"
        '
        'ColumnNIP
        '
        Me.ColumnNIP.DataPropertyName = "Twr_ean"
        Me.ColumnNIP.HeaderText = "NIP"
        Me.ColumnNIP.Name = "ColumnNIP"
        '
        'ColumnNazwa
        '
        Me.ColumnNazwa.DataPropertyName = "Twr_Nazwa"
        Me.ColumnNazwa.HeaderText = "Nazwa firmy"
        Me.ColumnNazwa.Name = "ColumnNazwa"
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zapisz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zapisz.Image = My.Resources.Resources.ZAPISZ_OK
        Me.Button_Zapisz.Location = New System.Drawing.Point(780, 456)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(37, 37)
        Me.Button_Zapisz.TabIndex = 24
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'JK_ProgressBar1
        '
        Me.JK_ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_ProgressBar1.BackColor = System.Drawing.Color.Transparent
        Me.JK_ProgressBar1.Location = New System.Drawing.Point(12, 466)
        Me.JK_ProgressBar1.Name = "JK_ProgressBar1"
        Me.JK_ProgressBar1.Size = New System.Drawing.Size(462, 27)
        Me.JK_ProgressBar1.TabIndex = 26
        '
        'TextBox_Nakladka_Operator
        '
        Me.TextBox_Nakladka_Operator.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Nakladka_Operator.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Nakladka_Operator.Location = New System.Drawing.Point(222, 58)
        Me.TextBox_Nakladka_Operator.Name = "TextBox_Nakladka_Operator"
        Me.TextBox_Nakladka_Operator.Size = New System.Drawing.Size(216, 19)
        Me.TextBox_Nakladka_Operator.TabIndex = 27
        Me.TextBox_Nakladka_Operator.Text = "ADMIN_NAKLADKA"
        '
        'Label_Nakladka_Operator
        '
        Me.Label_Nakladka_Operator.AutoSize = True
        Me.Label_Nakladka_Operator.BackColor = System.Drawing.Color.Transparent
        Me.Label_Nakladka_Operator.Location = New System.Drawing.Point(70, 61)
        Me.Label_Nakladka_Operator.Name = "Label_Nakladka_Operator"
        Me.Label_Nakladka_Operator.Size = New System.Drawing.Size(68, 13)
        Me.Label_Nakladka_Operator.TabIndex = 28
        Me.Label_Nakladka_Operator.Text = "Data zakupu"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(222, 83)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(216, 19)
        Me.TextBox1.TabIndex = 29
        Me.TextBox1.Text = "ADMIN_NAKLADKA"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(70, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Licencja do"
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(222, 108)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(216, 19)
        Me.TextBox2.TabIndex = 31
        Me.TextBox2.Text = "ADMIN_NAKLADKA"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(70, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Asysta do"
        '
        'CheckBox_Wersja_BR
        '
        Me.CheckBox_Wersja_BR.AutoSize = True
        Me.CheckBox_Wersja_BR.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Wersja_BR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Wersja_BR.Location = New System.Drawing.Point(478, 61)
        Me.CheckBox_Wersja_BR.Name = "CheckBox_Wersja_BR"
        Me.CheckBox_Wersja_BR.Size = New System.Drawing.Size(207, 17)
        Me.CheckBox_Wersja_BR.TabIndex = 33
        Me.CheckBox_Wersja_BR.Text = "Wersja licencji dla Biur Rachunkowych"
        Me.CheckBox_Wersja_BR.UseVisualStyleBackColor = False
        '
        'JK_Form_Licencje1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(864, 541)
        Me.Controls.Add(Me.CheckBox_Wersja_BR)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox_Nakladka_Operator)
        Me.Controls.Add(Me.Label_Nakladka_Operator)
        Me.Controls.Add(Me.JK_ProgressBar1)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.Controls.Add(Me.DGV_Licencje)
        Me.Name = "JK_Form_Licencje1"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.DGV_Licencje, 0)
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.JK_ProgressBar1, 0)
        Me.Controls.SetChildIndex(Me.Label_Nakladka_Operator, 0)
        Me.Controls.SetChildIndex(Me.TextBox_Nakladka_Operator, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.TextBox1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.TextBox2, 0)
        Me.Controls.SetChildIndex(Me.CheckBox_Wersja_BR, 0)
        CType(Me.DGV_Licencje, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents DGV_Licencje As DataGridView
    Friend WithEvents Button_Zapisz As Button
    Friend WithEvents JK_ProgressBar1 As JK_ProgressBar
    Friend WithEvents TextBox_Nakladka_Operator As TextBox
    Friend WithEvents Label_Nakladka_Operator As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents CheckBox_Wersja_BR As CheckBox
    Friend WithEvents ColumnKod As DataGridViewTextBoxColumn
    Friend WithEvents ColumnNIP As DataGridViewTextBoxColumn
    Friend WithEvents ColumnNazwa As DataGridViewTextBoxColumn
End Class
