<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_Status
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
        Me.LV_Opis = New System.Windows.Forms.ListView()
        Me.CH_Godzina = New System.Windows.Forms.ColumnHeader()
        Me.CH_Opis = New System.Windows.Forms.ColumnHeader()
        Me.SS_Status = New System.Windows.Forms.StatusStrip()
        Me.TSL_StatusBledow = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSB_Piorun = New System.Windows.Forms.ToolStripButton()
        Me.TSB_Ok = New System.Windows.Forms.ToolStripButton()
        Me.SS_Status.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(22, 27)
        '
        'LV_Opis
        '
        Me.LV_Opis.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CH_Godzina, Me.CH_Opis})
        Me.LV_Opis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Opis.FullRowSelect = True
        Me.LV_Opis.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LV_Opis.HideSelection = False
        Me.LV_Opis.Location = New System.Drawing.Point(0, 24)
        Me.LV_Opis.Name = "LV_Opis"
        Me.LV_Opis.Size = New System.Drawing.Size(624, 371)
        Me.LV_Opis.TabIndex = 3
        Me.LV_Opis.UseCompatibleStateImageBehavior = False
        Me.LV_Opis.View = System.Windows.Forms.View.Details
        '
        'CH_Godzina
        '
        Me.CH_Godzina.Text = "Godzina"
        Me.CH_Godzina.Width = 70
        '
        'CH_Opis
        '
        Me.CH_Opis.Text = "Opis"
        Me.CH_Opis.Width = 530
        '
        'SS_Status
        '
        Me.SS_Status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSL_StatusBledow, Me.TSB_Piorun, Me.TSB_Ok})
        Me.SS_Status.Location = New System.Drawing.Point(0, 395)
        Me.SS_Status.Name = "SS_Status"
        Me.SS_Status.Size = New System.Drawing.Size(624, 24)
        Me.SS_Status.SizingGrip = False
        Me.SS_Status.TabIndex = 4
        '
        'TSL_StatusBledow
        '
        Me.TSL_StatusBledow.Name = "TSL_StatusBledow"
        Me.TSL_StatusBledow.Size = New System.Drawing.Size(520, 19)
        Me.TSL_StatusBledow.Spring = True
        Me.TSL_StatusBledow.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TSB_Piorun
        '
        Me.TSB_Piorun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_Piorun.Image = Global.FenmeRia.My.Resources.Resources.Piorun_16x16
        Me.TSB_Piorun.Name = "TSB_Piorun"
        Me.TSB_Piorun.Size = New System.Drawing.Size(23, 22)
        Me.TSB_Piorun.ToolTipText = "Wykonaj"
        Me.TSB_Piorun.Visible = False
        '
        'TSB_Ok
        '
        Me.TSB_Ok.Image = Global.FenmeRia.My.Resources.Resources.OK_16x16
        Me.TSB_Ok.Name = "TSB_Ok"
        Me.TSB_Ok.Size = New System.Drawing.Size(42, 22)
        Me.TSB_Ok.Text = "OK"
        '
        'JK_Form_Status
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 441)
        Me.Controls.Add(Me.SS_Status)
        Me.Controls.Add(Me.LV_Opis)
        Me.MinimumSize = New System.Drawing.Size(400, 250)
        Me.Name = "JK_Form_Status"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Status"
        Me.Controls.SetChildIndex(Me.SS_Status, 0)
        Me.Controls.SetChildIndex(Me.LV_Opis, 0)
        Me.SS_Status.ResumeLayout(False)
        Me.SS_Status.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LV_Opis As System.Windows.Forms.ListView
    Friend WithEvents CH_Godzina As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH_Opis As System.Windows.Forms.ColumnHeader
    Friend WithEvents SS_Status As System.Windows.Forms.StatusStrip
    Public WithEvents TSL_StatusBledow As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents TSB_Piorun As System.Windows.Forms.ToolStripButton
    Public WithEvents TSB_Ok As System.Windows.Forms.ToolStripButton
End Class
