''' <summary>
''' Loads the active rows of CDN.Bazy into the grid and marks which databases hold a licence. For
''' each database it takes a NIP from Baz_NIP or, when that is empty, from the database's own
''' CDN.Firma table. It pairs that NIP with the database's service broker GUID and sends all pairs
''' in one call to JK_Komunikacja_Odbierz_Licencje_Hurtowe_NIPy. The reply becomes a NIP-keyed map
''' that fills Baza_Aktywna and DataAsysty. The button handler instead reloads the grid and checks
''' each database in turn through Sprawdz_Licencje_Bazy.
''' </summary>
Public Class JK_Form_Licencje_Baz
    Private _load As Boolean = True

    Private Sub Form_Licencje_Baz_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Gorny.Visible = True
        SS_Dolny.Visible = False

        DGV.AutoGenerateColumns = False
        If _Licencja_WersjaNr = 999 Then Button_Wszystkie_Bazy.Enabled = False

        ' DataAsysty and Baza_Aktywna start as placeholders ('' and 0) so each row can be filled
        ' later, while Baza_Guid is looked up in sys.databases by Baz_NazwaBazy.
        Dim DT As DataTable = Tabela_Select(" '' as DataAsysty,  CAST(0 as bit) as Baza_Aktywna, Baz_Nazwa, Baz_NazwaBazy, Baz_NIP, (SELECT cast(service_broker_guid AS VARCHAR(36)) FROM sys.databases where name = Baz_NazwaBazy)  as Baza_Guid",
                                        "CDN.Bazy", "(Baz_Nieaktywna = 0)", "Baz_Nazwa", True, 0)


        'uzupełnienie NIP dla baz bez wypełnionego NIP

        Dim listposkBaz As New List(Of String)
        Dim baz As String = ""
        For Each row As DataRow In DT.Rows
            ' Rows whose NIP is empty after JK_NIP_usun_znaki are left out of the request; the
            ' others add an entry shaped "NIP/GUID".
            If IsDBNull(row("Baz_NIP")) = False And row("Baz_NIP").ToString.Trim <> "" Then
                baz = JK_NIP.JK_NIP_usun_znaki(row("Baz_NIP").ToString.Trim).Trim
                If baz <> "" Then listposkBaz.Add(baz & "/" & row("Baza_Guid").ToString.Trim)
            Else
                Dim nazwa As String = row("Baz_Nazwa").ToString
                Dim sql As String = ""
                sql += " declare @SQL1 as nvarchar(1000) " & vbCrLf
                ' The target database is only known at run time, so the query is built as dynamic
                ' SQL against a [server].[database] name read from CDN.Bazy. The name is quoted
                ' four times in the inner literal because it sits in a string nested inside
                ' another string.
                sql += "  set @sql1 = 'SELECT (SELECT cast(service_broker_guid AS VARCHAR(36)) as xxx FROM sys.databases where name = (SELECT Baz_NazwaBazy FROM CDN.Bazy where Baz_Nazwa = ''" & nazwa.Replace("'", "''''") & "'')) as Baza_Guid , Fir_Wartosc as NIP from ' + (SELECT  '[' + Baz_NazwaSerwera + '].[' + Baz_NazwaBazy + ']' FROM CDN.Bazy where Baz_Nazwa = '" & nazwa.Replace("'", "''") & "') + '.CDN.Firma  where Fir_Numer=1101   '  " & vbCrLf
                sql += "  execute sp_executesql @Sql1 " & vbCrLf
                Dim dane As DataTable = Tabela_WykonajPolecenie_ExecuteReader(sql, True, 0)
                If IsNothing(dane) = False Then
                    If dane.Rows.Count > 0 Then
                        baz = JK_NIP.JK_NIP_usun_znaki(dane.Rows(0)("NIP").ToString.Trim).Trim
                        If baz <> "" Then
                            ' The NIP is written back into the row so the second loop can match it
                            ' against the reply keys.
                            row("Baz_NIP") = baz
                            listposkBaz.Add(baz & "/" & dane.Rows(0)("Baza_Guid").ToString.Trim)
                        End If
                    End If
                End If
            End If
        Next
        Dim licenje As String = JK_Komunikacja_Odbierz_Licencje_Hurtowe_NIPy(1, String.Join("#", listposkBaz.ToArray), My.Application.Info.AssemblyName)
        Dim wyniki As New Dictionary(Of String, String)
        If licenje.Trim <> "" Then
            ' Entries are separated by "#" and each one is "key^value", so an entry "A^B" maps A
            ' to B; a repeated key makes Add throw.
            For Each w In licenje.Split("#")
                wyniki.Add(w.Split("^")(0), w.Split("^")(1))
            Next
        End If
        ' Row notifications, index upkeep and constraints are held off until EndLoadData while
        ' every row is edited.
        DT.BeginLoadData()
        Dim data As String = ""
        For Each row As DataRow In DT.Rows
            ' Below 999 a row is active only when its NIP is a reply key, and on a miss
            ' TryGetValue sets data to Nothing. At 999 every row is marked active with
            ' _Licencja_Asysta.
            If _Licencja_WersjaNr < 999 Then
                If IsNothing(row("Baz_NIP")) = False Then
                    If row("Baz_NIP").ToString.Trim <> "" Then
                        row("Baza_Aktywna") = wyniki.ContainsKey(row("Baz_NIP"))
                        wyniki.TryGetValue(row("Baz_NIP"), data)
                        row("DataAsysty") = data
                    End If
                End If
            ElseIf _Licencja_WersjaNr = 999 Then
                row("Baza_Aktywna") = 1
                row("DataAsysty") = _Licencja_Asysta
            End If
        Next
        DT.EndLoadData()

        ' AcceptChanges leaves the table with no pending row changes before it is bound.
        DT.AcceptChanges()
        DGV.DataSource = DT

        Application.DoEvents()

        DGV.ClearSelection()
        _load = False
    End Sub

    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Button_Wszystkie_Bazy_Click(sender As Object, e As EventArgs) Handles Button_Wszystkie_Bazy.Click
        Select Case JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Pytanie, "", "||Sprawdzenie licencji wszystkich baz Klientów może trwać bardzo długo!!!", "Sprawdź", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "NIE sprawzaj", JK_Funkcje_Graficzne._Button_Ikona.ICO_Zamknij, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            Case Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_Ok

                'Sprawdzenie licencji wszystkich baz

                DGV.AutoGenerateColumns = False
                DGV.DataSource = Tabela_Select("Baz_Nazwa, Baz_NazwaBazy", "CDN.Bazy", "(Baz_Nieaktywna = 0)", "Baz_Nazwa", True, 0)
                Application.DoEvents()

                For Each r As DataGridViewRow In DGV.Rows
                    If _Licencja_WersjaNr < 999 Then
                        Application.DoEvents()
                        ' DGV_Check gets the negated result of Sprawdz_Licencje_Bazy. The DoEvents
                        ' calls let the form repaint between the slow per-database checks.
                        r.Cells("DGV_Check").Value = Not Sprawdz_Licencje_Bazy(r.Cells("DGV_Baz_NazwaBazy").Value, False)
                        Application.DoEvents()
                    End If
                Next
                DGV.ClearSelection()

        End Select
    End Sub

End Class
