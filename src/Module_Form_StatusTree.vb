Imports System.Data.SqlClient

''' <summary>
''' The tree-style status window (JK_Form_StatusTree). Each message becomes a node placed by a
''' _TN_Poziom relative to the current node of JK_TreeView: Top_of_Top starts a new tree,
''' Top_of_current goes under the root of the current tree, Parent_of_current under the current
''' node's parent, Current_Node under the current node and Specific_Node under the node given by ID.
''' The messages of the run are kept in Form_StatusTree_Tabela and, with a database, in JK_StatusTree.
''' </summary>
Public Module Module_Form_StatusTree

    Public Form_StatusTree_Okno As JK_Form_StatusTree = Nothing

    ''' <summary>
    ''' The messages of this run in the layout of JK_StatusTree; StatusTree_Status holds the colour,
    ''' as JK_TreeView_Zmien writes it.
    ''' </summary>
    Public Form_StatusTree_Tabela As DataTable = Form_StatusTree_Nowa_Tabela()

    Private _Tabela_SQL_Sprawdzona As Boolean = False

    Private Function Form_StatusTree_Nowa_Tabela() As DataTable
        Dim _Tabela As New DataTable("JK_StatusTree")
        _Tabela.Columns.Add("StatusTree_ID", GetType(Integer))
        _Tabela.Columns.Add("StatusTree_ParentID", GetType(Integer))
        _Tabela.Columns.Add("StatusTree_Godzina", GetType(DateTime))
        _Tabela.Columns.Add("StatusTree_Komunikat", GetType(String))
        _Tabela.Columns.Add("StatusTree_Status", GetType(Integer))
        _Tabela.Columns.Add("StatusTree_Ikona", GetType(String))
        _Tabela.Columns.Add("StatusTree_Kolor", GetType(Integer))
        _Tabela.PrimaryKey = {_Tabela.Columns("StatusTree_ID")}
        Return _Tabela
    End Function

    ''' <summary>
    ''' Adds a message node and returns its ID. _Ukryj_Okno adds it without showing the window.
    ''' An error or warning colour (or green for success) is carried up to the ancestors named by
    ''' _Poziom_Statusu (Parent_of_current: the parent only; Top_of_current and Top_of_Top: up to the
    ''' root), but never over a stronger colour: red over orange over green.
    ''' </summary>
    Public Function Form_StatusTree_Opis_AddNew(_Status As _TN_Status, _Tekst As String, _Poziom As _TN_Poziom, _ID As Integer, _Ikona As _TN_Image, _Ukryj_Okno As Boolean, _Kolor As _Tlo, Optional _Poziom_Statusu As _TN_Poziom = _TN_Poziom.Current_Node) As Integer
        If Not IsNothing(Form_StatusTree_Okno) AndAlso Not Form_StatusTree_Okno.IsDisposed AndAlso Form_StatusTree_Okno.InvokeRequired Then
            Return CInt(Form_StatusTree_Okno.Invoke(Function() Form_StatusTree_Opis_AddNew(_Status, _Tekst, _Poziom, _ID, _Ikona, _Ukryj_Okno, _Kolor, _Poziom_Statusu)))
        End If
        Form_StatusTree_Okno_Przygotuj(_Ukryj_Okno)

        Dim _Parent_ID As Integer = If(_Poziom = _TN_Poziom.Top_of_Top, -1, Form_StatusTree_Wezel_ID(_Poziom, _ID))
        Dim _Nowe_ID As Integer = Form_StatusTree_Zapisz_Do_Tabeli_SQL(_Parent_ID, _Tekst, _Ikona, _Kolor)
        Form_StatusTree_Tabela.Rows.Add(_Nowe_ID, _Parent_ID, Now, _Tekst, CInt(_Kolor), _Ikona.ToString, CInt(_Kolor))

        If Form_StatusTree_Okno.Czy_Pokazac(_Kolor) Then
            JK_TreeView_Dodaj_TreeNode(False, Form_StatusTree_Okno.TreeView1, _Parent_ID, _Nowe_ID, _Tekst, _Status, _Kolor, _Ikona).EnsureVisible()
        End If
        ' Taken from the table, so a node hidden by the filter still becomes the current one.
        Form_StatusTree_Ustaw_Biezacy(_Nowe_ID)

        If _Poziom_Statusu = _TN_Poziom.Top_of_Top Or _Poziom_Statusu = _TN_Poziom.Top_of_current Or _Poziom_Statusu = _TN_Poziom.Parent_of_current Then
            Dim _Przodek_ID As Integer = _Parent_ID
            Do While _Przodek_ID <> -1
                Dim _Przodek As DataRow = Form_StatusTree_Tabela.Rows.Find(_Przodek_ID)
                If IsNothing(_Przodek) Then Exit Do
                If Form_StatusTree_Waga_Koloru(_Kolor) > Form_StatusTree_Waga_Koloru(CType(_Przodek("StatusTree_Kolor"), _Tlo)) Then
                    Form_StatusTree_Zmien_Wezel(_Przodek_ID, _Status, _Kolor, CType([Enum].Parse(GetType(_TN_Image), CStr(_Przodek("StatusTree_Ikona"))), _TN_Image), Nothing)
                End If
                If _Poziom_Statusu = _TN_Poziom.Parent_of_current Then Exit Do
                _Przodek_ID = CInt(_Przodek("StatusTree_ParentID"))
            Loop
            ' JK_TreeView_Zmien moves the current node; the new message stays the current one.
            JK_StatusTree_Current_ID = _Nowe_ID
        End If

        Return _Nowe_ID
    End Function

    ''' <summary>
    ''' Changes the node named by _Poziom (Top_of_Top is the root of the newest tree). _Tekst
    ''' Nothing keeps the text. The changed node becomes the current one.
    ''' </summary>
    Public Sub Form_StatusTree_Opis_Zmien(_Status As _TN_Status, _Tekst As String, _Poziom As _TN_Poziom, _ID As Integer, _Ikona As _TN_Image, _Ukryj_Okno As Boolean, _Kolor As _Tlo)
        If Not IsNothing(Form_StatusTree_Okno) AndAlso Not Form_StatusTree_Okno.IsDisposed AndAlso Form_StatusTree_Okno.InvokeRequired Then
            Form_StatusTree_Okno.Invoke(Sub() Form_StatusTree_Opis_Zmien(_Status, _Tekst, _Poziom, _ID, _Ikona, _Ukryj_Okno, _Kolor))
            Exit Sub
        End If
        Form_StatusTree_Okno_Przygotuj(_Ukryj_Okno)

        Dim _Wezel_ID As Integer = Form_StatusTree_Wezel_ID(_Poziom, _ID)
        If IsNothing(Form_StatusTree_Tabela.Rows.Find(_Wezel_ID)) Then Exit Sub

        Form_StatusTree_Zmien_Wezel(_Wezel_ID, _Status, _Kolor, _Ikona, _Tekst)
        Form_StatusTree_Ustaw_Biezacy(_Wezel_ID)
    End Sub

    Private Function Form_StatusTree_Wezel_ID(_Poziom As _TN_Poziom, _ID As Integer) As Integer
        Select Case _Poziom
            Case _TN_Poziom.Specific_Node : Return _ID
            Case _TN_Poziom.Top_of_current : Return _Top_of_current
            Case _TN_Poziom.Parent_of_current : Return _Parent_of_current
            Case _TN_Poziom.Top_of_Top : Return JK_StatusTree_Current_TOP_ID
            Case Else : Return JK_StatusTree_Current_ID
        End Select
    End Function

    Private Function Form_StatusTree_Waga_Koloru(_Kolor As _Tlo) As Integer
        Select Case _Kolor
            Case _Tlo.Czerwony : Return 3
            Case _Tlo.Pomaranczowy : Return 2
            Case _Tlo.Zielony : Return 1
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Sets the current-node pointers of JK_TreeView from the kept messages.
    ''' </summary>
    Private Sub Form_StatusTree_Ustaw_Biezacy(_Wezel_ID As Integer)
        Dim _Wiersz As DataRow = Form_StatusTree_Tabela.Rows.Find(_Wezel_ID)
        JK_StatusTree_Current_ID = _Wezel_ID
        _Current_Node = _Wezel_ID
        _Parent_of_current = CInt(_Wiersz("StatusTree_ParentID"))
        Do While CInt(_Wiersz("StatusTree_ParentID")) <> -1 AndAlso Not IsNothing(Form_StatusTree_Tabela.Rows.Find(CInt(_Wiersz("StatusTree_ParentID"))))
            _Wiersz = Form_StatusTree_Tabela.Rows.Find(CInt(_Wiersz("StatusTree_ParentID")))
        Loop
        _Top_of_current = CInt(_Wiersz("StatusTree_ID"))
        If _Parent_of_current = -1 Then JK_StatusTree_Current_TOP_ID = _Wezel_ID
    End Sub

    Private Sub Form_StatusTree_Zmien_Wezel(_Wezel_ID As Integer, _Status As _TN_Status, _Kolor As _Tlo, _Ikona As _TN_Image, _Tekst As String)
        Dim _Wiersz As DataRow = Form_StatusTree_Tabela.Rows.Find(_Wezel_ID)
        _Wiersz("StatusTree_Status") = CInt(_Kolor)
        _Wiersz("StatusTree_Kolor") = CInt(_Kolor)
        _Wiersz("StatusTree_Ikona") = _Ikona.ToString
        If Not IsNothing(_Tekst) Then _Wiersz("StatusTree_Komunikat") = _Tekst

        ' Updates the node and its JK_StatusTree row; a node hidden by the filter is not in the tree.
        JK_TreeView_Zmien(Form_StatusTree_Okno.TreeView1, _Wezel_ID, _Status, _Kolor, _Ikona, _Tekst)
    End Sub

    ''' <summary>
    ''' Stores the message in JK_StatusTree and returns the ID the database gave it. Without an
    ''' open database the next free (negative) number of this run is used.
    ''' </summary>
    Private Function Form_StatusTree_Zapisz_Do_Tabeli_SQL(_Parent_ID As Integer, _Tekst As String, _Ikona As _TN_Image, _Kolor As _Tlo) As Integer
        If _Czy_Jest_SQL AndAlso Not IsNothing(Connection_Baza) AndAlso Connection_Baza.State = ConnectionState.Open Then
            If Not _Tabela_SQL_Sprawdzona Then
                Tabeal_Satus_Tree()
                _Tabela_SQL_Sprawdzona = True
            End If
            Try
                Using _Polecenie As New SqlCommand("INSERT INTO dbo.JK_StatusTree (StatusTree_Aplikacja, StatusTree_Stanowisko, StatusTree_ParentID, StatusTree_Godzina, StatusTree_Komunikat, StatusTree_Status, StatusTree_Ikona, StatusTree_Kolor) VALUES (@Aplikacja, @Stanowisko, @ParentID, @Godzina, @Komunikat, @Status, @Ikona, @Kolor); SELECT CAST(SCOPE_IDENTITY() AS int)", Connection_Baza)
                    _Polecenie.Parameters.AddWithValue("@Aplikacja", My.Application.Info.AssemblyName.Trim)
                    _Polecenie.Parameters.AddWithValue("@Stanowisko", My.Computer.Name.Trim)
                    _Polecenie.Parameters.AddWithValue("@ParentID", _Parent_ID)
                    _Polecenie.Parameters.AddWithValue("@Godzina", Now)
                    _Polecenie.Parameters.AddWithValue("@Komunikat", If(_Tekst, ""))
                    _Polecenie.Parameters.AddWithValue("@Status", CInt(_Kolor))
                    _Polecenie.Parameters.AddWithValue("@Ikona", _Ikona.ToString)
                    _Polecenie.Parameters.AddWithValue("@Kolor", CInt(_Kolor))
                    Return CInt(_Polecenie.ExecuteScalar())
                End Using
            Catch ex As Exception
                ' Not reported through the error handling, which writes to this window again; the
                ' message keeps a number of this run instead.
            End Try
        End If
        ' Below zero, so the database's numbers never repeat it (-1 means no node).
        If Form_StatusTree_Tabela.Rows.Count = 0 Then Return -2
        Return Math.Min(CInt(Form_StatusTree_Tabela.Compute("MIN(StatusTree_ID)", "")), -1) - 1
    End Function

    ''' <summary>
    ''' Makes the window on first use, and again after the user closed it (with the messages kept
    ''' so far), and shows it unless asked not to.
    ''' </summary>
    Private Sub Form_StatusTree_Okno_Przygotuj(_Ukryj_Okno As Boolean)
        If IsNothing(Form_StatusTree_Okno) OrElse Form_StatusTree_Okno.IsDisposed Then
            Form_StatusTree_Ustaw_Ikony()
            Form_StatusTree_Okno = New JK_Form_StatusTree
            If Form_StatusTree_Tabela.Rows.Count > 0 Then Form_StatusTree_Okno.Wczytaj_Wezly()
        End If
        If Not _Ukryj_Okno AndAlso Not Form_StatusTree_Okno.Visible Then Form_StatusTree_Okno.Show()
    End Sub

    ''' <summary>
    ''' Fills JK_StatusTree_ImageList in the order of _TN_Image, keyed by the names, so an image
    ''' index equals the enum value (JK_TreeView_Zmien relies on 20 being Uwaga).
    ''' </summary>
    Private Sub Form_StatusTree_Ustaw_Ikony()
        If JK_StatusTree_ImageList.Images.Count > 0 Then Exit Sub
        JK_StatusTree_ImageList.ColorDepth = ColorDepth.Depth32Bit
        JK_StatusTree_ImageList.ImageSize = New Size(16, 16)
        Dim _Ikony As Image() = {My.Resources.Puste_16x16, My.Resources.OK_16x16, My.Resources.DRUKUJ_16x16, My.Resources.DZWONEK_16x16,
                                 My.Resources.KLODKA_32X32, My.Resources.KLUCZE_win_16X16, My.Resources.koperta_zamknieta_16x16x32bit, My.Resources.KOSZ16x16,
                                 My.Resources.LUPA_16x16, My.Resources.Piorun_16x16, My.Resources.PLUS_16x16, My.Resources.BAZA_ZAPISZ_16x16,
                                 My.Resources.FLAGA_ZIELONA_16x16, My.Resources.FLAGA_CZERWONA_16x16, My.Resources.STOPY_16x16, My.Resources.STOPY2_16x16,
                                 My.Resources.Pytanie_Czerwone_16x16, My.Resources.ICO_Info_16x16x32bit, My.Resources.META_ZIELONA_16x16, My.Resources.META_CZERWONA_16x16,
                                 My.Resources.Uwaga_16x16, My.Resources.Pieniadze_16x16}
        Dim _Nazwy As String() = [Enum].GetNames(GetType(_TN_Image))
        For i As Integer = 0 To _Nazwy.Length - 1
            JK_StatusTree_ImageList.Images.Add(_Nazwy(i), _Ikony(i))
        Next
    End Sub

End Module
