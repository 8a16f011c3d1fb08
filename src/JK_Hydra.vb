' Creates the settings and grid-layout tables and their columns on two connections,
' _Serwer_Konfiguracja and _Serwer_Baza, adding only what is missing. It also saves named values,
' with an update that falls back to an insert, and builds comma-separated SQL lists of property
' names and values from objects read through late binding. Column name lists come from
' Oddaj_Aliasy_Grid and are then fed to the two value builders, so all three lists stay in the
' same order. A resource icon cache is filled once into the shared module-level list and later
' calls reuse it.
Imports System.Data.SqlClient
Imports System.Reflection
Imports FenmeRia.JK_Hydra

Public Module JK_Hydra

    ''' <summary>
    ''' Default font name and size for grids; they are public module fields, so any caller can
    ''' change them for the whole program.
    ''' </summary>
    Public JK_Hydra_Grid_FontName As String = "Arial"
    Public JK_Hydra_Grid_FontSize As Single = 8
    Public JK_Hydra_Grid_Generuj_Miniatury_Foto As Boolean = False
    ''' <summary>
    ''' Declared without a type, so it is Object and late-bound;
    ''' JK_Grid_Typ_Kolumny_ImageList_Wczytaj stores the resource set here before walking it.
    ''' </summary>
    Public JK_Grid_Lista_Ikon = Nothing
    Public JK_Grid_Typ_Kolumny_Lista_Przyciskow_Ikon As Control() = Nothing

    ''' <summary>
    ''' Each step adds a table or column only if it is absent, so running this again on an existing
    ''' database should leave its schema as it is.
    ''' </summary>
    Public Sub JK_Hydra_Sprawdz_Tabele()
        Dim _Update As Boolean = False
        Dim _Update2 As Boolean = False
        ' _Update is True only when the table-add call returns a nonzero value. Only then are the
        ' language rows seeded below.
        _Update = (Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Jezyk", "JK_H_Jezyk_ID") <> 0)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Jezyk", "JK_H_Jezyk_Aplikacja", "[nvarchar](50)", False)
        ' The extra argument "'PL'" is handed on as the column default, so rows inserted without a
        ' language get PL.
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Jezyk", "JK_H_Jezyk_Jezyk", "[nvarchar](2)", False, "'PL'")
        ' The seed inserts run after both columns are ensured, because they write to
        ' JK_H_Jezyk_Aplikacja and JK_H_Jezyk_Jezyk. One row is added per language code, each
        ' tagged with the running assembly's name.
        If _Update = True Then
            Tabela_WykonajPolecenie("insert into dbo.JK_H_Jezyk (JK_H_Jezyk_Aplikacja, JK_H_Jezyk_Jezyk) values ('" & My.Application.Info.AssemblyName & "', 'PL')", True)
            Tabela_WykonajPolecenie("insert into dbo.JK_H_Jezyk (JK_H_Jezyk_Aplikacja, JK_H_Jezyk_Jezyk) values ('" & My.Application.Info.AssemblyName & "', 'EN')", True)
            Tabela_WykonajPolecenie("insert into dbo.JK_H_Jezyk (JK_H_Jezyk_Aplikacja, JK_H_Jezyk_Jezyk) values ('" & My.Application.Info.AssemblyName & "', 'DE')", True)
            Tabela_WykonajPolecenie("insert into dbo.JK_H_Jezyk (JK_H_Jezyk_Aplikacja, JK_H_Jezyk_Jezyk) values ('" & My.Application.Info.AssemblyName & "', 'CZ')", True)
            Tabela_WykonajPolecenie("insert into dbo.JK_H_Jezyk (JK_H_Jezyk_Aplikacja, JK_H_Jezyk_Jezyk) values ('" & My.Application.Info.AssemblyName & "', 'UA')", True)
        End If
        Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Oper", "JK_H_Oper_ID")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Oper", "JK_H_Oper_Aplikacja", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Oper", "JK_H_Oper_OperID", "[int]", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Oper", "JK_H_Oper_Jezyk", "[nvarchar](2)", False, "'PL'")

        ' Same JK_H_Pro definition as in JK_Hydra_Grid_Sprawdz_Tabele. Either routine may run
        ' first, so any change to these columns must be made in both places.
        Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_ID")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Aplikacja", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Formatka", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Grid_Nazwa", "[nvarchar](250)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Name", "[nvarchar](max)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Value", "[nvarchar](max)", False)
 
    End Sub

    ''' <summary>
    ''' Upsert keyed on application, form, element and property name. The UPDATE runs first, and
    ''' only if it reports 0 changed rows is a new row inserted.
    ''' </summary>
    Public Sub JK_Hydra_Aktualizuj_Pro(Aplikacja As String, Formatka As String, Element As String, Pro_Name As String, Pro_Value As String, Optional _Czy_Konfiguracja As Boolean = False)
        ' Every text value has each ' doubled and is wrapped as an N'' literal. For example,
        ' Pro_Value "O'Brien" becomes N'O''Brien'. Pro_Value uses the String.Replace instance
        ' method, so passing Nothing throws a NullReferenceException before any SQL runs.
        Dim Zmienione_Wiersze As Integer = Tabela_WykonajPolecenie("UPDATE JK_H_Pro set JK_H_Pro_Value = N'" & Pro_Value.Replace("'", "''") & "' WHERE (JK_H_Pro_Aplikacja = N'" & Replace(Aplikacja, "'", "''") & "') and (JK_H_Pro_Formatka = N'" & Replace(Formatka, "'", "''") & "') and (JK_H_Pro_Grid_Nazwa = N'" & Replace(Element, "'", "''") & "') and (JK_H_Pro_Name = N'" & Replace(Pro_Name, "'", "''") & "') ", _Czy_Konfiguracja)
        ' Zero changed rows means no row matched the four-part key. Two or more matching rows
        ' would all be updated and no insert would follow.
        If Zmienione_Wiersze = 0 Then
            Tabela_WykonajPolecenie("INSERT INTO JK_H_Pro (JK_H_Pro_Aplikacja, JK_H_Pro_Formatka, JK_H_Pro_Grid_Nazwa, JK_H_Pro_Name, JK_H_Pro_Value) VALUES (N'" & Replace(Aplikacja, "'", "''") & "', N'" & Replace(Formatka, "'", "''") & "',N'" & Replace(Element, "'", "''") & "', N'" & Replace(Pro_Name, "'", "''") & "', N'" & Pro_Value.Replace("'", "''") & "')", _Czy_Konfiguracja)
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid tables: JK_H_Grid_Oper and JK_H_Grid_Par_Oper on the configuration
    ''' connection, the rest on the base connection. Like the routine above, it only adds what is
    ''' missing.
    ''' </summary>
    Public Sub JK_Hydra_Grid_Sprawdz_Tabele()
        Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_ID")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Aplikacja", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Formatka", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Grid_Nazwa", "[nvarchar](250)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Kol_Kod", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Col_Nazwa", "[nvarchar](250)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Operator", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Col_Width", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Col_Visible", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Col_Jezyk", "[nvarchar](max)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Col_Lp", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Suma", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_SumaZaznaczenia", "int", False)
        ' Defaults to 0 so rows that existed before this column was added get a value.
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Oper", "JK_H_Grid_Oper_Filtrowanie", "int", False, "0")

        ' dodać parametry operatora

        Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Par_Oper", "JK_H_Grid_Par_Oper_ID")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Par_Oper", "JK_H_Grid_Par_Oper_Aplikacja", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Par_Oper", "JK_H_Grid_Par_Oper_Formatka", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Par_Oper", "JK_H_Grid_Par_Oper_Grid_Nazwa", "[nvarchar](250)", False)
        ' This column name has no JK_ prefix. Queries must use it exactly as spelled here.
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Par_Oper", "H_Grid_Par_Oper_H_Oper", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Konfiguracja, "JK_H_Grid_Par_Oper", "JK_H_Grid_Par_Oper_Sumowanie", "int", False)

        Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_ID")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Kod", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Aplikacja", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Formatka", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Grid_Nazwa", "[nvarchar](250)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Col_Numer", "int", False)
        ' Defaults to 1, so existing and new column rows start as visible unless set otherwise.
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Col_Visible", "int", False, "1")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Col_Index", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Col_Zawartosc", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Col_DataProperty", "[nvarchar](max)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Col_Jezyk", "[nvarchar](max)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_Pole_Archiwalny", "bit", False, "0")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_TypKolumny", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Kol", "JK_H_Grid_Kol_TypParametry", "[nvarchar](max)", False)

        Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_ID")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Aplikacja", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Formatka", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Grid_Nazwa", "[nvarchar](250)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Name", "[nvarchar](max)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Pro", "JK_H_Pro_Value", "[nvarchar](max)", False)

        Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Zaznaczenia", "JK_H_Grid_Zaznaczenia_ID")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Zaznaczenia", "JK_H_Grid_Zaznaczenia_Aplikacja", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Zaznaczenia", "JK_H_Grid_Zaznaczenia_Formatka", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Zaznaczenia", "JK_H_Grid_Zaznaczenia_Grid_Nazwa", "[nvarchar](250)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Zaznaczenia", "JK_H_Grid_Zaznaczenia_Operator", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Zaznaczenia", "JK_H_Grid_Zaznaczenia_Tabela_IndexID", "int", False)

        Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_ID")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Aplikacja", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Formatka", "[nvarchar](50)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Grid_Nazwa", "[nvarchar](250)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Nadrzedny_Obiektem", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Nadrzedny_Wartosc", "[nvarchar](max)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Zawartosc", "int", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Zawartosc_Wartosc1", "[nvarchar](max)", False)
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Zawartosc_Wartosc2", "[nvarchar](max)", False)
        ' "('')" is passed as the default expression, giving an empty string rather than NULL for
        ' rows that omit this field. The other ('') columns below work the same way.
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Dzialanie", "[nvarchar](max)", False, "('')")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Pole_Odczyt", "[nvarchar](max)", False, "('')")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Pole_SQL", "bit", False, "0")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Pole_Zapis", "[nvarchar](max)", False, "('')")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_WartDomyslna", "[nvarchar](max)", False, "('')")
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma("dbo", _Serwer_Baza, "JK_H_Grid_Par", "JK_H_Grid_Par_Pole_Archiwalny", "[nvarchar](max)", False, "('')")
    End Sub

    ''' <summary>
    ''' Returns the names of properties that are readable or writable and whose type is not
    ''' abstract, joined by commas in array order. For example, properties Name (String), Count
    ''' (Int32) and Data (an abstract type) give "Name,Count".
    ''' </summary>
    Public Function Oddaj_Aliasy_Grid(_props() As PropertyInfo) As String
        Dim _Aliasy_Grid As String = ""
        For Each _prop As PropertyInfo In _props
            ' Or and And here evaluate both sides. The test only reads flags on PropertyInfo, so
            ' that has no side effect.
            If (_prop.CanWrite Or _prop.CanRead) And (_prop.PropertyType.IsAbstract = False) Then
                _Aliasy_Grid = JK_Czy_Puste(_Aliasy_Grid, ",") & _prop.Name
            End If
        Next
        Return _Aliasy_Grid
    End Function

    ''' <summary>
    ''' For each comma-separated alias, reads the property through late binding on
    ''' _Form_New._Form_New_CDNBase_BaseTools. It appends one SQL literal to _WartosciProperty and
    ''' the trimmed name to _NazwyKolumn. Both strings are ByRef and appended to, so a caller must
    ''' clear them before starting a new object.
    ''' </summary>
    Public Sub Oddaj_WartosciProperty1_Grid(_Form_New As Object, _Obiekt As Object, _Aliasy_Grid As String, ByRef _WartosciProperty As String, ByRef _NazwyKolumn As String)
        Dim _ZwrotProperty As Object
        ' Every branch, including the Catch, appends exactly one value and one name. This keeps
        ' the two lists the same length and aligned by position.
        For Each name As String In _Aliasy_Grid.Split(",")
            Try
                ' If the returned value is Nothing, GetType throws on the next line and the Catch
                ' writes NULL for this alias.
                _ZwrotProperty = _Form_New._Form_New_CDNBase_BaseTools.GetProperty(_Obiekt, name.Trim)
                Dim _Typ As Object = _ZwrotProperty.GetType.Name
                Select Case _ZwrotProperty.GetType.Name
                    Case "dbNull"
                        _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & "NULL"
                        _NazwyKolumn = JK_Czy_Puste(_NazwyKolumn, ",") & name.Trim
                    Case "Int32", "Decimal", "Double"
                        ' The comma is swapped for a dot so culture-formatted decimals read as SQL
                        ' numbers. For example, 12,5 under a comma-decimal culture becomes 12.5.
                        _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & _ZwrotProperty.ToString.Replace(",", ".")
                        _NazwyKolumn = JK_Czy_Puste(_NazwyKolumn, ",") & name.Trim
                    Case "String", "DateTime"
                        ' Strings and dates are quoted with ' doubled. DateTime goes through CStr,
                        ' so its text follows the current culture's date format.
                        _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & "'" & Replace(CStr(_ZwrotProperty), "'", "''") & "'"
                        _NazwyKolumn = JK_Czy_Puste(_NazwyKolumn, ",") & name.Trim
                    ' Any other type, such as Boolean or Int64, is written as NULL rather than
                    ' converted.
                    Case Else
                        Dim _typ1 As Object = _ZwrotProperty.GetType.Name
                        oo()
                        _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & " NULL "
                        _NazwyKolumn = JK_Czy_Puste(_NazwyKolumn, ",") & name.Trim
                End Select
            Catch ex As Exception
                oo()
                _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & " NULL "
                _NazwyKolumn = JK_Czy_Puste(_NazwyKolumn, ",") & name.Trim
                oo()
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Same conversion rules as Oddaj_WartosciProperty1_Grid but emits only values. Given the same
    ''' alias string, its output lines up with the name list produced there, so it can add further
    ''' value lists for the same columns.
    ''' </summary>
    Public Sub Oddaj_WartosciProperty2_Grid(_Form_New As Object, _Obiekt As Object, _Aliasy_Grid As String, ByRef _WartosciProperty As String)
        Dim _ZwrotProperty As Object
        For Each name As String In _Aliasy_Grid.Split(",")
            Try
                _ZwrotProperty = _Form_New._Form_New_CDNBase_BaseTools.GetProperty(_Obiekt, name.Trim)
                Dim _Typ As Object = _ZwrotProperty.GetType.Name
                Select Case _ZwrotProperty.GetType.Name
                    Case "dbNull"
                        _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & "NULL"
                    Case "Int32", "Decimal", "Double"
                        _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & _ZwrotProperty.ToString.Replace(",", ".")
                    Case "String", "DateTime"
                        _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & "'" & Replace(CStr(_ZwrotProperty), "'", "''") & "'"
                    Case Else
                        Dim _typ1 As Object = _ZwrotProperty.GetType.Name
                        oo()
                        _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & " NULL "
                End Select
            Catch ex As Exception
                oo()
                ' Failed reads still produce one NULL per alias, keeping the value count equal to
                ' the alias count.
                _WartosciProperty = JK_Czy_Puste(_WartosciProperty, ",") & " NULL "
                oo()
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Fills JK_Grid_Typ_Kolumny_IconsList from the application's resources only when the list is
    ''' empty, so repeat calls do nothing. Clearing the list makes the next call reload it.
    ''' </summary>
    Public Sub JK_Grid_Typ_Kolumny_ImageList_Wczytaj()
        If JK_Grid_Typ_Kolumny_IconsList.Count = 0 Then
            ' Reads the resource set for the current culture, with createIfNotExists False and
            ' tryParents True, as passed here.
            JK_Grid_Lista_Ikon = My.Resources.ResourceManager.GetResourceSet(Globalization.CultureInfo.CurrentCulture, False, True)
            For Each entry As DictionaryEntry In JK_Grid_Lista_Ikon
                ' Only resource keys containing "16x16" are taken. Other images are skipped
                ' whatever their type.
                If InStr(CStr(entry.Key), "16x16") > 0 Then
                    ' Icon resources are stored as they are, and the resource key becomes
                    ' Ikona_Name.
                    If entry.Value.[GetType]() Is GetType(Icon) Then
                        JK_Grid_Typ_Kolumny_IconsList.Add(New JK_Grid_Typ_Kolumny_IconList1 With {.Ikona = CType(entry.Value, Icon), .Ikona_Name = CStr(entry.Key)})
                    End If
                    If entry.Value.[GetType]() Is GetType(Bitmap) Then
                        Dim bmp As Bitmap = CType(entry.Value, Bitmap)
                        ' Bitmap resources are turned into an Icon through an HICON handle.
                        ' Ikona_ID is not set here, so it stays 0 for every loaded entry.
                        JK_Grid_Typ_Kolumny_IconsList.Add(New JK_Grid_Typ_Kolumny_IconList1 With {.Ikona = Icon.FromHandle(bmp.GetHicon()), .Ikona_Name = CStr(entry.Key)})
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Value type grouping an icon, where it goes and SQL text for a text-plus-icon grid cell.
    ''' Being a Structure, it is copied on assignment.
    ''' </summary>
    Public Structure JK_DataGridViewColumn_TextBox_with_ICO_Kolumna_CellProperty
        Dim Ikona_Polozenie As String
        Dim Ikona_Name As String
        Dim Ikona_Icon As Icon
        Dim Ikona_SQL As String
        Dim Tekst_SQL As String
    End Structure
    ''' <summary>
    ''' One cached icon entry. As a Structure read from a List, changing a field on an element taken
    ''' from the list does not change the stored copy.
    ''' </summary>
    Public Structure JK_Grid_Typ_Kolumny_IconList1
        Dim Ikona As Icon
        Dim Ikona_Name As String
        Dim Ikona_ID As Integer
    End Structure
    ''' <summary>
    ''' Filter kinds with explicit numbers. Reordering the members does not change their values, but
    ''' renumbering them changes what any stored integer means.
    ''' </summary>
    Public Enum Rodzaj_Filtrowania
        Zawiera = 0
        NieZawiera = 1
        Rowne = 2
        NieRowne = 3
        JestWieksze = 4
        JestMniejsze = 5
        Puste = 6
        NiePuste = 7
        ZaczynaSieOd = 8
        KonczySieNa = 9
        FiltrowanieKolorami = 10
    End Enum
    ''' <summary>
    ''' Summary kinds for a column, numbered explicitly like Rodzaj_Filtrowania.
    ''' </summary>
    Public Enum Rodzaj_Sumowania
        Brak = 0
        Minimum = 1
        Licznik = 2
        Maksimum = 3
        Suma = 4
    End Enum
    ''' <summary>
    ''' Created once with New when the module initialises, so it is never Nothing when
    ''' JK_Grid_Typ_Kolumny_ImageList_Wczytaj checks Count.
    ''' </summary>
    Public Property JK_Grid_Typ_Kolumny_IconsList As New List(Of JK_Grid_Typ_Kolumny_IconList1)

End Module
