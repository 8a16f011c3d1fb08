<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JK_Form_Komunikaty
    Inherits System.Windows.Forms.Form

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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Kolumna_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Kolumna_Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Kolumna_Komunikat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Kolumna_Status = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Button_Przeczytane = New System.Windows.Forms.Button()
        Me.Button_Zamknij = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Kolumna_ID, Me.Kolumna_Data, Me.Kolumna_Komunikat, Me.Kolumna_Status})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(596, 300)
        Me.DataGridView1.TabIndex = 0
        '
        'Kolumna_ID
        '
        Me.Kolumna_ID.HeaderText = "ID"
        Me.Kolumna_ID.Name = "Kolumna_ID"
        Me.Kolumna_ID.ReadOnly = True
        Me.Kolumna_ID.Visible = False
        '
        'Kolumna_Data
        '
        Me.Kolumna_Data.HeaderText = "Data"
        Me.Kolumna_Data.Name = "Kolumna_Data"
        Me.Kolumna_Data.ReadOnly = True
        Me.Kolumna_Data.Width = 80
        '
        'Kolumna_Komunikat
        '
        Me.Kolumna_Komunikat.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Kolumna_Komunikat.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Kolumna_Komunikat.HeaderText = "Komunikat"
        Me.Kolumna_Komunikat.Name = "Kolumna_Komunikat"
        Me.Kolumna_Komunikat.ReadOnly = True
        '
        'Kolumna_Status
        '
        Me.Kolumna_Status.HeaderText = "Przeczytany"
        Me.Kolumna_Status.Name = "Kolumna_Status"
        Me.Kolumna_Status.ReadOnly = True
        Me.Kolumna_Status.Width = 75
        '
        'Button_Przeczytane
        '
        Me.Button_Przeczytane.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Przeczytane.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Przeczytane.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Przeczytane.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Przeczytane.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Przeczytane.Image = My.Resources.Resources.OK
        Me.Button_Przeczytane.Location = New System.Drawing.Point(428, 320)
        Me.Button_Przeczytane.Name = "Button_Przeczytane"
        Me.Button_Przeczytane.Size = New System.Drawing.Size(180, 37)
        Me.Button_Przeczytane.TabIndex = 1
        Me.Button_Przeczytane.Text = "Przeczytane"
        Me.Button_Przeczytane.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Przeczytane.UseVisualStyleBackColor = True
        '
        'Button_Zamknij
        '
        Me.Button_Zamknij.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zamknij.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Zamknij.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zamknij.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zamknij.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zamknij.Image = My.Resources.Resources.ZAMKNIJ
        Me.Button_Zamknij.Location = New System.Drawing.Point(292, 320)
        Me.Button_Zamknij.Name = "Button_Zamknij"
        Me.Button_Zamknij.Size = New System.Drawing.Size(130, 37)
        Me.Button_Zamknij.TabIndex = 2
        Me.Button_Zamknij.Text = "Zamknij"
        Me.Button_Zamknij.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zamknij.UseVisualStyleBackColor = True
        '
        'JK_Form_Komunikaty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(620, 366)
        Me.Controls.Add(Me.Button_Zamknij)
        Me.Controls.Add(Me.Button_Przeczytane)
        Me.Controls.Add(Me.DataGridView1)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "JK_Form_Komunikaty"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Komunikaty"
        Me.TopMost = True
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents DataGridView1 As DataGridView
    Friend WithEvents Kolumna_ID As DataGridViewTextBoxColumn
    Friend WithEvents Kolumna_Data As DataGridViewTextBoxColumn
    Friend WithEvents Kolumna_Komunikat As DataGridViewTextBoxColumn
    Friend WithEvents Kolumna_Status As DataGridViewCheckBoxColumn
    Public WithEvents Button_Przeczytane As Button
    Public WithEvents Button_Zamknij As Button
End Class
