<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_DateTime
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
        Me.TextBox_Rok = New JK_TextBox_Paste(Me)
        Me.Label_Myslnik1 = New System.Windows.Forms.Label()
        Me.TextBox_Miesiac = New JK_TextBox_Paste(Me)
        Me.Label_Myslnik2 = New System.Windows.Forms.Label()
        Me.TextBox_Dzien = New JK_TextBox_Paste(Me)
        Me.TextBox_Godzina = New JK_TextBox_Paste(Me)
        Me.Label_Dwukropek = New System.Windows.Forms.Label()
        Me.TextBox_Minuta = New JK_TextBox_Paste(Me)
        Me.SuspendLayout()
        '
        'TextBox_Rok
        '
        Me.TextBox_Rok.Location = New System.Drawing.Point(0, 0)
        Me.TextBox_Rok.MaxLength = 4
        Me.TextBox_Rok.Name = "TextBox_Rok"
        Me.TextBox_Rok.Size = New System.Drawing.Size(36, 20)
        Me.TextBox_Rok.TabIndex = 0
        Me.TextBox_Rok.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label_Myslnik1
        '
        Me.Label_Myslnik1.Location = New System.Drawing.Point(36, 0)
        Me.Label_Myslnik1.Name = "Label_Myslnik1"
        Me.Label_Myslnik1.Size = New System.Drawing.Size(8, 20)
        Me.Label_Myslnik1.Text = "-"
        Me.Label_Myslnik1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox_Miesiac
        '
        Me.TextBox_Miesiac.Location = New System.Drawing.Point(44, 0)
        Me.TextBox_Miesiac.MaxLength = 2
        Me.TextBox_Miesiac.Name = "TextBox_Miesiac"
        Me.TextBox_Miesiac.Size = New System.Drawing.Size(22, 20)
        Me.TextBox_Miesiac.TabIndex = 1
        Me.TextBox_Miesiac.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label_Myslnik2
        '
        Me.Label_Myslnik2.Location = New System.Drawing.Point(66, 0)
        Me.Label_Myslnik2.Name = "Label_Myslnik2"
        Me.Label_Myslnik2.Size = New System.Drawing.Size(8, 20)
        Me.Label_Myslnik2.Text = "-"
        Me.Label_Myslnik2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox_Dzien
        '
        Me.TextBox_Dzien.Location = New System.Drawing.Point(74, 0)
        Me.TextBox_Dzien.MaxLength = 2
        Me.TextBox_Dzien.Name = "TextBox_Dzien"
        Me.TextBox_Dzien.Size = New System.Drawing.Size(22, 20)
        Me.TextBox_Dzien.TabIndex = 2
        Me.TextBox_Dzien.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox_Godzina
        '
        Me.TextBox_Godzina.Location = New System.Drawing.Point(102, 0)
        Me.TextBox_Godzina.MaxLength = 2
        Me.TextBox_Godzina.Name = "TextBox_Godzina"
        Me.TextBox_Godzina.Size = New System.Drawing.Size(22, 20)
        Me.TextBox_Godzina.TabIndex = 3
        Me.TextBox_Godzina.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label_Dwukropek
        '
        Me.Label_Dwukropek.Location = New System.Drawing.Point(124, 0)
        Me.Label_Dwukropek.Name = "Label_Dwukropek"
        Me.Label_Dwukropek.Size = New System.Drawing.Size(8, 20)
        Me.Label_Dwukropek.Text = ":"
        Me.Label_Dwukropek.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox_Minuta
        '
        Me.TextBox_Minuta.Location = New System.Drawing.Point(132, 0)
        Me.TextBox_Minuta.MaxLength = 2
        Me.TextBox_Minuta.Name = "TextBox_Minuta"
        Me.TextBox_Minuta.Size = New System.Drawing.Size(22, 20)
        Me.TextBox_Minuta.TabIndex = 4
        Me.TextBox_Minuta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'JK_DateTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBox_Rok)
        Me.Controls.Add(Me.Label_Myslnik1)
        Me.Controls.Add(Me.TextBox_Miesiac)
        Me.Controls.Add(Me.Label_Myslnik2)
        Me.Controls.Add(Me.TextBox_Dzien)
        Me.Controls.Add(Me.TextBox_Godzina)
        Me.Controls.Add(Me.Label_Dwukropek)
        Me.Controls.Add(Me.TextBox_Minuta)
        Me.Name = "JK_DateTime"
        Me.Size = New System.Drawing.Size(156, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents TextBox_Rok As JK_TextBox_Paste
    Public WithEvents TextBox_Miesiac As JK_TextBox_Paste
    Public WithEvents TextBox_Dzien As JK_TextBox_Paste
    Public WithEvents TextBox_Godzina As JK_TextBox_Paste
    Public WithEvents TextBox_Minuta As JK_TextBox_Paste
    Friend WithEvents Label_Myslnik1 As System.Windows.Forms.Label
    Friend WithEvents Label_Myslnik2 As System.Windows.Forms.Label
    Friend WithEvents Label_Dwukropek As System.Windows.Forms.Label

End Class
