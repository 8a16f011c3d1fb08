<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_test
    Inherits Form_Pusta

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_test))
        Me.AAAJK_DGV_Header_ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.JK_DGV_Header_TSMI_Rowne = New System.Windows.Forms.ToolStripMenuItem()
        Me.JK_DGV_Header_TSMI_NieRowne = New System.Windows.Forms.ToolStripMenuItem()
        Me.JK_DGV_Header_TSMI_JestWieksze = New System.Windows.Forms.ToolStripMenuItem()
        Me.JK_DGV_Header_TSMI_JestMniejsze = New System.Windows.Forms.ToolStripMenuItem()
        Me.JK_DGV_Header_TSMI_Puste = New System.Windows.Forms.ToolStripMenuItem()
        Me.JK_DGV_Header_TSMI_NiePuste = New System.Windows.Forms.ToolStripMenuItem()
        Me.BbbbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CcccToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AaaaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DddddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrakToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SumaZaznaczonychToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JK_DGV_Header_TSMI_Zawiera = New System.Windows.Forms.ToolStripMenuItem()
        Me.JK_DGV_Header_TSMI_NieZawiera = New System.Windows.Forms.ToolStripMenuItem()
        Me.JK_DGV_Header_TSMI_ZaczynaSieOd = New System.Windows.Forms.ToolStripMenuItem()
        Me.JK_DGV_Header_TSMI_KonczySieNa = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.JK_NumericUpDown1 = New FenmeRia.JK_NumericUpDown()
        Me.JK_ProgressBar_Import_Export1 = New FenmeRia.JK_ProgressBar_Import_Export()
        Me.JK_PictureBox1 = New FenmeRia.JK_PictureBox()
        Me.JK_Kalendarz1 = New FenmeRia.JK_Kalendarz()
        Me.AAAJK_DGV_Header_ContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(220, 220)
        '
        'AAAJK_DGV_Header_ContextMenuStrip
        '
        Me.AAAJK_DGV_Header_ContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JK_DGV_Header_TSMI_Rowne, Me.JK_DGV_Header_TSMI_NieRowne, Me.JK_DGV_Header_TSMI_JestWieksze, Me.JK_DGV_Header_TSMI_JestMniejsze, Me.JK_DGV_Header_TSMI_Puste, Me.JK_DGV_Header_TSMI_NiePuste, Me.JK_DGV_Header_TSMI_Zawiera, Me.JK_DGV_Header_TSMI_NieZawiera, Me.JK_DGV_Header_TSMI_ZaczynaSieOd, Me.JK_DGV_Header_TSMI_KonczySieNa})
        Me.AAAJK_DGV_Header_ContextMenuStrip.Name = "AAAJK_DGV_Header_ContextMenuStrip"
        Me.AAAJK_DGV_Header_ContextMenuStrip.Size = New System.Drawing.Size(198, 224)
        '
        'JK_DGV_Header_TSMI_Rowne
        '
        Me.JK_DGV_Header_TSMI_Rowne.Image = My.Resources.Resources.RownaSie_16x16
        Me.JK_DGV_Header_TSMI_Rowne.Name = "JK_DGV_Header_TSMI_Rowne"
        Me.JK_DGV_Header_TSMI_Rowne.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_Rowne.Text = "jest równe"
        '
        'JK_DGV_Header_TSMI_NieRowne
        '
        Me.JK_DGV_Header_TSMI_NieRowne.Image = My.Resources.Resources.NieRowne_16x16
        Me.JK_DGV_Header_TSMI_NieRowne.Name = "JK_DGV_Header_TSMI_NieRowne"
        Me.JK_DGV_Header_TSMI_NieRowne.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_NieRowne.Text = "nie jest równe"
        '
        'JK_DGV_Header_TSMI_JestWieksze
        '
        Me.JK_DGV_Header_TSMI_JestWieksze.Image = My.Resources.Resources.WiekszeRowne_16x16
        Me.JK_DGV_Header_TSMI_JestWieksze.Name = "JK_DGV_Header_TSMI_JestWieksze"
        Me.JK_DGV_Header_TSMI_JestWieksze.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_JestWieksze.Text = "jest większe lub równe"
        '
        'JK_DGV_Header_TSMI_JestMniejsze
        '
        Me.JK_DGV_Header_TSMI_JestMniejsze.Image = My.Resources.Resources.MniejszeRowne_16x16
        Me.JK_DGV_Header_TSMI_JestMniejsze.Name = "JK_DGV_Header_TSMI_JestMniejsze"
        Me.JK_DGV_Header_TSMI_JestMniejsze.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_JestMniejsze.Text = "jest mniejsze lub równe"
        '
        'JK_DGV_Header_TSMI_Puste
        '
        Me.JK_DGV_Header_TSMI_Puste.Name = "JK_DGV_Header_TSMI_Puste"
        Me.JK_DGV_Header_TSMI_Puste.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_Puste.Text = "jest puste"
        '
        'JK_DGV_Header_TSMI_NiePuste
        '
        Me.JK_DGV_Header_TSMI_NiePuste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BbbbToolStripMenuItem, Me.CcccToolStripMenuItem, Me.AaaaToolStripMenuItem, Me.DddddToolStripMenuItem, Me.BrakToolStripMenuItem, Me.SumaZaznaczonychToolStripMenuItem})
        Me.JK_DGV_Header_TSMI_NiePuste.Image = My.Resources.Resources.SUMA_16x16
        Me.JK_DGV_Header_TSMI_NiePuste.Name = "JK_DGV_Header_TSMI_NiePuste"
        Me.JK_DGV_Header_TSMI_NiePuste.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_NiePuste.Text = "nie jest puste"
        '
        'BbbbToolStripMenuItem
        '
        Me.BbbbToolStripMenuItem.Image = My.Resources.Resources.Min_16x16
        Me.BbbbToolStripMenuItem.Name = "BbbbToolStripMenuItem"
        Me.BbbbToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.BbbbToolStripMenuItem.Text = "bbbb"
        '
        'CcccToolStripMenuItem
        '
        Me.CcccToolStripMenuItem.Image = My.Resources.Resources.Licznik_16x16
        Me.CcccToolStripMenuItem.Name = "CcccToolStripMenuItem"
        Me.CcccToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.CcccToolStripMenuItem.Text = "cccc"
        '
        'AaaaToolStripMenuItem
        '
        Me.AaaaToolStripMenuItem.Image = My.Resources.Resources.Max_16x16
        Me.AaaaToolStripMenuItem.Name = "AaaaToolStripMenuItem"
        Me.AaaaToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.AaaaToolStripMenuItem.Text = "aaaa"
        '
        'DddddToolStripMenuItem
        '
        Me.DddddToolStripMenuItem.Image = My.Resources.Resources.SUMA_16x16
        Me.DddddToolStripMenuItem.Name = "DddddToolStripMenuItem"
        Me.DddddToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.DddddToolStripMenuItem.Text = "ddddd"
        '
        'BrakToolStripMenuItem
        '
        Me.BrakToolStripMenuItem.Name = "BrakToolStripMenuItem"
        Me.BrakToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.BrakToolStripMenuItem.Text = "brak"
        '
        'SumaZaznaczonychToolStripMenuItem
        '
        Me.SumaZaznaczonychToolStripMenuItem.Name = "SumaZaznaczonychToolStripMenuItem"
        Me.SumaZaznaczonychToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.SumaZaznaczonychToolStripMenuItem.Text = "suma zaznaczonych"
        '
        'JK_DGV_Header_TSMI_Zawiera
        '
        Me.JK_DGV_Header_TSMI_Zawiera.Image = My.Resources.Resources.Zawiera_16x16
        Me.JK_DGV_Header_TSMI_Zawiera.Name = "JK_DGV_Header_TSMI_Zawiera"
        Me.JK_DGV_Header_TSMI_Zawiera.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_Zawiera.Text = "zawiera"
        '
        'JK_DGV_Header_TSMI_NieZawiera
        '
        Me.JK_DGV_Header_TSMI_NieZawiera.Image = My.Resources.Resources.NieZawiera_16x16
        Me.JK_DGV_Header_TSMI_NieZawiera.Name = "JK_DGV_Header_TSMI_NieZawiera"
        Me.JK_DGV_Header_TSMI_NieZawiera.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_NieZawiera.Text = "nie zawiera"
        '
        'JK_DGV_Header_TSMI_ZaczynaSieOd
        '
        Me.JK_DGV_Header_TSMI_ZaczynaSieOd.Image = My.Resources.Resources.ZaczynaSieOd_16x16
        Me.JK_DGV_Header_TSMI_ZaczynaSieOd.Name = "JK_DGV_Header_TSMI_ZaczynaSieOd"
        Me.JK_DGV_Header_TSMI_ZaczynaSieOd.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_ZaczynaSieOd.Text = "zaczyna się od"
        '
        'JK_DGV_Header_TSMI_KonczySieNa
        '
        Me.JK_DGV_Header_TSMI_KonczySieNa.Image = My.Resources.Resources.KonczySieNa_16x16
        Me.JK_DGV_Header_TSMI_KonczySieNa.Name = "JK_DGV_Header_TSMI_KonczySieNa"
        Me.JK_DGV_Header_TSMI_KonczySieNa.Size = New System.Drawing.Size(197, 22)
        Me.JK_DGV_Header_TSMI_KonczySieNa.Text = "kończy się na"
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.META_Pomaranczowa_32x32
        Me.Button1.Location = New System.Drawing.Point(315, 159)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(156, 91)
        Me.Button1.TabIndex = 24
        Me.Button1.Text = "Button1"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'JK_NumericUpDown1
        '
        Me.JK_NumericUpDown1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.JK_NumericUpDown1.DecimalPlaces = 2
        Me.JK_NumericUpDown1.EditMode = False
        Me.JK_NumericUpDown1.Font_Text = Nothing
        Me.JK_NumericUpDown1.Location = New System.Drawing.Point(150, 75)
        Me.JK_NumericUpDown1.Maximum = 100
        Me.JK_NumericUpDown1.Minimum = 0
        Me.JK_NumericUpDown1.Name = "JK_NumericUpDown1"
        Me.JK_NumericUpDown1.Size = New System.Drawing.Size(163, 20)
        Me.JK_NumericUpDown1.TabIndex = 25
        Me.JK_NumericUpDown1.Value = 0R
        '
        'JK_ProgressBar_Import_Export1
        '
        Me.JK_ProgressBar_Import_Export1.Akcja_Pause = False
        Me.JK_ProgressBar_Import_Export1.Akcja_Stop = False
        Me.JK_ProgressBar_Import_Export1.BackColor = System.Drawing.Color.Transparent
        Me.JK_ProgressBar_Import_Export1.Identyfikator_Procesu_Okna_Statusu = ""
        Me.JK_ProgressBar_Import_Export1.Location = New System.Drawing.Point(25, 316)
        Me.JK_ProgressBar_Import_Export1.MaximumSize = New System.Drawing.Size(0, 50)
        Me.JK_ProgressBar_Import_Export1.MinimumSize = New System.Drawing.Size(250, 50)
        Me.JK_ProgressBar_Import_Export1.Name = "JK_ProgressBar_Import_Export1"
        Me.JK_ProgressBar_Import_Export1.Size = New System.Drawing.Size(250, 50)
        Me.JK_ProgressBar_Import_Export1.TabIndex = 26
        Me.JK_ProgressBar_Import_Export1.Tekst_Align = FenmeRia.JK_ProgressBar_w_Text.TextAlign_Enum.Center
        Me.JK_ProgressBar_Import_Export1.Ustaw_Opis1 = "Baza danych"
        Me.JK_ProgressBar_Import_Export1.Ustaw_Opis2 = "Format pliku"
        Me.JK_ProgressBar_Import_Export1.Ustaw_Opis3 = "Nazwa pliku"
        '
        'JK_PictureBox1
        '
        Me.JK_PictureBox1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.JK_PictureBox1.Label_Text = ""
        Me.JK_PictureBox1.Label_Visible = True
        Me.JK_PictureBox1.Location = New System.Drawing.Point(63, 159)
        Me.JK_PictureBox1.Name = "JK_PictureBox1"
        Me.JK_PictureBox1.PictureBox_Image = Nothing
        Me.JK_PictureBox1.PictureBox_ImageLocation = Nothing
        Me.JK_PictureBox1.PictureBox_SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.JK_PictureBox1.Size = New System.Drawing.Size(132, 114)
        Me.JK_PictureBox1.TabIndex = 27
        '
        'JK_Kalendarz1
        '
        Me.JK_Kalendarz1.BackgroundImage = CType(resources.GetObject("JK_Kalendarz1.BackgroundImage"), System.Drawing.Image)
        Me.JK_Kalendarz1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Kalendarz1.Location = New System.Drawing.Point(603, 45)
        Me.JK_Kalendarz1.Name = "JK_Kalendarz1"
        Me.JK_Kalendarz1.Size = New System.Drawing.Size(170, 192)
        Me.JK_Kalendarz1.TabIndex = 28
        Me.JK_Kalendarz1.Value = New Date(2023, 1, 12, 0, 0, 0, 0)
        '
        'Form_test
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(924, 429)
        Me.Controls.Add(Me.JK_Kalendarz1)
        Me.Controls.Add(Me.JK_PictureBox1)
        Me.Controls.Add(Me.JK_ProgressBar_Import_Export1)
        Me.Controls.Add(Me.JK_NumericUpDown1)
        Me.Controls.Add(Me.Button1)
        Me.Name = "Form_test"
        Me.Text = "Form_test"
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.Controls.SetChildIndex(Me.JK_NumericUpDown1, 0)
        Me.Controls.SetChildIndex(Me.JK_ProgressBar_Import_Export1, 0)
        Me.Controls.SetChildIndex(Me.JK_PictureBox1, 0)
        Me.Controls.SetChildIndex(Me.JK_Kalendarz1, 0)
        Me.AAAJK_DGV_Header_ContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AAAJK_DGV_Header_ContextMenuStrip As ContextMenuStrip
    Friend WithEvents JK_DGV_Header_TSMI_Rowne As ToolStripMenuItem
    Friend WithEvents JK_DGV_Header_TSMI_NieRowne As ToolStripMenuItem
    Friend WithEvents JK_DGV_Header_TSMI_JestWieksze As ToolStripMenuItem
    Friend WithEvents JK_DGV_Header_TSMI_JestMniejsze As ToolStripMenuItem
    Friend WithEvents JK_DGV_Header_TSMI_Puste As ToolStripMenuItem
    Friend WithEvents JK_DGV_Header_TSMI_NiePuste As ToolStripMenuItem
    Friend WithEvents JK_DGV_Header_TSMI_Zawiera As ToolStripMenuItem
    Friend WithEvents JK_DGV_Header_TSMI_NieZawiera As ToolStripMenuItem
    Friend WithEvents JK_DGV_Header_TSMI_ZaczynaSieOd As ToolStripMenuItem
    Friend WithEvents JK_DGV_Header_TSMI_KonczySieNa As ToolStripMenuItem
    Friend WithEvents AaaaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BbbbToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CcccToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DddddToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BrakToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SumaZaznaczonychToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button1 As Button
    Friend WithEvents JK_NumericUpDown1 As JK_NumericUpDown
    Friend WithEvents JK_ProgressBar_Import_Export1 As JK_ProgressBar_Import_Export
    Friend WithEvents JK_PictureBox1 As JK_PictureBox
    Friend WithEvents JK_Kalendarz1 As JK_Kalendarz
End Class
