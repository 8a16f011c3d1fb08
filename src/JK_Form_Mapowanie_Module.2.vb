''' <summary>
''' Maps outside values (payment forms, units of measure, column names) onto this program's values.
''' Pairs are looked up first in the JK_Mapowania and JK_Mapowania_Elem tables when they exist, and
''' otherwise in registry strings shaped like "left^right#left^right". When the table lookup finds
''' nothing, the payment-form and unit functions build candidate pairs, show JK_Form_Mapowanie
''' through the ShowDialog helpers with target names read from a CDN table, then call themselves
''' again so the lookup is retried. The ShowDialog helpers turn the edited grid into a "#"-joined
''' string or an ArrayList of pairs, skipping rows marked "** BRAK **". The reverse flag swaps which
''' side is searched and which is returned.
''' </summary>
Public Module JK_Form_Mapowanie_Module
    ''' <summary>
    ''' Receives the split registry entries of the latest registry-path call of
    ''' Oddaj_Mapowanie_Formy_Platnosci and is overwritten on each such call, so its content only
    ''' reflects the most recent lookup.
    ''' </summary>
    Private _Oddaj_Mapowanie_FPL() As String
    Private _Oddaj_Mapowanie_JM() As String
    ''' <summary>
    ''' Passed to every existence check, select and insert that touches the JK_Mapowania tables,
    ''' while the queries on CDN tables pass False instead, so all mapping-table calls share this
    ''' one setting.
    ''' </summary>
    Public _JK_Form_Mapowanie_Tabela_w_KNF As Boolean = True
    Public Czy_Bylo_JK_Mapowanie_Sprawdz_Tabele As String = ""
    Public Mapowanie_JM_Domyslna_JM As String = "szt"

    ''' <summary>
    ''' Opens the mapping dialog with the right-hand candidates taken from one column of a
    ''' DataTable, and returns Nothing unless the dialog closes with OK. On OK it returns the grid's
    ''' pairs in the shape chosen by Co_Oddac.
    ''' </summary>
    Public Function JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(ByVal Mapowanie_Format As JK_Form_Mapowanie_Format, ByVal Mapowanie_Format_Inne As JK_Form_Mapowanie_Format_Inne, ByVal Opis_Formatki As String, ByVal dgvLewe As List(Of String), ByVal dgvLewe_HeaderText As String, ByVal dgvPrawe As DataTable, ByVal dgvPrawe_DataPropertyName_WPrawa As String, ByVal dgvPrawe_HeaderText As String, ByVal Co_Oddac As JK_Form_Mapowanie_Oddaj) As Object
        Dim Oddaj_Object As Object = Nothing

        Dim Form As New JK_Form_Mapowanie

        Form.Label_Opis_Formatki.Text = Opis_Formatki

        Form._Form_Mapowanie_Format = Mapowanie_Format
        Form._Form_Mapowanie_Format_Inne = Mapowanie_Format_Inne

        ' The left header text is used both for the left column of the right grid and for the
        ' value column of the left grid, so both grids label the mapped values alike.
        Form.DGV_Prawe_WLewa_HeaderText = dgvLewe_HeaderText
        Form.DGV_Prawe_WPrawa_HeaderText = dgvPrawe_HeaderText
        Form.DGV_Lewe_Wartosc_HeaderText = dgvLewe_HeaderText

        If IsNothing(dgvPrawe) = False Then
            ' Starting from an empty array rather than Nothing lets ReDim Preserve read Length on
            ' the first row. With three rows the array grows to lengths 1, 2 and 3, and each new
            ' last slot takes that row's value. When dgvPrawe is Nothing, dane_DGV_Prawe is left
            ' as the form set it.
            Form.dane_DGV_Prawe = {}
            For Each wiersz As DataRow In dgvPrawe.Rows
                ReDim Preserve Form.dane_DGV_Prawe(Form.dane_DGV_Prawe.Length)
                Form.dane_DGV_Prawe(Form.dane_DGV_Prawe.Length - 1) = wiersz.Item(dgvPrawe_DataPropertyName_WPrawa)
            Next
        End If


        Form.dane_DGV_Lewe = dgvLewe


        ' ShowDialog blocks until the form closes, and the form is not disposed, so its DGV_Prawe
        ' rows can still be read below to collect what the user mapped.
        If Form.ShowDialog = DialogResult.OK Then
            If Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_ArrayList Then
                Oddaj_Object = New ArrayList
                For Each wiersz As DataGridViewRow In Form.DGV_Prawe.Rows
                    ' Rows whose left cell reads "** BRAK **" after trimming, in any letter case,
                    ' are left out of the result.
                    If wiersz.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper = "** BRAK **".ToUpper Then
                        Continue For
                    End If

                    ' Each entry is a two-element Object array {left, right} holding the cell
                    ' values as they are, without converting them to strings.
                    CType(Oddaj_Object, ArrayList).Add({wiersz.Cells("DGV_Prawe_WLewa").Value, wiersz.Cells("DGV_Prawe_WPrawa").Value})
                Next

            ElseIf Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_String Then
                Dim Oddaj_String As String = ""

                For Each wiersz As DataGridViewRow In Form.DGV_Prawe.Rows
                    If wiersz.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper = "** BRAK **".ToUpper Then
                        Continue For
                    End If

                    ' The "#" separator is only added once the string is non-blank. Rows (Kasa,
                    ' gotówka), (** brak **, x), (Bank, przelew) yield
                    ' "Kasa^gotówka#Bank^przelew", the format the registry lookups split on "#"
                    ' and "^".
                    Oddaj_String &= IIf(Oddaj_String.Trim <> "", "#", "") & wiersz.Cells("DGV_Prawe_WLewa").Value.ToString & "^" & wiersz.Cells("DGV_Prawe_WPrawa").Value
                Next
                Oddaj_Object = Oddaj_String

            End If

        End If

        Return Oddaj_Object
    End Function

    ''' <summary>
    ''' Same flow as the DataTable variant, but the right-hand candidates arrive as a string array.
    ''' It is assigned to the form as the same array object, not copied.
    ''' </summary>
    Public Function JK_Form_Mapowanie_ShowDialog(ByVal Mapowanie_Format As JK_Form_Mapowanie_Format, ByVal Mapowanie_Format_Inne As JK_Form_Mapowanie_Format_Inne, ByVal Opis_Formatki As String, ByVal dgvLewe As List(Of String), ByVal dgvLewe_HeaderText As String, ByVal dgvPrawe() As String, ByVal dgvPrawe_HeaderText As String, ByVal Co_Oddac As JK_Form_Mapowanie_Oddaj) As Object
        Dim Oddaj_Object As Object = Nothing

        Dim Form As New JK_Form_Mapowanie

        Form.Label_Opis_Formatki.Text = Opis_Formatki

        Form._Form_Mapowanie_Format = Mapowanie_Format
        Form._Form_Mapowanie_Format_Inne = Mapowanie_Format_Inne

        Form.DGV_Prawe_WLewa_HeaderText = dgvLewe_HeaderText
        Form.DGV_Prawe_WPrawa_HeaderText = dgvPrawe_HeaderText
        Form.DGV_Lewe_Wartosc_HeaderText = dgvLewe_HeaderText
        Form.dane_DGV_Prawe = dgvPrawe
        Form.dane_DGV_Lewe = dgvLewe

        If Form.ShowDialog = DialogResult.OK Then
            If Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_ArrayList Then
                Oddaj_Object = New ArrayList
                For Each wiersz As DataGridViewRow In Form.DGV_Prawe.Rows
                    If wiersz.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper = "** BRAK **".ToUpper Then
                        Continue For
                    End If

                    CType(Oddaj_Object, ArrayList).Add({wiersz.Cells("DGV_Prawe_WLewa").Value, wiersz.Cells("DGV_Prawe_WPrawa").Value})
                Next

            ElseIf Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_String Then
                Dim Oddaj_String As String = ""

                For Each wiersz As DataGridViewRow In Form.DGV_Prawe.Rows
                    If wiersz.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper = "** BRAK **".ToUpper Then
                        Continue For
                    End If

                    Oddaj_String &= IIf(Oddaj_String.Trim <> "", "#", "") & wiersz.Cells("DGV_Prawe_WLewa").Value.ToString & "^" & wiersz.Cells("DGV_Prawe_WPrawa").Value
                Next
                Oddaj_Object = Oddaj_String

            End If

        End If

        Return Oddaj_Object
    End Function

    ''' <summary>
    ''' Finds the payment form paired with _FPL, or the form paired on the left when
    ''' _Odwrotne_Mapowanie is set. JK_Stop's result chooses between the mapping-table and dialog
    ''' path and the plain registry lookup.
    ''' </summary>
    Function Oddaj_Mapowanie_Formy_Platnosci(ByVal _FPL As String, ByVal _Domyslna_FPL As String, Optional ByVal _Nazwa_Rejestru As String = "Mapowanie form platności <Kasa^gotówka#Bank^przelew>", Optional ByVal _Domyslna_Wartosc_Rejestru As String = "Kasa^gotówka#Bank^przelew", Optional ByVal _Odwrotne_Mapowanie As Boolean = False) As String
        If JK_Stop("Oddaj_Mapowanie_Formy_Platnosci ok - nowa funkcjonalnosc !!!") Then

            ' Only when dbo.JK_Mapowania exists are the stored pairs queried; otherwise the dialog
            ' is shown without a table lookup.
            If Tabele_Czy_Jest_Obiekt("dbo.JK_Mapowania", _JK_Form_Mapowanie_Tabela_w_KNF) Then

                Dim dt_JK_Mapowania As DataTable
                If _Odwrotne_Mapowanie Then
                    ' The reverse lookup searches the right-hand value and returns the left. Both
                    ' queries restrict rows to this assembly's name and the Formy_Platnosci
                    ' format, and double single quotes in _FPL so they stay inside the SQL
                    ' literal.
                    dt_JK_Mapowania = Tabela_Select("*",
                                                    "JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID",
                                                    "JK_Mapowania_WartoscPrawa = '" & _FPL.Replace("'", "''") & "' and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Format = 'Formy_Platnosci' ",
                                                    "",
                                                    _JK_Form_Mapowanie_Tabela_w_KNF,
                                                    0)
                Else
                    dt_JK_Mapowania = Tabela_Select("*",
                                                    "JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID",
                                                    "JK_Mapowania_WartoscLewa = '" & _FPL.Replace("'", "''") & "' and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Format = 'Formy_Platnosci' ",
                                                    "",
                                                    _JK_Form_Mapowanie_Tabela_w_KNF,
                                                    0)
                End If

                ' The first matching row wins, and its value is returned as stored, without the
                ' upper-casing the registry path applies.
                If dt_JK_Mapowania.Rows.Count > 0 Then
                    If _Odwrotne_Mapowanie Then
                        Return dt_JK_Mapowania.Rows(0).Item("JK_Mapowania_WartoscLewa")
                    Else
                        Return dt_JK_Mapowania.Rows(0).Item("JK_Mapowania_WartoscPrawa")
                    End If
                Else
                    Dim _Lista_Mapowan As New List(Of String)
                    ' The literal registry name is read here, whatever _Nazwa_Rejestru holds.
                    ' Without that entry the list is seeded with the single pair "_FPL^xxx".
                    If Rejestr_Czy_jest("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False) Then
                        _Lista_Mapowan.AddRange(Rejestr_Odczytaj("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False).ToString.Trim.Split("#"))
                        If IsNothing(_Lista_Mapowan) OrElse _Lista_Mapowan.Count = 0 Then
                            _Lista_Mapowan.Add(_FPL & "^xxx")
                        End If
                    Else
                        _Lista_Mapowan.Add(_FPL & "^xxx")
                    End If

                    Dim dt_DoMapowania As DataTable
                    ' The right-hand candidates are the names of active payment forms
                    ' (FPl_NieAktywny = 0) from CDN.FormyPlatnosci, queried with False in place of
                    ' the mapping-table flag.
                    dt_DoMapowania = Tabela_Select("FPl_Nazwa", "CDN.FormyPlatnosci", "FPl_NieAktywny = 0 ", "", False, 0)

                    Dim oddano = JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(JK_Form_Mapowanie_Format.Inne,
                                                                           JK_Form_Mapowanie_Format_Inne.Formy_Platnosci,
                                                                           "Ustalenie mapowania form płatności (FPL).",
                                                                           _Lista_Mapowan,
                                                                           "mapowane FPL",
                                                                           dt_DoMapowania,
                                                                           "FPl_Nazwa",
                                                                           "FPL w Optimie",
                                                                           JK_Form_Mapowanie_Oddaj.Wartosc_String)

                    ' A non-Nothing result means the dialog closed with OK, and the registry entry
                    ' is then deleted.
                    If IsNothing(oddano) = False Then
                        If Rejestr_Czy_jest("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False) Then
                            Rejestr_Usun("Mapowanie form platności <Kasa^gotówka#Bank^przelew>")
                        End If

                    Else
                        oo()
                    End If

                    ' The recursive call passes the literal registry name and default, not the
                    ' caller's values. If the table still holds no matching row, the lookup fails
                    ' again and the dialog opens again.
                    Return Oddaj_Mapowanie_Formy_Platnosci(_FPL, _Domyslna_FPL, "Mapowanie form platności <Kasa^gotówka#Bank^przelew>", "Kasa^gotówka#Bank^przelew", _Odwrotne_Mapowanie)

                End If
            Else
                ' The mapping table is missing here, so the same candidate list and dialog are
                ' used with no table lookup beforehand.
                Dim _Lista_Mapowan As New List(Of String)
                If Rejestr_Czy_jest("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False) Then
                    _Lista_Mapowan.AddRange(Rejestr_Odczytaj("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False).ToString.Trim.Split("#"))
                    If IsNothing(_Lista_Mapowan) OrElse _Lista_Mapowan.Count = 0 Then
                        _Lista_Mapowan.Add(_FPL & "^xxx")
                    End If
                Else
                    _Lista_Mapowan.Add(_FPL & "^xxx")
                End If

                Dim dt_DoMapowania As DataTable
                dt_DoMapowania = Tabela_Select("FPl_Nazwa", "CDN.FormyPlatnosci", "FPl_NieAktywny = 0 ", "", False, 0)

                Dim oddano = JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(JK_Form_Mapowanie_Format.Inne,
                                                                           JK_Form_Mapowanie_Format_Inne.Formy_Platnosci,
                                                                           "Ustalenie mapowania form płatności (FPL).",
                                                                           _Lista_Mapowan,
                                                                           "mapowane FPL",
                                                                           dt_DoMapowania,
                                                                           "FPl_Nazwa",
                                                                           "FPL w Optimie",
                                                                           JK_Form_Mapowanie_Oddaj.Wartosc_String)



                If IsNothing(oddano) = False Then
                    If Rejestr_Czy_jest("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False) Then
                        Rejestr_Usun("Mapowanie form platności <Kasa^gotówka#Bank^przelew>")
                    End If

                Else
                    oo()
                End If

                ' The lookup starts over only when the dialog has created the mapping table;
                ' otherwise the default FPL, or the input when the default is blank, is returned.
                If Tabele_Czy_Jest_Obiekt("dbo.JK_Mapowania", _JK_Form_Mapowanie_Tabela_w_KNF) Then
                    Return Oddaj_Mapowanie_Formy_Platnosci(_FPL, _Domyslna_FPL, "Mapowanie form platności <Kasa^gotówka#Bank^przelew>", "Kasa^gotówka#Bank^przelew", _Odwrotne_Mapowanie)
                End If
                If _Domyslna_FPL.Trim <> "" Then Return _Domyslna_FPL.ToUpper
                Return _FPL.ToUpper

            End If
        Else
            ' Rejestr_Odczytaj_DopiszJezeliNieMa supplies the entry under _Nazwa_Rejestru, with
            ' _Domyslna_Wartosc_Rejestru passed as the default. The trimmed text is split on "#"
            ' into "left^right" pairs.
            _Oddaj_Mapowanie_FPL = Rejestr_Odczytaj_DopiszJezeliNieMa(_Nazwa_Rejestru, _Domyslna_Wartosc_Rejestru).ToString.Trim.Split("#")
            _FPL = _FPL.ToUpper

            ' Each pair is split on "^", and both sides are compared upper-cased with the
            ' upper-cased input, so every pair must contain a "^". With the default text, "bank"
            ' matches "Bank^przelew" and returns "PRZELEW"; reversed, "gotówka" returns "KASA".
            For Each formy_pl_mapa In _Oddaj_Mapowanie_FPL
                Dim formy_pl_m = formy_pl_mapa.Split("^")
                If _Odwrotne_Mapowanie = False Then
                    If formy_pl_m(0).ToUpper = _FPL Then 'Chodzi o to by jednak szukał frazy od LEWEJ
                        Return formy_pl_m(1).ToUpper
                    End If

                Else
                    If formy_pl_m(1).ToUpper = _FPL Then 'Chodzi o to by jednak szukał frazy od PRAWEJ
                        Return formy_pl_m(0).ToUpper
                    End If

                End If

            Next

            ' With no pair found, a non-blank default wins over the input, and either is returned
            ' upper-cased.
            If _Domyslna_FPL.Trim <> "" Then
                Return _Domyslna_FPL.ToUpper
            Else
                Return _FPL.ToUpper
            End If
        End If


    End Function

    ''' <summary>
    ''' Finds the unit paired with _JM, or the left unit when _Odwrotne_Mapowanie is set. When the
    ''' table has no row for it, the function stores candidate pairs, shows the dialog and retries.
    ''' </summary>
    Function Oddaj_Mapowanie_JM(ByVal _JM As String, Optional ByVal _JM_jezeli_nie_znalazlem As String = "szt", Optional ByVal _Nazwa_Rejestru As String = "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", Optional ByVal _Domyslna_Wartosc_Rejestru As String = "PCE^SZT#L^LITR#L.^LITR", Optional ByVal _Odwrotne_Mapowanie As Boolean = False) As String
        ' Both inputs are upper-cased once here, so the table query, the seeded pairs and the
        ' inserted rows all use the upper-case forms.
        _JM = _JM.ToUpper
        _JM_jezeli_nie_znalazlem = _JM_jezeli_nie_znalazlem.ToUpper

        ' When dbo.JK_Mapowania exists, the stored JM pairs for this assembly are queried first,
        ' with the same left/right swap as the payment-form lookup.
        If Tabele_Czy_Jest_Obiekt("dbo.JK_Mapowania", _JK_Form_Mapowanie_Tabela_w_KNF) Then

            Dim dt_JK_Mapowania As DataTable
            If _Odwrotne_Mapowanie Then
                dt_JK_Mapowania = Tabela_Select("*",
                                                    "JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID",
                                                    "JK_Mapowania_WartoscPrawa = '" & _JM.Replace("'", "''") & "' and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Format = 'JM' ",
                                                    "",
                                                    _JK_Form_Mapowanie_Tabela_w_KNF,
                                                    0)
            Else
                dt_JK_Mapowania = Tabela_Select("*",
                                                    "JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID",
                                                    "JK_Mapowania_WartoscLewa = '" & _JM.Replace("'", "''") & "' and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Format = 'JM' ",
                                                    "",
                                                    _JK_Form_Mapowanie_Tabela_w_KNF,
                                                    0)
            End If

            ' The first matching row's value is returned as stored, without further upper-casing.
            If dt_JK_Mapowania.Rows.Count > 0 Then

                If _Odwrotne_Mapowanie Then
                    Return dt_JK_Mapowania.Rows(0).Item("JK_Mapowania_WartoscLewa")
                Else
                    Return dt_JK_Mapowania.Rows(0).Item("JK_Mapowania_WartoscPrawa")
                End If

            Else
                '-------------------------
                'nie ma mapowania pionowo
                '-------------------------

                Dim _Lista_Mapowan As New List(Of String)
                ' A registry entry that is present but blank counts as missing, and the list is
                ' seeded with "_JM^fallback", for example "PCE^SZT".
                If Rejestr_Czy_jest("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False) Then
                    If Rejestr_Odczytaj("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False).ToString.Trim <> "" Then
                        _Lista_Mapowan.AddRange(Rejestr_Odczytaj("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False).ToString.Trim.Split("#"))
                    Else
                        _Lista_Mapowan.Add(_JM & "^" & _JM_jezeli_nie_znalazlem)
                    End If
                Else
                    _Lista_Mapowan.Add(_JM & "^" & _JM_jezeli_nie_znalazlem)
                End If

                '-------------
                'INSERT MAPOWANIE
                Dim sql_cols As String = "JK_Mapowania_Aplikacja , JK_Mapowania_Symbol, JK_Mapowania_Format, JK_Mapowania_KodowanieZnakow, JK_Mapowania_Separator, JK_Mapowania_Nazwa_Arkusza, JK_Mapowania_Akronim_Bazy"
                ' The values follow the order of sql_cols: the assembly name, the fixed symbol
                ' '#__JM__', the format 'JM', three blank text columns, then the database acronym
                ' held in _Serwer_Baza_Akronim.
                Dim sql_data As String = "'" & My.Application.Info.AssemblyName & "', "

                sql_data &= "'#__JM__', "
                sql_data &= "'JM', "
                sql_data &= " '', "
                sql_data &= " '', "
                sql_data &= " '', "

                sql_data &= " '" _
                        & _Serwer_Baza_Akronim & "' "

                '------------------------------------
                'sprawdzam czy jest takie MAPOWANIE
                '------------------------------------
                Dim JK_MapowaniaID As Integer = -1
                ' One header row per assembly and database acronym carries all JM pairs, found
                ' here by the fixed symbol '#__JM__'.
                dt_JK_Mapowania = Tabela_Select("*",
                                                    "JK_Mapowania",
                                                    "JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Symbol = '#__JM__' and JK_Mapowania_Akronim_Bazy = '" & _Serwer_Baza_Akronim & "'",
                                                    "",
                                                    _JK_Form_Mapowanie_Tabela_w_KNF,
                                                    0)

                If dt_JK_Mapowania.Rows.Count = 0 Then
                    ' The header is inserted only when none exists, and Tabela_Insert's return
                    ' value is used as the new header's ID.
                    JK_MapowaniaID = Tabela_Insert("dbo.JK_Mapowania",
                                                   sql_cols,
                                                   sql_data,
                                                   "JK_Mapowania_ID",
                                                   "JK_Mapowania_ID",
                                                   _JK_Form_Mapowanie_Tabela_w_KNF,
                                                   0)
                Else
                    JK_MapowaniaID = dt_JK_Mapowania.Rows(0).Item("JK_Mapowania_ID")
                End If

                Dim sql_cols_elem As String = " JK_MapowaniaID, JK_Mapowania_WartoscLewa, JK_Mapowania_WartoscPrawa, JK_Mapowania_Dodatkowe"

                ' The header's existing pairs are loaded and rebuilt as upper-cased, trimmed
                ' "LEFT^RIGHT" strings, so they can be compared with the list entries below.
                dt_JK_Mapowania = Tabela_Select("*",
                                                    "JK_Mapowania_Elem",
                                                    "JK_MapowaniaID = " & JK_MapowaniaID,
                                                    "",
                                                    _JK_Form_Mapowanie_Tabela_w_KNF,
                                                    0)


                Dim _Lista_Mapowan_z_Tabel As New List(Of String)
                For Each wrsz As DataRow In dt_JK_Mapowania.Rows
                    _Lista_Mapowan_z_Tabel.Add(wrsz.Item("JK_Mapowania_WartoscLewa").ToString.ToUpper.Trim & "^" & wrsz.Item("JK_Mapowania_WartoscPrawa").ToString.ToUpper.Trim)
                Next

                '-----------------------------------------------------
                'sprawdzam czy podany JM jest w mapowaniach
                '-----------------------------------------------------

                Dim jest_JM As Boolean = False

                ' Only the left side is checked, so the input unit gets a "_JM^fallback" pair only
                ' when no listed pair already starts with it.
                For Each mapowanie As String In _Lista_Mapowan
                    If mapowanie.Split("^")(0).ToUpper = _JM.ToUpper Then
                        jest_JM = True
                        Exit For
                    End If
                Next

                If jest_JM = False Then
                    _Lista_Mapowan.Add(_JM & "^" & _JM_jezeli_nie_znalazlem)
                End If

                For Each mapowanie As String In _Lista_Mapowan
                    ' The pair is upper-cased and trimmed like the table pairs, so a pair already
                    ' stored in any case is not inserted again.
                    If _Lista_Mapowan_z_Tabel.Contains(mapowanie.Trim.ToUpper) = False Then

                        ' Each entry must contain "^". For header ID 5, "PCE^SZT" gives the values
                        ' "5,'PCE','SZT',0", with quotes doubled inside each side.
                        Dim sql_data_elem As String = JK_MapowaniaID & "," _
                                                              & "'" & mapowanie.Split("^")(0).Replace("'", "''") & "'," _
                                                              & "'" & mapowanie.Split("^")(1).Replace("'", "''") & "'," _
                                                              & "0"

                        Tabela_WykonajPolecenie("insert into dbo.JK_Mapowania_Elem (" & sql_cols_elem & ") values (" & sql_data_elem & ")", _JK_Form_Mapowanie_Tabela_w_KNF, 0)

                    End If
                Next

                '----------------------------------------------

                Dim dt_DoMapowania = Tabela_Select("Gru_Nazwa", "CDN.Grupy", "(Gru_Typ = 32) ", "", False, 0)

                ' The right-hand candidates are the names of CDN.Grupy rows with Gru_Typ = 32,
                ' queried with False in place of the mapping-table flag.
                Dim oddano = JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(JK_Form_Mapowanie_Format.Inne,
                                                                           JK_Form_Mapowanie_Format_Inne.JM,
                                                                           "Ustalenie mapowania jednostek miary (JM).",
                                                                           _Lista_Mapowan,
                                                                           "mapowane JM",
                                                                           dt_DoMapowania,
                                                                           "Gru_Nazwa",
                                                                           "JM w Optimie",
                                                                           JK_Form_Mapowanie_Oddaj.Wartosc_String)

                ' A non-Nothing result means the dialog closed with OK, and the registry entry is
                ' then deleted.
                If IsNothing(oddano) = False Then
                    If Rejestr_Czy_jest("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False) Then
                        Rejestr_Usun("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>")
                    End If
                Else
                    oo()
                End If

                ' The recursive call repeats the table lookup now that the pairs above are stored,
                ' passing the literal registry name and default.
                Return Oddaj_Mapowanie_JM(_JM, _JM_jezeli_nie_znalazlem, "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", "PCE^SZT#L^LITR#L.^LITR", _Odwrotne_Mapowanie)

            End If
        Else
            ' With no mapping table the list is seeded from the registry, or with "_JM^xxx" when
            ' the entry is missing, and nothing is written to a table before the dialog.
            Dim _Lista_Mapowan As New List(Of String)
            If Rejestr_Czy_jest("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False) Then
                _Lista_Mapowan.AddRange(Rejestr_Odczytaj("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False).ToString.Trim.Split("#"))
                If IsNothing(_Lista_Mapowan) OrElse _Lista_Mapowan.Count = 0 Then
                    _Lista_Mapowan.Add(_JM & "^xxx")
                End If
            Else
                _Lista_Mapowan.Add(_JM & "^xxx")
            End If

            Dim dt_DoMapowania As DataTable
            dt_DoMapowania = Tabela_Select("Gru_Nazwa", "CDN.Grupy", "(Gru_Typ = 32) ", "", False, 0)

            Dim oddano = JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(JK_Form_Mapowanie_Format.Inne,
                                                                           JK_Form_Mapowanie_Format_Inne.JM,
                                                                           "Ustalenie mapowania jednostek miary (JM).",
                                                                           _Lista_Mapowan,
                                                                           "mapowane JM",
                                                                           dt_DoMapowania,
                                                                           "Gru_Nazwa",
                                                                           "JM w Optimie",
                                                                           JK_Form_Mapowanie_Oddaj.Wartosc_String)

            If IsNothing(oddano) = False Then
                If Rejestr_Czy_jest("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False) Then
                    Rejestr_Usun("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>")
                End If
            Else
                oo()
            End If

            ' The lookup starts over with the literal registry name and default, as in the table
            ' branch, only when the dialog has created the mapping table; otherwise the fallback
            ' unit is returned.
            If Tabele_Czy_Jest_Obiekt("dbo.JK_Mapowania", _JK_Form_Mapowanie_Tabela_w_KNF) Then
                Return Oddaj_Mapowanie_JM(_JM, _JM_jezeli_nie_znalazlem, "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", "PCE^SZT#L^LITR#L.^LITR", _Odwrotne_Mapowanie)
            End If
            Return _JM_jezeli_nie_znalazlem

        End If
    End Function

    ''' <summary>
    ''' Returns the upper-cased unit when CDN.Grupy already has a type-32 group with that exact
    ''' name. Otherwise it tries the stored JM mappings and, failing those, asks the user for a
    ''' unit.
    ''' </summary>
    Private Function sprawdz_JM_w_OPT_dodaj_Mapowanie_xxx(ByVal _jm As String, Optional ByVal _JM_domyslna As String = "szt", Optional ByVal _Nazwa_Rejestru As String = "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", Optional ByVal _Domyslna_Wartosc_Rejestru As String = "PCE^SZT#L^LITR#L.^LITR") As String
        Dim dt_DoMapowania As DataTable
        dt_DoMapowania = Tabela_Select("Gru_Nazwa", "CDN.Grupy", "(Gru_Typ = 32) and (Gru_Nazwa = '" & _jm.Replace("'", "''") & "')", "", False, 0)
        If dt_DoMapowania.Rows.Count = 0 Then
            ' "BRAK JM" is already upper case, so it passes Oddaj_Mapowanie_JM's upper-casing
            ' unchanged and can be recognised below as the no-mapping signal.
            Dim Mapowanie_String As String = Oddaj_Mapowanie_JM(_jm, "BRAK JM", "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", "PCE^SZT#L^LITR#L.^LITR", False)
            If Mapowanie_String <> "BRAK JM" Then
                Return Mapowanie_String
            Else
                ' The input form is widened to the label's width plus 50 and made 25 taller, so
                ' the prompt naming _jm fits, and is kept on top.
                Dim _Formy As New JK_Form_Wprowadz
                _Formy.Label.Text = "Podaj mapowanie jednostki z Optimy dla jednostki: " & _jm
                _Formy.TextBox.Text = _JM_domyslna
                _Formy.Width = _Formy.Label.Width + 50
                _Formy.Height = _Formy.Height + 25
                _Formy.TopMost = True
                _Formy.Refresh()
                If _Formy.ShowDialog = DialogResult.OK Then
                    ' A blank entry falls back to _JM_domyslna, returned in its original case, and
                    ' records a status message about it.
                    If _Formy.TextBox.Text.Trim = "" Then
                        Form_Status_Dodaj_Opis("#P jednostką będzie " & _JM_domyslna, False, "", False, False)
                        Return _JM_domyslna
                    Else
                        ' The stored pair links _jm to the typed text, which is also returned.
                        ' Nothing is stored when the unit already equals the typed text,
                        ' ignoring case and spaces.
                        Dim tekst = Rejestr_Odczytaj_DopiszJezeliNieMa(_Nazwa_Rejestru, _Domyslna_Wartosc_Rejestru).ToString.Trim
                        If _jm.Trim.ToUpper <> _Formy.TextBox.Text.Trim.ToUpper Then
                            Rejestr_Zapisz(_Nazwa_Rejestru, tekst & "#" & _jm & "^" & _Formy.TextBox.Text.Trim.ToUpper, False)
                        End If
                        Return _Formy.TextBox.Text.Trim.ToUpper
                    End If
                Else
                    ' Cancelling also returns _JM_domyslna, with the same status message.
                    Form_Status_Dodaj_Opis("#P jednostką będzie " & _JM_domyslna, False, "", False, False)
                    Return _JM_domyslna
                End If

            End If
        Else
            Return _jm.Trim.ToUpper
        End If
    End Function

    ''' <summary>
    ''' Only Inne is passed by the lookups in this module, where the entry from
    ''' JK_Form_Mapowanie_Format_Inne chooses between units and payment forms.
    ''' </summary>
    Public Enum JK_Form_Mapowanie_Format
        Inne = 1
        XLS = 2
        CSV = 3
        TXT = 4
    End Enum

    Public Enum JK_Form_Mapowanie_Format_Inne
        pozostale = 0
        JM = 1
        Formy_Platnosci = 2
    End Enum

    ''' <summary>
    ''' Chooses the result shape of the ShowDialog helpers. Wartosc_String gives the
    ''' "left^right#left^right" text and Wartosc_ArrayList the two-element arrays; any other value
    ''' returns Nothing even after OK.
    ''' </summary>
    Public Enum JK_Form_Mapowanie_Oddaj
        Wartosc_String = 1
        Wartosc_ArrayList = 2
    End Enum

    ''' <summary>
    ''' Receives the split pairs of the latest Oddaj_Mapowanie_Kolumn call and is overwritten on
    ''' every call.
    ''' </summary>
    Dim _Oddaj_Mapowanie_Kolumn() As String = Nothing
    ''' <summary>
    ''' Maps a column name through a registry entry kept per mapping symbol, searching the left
    ''' side, or the right side when _Odwrotne_Mapowanie is set.
    ''' </summary>
    Public Function Oddaj_Mapowanie_Kolumn(ByVal _Symbol_Mapowania As String, ByVal _Kolumna As String, Optional ByVal _Nazwa_Rejestru As String = "Mapowanie Kolumn", Optional ByVal _Domyslna_Wartosc_Rejestru As String = "Barcode^EAN#Symbol^Kod", Optional ByVal _Odwrotne_Mapowanie As Boolean = False) As String
        ' The key joins the registry name and the symbol with " => ", so each symbol keeps its own
        ' pairs. A missing entry is supplied from the default "Barcode^EAN#Symbol^Kod".
        _Oddaj_Mapowanie_Kolumn = Rejestr_Odczytaj_DopiszJezeliNieMa(_Nazwa_Rejestru & " => " & _Symbol_Mapowania, _Domyslna_Wartosc_Rejestru).ToString.Trim.Split("#")
        _Kolumna = _Kolumna.ToUpper

        ' Each pair must contain "^", and both sides are compared upper-cased. With the default
        ' text, "barcode" returns "EAN", and reversed, "kod" returns "SYMBOL".
        For Each kolumny_mapa In _Oddaj_Mapowanie_Kolumn
            Dim kolumny_m = kolumny_mapa.Split("^")
            If _Odwrotne_Mapowanie = False Then
                If kolumny_m(0).ToUpper = _Kolumna Then 'Chodzi o to by jednak szukał frazy od LEWEJ
                    Return kolumny_m(1).ToUpper
                End If

            Else
                If kolumny_m(1).ToUpper = _Kolumna Then 'Chodzi o to by jednak szukał frazy od PRAWEJ
                    Return kolumny_m(0).ToUpper
                End If

            End If

        Next
        ' "--brak--" is returned when no pair matches, unlike the payment-form lookup, which falls
        ' back to a default or to the input.
        Return "--brak--"
    End Function
End Module
