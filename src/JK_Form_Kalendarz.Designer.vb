<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_Form_Kalendarz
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_Form_Kalendarz))
        Me.Button_Zamknij = New System.Windows.Forms.Button()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.SuspendLayout()
        '
        'Button_Zamknij
        '
        Me.Button_Zamknij.BackgroundImage = CType(resources.GetObject("Button_Zamknij.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zamknij.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zamknij.FlatAppearance.BorderSize = 0
        Me.Button_Zamknij.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zamknij.Image = Global.FenmeRia.My.Resources.Resources.ZAMKNIJ_16x16
        Me.Button_Zamknij.Location = New System.Drawing.Point(147, 171)
        Me.Button_Zamknij.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Zamknij.Name = "Button_Zamknij"
        Me.Button_Zamknij.Size = New System.Drawing.Size(23, 23)
        Me.Button_Zamknij.TabIndex = 28
        Me.Button_Zamknij.TabStop = False
        Me.Button_Zamknij.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        Me.Button_OK.BackgroundImage = CType(resources.GetObject("Button_OK.BackgroundImage"), System.Drawing.Image)
        Me.Button_OK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_OK.FlatAppearance.BorderSize = 0
        Me.Button_OK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_OK.Image = Global.FenmeRia.My.Resources.Resources.OK_16x16
        Me.Button_OK.Location = New System.Drawing.Point(120, 171)
        Me.Button_OK.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(23, 23)
        Me.Button_OK.TabIndex = 27
        Me.Button_OK.TabStop = False
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(6, 6)
        Me.MonthCalendar1.Margin = New System.Windows.Forms.Padding(3)
        Me.MonthCalendar1.MaxSelectionCount = 35
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 26
        Me.MonthCalendar1.TitleBackColor = System.Drawing.Color.LightBlue
        '
        'JK_Form_Kalendarz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.FenmeRia.My.Resources.Resources.Grad_niebieski_Jasny31
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(175, 199)
        Me.Controls.Add(Me.Button_Zamknij)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximumSize = New System.Drawing.Size(175, 199)
        Me.MinimumSize = New System.Drawing.Size(175, 199)
        Me.Name = "JK_Form_Kalendarz"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "JK_Form_Kalendarz"
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents Button_Zamknij As Button
    Private WithEvents Button_OK As Button
    Friend WithEvents MonthCalendar1 As MonthCalendar
End Class
