<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Pusta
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
        Me.components = New System.ComponentModel.Container()
        Me.SS_Gorny = New System.Windows.Forms.StatusStrip()
        Me.TSSL_Autor = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSLabel_NazwaOkna = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSL_Label_Tytul = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSL_ZaplacZaAplikacje = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSB_Konfig = New System.Windows.Forms.ToolStripButton()
        Me.TSSL_Minimize = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSL_Maximize = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSL_Zamknij = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SS_Dolny = New System.Windows.Forms.StatusStrip()
        Me.TSL_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS_ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.TSSL_Wersja = New System.Windows.Forms.ToolStripStatusLabel()
        Me._Form_Opcje = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TSMI_ZaplacZaAplikacje = New System.Windows.Forms.ToolStripMenuItem()
        Me.progressBar1 = New System.Windows.Forms.ProgressBar()
        Me.SS_Gorny.SuspendLayout()
        Me.SS_Dolny.SuspendLayout()
        Me._Form_Opcje.SuspendLayout()
        Me.SuspendLayout()
        '
        'SS_Gorny
        '
        Me.SS_Gorny.BackColor = System.Drawing.Color.Transparent
        Me.SS_Gorny.Dock = System.Windows.Forms.DockStyle.Top
        Me.SS_Gorny.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSSL_Autor, Me.TSSLabel_NazwaOkna, Me.TSSL_Label_Tytul, Me.TSSL_ZaplacZaAplikacje, Me.TSB_Konfig, Me.TSSL_Minimize, Me.TSSL_Maximize, Me.TSSL_Zamknij})
        Me.SS_Gorny.Location = New System.Drawing.Point(0, 0)
        Me.SS_Gorny.Name = "SS_Gorny"
        Me.SS_Gorny.Size = New System.Drawing.Size(384, 24)
        Me.SS_Gorny.SizingGrip = False
        Me.SS_Gorny.TabIndex = 0
        '
        'TSSL_Autor
        '
        Me.TSSL_Autor.Name = "TSSL_Autor"
        Me.TSSL_Autor.Size = New System.Drawing.Size(16, 19)
        Me.TSSL_Autor.ToolTipText = "O programie"
        '
        'TSSLabel_NazwaOkna
        '
        Me.TSSLabel_NazwaOkna.Name = "TSSLabel_NazwaOkna"
        Me.TSSLabel_NazwaOkna.Size = New System.Drawing.Size(207, 19)
        Me.TSSLabel_NazwaOkna.Spring = True
        Me.TSSLabel_NazwaOkna.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TSSL_Label_Tytul
        '
        Me.TSSL_Label_Tytul.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TSSL_Label_Tytul.Name = "TSSL_Label_Tytul"
        Me.TSSL_Label_Tytul.Size = New System.Drawing.Size(0, 19)
        '
        'TSSL_ZaplacZaAplikacje
        '
        Me.TSSL_ZaplacZaAplikacje.Image = Global.FenmeRia.My.Resources.Resources.Pieniadze_16x16
        Me.TSSL_ZaplacZaAplikacje.IsLink = True
        Me.TSSL_ZaplacZaAplikacje.Name = "TSSL_ZaplacZaAplikacje"
        Me.TSSL_ZaplacZaAplikacje.Size = New System.Drawing.Size(16, 19)
        Me.TSSL_ZaplacZaAplikacje.ToolTipText = "Zapłać za aplikację"
        '
        'TSB_Konfig
        '
        Me.TSB_Konfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_Konfig.Image = Global.FenmeRia.My.Resources.Resources.opcje_16x16
        Me.TSB_Konfig.Name = "TSB_Konfig"
        Me.TSB_Konfig.Size = New System.Drawing.Size(23, 22)
        Me.TSB_Konfig.ToolTipText = "Opcje"
        '
        'TSSL_Minimize
        '
        Me.TSSL_Minimize.Image = Global.FenmeRia.My.Resources.Resources.Minimize_win_flat_16x16
        Me.TSSL_Minimize.Name = "TSSL_Minimize"
        Me.TSSL_Minimize.Size = New System.Drawing.Size(16, 19)
        Me.TSSL_Minimize.ToolTipText = "Minimalizuj"
        '
        'TSSL_Maximize
        '
        Me.TSSL_Maximize.Image = Global.FenmeRia.My.Resources.Resources.Maximize_win_flat_16x16
        Me.TSSL_Maximize.Name = "TSSL_Maximize"
        Me.TSSL_Maximize.Size = New System.Drawing.Size(16, 19)
        Me.TSSL_Maximize.ToolTipText = "Maksymalizuj / przywróć"
        '
        'TSSL_Zamknij
        '
        Me.TSSL_Zamknij.Image = Global.FenmeRia.My.Resources.Resources.ZAMKNIJ_win_flat_16x16
        Me.TSSL_Zamknij.Name = "TSSL_Zamknij"
        Me.TSSL_Zamknij.Size = New System.Drawing.Size(16, 19)
        Me.TSSL_Zamknij.ToolTipText = "Zamknij"
        '
        'SS_Dolny
        '
        Me.SS_Dolny.BackColor = System.Drawing.Color.Transparent
        Me.SS_Dolny.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSL_Status, Me.TS_ProgressBar, Me.TSSL_Wersja})
        Me.SS_Dolny.Location = New System.Drawing.Point(0, 239)
        Me.SS_Dolny.Name = "SS_Dolny"
        Me.SS_Dolny.Size = New System.Drawing.Size(384, 22)
        Me.SS_Dolny.TabIndex = 1
        '
        'TSL_Status
        '
        Me.TSL_Status.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TSL_Status.Name = "TSL_Status"
        Me.TSL_Status.Size = New System.Drawing.Size(338, 17)
        Me.TSL_Status.Spring = True
        Me.TSL_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TS_ProgressBar
        '
        Me.TS_ProgressBar.MarqueeAnimationSpeed = 30
        Me.TS_ProgressBar.Name = "TS_ProgressBar"
        Me.TS_ProgressBar.Size = New System.Drawing.Size(100, 16)
        Me.TS_ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.TS_ProgressBar.Visible = False
        '
        'TSSL_Wersja
        '
        Me.TSSL_Wersja.ForeColor = System.Drawing.Color.DimGray
        Me.TSSL_Wersja.Name = "TSSL_Wersja"
        Me.TSSL_Wersja.Size = New System.Drawing.Size(31, 17)
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_ZaplacZaAplikacje})
        Me._Form_Opcje.Name = "_Form_Opcje"
        Me._Form_Opcje.Size = New System.Drawing.Size(181, 26)
        '
        'TSMI_ZaplacZaAplikacje
        '
        Me.TSMI_ZaplacZaAplikacje.Image = Global.FenmeRia.My.Resources.Resources.Pieniadze_16x16
        Me.TSMI_ZaplacZaAplikacje.Name = "TSMI_ZaplacZaAplikacje"
        Me.TSMI_ZaplacZaAplikacje.Size = New System.Drawing.Size(180, 22)
        Me.TSMI_ZaplacZaAplikacje.Text = "Zapłać za aplikację"
        '
        'progressBar1
        '
        Me.progressBar1.Location = New System.Drawing.Point(7, 212)
        Me.progressBar1.MarqueeAnimationSpeed = 20
        Me.progressBar1.Name = "progressBar1"
        Me.progressBar1.Size = New System.Drawing.Size(370, 18)
        Me.progressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.progressBar1.TabIndex = 2
        Me.progressBar1.Visible = False
        '
        'Form_Pusta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 261)
        Me.Controls.Add(Me.progressBar1)
        Me.Controls.Add(Me.SS_Dolny)
        Me.Controls.Add(Me.SS_Gorny)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "Form_Pusta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.SS_Gorny.ResumeLayout(False)
        Me.SS_Gorny.PerformLayout()
        Me.SS_Dolny.ResumeLayout(False)
        Me.SS_Dolny.PerformLayout()
        Me._Form_Opcje.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ' Public: the modules reach these strips through a window typed Object, and late binding sees
    ' only Public members.
    Public WithEvents SS_Gorny As System.Windows.Forms.StatusStrip
    Public WithEvents TSSL_Autor As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TSSLabel_NazwaOkna As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TSSL_Label_Tytul As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TSSL_ZaplacZaAplikacje As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TSB_Konfig As System.Windows.Forms.ToolStripButton
    Public WithEvents TSSL_Minimize As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TSSL_Maximize As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TSSL_Zamknij As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents SS_Dolny As System.Windows.Forms.StatusStrip
    Public WithEvents TSL_Status As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TS_ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents TSSL_Wersja As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents _Form_Opcje As System.Windows.Forms.ContextMenuStrip
    Public WithEvents TSMI_ZaplacZaAplikacje As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents progressBar1 As System.Windows.Forms.ProgressBar
End Class
