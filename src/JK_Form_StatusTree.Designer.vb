<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_StatusTree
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
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Panel_Filtr = New System.Windows.Forms.Panel()
        Me.RB_Wszystko = New System.Windows.Forms.RadioButton()
        Me.RB_Bledy = New System.Windows.Forms.RadioButton()
        Me.RB_Ostrzezenia = New System.Windows.Forms.RadioButton()
        Me.Panel_Filtr.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(22, 27)
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 24)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(684, 389)
        Me.TreeView1.TabIndex = 3
        '
        'Panel_Filtr
        '
        Me.Panel_Filtr.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Filtr.Controls.Add(Me.RB_Ostrzezenia)
        Me.Panel_Filtr.Controls.Add(Me.RB_Bledy)
        Me.Panel_Filtr.Controls.Add(Me.RB_Wszystko)
        Me.Panel_Filtr.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Filtr.Location = New System.Drawing.Point(0, 413)
        Me.Panel_Filtr.Name = "Panel_Filtr"
        Me.Panel_Filtr.Size = New System.Drawing.Size(684, 28)
        Me.Panel_Filtr.TabIndex = 4
        '
        'RB_Wszystko
        '
        Me.RB_Wszystko.AutoSize = True
        Me.RB_Wszystko.Checked = True
        Me.RB_Wszystko.Location = New System.Drawing.Point(12, 6)
        Me.RB_Wszystko.Name = "RB_Wszystko"
        Me.RB_Wszystko.Size = New System.Drawing.Size(102, 17)
        Me.RB_Wszystko.TabIndex = 0
        Me.RB_Wszystko.TabStop = True
        Me.RB_Wszystko.Text = "Pokaż wszystko"
        Me.RB_Wszystko.UseVisualStyleBackColor = True
        '
        'RB_Bledy
        '
        Me.RB_Bledy.AutoSize = True
        Me.RB_Bledy.Location = New System.Drawing.Point(130, 6)
        Me.RB_Bledy.Name = "RB_Bledy"
        Me.RB_Bledy.Size = New System.Drawing.Size(86, 17)
        Me.RB_Bledy.TabIndex = 1
        Me.RB_Bledy.Text = "Pokaż błędy"
        Me.RB_Bledy.UseVisualStyleBackColor = True
        '
        'RB_Ostrzezenia
        '
        Me.RB_Ostrzezenia.AutoSize = True
        Me.RB_Ostrzezenia.Location = New System.Drawing.Point(232, 6)
        Me.RB_Ostrzezenia.Name = "RB_Ostrzezenia"
        Me.RB_Ostrzezenia.Size = New System.Drawing.Size(112, 17)
        Me.RB_Ostrzezenia.TabIndex = 2
        Me.RB_Ostrzezenia.Text = "Pokaż ostrzeżenia"
        Me.RB_Ostrzezenia.UseVisualStyleBackColor = True
        '
        'JK_Form_StatusTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 463)
        Me.Controls.Add(Me.Panel_Filtr)
        Me.Controls.Add(Me.TreeView1)
        Me.MinimumSize = New System.Drawing.Size(400, 250)
        Me.Name = "JK_Form_StatusTree"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Status"
        Me.Controls.SetChildIndex(Me.Panel_Filtr, 0)
        Me.Controls.SetChildIndex(Me.TreeView1, 0)
        Me.Panel_Filtr.ResumeLayout(False)
        Me.Panel_Filtr.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Panel_Filtr As System.Windows.Forms.Panel
    Friend WithEvents RB_Wszystko As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Bledy As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Ostrzezenia As System.Windows.Forms.RadioButton
End Class
