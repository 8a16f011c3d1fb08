' Stores and reads configuration values in the dbo.JK_CFG table, keyed by parameter name, company
' database, application, workstation, user, session, profile and type. Writes go through
' JK_CFG_Zapisz, which updates the matching row and falls back to an insert. Both readers build
' the same key with the session fixed to empty, and when nothing usable is found they call
' JK_CFG_Zapisz to store the supplied default, so the next read finds it. All three public methods
' resolve a blank database name the same way: from the shared multi-company combo boxes, or else
' from the connected database. Omitted application, workstation, user and profile fall back to the
' assembly name, computer name, current user name and "Podstawowy" on both sides, so default saves
' and default reads meet on the same row.
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.Module_Komunikat
Imports FenmeRia.JK_Struktury
Imports FenmeRia.JK_Struktury.MyApp_CFG_Parametry_Class
Imports FenmeRia.JK_Wielofirmowosc_Module

Public Module JK_CFG

    ''' <summary>
    ''' Concatenating with "" turns Nothing into an empty string. Each single quote is doubled so
    ''' the text can sit inside an N'...' literal; for example O'Brien becomes O''Brien. Only quotes
    ''' are changed, so % and _ in the text keep their LIKE meaning in the pattern searches below.
    ''' </summary>
    Private Function SQL_Tekst(_Tekst As String) As String
        Return Replace(_Tekst & "", "'", "''")
    End Function

    ''' <summary>
    ''' Saves one value under the key of parameter, database, application, workstation, user,
    ''' session, profile and type. It updates the matching row and inserts a new one only when the update
    ''' returns 0. _Baza must not be Nothing, because Trim is called on it.
    ''' </summary>
    Public Sub JK_CFG_Zapisz(_Parametr As String, _Wartosc As String, Optional _Baza As String = "", Optional _Aplikacja As String = Nothing, Optional _Stanowisko As String = Nothing, Optional _Uzytkownik As String = Nothing, Optional _SessionID As String = Nothing, Optional _Profil As String = Nothing, Optional _Uwagi As String = Nothing, Optional _Typ As MyApp_CFG_Parametry_Enum_Typ = MyApp_CFG_Parametry_Enum_Typ.Tekst, Optional _ListaWartosci As String = Nothing, Optional _GrupaPar As String = Nothing)

        ' A blank or whitespace-only _Baza is taken from the selected item of the multi-company
        ' combo box. JK_OPT_Wielofirmowosc_Czy_Nowa decides which combo box is used. Without such
        ' a list (no window has set it up) it is the connected company database.
        If _Baza.Trim = "" Then

            If JK_OPT_Wielofirmowosc_Czy_Nowa = True Then

                ' When the flag is on, this needs the newer combo box to be set up and to have a
                ' selected item. No Nothing check is made here.
                _Baza = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.SelectedItem.Value

            Else

                ' If() evaluates only the chosen branch, so SelectedItem is read only when the
                ' older combo box exists.
                _Baza = If(IsNothing(Control_ComboBox_Bazy_Wielofirmowosc), _Serwer_Baza, Control_ComboBox_Bazy_Wielofirmowosc.SelectedItem.value)

            End If


        End If


        ' A Nothing parameter name makes the call do nothing beyond resolving _Baza above.
        If Not IsNothing(_Parametr) Then

            If IsNothing(_Wartosc) Then
                _Wartosc = ""
            End If

            ' Only Nothing triggers these defaults. An empty string passed on purpose is stored as
            ' empty, so it will not match rows saved with the defaults.
            If IsNothing(_Aplikacja) Then
                ' The assembly name, computer name, user name and "Podstawowy" match what the
                ' readers substitute for their placeholder defaults. A save with omitted arguments
                ' therefore lands on the row a default read looks for.
                _Aplikacja = My.Application.Info.AssemblyName
            End If

            If IsNothing(_Stanowisko) Then
                _Stanowisko = My.Computer.Name
            End If

            If IsNothing(_Uzytkownik) Then
                _Uzytkownik = My.User.Name
            End If

            If IsNothing(_SessionID) Then
                _SessionID = ""
            End If

            If IsNothing(_Profil) Then
                _Profil = "Podstawowy"
            End If

            If IsNothing(_Uwagi) Then
                _Uwagi = ""
            End If

            If IsNothing(_Typ) Then
                _Typ = MyApp_CFG_Parametry_Enum_Typ.Tekst
            End If

            ' A type outside the listed members keeps the lowercase "tekst". Brak_Elementow stores
            ' an empty type string. The same mapping is repeated in both readers, and the strings
            ' must stay identical for saves and reads to find the same rows.
            Dim My_CFG_Typ = "tekst"
            Select Case _Typ

                Case MyApp_CFG_Parametry_Enum_Typ.Brak_Elementow
                    My_CFG_Typ = ""

                Case MyApp_CFG_Parametry_Enum_Typ.CheckBoxList
                    My_CFG_Typ = "CheckBoxList"

                Case MyApp_CFG_Parametry_Enum_Typ.Tekst
                    My_CFG_Typ = "Tekst"

                Case MyApp_CFG_Parametry_Enum_Typ.Liczba_Dodatnia
                    My_CFG_Typ = "Liczba_Dodatnia"

                Case MyApp_CFG_Parametry_Enum_Typ.Liczba_z_Ujemnymi
                    My_CFG_Typ = "Liczba_z_Ujemnymi"

                Case MyApp_CFG_Parametry_Enum_Typ.Tablica
                    My_CFG_Typ = "Tablica"


            End Select

            If IsNothing(_ListaWartosci) Then
                _ListaWartosci = ""
            End If

            If IsNothing(_GrupaPar) Then
                _GrupaPar = ""
            End If


            ' These seven columns and the type form the key. Remarks, value list and group are not
            ' part of it, so a second save with a different type inserts a separate row.
            Dim Warunki_Where_Stale As String = " CFG_Typ = N'" & My_CFG_Typ & "' and CFG_Parametr = N'" & SQL_Tekst(_Parametr) & "' and CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'" & SQL_Tekst(_SessionID) & "' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"



            ' Only CFG_Wartosc is changed here. Remarks, value list and group are written only by
            ' the insert, so later saves leave the values from the first insert in place.
            Dim Update_Ok As Integer = Tabela_WykonajPolecenie("Update dbo.JK_CFG set  CFG_Wartosc = N'" & SQL_Tekst(_Wartosc) & "'  Where " & Warunki_Where_Stale, True, 0)


            If Update_Ok = 0 Then
                ' The twelve values must stay in the same order as the twelve column names passed
                ' to Tabela_Insert below.
                Dim Dodaj_Parametr_Values As String = "N'" & SQL_Tekst(_Baza) & "', N'" & SQL_Tekst(_Aplikacja) & "'," &
                    "N'" & SQL_Tekst(_Stanowisko) & "'," &
                    "N'" & SQL_Tekst(_Uzytkownik) & "'," &
                    "N'" & SQL_Tekst(_SessionID) & "'," &
                    "N'" & SQL_Tekst(_Profil) & "'," &
                    "N'" & SQL_Tekst(_Uwagi) & "'," &
                    "N'" & My_CFG_Typ & "'," &
                    "N'" & SQL_Tekst(_Parametr) & "'," &
                    "N'" & SQL_Tekst(_Wartosc) & "'," &
                    "N'" & SQL_Tekst(_ListaWartosci) & "'," &
                    "N'" & SQL_Tekst(_GrupaPar) & "'"

                Tabela_Insert("JK_CFG", "CFG_Baza, CFG_Aplikacja, CFG_Stanowisko, CFG_Uzytkownik, CFG_SessionID, CFG_Profil, CFG_Uwagi, CFG_Typ, CFG_Parametr, CFG_Wartosc, CFG_ListaWartosci, CFG_GrupaPar", Dodaj_Parametr_Values, "CFG_ID", "CFG_ID", True, 0)

            End If


        End If

    End Sub

    ''' <summary>
    ''' Chooses how CFG_Parametr is compared in the readers: equal, contains (%x%), starts with
    ''' (x%), ends with (%x), or does not contain. The numbers are not in member order, so callers
    ''' that store them must use these exact values.
    ''' </summary>
    Public Enum JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum ' Dla JK_CFG_Odczytaj_ArrayList i JK_CFG_Odczytaj_Wartosc 
        Rowna_Sie = 0
        Like_Zawiera_Sie = 5
        Like_Zaczyna_Sie_Od = 1
        Like_Konczy_Sie_Na = 2
        Like_Nie_Zawiera = 6
    End Enum

    ''' <summary>
    ''' Returns every matching parameter as a two-item array of name and value, so pattern modes can
    ''' return many rows. _Baza and _Dopisz_Wartosc_Jezeli_Nie_Ma must not be Nothing because Trim
    ''' is called on them.
    ''' </summary>
    Public Function JK_CFG_Odczytaj_ArrayList(_Parametr As String, Optional _Baza As String = "", Optional _ParametrTyp As JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum = JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Rowna_Sie, Optional _Typ As MyApp_CFG_Parametry_Enum_Typ = MyApp_CFG_Parametry_Enum_Typ.Tekst, Optional _Aplikacja As String = "My.Application.Info.AssemblyName", Optional _Uzytkownik As String = "My.User.Name", Optional _Stanowisko As String = "My.Computer.Name", Optional _Profil As String = "Podstawowy", Optional _Dopisz_Wartosc_Jezeli_Nie_Ma As String = "") As ArrayList


        If _Baza.Trim = "" Then

            If JK_OPT_Wielofirmowosc_Czy_Nowa = True Then

                _Baza = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.SelectedItem.Value

            Else

                _Baza = If(IsNothing(Control_ComboBox_Bazy_Wielofirmowosc), _Serwer_Baza, Control_ComboBox_Bazy_Wielofirmowosc.SelectedItem.value)

            End If


        End If

        Dim Lista_Parametrow As New ArrayList


        ' The defaults are placeholder strings, not real values. Only an argument equal to that
        ' exact text is replaced with the live assembly, user or computer name.
        If _Aplikacja = "My.Application.Info.AssemblyName" Then
            _Aplikacja = My.Application.Info.AssemblyName
        End If
        If _Uzytkownik = "My.User.Name" Then
            _Uzytkownik = My.User.Name
        End If
        If _Stanowisko = "My.Computer.Name" Then
            _Stanowisko = My.Computer.Name
        End If

        Dim Warunki_Where As String = ""
        Dim My_CFG_Typ = "tekst"
        Select Case _Typ

            Case MyApp_CFG_Parametry_Enum_Typ.Brak_Elementow
                My_CFG_Typ = ""

            Case MyApp_CFG_Parametry_Enum_Typ.CheckBoxList
                My_CFG_Typ = "CheckBoxList"

            Case MyApp_CFG_Parametry_Enum_Typ.Tekst
                My_CFG_Typ = "Tekst"

            Case MyApp_CFG_Parametry_Enum_Typ.Liczba_Dodatnia
                My_CFG_Typ = "Liczba_Dodatnia"

            Case MyApp_CFG_Parametry_Enum_Typ.Liczba_z_Ujemnymi
                My_CFG_Typ = "Liczba_z_Ujemnymi"

            Case MyApp_CFG_Parametry_Enum_Typ.Tablica
                My_CFG_Typ = "Tablica"


        End Select

        Select Case _ParametrTyp

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Rowna_Sie
                ' The session is always matched as empty, so rows saved with a session id are
                ' never returned by either reader.
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr = N'" & SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Zawiera_Sie
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and  CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Nie_Zawiera
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and  CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr Not Like N'%" & SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Zaczyna_Sie_Od
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and  CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'" & SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Konczy_Sie_Na
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and  CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

        End Select


        Dim Tab_Wyniki As DataTable = Tabela_Select("CFG_Parametr, CFG_Wartosc", "dbo.JK_CFG", Warunki_Where, "", True, 0)


        For Each WynikiRow As DataRow In Tab_Wyniki.Rows

            ' Each element is an Object array: index 0 holds the name and index 1 holds the value,
            ' taken straight from the row.
            Lista_Parametrow.Add(New Object() {WynikiRow("CFG_Parametr"), WynikiRow("CFG_Wartosc")})

        Next


        ' When nothing matched, the default is saved and returned, so the list always has at least
        ' one element. In pattern modes the saved row's name is the pattern text _Parametr itself.
        ' An empty default still inserts a row with an empty value. This element is a String array
        ' rather than an Object array, but index 0 and index 1 read the same way.
        If Lista_Parametrow.Count = 0 Then

            JK_CFG_Zapisz(_Parametr, _Dopisz_Wartosc_Jezeli_Nie_Ma, _Baza, _Aplikacja, _Stanowisko, _Uzytkownik, Nothing, _Profil, Nothing, _Typ, Nothing, Nothing)
            Lista_Parametrow.Add(New String() {_Parametr, _Dopisz_Wartosc_Jezeli_Nie_Ma})

        End If

        Return Lista_Parametrow

    End Function

    ''' <summary>
    ''' A fixed-key read: exact name, Tekst type, current application, user and computer, and
    ''' profile "Podstawowy". _Dopisz_Wartosc_Jezeli_Nie_Ma must not be Nothing because it is
    ''' trimmed below.
    ''' </summary>
    Public Function JK_CFG_Odczytaj_Wartosc(_Parametr As String, Optional _Baza As String = "", Optional _Dopisz_Wartosc_Jezeli_Nie_Ma As String = "") As String

        Dim _ParametrTyp As JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum = JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Rowna_Sie
        Dim _Typ As MyApp_CFG_Parametry_Enum_Typ = MyApp_CFG_Parametry_Enum_Typ.Tekst
        Dim _Aplikacja As String = "My.Application.Info.AssemblyName"
        Dim _Uzytkownik As String = "My.User.Name"
        Dim _Stanowisko As String = "My.Computer.Name"
        Dim _Profil As String = "Podstawowy"

        If _Baza.Trim = "" Then

            If JK_OPT_Wielofirmowosc_Czy_Nowa = True Then

                _Baza = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.SelectedItem.Value

            Else

                _Baza = If(IsNothing(Control_ComboBox_Bazy_Wielofirmowosc), _Serwer_Baza, Control_ComboBox_Bazy_Wielofirmowosc.SelectedItem.value)

            End If


        End If

        Dim Wynik_Wartosc As String = ""

        If _Aplikacja = "My.Application.Info.AssemblyName" Then
            _Aplikacja = My.Application.Info.AssemblyName
        End If
        If _Uzytkownik = "My.User.Name" Then
            _Uzytkownik = My.User.Name
        End If
        If _Stanowisko = "My.Computer.Name" Then
            _Stanowisko = My.Computer.Name
        End If

        Dim Warunki_Where As String = ""
        Dim My_CFG_Typ = "tekst"
        Select Case _Typ

            Case MyApp_CFG_Parametry_Enum_Typ.Brak_Elementow
                My_CFG_Typ = ""

            Case MyApp_CFG_Parametry_Enum_Typ.CheckBoxList
                My_CFG_Typ = "CheckBoxList"

            Case MyApp_CFG_Parametry_Enum_Typ.Tekst
                My_CFG_Typ = "Tekst"

            Case MyApp_CFG_Parametry_Enum_Typ.Liczba_Dodatnia
                My_CFG_Typ = "Liczba_Dodatnia"

            Case MyApp_CFG_Parametry_Enum_Typ.Liczba_z_Ujemnymi
                My_CFG_Typ = "Liczba_z_Ujemnymi"

            Case MyApp_CFG_Parametry_Enum_Typ.Tablica
                My_CFG_Typ = "Tablica"

        End Select

        Select Case _ParametrTyp

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Rowna_Sie
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr = N'" & SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Zawiera_Sie
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and  CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Nie_Zawiera
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and  CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr Not Like N'%" & SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Zaczyna_Sie_Od
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and  CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'" & SQL_Tekst(_Parametr) & "%' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

            Case JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Konczy_Sie_Na
                Warunki_Where = " CFG_Typ = N'" & My_CFG_Typ & "' and  CFG_Baza = N'" & SQL_Tekst(_Baza) & "' and CFG_Parametr Like N'%" & SQL_Tekst(_Parametr) & "' and CFG_Aplikacja = N'" & SQL_Tekst(_Aplikacja) & "' and CFG_Stanowisko = N'" & SQL_Tekst(_Stanowisko) & "' and CFG_Uzytkownik = N'" & SQL_Tekst(_Uzytkownik) & "' and CFG_SessionID = N'' and CFG_Profil = N'" & SQL_Tekst(_Profil) & "'"

        End Select

        Dim Tab_Wyniki As DataTable = Tabela_Select("CFG_Parametr, CFG_Wartosc", "dbo.JK_CFG", Warunki_Where, "", True, 0)

        ' If several rows match, the value of the last row returned wins.
        For Each WynikiRow As DataRow In Tab_Wyniki.Rows

            Wynik_Wartosc = WynikiRow("CFG_Wartosc")

        Next

        ' A missing row and a blank or whitespace-only stored value are treated alike. For
        ' example, with default "5": the value is "", and "" differs from "5", so "5" is saved (an
        ' update if a blank row exists, otherwise an insert) and "5" is returned. With default "",
        ' nothing is saved and "" is returned.
        If Wynik_Wartosc.Trim = "" And (Wynik_Wartosc & "").Trim <> _Dopisz_Wartosc_Jezeli_Nie_Ma.Trim Then

            JK_CFG_Zapisz(_Parametr, _Dopisz_Wartosc_Jezeli_Nie_Ma, _Baza, _Aplikacja, _Stanowisko, _Uzytkownik, Nothing, _Profil, Nothing, _Typ, Nothing, Nothing)
            Wynik_Wartosc = _Dopisz_Wartosc_Jezeli_Nie_Ma

        End If

        Return Wynik_Wartosc

    End Function


End Module
