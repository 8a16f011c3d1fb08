<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_CheckBoxList_OK_Zamknij
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.CheckedListBox = New System.Windows.Forms.CheckedListBox()
        Me.Button_Zamknij = New System.Windows.Forms.Button()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckedListBox
        '
        Me.CheckedListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox.BackColor = System.Drawing.Color.White
        Me.CheckedListBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CheckedListBox.CheckOnClick = True
        Me.CheckedListBox.FormattingEnabled = True
        Me.CheckedListBox.HorizontalExtent = 50
        Me.CheckedListBox.HorizontalScrollbar = True
        Me.CheckedListBox.Items.AddRange(New Object() {"afgasgafgsfgsfgsdgdfg", "dgh", "dgh", "fg", "gh", "gsd", "h", "h", "hs", "hs", "hsd", "hsd", "s", "s", "s", "sd", "sd", "sd", "sd", "sd", "sddh", "sdf", "sdf", "sdh", "sf", "sfdgh", "sfdgkljsal jdf asd" &
                    " fakl;dj f;a jf;klasjfkl;sda fgsf", "sfdh", "sgd", "sgh", "sgh", "sghsfgdgsdfgsdfgsfgfgsdgsgagagagagag", "sh"})
        Me.CheckedListBox.Location = New System.Drawing.Point(3, 3)
        Me.CheckedListBox.MultiColumn = True
        Me.CheckedListBox.Name = "CheckedListBox"
        Me.CheckedListBox.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.CheckedListBox.Size = New System.Drawing.Size(111, 120)
        Me.CheckedListBox.Sorted = True
        Me.CheckedListBox.TabIndex = 0
        '
        'Button_Zamknij
        '
        Me.Button_Zamknij.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zamknij.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Zamknij.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zamknij.Enabled = False
        Me.Button_Zamknij.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zamknij.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zamknij.Image = My.Resources.Resources.ZAMKNIJ_16x16
        Me.Button_Zamknij.Location = New System.Drawing.Point(90, 126)
        Me.Button_Zamknij.Name = "Button_Zamknij"
        Me.Button_Zamknij.Size = New System.Drawing.Size(24, 24)
        Me.Button_Zamknij.TabIndex = 35
        Me.Button_Zamknij.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zamknij.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zamknij.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_OK.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_OK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_OK.Enabled = False
        Me.Button_OK.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_OK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_OK.Image = My.Resources.Resources.OK_16x16
        Me.Button_OK.Location = New System.Drawing.Point(60, 126)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(24, 24)
        Me.Button_OK.TabIndex = 36
        Me.Button_OK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'JK_CheckBoxList_OK_Zamknij
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.Button_Zamknij)
        Me.Controls.Add(Me.CheckedListBox)
        Me.MinimumSize = New System.Drawing.Size(117, 153)
        Me.Name = "JK_CheckBoxList_OK_Zamknij"
        Me.Size = New System.Drawing.Size(117, 153)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button_Zamknij As System.Windows.Forms.Button
    Friend WithEvents Button_OK As System.Windows.Forms.Button

End Class
