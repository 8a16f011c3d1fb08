<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_CheckBoxList_for_TextBox_Filtruj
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.SuspendLayout()
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.HorizontalExtent = 50
        Me.CheckedListBox1.HorizontalScrollbar = True
        Me.CheckedListBox1.Items.AddRange(New Object() {"sd", "sd", "sd", "sd", "sdf", "sf", "s", "sfdgkljsal jdf asd fakl;dj f;a jf;klasjfkl;sda fgsf", "gsd", "fg", "sfdgh", "sdf", "hsd", "h", "sfdh", "sdh", "sgd", "hs", "dgh", "sddh", "sd", "hsd", "h", "sh", "sgh", "s", "hs", "dgh", "sgh", "s", "gh", "sghsfgdgsdfgsdfgsfgfgsdgsgagagagagag", "afgasgafgsfgsfgsdgdfg"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(10, 10)
        Me.CheckedListBox1.Margin = New System.Windows.Forms.Padding(10)
        Me.CheckedListBox1.MultiColumn = True
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.ScrollAlwaysVisible = True
        Me.CheckedListBox1.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.CheckedListBox1.Size = New System.Drawing.Size(413, 332)
        Me.CheckedListBox1.TabIndex = 0
        '
        'JK_CheckBoxList_for_TextBox_Filtruj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.FenmeRia.My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Name = "JK_CheckBoxList_for_TextBox_Filtruj"
        Me.Size = New System.Drawing.Size(433, 352)
        Me.ResumeLayout(False)

    End Sub
End Class
