' Maps outside values such as payment forms, units of measure and column names to target values,
' using pairs written as "left^right" joined by "#". The two ShowDialog wrappers fill a
' JK_Form_Mapowanie, show it modally and turn its right-hand grid into either such a string or an
' ArrayList. The payment-form and unit lookups first query dbo.JK_Mapowania joined to
' JK_Mapowania_Elem. On a miss they build seed pairs from the saved settings string, show the
' dialog against names read from the database, call Rejestr_Usun for the settings entry when the
' dialog returns a result, and then call themselves again. The column lookup uses only the
' settings string, and the module flag _JK_Form_Mapowanie_Tabela_w_KNF is passed to every query on
' the mapping tables.
Imports System.Data
Imports System.Data.SqlClient
Imports FenmeRia.Module_JK_Funkcje
Imports FenmeRia.Module_JK_Tabele
Imports FenmeRia.JK_Rejestry

Public Module JK_Form_Mapowanie_Module
    ''' <summary>
    ''' Passed as the connection-choice argument to every Tabele_Czy_Jest_Obiekt, Tabela_Select,
    ''' Tabela_Insert and Tabela_WykonajPolecenie call on the JK_Mapowania tables, while the CDN
    ''' queries pass False, so changing it moves only the mapping tables.
    ''' </summary>
    Public _JK_Form_Mapowanie_Tabela_w_KNF As Boolean = True


    ''' <summary>
    ''' Stored on the form as _Form_Mapowanie_Format; nothing in this module branches on it.
    ''' </summary>
    Public Enum JK_Form_Mapowanie_Format
        Inne = 1
        XLS = 2
        CSV = 3
        TXT = 4
    End Enum
    ''' <summary>
    ''' Stored on the form as _Form_Mapowanie_Format_Inne; payment-form and unit callers pass
    ''' Formy_Platnosci or JM here.
    ''' </summary>
    Public Enum JK_Form_Mapowanie_Format_Inne
        pozostale = 0
        JM = 1
        Formy_Platnosci = 2
    End Enum
    ''' <summary>
    ''' Any value other than these two makes the ShowDialog wrappers fall off the end of the
    ''' function, which returns Nothing.
    ''' </summary>
    Public Enum JK_Form_Mapowanie_Oddaj
        Wartosc_String = 1 'w postaci wartosc^wartoscmapowania
        Wartosc_ArrayList = 2 'ArrayList par: mapowanie(i)(0) zwróci wartosc, a mapowanie(i)(1) zwróci mapowanie wartosci
    End Enum

    ''' <summary>
    ''' The right-hand choices come from one column of a DataTable. Each row's value in column
    ''' dgvPrawe_DataPropertyName_WPrawa is copied with CStr into the form's string array before the
    ''' dialog opens.
    ''' </summary>
    Public Function JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(ByVal Mapowanie_Format As JK_Form_Mapowanie_Format, _
                                                                 ByVal Mapowanie_Format_Inne As JK_Form_Mapowanie_Format_Inne, _
                                                                 ByVal Opis_Formatki As String, _
                                                                 ByVal dgvLewe As List(Of String), _
                                                                 ByVal dgvLewe_HeaderText As String, _
                                                                 ByVal dgvPrawe As DataTable, _
                                                                 ByVal dgvPrawe_DataPropertyName_WPrawa As String, _
                                                                 ByVal dgvPrawe_HeaderText As String, _
                                                                 ByVal Co_Oddac As JK_Form_Mapowanie_Oddaj) As Object
        Dim Form_Mapowanie As New JK_Form_Mapowanie

        Form_Mapowanie.Label_Opis_Formatki.Text = Opis_Formatki
        Form_Mapowanie._Form_Mapowanie_Format = Mapowanie_Format
        Form_Mapowanie._Form_Mapowanie_Format_Inne = Mapowanie_Format_Inne

        ' The left header text goes to both the mapped-value column of the right grid and the
        ' value column of the left grid, so both columns show the same caption.
        Form_Mapowanie.DGV_Prawe_WLewa_HeaderText = dgvLewe_HeaderText
        Form_Mapowanie.DGV_Prawe_WPrawa_HeaderText = dgvPrawe_HeaderText
        Form_Mapowanie.DGV_Lewe_Wartosc_HeaderText = dgvLewe_HeaderText

        If Not IsNothing(dgvPrawe) Then
            ' ReDim to upper bound -1 gives an empty array rather than Nothing, so Length is 0 on
            ' the first pass. When dgvPrawe is Nothing, dane_DGV_Prawe is left as it was.
            ReDim Form_Mapowanie.dane_DGV_Prawe(-1)
            For Each _row As DataRow In dgvPrawe.Rows
                ' Grows the array by one slot per row: Length 0 becomes upper bound 0 (one slot),
                ' then 1, and so on. The value is written into the new last slot, so three rows
                ' yield a three-element array in row order.
                ReDim Preserve Form_Mapowanie.dane_DGV_Prawe(Form_Mapowanie.dane_DGV_Prawe.Length)
                Form_Mapowanie.dane_DGV_Prawe(Form_Mapowanie.dane_DGV_Prawe.Length - 1) = CStr(_row.Item(dgvPrawe_DataPropertyName_WPrawa))
            Next
        End If
        ' All inputs must be assigned before ShowDialog, which blocks until the form closes.
        ' Afterwards only DGV_Prawe's rows are read.
        Form_Mapowanie.dane_DGV_Lewe = dgvLewe

        ' The result is built only when the dialog closes with OK. Any other close reaches End
        ' Function and returns Nothing, which callers test with IsNothing.
        If (Form_Mapowanie.ShowDialog() = DialogResult.OK) Then
            If (Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_ArrayList) Then ' enumerating grouping within arrylist
                Dim mapowanie As New ArrayList
                For Each _row As DataGridViewRow In Form_Mapowanie.DGV_Prawe.Rows
                    ' Rows whose left cell, trimmed and upper-cased, equals "** BRAK **" are
                    ' treated as unmapped and left out of the result. A row whose left cell holds
                    ' "** brak **" is skipped as well.
                    If _row.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper <> "** BRAK **".ToUpper Then
                        ' Each entry is a two-element Object array holding the raw cell values,
                        ' not strings, so the caller reads entry(0) and entry(1).
                        mapowanie.Add(New Object() {_row.Cells("DGV_Prawe_WLewa").Value, _row.Cells("DGV_Prawe_WPrawa").Value})
                    End If
                Next
                Return mapowanie

            ElseIf (Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_String) Then

                Dim Wartosc_String As String = ""
                For Each _row As DataGridViewRow In Form_Mapowanie.DGV_Prawe.Rows
                    If _row.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper <> "** BRAK **".ToUpper Then
                        ' "#" is placed only before the second and later pairs, because it is
                        ' added only once the accumulated text is non-blank. For example, rows
                        ' (PCE, SZT), (** BRAK **, X) and (L, LITR) give "PCE^SZT#L^LITR".
                        Wartosc_String = Wartosc_String & IIf(Wartosc_String.Trim <> "", "#", "") & _row.Cells("DGV_Prawe_WLewa").Value.ToString & "^" & _row.Cells("DGV_Prawe_WPrawa").Value
                    End If
                Next
                Return Wartosc_String

            Else
                'Coś pośredniego
            End If
        ElseIf (Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_String) Then
        Else
            'powinno być coś innego
        End If

    End Function

    ''' <summary>
    ''' Same flow as the DataTable overload, but the right-hand choices are passed as a ready string
    ''' array. The form receives that same array reference, not a copy.
    ''' </summary>
    Public Function JK_Form_Mapowanie_ShowDialog(ByVal Mapowanie_Format As JK_Form_Mapowanie_Format, _
                                                 ByVal Mapowanie_Format_Inne As JK_Form_Mapowanie_Format_Inne, _
                                                 ByVal Opis_Formatki As String, _
                                                 ByVal dgvLewe As List(Of String), _
                                                 ByVal dgvLewe_HeaderText As String, _
                                                 ByVal dgvPrawe() As String, _
                                                 ByVal dgvPrawe_HeaderText As String, _
                                                 ByVal Co_Oddac As JK_Form_Mapowanie_Oddaj) As Object
        Dim Form_Mapowanie As New JK_Form_Mapowanie

        Form_Mapowanie.Label_Opis_Formatki.Text = Opis_Formatki
        Form_Mapowanie._Form_Mapowanie_Format = Mapowanie_Format
        Form_Mapowanie._Form_Mapowanie_Format_Inne = Mapowanie_Format_Inne

        Form_Mapowanie.DGV_Prawe_WLewa_HeaderText = dgvLewe_HeaderText
        Form_Mapowanie.DGV_Prawe_WPrawa_HeaderText = dgvPrawe_HeaderText
        Form_Mapowanie.DGV_Lewe_Wartosc_HeaderText = dgvLewe_HeaderText

        ' There is no Nothing check here, unlike the DataTable overload, so whatever the caller
        ' passes goes to the form unchanged.
        Form_Mapowanie.dane_DGV_Prawe = dgvPrawe
        Form_Mapowanie.dane_DGV_Lewe = dgvLewe

        If (Form_Mapowanie.ShowDialog() = DialogResult.OK) Then
            If (Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_ArrayList) Then ' enumerating grouping within arrylist
                Dim mapowanie As New ArrayList
                For Each _row As DataGridViewRow In Form_Mapowanie.DGV_Prawe.Rows
                    If _row.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper <> "** BRAK **".ToUpper Then
                        mapowanie.Add(New Object() {_row.Cells("DGV_Prawe_WLewa").Value, _row.Cells("DGV_Prawe_WPrawa").Value})
                    End If
                Next
                Return mapowanie

            ElseIf (Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_String) Then
                Dim Wartosc_String As String = ""
                For Each _row As DataGridViewRow In Form_Mapowanie.DGV_Prawe.Rows
                    If _row.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper <> "** BRAK **".ToUpper Then
                        ' Produces the same "left^right#left^right" layout that the settings
                        ' strings read by Oddaj_Mapowanie_Formy_Platnosci and Oddaj_Mapowanie_JM
                        ' use.
                        Wartosc_String = Wartosc_String & IIf(Wartosc_String.Trim <> "", "#", "") & _row.Cells("DGV_Prawe_WLewa").Value.ToString & "^" & _row.Cells("DGV_Prawe_WPrawa").Value
                    End If
                Next
                Return Wartosc_String

            Else
                'Coś pośredniego
            End If
        ElseIf (Co_Oddac = JK_Form_Mapowanie_Oddaj.Wartosc_String) Then
        Else
            'powinno być coś innego
        End If
    End Function

    ''' <summary>
    ''' Returns the mapped payment form for _FPL, or with _Odwrotne_Mapowanie set, the left value
    ''' whose right side equals _FPL. Which of the two lookups below runs depends only on the value
    ''' JK_Stop returns for the given message.
    ''' </summary>
    Public Function Oddaj_Mapowanie_Formy_Platnosci(ByVal _FPL As String, ByVal _Domyslna_FPL As String,
                                                    Optional ByVal _Nazwa_Rejestru As String = "Mapowanie form platności <Kasa^gotówka#Bank^przelew>",
                                                    Optional ByVal _Domyslna_Wartosc_Rejestru As String = "Kasa^gotówka#Bank^przelew",
                                                    Optional ByVal _Odwrotne_Mapowanie As Boolean = False) As String


        ' When JK_Stop returns True, the table-based lookup with the dialog runs. Otherwise only
        ' the settings string is searched, in the Else branch at the end.
        If JK_Stop("Oddaj_Mapowanie_Formy_Platnosci ok - nowa funkcjonalnosc !!!") Then

            ' The lookup is filtered by this assembly's name and format 'Formy_Platnosci', so
            ' mappings of other applications or formats never match. Doubling single quotes in
            ' _FPL keeps the value inside its SQL literal.
            If CBool(Tabele_Czy_Jest_Obiekt("dbo.JK_Mapowania", _JK_Form_Mapowanie_Tabela_w_KNF)) Then

                Dim Mapowanie_DT As DataTable
                ' Reverse mode matches on the right column and returns the left one; forward mode
                ' does the opposite. In both cases only the first matching row is used.
                If _Odwrotne_Mapowanie Then
                    Mapowanie_DT = Tabela_Select("*", "JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID",
                                                 "JK_Mapowania_WartoscPrawa = '" & Replace(_FPL, "'", "''") & "' and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Format = 'Formy_Platnosci' ",
                                                 "", _JK_Form_Mapowanie_Tabela_w_KNF, 0)
                Else
                    Mapowanie_DT = Tabela_Select("*", "JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID",
                                                 "JK_Mapowania_WartoscLewa = '" & Replace(_FPL, "'", "''") & "' and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Format = 'Formy_Platnosci' ",
                                                 "", _JK_Form_Mapowanie_Tabela_w_KNF, 0)
                End If

                If Mapowanie_DT.Rows.Count > 0 Then
                    If _Odwrotne_Mapowanie Then
                        Return CStr(Mapowanie_DT.Rows(0).Item("JK_Mapowania_WartoscLewa"))
                    Else
                        Return CStr(Mapowanie_DT.Rows(0).Item("JK_Mapowania_WartoscPrawa"))
                    End If
                Else
                    ' Seed pairs for the dialog come from the fixed settings entry name, not from
                    ' _Nazwa_Rejestru. When that entry is absent, the single seed is _FPL^xxx.
                    Dim Rejsetr_List As List(Of String) = New List(Of String)
                    If Rejestr_Czy_jest("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False) Then
                        Rejsetr_List.AddRange(Rejestr_Odczytaj("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False).ToString.Trim.Split("#"))
                        If IsNothing(Rejsetr_List) OrElse Rejsetr_List.Count = 0 Then
                            Rejsetr_List.Add(_FPL & "^" & "xxx")
                        End If
                    Else
                        Rejsetr_List.Add(_FPL & "^" & "xxx")
                    End If
                    ' The right-hand choices are the names of payment forms with FPl_NieAktywny =
                    ' 0, read with False rather than the module flag.
                    Dim FPL_dane As DataTable = Tabela_Select("FPl_Nazwa", "CDN.FormyPlatnosci", "FPl_NieAktywny = 0 ", "", False, 0)
                    Dim Szukaj As Object = JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(JK_Form_Mapowanie_Format.Inne,
                                                                                        JK_Form_Mapowanie_Format_Inne.Formy_Platnosci,
                                                                                        "Ustalenie mapowania form płatności (FPL).",
                                                                                        Rejsetr_List,
                                                                                        "mapowane FPL",
                                                                                        FPL_dane,
                                                                                        "FPl_Nazwa",
                                                                                        "FPL w Optimie",
                                                                                        JK_Form_Mapowanie_Oddaj.Wartosc_String)
                    If Not IsNothing(Szukaj) Then
                        ' Rejestr_Usun is called only when the dialog produced a result, so a
                        ' cancelled dialog leaves the settings entry in place for the next
                        ' attempt.
                        If Rejestr_Czy_jest("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False) Then : Rejestr_Usun("Mapowanie form platności <Kasa^gotówka#Bank^przelew>") : End If
                    Else
                        oo()
                    End If
                    'Teraz ponownie muszę uruchomić funkcję.
                    Return Oddaj_Mapowanie_Formy_Platnosci(_FPL,
                                                           _Domyslna_FPL,
                                                           "Mapowanie form platności <Kasa^gotówka#Bank^przelew>",
                                                           "Kasa^gotówka#Bank^przelew",
                                                           _Odwrotne_Mapowanie)
                End If
            Else '###NOWA FUNKCJONALNOSC
                '###Czy Rejestr jest utowrzony, bo jesli nie ma, to uzyskaj go, a jesli jest, to sprawdz tko czy zawiera element _FPL, a jeżeli nie, to dodaj.
                Dim Rejsetr_List As List(Of String) = New List(Of String)
                ' This branch runs when JK_Stop returned True but dbo.JK_Mapowania is missing. It
                ' seeds and shows the dialog in the same way as the branch above.
                If Rejestr_Czy_jest("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False) Then
                    Rejsetr_List.AddRange(Rejestr_Odczytaj("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False).ToString.Trim.Split("#"))
                    If IsNothing(Rejsetr_List) OrElse Rejsetr_List.Count = 0 Then
                        Rejsetr_List.Add(_FPL & "^" & "xxx")
                    End If
                Else
                    Rejsetr_List.Add(_FPL & "^" & "xxx")
                End If



                Dim JM_dane As DataTable = Tabela_Select("FPl_Nazwa", "CDN.FormyPlatnosci", "FPl_NieAktywny = 0 ", "", False, 0)
                Dim Szukaj As Object = JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(JK_Form_Mapowanie_Format.Inne,
                                                                                    JK_Form_Mapowanie_Format_Inne.JM,
                                                                                    "Ustalenie mapowania jednostek miary (JM).",
                                                                                    Rejsetr_List,
                                                                                    "mapowane JM",
                                                                                    JM_dane,
                                                                                    "FPl_Nazwa",
                                                                                    "FPL w Optimie",
                                                                                    JK_Form_Mapowanie_Oddaj.Wartosc_String)
                If Not IsNothing(Szukaj) Then
                    If Rejestr_Czy_jest("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", False) Then : Rejestr_Usun("Mapowanie form platności <Kasa^gotówka#Bank^przelew>") : End If
                Else
                    oo()
                End If

                ' The table existence is checked again after the dialog. If the table now exists,
                ' the full lookup runs through recursion; otherwise the fallback below is used.
                If CBool(Tabele_Czy_Jest_Obiekt("dbo.JK_Mapowania", _JK_Form_Mapowanie_Tabela_w_KNF)) Then
                    Return Oddaj_Mapowanie_Formy_Platnosci(_FPL,
                                                           _Domyslna_FPL,
                                                           "Mapowanie form platności <Kasa^gotówka#Bank^przelew>",
                                                           "Kasa^gotówka#Bank^przelew",
                                                           _Odwrotne_Mapowanie)
                End If
                ' Fallback order: a non-blank _Domyslna_FPL, upper-cased, otherwise _FPL
                ' upper-cased. For example, _Domyslna_FPL "przelew" gives "PRZELEW", and a blank
                ' default with _FPL "kasa" gives "KASA".
                If _Domyslna_FPL.Trim <> "" Then : Return _Domyslna_FPL.ToUpper : End If
                Return _FPL.ToUpper
            End If
        Else

            '###STARA FUNKCJONALNOSC
            _Oddaj_Mapowanie_FPL = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(_Nazwa_Rejestru, _Domyslna_Wartosc_Rejestru).ToString.Trim.Split("#")

            _FPL = _FPL.ToUpper
            Dim Mapowanie() As String
            ' The comparison is case-insensitive because both sides are upper-cased. With the
            ' default "Kasa^gotówka#Bank^przelew", _FPL "bank" matches the second pair and returns
            ' "PRZELEW". In reverse, "gotówka" returns "KASA". Reverse mode reads index 1 of every
            ' pair, so each pair needs a "^".
            For Each _Mapowanie As String In _Oddaj_Mapowanie_FPL
                Mapowanie = _Mapowanie.Split("^")
                If Not _Odwrotne_Mapowanie Then
                    If Mapowanie(0).ToUpper = _FPL Then
                        Return Mapowanie(1).ToUpper
                    End If
                Else
                    If Mapowanie(1).ToUpper = _FPL Then
                        Return Mapowanie(0).ToUpper
                    End If
                End If
            Next
            ' Reached when no pair matches, and it uses the same fallback order as the table-less
            ' branch above.
            If _Domyslna_FPL.Trim <> "" Then
                Return _Domyslna_FPL.ToUpper
            Else
                Return _FPL.ToUpper
            End If
        End If
    End Function
    ''' <summary>
    ''' Maps a unit through dbo.JK_Mapowania when that table exists. Otherwise it uses the saved
    ''' settings string and the dialog. If the table is still missing after the dialog, it
    ''' returns _JM_jezeli_nie_znalazlem.
    ''' </summary>
    Public Function Oddaj_Mapowanie_JM(ByVal _JM As String, Optional ByVal _JM_jezeli_nie_znalazlem As String = "szt",
                                       Optional ByVal _Nazwa_Rejestru As String = "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>",
                                       Optional ByVal _Domyslna_Wartosc_Rejestru As String = "PCE^SZT#L^LITR#L.^LITR",
                                       Optional ByVal _Odwrotne_Mapowanie As Boolean = False) As String
        ' Both values are upper-cased at the start. As a result, the seed pair _JM^fallback and
        ' the value returned at the end are always upper case.
        _JM = _JM.ToUpper
        _JM_jezeli_nie_znalazlem = _JM_jezeli_nie_znalazlem.ToUpper
        ' On a table hit, the stored column value is returned as stored, without upper-casing,
        ' unlike the fallback path at the end.
        If CBool(Tabele_Czy_Jest_Obiekt("dbo.JK_Mapowania", _JK_Form_Mapowanie_Tabela_w_KNF)) Then

            Dim Mapowanie_DT As DataTable
            If _Odwrotne_Mapowanie Then
                Mapowanie_DT = Tabela_Select("*", "JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID",
                                             "JK_Mapowania_WartoscPrawa = '" & Replace(_JM, "'", "''") & "' and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Format = 'JM' ",
                                             "", _JK_Form_Mapowanie_Tabela_w_KNF, 0)
            Else
                Mapowanie_DT = Tabela_Select("*", "JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID",
                                             "JK_Mapowania_WartoscLewa = '" & Replace(_JM, "'", "''") & "' and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Format = 'JM' ",
                                             "", _JK_Form_Mapowanie_Tabela_w_KNF, 0)
            End If
            If Mapowanie_DT.Rows.Count > 0 Then
                If _Odwrotne_Mapowanie Then
                    Return CStr(Mapowanie_DT.Rows(0).Item("JK_Mapowania_WartoscLewa"))
                Else
                    Return CStr(Mapowanie_DT.Rows(0).Item("JK_Mapowania_WartoscPrawa"))
                End If
            End If

            'mam puste mapowanie => biorę co było w rejestrze + ewentualnie z tabel pobieram JM i łącze i pokazuje. Okno pokaze mi nowy + stary z rejestru

            'Czy Rejestr jest utowrzony, bo jesli nie ma, to uzyskaj go, a jesli jest, to sprawdz tko czy zawiera element _JM, a jeżeli nie, to dodaj.
            Dim Rejsetr_list As New List(Of String)
            ' A settings entry that is present but blank counts as missing and gives the single
            ' seed _JM^fallback. For example, "pce" with the default "szt" gives "PCE^SZT".
            If Rejestr_Czy_jest("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False) Then
                If Rejestr_Odczytaj("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False).ToString.Trim <> "" Then
                    Rejsetr_list.AddRange(Rejestr_Odczytaj("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False).ToString.Trim.Split("#"))
                Else
                    Rejsetr_list.Add(_JM & "^" & _JM_jezeli_nie_znalazlem)
                End If
            Else
                Rejsetr_list.Add(_JM & "^" & _JM_jezeli_nie_znalazlem)
            End If

            'Dodaje mapowanie => JM_domyslne + JM_z_bazy(JM + JM_domyslne)
            Dim _Columns As String = "JK_Mapowania_Aplikacja , JK_Mapowania_Symbol, JK_Mapowania_Format, JK_Mapowania_KodowanieZnakow, JK_Mapowania_Separator, JK_Mapowania_Nazwa_Arkusza, JK_Mapowania_Akronim_Bazy"
            ' The header row's values are: application name, symbol '#__JM__', format 'JM', three
            ' empty strings for encoding, separator and sheet name, then the current database
            ' acronym _Serwer_Baza_Akronim.
            Dim _Values As String = "'" & My.Application.Info.AssemblyName & "', "
            _Values = _Values & "'#__JM__', "
            _Values = _Values & "'JM', "
            _Values = _Values & " '', "
            _Values = _Values & " '', "
            _Values = _Values & " '', "
            _Values = _Values & " '" & _Serwer_Baza_Akronim & "' "

            Dim Dodane_JK_Mapowania_ID As Integer = -1

            ' There is one header per application, symbol '#__JM__' and database acronym. An
            ' existing header's ID is reused; otherwise the value returned by Tabela_Insert,
            ' converted with CInt, becomes the ID that the element rows refer to.
            Mapowanie_DT = Tabela_Select("*", "JK_Mapowania", "JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' and JK_Mapowania_Symbol = '#__JM__' and JK_Mapowania_Akronim_Bazy = '" & _Serwer_Baza_Akronim & "'", "", _JK_Form_Mapowanie_Tabela_w_KNF, 0)
            If Mapowanie_DT.Rows.Count = 0 Then
                Dodane_JK_Mapowania_ID = CInt(Tabela_Insert("dbo.JK_Mapowania", _Columns, _Values, "JK_Mapowania_ID", "JK_Mapowania_ID", _JK_Form_Mapowanie_Tabela_w_KNF, 0))
            Else 'juz jest - MozeBylo ale zniknęlo i jeszcze nie zostaly dodane formy pkatnosci
                Dodane_JK_Mapowania_ID = CInt(Mapowanie_DT.Rows(0).Item("JK_Mapowania_ID"))
            End If

            'Dodaje standardową listę JM dla polskiego symbolu '#__JM__'" i mapuje dla PL

            _Columns = " JK_MapowaniaID, JK_Mapowania_WartoscLewa, JK_Mapowania_WartoscPrawa, JK_Mapowania_Dodatkowe"
            ' Stored pairs are normalised to upper-cased, trimmed "LEFT^RIGHT" text so that they
            ' can be compared with the seed entries below.
            Mapowanie_DT = Tabela_Select("*", "JK_Mapowania_Elem", "JK_MapowaniaID = " & Dodane_JK_Mapowania_ID, "", _JK_Form_Mapowanie_Tabela_w_KNF, 0)
            Dim Mapowania_juz_sa As New List(Of String)
            For Each Wiersz As DataRow In Mapowanie_DT.Rows
                Dim element As String = Wiersz.Item("JK_Mapowania_WartoscLewa").ToString.ToUpper.Trim & "^" & Wiersz.Item("JK_Mapowania_WartoscPrawa").ToString.ToUpper.Trim
                Mapowania_juz_sa.Add(element)
            Next

            Dim Mam_juz_Symbol As Boolean = False
            For Each Mapowanie_Raw As String In Rejsetr_list
                ' The seed list must contain an entry whose left side is _JM. If none exists,
                ' "_JM^_JM_jezeli_nie_znalazlem" is added so that the value being looked up is both
                ' stored and offered in the dialog.
                If Mapowanie_Raw.Split("^")(0).ToUpper = _JM.ToUpper Then
                    'b) Sa takie pozycje a ja JM zadam
                    Mam_juz_Symbol = True
                    Exit For
                End If
            Next
            If Not Mam_juz_Symbol Then
                'Do Rejsetr dodaje NOWA pozycje jesli nie ma jej z _JM
                Rejsetr_list.Add(_JM & "^" & _JM_jezeli_nie_znalazlem)
            End If

            '## - sprawdzam czy JM już nie istnieje, a jeżeli nie, to dodaj
            For Each Element As String In Rejsetr_list
                ' An entry is inserted only when its trimmed, upper-cased text differs from every
                ' stored pair string.
                If Not Mapowania_juz_sa.Contains(Element.Trim.ToUpper) Then
                    ' Left and right come from splitting on "^", so every seed entry needs a "^"
                    ' or index 1 fails. For example, seeds "PCE^SZT#L^LITR" against a stored
                    ' "PCE^SZT" insert only L and LITR, with JK_Mapowania_Dodatkowe set to 0.
                    _Values = CStr(Dodane_JK_Mapowania_ID) & ",'" & Replace(Element.Split("^")(0), "'", "''") & "','" & Replace(Element.Split("^")(1), "'", "''") & "',0"
                    Tabela_WykonajPolecenie("insert into dbo.JK_Mapowania_Elem (" & _Columns & ") values (" & _Values & ")", _JK_Form_Mapowanie_Tabela_w_KNF, 0)
                End If
            Next


            ' The right-hand choices are group names filtered by Gru_Typ = 32, read with False
            ' rather than the module flag.
            Dim JM_dane As DataTable = Tabela_Select("Gru_Nazwa", "CDN.Grupy", "(Gru_Typ = 32) ", "", False, 0)
            Dim Szukaj As Object = JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(JK_Form_Mapowanie_Format.Inne,
                                                      JK_Form_Mapowanie_Format_Inne.JM,
                                                      "Ustalenie mapowania jednostek miary (JM).",
                                                      Rejsetr_list,
                                                      "mapowane JM",
                                                      JM_dane,
                                                      "Gru_Nazwa",
                                                      "JM w Optimie",
                                                      JK_Form_Mapowanie_Oddaj.Wartosc_String)
            ' As in the payment-form lookup, the settings entry is removed only when the dialog
            ' returned a result.
            If Not IsNothing(Szukaj) Then
                If Rejestr_Czy_jest("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False) Then : Rejestr_Usun("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>") : End If
            Else
                oo()
            End If
            ' Recurses so that the answer comes from the table lookup above. The missing seed
            ' pairs, including one whose left side is _JM, were inserted under a 'JM' header
            ' before the dialog opened.
            Return Oddaj_Mapowanie_JM(_JM,
                                      _JM_jezeli_nie_znalazlem,
                                      "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>",
                                      "PCE^SZT#L^LITR#L.^LITR",
                                      _Odwrotne_Mapowanie)
        Else
            'Czy Rejestr jest utowrzony, bo jesli nie ma, to uzyskaj go, a jesli jest, to sprawdz tko czy zawiera element _JM, a jeżeli nie, to dodaj.
            Dim Rejsetr_list As New List(Of String)
            ' This branch runs when dbo.JK_Mapowania is missing. The seed fallback here is
            ' _JM^xxx, not _JM^_JM_jezeli_nie_znalazlem.
            If Rejestr_Czy_jest("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False) Then
                Rejsetr_list.AddRange(Rejestr_Odczytaj("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False).ToString.Trim.Split("#"))
                If IsNothing(Rejsetr_list) OrElse Rejsetr_list.Count = 0 Then
                    Rejsetr_list.Add(_JM & "^" & "xxx")
                End If
            Else
                Rejsetr_list.Add(_JM & "^" & "xxx")
            End If

            Dim JM_dane As DataTable = Tabela_Select("Gru_Nazwa", "CDN.Grupy", "(Gru_Typ = 32) ", "", False, 0)
            Dim Szukaj As Object = JK_Form_Mapowanie_ShowDialog_Prawe_DataTable(JK_Form_Mapowanie_Format.Inne,
                                                      JK_Form_Mapowanie_Format_Inne.JM,
                                                      "Ustalenie mapowania jednostek miary (JM).",
                                                      Rejsetr_list,
                                                      "mapowane JM",
                                                      JM_dane,
                                                      "Gru_Nazwa",
                                                      "JM w Optimie",
                                                      JK_Form_Mapowanie_Oddaj.Wartosc_String)
            If Not IsNothing(Szukaj) Then
                If Rejestr_Czy_jest("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False) Then : Rejestr_Usun("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>") : End If
            Else
                oo()
            End If

            ' If the table appeared during the dialog, the table lookup runs through recursion.
            ' Otherwise the already upper-cased fallback is returned, for example "SZT" for the
            ' default "szt".
            If CBool(Tabele_Czy_Jest_Obiekt("dbo.JK_Mapowania", _JK_Form_Mapowanie_Tabela_w_KNF)) Then
                Return Oddaj_Mapowanie_JM(_JM,
                                          _JM_jezeli_nie_znalazlem,
                                          "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>",
                                          "PCE^SZT#L^LITR#L.^LITR",
                                          _Odwrotne_Mapowanie)
            End If
            Return _JM_jezeli_nie_znalazlem
        End If
    End Function
    ''' <summary>
    ''' Written by the settings-only branch of Oddaj_Mapowanie_Formy_Platnosci and overwritten on
    ''' each call that reaches it.
    ''' </summary>
    Private _Oddaj_Mapowanie_FPL() As String
    Private _Oddaj_Mapowanie_JM() As String
    Public Czy_Bylo_JK_Mapowanie_Sprawdz_Tabele As String = ""
    Public Mapowanie_JM_Domyslna_JM As String = "szt"
    ''' <summary>
    ''' Returns _jm upper-cased when a group named _jm with Gru_Typ = 32 exists. Otherwise it tries
    ''' the unit mapping, then asks the user for a value and falls back to _JM_domyslna.
    ''' </summary>
    Private Function sprawdz_JM_w_OPT_dodaj_Mapowanie_xxx(ByVal _jm As String,
                                Optional ByVal _JM_domyslna As String = "szt",
                                Optional ByVal _Nazwa_Rejestru As String = "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>",
                                Optional ByVal _Domyslna_Wartosc_Rejestru As String = "PCE^SZT#L^LITR#L.^LITR") As String

        Dim CDN_Grupy_dane As DataTable = Tabela_Select("Gru_Nazwa", "CDN.Grupy", "(Gru_Typ = 32) and (Gru_Nazwa = '" & Replace(_jm, "'", "''") & "')", "", False, 0)
        'Jesli nie ma elementu w CDN.Grupy - trzeba go dodać opcja typu:
        'a) użytkownik to zatwierdza
        'b) Domyslny szt jest dodawany
        If CDN_Grupy_dane.Rows.Count = 0 Then
            'napraw mapowanie z regietru
            'w regestrze jest informacja wykz co jest na co, a OPT_JM - to tzw. mapa
            Dim opt_jm As String = Oddaj_Mapowanie_JM(_jm,
                                                      "BRAK JM",
                                                      "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>",
                                                      "PCE^SZT#L^LITR#L.^LITR",
                                                      False)

            If opt_jm <> "BRAK JM" Then
                Return opt_jm
            Else
                Dim FORM As New JK_Form_Wprowadz
                FORM.Label.Text = "Podaj mapowanie jednostki z Optimy dla jednostki: " & _jm
                FORM.TextBox.Text = _JM_domyslna
                ' The input form is widened to the label plus 50 and made 25 taller, and it is
                ' kept TopMost so the prompt stays above other windows.
                FORM.Width = FORM.Label.Width + 50
                FORM.Height = FORM.Height + 25
                FORM.TopMost = True
                FORM.Refresh()
                If FORM.ShowDialog() = DialogResult.OK Then
                    ' OK with a blank box, like Cancel below, logs a status line and returns
                    ' _JM_domyslna unchanged, without upper-casing.
                    If FORM.TextBox.Text.Trim = "" Then
                        Form_Status_Dodaj_Opis("#P jednostką będzie " & _JM_domyslna, False, "", False, False)
                        Return _JM_domyslna 'zwraca domyślną - czyli "szt" || inna jeżeli wcześniej ustalono
                    Else
                        ' The saved string is read through Rejestr_Odczytaj_DopiszJezeliNieMa with
                        ' _Domyslna_Wartosc_Rejestru as its default value.
                        Dim _Wartosc_Rejestru As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(_Nazwa_Rejestru,
                                                                                                      _Domyslna_Wartosc_Rejestru).ToString.Trim
                        ' The pair is appended only when _jm differs from the typed value, ignoring
                        ' case and surrounding spaces.
                        If _jm.Trim.ToUpper <> FORM.TextBox.Text.Trim.ToUpper Then : JK_Rejestry.Rejestr_Zapisz(_Nazwa_Rejestru,
                                                                                                           _Wartosc_Rejestru & "#" & _jm & "^" & FORM.TextBox.Text.Trim.ToUpper,
                                                                                                           False) : End If
                        ' The typed value is returned upper-cased and trimmed. For example, _jm
                        ' "pce" and input " szt " save "...#pce^SZT" (the left side keeps _jm's
                        ' case) and return "SZT".
                        Return FORM.TextBox.Text.Trim.ToUpper
                    End If
                Else
                    Form_Status_Dodaj_Opis("#P jednostką będzie " & _JM_domyslna, False, "", False, False)
                    Return _JM_domyslna 'zwraca domyślną - czyli "szt" || inna jeżeli wcześniej ustalono
                End If
            End If
        Else
            Return _jm.Trim.ToUpper
        End If
    End Function
    ''' <summary>
    ''' Holds the pairs of the most recent Oddaj_Mapowanie_Kolumn call and is overwritten on each
    ''' call.
    ''' </summary>
    Private _Oddaj_Mapowanie_Kolumn() As String = Nothing
    ''' <summary>
    ''' Maps a column name using only the settings string, never the tables or a dialog. "--brak--"
    ''' is returned when no pair matches.
    ''' </summary>
    Public Function Oddaj_Mapowanie_Kolumn(ByVal _Symbol_Mapowania As String,
                                           ByVal _Kolumna As String,
                                           Optional ByVal _Nazwa_Rejestru As String = "Mapowanie Kolumn",
                                           Optional ByVal _Domyslna_Wartosc_Rejestru As String = "Barcode^EAN#Symbol^Kod",
                                           Optional ByVal _Odwrotne_Mapowanie As Boolean = False) As String
        ' The entry name is _Nazwa_Rejestru followed by " => " and the symbol, so each
        ' _Symbol_Mapowania has its own pair list. A missing entry is read with
        ' _Domyslna_Wartosc_Rejestru as its default.
        _Oddaj_Mapowanie_Kolumn = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(_Nazwa_Rejestru & " => " & _Symbol_Mapowania, _Domyslna_Wartosc_Rejestru).ToString.Trim.Split("#")
        _Kolumna = _Kolumna.ToUpper
        Dim Mapowanie() As String
        ' The lookup is case-insensitive and the first match wins. With "Barcode^EAN#Symbol^Kod",
        ' "symbol" returns "KOD", and "ean" in reverse returns "BARCODE".
        For Each _Mapowanie As String In _Oddaj_Mapowanie_Kolumn
            Mapowanie = _Mapowanie.Split("^")
            If Not _Odwrotne_Mapowanie Then
                If Mapowanie(0).ToUpper = _Kolumna Then
                    Return Mapowanie(1).ToUpper
                End If
            Else
                If Mapowanie(1).ToUpper = _Kolumna Then
                    Return Mapowanie(0).ToUpper
                End If
            End If
        Next
        Return "--brak--"
    End Function

End Module
