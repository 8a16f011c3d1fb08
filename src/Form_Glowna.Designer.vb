<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_Glowna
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.MenuStrip_Glowne = New System.Windows.Forms.MenuStrip()
        Me.TSMI_Operatorzy = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_ZmianaHasla = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_Konfiguracja = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip_Glowne.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip_Glowne
        '
        Me.MenuStrip_Glowne.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_Operatorzy, Me.TSMI_ZmianaHasla, Me.TSMI_Konfiguracja})
        Me.MenuStrip_Glowne.Location = New System.Drawing.Point(0, 24)
        Me.MenuStrip_Glowne.Name = "MenuStrip_Glowne"
        Me.MenuStrip_Glowne.Size = New System.Drawing.Size(640, 24)
        '
        'TSMI_Operatorzy
        '
        Me.TSMI_Operatorzy.Name = "TSMI_Operatorzy"
        Me.TSMI_Operatorzy.Text = "Operatorzy"
        Me.TSMI_Operatorzy.Visible = False
        '
        'TSMI_ZmianaHasla
        '
        Me.TSMI_ZmianaHasla.Name = "TSMI_ZmianaHasla"
        Me.TSMI_ZmianaHasla.Text = "Zmiana hasła"
        Me.TSMI_ZmianaHasla.Visible = False
        '
        'TSMI_Konfiguracja
        '
        Me.TSMI_Konfiguracja.Name = "TSMI_Konfiguracja"
        Me.TSMI_Konfiguracja.Text = "Konfiguracja"
        Me.TSMI_Konfiguracja.Visible = False
        '
        'Form_Glowna
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.Controls.Add(Me.MenuStrip_Glowne)
        Me.MainMenuStrip = Me.MenuStrip_Glowne
        Me.Name = "Form_Glowna"
        Me.Text = "FenmeRia"
        Me.MenuStrip_Glowne.ResumeLayout(False)
        Me.MenuStrip_Glowne.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip_Glowne As System.Windows.Forms.MenuStrip
    Public WithEvents TSMI_Operatorzy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_ZmianaHasla As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TSMI_Konfiguracja As System.Windows.Forms.ToolStripMenuItem
End Class
