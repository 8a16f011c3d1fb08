<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_Status_Local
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
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button_RozwinAll = New System.Windows.Forms.Button()
        Me.Button_ZwinAll = New System.Windows.Forms.Button()
        Me.Button_Ukryj_Pokaz = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox_PokazAll = New System.Windows.Forms.CheckBox()
        Me.CheckBox_PokazBledy = New System.Windows.Forms.CheckBox()
        Me.CheckBox_PokazOstrzezenia = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_pokazListe = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(-1550, 130)
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TreeView1.Location = New System.Drawing.Point(12, 36)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(857, 482)
        Me.TreeView1.TabIndex = 23
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'Button_RozwinAll
        '
        Me.Button_RozwinAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_RozwinAll.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_RozwinAll.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_RozwinAll.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_RozwinAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_RozwinAll.Image = My.Resources.Resources.TreeView_Rozwin_Czerwone_16x16
        Me.Button_RozwinAll.Location = New System.Drawing.Point(106, 522)
        Me.Button_RozwinAll.Name = "Button_RozwinAll"
        Me.Button_RozwinAll.Size = New System.Drawing.Size(41, 25)
        Me.Button_RozwinAll.TabIndex = 37
        Me.Button_RozwinAll.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.ToolTip1.SetToolTip(Me.Button_RozwinAll, "Rozwiń wszystkie węzły")
        Me.Button_RozwinAll.UseVisualStyleBackColor = True
        '
        'Button_ZwinAll
        '
        Me.Button_ZwinAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_ZwinAll.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_ZwinAll.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_ZwinAll.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_ZwinAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_ZwinAll.Image = My.Resources.Resources.TreeView_Zwin_Czerowne_16x16
        Me.Button_ZwinAll.Location = New System.Drawing.Point(59, 522)
        Me.Button_ZwinAll.Name = "Button_ZwinAll"
        Me.Button_ZwinAll.Size = New System.Drawing.Size(41, 25)
        Me.Button_ZwinAll.TabIndex = 38
        Me.Button_ZwinAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button_ZwinAll, "Zwiń wszystkie węzły")
        Me.Button_ZwinAll.UseVisualStyleBackColor = True
        '
        'Button_Ukryj_Pokaz
        '
        Me.Button_Ukryj_Pokaz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Ukryj_Pokaz.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Ukryj_Pokaz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Ukryj_Pokaz.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Ukryj_Pokaz.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Ukryj_Pokaz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Ukryj_Pokaz.Image = My.Resources.Resources.Zwin_16x16
        Me.Button_Ukryj_Pokaz.Location = New System.Drawing.Point(12, 522)
        Me.Button_Ukryj_Pokaz.Name = "Button_Ukryj_Pokaz"
        Me.Button_Ukryj_Pokaz.Size = New System.Drawing.Size(41, 25)
        Me.Button_Ukryj_Pokaz.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.Button_Ukryj_Pokaz, "Ukryj / Pokaż listę informacji (ukrycie listy przyśpiesza działanie programu!).")
        Me.Button_Ukryj_Pokaz.UseVisualStyleBackColor = True
        '
        'CheckBox_PokazAll
        '
        Me.CheckBox_PokazAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_PokazAll.AutoSize = True
        Me.CheckBox_PokazAll.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_PokazAll.Checked = True
        Me.CheckBox_PokazAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_PokazAll.Location = New System.Drawing.Point(170, 527)
        Me.CheckBox_PokazAll.Name = "CheckBox_PokazAll"
        Me.CheckBox_PokazAll.Size = New System.Drawing.Size(102, 17)
        Me.CheckBox_PokazAll.TabIndex = 40
        Me.CheckBox_PokazAll.Text = "Pokaż wszystko"
        Me.CheckBox_PokazAll.UseVisualStyleBackColor = False
        '
        'CheckBox_PokazBledy
        '
        Me.CheckBox_PokazBledy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_PokazBledy.AutoSize = True
        Me.CheckBox_PokazBledy.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_PokazBledy.Location = New System.Drawing.Point(278, 527)
        Me.CheckBox_PokazBledy.Name = "CheckBox_PokazBledy"
        Me.CheckBox_PokazBledy.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox_PokazBledy.TabIndex = 41
        Me.CheckBox_PokazBledy.Text = "Pokaż błędy"
        Me.CheckBox_PokazBledy.UseVisualStyleBackColor = False
        '
        'CheckBox_PokazOstrzezenia
        '
        Me.CheckBox_PokazOstrzezenia.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_PokazOstrzezenia.AutoSize = True
        Me.CheckBox_PokazOstrzezenia.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_PokazOstrzezenia.Location = New System.Drawing.Point(370, 527)
        Me.CheckBox_PokazOstrzezenia.Name = "CheckBox_PokazOstrzezenia"
        Me.CheckBox_PokazOstrzezenia.Size = New System.Drawing.Size(112, 17)
        Me.CheckBox_PokazOstrzezenia.TabIndex = 42
        Me.CheckBox_PokazOstrzezenia.Text = "Pokaż ostrzeżenia"
        Me.CheckBox_PokazOstrzezenia.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(54, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(753, 155)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "Lista została ukryta w celu przyśpieszenia działania." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button_pokazListe
        '
        Me.Button_pokazListe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_pokazListe.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_pokazListe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_pokazListe.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_pokazListe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_pokazListe.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_pokazListe.Image = My.Resources.Resources.LUPA
        Me.Button_pokazListe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_pokazListe.Location = New System.Drawing.Point(193, 138)
        Me.Button_pokazListe.Name = "Button_pokazListe"
        Me.Button_pokazListe.Size = New System.Drawing.Size(473, 44)
        Me.Button_pokazListe.TabIndex = 44
        Me.Button_pokazListe.Text = "Kliknij tu aby pokazać listę"
        Me.Button_pokazListe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_pokazListe.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.Button_pokazListe.UseVisualStyleBackColor = True
        '
        'JK_Form_Status_Local
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(881, 585)
        Me.Controls.Add(Me.CheckBox_PokazOstrzezenia)
        Me.Controls.Add(Me.CheckBox_PokazBledy)
        Me.Controls.Add(Me.CheckBox_PokazAll)
        Me.Controls.Add(Me.Button_Ukryj_Pokaz)
        Me.Controls.Add(Me.Button_ZwinAll)
        Me.Controls.Add(Me.Button_RozwinAll)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.Button_pokazListe)
        Me.Controls.Add(Me.Label3)
        Me.MinimumSize = New System.Drawing.Size(737, 317)
        Me.Name = "JK_Form_Status_Local"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Button_pokazListe, 0)
        Me.Controls.SetChildIndex(Me.TreeView1, 0)
        Me.Controls.SetChildIndex(Me.Button_RozwinAll, 0)
        Me.Controls.SetChildIndex(Me.Button_ZwinAll, 0)
        Me.Controls.SetChildIndex(Me.Button_Ukryj_Pokaz, 0)
        Me.Controls.SetChildIndex(Me.CheckBox_PokazAll, 0)
        Me.Controls.SetChildIndex(Me.CheckBox_PokazBledy, 0)
        Me.Controls.SetChildIndex(Me.CheckBox_PokazOstrzezenia, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Button_RozwinAll As Button
    Friend WithEvents Button_ZwinAll As Button
    Public WithEvents Button_Ukryj_Pokaz As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents CheckBox_PokazAll As CheckBox
    Friend WithEvents CheckBox_PokazBledy As CheckBox
    Friend WithEvents CheckBox_PokazOstrzezenia As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Button_pokazListe As Button
End Class
