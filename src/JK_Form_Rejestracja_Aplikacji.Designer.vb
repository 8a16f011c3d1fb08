<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JK_Form_Rejestracja_Aplikacji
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
        Me.Label_Opis = New System.Windows.Forms.Label()
        Me.Label_NIP = New System.Windows.Forms.Label()
        Me.TextBox_NIP = New System.Windows.Forms.TextBox()
        Me.Label_Nazwa = New System.Windows.Forms.Label()
        Me.TextBox_Nazwa = New System.Windows.Forms.TextBox()
        Me.Button_Zarejestruj = New System.Windows.Forms.Button()
        Me.Button_Anuluj = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label_Opis
        '
        Me.Label_Opis.BackColor = System.Drawing.Color.Transparent
        Me.Label_Opis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Opis.Location = New System.Drawing.Point(12, 9)
        Me.Label_Opis.Name = "Label_Opis"
        Me.Label_Opis.Size = New System.Drawing.Size(396, 40)
        Me.Label_Opis.TabIndex = 0
        Me.Label_Opis.Text = "Program nie jest zarejestrowany." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Podaj NIP i nazwę firmy, która używa programu."
        '
        'Label_NIP
        '
        Me.Label_NIP.AutoSize = True
        Me.Label_NIP.BackColor = System.Drawing.Color.Transparent
        Me.Label_NIP.Location = New System.Drawing.Point(12, 58)
        Me.Label_NIP.Name = "Label_NIP"
        Me.Label_NIP.Size = New System.Drawing.Size(25, 13)
        Me.Label_NIP.TabIndex = 1
        Me.Label_NIP.Text = "NIP"
        '
        'TextBox_NIP
        '
        Me.TextBox_NIP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_NIP.Location = New System.Drawing.Point(110, 56)
        Me.TextBox_NIP.MaxLength = 20
        Me.TextBox_NIP.Name = "TextBox_NIP"
        Me.TextBox_NIP.Size = New System.Drawing.Size(298, 20)
        Me.TextBox_NIP.TabIndex = 2
        '
        'Label_Nazwa
        '
        Me.Label_Nazwa.AutoSize = True
        Me.Label_Nazwa.BackColor = System.Drawing.Color.Transparent
        Me.Label_Nazwa.Location = New System.Drawing.Point(12, 86)
        Me.Label_Nazwa.Name = "Label_Nazwa"
        Me.Label_Nazwa.Size = New System.Drawing.Size(71, 13)
        Me.Label_Nazwa.TabIndex = 3
        Me.Label_Nazwa.Text = "Nazwa firmy"
        '
        'TextBox_Nazwa
        '
        Me.TextBox_Nazwa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_Nazwa.Location = New System.Drawing.Point(110, 84)
        Me.TextBox_Nazwa.MaxLength = 250
        Me.TextBox_Nazwa.Name = "TextBox_Nazwa"
        Me.TextBox_Nazwa.Size = New System.Drawing.Size(298, 20)
        Me.TextBox_Nazwa.TabIndex = 4
        '
        'Button_Zarejestruj
        '
        Me.Button_Zarejestruj.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Zarejestruj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zarejestruj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zarejestruj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zarejestruj.Image = My.Resources.Resources.OK
        Me.Button_Zarejestruj.Location = New System.Drawing.Point(268, 118)
        Me.Button_Zarejestruj.Name = "Button_Zarejestruj"
        Me.Button_Zarejestruj.Size = New System.Drawing.Size(140, 37)
        Me.Button_Zarejestruj.TabIndex = 5
        Me.Button_Zarejestruj.Text = "Zarejestruj"
        Me.Button_Zarejestruj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zarejestruj.UseVisualStyleBackColor = True
        '
        'Button_Anuluj
        '
        Me.Button_Anuluj.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Anuluj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Anuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Anuluj.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Anuluj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Anuluj.Image = My.Resources.Resources.ZAMKNIJ
        Me.Button_Anuluj.Location = New System.Drawing.Point(122, 118)
        Me.Button_Anuluj.Name = "Button_Anuluj"
        Me.Button_Anuluj.Size = New System.Drawing.Size(140, 37)
        Me.Button_Anuluj.TabIndex = 6
        Me.Button_Anuluj.Text = "Zakończ"
        Me.Button_Anuluj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Anuluj.UseVisualStyleBackColor = True
        '
        'JK_Form_Rejestracja_Aplikacji
        '
        Me.AcceptButton = Me.Button_Zarejestruj
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.Button_Anuluj
        Me.ClientSize = New System.Drawing.Size(420, 166)
        Me.Controls.Add(Me.Button_Anuluj)
        Me.Controls.Add(Me.Button_Zarejestruj)
        Me.Controls.Add(Me.TextBox_Nazwa)
        Me.Controls.Add(Me.Label_Nazwa)
        Me.Controls.Add(Me.TextBox_NIP)
        Me.Controls.Add(Me.Label_NIP)
        Me.Controls.Add(Me.Label_Opis)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JK_Form_Rejestracja_Aplikacji"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rejestracja programu"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label_Opis As Label
    Friend WithEvents Label_NIP As Label
    Public WithEvents TextBox_NIP As TextBox
    Friend WithEvents Label_Nazwa As Label
    Public WithEvents TextBox_Nazwa As TextBox
    Public WithEvents Button_Zarejestruj As Button
    Public WithEvents Button_Anuluj As Button
End Class
