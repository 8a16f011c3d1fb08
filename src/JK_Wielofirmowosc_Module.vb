' Fills a company-database selector from the CDN.Bazy table, switches the program's shared
' connection to the database the user picks, and saves that pick in the registry.
' JK_OPT_Wielofirmowosc must run first. It binds either a plain ComboBox or a ToolStripComboBox
' from the form and records which one in JK_OPT_Wielofirmowosc_Czy_Nowa. It then attaches the
' matching SelectedIndexChanged handler, fills the list and calls
' JK_OPT_Wielofirmowosc_Ustaw_Last_Selected to restore the saved company. Outside the demo
' licence, a database is listed only when its NIP appears in the licence reply. Each handler opens
' the new connection before closing the old one, then replaces the shared Connection_Baza,
' Tabela_WykonajPolecenie_Baza_Command and __OPT_Aktualna_Baza values.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports Ionic.Zip
Public Module JK_Wielofirmowosc_Module
    ''' <summary>
    ''' Set by JK_OPT_Wielofirmowosc when it runs with _Czy_Nowa False; until then it is Nothing and
    ''' the restore routine skips it.
    ''' </summary>
    Public Control_ComboBox_Bazy_Wielofirmowosc As System.Windows.Forms.ComboBox = Nothing
    ''' <summary>
    ''' Set only when _Czy_Nowa is True; only one of the two controls is bound, filled and handled,
    ''' chosen by JK_OPT_Wielofirmowosc_Czy_Nowa.
    ''' </summary>
    Public Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc As System.Windows.Forms.ToolStripComboBox = Nothing
    Public Control_ComboBox_Bazy_Wielofirmowosc_Akronim_Width As Integer
    ''' <summary>
    ''' Chooses the control every routine here works on: False means the plain ComboBox, True the
    ''' tool strip combo. It is written first thing in each JK_OPT_Wielofirmowosc call.
    ''' </summary>
    Public JK_OPT_Wielofirmowosc_Czy_Nowa As Boolean = False
    ''' <summary>
    ''' Dispatches on the stored flag, so a call made before JK_OPT_Wielofirmowosc goes to the plain
    ''' ComboBox field, which is still Nothing and is skipped.
    ''' </summary>
    Public Sub JK_OPT_Wielofirmowosc_Ustaw_Last_Selected()
        If JK_OPT_Wielofirmowosc_Czy_Nowa = True Then
            JK_OPT_Wielofirmowosc_Ustaw_Last_Selected_TSCB_Wielofirmowosc()
        Else
            JK_OPT_Wielofirmowosc_Ustaw_Last_Selected_Stara()
        End If
    End Sub
    ''' <summary>
    ''' With more than one item, a saved value that is missing from the list or contains ';' falls
    ''' back to the first entry. With exactly one item that item is chosen, and with none the
    ''' selection is cleared to -1.
    ''' </summary>
    Private Sub JK_OPT_Wielofirmowosc_Ustaw_Last_Selected_Stara()
        Try
            If Not (IsNothing(Control_ComboBox_Bazy_Wielofirmowosc)) Then
                If Control_ComboBox_Bazy_Wielofirmowosc.Items.Count > 1 Then
                    ' The second argument is the default handed to the registry helper for a
                    ' missing key; any value FindStringExact cannot find ends at index 0.
                    Dim Str As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("JK_OPT_Wielofirmowosc", ">=<")
                    If InStr(Str, ";") = 0 Then
                        ' FindStringExact compares against the displayed text, the DictionaryEntry
                        ' Key (company name), which is what the handlers save from .Text.
                        Dim iPos As Integer = Control_ComboBox_Bazy_Wielofirmowosc.FindStringExact(Str)
                        If iPos < 0 Then
                            Control_ComboBox_Bazy_Wielofirmowosc.SelectedIndex = 0    ' Nie ma takiego stringa
                        Else
                            Control_ComboBox_Bazy_Wielofirmowosc.SelectedIndex = iPos ' I to jest Ok !
                        End If
                    Else
                        Control_ComboBox_Bazy_Wielofirmowosc.SelectedIndex = 0  'Rejestr_Odczytaj_DopiszJezeliNieMa Zwraca';'
                    End If
                Else
                    If Control_ComboBox_Bazy_Wielofirmowosc.Items.Count = 1 Then
                        ' Setting SelectedIndex raises SelectedIndexChanged only when the index
                        ' actually changes, so an entry that is already selected is not reopened.
                        Control_ComboBox_Bazy_Wielofirmowosc.SelectedIndex = 0
                    Else
                        Control_ComboBox_Bazy_Wielofirmowosc.SelectedIndex = -1
                    End If
                End If
            End If
        Catch ex As Exception
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Błąd: ||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd: (JK_OPT_Wielofirmowosc_Ustaw_Last_Selected) => " & ex.Message, "", "Ścieżka do plików LOG")
        End Try
    End Sub
    ''' <summary>
    ''' Same lookup for the tool strip combo, but with one item or none it leaves the selection as
    ''' JK_OPT_Wielofirmowosc already set it.
    ''' </summary>
    Private Sub JK_OPT_Wielofirmowosc_Ustaw_Last_Selected_TSCB_Wielofirmowosc()
        Try
            If Not (IsNothing(Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc)) Then
                If Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.Items.Count > 1 Then
                    Dim Str As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("JK_OPT_Wielofirmowosc", ">=<")
                    If InStr(Str, ";") = 0 Then
                        Dim iPos As Integer = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.FindStringExact(Str)
                        If iPos < 0 Then
                            Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.SelectedIndex = 0    ' Nie ma takiego stringa
                        Else
                            Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.SelectedIndex = iPos ' I to jest Ok !
                        End If
                    Else
                        Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.SelectedIndex = 0  'Rejestr_Odczytaj_DopiszJezeliNieMa Zwraca';'
                    End If
                End If

            End If
        Catch ex As Exception
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Błąd: ||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd: (JK_OPT_Wielofirmowosc_Ustaw_Last_Selected) => " & ex.Message, "", "Ścieżka do plików LOG")
        End Try
    End Sub
    ''' <summary>
    ''' _Form is late bound, so it must expose ComboBox_Bazy_Wielofirmowosc, or TSCB_Wielofirmowosc
    ''' and TSSL_Firma, plus SS_Dolny. A missing member throws into the Catch below, which shows and
    ''' logs the message and skips every later step.
    ''' </summary>
    Public Sub JK_OPT_Wielofirmowosc(ByVal _Form As Object, ByVal _Czy_Nowa As Boolean)
        JK_OPT_Wielofirmowosc_Czy_Nowa = _Czy_Nowa
        Try
            Dim TControl As Control
            If JK_OPT_Wielofirmowosc_Czy_Nowa = False Then
                Control_ComboBox_Bazy_Wielofirmowosc = _Form.ComboBox_Bazy_Wielofirmowosc
                ' Items are DictionaryEntry objects. Key (Baz_Nazwa) is shown, and Value
                ' (Baz_NazwaBazy) becomes the Initial Catalog in the handler.
                Control_ComboBox_Bazy_Wielofirmowosc.DisplayMember = "Key"
                Control_ComboBox_Bazy_Wielofirmowosc.ValueMember = "Value"
                TControl = Control_ComboBox_Bazy_Wielofirmowosc
                JK_Funkcje_Graficzne.JK_Dodaj_Handler_Kolorowanie_ComboBox(TControl)
                Control_ComboBox_Bazy_Wielofirmowosc = TControl
                ' Each call adds another subscription, so this routine is meant to run once per
                ' form.
                AddHandler Control_ComboBox_Bazy_Wielofirmowosc.SelectedIndexChanged, AddressOf ComboBox_Bazy_Wielofirmowosc_SelectedIndexChanged
            Else
                Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc = _Form.TSCB_Wielofirmowosc
                Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.Visible = True
                _Form.TSSL_Firma.Visible = True
                Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.DisplayMember = "Key"
                Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.ValueMember = "Value"
                TControl = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox
                JK_Funkcje_Graficzne.JK_Dodaj_Handler_Kolorowanie_ComboBox(TControl)
                AddHandler Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.SelectedIndexChanged, AddressOf ComboBox_Bazy_Wielofirmowosc_SelectedIndexChanged_TSCB_Wielofirmowosc
            End If
            'Tutaj będziemy sprawdzali Licencję i jeżeli jest Licencja Wielofirmowa to będziemy sprawdzali wszystkie Bazy za pomocą Licencji.
            If _Licencja_WersjaNr < 999 Then  ' Licencja 999 to licencja DEMO, zatem tam są dostępne wszystkie Bazy z listy.
                ' Only active entries (Baz_Nieaktywna = 0) ordered by company name; Baza_Guid is
                ' looked up in sys.databases by the database name.
                Dim TAbela As DataTable = Tabela_Select(" '' as DataAsysty,  CAST(0 as bit) as Baza_Aktywna, Baz_Nazwa, Baz_NazwaBazy, Baz_NIP, (SELECT cast(service_broker_guid AS VARCHAR(36)) FROM sys.databases where name = Baz_NazwaBazy)  as Baza_Guid", "CDN.Bazy", "(Baz_Nieaktywna = 0)", "Baz_Nazwa", True, 0)
                ' ListaNIPow holds "NIP/guid" and ListaBaz holds "name^database^NIP". Both are
                ' always appended together, so index i in one matches index i in the other, which
                ' the filling loops below rely on.
                Dim ListaNIPow As New List(Of String)
                Dim ListaBaz As New List(Of String)
                Dim NIP As String = ""
                For Each TRow As DataRow In TAbela.Rows
                    ' And evaluates both sides, but DBNull.ToString gives "", so a null NIP simply
                    ' takes the Else branch.
                    If Not (IsDBNull(TRow("Baz_NIP"))) And Not (TRow("Baz_NIP").ToString.Trim = "") Then
                        NIP = JK_NIP_usun_znaki(TRow("Baz_NIP").ToString.Trim()).Trim
                        ' When cleaning leaves an empty NIP, the database goes into neither list
                        ' and so never reaches the selector.
                        If NIP <> "" Then
                            ListaNIPow.Add(NIP & "/" & TRow("Baza_Guid").ToString.Trim)
                            ListaBaz.Add(TRow("Baz_Nazwa") & "^" & TRow("Baz_NazwaBazy") & "^" & NIP)
                        End If
                    Else
                        ' With no NIP in CDN.Bazy, the NIP is read from that database's own
                        ' CDN.Firma row (Fir_Numer=1101). The four-part name is built from
                        ' Baz_NazwaSerwera and Baz_NazwaBazy and run as dynamic SQL, because the
                        ' target database is known only at run time.
                        Dim _Nazwa As String = TRow("Baz_Nazwa").ToString.Replace("'", "''")
                        Dim _SQL As String = ""
                        _SQL = _SQL & " declare @SQL1 as nvarchar(1000) " & vbNewLine
                        ' Here the name sits in a literal nested inside @sql1, so its quotes are
                        ' doubled twice: A'B becomes A''B, then A''''B. The outer batch turns that
                        ' into A''B inside @sql1, and the dynamic query reads it as A'B. The later
                        ' Baz_Nazwa test runs in the outer batch and needs the single doubling
                        ' only.
                        _SQL = _SQL & "  set @sql1 = 'SELECT (SELECT cast(service_broker_guid AS VARCHAR(36)) as xxx FROM sys.databases where name = (SELECT Baz_NazwaBazy FROM CDN.Bazy where Baz_Nazwa = ''" & _Nazwa.Replace("'", "''") & "'')) as Baza_Guid , Fir_Wartosc as NIP from ' + (SELECT  '[' + Baz_NazwaSerwera + '].[' + Baz_NazwaBazy + ']' FROM CDN.Bazy where Baz_Nazwa = '" & _Nazwa & "') + '.CDN.Firma  where Fir_Numer=1101   '  " & vbNewLine
                        _SQL = _SQL & "  execute sp_executesql @Sql1 " & vbNewLine
                        Dim TAbelax As DataTable = Tabela_WykonajPolecenie_ExecuteReader(_SQL, True, 0)
                        ' If the dynamic query returns Nothing or no row, this database gets no
                        ' NIP and is not listed.
                        If Not (IsNothing(TAbelax)) Then
                            If TAbelax.Rows.Count > 0 Then
                                NIP = JK_NIP_usun_znaki(TAbelax.Rows(0)("NIP").ToString.Trim()).Trim
                                If NIP <> "" Then
                                    ' The NIP is written only to the in-memory row; nothing here
                                    ' stores it back into CDN.Bazy.
                                    TRow("Baz_NIP") = NIP
                                    ListaNIPow.Add(NIP & "/" & TAbelax.Rows(0)("Baza_Guid").ToString.Trim)
                                    ListaBaz.Add(TRow("Baz_Nazwa") & "^" & TRow("Baz_NazwaBazy") & "^" & NIP)
                                End If
                            End If
                        End If
                    End If
                Next
                ' All pairs go out in one call joined by '#', e.g.
                ' "1234567890/guidA#9876543210/guidB". The reply is read as '#'-separated
                ' "NIP^value" items.
                Dim Licencje_do_Baz As String = JK_Komunikacja_Odbierz_Licencje_Hurtowe_NIPy(1, String.Join("#", ListaNIPow.ToArray()), My.Application.Info.AssemblyName)
                Dim Slownik_z_licencji As New Dictionary(Of String, String)
                ' A reply item without '^' makes Split(...)(1) throw, and a NIP repeated in the
                ' reply makes Dictionary.Add throw. Either exception reaches the outer Catch
                ' before anything is added to the selector.
                If Licencje_do_Baz.Trim <> "" Then
                    For Each L As String In Licencje_do_Baz.Split("#")
                        Slownik_z_licencji.Add(L.Split("^")(0), L.Split("^")(1))
                    Next
                End If
                If JK_OPT_Wielofirmowosc_Czy_Nowa = False Then
                    ' A database is listed only when the NIP part before '/' is a key of the
                    ' reply; the guid part plays no role in this match. Only the name and the
                    ' database name go into the entry.
                    For i As Integer = 0 To ListaBaz.Count - 1
                        NIP = ListaNIPow(i).Split("/")(0).Trim
                        If Slownik_z_licencji.ContainsKey(NIP) = True Then
                            _Form.ComboBox_Bazy_Wielofirmowosc.Items.Add(New DictionaryEntry(ListaBaz(i).Split("^")(0).Trim, ListaBaz(i).Split("^")(1).Trim))
                        End If
                    Next
                Else
                    Dim n As Integer = -1

                    For i As Integer = 0 To ListaBaz.Count - 1
                        NIP = ListaNIPow(i).Split("/")(0).Trim
                        If Slownik_z_licencji.ContainsKey(NIP) = True Then
                            n = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.Items.Add(New DictionaryEntry(ListaBaz(i).Split("^")(0).Trim, ListaBaz(i).Split("^")(1).Trim))
                        End If
                    Next

                End If
                ' DoEvents lets the form repaint between filling the list and the licence check
                ' for the current database, _Serwer_Baza.
                Application.DoEvents()
                Sprawdz_Licencje_Bazy(_Serwer_Baza, False)
                Application.DoEvents()
            End If
            ' Under the demo licence every active database is listed, with no NIP or licence
            ' check.
            If _Licencja_WersjaNr = 999 Then
                Application.DoEvents()
                Dim TAbela As DataTable = Tabela_Select("Baz_Nazwa, Baz_NazwaBazy", "CDN.Bazy", "(Baz_Nieaktywna = 0)", "Baz_Nazwa", True, 0)
                For Each TRow As DataRow In TAbela.Rows
                    If JK_OPT_Wielofirmowosc_Czy_Nowa = True Then
                        Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.Items.Add(New DictionaryEntry((TRow("Baz_Nazwa")), (TRow("Baz_NazwaBazy"))))
                        ' Integer division equals real division only when the count is a multiple
                        ' of 10: 20\10=2 and 20/10=2.0 match, while 23 gives 2 against 2.3. So the
                        ' UI is pumped once per ten items added.
                        If Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.Items.Count \ 10 = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.Items.Count / 10 Then
                            Application.DoEvents()
                        End If
                    Else
                        _Form.ComboBox_Bazy_Wielofirmowosc.Items.Add(New DictionaryEntry((TRow("Baz_Nazwa")), (TRow("Baz_NazwaBazy"))))
                        If _Form.ComboBox_Bazy_Wielofirmowosc.Items.Count \ 10 = _Form.ComboBox_Bazy_Wielofirmowosc.Items.Count / 10 Then
                            Application.DoEvents()
                        End If
                    End If
                Next
            End If
            If JK_OPT_Wielofirmowosc_Czy_Nowa = False Then
                ' The selector is usable only with at least two entries. With zero or one, the
                ' current database (_Serwer_Baza_Akronim, _Serwer_Baza) is appended and index 0
                ' selected. If the index moves from -1, that fires the handler, which opens item
                ' 0.
                _Form.ComboBox_Bazy_Wielofirmowosc.Enabled = _Form.ComboBox_Bazy_Wielofirmowosc.Items.Count > 1
                If _Form.ComboBox_Bazy_Wielofirmowosc.Enabled Then
                    _Form.SS_Dolny.Visible = True
                    ' The status-strip label opens JK_Licencje_Baz on click and is reachable by
                    ' the name Licencje_Baz.
                    With CType(_Form.SS_Dolny.Items.Add("", My.Resources.LicencjeBaz_16x16), ToolStripStatusLabel)
                        .ToolTipText = "Dostępne licencje baz danych (firm)."
                        AddHandler .Click, AddressOf JK_Licencje_Baz
                        .Name = "Licencje_Baz"
                    End With
                Else
                    _Form.ComboBox_Bazy_Wielofirmowosc.Items.Add(New DictionaryEntry(_Serwer_Baza_Akronim, _Serwer_Baza))
                    _Form.ComboBox_Bazy_Wielofirmowosc.SelectedIndex = 0
                End If
            Else
                ' ToolStripComboBox.Items is the inner ComboBox's collection, so this count
                ' includes every entry added above.
                Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.Enabled = Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.Items.Count > 1
                If Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.Enabled = True Then
                    _Form.SS_Dolny.Visible = True
                    With CType(_Form.SS_Dolny.Items.Add("", My.Resources.LicencjeBaz_16x16), ToolStripStatusLabel)
                        .ToolTipText = "Dostępne licencje baz danych (firm)."
                        AddHandler .Click, AddressOf JK_Licencje_Baz
                        .Name = "Licencje_Baz"
                    End With
                Else
                    Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.Items.Add(New DictionaryEntry(_Serwer_Baza_Akronim, _Serwer_Baza))
                    Control_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.SelectedIndex = 0
                End If
            End If
            ' Runs after filling so the saved company can be found among the entries; any
            ' resulting index change opens that database through the attached handler.
            JK_OPT_Wielofirmowosc_Ustaw_Last_Selected()
        Catch ex As Exception
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Błąd: ||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd: (JK_OPT_Wielofirmowosc) => " & ex.Message, "", "Ścieżka do plików LOG")
        End Try

    End Sub
    ''' <summary>
    ''' True while a failed switch puts the list back on the company still connected.
    ''' </summary>
    Private Wielofirmowosc_Cofanie_Wyboru As Boolean = False
    ''' <summary>
    ''' Opens the chosen company's connection. When it cannot be opened, the previous connection
    ''' stays, so the list shows its company again, and the error is passed on.
    ''' </summary>
    Private Sub Wielofirmowosc_Otworz_Baze(ByVal _Polaczenie As SqlConnection, ByVal _ComboBox As System.Windows.Forms.ComboBox)
        Try
            _Polaczenie.Open()
        Catch ex As Exception
            ' The flag makes the SelectedIndexChanged raised by the reset return at once, so the
            ' reset does not try to reopen anything. It is cleared before Throw so later user
            ' choices work again.
            Wielofirmowosc_Cofanie_Wyboru = True
            ' If the current acronym is not in the list, the failed choice stays displayed while
            ' Connection_Baza still points at the previous database.
            If _ComboBox.FindStringExact(__OPT_Aktualna_Baza_Akronim) > -1 Then _ComboBox.SelectedIndex = _ComboBox.FindStringExact(__OPT_Aktualna_Baza_Akronim)
            Wielofirmowosc_Cofanie_Wyboru = False
            ' Rethrowing keeps the original exception, so the handler's Catch reports it and every
            ' step after the open is skipped.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Order matters: the new connection is opened first, and the old one is closed only after that
    ''' succeeds, so a failure leaves everything on the previous database. The command, status
    ''' refresh, mapping-table check, registry entry and current-database values change only on
    ''' success.
    ''' </summary>
    Private Sub ComboBox_Bazy_Wielofirmowosc_SelectedIndexChanged(ByVal _ComboBox_Bazy_Wielofirmowosc As System.Windows.Forms.ComboBox, ByVal e As System.EventArgs)
        If Wielofirmowosc_Cofanie_Wyboru Then Exit Sub
        Try
            If _ComboBox_Bazy_Wielofirmowosc.SelectedIndex > -1 Then
                ' Value (Baz_NazwaBazy) is read through late binding on the DictionaryEntry;
                ' server and credentials stay the same, so only the catalog changes. Example:
                ' server S, value DB1 and integrated security give "Data Source=S;Initial
                ' Catalog=DB1;Integrated Security=True".
                Dim Connection_StringBuild As String = "Data Source=" & _Serwer & ";Initial Catalog=" & _ComboBox_Bazy_Wielofirmowosc.SelectedItem.value + ";" + IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
                Dim Connection_Baza_Nowa As New SqlConnection(Connection_StringBuild)
                Wielofirmowosc_Otworz_Baze(Connection_Baza_Nowa, _ComboBox_Bazy_Wielofirmowosc)
                Try
                    ' Errors while closing the old connection are swallowed so the switch still
                    ' completes.
                    Connection_Baza.Close()
                Catch ex As Exception
                End Try
                Connection_Baza = Connection_Baza_Nowa
                ' A fresh command is bound so that query helpers sharing it run against the new
                ' database; CommandTimeout counts seconds.
                Tabela_WykonajPolecenie_Baza_Command = New SqlCommand()
                Tabela_WykonajPolecenie_Baza_Command.Connection = Connection_Baza
                Tabela_WykonajPolecenie_Baza_Command.CommandTimeout = 15
                Tabela_WykonajPolecenie_Baza_Command.CommandType = CommandType.Text
                Tabeal_STAT()
                Tabeal_Komunikaty("")
                ' A failed mapping-table check only raises a warning; the switch is still
                ' completed and saved.
                If JK_Mapowanie_Sprawdz_Tabele(True, True) = False Then
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "||Problem z tabelami dla mapowań!", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                End If
                JK_Form_Aktualizacja_Tabel_Zamknij_Okno()
                ' The display text is saved because that is what the restore routines match with
                ' FindStringExact on the next JK_OPT_Wielofirmowosc call.
                Rejestr_Zapisz("JK_OPT_Wielofirmowosc", _ComboBox_Bazy_Wielofirmowosc.Text, False)
                __OPT_Aktualna_Baza = _ComboBox_Bazy_Wielofirmowosc.SelectedItem.value
                __OPT_Aktualna_Baza_Akronim = _ComboBox_Bazy_Wielofirmowosc.Text
                ' Called last, once Connection_Baza and the command refer to the new database.
                __OPT_Aktualna_Baza_NIP = Oddaj_NIP_Aktualnej_Bazy()

            End If
        Catch ex As Exception
            ' Failures are only written to the status window, and the licence steps below still
            ' run.
            If Not (IsNothing(ex.InnerException)) Then
                Form_Status_Dodaj_Opis("#CBłąd otwarcia bazy! " & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message, False, "", False, False)
            Else
                Form_Status_Dodaj_Opis("#CBłąd otwarcia bazy! " & vbNewLine & ex.Message, False, "", False, False)
            End If
        End Try
        ' Runs whether or not the switch succeeded, so on a licensed multi-company list every
        ' selection change repeats the information call.
        If (_ComboBox_Bazy_Wielofirmowosc.Items.Count > 1) And (_Licencja_WersjaNr <> 999) Then
            JK_Komunikacja._Czy_Wersja_Ograniczona_Informacja_Powitalna(True)
        End If
        ' Assumes the top-level form is a Form_Pusta with SS_Dolny. The check by name keeps a
        ' single padlock label however often the selection changes.
        If _Licencja_Ile_Pozycji_DEMO_MAX > 0 Then
            Dim Forma As Form_Pusta = _ComboBox_Bazy_Wielofirmowosc.TopLevelControl
            If Forma.SS_Dolny.Items.ContainsKey("Wersja_Ogranoczona") = False Then
                With CType(Forma.SS_Dolny.Items.Add("", My.Resources.KLODKA_32X32), ToolStripStatusLabel)
                    .ToolTipText = "Informacja o wielkości pakietu dokumentów."
                    AddHandler .Click, Sub()
                                           JK_Komunikacja._Czy_Wersja_Ograniczona_Informacja_Powitalna(True)
                                       End Sub
                    .Name = "Wersja_Ogranoczona"
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tool-strip twin of the handler above. It reads the inner ComboBox and shares the
    ''' Wielofirmowosc_Cofanie_Wyboru guard and the registry key with it.
    ''' </summary>
    Private Sub ComboBox_Bazy_Wielofirmowosc_SelectedIndexChanged_TSCB_Wielofirmowosc(ByVal _ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc As System.Windows.Forms.ToolStripComboBox, ByVal e As System.EventArgs)
        If Wielofirmowosc_Cofanie_Wyboru Then Exit Sub
        Try
            If _ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.SelectedIndex > -1 Then
                Dim Connection_StringBuild As String = "Data Source=" & _Serwer & ";Initial Catalog=" & _ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.SelectedItem.value + ";" + IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
                Dim Connection_Baza_Nowa As New SqlConnection(Connection_StringBuild)
                Wielofirmowosc_Otworz_Baze(Connection_Baza_Nowa, _ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox)
                Try
                    Connection_Baza.Close()
                Catch ex As Exception
                End Try
                Connection_Baza = Connection_Baza_Nowa
                ' As in the other handler, the shared command is rebuilt only after the new
                ' connection has opened.
                Tabela_WykonajPolecenie_Baza_Command = New SqlCommand()
                Tabela_WykonajPolecenie_Baza_Command.Connection = Connection_Baza
                Tabela_WykonajPolecenie_Baza_Command.CommandTimeout = 15
                Tabela_WykonajPolecenie_Baza_Command.CommandType = CommandType.Text
                Tabeal_STAT()
                Tabeal_Komunikaty("")
                If JK_Mapowanie_Sprawdz_Tabele(True, True) = False Then
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "||Problem z tabelami dla mapowań!", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                End If
                JK_Form_Aktualizacja_Tabel_Zamknij_Okno()
                ' Saves the same registry key as the plain handler, so either control restores the
                ' same company.
                Rejestr_Zapisz("JK_OPT_Wielofirmowosc", _ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.Text, False)
                __OPT_Aktualna_Baza = _ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.SelectedItem.value
                __OPT_Aktualna_Baza_Akronim = _ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.Text
                __OPT_Aktualna_Baza_NIP = Oddaj_NIP_Aktualnej_Bazy()

            End If
        Catch ex As Exception
            If Not (IsNothing(ex.InnerException)) Then
                Form_Status_Dodaj_Opis("#CBłąd otwarcia bazy! " & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message, False, "", False, False)
            Else
                Form_Status_Dodaj_Opis("#CBłąd otwarcia bazy! " & vbNewLine & ex.Message, False, "", False, False)
            End If
        End Try
        If (_ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.Items.Count > 1) And (_Licencja_WersjaNr <> 999) Then
            JK_Komunikacja._Czy_Wersja_Ograniczona_Informacja_Powitalna(True)
        End If
        If _Licencja_Ile_Pozycji_DEMO_MAX > 0 Then
            ' TopLevelControl of the inner ComboBox must be a Form_Pusta for this cast, exactly as
            ' in the plain handler.
            Dim Forma As Form_Pusta = _ComboBox_Bazy_Wielofirmowosc_TSCB_Wielofirmowosc.ComboBox.TopLevelControl
            If Forma.SS_Dolny.Items.ContainsKey("Wersja_Ogranoczona") = False Then
                With CType(Forma.SS_Dolny.Items.Add("", My.Resources.KLODKA_32X32), ToolStripStatusLabel)
                    .ToolTipText = "Informacja o wielkości pakietu dokumentów."
                    AddHandler .Click, Sub()
                                           JK_Komunikacja._Czy_Wersja_Ograniczona_Informacja_Powitalna(True)
                                       End Sub
                    .Name = "Wersja_Ogranoczona"
                End With
            End If
        End If
    End Sub
End Module
