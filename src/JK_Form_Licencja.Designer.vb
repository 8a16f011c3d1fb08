<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JK_Form_Licencja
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
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Button_Akceptuje = New System.Windows.Forms.Button()
        Me.Button_Nie_Akceptuje = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.BackColor = System.Drawing.Color.White
        Me.RichTextBox1.Location = New System.Drawing.Point(12, 39)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(636, 400)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'Button_Akceptuje
        '
        Me.Button_Akceptuje.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Akceptuje.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Akceptuje.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Akceptuje.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_Akceptuje.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Akceptuje.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Akceptuje.Image = My.Resources.Resources.OK
        Me.Button_Akceptuje.Location = New System.Drawing.Point(488, 447)
        Me.Button_Akceptuje.Name = "Button_Akceptuje"
        Me.Button_Akceptuje.Size = New System.Drawing.Size(160, 37)
        Me.Button_Akceptuje.TabIndex = 1
        Me.Button_Akceptuje.Text = "Akceptuję"
        Me.Button_Akceptuje.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Akceptuje.UseVisualStyleBackColor = True
        '
        'Button_Nie_Akceptuje
        '
        Me.Button_Nie_Akceptuje.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Nie_Akceptuje.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Nie_Akceptuje.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Nie_Akceptuje.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Nie_Akceptuje.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Nie_Akceptuje.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Nie_Akceptuje.Image = My.Resources.Resources.ZAMKNIJ
        Me.Button_Nie_Akceptuje.Location = New System.Drawing.Point(322, 447)
        Me.Button_Nie_Akceptuje.Name = "Button_Nie_Akceptuje"
        Me.Button_Nie_Akceptuje.Size = New System.Drawing.Size(160, 37)
        Me.Button_Nie_Akceptuje.TabIndex = 2
        Me.Button_Nie_Akceptuje.Text = "Nie akceptuję"
        Me.Button_Nie_Akceptuje.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Nie_Akceptuje.UseVisualStyleBackColor = True
        '
        'JK_Form_Licencja
        '
        Me.AcceptButton = Me.Button_Akceptuje
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.CancelButton = Me.Button_Nie_Akceptuje
        Me.ClientSize = New System.Drawing.Size(660, 516)
        Me.Controls.Add(Me.Button_Nie_Akceptuje)
        Me.Controls.Add(Me.Button_Akceptuje)
        Me.Controls.Add(Me.RichTextBox1)
        Me.MinimizeBox = False
        Me.Name = "JK_Form_Licencja"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Licencja"
        Me.Controls.SetChildIndex(Me.RichTextBox1, 0)
        Me.Controls.SetChildIndex(Me.Button_Akceptuje, 0)
        Me.Controls.SetChildIndex(Me.Button_Nie_Akceptuje, 0)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Button_Akceptuje As Button
    Friend WithEvents Button_Nie_Akceptuje As Button
End Class
