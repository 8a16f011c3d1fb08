<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_CheckBoxList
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
        Me.SuspendLayout()
        '
        'CheckedListBox
        '
        Me.CheckedListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CheckedListBox.CheckOnClick = True
        Me.CheckedListBox.FormattingEnabled = True
        Me.CheckedListBox.HorizontalExtent = 50
        Me.CheckedListBox.HorizontalScrollbar = True
        Me.CheckedListBox.Items.AddRange(New Object() {"sd", "sd", "sd", "sd", "sdf", "sf", "s", "sfdgkljsal jdf asd fakl;dj f;a jf;klasjfkl;sda fgsf", "gsd", "fg", "sfdgh", "sdf", "hsd", "h", "sfdh", "sdh", "sgd", "hs", "dgh", "sddh", "sd", "hsd", "h", "sh", "sgh", "s", "hs", "dgh", "sgh", "s", "gh", "sghsfgdgsdfgsdfgsfgfgsdgsgagagagagag", "afgasgafgsfgsfgsdgdfg"})
        Me.CheckedListBox.Location = New System.Drawing.Point(10, 10)
        Me.CheckedListBox.Margin = New System.Windows.Forms.Padding(10)
        Me.CheckedListBox.MultiColumn = True
        Me.CheckedListBox.Name = "CheckedListBox"
        Me.CheckedListBox.ScrollAlwaysVisible = True
        Me.CheckedListBox.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.CheckedListBox.Size = New System.Drawing.Size(413, 332)
        Me.CheckedListBox.TabIndex = 0
        '
        'JK_CheckBoxList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.FenmeRia.My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.CheckedListBox)
        Me.Name = "JK_CheckBoxList"
        Me.Size = New System.Drawing.Size(433, 352)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents CheckedListBox As System.Windows.Forms.CheckedListBox

End Class
