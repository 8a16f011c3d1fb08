' Builds and serves a shared tree of KSeF field descriptions used as tooltip help.
' DGV_ToolTipText_Schema_Dekoduj reads an XSD file, strips the "xsd:" prefixes, keeps the whole
' text in dokXML_caly, and walks the Faktura element recursively into JK_Schema_Node_Class nodes.
' Named types are expanded inline by looking them up in dokXML_caly, so that document must be
' loaded before the walk. The node tree is then copied into Help_TreeNode_Class nodes under a
' freshly created DGV_ToolTipText_Schema root, which DGV_ToolTipText_Schema_Oddaj_By_path searches
' by Name. A separate function builds or extends the AdditionalDescriptions array in a KSeF values
' JSON string.
Imports System.IO
Imports System.Xml

Public Module JK_KSeF_Module

    ''' <summary>
    ''' Shared root of the help tree with Name "OPISY". Dekoduj replaces this object with a new one,
    ''' so nodes added here beforehand are dropped.
    ''' </summary>
    Public DGV_ToolTipText_Schema As New JK_Struktury.Help_TreeNode_Class With {.Poziom = 0, _
                                                              .Name = "Opisy".Trim.ToUpper, _
                                                              .Text = "Opisy KSeF", _
                                                              .Opis = "Opisy kolumn formatu KSeF"}

    '------------------------------
    Public Function Jeszcze_NIE_GOTOWE_JK_KSeF_Dodaj_Atrybuty_Pozycji_Do_KSeFWartosci(ByVal Klucz As String, ByVal Wartosc As String, ByVal KSeFWartosci As String) As String
        If KSeFWartosci.Trim = "" Then
            KSeFWartosci += "{"
            KSeFWartosci += "  ""Contracts"": null,"
            KSeFWartosci += "  ""Orders"": null,"
            KSeFWartosci += "  ""BatchNumbers"": null,"
            KSeFWartosci += "  ""ContractualExchangeRate"": null,"
            KSeFWartosci += "  ""Transports"": null,"
            KSeFWartosci += "  ""DeliveryTerms"": null,"
            KSeFWartosci += "  ""IntermediaryEntity"": null,"
            KSeFWartosci += "  ""AdditionalDescriptions"": ["
            KSeFWartosci += "    {"
            KSeFWartosci += "      ""Key"": """ & JsonTekst(Klucz) & ""","
            KSeFWartosci += "      ""Value"": """ & JsonTekst(Wartosc) & """"
            KSeFWartosci += "    }"
            KSeFWartosci += "  ],"
            KSeFWartosci += "  ""SelfDrivenExport"": null"
            KSeFWartosci += "}"
            Return KSeFWartosci
        End If
        If InStr(KSeFWartosci.ToUpper, """AdditionalDescriptions""".ToUpper) > 0 Then
            'ok
            ' Dodaj tylko jeden nowy element ta wersja nie wymaga dalszych modyfikacji
            Dim Template_json = "Informacja"
            Dim Template_value = "Zażółć gęślą jaźń ""test"""

            Dim JK_KSeF_Dodaj_Atrybuty_Pozycji_Do_KSeFWartosci As New FenmeRia.JK_KSeF_Dodaj_Atrybuty_Pozycji_Do_KSeFWartosci_Class
            ' The key is passed with its quotes, so the scanner matches the member name itself and
            ' not a value that merely contains the word.
            KSeFWartosci = JK_KSeF_Dodaj_Atrybuty_Pozycji_Do_KSeFWartosci.Jeszcze_NIE_GOTOWE_AddDescriptionSecure(KSeFWartosci, """AdditionalDescriptions""", Klucz, Wartosc)
            Return KSeFWartosci
        Else
            'dodatkowa linia wymusza dodanie kolejnego elementu do tablicy
            Dim ksef_wartosciTMP = Mid(KSeFWartosci, 1, Math.Max(0, InStrRev(KSeFWartosci, "}") - 1)).TrimEnd()
            ' A comma is needed only when the object already has a member; for "{}" the prefix is
            ' "{" and none is added.
            If Not ksef_wartosciTMP.EndsWith("{") Then ksef_wartosciTMP += ","

            ksef_wartosciTMP += "  ""AdditionalDescriptions"": ["

            ksef_wartosciTMP += "    {"
            ksef_wartosciTMP += "      ""Key"": """ & JsonTekst(Klucz) & ""","
            ksef_wartosciTMP += "      ""Value"": """ & JsonTekst(Wartosc) & """"

            ksef_wartosciTMP += "    }"
            ksef_wartosciTMP += "  ]"
            ksef_wartosciTMP += "}"

            KSeFWartosci = ksef_wartosciTMP
            Return KSeFWartosci
        End If
    End Function

    Private Function JsonTekst(ByVal s As String) As String
        ' Same escaping as the class's JsonEscape, except that Nothing becomes "" through If(s,
        ' "").
        Return If(s, "").Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(vbTab, "\t")
    End Function

    '------------------------------
    Public Sub DGV_ToolTipText_Schema_AddNew(ByVal _path As String, ByVal _name As String, ByVal _opis As String, Optional ByRef _pHelp_TreeNode As JK_Struktury.Help_TreeNode_Class = Nothing)

        If IsNothing(_pHelp_TreeNode) Then
            _pHelp_TreeNode = DGV_ToolTipText_Schema
        End If

        If _pHelp_TreeNode.name.Trim.ToUpper = _path.Trim.ToUpper Or _
           _path.Trim = "" Then
            '
            Dim KK As TreeNodeCollection = _pHelp_TreeNode.Nodes
            Dim Help_TreeNode As New JK_Struktury.Help_TreeNode_Class
            With Help_TreeNode
                ' Poziom is an Integer, so IsNothing on it is never true; the level is simply the
                ' parent's level plus one.
                .Poziom = IIf(IsNothing(_pHelp_TreeNode.Poziom), 0, _pHelp_TreeNode.Poziom) + 1
                .Name = _pHelp_TreeNode.Name.Trim.ToUpper & "\" & _name.Trim.ToUpper
                .Text = "[" & _name & "] " & _opis
                .Opis = _opis
                Call KK.Add(Help_TreeNode)
            End With
            '
        Else
            ' Each child is checked in turn. A matching child gets the new node and ends this
            ' level's loop, while each non-matching child is searched recursively. Every branch
            ' before the match is therefore visited, and a match found in several branches adds a
            ' node to each.
            For Each _Help_TreeNode As JK_Struktury.Help_TreeNode_Class In _pHelp_TreeNode.Nodes
                If _Help_TreeNode.name.Trim.ToUpper = _path.Trim.ToUpper Then
                    '
                    Dim KK As TreeNodeCollection = _Help_TreeNode.Nodes
                    Dim Help_TreeNode As New JK_Struktury.Help_TreeNode_Class
                    With Help_TreeNode
                        .Poziom = IIf(IsNothing(_Help_TreeNode.Poziom), 0, _Help_TreeNode.Poziom) + 1
                        .Name = _Help_TreeNode.Name.Trim.ToUpper & "\" & _name.Trim.ToUpper
                        .Text = "[" & _name & "] " & _opis
                        .Opis = _opis
                        Call KK.Add(Help_TreeNode)
                    End With
                    '
                    Exit For
                Else
                    Call DGV_ToolTipText_Schema_AddNew(_path, _name, _opis, _Help_TreeNode)
                End If
            Next
        End If

    End Sub

    Public Function DGV_ToolTipText_Schema_Oddaj_By_path(ByVal _path As String) As String
        ' Find searches the whole tree for nodes whose Name equals the key. Schema nodes are named
        ' by their JK_Schema_Node_Class path, so that path is the lookup key. Only the first hit
        ' is used, and it must be a Help_TreeNode_Class.
        Dim x() As TreeNode = DGV_ToolTipText_Schema.Nodes.Find(_path.Trim.ToUpper, True)
        If x.Length > 0 Then
            Dim Help_TreeNode As JK_Struktury.Help_TreeNode_Class = x(0)
            Return Help_TreeNode.Opis
        Else
            Return "Brak opisu."
        End If
    End Function

    ''' <summary>
    ''' Whole schema document. It is loaded by Dekoduj and read by oddaj_strukture_complexType to
    ''' expand named types.
    ''' </summary>
    Private dokXML_caly As New XmlDocument
    ''' <summary>
    ''' Finds the text between the first name="dok" and the next "&lt;/documentation&gt;", then
    ''' keeps what follows "documentation&gt;" (the end of the opening tag). For
    ''' name="TStawka"&gt;&lt;annotation&gt;&lt;documentation&gt;Stawka&lt;/documentation&gt; it
    ''' returns " # Stawka". If the name or the closing tag is missing, InStr gives 0, Mid throws,
    ''' and "" is returned.
    ''' </summary>
    Private Function oddaj_opis_Dodatkowy(ByVal dok As String, ByVal dok_caly As String) As String

        Try
            Dim wyn As String
            ' odszukanie dokumentacji na podstawie przekazanego "dok" -> "xxxx" :
            wyn = Mid(dok_caly, InStr(dok_caly, " name=""" & dok & """"))
            wyn = Mid(wyn, 1, InStr(wyn, "</documentation>") - 1)
            wyn = Mid(wyn, InStr(wyn, "documentation>") + Len("documentation>"))
            oddaj_opis_Dodatkowy = " # " & wyn

            Return oddaj_opis_Dodatkowy

        Catch ex As Exception
            oo()
        End Try

        Return ""

    End Function

    Public Function GetAttributeText(ByVal inXmlNode As XmlNode, ByVal name As String) As String
        ' Attributes is Nothing for nodes that are not elements, such as text, and a missing
        ' attribute also yields Nothing.
        Dim attr As XmlAttribute = If(inXmlNode.Attributes Is Nothing, Nothing, inXmlNode.Attributes(name))
        Return If(attr Is Nothing, Nothing, attr.Value)
    End Function

    ''' <summary>
    ''' Returns the OuterXml of the top-level schema definition whose name attribute equals dok, or
    ''' "". It takes the second top-level node of dokXML_caly as the schema root, which holds when
    ''' an XML declaration comes first; otherwise indexing may throw and "" is returned.
    ''' </summary>
    Private Function oddaj_strukture_complexType(ByVal dok As String, ByVal dok_caly As String) As String
        '
        Try
            '
            If IsNothing(dok) OrElse dok.Trim = "" Then
                Return "" ' nie ma zagnieżdżonych wartości
            Else
                ' odszukanie dokumentacji na podstawie przekazanego "dok" -> "xxxx" :
                For Each XmlNode_Schema As XmlNode In dokXML_caly.ChildNodes(1).ChildNodes
                    Dim x As String = If(GetAttributeText(XmlNode_Schema, "name"), "")
                    If x = dok Then
                        Return XmlNode_Schema.OuterXml
                    End If
                Next
                Return "" ' nie ma zagnieżdżonych wartości
            End If
            '
        Catch ex As Exception
            oo()
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Walks tnode depth first and returns results only by adding to node.ChildNodes; the return
    ''' value is always Nothing. Each element or attribute becomes a new child node carrying a path,
    ''' level, name and type description. The XML children of tnode are then walked under that new
    ''' node, followed by the named type's definition. All other nodes (sequence, complexType,
    ''' annotation) add no level.
    ''' </summary>
    Private Function Wczytaj_Elementy_Schema(ByVal node As JK_Schema_Node_Class, _
                        ByVal tnode As XmlNode, _
                        ByRef dok_caly As String) As JK_Schema_Node_Class


        Dim dok As String = ""


        Dim node2 As JK_Schema_Node_Class = node
        '
        If tnode.NodeType <> XmlNodeType.Document And _
            (tnode.Name = "element" Or tnode.Name = "attribute") Then
            'element                        '
            Dim tname As String = If(GetAttributeText(tnode, "name"), "")
            Dim ttype As String = GetAttributeText(tnode, "type")
            ' InnerText equals InnerXml when the node has no child markup, including an empty
            ' element. So <element name="P_1" type="x"/> gives "P_1 # ".
            If tnode.InnerText = tnode.InnerXml Then
                tname += IIf(tname.Trim <> "", " # ", "") & tnode.InnerText
            Else
                tname = tname
            End If
            '
            Dim ttype_name As String = ""
            '
            If (ttype IsNot Nothing AndAlso ttype.Trim <> "") Then
                ' ttype is an attribute value, so the " type=" search returns 0 and the whole
                ' value is kept. The part after ":" then names the type ("etd:TStawka" gives
                ' "TStawka"; "string" stays whole), and its documentation becomes " # text" or "".
                ttype_name = Mid(ttype, InStr(ttype, " type=""") + 1)
                '
                ttype_name = Mid(ttype_name, InStr(ttype_name, ":") + 1)
                '
                ttype_name = oddaj_opis_Dodatkowy(ttype_name, dok_caly)
                '
            End If
            '
            Dim nodex As New JK_Schema_Node_Class
            With nodex
                ' The root has no path, so top-level paths start with "\", e.g. "\Faktura".
                .path = node.path + "\" + tname

                .Poziom = IIf(IsNothing(node.Poziom), 0, node.Poziom) + 1

                .nazwa = tname
                .opis = tname + ttype_name
                .definicja = ttype

            End With

            node2 = nodex

            '
            dok = oddaj_strukture_complexType(Mid(ttype, InStr(ttype, ":") + 1), dok_caly) ' "ns1:TStawka"

            ' The child is added before its descendants are walked, so ChildNodes keeps document
            ' order.
            node.ChildNodes.Add(node2)


        ElseIf tnode.NodeType <> XmlNodeType.Document And _
            tnode.Name = "documentation" Then
            ' documentation sits inside an annotation, which adds no level, so this overwrites the
            ' description of the enclosing element's node.
            node.opis = tnode.InnerText
        End If

        '
        For Each ElementNode As XmlNode In tnode.ChildNodes
            Call Wczytaj_Elementy_Schema(node2, ElementNode, dok_caly)
        Next
        '

        If dok.Trim() <> "" Then
            ' The named type's definition is parsed on its own and walked under node2, so its
            ' members appear as children of the element that uses the type.
            Dim dok2x As New XmlDocument
            dok2x.LoadXml(dok)
            For Each ElementNode As XmlNode In dok2x.ChildNodes
                Call Wczytaj_Elementy_Schema(node2, ElementNode, dok_caly)
            Next
            dok2x = Nothing
            '
        End If
        '

        Return Nothing

    End Function

    Private Function JK_TreeView_Wczytaj_From_DGV_ToolTipText_Schema1(ByRef _Help_TreeNode As JK_Struktury.Help_TreeNode_Class,
                                                                      ByVal _JK_Schema_Node_Class As JK_Schema_Node_Class) As Integer

        ' Copies one schema node and its whole subtree. Name gets the schema path so Oddaj_By_path
        ' can find it, and the description serves as both Opis and tooltip.
        With _Help_TreeNode
            Dim Help_TreeNode_nowy As New JK_Struktury.Help_TreeNode_Class
            Help_TreeNode_nowy.Poziom = IIf(IsNothing(_Help_TreeNode.Poziom), 0, _Help_TreeNode.Poziom) + 1
            Help_TreeNode_nowy.Name = _JK_Schema_Node_Class.path
            Help_TreeNode_nowy.Text = _JK_Schema_Node_Class.nazwa
            Help_TreeNode_nowy.Opis = _JK_Schema_Node_Class.opis
            Help_TreeNode_nowy.ToolTipText = _JK_Schema_Node_Class.opis
            .Nodes.Add(Help_TreeNode_nowy)
            For Each x As JK_Schema_Node_Class In _JK_Schema_Node_Class.ChildNodes
                Call JK_TreeView_Wczytaj_From_DGV_ToolTipText_Schema1(Help_TreeNode_nowy, x)
            Next
        End With

    End Function

    Private Sub JK_TreeView_Wczytaj_From_DGV_ToolTipText_Schema(ByRef _Help_TreeNode As JK_Struktury.Help_TreeNode_Class,
                                                                ByVal _JK_Schema_Node_Class As JK_Schema_Node_Class)
        '

        Call JK_Czy_Demo_DLL("JK_TreeView_Wczytaj")
        Call JK_Stop("JK_TreeView_Wczytaj_From_DGV_ToolTipText_Schema")

        With _Help_TreeNode
            ' Existing children are cleared first, so each load replaces the previous copy instead
            ' of adding to it.
            .Nodes.Clear()
            For Each x As JK_Schema_Node_Class In _JK_Schema_Node_Class.ChildNodes
                Call JK_TreeView_Wczytaj_From_DGV_ToolTipText_Schema1(_Help_TreeNode, x)
            Next
        End With

    End Sub


    Public Sub DGV_ToolTipText_Schema_Dekoduj(ByVal _Schema_File As String)
        '

        Dim Str1 As String = ""

        ' Code page 65001 is UTF-8. Reading happens outside the Try, so a missing file throws to
        ' the caller.
        Dim TextReader As New StreamReader(_Schema_File, System.Text.Encoding.GetEncoding(65001))

        Str1 = TextReader.ReadToEnd()
        Call TextReader.Close()

        Try
            '
            Dim dok As New XmlDocument

            '
            Str1 = Str1.Replace("xsd:", "")
            Dim dok_caly As String = Str1
            ' Must precede the walk, because oddaj_strukture_complexType reads dokXML_caly.
            dokXML_caly.LoadXml(dok_caly)
            '
            Str1 = Mid(Str1, InStr(Str1, "<element name=""Faktura"">"))
            ' The schema root's opening tag was cut off above, so its closing tag is removed too,
            ' letting the fragment load as a document.
            Str1 = Str1.Replace("</schema>", "")
            '
            '
            dok.LoadXml(Str1)
            '

            '
            Dim JK_Schema_Node_Class As New JK_Schema_Node_Class
            With JK_Schema_Node_Class
                .Poziom = 0
                .opis = "Dodatkowe opisy pół pliku KSeF"
                .nazwa = "JK_KSeF_Schema"
            End With
            '
            Call Wczytaj_Elementy_Schema(JK_Schema_Node_Class, dok, dok_caly)
            '
            Call JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
            '
            DGV_ToolTipText_Schema = New JK_Struktury.Help_TreeNode_Class With {.Poziom = 0, _
                                                                      .Name = "Opisy".Trim.ToUpper, _
                                                                      .Text = "Opisy KSeF", _
                                                                      .Opis = "Opisy kolumn formatu KSeF"}

            ' -------------------------=
            Dim Help_TreeNode As New JK_Struktury.Help_TreeNode_Class
            ' Schema nodes end up one level below this intermediate node, which becomes the root's
            ' only child.
            Call JK_TreeView_Wczytaj_From_DGV_ToolTipText_Schema(Help_TreeNode, JK_Schema_Node_Class)
            DGV_ToolTipText_Schema.Nodes.Add(Help_TreeNode)
            ' -------------------------=

            Call JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
            '

            Call oo()
            '
        Catch ex As Exception
            oo()
        End Try

        '

    End Sub
    '
    Public Class JK_Schema_Node_Class
        ''' <summary>
        ''' Depth in the tree: 0 for the root, plus one per element or attribute level.
        ''' </summary>
        Public Poziom As Integer
        Public path As String ' "dok\dok2\dok3"
        Public nazwa As String 'name
        Public opis As String
        ''' <summary>
        ''' Raw type attribute value, prefix included, e.g. "etd:TStawka".
        ''' </summary>
        Public definicja As String
        Public ChildNodes As New List(Of JK_Schema_Node_Class)
    End Class
    '

End Module
