' Keeps a parameter-configuration record and an in-memory tree of groups read from the
' CDN.TwrGrupy table, and turns that tree into CSV, XML or group-to-item lists. Each export first
' sets the path settings on a new Grupy_Class, then calls Wczytaj_Grupy_Z_Tabeli, which passes
' every row to AddNew. AddNew appends the row and builds its Sciezka path from the parent already
' in the Grupy array. Oddaj_Grupy_By_Sciezka then sorts that array and filters it by path. The
' separator and path-content settings have to be set before loading, because AddNew reads them at
' the moment each group is added.
Partial Public Class JK_Struktury


    Partial Structure MyApp_CFG_Parametry_Class 'V2

        ''' <summary>
        ''' Kind of value a configuration parameter holds, stored in Par_CFG_Class.Typ.
        ''' </summary>
        Enum MyApp_CFG_Parametry_Enum_Typ
            Brak_Elementow
            CheckBoxList
            Tekst
            Liczba_Dodatnia
            Liczba_z_Ujemnymi
            Tablica
        End Enum 'V2

        'Dla kazdej nazwy parametru ktora uzywase do grupy <Global> musi byc wpis lub kilka 
        'wpisow odpowiednio do uzywanych nazw Aplikacji
        Structure Par_CFG_Class 'V2
            Dim Aplikacja As String
            Dim Stanowisko As String
            Dim Uzytkownik As String
            Dim SessionID As String
            Dim Profil As String
            Dim Uwagi As String
            ''' <summary>
            ''' Chooses how Wartosc and ListaWartosci are meant to be read.
            ''' </summary>
            Dim Typ As MyApp_CFG_Parametry_Enum_Typ
            Dim Parametr As String
            Dim Wartosc As String
            Dim ListaWartosci As String 'tablica wartosci do dropdowna
            Dim TimeStamp As Date
            Dim GrupaPar As String
        End Structure 'V2
    End Structure


    Partial Structure Grupy_Class

        ''' <summary>
        ''' Grows by one element on each AddNew; it stays Nothing until the first group is added, so
        ''' every reader checks it with IsNothing first.
        ''' </summary>
        Dim Grupy As Grupa()
        ''' <summary>
        ''' Appended after each path segment in AddNew, so every built path ends with it.
        ''' </summary>
        Dim Separator_Grup As String
        Dim Czy_Separator_Grup_Na_Poczatku As Boolean
        ''' <summary>
        ''' Read only in the subtree branch of Oddaj_Grupy_By_Sciezka, where it decides whether the
        ''' group at the starting path itself is returned.
        ''' </summary>
        Dim Czy_Wysylac_Z_Grupy_Top As Boolean
        ''' <summary>
        ''' Chooses which field of a group becomes its path segment in AddNew; any value not handled
        ''' there falls back to Kod.
        ''' </summary>
        Dim Co_Zawiera_Sciezka_Grup As Co_Zawiera_Sciezka_Grup_Enum

        ''' <summary>
        ''' Orders groups by Sciezka, ignoring case; because a parent path is a prefix of its
        ''' children's paths, each parent sorts ahead of its descendants.
        ''' </summary>
        Public Class GrupyCompare_Sciezka 'Sortowanie ciagu stringow
            Implements IComparer 'tak sie potem porownuje

            Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                Dim caseInsensitiveComparer As New CaseInsensitiveComparer
                Dim c1 As Grupa = DirectCast(x, Grupa)
                Dim c2 As Grupa = DirectCast(y, Grupa)
                Return caseInsensitiveComparer.Compare(c1.Sciezka, c2.Sciezka)
            End Function

        End Class

        '----------------- METODY CLASY ------------------------#######################################################################################################################################################################################################
        Public Sub Wczytaj_Grupy_Z_Tabeli(_Tabela As String, _Filtr As String, _nazwa_pola_RecordID As String, _nazwa_pola_ID As String, _nazwa_pola_ParentID As String, _nazwa_pola_Kod As String, _nazwa_pola_Nazwa As String)

            ' Joins the non-empty field names into a select list; with all five given, P becomes
            ' "RecordID, ID, ParentID, Kod, Nazwa" in that order.
            Dim P As String = "" 'pola do pobrania
            If _nazwa_pola_RecordID.Trim <> "" Then P &= _nazwa_pola_RecordID
            If P.Trim <> "" Then P &= ", "

            If _nazwa_pola_ID.Trim <> "" Then P &= _nazwa_pola_ID
            If P.Trim <> "" Then P &= ", "

            If _nazwa_pola_ParentID.Trim <> "" Then P &= _nazwa_pola_ParentID
            If P.Trim <> "" Then P &= ", "

            If _nazwa_pola_Kod.Trim <> "" Then P &= _nazwa_pola_Kod
            If P.Trim <> "" Then P &= ", "

            If _nazwa_pola_Nazwa.Trim <> "" Then P &= _nazwa_pola_Nazwa


            If P.Trim <> "" Then
                ' Each row is mapped back by column name, so every name passed in must be a column
                ' in the result.
                Dim Gr As DataTable = Tabela_Select(P, _Tabela, _Filtr, "", False, 0)
                For Each Wiersz As DataRow In Gr.Rows
                    Dim G As New Grupa
                    G.RecordID = Wiersz(_nazwa_pola_RecordID)
                    G.ID = Wiersz(_nazwa_pola_ID)
                    G.ParentID = Wiersz(_nazwa_pola_ParentID)
                    G.Kod = Wiersz(_nazwa_pola_Kod)
                    G.Nazwa = Wiersz(_nazwa_pola_Nazwa)
                    ' AddNew looks up the parent among the groups already loaded, so a row's path
                    ' includes its parent's path only if the parent row came first.
                    AddNew(G)
                Next
            End If

        End Sub


        Public Function Oddaj_Grupy_By_Sciezka(_Sciezka As String, _Oddaj_Z_Podrzednymi As Boolean) As Grupa()

            Dim Suk As Grupa() = Nothing
            If Not IsNothing(Grupy) Then
                ' The path is trimmed and upper-cased so it can be compared with SciezkaUpperCase.
                _Sciezka = FenmeRia.Module_JK_Funkcje.JK_LastChar(_Sciezka.Trim.ToUpper, Separator_Grup)
                ' Sorting in place reorders the shared Grupy array, so the result, and later
                ' lookups, come back in path order.
                Sortuj_By_Sciezka() 'sortuje tablice grupy

                Dim SciezkaPodzielona As String = ""

                If _Sciezka <> "" Then


                    For Each G As Grupa In Grupy

                        If _Oddaj_Z_Podrzednymi = False Then

                            ' Exact mode keeps only groups whose upper-case path equals the
                            ' request.
                            If G.SciezkaUpperCase = _Sciezka Then
                                If IsNothing(Suk) Then
                                    ReDim Preserve Suk(0)
                                Else
                                    ReDim Preserve Suk(Suk.Length)
                                End If
                                Suk(Suk.Length - 1) = G
                            End If

                        Else

                            ' Mid returns the whole string when the path is shorter than the
                            ' request, so short paths simply fail the prefix test.
                            SciezkaPodzielona = Mid(G.SciezkaUpperCase, 1, _Sciezka.Length)
                            ' Subtree mode: for request "A\B\", the group "A\B\C\" starts with
                            ' "A\B\" and sorts after it, so it is kept; "A\B\" itself is kept only
                            ' when Czy_Wysylac_Z_Grupy_Top is True.
                            If SciezkaPodzielona = _Sciezka And (G.SciezkaUpperCase > _Sciezka Or (Czy_Wysylac_Z_Grupy_Top = True And G.SciezkaUpperCase = _Sciezka)) Then
                                If IsNothing(Suk) Then
                                    ReDim Preserve Suk(0)
                                Else
                                    ReDim Preserve Suk(Suk.Length)
                                End If
                                Suk(Suk.Length - 1) = G
                            End If
                        End If
                    Next
                Else
                    ' An empty request returns the Grupy array itself rather than a copy, so
                    ' changes to the result change the stored groups.
                    Suk = Grupy 'wrzuca cala tablice 
                End If
            End If
            Return Suk
        End Function

        Public Function Oddaj_Grupe_By_RecordID(_RecordID As Integer) As Grupa

            Oddaj_Grupe_By_RecordID = Nothing
            ' Array.Find returns the first match, or the default value when nothing matches.
            If Not IsNothing(Grupy) Then Oddaj_Grupe_By_RecordID = Array.Find(Grupy, Function(s) s.RecordID = _RecordID)

        End Function

        Public Function Oddaj_Grupe_By_ID(_ID As Integer) As Grupa

            Oddaj_Grupe_By_ID = Nothing
            If Not IsNothing(Grupy) Then
                Oddaj_Grupe_By_ID = Array.Find(Grupy, Function(s) s.ID = _ID)
            End If

        End Function

        ''' <summary>
        ''' Several groups can share a parent; only the first one in the array's current order is
        ''' returned.
        ''' </summary>
        Public Function Oddaj_Grupe_By_ParentID(_ParentID As Integer) As Grupa

            Oddaj_Grupe_By_ParentID = Nothing
            If Not IsNothing(Grupy) Then Oddaj_Grupe_By_ParentID = Array.Find(Grupy, Function(s) s.ParentID = _ParentID)

        End Function

        Public Function Oddaj_Grupe_By_Kod(_Kod As String) As Grupa

            Oddaj_Grupe_By_Kod = Nothing
            ' Compares Kod with case-sensitive string equality.
            If Not IsNothing(Grupy) Then Oddaj_Grupe_By_Kod = Array.Find(Grupy, Function(s) s.Kod = _Kod)

        End Function

        '---------------------------
        Public Sub Sortuj_By_Sciezka()
            If Not IsNothing(Grupy) Then Array.Sort(Grupy, New GrupyCompare_Sciezka)
        End Sub

        Public Sub AddNew(_Grupa As Grupa)

            Try
                If IsNothing(Grupy) Then
                    ' ReDim Preserve copies the whole array on every add, so loading n groups
                    ' costs work proportional to n squared.
                    ReDim Preserve Grupy(0)
                Else
                    ReDim Preserve Grupy(Grupy.Length)
                End If

                Grupy(Grupy.Length - 1) = _Grupa

                ' The new group is already in the array when its parent is looked up by ParentID.
                Dim Platforma_Grupa_Parent As Grupa = Oddaj_Grupe_By_ID(_Grupa.ParentID)

                '--------------------
                Dim Suk As String = Nothing

                Select Case Co_Zawiera_Sciezka_Grup

                    Case Is = Grupy_Class.Co_Zawiera_Sciezka_Grup_Enum.Kod
                        ' Example with separator "\": parent path "GŁÓWNA\" and Kod "KWIATY" give
                        ' "GŁÓWNA\KWIATY\".
                        Suk = Platforma_Grupa_Parent.Sciezka & _Grupa.Kod & Separator_Grup

                    Case Is = Grupy_Class.Co_Zawiera_Sciezka_Grup_Enum.Nazwa
                        Suk = Platforma_Grupa_Parent.Sciezka & _Grupa.Nazwa & Separator_Grup

                    Case Is = Grupy_Class.Co_Zawiera_Sciezka_Grup_Enum.ID
                        Suk = Platforma_Grupa_Parent.Sciezka & _Grupa.ID & Separator_Grup

                    Case Is = Grupy_Class.Co_Zawiera_Sciezka_Grup_Enum.RecordID
                        Suk = Platforma_Grupa_Parent.Sciezka & _Grupa.RecordID & Separator_Grup

                    Case Else
                        Suk = Platforma_Grupa_Parent.Sciezka & _Grupa.Kod & Separator_Grup
                End Select

                ' A parent with no path marks a top-level group; its path is just its own segment
                ' plus the separator, optionally preceded by one more separator.
                If IsNothing(Platforma_Grupa_Parent.Sciezka) Then
                    If Czy_Separator_Grup_Na_Poczatku Then Suk = Separator_Grup & Suk
                End If
                ' The last array element is written directly, and the upper-case copy is stored
                ' for the path comparisons in Oddaj_Grupy_By_Sciezka.
                Grupy(Grupy.Length - 1).Sciezka = Suk.Trim()
                Grupy(Grupy.Length - 1).SciezkaUpperCase = Suk.Trim.ToUpper()
                '--------------------

            Catch ex As Exception
                ' Errors are reported, not thrown; by this point the group is already appended,
                ' possibly without a path.
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Grupy: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try

        End Sub

        ''' <summary>
        ''' Returns the number of loaded groups, or 0 before any AddNew.
        ''' </summary>
        Public Function Lenght() As Integer
            If Not IsNothing(Grupy) Then
                Return Grupy.Length
            Else
                Return 0
            End If
        End Function



        Public Function Oddaj_Wsad_Pliku_Grup_OPT_CSV(_Sciezka_startowa_grupy As String, _Separator_Grup As String, _Czy_Wysylac_Z_Grupy_Top As Boolean, _Czy_Separator_Grup_Na_Poczatku As Boolean, _Co_Zawiera_Sciezka_Grup As Co_Zawiera_Sciezka_Grup_Enum, _Separator_Kolumn As _Separator_Kolumn_Enum, _Kodowanie_Znakow As _Kodowanie_Znakow_Enum) As String 'OPT

            ' An empty group separator is read from the registry setting: a value of "srednik" in
            ' any case gives ";", and anything else gives ",".
            If _Separator_Grup.Trim = "" Then _Separator_Grup = IIf(Rejestr_Odczytaj("Separator grup <przecinek/srednik>", False).ToString.Trim.ToUpper = "srednik".ToUpper, ";", ",")
            If _Sciezka_startowa_grupy.Trim = "" Then _Sciezka_startowa_grupy = Rejestr_Odczytaj_DopiszJezeliNieMa("Ścieżka startowa grupy do wysyłki (np. GRUPA GŁÓWNA\Rośliny\Kwiaty)", "GRUPA GŁÓWNA")
            Dim Separator As String = ""
            ' Any other enum value leaves Separator empty, which runs the columns together.
            Select Case _Separator_Kolumn
                Case Is = _Separator_Kolumn_Enum.Przecinek
                    Separator = ","
                Case Is = _Separator_Kolumn_Enum.Srednik
                    Separator = ";"
                Case Is = _Separator_Kolumn_Enum.Palka
                    Separator = "|"
            End Select

            Dim Gr As Grupy_Class
            With Gr
                .Separator_Grup = _Separator_Grup
                .Czy_Separator_Grup_Na_Poczatku = _Czy_Separator_Grup_Na_Poczatku
                .Co_Zawiera_Sciezka_Grup = _Co_Zawiera_Sciezka_Grup
                .Czy_Wysylac_Z_Grupy_Top = _Czy_Wysylac_Z_Grupy_Top

                ' Maps TwG_TwGID to RecordID, TwG_GIDNumer to ID, TwG_GrONumer to ParentID,
                ' TwG_Kod to Kod and TwG_Nazwa to Nazwa.
                .Wczytaj_Grupy_Z_Tabeli("CDN.TwrGrupy", "TwG_GIDTyp = -16 and TwG_GrOTyp = -16", "TwG_TwGID", "TwG_GIDNumer", "TwG_GrONumer", "TwG_Kod", "TwG_Nazwa")

            End With
            ' Always takes the subtree under the starting path, so the output covers that branch
            ' of the tree.
            Dim Grupy As Grupa() = Gr.Oddaj_Grupy_By_Sciezka(_Sciezka_startowa_grupy.Trim, True)

            ' The header row is written even when no group matches.
            Dim Tabelka As String = "ID" & Separator & "ParentID" & Separator & "Sciezka" & Separator & "Kod" & Separator & "Nazwa" & vbNewLine
            If Not IsNothing(Grupy) Then
                For Each G As Grupa In Grupy
                    ' Fields are not quoted, so a separator inside a path, Kod or Nazwa adds extra
                    ' columns in that row.
                    Tabelka &= G.ID & Separator & G.ParentID & Separator & G.Sciezka & Separator & G.Kod & Separator & G.Nazwa & vbNewLine
                Next
            End If

            ' UTF8 returns the text as built; only Windows (ANSI) passes it through
            ' JK_Konwertuj_Tekst_WIN_UTF8.
            Select Case _Kodowanie_Znakow
                Case Is = _Kodowanie_Znakow_Enum.UTF8
                Case Is = _Kodowanie_Znakow_Enum.Windows
                    Tabelka = JK_Konwertuj_Tekst_WIN_UTF8(Tabelka)
            End Select

            Return Tabelka
        End Function

        Public Function Oddaj_Wsad_Pliku_Grup_OPT_XML(_Sciezka_startowa_grupy As String, _Separator_Grup As String, _Czy_Wysylac_Z_Grupy_Top As Boolean, _Czy_Separator_Grup_Na_Poczatku As Boolean, _Co_Zawiera_Sciezka_Grup As Co_Zawiera_Sciezka_Grup_Enum) As String 'OPT

            If _Separator_Grup.Trim = "" Then _Separator_Grup = IIf(Rejestr_Odczytaj("Separator grup <przecinek/srednik>", False).ToString.Trim.ToUpper = "srednik".ToUpper, ";", ",")
            If _Sciezka_startowa_grupy.Trim = "" Then _Sciezka_startowa_grupy = Rejestr_Odczytaj_DopiszJezeliNieMa("Ścieżka startowa grupy do wysyłki (np. GRUPA GŁÓWNA\Rośliny\Kwiaty)", "GRUPA GŁÓWNA")


            ' Same settings and load sequence as the CSV export.
            Dim Gr As New Grupy_Class
            With Gr
                .Separator_Grup = _Separator_Grup
                .Czy_Separator_Grup_Na_Poczatku = _Czy_Separator_Grup_Na_Poczatku
                .Co_Zawiera_Sciezka_Grup = _Co_Zawiera_Sciezka_Grup
                .Czy_Wysylac_Z_Grupy_Top = _Czy_Wysylac_Z_Grupy_Top

                .Wczytaj_Grupy_Z_Tabeli("CDN.TwrGrupy", "TwG_GIDTyp = -16 and TwG_GrOTyp = -16", "TwG_TwGID", "TwG_GIDNumer", "TwG_GrONumer", "TwG_Kod", "TwG_Nazwa")

            End With
            Dim Grupy As Grupa() = Gr.Oddaj_Grupy_By_Sciezka(_Sciezka_startowa_grupy.Trim, True)

            Dim Tabelka As String = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbNewLine
            Tabelka &= "<data>" & vbNewLine
            If Not IsNothing(Grupy) Then
                For Each G As Grupa In Grupy
                    Tabelka &= "  <Grupa>" & vbNewLine
                    Tabelka &= "    <ID>" & G.ID & "</ID>" & vbNewLine
                    Tabelka &= "    <ParentID>" & G.ParentID & "</ParentID>" & vbNewLine
                    ' Text fields go in CDATA sections, so characters such as & and < need no
                    ' escaping.
                    Tabelka &= "    <Sciezka><![CDATA[" & G.Sciezka & "]]></Sciezka>" & vbNewLine
                    Tabelka &= "    <Kod><![CDATA[" & G.Kod & "]]></Kod>" & vbNewLine
                    Tabelka &= "    <Nazwa><![CDATA[" & G.Nazwa & "]]></Nazwa>" & vbNewLine
                    Tabelka &= "  </Grupa>" & vbNewLine
                Next
            End If
            Tabelka &= "</data>" & vbNewLine
            ' Unlike the CSV export, the XML text always goes through this conversion, to match
            ' the utf-8 declaration in its header.
            Tabelka = JK_Konwertuj_Tekst_WIN_UTF8(Tabelka)

            Return Tabelka
        End Function

        Public Function Oddaj_Liste_ID_Towarow_W_Grupach_OPT(_Sciezka_startowa_grupy As String, _Co_Zawiera_Sciezka_Grup_Enum As Co_Zawiera_Sciezka_Grup_Enum, _Czy_Wysylac_Z_Grupy_Top As Boolean, _Czy_Wysylac_Z_Grup_Podrzednych As Boolean, _Separator_Listy_ID As _Separator_Kolumn_Enum) As Dictionary(Of Integer, String)

            Dim Separator As String = ""
            Select Case _Separator_Listy_ID
                Case Is = _Separator_Kolumn_Enum.Przecinek
                    Separator = ","
                Case Is = _Separator_Kolumn_Enum.Srednik
                    Separator = ";"
                Case Is = _Separator_Kolumn_Enum.Palka
                    Separator = "|"
            End Select

            Dim Gr As Grupy_Class
            With Gr
                ' The separator is fixed to "\" with no leading separator, so the starting path
                ' must be written in that form.
                .Separator_Grup = "\"
                .Czy_Separator_Grup_Na_Poczatku = False
                .Co_Zawiera_Sciezka_Grup = _Co_Zawiera_Sciezka_Grup_Enum
                .Czy_Wysylac_Z_Grupy_Top = _Czy_Wysylac_Z_Grupy_Top

                .Wczytaj_Grupy_Z_Tabeli("CDN.TwrGrupy", "TwG_GIDTyp = -16 and TwG_GrOTyp = -16", "TwG_TwGID", "TwG_GIDNumer", "TwG_GrONumer", "TwG_Kod", "TwG_Nazwa")

            End With
            Dim Grupy As Grupa() = Gr.Oddaj_Grupy_By_Sciezka(_Sciezka_startowa_grupy.Trim, _Czy_Wysylac_Z_Grup_Podrzednych)

            Dim Lista_Grup As String = ""
            If Not IsNothing(Grupy) Then
                For Each G As Grupa In Grupy
                    Lista_Grup &= G.ID & ","
                Next
            End If
            ' The appended value means the IN list never ends with a comma and is never empty,
            ' even when no groups match.
            Lista_Grup &= "-9876543210"


            ' Reads TwG_GrONumer and TwG_GIDNumer pairs whose TwG_GrONumer is one of the selected
            ' group IDs.
            Dim Tabela As DataTable = Tabela_Select("TwG_GIDNumer, TwG_GrONumer", "CDN.TwrGrupy", "TwG_GIDTyp = 16 and TwG_GrOTyp = -16 and TwG_GrONumer in (" & Lista_Grup & ") ", "", False, 0)

            Dim Slownik As New Dictionary(Of Integer, String)
            For Each wiersz As DataRow In Tabela.Rows
                Try
                    ' Reading a missing key throws, so the first row for a group lands in the
                    ' Catch and Add; later rows are appended. Rows (5,101) and (5,102) with a
                    ' comma give {5: "101,102"}.
                    Slownik(wiersz("TwG_GrONumer")) &= Separator & wiersz("TwG_GIDNumer").ToString
                Catch ex As Exception
                    Slownik.Add(wiersz("TwG_GrONumer"), wiersz("TwG_GIDNumer").ToString)
                End Try
            Next

            'OPTIM
            Optymalizuj()

            Return Slownik
        End Function

        Public Function Oddaj_Liste_Grup_W_Towarze_OPT(_TwrID As Integer, _Co_Zawiera_Lista_Grup As Co_Zawiera_Sciezka_Grup_Enum, _Separator_Listy As _Separator_Kolumn_Enum) As String

            Dim Separator As String = ""
            Select Case _Separator_Listy
                Case Is = _Separator_Kolumn_Enum.Przecinek
                    Separator = ","
                Case Is = _Separator_Kolumn_Enum.Srednik
                    Separator = ";"
                Case Is = _Separator_Kolumn_Enum.Palka
                    Separator = "|"
            End Select

            Dim Pole_Tabelowe As String = ""
            ' Picks which column describes each group; any other value leaves Pole_Tabelowe empty.
            Select Case _Co_Zawiera_Lista_Grup
                Case Is = Co_Zawiera_Sciezka_Grup_Enum.ID
                    Pole_Tabelowe = "TwG_GIDNumer"
                Case Is = Co_Zawiera_Sciezka_Grup_Enum.Kod
                    Pole_Tabelowe = "TwG_Kod"
                Case Is = Co_Zawiera_Sciezka_Grup_Enum.Nazwa
                    Pole_Tabelowe = "TwG_Nazwa"
                Case Is = Co_Zawiera_Sciezka_Grup_Enum.RecordID
                    Pole_Tabelowe = "TwG_TwGID"
            End Select


            ' Returns one row for each TwG_GrONumer link found for the given item number.
            Dim Tabelka As DataTable = Tabela_Select(Pole_Tabelowe, "CDN.TwrGrupy", "TwG_GIDTyp = 16 and TwG_GrOTyp = -16 and TwG_GIDNumer = " & _TwrID, "", False, 0)
            Dim Lista As String = ""
            For Each w As DataRow In Tabelka.Rows
                Lista &= w(Pole_Tabelowe) & Separator
            Next

            If Lista.Trim <> "" Then
                ' Removes the trailing separator: "A,B," has its last comma at index 3, and Mid(…,
                ' 1, 3) gives "A,B".
                Lista = Mid(Lista, 1, Lista.LastIndexOf(Separator))
            End If

            'OPTIM
            Optymalizuj()

            ' Returns an empty string when the item has no rows.
            Return Lista
        End Function

    End Structure


End Class
