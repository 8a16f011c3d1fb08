<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_Zmiana_Hasla
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_Form_Zmiana_Hasla))
        Me.Button_OK = New System.Windows.Forms.Button
        Me.Button_Zamknij = New System.Windows.Forms.Button
        Me.TextBox_Haslo_Nowe1 = New System.Windows.Forms.TextBox
        Me.TextBox_Haslo_Nowe2 = New System.Windows.Forms.TextBox
        Me.Label_Nowe_Haslo1 = New System.Windows.Forms.Label
        Me.Label_Nowe_Haslo2 = New System.Windows.Forms.Label
        Me.Label_Stare_Haslo = New System.Windows.Forms.Label
        Me.TextBox_Haslo_Stare = New System.Windows.Forms.TextBox
        Me.Label_Group = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_OK.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_OK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_OK.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_OK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_OK.Image = My.Resources.Resources.OK
        Me.Button_OK.Location = New System.Drawing.Point(224, 133)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(37, 37)
        Me.Button_OK.TabIndex = 123
        Me.Button_OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Button_Zamknij
        '
        Me.Button_Zamknij.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zamknij.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Zamknij.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zamknij.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button_Zamknij.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zamknij.Image = My.Resources.Resources.ZAMKNIJ
        Me.Button_Zamknij.Location = New System.Drawing.Point(267, 133)
        Me.Button_Zamknij.Name = "Button_Zamknij"
        Me.Button_Zamknij.Size = New System.Drawing.Size(37, 37)
        Me.Button_Zamknij.TabIndex = 124
        Me.Button_Zamknij.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zamknij.UseVisualStyleBackColor = True
        '
        'TextBox_Haslo_Nowe1
        '
        Me.TextBox_Haslo_Nowe1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Haslo_Nowe1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Haslo_Nowe1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Haslo_Nowe1.Location = New System.Drawing.Point(130, 50)
        Me.TextBox_Haslo_Nowe1.Name = "TextBox_Haslo_Nowe1"
        Me.TextBox_Haslo_Nowe1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_Haslo_Nowe1.Size = New System.Drawing.Size(148, 19)
        Me.TextBox_Haslo_Nowe1.TabIndex = 125
        '
        'TextBox_Haslo_Nowe2
        '
        Me.TextBox_Haslo_Nowe2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Haslo_Nowe2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Haslo_Nowe2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Haslo_Nowe2.Location = New System.Drawing.Point(130, 76)
        Me.TextBox_Haslo_Nowe2.Name = "TextBox_Haslo_Nowe2"
        Me.TextBox_Haslo_Nowe2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_Haslo_Nowe2.Size = New System.Drawing.Size(148, 19)
        Me.TextBox_Haslo_Nowe2.TabIndex = 126
        '
        'Label_Nowe_Haslo1
        '
        Me.Label_Nowe_Haslo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_Nowe_Haslo1.AutoSize = True
        Me.Label_Nowe_Haslo1.BackColor = System.Drawing.Color.Transparent
        Me.Label_Nowe_Haslo1.Location = New System.Drawing.Point(1, 53)
        Me.Label_Nowe_Haslo1.Name = "Label_Nowe_Haslo1"
        Me.Label_Nowe_Haslo1.Size = New System.Drawing.Size(74, 13)
        Me.Label_Nowe_Haslo1.TabIndex = 127
        Me.Label_Nowe_Haslo1.Text = "Nowe hasło : "
        '
        'Label_Nowe_Haslo2
        '
        Me.Label_Nowe_Haslo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_Nowe_Haslo2.AutoSize = True
        Me.Label_Nowe_Haslo2.BackColor = System.Drawing.Color.Transparent
        Me.Label_Nowe_Haslo2.Location = New System.Drawing.Point(1, 79)
        Me.Label_Nowe_Haslo2.Name = "Label_Nowe_Haslo2"
        Me.Label_Nowe_Haslo2.Size = New System.Drawing.Size(84, 13)
        Me.Label_Nowe_Haslo2.TabIndex = 128
        Me.Label_Nowe_Haslo2.Text = "Powtórz hasło : "
        '
        'Label_Stare_Haslo
        '
        Me.Label_Stare_Haslo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_Stare_Haslo.AutoSize = True
        Me.Label_Stare_Haslo.BackColor = System.Drawing.Color.Transparent
        Me.Label_Stare_Haslo.Location = New System.Drawing.Point(3, 16)
        Me.Label_Stare_Haslo.Name = "Label_Stare_Haslo"
        Me.Label_Stare_Haslo.Size = New System.Drawing.Size(81, 13)
        Me.Label_Stare_Haslo.TabIndex = 130
        Me.Label_Stare_Haslo.Text = "Obecne hasło :"
        '
        'TextBox_Haslo_Stare
        '
        Me.TextBox_Haslo_Stare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Haslo_Stare.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Haslo_Stare.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Haslo_Stare.Location = New System.Drawing.Point(130, 13)
        Me.TextBox_Haslo_Stare.Name = "TextBox_Haslo_Stare"
        Me.TextBox_Haslo_Stare.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_Haslo_Stare.Size = New System.Drawing.Size(148, 19)
        Me.TextBox_Haslo_Stare.TabIndex = 129
        '
        'Label_Group
        '
        Me.Label_Group.AutoSize = True
        Me.Label_Group.BackColor = System.Drawing.Color.Transparent
        Me.Label_Group.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label_Group.ForeColor = System.Drawing.Color.Black
        Me.Label_Group.Location = New System.Drawing.Point(21, 7)
        Me.Label_Group.Name = "Label_Group"
        Me.Label_Group.Size = New System.Drawing.Size(84, 13)
        Me.Label_Group.TabIndex = 131
        Me.Label_Group.Text = "Zmiana hasła"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(292, 116)
        Me.TableLayoutPanel1.TabIndex = 132
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label_Stare_Haslo)
        Me.Panel1.Controls.Add(Me.TextBox_Haslo_Stare)
        Me.Panel1.Controls.Add(Me.TextBox_Haslo_Nowe1)
        Me.Panel1.Controls.Add(Me.Label_Nowe_Haslo2)
        Me.Panel1.Controls.Add(Me.Label_Nowe_Haslo1)
        Me.Panel1.Controls.Add(Me.TextBox_Haslo_Nowe2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(4, 7)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(284, 105)
        Me.Panel1.TabIndex = 0
        '
        'JK_Form_Zmiana_Hasla
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(316, 175)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label_Group)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Button_Zamknij)
        Me.Controls.Add(Me.Button_OK)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "JK_Form_Zmiana_Hasla"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zmiana hasła"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Button_OK As System.Windows.Forms.Button
    Public WithEvents Button_Zamknij As System.Windows.Forms.Button
    Friend WithEvents TextBox_Haslo_Nowe1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Haslo_Nowe2 As System.Windows.Forms.TextBox
    Friend WithEvents Label_Nowe_Haslo1 As System.Windows.Forms.Label
    Friend WithEvents Label_Nowe_Haslo2 As System.Windows.Forms.Label
    Friend WithEvents Label_Stare_Haslo As System.Windows.Forms.Label
    Friend WithEvents TextBox_Haslo_Stare As System.Windows.Forms.TextBox
    Public WithEvents Label_Group As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
