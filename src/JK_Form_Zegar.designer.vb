<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JK_Form_Zegar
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_Form_Zegar))
        Me.Button_Zamknij = New System.Windows.Forms.Button()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Godzina_Up = New System.Windows.Forms.Button()
        Me.Button_Minuta_Up = New System.Windows.Forms.Button()
        Me.Button_Minuta_Down = New System.Windows.Forms.Button()
        Me.Button_Godzina_Down = New System.Windows.Forms.Button()
        Me.TextBox_Godzina = New System.Windows.Forms.TextBox()
        Me.TextBox_Minuta = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_Now = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Button_Zamknij
        '
        Me.Button_Zamknij.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Zamknij.BackgroundImage = CType(resources.GetObject("Button_Zamknij.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zamknij.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zamknij.FlatAppearance.BorderSize = 0
        Me.Button_Zamknij.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zamknij.Image = Global.FenmeRia.My.Resources.Resources.ZAMKNIJ_16x16
        Me.Button_Zamknij.Location = New System.Drawing.Point(162, 69)
        Me.Button_Zamknij.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Zamknij.Name = "Button_Zamknij"
        Me.Button_Zamknij.Size = New System.Drawing.Size(23, 23)
        Me.Button_Zamknij.TabIndex = 28
        Me.Button_Zamknij.TabStop = False
        Me.Button_Zamknij.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_OK.BackgroundImage = CType(resources.GetObject("Button_OK.BackgroundImage"), System.Drawing.Image)
        Me.Button_OK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_OK.FlatAppearance.BorderSize = 0
        Me.Button_OK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_OK.Image = Global.FenmeRia.My.Resources.Resources.OK_16x16
        Me.Button_OK.Location = New System.Drawing.Point(135, 69)
        Me.Button_OK.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(23, 23)
        Me.Button_OK.TabIndex = 27
        Me.Button_OK.TabStop = False
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Button_Godzina_Up
        '
        Me.Button_Godzina_Up.BackgroundImage = CType(resources.GetObject("Button_Godzina_Up.BackgroundImage"), System.Drawing.Image)
        Me.Button_Godzina_Up.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Godzina_Up.FlatAppearance.BorderSize = 0
        Me.Button_Godzina_Up.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Godzina_Up.Image = Global.FenmeRia.My.Resources.Resources.W_GORE_16x16
        Me.Button_Godzina_Up.Location = New System.Drawing.Point(6, 6)
        Me.Button_Godzina_Up.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Godzina_Up.Name = "Button_Godzina_Up"
        Me.Button_Godzina_Up.Size = New System.Drawing.Size(23, 23)
        Me.Button_Godzina_Up.TabIndex = 29
        Me.Button_Godzina_Up.TabStop = False
        Me.Button_Godzina_Up.UseVisualStyleBackColor = True
        '
        'Button_Minuta_Up
        '
        Me.Button_Minuta_Up.BackgroundImage = CType(resources.GetObject("Button_Minuta_Up.BackgroundImage"), System.Drawing.Image)
        Me.Button_Minuta_Up.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Minuta_Up.FlatAppearance.BorderSize = 0
        Me.Button_Minuta_Up.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Minuta_Up.Image = Global.FenmeRia.My.Resources.Resources.W_GORE_16x16
        Me.Button_Minuta_Up.Location = New System.Drawing.Point(162, 6)
        Me.Button_Minuta_Up.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Minuta_Up.Name = "Button_Minuta_Up"
        Me.Button_Minuta_Up.Size = New System.Drawing.Size(23, 23)
        Me.Button_Minuta_Up.TabIndex = 30
        Me.Button_Minuta_Up.TabStop = False
        Me.Button_Minuta_Up.UseVisualStyleBackColor = True
        '
        'Button_Minuta_Down
        '
        Me.Button_Minuta_Down.BackgroundImage = CType(resources.GetObject("Button_Minuta_Down.BackgroundImage"), System.Drawing.Image)
        Me.Button_Minuta_Down.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Minuta_Down.FlatAppearance.BorderSize = 0
        Me.Button_Minuta_Down.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Minuta_Down.Image = CType(resources.GetObject("Button_Minuta_Down.Image"), System.Drawing.Image)
        Me.Button_Minuta_Down.Location = New System.Drawing.Point(162, 38)
        Me.Button_Minuta_Down.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Minuta_Down.Name = "Button_Minuta_Down"
        Me.Button_Minuta_Down.Size = New System.Drawing.Size(23, 23)
        Me.Button_Minuta_Down.TabIndex = 32
        Me.Button_Minuta_Down.TabStop = False
        Me.Button_Minuta_Down.UseVisualStyleBackColor = True
        '
        'Button_Godzina_Down
        '
        Me.Button_Godzina_Down.BackgroundImage = CType(resources.GetObject("Button_Godzina_Down.BackgroundImage"), System.Drawing.Image)
        Me.Button_Godzina_Down.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Godzina_Down.FlatAppearance.BorderSize = 0
        Me.Button_Godzina_Down.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Godzina_Down.Image = CType(resources.GetObject("Button_Godzina_Down.Image"), System.Drawing.Image)
        Me.Button_Godzina_Down.Location = New System.Drawing.Point(6, 38)
        Me.Button_Godzina_Down.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Godzina_Down.Name = "Button_Godzina_Down"
        Me.Button_Godzina_Down.Size = New System.Drawing.Size(23, 23)
        Me.Button_Godzina_Down.TabIndex = 31
        Me.Button_Godzina_Down.TabStop = False
        Me.Button_Godzina_Down.UseVisualStyleBackColor = True
        '
        'TextBox_Godzina
        '
        Me.TextBox_Godzina.BackColor = System.Drawing.Color.White
        Me.TextBox_Godzina.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Godzina.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Godzina.Location = New System.Drawing.Point(32, 6)
        Me.TextBox_Godzina.MaxLength = 2
        Me.TextBox_Godzina.Name = "TextBox_Godzina"
        Me.TextBox_Godzina.Size = New System.Drawing.Size(55, 55)
        Me.TextBox_Godzina.TabIndex = 35
        Me.TextBox_Godzina.Text = "00"
        Me.TextBox_Godzina.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_Minuta
        '
        Me.TextBox_Minuta.BackColor = System.Drawing.Color.White
        Me.TextBox_Minuta.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Minuta.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Minuta.Location = New System.Drawing.Point(104, 6)
        Me.TextBox_Minuta.MaxLength = 2
        Me.TextBox_Minuta.Name = "TextBox_Minuta"
        Me.TextBox_Minuta.Size = New System.Drawing.Size(55, 55)
        Me.TextBox_Minuta.TabIndex = 36
        Me.TextBox_Minuta.Text = "00"
        Me.TextBox_Minuta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(80, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 55)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = ":"
        '
        'Button_Now
        '
        Me.Button_Now.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Now.BackgroundImage = CType(resources.GetObject("Button_Now.BackgroundImage"), System.Drawing.Image)
        Me.Button_Now.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Now.FlatAppearance.BorderSize = 0
        Me.Button_Now.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Now.Image = Global.FenmeRia.My.Resources.Resources.OK_16x16
        Me.Button_Now.Location = New System.Drawing.Point(6, 69)
        Me.Button_Now.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Now.Name = "Button_Now"
        Me.Button_Now.Size = New System.Drawing.Size(111, 23)
        Me.Button_Now.TabIndex = 38
        Me.Button_Now.TabStop = False
        Me.Button_Now.Text = "Teraz: 00:00"
        Me.Button_Now.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Now.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'JK_Form_Zegar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.FenmeRia.My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(190, 97)
        Me.Controls.Add(Me.Button_Now)
        Me.Controls.Add(Me.TextBox_Minuta)
        Me.Controls.Add(Me.TextBox_Godzina)
        Me.Controls.Add(Me.Button_Minuta_Down)
        Me.Controls.Add(Me.Button_Godzina_Down)
        Me.Controls.Add(Me.Button_Minuta_Up)
        Me.Controls.Add(Me.Button_Godzina_Up)
        Me.Controls.Add(Me.Button_Zamknij)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximumSize = New System.Drawing.Size(190, 97)
        Me.MinimumSize = New System.Drawing.Size(190, 97)
        Me.Name = "JK_Form_Zegar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "JK_Form_Kalendarz"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents Button_Zamknij As Button
    Private WithEvents Button_OK As Button
    Private WithEvents Button_Godzina_Up As Button
    Private WithEvents Button_Minuta_Up As Button
    Private WithEvents Button_Minuta_Down As Button
    Private WithEvents Button_Godzina_Down As Button
    Friend WithEvents TextBox_Godzina As TextBox
    Friend WithEvents TextBox_Minuta As TextBox
    Friend WithEvents Label1 As Label
    Private WithEvents Button_Now As Button
    Friend WithEvents Timer1 As Timer
End Class
