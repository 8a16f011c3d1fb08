<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_Faktura
    Inherits FenmeRia.Form_Pusta
    'Formularz przesłania metodę dispose, aby wyczyścić listę składników.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer

    'UWAGA: następująca procedura jest wymagana przez Projektanta formularzy systemu Windows
    'Możesz to zmodyfikować, używając Projektanta formularzy systemu Windows. 
    'Nie należy modyfikować za pomocą edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_Form_Faktura))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button_Drukuj = New System.Windows.Forms.Button()
        Me.Button_Zamknij = New System.Windows.Forms.Button()
        Me.Button_WyslijEmail = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button_ZoomIn = New System.Windows.Forms.Button()
        Me.Button_ZoomOut = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(176, 176)
        '
        'Button_Drukuj
        '
        Me.Button_Drukuj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Drukuj.BackgroundImage = CType(resources.GetObject("Button_Drukuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Drukuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Drukuj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Drukuj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Drukuj.Image = My.Resources.Resources.DRUKUJ
        Me.Button_Drukuj.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Drukuj.Location = New System.Drawing.Point(324, 625)
        Me.Button_Drukuj.Name = "Button_Drukuj"
        Me.Button_Drukuj.Size = New System.Drawing.Size(187, 45)
        Me.Button_Drukuj.TabIndex = 2
        Me.Button_Drukuj.Text = "Zapisz i wydrukuj"
        Me.Button_Drukuj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Drukuj, "Drukuj")
        Me.Button_Drukuj.UseVisualStyleBackColor = True
        '
        'Button_Zamknij
        '
        Me.Button_Zamknij.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zamknij.BackgroundImage = CType(resources.GetObject("Button_Zamknij.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zamknij.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zamknij.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zamknij.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zamknij.Image = My.Resources.Resources.ZAMKNIJ
        Me.Button_Zamknij.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zamknij.Location = New System.Drawing.Point(517, 625)
        Me.Button_Zamknij.Name = "Button_Zamknij"
        Me.Button_Zamknij.Size = New System.Drawing.Size(187, 45)
        Me.Button_Zamknij.TabIndex = 27
        Me.Button_Zamknij.Text = "Zamknij bez zapisu"
        Me.Button_Zamknij.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_Zamknij, "Drukuj")
        Me.Button_Zamknij.UseVisualStyleBackColor = True
        '
        'Button_WyslijEmail
        '
        Me.Button_WyslijEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_WyslijEmail.BackgroundImage = CType(resources.GetObject("Button_WyslijEmail.BackgroundImage"), System.Drawing.Image)
        Me.Button_WyslijEmail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WyslijEmail.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_WyslijEmail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_WyslijEmail.Image = My.Resources.Resources.Poczta_Wyslij_32x32
        Me.Button_WyslijEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WyslijEmail.Location = New System.Drawing.Point(131, 625)
        Me.Button_WyslijEmail.Name = "Button_WyslijEmail"
        Me.Button_WyslijEmail.Size = New System.Drawing.Size(187, 45)
        Me.Button_WyslijEmail.TabIndex = 28
        Me.Button_WyslijEmail.Text = "Zapisz i wyślij pocztą"
        Me.Button_WyslijEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_WyslijEmail, "Drukuj")
        Me.Button_WyslijEmail.UseVisualStyleBackColor = True
        Me.Button_WyslijEmail.Visible = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Location = New System.Drawing.Point(4, 4)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(688, 581)
        Me.RichTextBox1.TabIndex = 22
        Me.RichTextBox1.Text = ""
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "*.rtf"
        Me.OpenFileDialog1.Filter = "RTF|*.rtf"
        Me.OpenFileDialog1.ReadOnlyChecked = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox1, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 30)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(696, 589)
        Me.TableLayoutPanel1.TabIndex = 26
        '
        'Button_ZoomIn
        '
        Me.Button_ZoomIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_ZoomIn.BackgroundImage = CType(resources.GetObject("Button_ZoomIn.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZoomIn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZoomIn.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_ZoomIn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ZoomIn.Image = My.Resources.Resources.LUPA
        Me.Button_ZoomIn.Location = New System.Drawing.Point(8, 625)
        Me.Button_ZoomIn.Name = "Button_ZoomIn"
        Me.Button_ZoomIn.Size = New System.Drawing.Size(45, 45)
        Me.Button_ZoomIn.TabIndex = 29
        Me.Button_ZoomIn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_ZoomIn, "Powiększ")
        Me.Button_ZoomIn.UseVisualStyleBackColor = True
        '
        'Button_ZoomOut
        '
        Me.Button_ZoomOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_ZoomOut.BackgroundImage = CType(resources.GetObject("Button_ZoomOut.BackgroundImage"), System.Drawing.Image)
        Me.Button_ZoomOut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZoomOut.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_ZoomOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ZoomOut.Image = My.Resources.Resources.LUPA
        Me.Button_ZoomOut.Location = New System.Drawing.Point(59, 625)
        Me.Button_ZoomOut.Name = "Button_ZoomOut"
        Me.Button_ZoomOut.Size = New System.Drawing.Size(45, 45)
        Me.Button_ZoomOut.TabIndex = 30
        Me.Button_ZoomOut.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_ZoomOut, "Pomniejsz")
        Me.Button_ZoomOut.UseVisualStyleBackColor = True
        '
        'JK_Form_Faktura
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.ClientSize = New System.Drawing.Size(712, 682)
        Me.Controls.Add(Me.Button_ZoomOut)
        Me.Controls.Add(Me.Button_ZoomIn)
        Me.Controls.Add(Me.Button_WyslijEmail)
        Me.Controls.Add(Me.Button_Zamknij)
        Me.Controls.Add(Me.Button_Drukuj)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "JK_Form_Faktura"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pomoc"
        Me.Controls.SetChildIndex(Me.TableLayoutPanel1, 0)
        Me.Controls.SetChildIndex(Me.Button_Drukuj, 0)
        Me.Controls.SetChildIndex(Me.Button_Zamknij, 0)
        Me.Controls.SetChildIndex(Me.Button_WyslijEmail, 0)
        Me.Controls.SetChildIndex(Me.Button_ZoomIn, 0)
        Me.Controls.SetChildIndex(Me.Button_ZoomOut, 0)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TwG_Kod As DataGridViewComboBoxColumn
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Public WithEvents RichTextBox1 As RichTextBox
    Public WithEvents Button_Drukuj As Button
    Public WithEvents Button_Zamknij As Button
    Public WithEvents Button_WyslijEmail As Button
    Public WithEvents Button_ZoomIn As Button
    Public WithEvents Button_ZoomOut As Button
End Class
