<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_ProgressBar_Import_Export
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_ProgressBar_Import_Export))
        Me.Button_Pause_Play = New System.Windows.Forms.Button()
        Me.Button_Stop = New System.Windows.Forms.Button()
        Me.Button_Uwagi = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button_Bledy = New System.Windows.Forms.Button()
        Me.Button_Zamknij = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.JK_ProgressBar_w_Text1 = New JK_ProgressBar_w_Text()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label_Opis3 = New System.Windows.Forms.Label()
        Me.Label_Opis2 = New System.Windows.Forms.Label()
        Me.Label_Opis1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        'Button_Pause_Play
        Me.Button_Pause_Play.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Pause_Play.BackgroundImage = CType(resources.GetObject("Button_Pause_Play.BackgroundImage"), System.Drawing.Image)
        Me.Button_Pause_Play.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Pause_Play.FlatAppearance.BorderSize = 0
        Me.Button_Pause_Play.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Pause_Play.Image = My.Resources.Resources.Pause_16x16
        Me.Button_Pause_Play.Location = New System.Drawing.Point(70, 0)
        Me.Button_Pause_Play.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Pause_Play.Name = "Button_Pause_Play"
        Me.Button_Pause_Play.Size = New System.Drawing.Size(30, 25)
        Me.Button_Pause_Play.TabIndex = 3
        Me.Button_Pause_Play.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button_Pause_Play, "Pauza / Start")
        Me.Button_Pause_Play.UseVisualStyleBackColor = True
        'Button_Stop
        Me.Button_Stop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Stop.BackgroundImage = CType(resources.GetObject("Button_Stop.BackgroundImage"), System.Drawing.Image)
        Me.Button_Stop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Stop.FlatAppearance.BorderSize = 0
        Me.Button_Stop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Stop.Image = My.Resources.Resources.Stop_16x16
        Me.Button_Stop.Location = New System.Drawing.Point(70, 25)
        Me.Button_Stop.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Stop.Name = "Button_Stop"
        Me.Button_Stop.Size = New System.Drawing.Size(30, 25)
        Me.Button_Stop.TabIndex = 5
        Me.Button_Stop.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button_Stop, "Stop")
        Me.Button_Stop.UseVisualStyleBackColor = True
        'Button_Uwagi
        Me.Button_Uwagi.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Uwagi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Uwagi.FlatAppearance.BorderSize = 0
        Me.Button_Uwagi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Uwagi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Uwagi.Image = My.Resources.Resources.Uwaga_16x16
        Me.Button_Uwagi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Uwagi.Location = New System.Drawing.Point(0, 25)
        Me.Button_Uwagi.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.Button_Uwagi.Name = "Button_Uwagi"
        Me.Button_Uwagi.Size = New System.Drawing.Size(69, 25)
        Me.Button_Uwagi.TabIndex = 6
        Me.Button_Uwagi.TabStop = False
        Me.Button_Uwagi.Text = "0"
        Me.Button_Uwagi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button_Uwagi, "Liczba ostrzeżeń")
        Me.Button_Uwagi.UseVisualStyleBackColor = True
        'Button_Bledy
        Me.Button_Bledy.BackgroundImage = My.Resources.Resources.Grad_niebieski_Jasny2
        Me.Button_Bledy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Bledy.FlatAppearance.BorderSize = 0
        Me.Button_Bledy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Bledy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button_Bledy.Image = My.Resources.Resources.Uwaga_16x16_czerwone
        Me.Button_Bledy.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Bledy.Location = New System.Drawing.Point(0, 0)
        Me.Button_Bledy.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.Button_Bledy.Name = "Button_Bledy"
        Me.Button_Bledy.Size = New System.Drawing.Size(69, 25)
        Me.Button_Bledy.TabIndex = 7
        Me.Button_Bledy.TabStop = False
        Me.Button_Bledy.Text = "0"
        Me.Button_Bledy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button_Bledy, "Liczba błędów")
        Me.Button_Bledy.UseVisualStyleBackColor = True
        'Button_Zamknij
        Me.Button_Zamknij.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zamknij.BackgroundImage = CType(resources.GetObject("Button_Zamknij.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zamknij.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zamknij.FlatAppearance.BorderSize = 0
        Me.Button_Zamknij.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zamknij.Image = My.Resources.Resources.ZAMKNIJ_16x16
        Me.Button_Zamknij.Location = New System.Drawing.Point(70, 0)
        Me.Button_Zamknij.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Zamknij.Name = "Button_Zamknij"
        Me.Button_Zamknij.Size = New System.Drawing.Size(30, 50)
        Me.Button_Zamknij.TabIndex = 8
        Me.Button_Zamknij.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button_Zamknij, "Zamknij ten import")
        Me.Button_Zamknij.UseVisualStyleBackColor = True
        Me.Button_Zamknij.Visible = False
        'TableLayoutPanel1
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.JK_ProgressBar_w_Text1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(357, 50)
        Me.TableLayoutPanel1.TabIndex = 9
        'JK_ProgressBar_w_Text1
        Me.JK_ProgressBar_w_Text1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JK_ProgressBar_w_Text1.AutoIncrement = False
        Me.JK_ProgressBar_w_Text1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.JK_ProgressBar_w_Text1.Location = New System.Drawing.Point(75, 0)
        Me.JK_ProgressBar_w_Text1.Margin = New System.Windows.Forms.Padding(0)
        Me.JK_ProgressBar_w_Text1.Name = "JK_ProgressBar_w_Text1"
        Me.JK_ProgressBar_w_Text1.Size = New System.Drawing.Size(182, 50)
        Me.JK_ProgressBar_w_Text1.TabIndex = 8
        'Panel1
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.Button_Bledy)
        Me.Panel1.Controls.Add(Me.Button_Pause_Play)
        Me.Panel1.Controls.Add(Me.Button_Stop)
        Me.Panel1.Controls.Add(Me.Button_Uwagi)
        Me.Panel1.Controls.Add(Me.Button_Zamknij)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(257, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(100, 50)
        Me.Panel1.TabIndex = 9
        'Panel2
        Me.Panel2.AutoSize = True
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.BackgroundImage = My.Resources.Resources.Grad_szary
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.Controls.Add(Me.Label_Opis3)
        Me.Panel2.Controls.Add(Me.Label_Opis2)
        Me.Panel2.Controls.Add(Me.Label_Opis1)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(75, 47)
        Me.Panel2.TabIndex = 10
        'Label_Opis3
        Me.Label_Opis3.AutoSize = True
        Me.Label_Opis3.Location = New System.Drawing.Point(3, 34)
        Me.Label_Opis3.Name = "Label_Opis3"
        Me.Label_Opis3.Size = New System.Drawing.Size(65, 13)
        Me.Label_Opis3.TabIndex = 13
        Me.Label_Opis3.Text = "Nazwa pliku"
        Me.Label_Opis3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label_Opis2
        Me.Label_Opis2.AutoSize = True
        Me.Label_Opis2.Location = New System.Drawing.Point(3, 19)
        Me.Label_Opis2.Name = "Label_Opis2"
        Me.Label_Opis2.Size = New System.Drawing.Size(64, 13)
        Me.Label_Opis2.TabIndex = 12
        Me.Label_Opis2.Text = "Format pliku"
        Me.Label_Opis2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label_Opis1
        Me.Label_Opis1.AutoSize = True
        Me.Label_Opis1.Location = New System.Drawing.Point(3, 4)
        Me.Label_Opis1.Name = "Label_Opis1"
        Me.Label_Opis1.Size = New System.Drawing.Size(69, 13)
        Me.Label_Opis1.TabIndex = 11
        Me.Label_Opis1.Text = "Baza danych"
        Me.Label_Opis1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'JK_ProgressBar_Import_Export
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(250, 50)
        Me.Name = "JK_ProgressBar_Import_Export"
        Me.Size = New System.Drawing.Size(357, 50)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents Button_Pause_Play As Button
    Private WithEvents Button_Stop As Button
    Friend WithEvents ToolTip1 As ToolTip
    Private WithEvents Button_Uwagi As Button
    Friend WithEvents JK_ProgressBar_w_Text1 As New JK_ProgressBar_w_Text
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Private WithEvents Button_Bledy As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label_Opis2 As Label
    Friend WithEvents Label_Opis1 As Label
    Private WithEvents Button_Zamknij As Button
    Friend WithEvents Label_Opis3 As Label
End Class
