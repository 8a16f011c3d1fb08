''' <summary>
''' Lets the user pick one tree node and reports it through Wynik, which holds the node's text and
''' its Name as an integer, or ID -1 with empty text when nothing is selected. The caller sets
''' Form_Text and Pokaz_Przycisk_OK before the form loads, fills the tree, shows the form and then
''' reads Wynik. DialogResult stays Cancel unless the OK button is pressed.
''' </summary>
Public Class JK_Form_TreeView
    '
    Public Form_Text As String = ""
    Public Pokaz_Przycisk_OK As Boolean = False
    '
    Private _Load As Boolean = True
    '
    Public Wynik As _Node_Class = New _Node_Class With {._ID = -1, ._Tekst = ""}
    '
    Public Structure _Node_Class
        Dim _Tekst As String
        Dim _ID As Integer
    End Structure
    '
    Private Sub JK_Form_TreeView_FormClosing(ByVal sender As Object,
                                                  ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                  Handles Me.FormClosing
    End Sub
    Public Sub New()

        InitializeComponent()
        SS_Dolny.Visible = False
        TSSLabel_NazwaOkna.Visible = False
        Dim _Text As New ToolStripStatusLabel
        _Text.Name = "TSS_Form_Text"
        ' Form_Text is still empty here because the caller cannot assign it before the constructor
        ' runs; Me_Load copies it into this label later.
        _Text.Text = Me.Form_Text
        _Text.TextAlign = ContentAlignment.MiddleCenter
        _Text.Spring = True
        AddHandler _Text.MouseDown, AddressOf TSSLabel_MouseDown
        ' Inserting at the index of the hidden name label puts the caption in that label's place
        ' in the upper strip.
        Me.SS_Gorny.Items.Insert(Me.SS_Gorny.Items.IndexOfKey(Me.TSSLabel_NazwaOkna.Name), _Text)
        TSSL_Minimize.Visible = False
        TSSL_Maximize.Visible = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        '
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not Me.Form_Text.Trim = "" Then
            Me.SS_Gorny.Items.Item("TSS_Form_Text").Text = Me.Form_Text
        End If
        Me.Button_OK.Visible = Me.Pokaz_Przycisk_OK
        Me._Load = False
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click

        If Not IsNothing(Me.TreeView1.SelectedNode) Then
            ' The node's Name must hold an integer string, because CType throws when it cannot
            ' convert; a Name of "12" gives ID 12.
            Me.Wynik = New _Node_Class With {._ID = CType(Me.TreeView1.SelectedNode.Name, Integer), ._Tekst = Me.TreeView1.SelectedNode.Text}
        Else
            Me.Wynik = New _Node_Class With {._ID = -1, ._Tekst = ""}
        End If

        ' Setting DialogResult closes a modally shown form with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Public Sub Nodes_Clear()
        Me.TreeView1.Nodes.Clear()
    End Sub
    Public Sub Node_Add(_Node_Parent As TreeNode, _Tekst As String, _ID As String, _Checked As Boolean)
        ' _ID becomes the new child's key (Name), which the selection handlers later convert to
        ' the integer ID.
        _Node_Parent.Nodes.Add(_ID, _Tekst)
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        If Not IsNothing(Me.TreeView1.SelectedNode) Then
            Me.Wynik = New _Node_Class With {._ID = CType(Me.TreeView1.SelectedNode.Name, Integer), ._Tekst = Me.TreeView1.SelectedNode.Text}
        Else
            Me.Wynik = New _Node_Class With {._ID = -1, ._Tekst = ""}
        End If
    End Sub
End Class
