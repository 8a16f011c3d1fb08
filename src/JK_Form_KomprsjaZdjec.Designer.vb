<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_KomprsjaZdjec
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
        Me.GroupBox_Kompresja = New System.Windows.Forms.GroupBox()
        Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.JK_Form_KomprsjaZdjec_Waga = New System.Windows.Forms.RadioButton()
        Me.JK_Form_KomprsjaZdjec_Wymiary = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe = New System.Windows.Forms.RadioButton()
        Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.JK_Form_KomprsjaZdjec_ObaWymiary = New System.Windows.Forms.RadioButton()
        Me.JK_Form_KomprsjaZdjec_JedenWymiar = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.JK_Form_KomprsjaZdjec_Szerokosc = New System.Windows.Forms.NumericUpDown()
        Me.JK_Form_KomprsjaZdjec_Wysokosc = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.JK_Form_KomprsjaZdjec_ = New System.Windows.Forms.CheckBox()
        Me.JK_Form_KomprsjaZdjec_Postep_Kompresji = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox_Kompresja.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.JK_Form_KomprsjaZdjec_Szerokosc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JK_Form_KomprsjaZdjec_Wysokosc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.JK_Form_KomprsjaZdjec_Postep_Kompresji, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(26, 26)
        '
        'GroupBox_Kompresja
        '
        Me.GroupBox_Kompresja.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Kompresja.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Kompresja.Controls.Add(Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku)
        Me.GroupBox_Kompresja.Controls.Add(Me.Label10)
        Me.GroupBox_Kompresja.Controls.Add(Me.JK_Form_KomprsjaZdjec_Waga)
        Me.GroupBox_Kompresja.Controls.Add(Me.JK_Form_KomprsjaZdjec_Wymiary)
        Me.GroupBox_Kompresja.Controls.Add(Me.GroupBox4)
        Me.GroupBox_Kompresja.Controls.Add(Me.GroupBox2)
        Me.GroupBox_Kompresja.Controls.Add(Me.JK_Form_KomprsjaZdjec_)
        Me.GroupBox_Kompresja.Controls.Add(Me.JK_Form_KomprsjaZdjec_Postep_Kompresji)
        Me.GroupBox_Kompresja.Controls.Add(Me.Label3)
        Me.GroupBox_Kompresja.Location = New System.Drawing.Point(12, 36)
        Me.GroupBox_Kompresja.Name = "GroupBox_Kompresja"
        Me.GroupBox_Kompresja.Size = New System.Drawing.Size(304, 446)
        Me.GroupBox_Kompresja.TabIndex = 94
        Me.GroupBox_Kompresja.TabStop = False
        Me.GroupBox_Kompresja.Text = "Kompresja zdjęć"
        '
        'JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku
        '
        Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Location = New System.Drawing.Point(181, 47)
        Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Name = "JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku"
        Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Size = New System.Drawing.Size(117, 19)
        Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.TabIndex = 103
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(9, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(166, 13)
        Me.Label10.TabIndex = 102
        Me.Label10.Text = "Dodaj przedrostek do nazwy pliku"
        '
        'JK_Form_KomprsjaZdjec_Waga
        '
        Me.JK_Form_KomprsjaZdjec_Waga.AutoSize = True
        Me.JK_Form_KomprsjaZdjec_Waga.Location = New System.Drawing.Point(19, 293)
        Me.JK_Form_KomprsjaZdjec_Waga.Name = "JK_Form_KomprsjaZdjec_Waga"
        Me.JK_Form_KomprsjaZdjec_Waga.Size = New System.Drawing.Size(114, 17)
        Me.JK_Form_KomprsjaZdjec_Waga.TabIndex = 103
        Me.JK_Form_KomprsjaZdjec_Waga.Text = "Kompresja do wagi"
        Me.JK_Form_KomprsjaZdjec_Waga.UseVisualStyleBackColor = True
        '
        'JK_Form_KomprsjaZdjec_Wymiary
        '
        Me.JK_Form_KomprsjaZdjec_Wymiary.AutoSize = True
        Me.JK_Form_KomprsjaZdjec_Wymiary.Checked = True
        Me.JK_Form_KomprsjaZdjec_Wymiary.Location = New System.Drawing.Point(19, 80)
        Me.JK_Form_KomprsjaZdjec_Wymiary.Name = "JK_Form_KomprsjaZdjec_Wymiary"
        Me.JK_Form_KomprsjaZdjec_Wymiary.Size = New System.Drawing.Size(138, 17)
        Me.JK_Form_KomprsjaZdjec_Wymiary.TabIndex = 102
        Me.JK_Form_KomprsjaZdjec_Wymiary.TabStop = True
        Me.JK_Form_KomprsjaZdjec_Wymiary.Text = "Kompresja do wymiarów"
        Me.JK_Form_KomprsjaZdjec_Wymiary.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.JK_Form_KomprsjaZdjec_Szerokosc)
        Me.GroupBox4.Controls.Add(Me.JK_Form_KomprsjaZdjec_Wysokosc)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 82)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(292, 205)
        Me.GroupBox4.TabIndex = 98
        Me.GroupBox4.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe)
        Me.GroupBox6.Controls.Add(Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 147)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(280, 47)
        Me.GroupBox6.TabIndex = 103
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Docelowe wymiary <= Max"
        '
        'JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe
        '
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.AutoSize = True
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.Checked = True
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.Location = New System.Drawing.Point(23, 19)
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.Name = "JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe"
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.Size = New System.Drawing.Size(85, 17)
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.TabIndex = 102
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.TabStop = True
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.Text = "Oba wymiary"
        Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.UseVisualStyleBackColor = True
        '
        'JK_Form_KomprsjaZdjec_JedenWymiarDocelowe
        '
        Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.AutoSize = True
        Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.Location = New System.Drawing.Point(163, 19)
        Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.Name = "JK_Form_KomprsjaZdjec_JedenWymiarDocelowe"
        Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.Size = New System.Drawing.Size(111, 17)
        Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.TabIndex = 103
        Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.Text = "Jeden z wymiarów"
        Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.JK_Form_KomprsjaZdjec_ObaWymiary)
        Me.GroupBox5.Controls.Add(Me.JK_Form_KomprsjaZdjec_JedenWymiar)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 44)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(280, 41)
        Me.GroupBox5.TabIndex = 102
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Wybór plików > Max"
        '
        'JK_Form_KomprsjaZdjec_ObaWymiary
        '
        Me.JK_Form_KomprsjaZdjec_ObaWymiary.AutoSize = True
        Me.JK_Form_KomprsjaZdjec_ObaWymiary.Checked = True
        Me.JK_Form_KomprsjaZdjec_ObaWymiary.Location = New System.Drawing.Point(23, 19)
        Me.JK_Form_KomprsjaZdjec_ObaWymiary.Name = "JK_Form_KomprsjaZdjec_ObaWymiary"
        Me.JK_Form_KomprsjaZdjec_ObaWymiary.Size = New System.Drawing.Size(85, 17)
        Me.JK_Form_KomprsjaZdjec_ObaWymiary.TabIndex = 100
        Me.JK_Form_KomprsjaZdjec_ObaWymiary.TabStop = True
        Me.JK_Form_KomprsjaZdjec_ObaWymiary.Text = "Oba wymiary"
        Me.JK_Form_KomprsjaZdjec_ObaWymiary.UseVisualStyleBackColor = True
        '
        'JK_Form_KomprsjaZdjec_JedenWymiar
        '
        Me.JK_Form_KomprsjaZdjec_JedenWymiar.AutoSize = True
        Me.JK_Form_KomprsjaZdjec_JedenWymiar.Location = New System.Drawing.Point(163, 19)
        Me.JK_Form_KomprsjaZdjec_JedenWymiar.Name = "JK_Form_KomprsjaZdjec_JedenWymiar"
        Me.JK_Form_KomprsjaZdjec_JedenWymiar.Size = New System.Drawing.Size(111, 17)
        Me.JK_Form_KomprsjaZdjec_JedenWymiar.TabIndex = 101
        Me.JK_Form_KomprsjaZdjec_JedenWymiar.Text = "Jeden z wymiarów"
        Me.JK_Form_KomprsjaZdjec_JedenWymiar.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(13, 117)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(137, 13)
        Me.Label8.TabIndex = 99
        Me.Label8.Text = "oczekiwana Max wysokość"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(13, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(141, 13)
        Me.Label7.TabIndex = 98
        Me.Label7.Text = "oczekiwana Max szerokość "
        '
        'JK_Form_KomprsjaZdjec_Szerokosc
        '
        Me.JK_Form_KomprsjaZdjec_Szerokosc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.JK_Form_KomprsjaZdjec_Szerokosc.Location = New System.Drawing.Point(188, 96)
        Me.JK_Form_KomprsjaZdjec_Szerokosc.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.JK_Form_KomprsjaZdjec_Szerokosc.Name = "JK_Form_KomprsjaZdjec_Szerokosc"
        Me.JK_Form_KomprsjaZdjec_Szerokosc.Size = New System.Drawing.Size(73, 16)
        Me.JK_Form_KomprsjaZdjec_Szerokosc.TabIndex = 97
        Me.JK_Form_KomprsjaZdjec_Szerokosc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.JK_Form_KomprsjaZdjec_Szerokosc.Value = New Decimal(New Integer() {190000, 0, 0, 0})
        '
        'JK_Form_KomprsjaZdjec_Wysokosc
        '
        Me.JK_Form_KomprsjaZdjec_Wysokosc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.JK_Form_KomprsjaZdjec_Wysokosc.Location = New System.Drawing.Point(188, 118)
        Me.JK_Form_KomprsjaZdjec_Wysokosc.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.JK_Form_KomprsjaZdjec_Wysokosc.Name = "JK_Form_KomprsjaZdjec_Wysokosc"
        Me.JK_Form_KomprsjaZdjec_Wysokosc.Size = New System.Drawing.Size(73, 16)
        Me.JK_Form_KomprsjaZdjec_Wysokosc.TabIndex = 95
        Me.JK_Form_KomprsjaZdjec_Wysokosc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.JK_Form_KomprsjaZdjec_Wysokosc.Value = New Decimal(New Integer() {190000, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(6, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(280, 13)
        Me.Label4.TabIndex = 96
        Me.Label4.Text = "Kompresuj zdjęcia o rozmiarze większym niż (w pikselach):"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 295)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(292, 67)
        Me.GroupBox2.TabIndex = 97
        Me.GroupBox2.TabStop = False
        '
        'JK_Form_KomprsjaZdjec_WielkoscwBajtach
        '
        Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.Location = New System.Drawing.Point(188, 30)
        Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.Name = "JK_Form_KomprsjaZdjec_WielkoscwBajtach"
        Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.Size = New System.Drawing.Size(73, 16)
        Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.TabIndex = 0
        Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.Value = New Decimal(New Integer() {190000, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 37)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "Kompresuj zdjęcia o wadze większej niż (w Bajtach):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'JK_Form_KomprsjaZdjec_
        '
        Me.JK_Form_KomprsjaZdjec_.AutoSize = True
        Me.JK_Form_KomprsjaZdjec_.BackColor = System.Drawing.Color.Transparent
        Me.JK_Form_KomprsjaZdjec_.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Form_KomprsjaZdjec_.Location = New System.Drawing.Point(22, 19)
        Me.JK_Form_KomprsjaZdjec_.Name = "JK_Form_KomprsjaZdjec_"
        Me.JK_Form_KomprsjaZdjec_.Size = New System.Drawing.Size(179, 17)
        Me.JK_Form_KomprsjaZdjec_.TabIndex = 94
        Me.JK_Form_KomprsjaZdjec_.Text = "Automatycznie kompresuj zdjęcia"
        Me.JK_Form_KomprsjaZdjec_.UseVisualStyleBackColor = False
        '
        'JK_Form_KomprsjaZdjec_Postep_Kompresji
        '
        Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.Location = New System.Drawing.Point(194, 420)
        Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.Name = "JK_Form_KomprsjaZdjec_Postep_Kompresji"
        Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.Size = New System.Drawing.Size(73, 16)
        Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.TabIndex = 96
        Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(19, 372)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(248, 44)
        Me.Label3.TabIndex = 95
        Me.Label3.Text = "Zmniejszaj skokowo o procent (mniejsza wartość to dokładniejsza kompresja ale dł" &
    "uższy czas wykonania) - możliwy zakres to od 1% do 100%"
        '
        'JK_Form_KomprsjaZdjec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 491)
        Me.Controls.Add(Me.GroupBox_Kompresja)
        Me.MaximumSize = New System.Drawing.Size(344, 505)
        Me.MinimumSize = New System.Drawing.Size(344, 505)
        Me.Name = "JK_Form_KomprsjaZdjec"
        Me.Text = "JK_Form_KomprsjaZdjec"
        Me.Controls.SetChildIndex(Me.GroupBox_Kompresja, 0)
        Me.GroupBox_Kompresja.ResumeLayout(False)
        Me.GroupBox_Kompresja.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.JK_Form_KomprsjaZdjec_Szerokosc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JK_Form_KomprsjaZdjec_Wysokosc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JK_Form_KomprsjaZdjec_Postep_Kompresji, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox_Kompresja As GroupBox
    Friend WithEvents JK_Form_KomprsjaZdjec_Waga As RadioButton
    Friend WithEvents JK_Form_KomprsjaZdjec_Wymiary As RadioButton
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe As RadioButton
    Friend WithEvents JK_Form_KomprsjaZdjec_JedenWymiarDocelowe As RadioButton
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents JK_Form_KomprsjaZdjec_ObaWymiary As RadioButton
    Friend WithEvents JK_Form_KomprsjaZdjec_JedenWymiar As RadioButton
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents JK_Form_KomprsjaZdjec_Szerokosc As NumericUpDown
    Friend WithEvents JK_Form_KomprsjaZdjec_Wysokosc As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents JK_Form_KomprsjaZdjec_WielkoscwBajtach As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents JK_Form_KomprsjaZdjec_ As CheckBox
    Friend WithEvents JK_Form_KomprsjaZdjec_Postep_Kompresji As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku As TextBox
End Class
