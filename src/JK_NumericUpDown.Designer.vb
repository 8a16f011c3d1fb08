<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JK_NumericUpDown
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

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JK_NumericUpDown))
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Button_Minus = New System.Windows.Forms.Button()
        Me.Button_Plus = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown1.DecimalPlaces = 2
        Me.NumericUpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(27, 2)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(118, 18)
        Me.NumericUpDown1.TabIndex = 0
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button_Minus
        '
        Me.Button_Minus.BackgroundImage = CType(resources.GetObject("Button_Minus.BackgroundImage"), System.Drawing.Image)
        Me.Button_Minus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Minus.FlatAppearance.BorderSize = 0
        Me.Button_Minus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Minus.Image = CType(resources.GetObject("Button_Minus.Image"), System.Drawing.Image)
        Me.Button_Minus.Location = New System.Drawing.Point(1, 1)
        Me.Button_Minus.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Minus.Name = "Button_Minus"
        Me.Button_Minus.Size = New System.Drawing.Size(26, 23)
        Me.Button_Minus.TabIndex = 3
        Me.Button_Minus.TabStop = False
        Me.Button_Minus.UseVisualStyleBackColor = True
        '
        'Button_Plus
        '
        Me.Button_Plus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Plus.BackgroundImage = CType(resources.GetObject("Button_Plus.BackgroundImage"), System.Drawing.Image)
        Me.Button_Plus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Plus.FlatAppearance.BorderSize = 0
        Me.Button_Plus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Plus.Image = CType(resources.GetObject("Button_Plus.Image"), System.Drawing.Image)
        Me.Button_Plus.Location = New System.Drawing.Point(135, 1)
        Me.Button_Plus.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Plus.Name = "Button_Plus"
        Me.Button_Plus.Size = New System.Drawing.Size(26, 23)
        Me.Button_Plus.TabIndex = 2
        Me.Button_Plus.TabStop = False
        Me.Button_Plus.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(68, 3)
        Me.Button1.Margin = New System.Windows.Forms.Padding(0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(26, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.TabStop = False
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'JK_NumericUpDown
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button_Minus)
        Me.Controls.Add(Me.Button_Plus)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Name = "JK_NumericUpDown"
        Me.Size = New System.Drawing.Size(163, 25)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Private WithEvents Button_Minus As System.Windows.Forms.Button
    Private WithEvents Button_Plus As System.Windows.Forms.Button
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents Timer1 As System.Windows.Forms.Timer

End Class
