''' <summary>
''' Pick-one dialog. The caller adds items, shows it, and reads the choice from ListBox after a
''' DialogResult of OK.
''' </summary>
Public Class JK_Form_ListBox

    Public Form_Text As String = ""
    Public Pokaz_Przycisk_OK As Boolean = True

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' The default title label and bottom strip are hidden. A stretching label takes the title
        ' label's place in SS_Gorny.
        SS_Dolny.Visible = False
        TSSLabel_NazwaOkna.Visible = False
        Dim tss As New ToolStripStatusLabel
        tss.Name = "TSS_Form_Text"
        ' Form_Text is still "" here. The real caption is applied in Load, so it must be set
        ' before the form is shown.
        tss.Text = Form_Text

        tss.TextAlign = ContentAlignment.MiddleCenter
        tss.Spring = True

        AddHandler tss.MouseDown, AddressOf TSSLabel_MouseDown
        SS_Gorny.Items.Insert(SS_Gorny.Items.IndexOfKey(TSSLabel_NazwaOkna.Name), tss)

        TSSL_Minimize.Visible = False
        TSSL_Maximize.Visible = False
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The ListBox shows each item through its ToString.
    ''' </summary>
    Public Sub Item_Add(_Item As Object)

        ListBox.Items.Add(_Item)

    End Sub

    Public Function Items_Count() As Integer
        Return ListBox.Items.Count
    End Function
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Closing by Escape or the window's close label gives Cancel; OK set by the button or a
        ' double click stays.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub JK_Form_ListBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If Form_Text.Trim <> "" Then
            SS_Gorny.Items("TSS_Form_Text").Text = Form_Text
        End If

        ' Pokaz_Przycisk_OK is read only here, so changing it after the form loads has no effect.
        Button_OK.Visible = Pokaz_Przycisk_OK

    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub


    Private Sub ListBox_KeyDown(sender As Object, e As KeyEventArgs) Handles ListBox.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub
    Private Sub ListBox_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListBox.MouseDoubleClick

        ' Double-clicking empty space with nothing selected does not close the dialog.
        If ListBox.SelectedIndex > -1 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub ListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox.SelectedIndexChanged
        ' The designer starts Button_OK disabled; like the double click, it needs a selected item.
        Button_OK.Enabled = ListBox.SelectedIndex > -1
    End Sub

End Class
