''' <summary>
''' Tree-style status window: every message is a node under the message it follows from (see
''' Module_Form_StatusTree). The radio buttons show all nodes, only errors (red) or only warnings
''' (orange).
''' </summary>
Public Class JK_Form_StatusTree

    Private Sub JK_Form_StatusTree_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = JK_Ikona_Programu
        TSSL_ZaplacZaAplikacje.Visible = False
        TSB_Konfig.Visible = False
        TreeView1.ImageList = JK_StatusTree_ImageList
    End Sub

    Private Sub RB_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Wszystko.CheckedChanged, RB_Bledy.CheckedChanged, RB_Ostrzezenia.CheckedChanged
        ' Both the unchecked and the checked button raise the event; the tree is rebuilt once.
        If CType(sender, RadioButton).Checked Then Wczytaj_Wezly()
    End Sub

    ''' <summary>
    ''' Whether a node of this colour is shown under the chosen filter.
    ''' </summary>
    Public Function Czy_Pokazac(_Kolor As _Tlo) As Boolean
        Return RB_Wszystko.Checked Or (RB_Bledy.Checked And _Kolor = _Tlo.Czerwony) Or (RB_Ostrzezenia.Checked And _Kolor = _Tlo.Pomaranczowy)
    End Function

    ''' <summary>
    ''' Rebuilds the tree from the messages kept in Form_StatusTree_Tabela that pass the filter. A
    ''' node whose parent is filtered out stands at the root. The current-node pointers of
    ''' JK_TreeView are kept, so later messages still go where they belong.
    ''' </summary>
    Public Sub Wczytaj_Wezly()
        Dim _Pokazane As DataTable = Form_StatusTree_Tabela.Clone
        For Each _Wiersz As DataRow In Form_StatusTree_Tabela.Rows
            If Czy_Pokazac(CType(_Wiersz("StatusTree_Status"), _Tlo)) Then _Pokazane.ImportRow(_Wiersz)
        Next

        Dim _Current_ID As Integer = JK_StatusTree_Current_ID
        Dim _Current_TOP_ID As Integer = JK_StatusTree_Current_TOP_ID
        Dim _Top As Integer = _Top_of_current
        Dim _Parent As Integer = _Parent_of_current
        Dim _Current As Integer = _Current_Node

        JK_TreeView_Wczytaj_From_DataTable(TreeView1, _Pokazane)
        TreeView1.ExpandAll()

        JK_StatusTree_Current_ID = _Current_ID
        JK_StatusTree_Current_TOP_ID = _Current_TOP_ID
        _Top_of_current = _Top
        _Parent_of_current = _Parent
        _Current_Node = _Current
    End Sub

End Class
