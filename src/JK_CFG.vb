' Keeps configuration values in dbo.JK_CFG by building SQL text, with apostrophes doubled, and
' passing it to the shared Tabela_* helpers. JK_CFG_Zapisz fills blank key parts with the running
' assembly, computer, user and the profile "Podstawowy", tries an update on the full key including
' the type, and inserts only when no row changed. The readers resolve the same defaults, take the
' company database from whichever combo box is active, and match the parameter name in one of five
' modes. When a reader finds no row, or finds a blank value while a non-blank default is given, it
' writes that default through JK_CFG_Zapisz and returns it, so a read can create or change rows.
' Any call that leaves the database empty depends on the company selection already being
' available.
Option Explicit On
Option Strict Off
''' <summary>
''' Reads and writes options in dbo.JK_CFG. Each row is keyed by parameter, company database,
''' application, workstation, user, session ID and profile. The read functions here match an empty
''' session ID unless one is given.
''' </summary>
Public Module JK_CFG

    ''' <summary>
    ''' Matching modes for the parameter name in the readers. The doc comments show callers passing
    ''' the number (1 for starts-with), so the numeric values must stay as they are even though they
    ''' are not in order.
    ''' </summary>
    Public Enum JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum


        ''' <summary>
        ''' Exact match: CFG_Parametr = N'text'.
        ''' </summary>
        Rowna_Sie = 0
        ''' <summary>
        ''' Matches the text anywhere in the name: Like N'%text%'.
        ''' </summary>
        Like_Zawiera_Sie = 5
        ''' <summary>
        ''' Matches names starting with the text: Like N'text%'.
        ''' </summary>
        Like_Zaczyna_Sie_Od = 1
        ''' <summary>
        ''' Matches names ending with the text: Like N'%text'.
        ''' </summary>
        Like_Konczy_Sie_Na = 2

        ''' <summary>
        ''' The negated contains test, Not Like N'%text%', so it returns every other parameter in
        ''' the same scope.
        ''' </summary>
        Like_Nie_Zawiera = 6

    End Enum

    ''' <summary>
    ''' Przygotowuje tekst do wstawienia w literał SQL (podwaja apostrofy).
    ''' </summary>
    Private Function JK_SQL_Tekst(ByVal _Tekst As String) As String
        ' Concatenating with "" turns Nothing into "" before Replace, so the result is never
        ' Nothing. Example: O'Brien becomes O''Brien. Only apostrophes are doubled; % and _ pass
        ' through unchanged, so in the Like modes they still act as wildcards.
        Return (_Tekst & "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Updates the row matching the seven key columns and the type, or inserts one if none matches.
    ''' On an existing row only CFG_Wartosc changes; notes, value list and group are written only on
    ''' insert.
    ''' </summary>
    Public Sub JK_CFG_Zapisz(ByVal _Parametr As String, ByVal _Wartosc As String, Optional ByVal _Baza As String = "", Optional ByVal _Aplikacja As String = Nothing, Optional ByVal _Stanowisko As String = Nothing, Optional ByVal _Uzytkownik As String = Nothing, Optional ByVal _SessionID As String = Nothing, Optional ByVal _Profil As String = Nothing, Optional ByVal _Uwagi As String = Nothing, Optional ByVal _Typ As JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ = JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, Optional ByVal _ListaWartosci As String = Nothing, Optional ByVal _GrupaPar As String = Nothing)


        ' An empty _Baza takes the selected company database, so the active combo box must have an
        ' item selected. JK_OPT_Wielofirmowosc_Czy_Nowa decides which combo box is read. Without the
        ' older combo box (no window has set it up) it is the connected company database.
        If _Baza.Trim = "" Then
            If JK_OPT_Wielofirmowosc_Czy_Nowa Then
                _Baza = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.SelectedItem.Value
            Else
                ' The ternary If evaluates only the chosen branch, so SelectedItem is read only
                ' when the older combo box exists.
                _Baza = If(IsNothing(Control_ComboBox_Bazy_Wielofirmowosc), _Serwer_Baza, Control_ComboBox_Bazy_Wielofirmowosc.SelectedItem.value)
            End If
        End If


        ' With a Nothing parameter nothing is written, but the database lookup above has already
        ' run, so the combo box is still read.
        If Not IsNothing(_Parametr) Then

            ' A Nothing value is stored as an empty string rather than NULL.
            If IsNothing(_Wartosc) Then _Wartosc = ""

            ' Nothing and blank are treated alike here, the same way as in the long reader
            ' overload, so a write and a later read with blank arguments resolve to the same key.
            ' My.User.Name is the current Windows principal name.
            If IsNothing(_Aplikacja) OrElse _Aplikacja.Trim = "" Then _Aplikacja = My.Application.Info.AssemblyName
            If IsNothing(_Stanowisko) OrElse _Stanowisko.Trim = "" Then _Stanowisko = My.Computer.Name
            If IsNothing(_Uzytkownik) OrElse _Uzytkownik.Trim = "" Then _Uzytkownik = My.User.Name
            ' A Nothing session ID is stored as empty. Readers given no session ID only find rows
            ' whose CFG_SessionID is empty.
            If IsNothing(_SessionID) Then _SessionID = ""
            ' "Podstawowy" is the same default profile the readers use; a different default here
            ' would make reads miss the rows written.
            If IsNothing(_Profil) OrElse _Profil.Trim = "" Then _Profil = "Podstawowy"
            If IsNothing(_Uwagi) Then _Uwagi = ""


            ' A _Typ value outside the six cases below keeps the lowercase "tekst". The default
            ' Tekst maps to "Tekst".
            Dim _Typ_Nazwa As String = "tekst"

            Select Case _Typ
                ' Brak_Elementow is stored as an empty CFG_Typ.
                Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Brak_Elementow : _Typ_Nazwa = ""
                Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.CheckBoxList : _Typ_Nazwa = "CheckBoxList"
                Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst : _Typ_Nazwa = "Tekst"
                Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Liczba_Dodatnia : _Typ_Nazwa = "Liczba_Dodatnia"
                Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Liczba_z_Ujemnymi : _Typ_Nazwa = "Liczba_z_Ujemnymi"
                Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tablica : _Typ_Nazwa = "Tablica"
            End Select


            ' The value list and group are only used on insert, so Nothing just becomes an empty
            ' column.
            If IsNothing(_ListaWartosci) Then _ListaWartosci = ""
            If IsNothing(_GrupaPar) Then _GrupaPar = ""

            ' CFG_Typ is part of this key, as in the readers. A write under a different type
            ' inserts a separate row.
            Dim _Where As String =
                          " CFG_Typ = N'" & _Typ_Nazwa & "' and CFG_Parametr = N'" & JK_SQL_Tekst(_Parametr) & "' and CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'" & JK_SQL_Tekst(_SessionID) & "' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"

            ' The returned count of changed rows decides the next step. If one row or several
            ' duplicate rows match the key, all of them get the new value and nothing is inserted.
            Dim _Wynik_Update_Rows As Long = Tabela_WykonajPolecenie("Update dbo.JK_CFG set  CFG_Wartosc = N'" & JK_SQL_Tekst(_Wartosc) & "'  Where " & _Where, True, 0)
            ' Only when no row has the full key, type included, is a new row created with all
            ' twelve columns.
            If _Wynik_Update_Rows = 0 Then
                ' Values must stay in the same order as the column list passed to Tabela_Insert,
                ' twelve items each. _Typ_Nazwa is not escaped because it only takes one of the
                ' fixed names above.
                Dim wartosci As String = "N'" & JK_SQL_Tekst(_Baza) & "', N'" & JK_SQL_Tekst(_Aplikacja) & "',N'" & JK_SQL_Tekst(_Stanowisko) & "',N'" & JK_SQL_Tekst(_Uzytkownik) & "',N'" & JK_SQL_Tekst(_SessionID) & "',N'" & JK_SQL_Tekst(_Profil) & "',N'" & JK_SQL_Tekst(_Uwagi) & "',N'" & _Typ_Nazwa & "',N'" & JK_SQL_Tekst(_Parametr) & "',N'" & JK_SQL_Tekst(_Wartosc) & "',N'" & JK_SQL_Tekst(_ListaWartosci) & "',N'" & JK_SQL_Tekst(_GrupaPar) & "'"

                ' CFG_ID is not in the column list, so the table supplies it.
                Tabela_Insert("JK_CFG", "CFG_Baza, CFG_Aplikacja, CFG_Stanowisko, CFG_Uzytkownik, CFG_SessionID, CFG_Profil, CFG_Uwagi, CFG_Typ, CFG_Parametr, CFG_Wartosc, CFG_ListaWartosci, CFG_GrupaPar", wartosci, "CFG_ID", "CFG_ID", True, 0)
            End If
        End If
    End Sub

    '''<summary>
    ''' Opis: Odczytuje parametry (<b> _Parametr </b>) z tabeli CFG w formie ArrayList.<br/>
    ''' Każdy element ArrayList to tablica: w pierwszym miejscu parametr, w drugim jego wartość.<br/><br/>
    ''' Funkcja zwraca <b> ArrayList </b> w formacie:<br/>
    ''' <b> ( ( _Parametr ),( _Wartosc ) )</b><br/><br/>
    ''' Przykład Użycia:<br/><br/>
    ''' Wynik:= <code class="vb">JK_CFG_Odczytaj_ArrayList(_Parametr:="IMAP_Pass")</code><br/>
    ''' </summary>
    ''' <param name="_Parametr">Parametr do Odczytania</param>
    ''' <param name="_Dopasowanie">Dopasowanie Parametr do poszukiwania wartości
    ''' <br/>Przykład: <code class="vb">_Dopasowanie := 1</code> (Like_Zaczyna_Sie_Od)</param>
    Public Function JK_CFG_Odczytaj_ArrayList(ByVal _Parametr As String, Optional ByVal _Baza As String = "", Optional ByVal _Dopasowanie As JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum = JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Rowna_Sie, Optional ByVal _Typ As JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ = JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, Optional ByVal _Aplikacja As String = "My.Application.Info.AssemblyName", Optional ByVal _Uzytkownik As String = "My.User.Name", Optional ByVal _Stanowisko As String = "My.Computer.Name", Optional ByVal _Profil As String = "Podstawowy", Optional ByVal _Dopisz_Wartosc_Jezeli_Nie_Ma As String = "") As ArrayList

        ' Unlike the single-value readers, this Trim is called on _Baza directly, so _Baza must
        ' not be Nothing here.
        If _Baza.Trim = "" Then
            If JK_OPT_Wielofirmowosc_Czy_Nowa Then
                _Baza = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.SelectedItem.Value
            Else
                _Baza = If(IsNothing(Control_ComboBox_Bazy_Wielofirmowosc), _Serwer_Baza, Control_ComboBox_Bazy_Wielofirmowosc.SelectedItem.value)
            End If
        End If


        Dim _ArrayList As New ArrayList

        ' The optional defaults are placeholder texts, not values. Only an argument exactly equal
        ' to the placeholder is replaced; any other value, including an empty string, is used as
        ' given in the query.
        If _Aplikacja = "My.Application.Info.AssemblyName" Then
            _Aplikacja = My.Application.Info.AssemblyName
        End If

        If _Uzytkownik = "My.User.Name" Then
            _Uzytkownik = My.User.Name
        End If

        If _Stanowisko = "My.Computer.Name" Then
            _Stanowisko = My.Computer.Name
        End If

        Dim _Where As String = ""

        Dim _Typ_Nazwa As String = "tekst"
        Select Case _Typ
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Brak_Elementow : _Typ_Nazwa = ""
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.CheckBoxList : _Typ_Nazwa = "CheckBoxList"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst : _Typ_Nazwa = "Tekst"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Liczba_Dodatnia : _Typ_Nazwa = "Liczba_Dodatnia"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Liczba_z_Ujemnymi : _Typ_Nazwa = "Liczba_z_Ujemnymi"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tablica : _Typ_Nazwa = "Tablica"
        End Select

        ' There is no Case Else; a _Dopasowanie value outside the five modes leaves _Where empty.
        Select Case _Dopasowanie
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Rowna_Sie
                ' Example: _Parametr "IMAP_Pass" gives CFG_Parametr = N'IMAP_Pass' within the
                ' current application, computer, user and profile. This reader always requires an
                ' empty CFG_SessionID.
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr = N'" & JK_SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Zawiera_Sie
                ' Example: "Pass" gives Like N'%Pass%', matching IMAP_Pass and Pass_Old alike.
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & JK_SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Nie_Zawiera
                ' Returns every other parameter of the same type and scope, which can be many
                ' rows.
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Not Like N'%" & JK_SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Zaczyna_Sie_Od
                ' Example: "IMAP" gives Like N'IMAP%', matching IMAP_Pass and IMAP_User but not
                ' Old_IMAP.
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'" & JK_SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Konczy_Sie_Na
                ' Example: "Pass" gives Like N'%Pass', matching IMAP_Pass but not Pass_Old.
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & JK_SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"

        End Select


        ' Only the name and value columns are fetched; each matching row becomes one result
        ' element.
        Dim _DataTabela As DataTable = Tabela_Select("CFG_Parametr, CFG_Wartosc", "dbo.JK_CFG", _Where, "", True, 0)
        For Each _Row As DataRow In _DataTabela.Rows
            ' Each element is a two-item Object array holding the raw column values, with the name
            ' first and the value second.
            _ArrayList.Add(New Object() {_Row("CFG_Parametr"), _Row("CFG_Wartosc")})
        Next
        ' Unlike the single-value readers, the default is written whenever no row matched, even
        ' when the default is empty. In a Like mode the search text itself becomes the new row's
        ' CFG_Parametr.
        If _ArrayList.Count = 0 Then
            ' Nothing for the session ID is stored as empty, which is what this reader matches
            ' next time. Notes, value list and group are left empty.
            JK_CFG_Zapisz(_Parametr, _Dopisz_Wartosc_Jezeli_Nie_Ma, _Baza, _Aplikacja, _Stanowisko, _Uzytkownik, Nothing, _Profil, Nothing, _Typ)
            ' This fallback element is a String array, not an Object array like the rows above,
            ' but it keeps the same name-then-value layout.
            _ArrayList.Add(New String() {_Parametr, _Dopisz_Wartosc_Jezeli_Nie_Ma})
        End If

        Return _ArrayList
    End Function

    '''<summary>
    ''' Opis: Odczytuje wartość parametru z tabeli CFG dla podanego użytkownika.<br/><br/>
    ''' Przykład użycia funkcji:<br/>
    ''' <code class="vb"> Wynik:= JK_CFG_Odczytaj_Wartosc ("TestKonfiguracja", My.User.Name) </code><br/>
    ''' gdzie TestKonfiguracja jest przykładową nazwą parametru.<br/>
    ''' </summary>
    ''' <param name="_Parametr">Nazwa Parametru</param>
    ''' <param name="_Uzytkownik">Nazwa Użytkownika</param>
    ''' <returns>_Wartosc</returns>
    Public Function JK_CFG_Odczytaj_Wartosc(ByVal _Parametr As String, ByVal _Uzytkownik As String) As String
        ' The seven positional arguments bind to the long overload, with _Uzytkownik as the
        ' seventh. Everything else takes its default: exact match, empty default value, the
        ' current database and a Nothing session ID, which matches only empty session IDs.
        Return JK_CFG_Odczytaj_Wartosc(_Parametr, , , , , , _Uzytkownik)
    End Function

    '''<summary>
    ''' Opis: Odczytuje wartość parametru z tabeli CFG dla podanej bazy.<br/><br/>
    ''' Przykład użycia funkcji:<br/>
    ''' <code class="vb"> Wynik:= JK_CFG_Odczytaj_Wartosc ("TestKonfiguracja", "", "") </code><br/>
    ''' gdzie TestKonfiguracja jest przykładową nazwą parametru.<br/>
    ''' </summary>
    ''' <param name="_Parametr">Nazwa Parametru</param>
    ''' <param name="_Baza">Nazwa Bazy</param>
    ''' <param name="_Dopisz_Wartosc_Jezeli_Nie_Ma">Jeżeli nie ma parametru to dopisuje wartość</param>
    ''' <returns>_Wartosc</returns>
    Public Function JK_CFG_Odczytaj_Wartosc(ByVal _Parametr As String, ByVal _Baza As String, ByVal _Dopisz_Wartosc_Jezeli_Nie_Ma As String) As String

        ' This overload fixes the mode, type, application, user, computer and profile, so only the
        ' parameter, database and default vary. The placeholder checks below therefore always
        ' replace.
        Dim _Dopasowanie As JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum = JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Rowna_Sie
        Dim _Typ As JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ = JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst
        Dim _Aplikacja As String = "My.Application.Info.AssemblyName"
        Dim _Uzytkownik As String = "My.User.Name"
        Dim _Stanowisko As String = "My.Computer.Name"
        Dim _Profil As String = "Podstawowy"

        ' Here a Nothing _Baza is accepted and resolved the same way as a blank one.
        If IsNothing(_Baza) OrElse _Baza.Trim = "" Then
            If JK_OPT_Wielofirmowosc_Czy_Nowa Then
                _Baza = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.SelectedItem.Value
            Else
                _Baza = If(IsNothing(Control_ComboBox_Bazy_Wielofirmowosc), _Serwer_Baza, Control_ComboBox_Bazy_Wielofirmowosc.SelectedItem.value)
            End If
        End If

        Dim _Wartosc As String = ""

        If _Aplikacja = "My.Application.Info.AssemblyName" Then
            _Aplikacja = My.Application.Info.AssemblyName
        End If

        If _Uzytkownik = "My.User.Name" Then
            _Uzytkownik = My.User.Name
        End If

        If _Stanowisko = "My.Computer.Name" Then
            _Stanowisko = My.Computer.Name
        End If

        Dim _Where As String = ""

        Dim _Typ_Nazwa As String = "tekst"
        Select Case _Typ
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Brak_Elementow : _Typ_Nazwa = ""
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.CheckBoxList : _Typ_Nazwa = "CheckBoxList"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst : _Typ_Nazwa = "Tekst"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Liczba_Dodatnia : _Typ_Nazwa = "Liczba_Dodatnia"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Liczba_z_Ujemnymi : _Typ_Nazwa = "Liczba_z_Ujemnymi"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tablica : _Typ_Nazwa = "Tablica"
        End Select

        Select Case _Dopasowanie
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Rowna_Sie
                ' Same exact-match key as the ArrayList reader: empty session ID, profile
                ' "Podstawowy" and type "Tekst".
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr = N'" & JK_SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Zawiera_Sie
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & JK_SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Nie_Zawiera
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Not Like N'%" & JK_SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Zaczyna_Sie_Od
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'" & JK_SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Konczy_Sie_Na
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & JK_SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"

        End Select


        ' The Like cases above are never reached in this overload because _Dopasowanie is always
        ' exact match.
        Dim _DataTabela As DataTable = Tabela_Select("CFG_Parametr, CFG_Wartosc", "dbo.JK_CFG", _Where, "", True, 0)
        For Each _Row As DataRow In _DataTabela.Rows
            ' If several rows match, the value from the last row returned wins.
            _Wartosc = _Row("CFG_Wartosc")
        Next

        ' The default is written only when the found value is blank and the trimmed default is
        ' not. Example: no row and default "10" writes "10" and returns it. A stored "  " with
        ' default "10" updates that row to "10". With an empty default nothing is written and ""
        ' is returned.
        If _Wartosc.Trim = "" And If(_Wartosc, "").ToString.Trim <> _Dopisz_Wartosc_Jezeli_Nie_Ma.Trim Then
            ' When a blank row already exists, JK_CFG_Zapisz updates it in place instead of
            ' inserting a new row.
            JK_CFG_Zapisz(_Parametr, _Dopisz_Wartosc_Jezeli_Nie_Ma, _Baza, _Aplikacja, _Stanowisko, _Uzytkownik, Nothing, _Profil, Nothing, _Typ)
            _Wartosc = _Dopisz_Wartosc_Jezeli_Nie_Ma
        End If

        Return _Wartosc

    End Function


    ''' <summary>
    ''' Opis: Odczytuje wartość parametru z tabeli CFG.<br/>
    ''' Jeżeli parametru nie ma, zapisuje go z wartością <b>_Dopisz_Wartosc_Jezeli_Nie_Ma</b> i ją zwraca.<br/><br/>
    ''' Przykład użycia funkcji:<br/>
    ''' <code class="vb"> Wynik:= JK_CFG_Odczytaj_Wartosc ("TestKonfiguracja") </code><br/>
    ''' <code class="vb"> MsgBox(Wynik)</code><br/>
    ''' gdzie TestKonfiguracja jest przykładową nazwą parametru.<br/>
    ''' </summary>
    ''' <param name="_Parametr">Nazwa Parametru</param> 
    ''' <param name="_Dopasowanie">Dopasowanie Parametr do poszukiwania wartości
    ''' <br/>Przykład: <code class="vb">_Dopasowanie := 1</code> (Like_Zaczyna_Sie_Od)</param>
    ''' <param name="_Dopisz_Wartosc_Jezeli_Nie_Ma">Jeżeli nie ma parametru to dopisuje wartość</param>
    ''' <param name="_Aplikacja">Nazwa aplikacji</param>
    ''' <param name="_Stanowisko">Nazwa Komputera</param>
    ''' <returns>_Wartosc</returns>
    Public Function JK_CFG_Odczytaj_Wartosc(ByVal _Parametr As String, Optional ByVal _Dopasowanie As JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum = JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Rowna_Sie, Optional ByVal _Dopisz_Wartosc_Jezeli_Nie_Ma As String = "", Optional ByVal _Baza As String = Nothing, Optional ByVal _Aplikacja As String = Nothing, Optional ByVal _Stanowisko As String = Nothing, Optional ByVal _Uzytkownik As String = Nothing, Optional ByVal _SessionID As String = Nothing, Optional ByVal _Profil As String = Nothing, Optional ByVal _Uwagi As String = Nothing, Optional ByVal _Typ As JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ = JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, Optional ByVal _ListaWartosci As String = Nothing, Optional ByVal _GrupaPar As String = Nothing) As String

        ' These defaults match the ones in JK_CFG_Zapisz, so the key read here is the key a later
        ' write with the same arguments will use.
        If IsNothing(_Aplikacja) OrElse _Aplikacja.Trim = "" Then _Aplikacja = My.Application.Info.AssemblyName
        If IsNothing(_Uzytkownik) OrElse _Uzytkownik.Trim = "" Then _Uzytkownik = My.User.Name
        If IsNothing(_Stanowisko) OrElse _Stanowisko.Trim = "" Then _Stanowisko = My.Computer.Name
        If IsNothing(_Profil) OrElse _Profil.Trim = "" Then _Profil = "Podstawowy"


        ' The company database is resolved after the other defaults, the same way as in
        ' JK_CFG_Zapisz, so both build the same key.
        If IsNothing(_Baza) OrElse _Baza.Trim = "" Then
            If JK_OPT_Wielofirmowosc_Czy_Nowa Then
                _Baza = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.SelectedItem.Value
            Else
                _Baza = If(IsNothing(Control_ComboBox_Bazy_Wielofirmowosc), _Serwer_Baza, Control_ComboBox_Bazy_Wielofirmowosc.SelectedItem.value)
            End If
        End If

        Dim _Wartosc As String = ""
        Dim _Where As String = ""

        Dim _Typ_Nazwa As String = "tekst"
        Select Case _Typ
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Brak_Elementow : _Typ_Nazwa = ""
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.CheckBoxList : _Typ_Nazwa = "CheckBoxList"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst : _Typ_Nazwa = "Tekst"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Liczba_Dodatnia : _Typ_Nazwa = "Liczba_Dodatnia"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Liczba_z_Ujemnymi : _Typ_Nazwa = "Liczba_z_Ujemnymi"
            Case JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tablica : _Typ_Nazwa = "Tablica"
        End Select

        ' Every mode matches the given _SessionID; a Nothing session ID matches only rows with an
        ' empty session ID.
        Select Case _Dopasowanie
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Rowna_Sie
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr = N'" & JK_SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'" & JK_SQL_Tekst(_SessionID) & "' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Zawiera_Sie
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & JK_SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'" & JK_SQL_Tekst(_SessionID) & "' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Nie_Zawiera
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Not Like N'%" & JK_SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'" & JK_SQL_Tekst(_SessionID) & "' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Zaczyna_Sie_Od
                ' Example: "Mail_" gives Like N'Mail_%'. The underscore also matches any single
                ' character, so "MailX1" matches too.
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'" & JK_SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'" & JK_SQL_Tekst(_SessionID) & "' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"
            Case JK_CFG_Parametr_Odczytaj_Wartosci_Dopasowanie_Enum.Like_Konczy_Sie_Na
                _Where = " CFG_Typ = N'" & _Typ_Nazwa & "' and  CFG_Baza = N'" & JK_SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & JK_SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & JK_SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & JK_SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & JK_SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'" & JK_SQL_Tekst(_SessionID) & "' and CFG_Profil = N'" & JK_SQL_Tekst(_Profil) & "'"

        End Select


        Dim _DataTabela As DataTable = Tabela_Select("CFG_Parametr, CFG_Wartosc", "dbo.JK_CFG", _Where, "", True, 0)
        For Each _Row As DataRow In _DataTabela.Rows
            ' With a Like mode several rows can match; only the last row's value is kept and the
            ' names are dropped.
            _Wartosc = _Row("CFG_Wartosc")
        Next


        ' Same rule as the short overload: a blank result with a non-blank default writes the
        ' default. An existing blank row is updated in place, so notes, value list and group are
        ' written only when a new row is inserted.
        If _Wartosc.Trim = "" And If(_Wartosc, "").ToString.Trim <> _Dopisz_Wartosc_Jezeli_Nie_Ma.Trim Then
            ' With a non-empty _SessionID the default goes into the row for that session ID,
            ' which this lookup matches on the next read.
            JK_CFG_Zapisz(_Parametr, _Dopisz_Wartosc_Jezeli_Nie_Ma, _Baza, _Aplikacja, _Stanowisko, _Uzytkownik, _SessionID, _Profil,
                   _Uwagi, _Typ, _ListaWartosci, _GrupaPar)
            ' Returns the default even though the stored value was blank or missing, so the caller
            ' sees the same value the next read will find.
            _Wartosc = _Dopisz_Wartosc_Jezeli_Nie_Ma
        End If

        ' An empty string means no non-blank value was stored and no non-blank default was given.
        Return _Wartosc
    End Function

End Module
