''' <summary>
''' Shows status messages as a WinForms TreeView whose nodes are keyed by integer IDs, stored as
''' each node's Name, and mirrors changes into the SQL table dbo.JK_StatusTree.
''' JK_TreeView_Dodaj_TreeNode attaches a node under a parent found by ID, then records where it
''' landed in the module-level ID fields. Those fields steer the next add when it asks to nest under
''' the current node. JK_TreeView_Zmien restyles an existing node, optionally filtered by the status
''' form's radio buttons, and writes the change to the table. The loader rebuilds the whole tree
''' from a DataTable through the add function, and Tabeal_Satus_Tree creates the table and its
''' columns.
''' </summary>
Public Module JK_TreeView

    ''' <summary>
    ''' Shared by every node; icons are found by key name, so the list must hold images keyed
    ''' exactly as the _TN_Image member names before nodes are styled, or IndexOfKey gives -1.
    ''' </summary>
    Public JK_StatusTree_ImageList As New ImageList

    ''' <summary>
    ''' ID of the node most recently added, or updated with SQL on; -1 until then. When a caller
    ''' passes _Czy_do_Current = True, the next node nests under this ID.
    ''' </summary>
    Public JK_StatusTree_Current_ID As Integer = -1
    ''' <summary>
    ''' Changes only when a node is added with parent ID -1, not when a node falls back to the root
    ''' because its parent was not found.
    ''' </summary>
    Public JK_StatusTree_Current_TOP_ID As Integer = -1
    ''' <summary>
    ''' These three are refreshed on every add and describe only the node just added.
    ''' </summary>
    Public _Top_of_current As Integer = -1
    Public _Parent_of_current As Integer = -1
    Public _Current_Node As Integer = -1

    Public Enum _TN_Status
        Normalny
        Blad
        Ostrzezenie
    End Enum

    Public Enum _TN_Poziom
        Top_of_Top
        Specific_Node
        Top_of_current
        Parent_of_current
        Current_Node
    End Enum

    ''' <summary>
    ''' Builds a node named by its ID, styles it, attaches it, updates the module ID fields and
    ''' returns it. Parent ID -1 puts it at the root. Otherwise the whole tree is searched by name,
    ''' and with duplicate IDs the first match wins.
    ''' </summary>
    Public Function JK_TreeView_Dodaj_TreeNode(_Czy_do_Current As Boolean, ByRef _TreeView As TreeView, _TreeNode_Parent_ID As Integer, _TreeNode_ID As Integer, _Tekst As String, _Status As _TN_Status, _Kolor As _Tlo, _Ikona As _TN_Image) As TreeNode

        JK_Czy_Demo_DLL("JK_TreeView_Dodaj")

        Dim pom_Node As New TreeNode
        pom_Node.Name = _TreeNode_ID.ToString

        JK_TreeView_UstawNode(pom_Node, _Kolor, _Ikona, _Tekst)

        If _TreeNode_Parent_ID = -1 Then

            _TreeView.Nodes.Add(pom_Node)
            JK_StatusTree_Current_TOP_ID = _TreeNode_ID

        Else

            ' Example: with _Czy_do_Current = True and JK_StatusTree_Current_ID = 7, the node goes
            ' under node "7" whatever _TreeNode_Parent_ID says.
            Dim pom_Node_szukany As TreeNode = _TreeView.Nodes.Find(IIf(_Czy_do_Current, JK_StatusTree_Current_ID.ToString, _TreeNode_Parent_ID.ToString), True).FirstOrDefault
            If Not IsNothing(pom_Node_szukany) Then
                pom_Node_szukany.Nodes.Add(pom_Node)
            Else
                ' A parent ID with no matching node yields a root node instead of an error.
                _TreeView.Nodes.Add(pom_Node)
            End If

        End If

        JK_StatusTree_Current_ID = _TreeNode_ID

        ' Climbs Parent links to the root. For node 12 under 5 under 1, the fields become
        ' _Top_of_current = 1, _Parent_of_current = 5 and _Current_Node = 12.
        Dim pom_Node_Top As TreeNode = pom_Node
        Do
            If IsNothing(pom_Node_Top.Parent) Then
                Exit Do
            Else
                pom_Node_Top = pom_Node_Top.Parent
            End If
        Loop
        ' Converting Name back to Integer works because every node added here is named from an
        ' integer ID.
        _Top_of_current = CType(pom_Node_Top.Name, Integer)

        If Not IsNothing(pom_Node.Parent) Then
            _Parent_of_current = CType(pom_Node.Parent.Name, Integer)
        Else
            _Parent_of_current = -1
        End If

        _Current_Node = CType(pom_Node.Name, Integer)

        Return pom_Node

    End Function

    ''' <summary>
    ''' Finds the node by ID and does nothing at all, not even the table update, when it is missing.
    ''' The defaults keep the existing text, a white background and the Puste icon.
    ''' </summary>
    Public Sub JK_TreeView_Zmien(ByRef _TreeView As TreeView, _TreeNode_ID As Integer, _Status As _TN_Status, Optional _Kolor As _Tlo = _Tlo.Bialy, Optional _Ikona As _TN_Image = _TN_Image.Puste, Optional _Tekst As String = Nothing)

        JK_Czy_Demo_DLL("JK_TreeView_Zmien")

        Dim pom_Node = _TreeView.Nodes.Find(_TreeNode_ID.ToString, True).FirstOrDefault
        If IsNothing(pom_Node) Then Exit Sub

        ' A node whose image index is already 20 keeps the Uwaga icon, overriding whatever icon
        ' the caller asked for.
        If pom_Node.ImageIndex = 20 And _Ikona <> _TN_Image.Uwaga Then _Ikona = _TN_Image.Uwaga

        If TypeOf _TreeView.TopLevelControl Is JK_Form_StatusTree Then

            Dim pom_Form As JK_Form_StatusTree = CType(_TreeView.TopLevelControl, JK_Form_StatusTree)
            ' RB_Wszystko restyles any node; RB_Ostrzezenia only when the new colour is
            ' Pomaranczowy; RB_Bledy only when it is Czerwony. A filtered-out change still reaches
            ' the table below.
            If (pom_Form.RB_Ostrzezenia.Checked And _Kolor = _Tlo.Pomaranczowy) Or (pom_Form.RB_Bledy.Checked And _Kolor = _Tlo.Czerwony) Or (pom_Form.RB_Wszystko.Checked) Then JK_TreeView_UstawNode(pom_Node, _Kolor, _Ikona, _Tekst)

        Else

            JK_TreeView_UstawNode(pom_Node, _Kolor, _Ikona, _Tekst)

        End If

        If _Czy_Jest_SQL Then

            ' Makes the updated node the target for the next add that uses _Czy_do_Current.
            JK_StatusTree_Current_ID = _TreeNode_ID
            ' The time is stored as HH:mm:ss. The message is written only when text is given, with
            ' single quotes doubled. The status column gets the colour's numeric enum value and
            ' the icon column gets the enum name. The row is matched by ID, assembly name and
            ' computer name, so each application and workstation pair keeps its own rows.
            Tabela_WykonajPolecenie("update dbo.JK_StatusTree set StatusTree_Godzina = '" & Format(Now, "HH:mm:ss") & "'" & IIf(Not IsNothing(_Tekst), " , StatusTree_Komunikat = '" & Replace(_Tekst, "'", "''") & "'", "") & " , StatusTree_Status = " & _Kolor & IIf(Not IsNothing(_Ikona), " , StatusTree_Ikona = '" & _Ikona.ToString & "'", "") & " where StatusTree_ID = " & _TreeNode_ID & " and StatusTree_Aplikacja = '" & My.Application.Info.AssemblyName.Trim & "' and StatusTree_Stanowisko = '" & My.Computer.Name.Trim & "'", False, 0)

        Else
            ' Without SQL the node is still restyled on screen, but nothing is stored.
            JK_Stop("Form_StatusTree_Dodaj_Opis_wew (no SQL)")
        End If
    End Sub

    ''' <summary>
    ''' Given text becomes "[HH:mm:ss] text", for example "Start" at 14:05:09 becomes "[14:05:09]
    ''' Start". Colours not listed leave BackColor as it was.
    ''' </summary>
    Private Sub JK_TreeView_UstawNode(ByRef pom_Node As TreeNode, Optional _Kolor As _Tlo = _Tlo.Bialy, Optional _Ikona As _TN_Image = _TN_Image.Puste, Optional _Tekst As String = Nothing)

        If Not IsNothing(_Tekst) Then pom_Node.Text = "[" & Format(Now, "HH:mm:ss") & "] " & _Tekst

        Select Case _Kolor
            Case _Tlo.Zielony : pom_Node.BackColor = Color.YellowGreen
            Case _Tlo.Niebieski : pom_Node.BackColor = Color.LightBlue
            Case _Tlo.Rozowy : pom_Node.BackColor = Color.Plum
            Case _Tlo.Szary : pom_Node.BackColor = Color.LightGray
            Case _Tlo.Czerwony : pom_Node.BackColor = Color.OrangeRed
            Case _Tlo.Pomaranczowy : pom_Node.BackColor = Color.Orange
            Case _Tlo.Bialy : pom_Node.BackColor = Color.White
        End Select

        If Not IsNothing(_Ikona) Then

            ' The selected image uses the same key as the normal image, so the icon does not
            ' change when the node is selected.
            Select Case _Ikona
                Case _TN_Image.Drukowanie : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Drukowanie") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Drukowanie")
                Case _TN_Image.Dzwonek : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Dzwonek") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Dzwonek")
                Case _TN_Image.Flaga_Czerwona : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Flaga_Czerwona") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Flaga_Czerwona")
                Case _TN_Image.Flaga_Zielona : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Flaga_Zielona") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Flaga_Zielona")
                Case _TN_Image.Klodka : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Klodka") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Klodka")
                Case _TN_Image.Klucze : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Klucze") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Klucze")
                Case _TN_Image.Koperta : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Koperta") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Koperta")
                Case _TN_Image.Kosz : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Kosz") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Kosz")
                Case _TN_Image.Lupa : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Lupa") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Lupa")
                Case _TN_Image.Meta_Czerwona : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Meta_Czerwona") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Meta_Czerwona")
                Case _TN_Image.Meta_Zielona : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Meta_Zielona") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Meta_Zielona")
                Case _TN_Image.OK : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("OK") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("OK")
                Case _TN_Image.Piorun : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Piorun") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Piorun")
                Case _TN_Image.Plus : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Plus") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Plus")
                Case _TN_Image.Pytanie : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Pytanie") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Pytanie")
                Case _TN_Image.Stopy1 : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Stopy1") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Stopy1")
                Case _TN_Image.Stopy2 : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Stopy2") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Stopy2")
                Case _TN_Image.Uwaga : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Uwaga") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Uwaga")
                Case _TN_Image.Zapisz : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Zapisz") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Zapisz")
                Case _TN_Image.Informacja : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Informacja") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Informacja")
                Case _TN_Image.Puste : pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Puste") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Puste")
            End Select
        Else
            pom_Node.ImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Puste") : pom_Node.SelectedImageIndex = JK_StatusTree_ImageList.Images.IndexOfKey("Puste")
        End If

    End Sub


    ''' <summary>
    ''' Clears the tree and re-adds every row in table order, returning the row count. A parent row
    ''' must come before its children, or each child lands at the root because its parent is not yet
    ''' in the tree. The status column drives both the status and the colour arguments.
    ''' </summary>
    Public Function JK_TreeView_Wczytaj_From_DataTable(ByRef _TreeView As TreeView, _Tab As DataTable, Optional _pole_Parent_ID As String = "StatusTree_ParentID", Optional _pole_ID As String = "StatusTree_ID", Optional _pole_Tekst As String = "StatusTree_Komunikat", Optional _pole_Status As String = "StatusTree_Status", Optional _pole_Godzina As String = "StatusTree_Godzina", Optional _pole_Ikona As String = "StatusTree_Ikona", Optional _pole_Kolor As String = "StatusTree_Kolor") As Integer

        JK_Czy_Demo_DLL("JK_TreeView_Wczytaj")

        JK_Stop("JK_TreeView_Wczytaj_From_DataTable")

        ' Suspends redrawing while many nodes are added; EndUpdate below resumes it.
        _TreeView.BeginUpdate()

        Dim Liczba_wpisow As Integer = 0

        _TreeView.Nodes.Clear()
        For Each _Row As DataRow In _Tab.Rows

            Dim _Ikona As _TN_Image
            ' Icon text that matches no key, including an empty value, falls back to Puste.
            Select Case _Row.Item(_pole_Ikona)
                Case "Drukowanie" : _Ikona = _TN_Image.Drukowanie
                Case "Dzwonek" : _Ikona = _TN_Image.Dzwonek
                Case "Flaga_Czerwona" : _Ikona = _TN_Image.Flaga_Czerwona
                Case "Flaga_Zielona" : _Ikona = _TN_Image.Flaga_Zielona
                Case "Klodka" : _Ikona = _TN_Image.Klodka
                Case "Klucze" : _Ikona = _TN_Image.Klucze
                Case "Koperta" : _Ikona = _TN_Image.Koperta
                Case "Kosz" : _Ikona = _TN_Image.Kosz
                Case "Lupa" : _Ikona = _TN_Image.Lupa
                Case "Meta_Czerwona" : _Ikona = _TN_Image.Meta_Czerwona
                Case "Meta_Zielona" : _Ikona = _TN_Image.Meta_Zielona
                Case "OK" : _Ikona = _TN_Image.OK
                Case "Piorun" : _Ikona = _TN_Image.Piorun
                Case "Plus" : _Ikona = _TN_Image.Plus
                Case "Pytanie" : _Ikona = _TN_Image.Pytanie
                Case "Stopy1" : _Ikona = _TN_Image.Stopy1
                Case "Stopy2" : _Ikona = _TN_Image.Stopy2
                Case "Uwaga" : _Ikona = _TN_Image.Uwaga
                Case "Zapisz" : _Ikona = _TN_Image.Zapisz
                Case "Puste" : _Ikona = _TN_Image.Puste
                Case "Informacja" : _Ikona = _TN_Image.Informacja

                Case Else : _Ikona = _TN_Image.Puste
            End Select

            ' A DBNull in the ID or parent column makes the Integer cast throw and stops the load.
            ' After the loop, the module ID fields describe the last row.
            JK_TreeView_Dodaj_TreeNode(False, _TreeView, CType(_Row.Item(_pole_Parent_ID), Integer), CType(_Row.Item(_pole_ID), Integer), CType(_Row.Item(_pole_Tekst), String), CType(_Row.Item(_pole_Status), _TN_Status), CType(_Row.Item(_pole_Status), _Tlo), _Ikona)
            Liczba_wpisow += 1

        Next

        _TreeView.EndUpdate()
        Return Liczba_wpisow
    End Function

    ''' <summary>
    ''' Creates JK_StatusTree keyed on StatusTree_ID if it is absent, then adds each missing column
    ''' the update and loader use. It gives up only when creating the table reports Blad_Dodawania.
    ''' </summary>
    Public Sub Tabeal_Satus_Tree()
        If Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_StatusTree", "StatusTree_ID") = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then Exit Sub
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_StatusTree", "StatusTree_Aplikacja", "[nvarchar](50)", False, "")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_StatusTree", "StatusTree_Stanowisko", "[nvarchar](250)", False, "")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_StatusTree", "StatusTree_ParentID", "[int]", False, "")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_StatusTree", "StatusTree_Godzina", "[datetime]", False, "")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_StatusTree", "StatusTree_Komunikat", "[nvarchar](max)", False, "")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_StatusTree", "StatusTree_Status", "[int]", False, "")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_StatusTree", "StatusTree_Ikona", "[nvarchar](50)", False, "")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_StatusTree", "StatusTree_Kolor", "[int]", False, "")
    End Sub

End Module
