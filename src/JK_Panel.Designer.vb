<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Panel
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.JK_Panel_Button_Zwin_Rozwin = New System.Windows.Forms.Button()
        Me.JK_Panel_Button1 = New System.Windows.Forms.Button()
        Me.JK_Panel_Button2 = New System.Windows.Forms.Button()
        Me.JK_Panel_Button3 = New System.Windows.Forms.Button()
        Me.JK_Panel_Button4 = New System.Windows.Forms.Button()
        Me.JK_Panel_Button5 = New System.Windows.Forms.Button()
        Me.JK_Panel_Button6 = New System.Windows.Forms.Button()
        Me.JK_Panel_Button7 = New System.Windows.Forms.Button()
        Me.JK_Panel_Button8 = New System.Windows.Forms.Button()
        Me.JK_Panel_Label = New System.Windows.Forms.Label()
        Me.DataGridView = New System.Windows.Forms.DataGridView()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.JK_Panel_CheckBox = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'JK_Panel_Button_Zwin_Rozwin
        '
        Me.JK_Panel_Button_Zwin_Rozwin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_Button_Zwin_Rozwin.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.JK_Panel_Button_Zwin_Rozwin.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Panel_Button_Zwin_Rozwin.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.JK_Panel_Button_Zwin_Rozwin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Panel_Button_Zwin_Rozwin.Image = My.Resources.Resources.Zwin_16x16
        Me.JK_Panel_Button_Zwin_Rozwin.Location = New System.Drawing.Point(460, 0)
        Me.JK_Panel_Button_Zwin_Rozwin.Margin = New System.Windows.Forms.Padding(0)
        Me.JK_Panel_Button_Zwin_Rozwin.Name = "JK_Panel_Button_Zwin_Rozwin"
        Me.JK_Panel_Button_Zwin_Rozwin.Size = New System.Drawing.Size(23, 21)
        Me.JK_Panel_Button_Zwin_Rozwin.TabIndex = 0
        Me.JK_Panel_Button_Zwin_Rozwin.Tag = "1"
        Me.JK_Panel_Button_Zwin_Rozwin.UseVisualStyleBackColor = True
        '
        'JK_Panel_Button1
        '
        Me.JK_Panel_Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_Button1.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.JK_Panel_Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Panel_Button1.Enabled = False
        Me.JK_Panel_Button1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.JK_Panel_Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Panel_Button1.Location = New System.Drawing.Point(4, 3)
        Me.JK_Panel_Button1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.JK_Panel_Button1.Name = "JK_Panel_Button1"
        Me.JK_Panel_Button1.Size = New System.Drawing.Size(37, 37)
        Me.JK_Panel_Button1.TabIndex = 67
        Me.JK_Panel_Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.JK_Panel_Button1.UseVisualStyleBackColor = True
        '
        'JK_Panel_Button2
        '
        Me.JK_Panel_Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_Button2.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.JK_Panel_Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Panel_Button2.Enabled = False
        Me.JK_Panel_Button2.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.JK_Panel_Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Panel_Button2.Location = New System.Drawing.Point(4, 43)
        Me.JK_Panel_Button2.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.JK_Panel_Button2.Name = "JK_Panel_Button2"
        Me.JK_Panel_Button2.Size = New System.Drawing.Size(37, 37)
        Me.JK_Panel_Button2.TabIndex = 68
        Me.JK_Panel_Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.JK_Panel_Button2.UseVisualStyleBackColor = True
        '
        'JK_Panel_Button3
        '
        Me.JK_Panel_Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_Button3.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.JK_Panel_Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Panel_Button3.Enabled = False
        Me.JK_Panel_Button3.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.JK_Panel_Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Panel_Button3.Location = New System.Drawing.Point(4, 83)
        Me.JK_Panel_Button3.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.JK_Panel_Button3.Name = "JK_Panel_Button3"
        Me.JK_Panel_Button3.Size = New System.Drawing.Size(37, 37)
        Me.JK_Panel_Button3.TabIndex = 69
        Me.JK_Panel_Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.JK_Panel_Button3.UseVisualStyleBackColor = True
        '
        'JK_Panel_Button4
        '
        Me.JK_Panel_Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_Button4.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.JK_Panel_Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Panel_Button4.Enabled = False
        Me.JK_Panel_Button4.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.JK_Panel_Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Panel_Button4.Location = New System.Drawing.Point(4, 123)
        Me.JK_Panel_Button4.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.JK_Panel_Button4.Name = "JK_Panel_Button4"
        Me.JK_Panel_Button4.Size = New System.Drawing.Size(37, 37)
        Me.JK_Panel_Button4.TabIndex = 70
        Me.JK_Panel_Button4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.JK_Panel_Button4.UseVisualStyleBackColor = True
        '
        'JK_Panel_Button5
        '
        Me.JK_Panel_Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_Button5.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.JK_Panel_Button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Panel_Button5.Enabled = False
        Me.JK_Panel_Button5.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.JK_Panel_Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Panel_Button5.Location = New System.Drawing.Point(4, 163)
        Me.JK_Panel_Button5.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.JK_Panel_Button5.Name = "JK_Panel_Button5"
        Me.JK_Panel_Button5.Size = New System.Drawing.Size(37, 37)
        Me.JK_Panel_Button5.TabIndex = 71
        Me.JK_Panel_Button5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.JK_Panel_Button5.UseVisualStyleBackColor = True
        '
        'JK_Panel_Button6
        '
        Me.JK_Panel_Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_Button6.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.JK_Panel_Button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Panel_Button6.Enabled = False
        Me.JK_Panel_Button6.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.JK_Panel_Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Panel_Button6.Location = New System.Drawing.Point(4, 203)
        Me.JK_Panel_Button6.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.JK_Panel_Button6.Name = "JK_Panel_Button6"
        Me.JK_Panel_Button6.Size = New System.Drawing.Size(37, 37)
        Me.JK_Panel_Button6.TabIndex = 72
        Me.JK_Panel_Button6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.JK_Panel_Button6.UseVisualStyleBackColor = True
        '
        'JK_Panel_Button7
        '
        Me.JK_Panel_Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_Button7.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.JK_Panel_Button7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Panel_Button7.Enabled = False
        Me.JK_Panel_Button7.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.JK_Panel_Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Panel_Button7.Location = New System.Drawing.Point(4, 243)
        Me.JK_Panel_Button7.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.JK_Panel_Button7.Name = "JK_Panel_Button7"
        Me.JK_Panel_Button7.Size = New System.Drawing.Size(37, 37)
        Me.JK_Panel_Button7.TabIndex = 73
        Me.JK_Panel_Button7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.JK_Panel_Button7.UseVisualStyleBackColor = True
        '
        'JK_Panel_Button8
        '
        Me.JK_Panel_Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_Button8.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.JK_Panel_Button8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.JK_Panel_Button8.Enabled = False
        Me.JK_Panel_Button8.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.JK_Panel_Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.JK_Panel_Button8.Location = New System.Drawing.Point(4, 283)
        Me.JK_Panel_Button8.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.JK_Panel_Button8.Name = "JK_Panel_Button8"
        Me.JK_Panel_Button8.Size = New System.Drawing.Size(37, 37)
        Me.JK_Panel_Button8.TabIndex = 74
        Me.JK_Panel_Button8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.JK_Panel_Button8.UseVisualStyleBackColor = True
        '
        'JK_Panel_Label
        '
        Me.JK_Panel_Label.AutoSize = True
        Me.JK_Panel_Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.JK_Panel_Label.Location = New System.Drawing.Point(3, 4)
        Me.JK_Panel_Label.Name = "JK_Panel_Label"
        Me.JK_Panel_Label.Size = New System.Drawing.Size(45, 13)
        Me.JK_Panel_Label.TabIndex = 1
        Me.JK_Panel_Label.Text = "Label1"
        '
        'DataGridView
        '
        Me.DataGridView.AccessibleName = ""
        Me.DataGridView.AllowUserToAddRows = False
        Me.DataGridView.AllowUserToDeleteRows = False
        Me.DataGridView.AllowUserToResizeRows = False
        Me.DataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Orange
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView.EnableHeadersVisualStyles = False
        Me.DataGridView.GridColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DataGridView.Location = New System.Drawing.Point(3, 24)
        Me.DataGridView.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.DataGridView.MultiSelect = False
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.RowHeadersVisible = False
        Me.DataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView.RowTemplate.Height = 18
        Me.DataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView.Size = New System.Drawing.Size(436, 397)
        Me.DataGridView.TabIndex = 20
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.JK_Panel_Button1)
        Me.FlowLayoutPanel1.Controls.Add(Me.JK_Panel_Button2)
        Me.FlowLayoutPanel1.Controls.Add(Me.JK_Panel_Button3)
        Me.FlowLayoutPanel1.Controls.Add(Me.JK_Panel_Button4)
        Me.FlowLayoutPanel1.Controls.Add(Me.JK_Panel_Button5)
        Me.FlowLayoutPanel1.Controls.Add(Me.JK_Panel_Button6)
        Me.FlowLayoutPanel1.Controls.Add(Me.JK_Panel_Button7)
        Me.FlowLayoutPanel1.Controls.Add(Me.JK_Panel_Button8)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(439, 24)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(41, 397)
        Me.FlowLayoutPanel1.TabIndex = 68
        '
        'JK_Panel_CheckBox
        '
        Me.JK_Panel_CheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_Panel_CheckBox.AutoSize = True
        Me.JK_Panel_CheckBox.Checked = True
        Me.JK_Panel_CheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.JK_Panel_CheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.JK_Panel_CheckBox.Location = New System.Drawing.Point(334, 4)
        Me.JK_Panel_CheckBox.Name = "JK_Panel_CheckBox"
        Me.JK_Panel_CheckBox.Size = New System.Drawing.Size(105, 18)
        Me.JK_Panel_CheckBox.TabIndex = 69
        Me.JK_Panel_CheckBox.Text = "Tylko dostępne"
        Me.JK_Panel_CheckBox.UseVisualStyleBackColor = True
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Column1"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        '
        'JK_Panel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.JK_Panel_CheckBox)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.DataGridView)
        Me.Controls.Add(Me.JK_Panel_Label)
        Me.Controls.Add(Me.JK_Panel_Button_Zwin_Rozwin)
        Me.Name = "JK_Panel"
        Me.Size = New System.Drawing.Size(483, 424)
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents JK_Panel_Button_Zwin_Rozwin As System.Windows.Forms.Button
    Public WithEvents DataGridView As System.Windows.Forms.DataGridView
    Public WithEvents JK_Panel_Button1 As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents JK_Panel_Button2 As System.Windows.Forms.Button
    Public WithEvents JK_Panel_Button3 As System.Windows.Forms.Button
    Public WithEvents JK_Panel_Button4 As System.Windows.Forms.Button
    Public WithEvents JK_Panel_Button5 As System.Windows.Forms.Button
    Public WithEvents JK_Panel_Button6 As System.Windows.Forms.Button
    Public WithEvents JK_Panel_Button7 As System.Windows.Forms.Button
    Public WithEvents JK_Panel_Button8 As System.Windows.Forms.Button
    Public WithEvents JK_Panel_Label As System.Windows.Forms.Label
    Public WithEvents JK_Panel_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn

End Class
