''' <summary>
''' Writes JPK_VAT variant 3 XML files line by line through a UTF-8 StreamWriter into a folder the
''' user picks. While it writes, the calling form is disabled and a progress window is shown, and a
''' Finally block restores both. Entries gathered with JK_JPK_VAT3_Pozycje_ADD feed the multi-rate
''' writer, which emits a sales section and a purchase section. The single-rate writer reads a
''' DataTable by column names, emits sales only, and picks the tax columns from each row's rate.
''' Both writers share one header, keep rows whose yyyy-MM-dd sale-date text falls inside the
''' period, number rows from 1 and end each non-empty section with a count and a tax total.
''' </summary>
Public Module Module_JK_JPK_VAT3

    ''' <summary>
    ''' Accumulates the entries for JK_JPK_VAT3_Zapisz_PLIK_Wiele_Stawek_VAT; one array holds both
    ''' sales and purchases, told apart by each entry's Czy_Sprzedaz.
    ''' </summary>
    Public Structure JK_JPK_VAT3
        ''' <summary>
        ''' Starts as Nothing and grows by exactly one slot per add, so its length always equals the
        ''' number of entries added.
        ''' </summary>
        Public JK_JPK_VAT3_Pozycje() As JK_JPK_VAT3_Pozycja

        ''' <summary>
        ''' Stores a copy of the entry, after giving Nothing strings an empty value. Because
        ''' JK_JPK_VAT3 is a structure, the call must be made on the variable that will later be
        ''' exported, not on a copy of it, or the grown array stays with the copy.
        ''' </summary>
        Public Sub JK_JPK_VAT3_Pozycje_ADD(_JK_JPK_VAT3_Pozycja As JK_JPK_VAT3_Pozycja)

            _JK_JPK_VAT3_Pozycja.Czy_Sprzedaz = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.Czy_Sprzedaz), True, _JK_JPK_VAT3_Pozycja.Czy_Sprzedaz)
            ' NIP, Nazwa and Adres must not stay Nothing, because the writer calls Trim and
            ' Replace on them without checking.
            _JK_JPK_VAT3_Pozycja.NIP = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.NIP), "", _JK_JPK_VAT3_Pozycja.NIP)
            _JK_JPK_VAT3_Pozycja.Nazwa = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.Nazwa), "", _JK_JPK_VAT3_Pozycja.Nazwa)
            _JK_JPK_VAT3_Pozycja.Adres = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.Adres), "", _JK_JPK_VAT3_Pozycja.Adres)
            _JK_JPK_VAT3_Pozycja.Dokument = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.Dokument), "", _JK_JPK_VAT3_Pozycja.Dokument)
            _JK_JPK_VAT3_Pozycja.Data_Wystawienia = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.Data_Wystawienia), Format(Now, "yyyy-MM-dd"), _JK_JPK_VAT3_Pozycja.Data_Wystawienia)
            _JK_JPK_VAT3_Pozycja.Data_Sprzedazy = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.Data_Sprzedazy), Format(Now, "yyyy-MM-dd"), _JK_JPK_VAT3_Pozycja.Data_Sprzedazy)
            _JK_JPK_VAT3_Pozycja.K_13 = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.K_13), 0, _JK_JPK_VAT3_Pozycja.K_13)
            _JK_JPK_VAT3_Pozycja.K_15 = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.K_15), 0, _JK_JPK_VAT3_Pozycja.K_15)
            _JK_JPK_VAT3_Pozycja.K_16 = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.K_16), 0, _JK_JPK_VAT3_Pozycja.K_16)
            _JK_JPK_VAT3_Pozycja.K_17 = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.K_17), 0, _JK_JPK_VAT3_Pozycja.K_17)
            _JK_JPK_VAT3_Pozycja.K_18 = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.K_18), 0, _JK_JPK_VAT3_Pozycja.K_18)
            _JK_JPK_VAT3_Pozycja.K_19 = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.K_19), 0, _JK_JPK_VAT3_Pozycja.K_19)
            _JK_JPK_VAT3_Pozycja.K_20 = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.K_20), 0, _JK_JPK_VAT3_Pozycja.K_20)
            _JK_JPK_VAT3_Pozycja.K_45 = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.K_45), 0, _JK_JPK_VAT3_Pozycja.K_45)
            _JK_JPK_VAT3_Pozycja.K_46 = IIf(IsNothing(_JK_JPK_VAT3_Pozycja.K_46), 0, _JK_JPK_VAT3_Pozycja.K_46)

            ' On the first add a one-element array is built directly, since there is no existing
            ' Length to resize from.
            If IsNothing(JK_JPK_VAT3_Pozycje) Then
                JK_JPK_VAT3_Pozycje = New JK_JPK_VAT3_Pozycja() {_JK_JPK_VAT3_Pozycja}

            Else
                ' With n entries this resizes to upper bound n, which is n+1 slots. For example, 2
                ' entries become indexes 0 to 2, and the new entry goes to index 2.
                ReDim Preserve JK_JPK_VAT3_Pozycje(JK_JPK_VAT3_Pozycje.Length)
                JK_JPK_VAT3_Pozycje(JK_JPK_VAT3_Pozycje.Length - 1) = _JK_JPK_VAT3_Pozycja

            End If
        End Sub

        ''' <summary>
        ''' One invoice line. Sales use K_13 to K_20 and purchases use K_45 and K_46; for both
        ''' kinds, Data_Sprzedazy decides whether the entry falls inside the period.
        ''' </summary>
        Public Structure JK_JPK_VAT3_Pozycja

            Public Czy_Sprzedaz As Boolean
            Public NIP As String
            Public Nazwa As String
            Public Adres As String
            Public Dokument As String
            ''' <summary>
            ''' For purchases this date is written as DataWplywu.
            ''' </summary>
            Public Data_Wystawienia As DateTime
            Public Data_Sprzedazy As DateTime
            ''' <summary>
            ''' Amounts are written exactly as stored, with no rounding; K_16, K_18 and K_20 feed
            ''' the sales tax total.
            ''' </summary>
            Public K_13 As Double
            Public K_15 As Double
            Public K_16 As Double
            Public K_17 As Double
            Public K_18 As Double
            Public K_19 As Double
            Public K_20 As Double
            ''' <summary>
            ''' Only K_46 feeds the purchase tax total.
            ''' </summary>
            Public K_45 As Double
            Public K_46 As Double

        End Structure

    End Structure

    ''' <summary>
    ''' Each entry goes to the sales or purchase section by its own Czy_Sprzedaz; _Czy_Sprzedaz only
    ''' picks the SPRZEDAZ or ZAKUP tag in the file name. _DataOd and _DataDo are written into the
    ''' header verbatim and also serve as filter bounds, so they need the yyyy-MM-dd form for the
    ''' string comparison to order correctly. Cancelling the folder dialog returns without writing
    ''' anything.
    ''' </summary>
    Public Sub JK_JPK_VAT3_Zapisz_PLIK_Wiele_Stawek_VAT(_Forma As Form, _Czy_Sprzedaz As Boolean, _DataOd As String, _DataDo As String, _nazwa_Pliku As String, _JPK_VAT3 As JK_JPK_VAT3)

        Dim JK_Progress As New JK_Progress
        ' Program name and version, embedded in NazwaSystemu.
        Dim nazwa_programu As String = My.Application.Info.AssemblyName & "_v" & My.Application.Info.Version.ToString
        Dim FolderBrowserDialog1 As New FolderBrowserDialog

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            ' The form stays disabled while DoEvents runs during the export, so the user cannot
            ' start another export or edit data mid-write; Finally re-enables it.
            _Forma.Enabled = False
            JK_Progress.Label.Text = "Eksport dokumentów..."
            JK_Progres_Pokaz_Center_Form(_Forma, JK_Progress)

            Dim Encoding1 As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            ' The file name joins the selected folder (passed through JK_LastChar with a
            ' backslash), the direction tag, the caller's name and a timestamp that uses hyphens
            ' instead of colons, which Windows file names do not allow. Passing False overwrites
            ' rather than appends.
            Dim swEtykieta As IO.TextWriter = New IO.StreamWriter((JK_LastChar(FolderBrowserDialog1.SelectedPath, "\") & "Plik [" & IIf(_Czy_Sprzedaz, "SPRZEDAZ", "ZAKUP") & "] " & _nazwa_Pliku & " eksport dnia " & Format(Now, "yyy-MM-dd HH-mm-ss") & ".xml").ToString, False, Encoding1)
            ' Finally closes the file and restores the UI even when a write throws; the exception
            ' still propagates, so the completion message below appears only on success.
            Try

            swEtykieta.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            swEtykieta.WriteLine("<tns:JPK xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:tns=""http://jpk.mf.gov.pl/wzor/2017/11/13/1113/"" xmlns:etd=""http://crd.gov.pl/xml/schematy/dziedzinowe/mf/2016/01/25/eD/DefinicjeTypy/"">")
            swEtykieta.WriteLine("<tns:Naglowek>")
            swEtykieta.WriteLine("<tns:KodFormularza wersjaSchemy=""1-1"" kodSystemowy=""JPK_VAT (3)"">JPK_VAT</tns:KodFormularza>")
            swEtykieta.WriteLine("<tns:WariantFormularza>3</tns:WariantFormularza>")
            swEtykieta.WriteLine("<tns:CelZlozenia>0</tns:CelZlozenia>")
            swEtykieta.WriteLine("<tns:DataWytworzeniaJPK>" & Format(Now, "yyyy-MM-ddTHH:mm:ss") & "</tns:DataWytworzeniaJPK>")
            swEtykieta.WriteLine("<tns:DataOd>" & _DataOd & "</tns:DataOd>")
            swEtykieta.WriteLine("<tns:DataDo>" & _DataDo & "</tns:DataDo>")
            swEtykieta.WriteLine("<tns:NazwaSystemu><![CDATA[Example Software (" & nazwa_programu & ")]]></tns:NazwaSystemu>")
            swEtykieta.WriteLine("</tns:Naglowek>")
            swEtykieta.WriteLine("<tns:Podmiot1>")
            ' The filer's NIP comes from _Licencja_NIP, passed through JK_NIP_usun_znaki.
            swEtykieta.WriteLine("<tns:NIP>" & JK_NIP_usun_znaki(_Licencja_NIP.ToString) & "</tns:NIP>")
            ' CDATA stops characters such as & in the licensed name from breaking the XML.
            swEtykieta.WriteLine("<tns:PelnaNazwa><![CDATA[" & _Licencja_Text.Trim & "]]></tns:PelnaNazwa>")
            swEtykieta.WriteLine("</tns:Podmiot1>")

            ' Counts written sales rows; it numbers LpSprzedazy from 1 and becomes
            ' LiczbaWierszySprzedazy.
            Dim numer_wiersza As Integer = 0
            Dim Suma_PodatekNalezny As Double = 0

            ' If no entry was ever added, the array is Nothing and an empty array is iterated
            ' instead.
            For Each pozycja As JK_JPK_VAT3.JK_JPK_VAT3_Pozycja In If(_JPK_VAT3.JK_JPK_VAT3_Pozycje, New JK_JPK_VAT3.JK_JPK_VAT3_Pozycja() {})

                ' This pass takes only sales entries; the purchase pass below walks the same array
                ' for the rest, so each entry is considered by exactly one pass.
                If pozycja.Czy_Sprzedaz Then

                    ' Both bounds are compared as text. Formatting with the literal 99:99:99 turns
                    ' an end day D into the text "D 99:99:99", and a sale on day D sorts before it
                    ' because "D" is its prefix. So the last day is included, while any later day
                    ' sorts after the bound.
                    If Format(pozycja.Data_Sprzedazy, "yyyy-MM-dd") >= _DataOd And Format(pozycja.Data_Sprzedazy, "yyyy-MM-dd") <= Format(CDate(_DataDo), "yyyy-MM-dd 99:99:99") Then

                        JK_Progress.Label.Text = "Eksport dokumentu: " & pozycja.Dokument
                        ' DoEvents lets the progress label repaint during the loop.
                        Application.DoEvents()
                        numer_wiersza += 1

                        swEtykieta.WriteLine("<tns:SprzedazWiersz>")
                        swEtykieta.WriteLine("<tns:LpSprzedazy>" & numer_wiersza & "</tns:LpSprzedazy>")
                        ' A non-blank NIP is cleaned with JK_NIP_usun_znaki; if nothing is left,
                        ' or the NIP was blank, the literal brak is written instead.
                        If pozycja.NIP.Trim <> "" Then
                            swEtykieta.WriteLine("<tns:NrKontrahenta>" & IIf(JK_NIP_usun_znaki(pozycja.NIP & "").Trim = "", "brak", JK_NIP_usun_znaki(pozycja.NIP & "").Trim) & "</tns:NrKontrahenta>")
                        Else
                            swEtykieta.WriteLine("<tns:NrKontrahenta>brak</tns:NrKontrahenta>")
                        End If
                        ' VB strings have no escapes, so "\N" removes the two characters backslash
                        ' and N, and ampersands become spaces. For example, "A & B\N" gives "A
                        ' B".
                        swEtykieta.WriteLine("<tns:NazwaKontrahenta><![CDATA[" & pozycja.Nazwa.Replace("\N", "").Replace("&", " ").Trim & "]]></tns:NazwaKontrahenta>")
                        swEtykieta.WriteLine("<tns:AdresKontrahenta><![CDATA[" & pozycja.Adres.Replace("&", " ").Trim & "]]></tns:AdresKontrahenta>")
                        ' The document number goes into CDATA unchanged.
                        swEtykieta.WriteLine("<tns:DowodSprzedazy><![CDATA[" & pozycja.Dokument & "]]></tns:DowodSprzedazy>")
                        swEtykieta.WriteLine("<tns:DataWystawienia>" & Format(pozycja.Data_Wystawienia, "yyyy-MM-dd") & "</tns:DataWystawienia>")
                        swEtykieta.WriteLine("<tns:DataSprzedazy>" & Format(pozycja.Data_Sprzedazy, "yyyy-MM-dd") & "</tns:DataSprzedazy>")
                        ' Double.ToString follows the current culture, so a comma decimal
                        ' separator is swapped for a dot: 1234,5 becomes 1234.5.
                        swEtykieta.WriteLine("<tns:K_13>" & pozycja.K_13.ToString.Replace(",", ".") & "</tns:K_13>")
                        swEtykieta.WriteLine("<tns:K_15>" & pozycja.K_15.ToString.Replace(",", ".") & "</tns:K_15>")
                        swEtykieta.WriteLine("<tns:K_16>" & pozycja.K_16.ToString.Replace(",", ".") & "</tns:K_16>")
                        swEtykieta.WriteLine("<tns:K_17>" & pozycja.K_17.ToString.Replace(",", ".") & "</tns:K_17>")
                        swEtykieta.WriteLine("<tns:K_18>" & pozycja.K_18.ToString.Replace(",", ".") & "</tns:K_18>")
                        swEtykieta.WriteLine("<tns:K_19>" & pozycja.K_19.ToString.Replace(",", ".") & "</tns:K_19>")
                        swEtykieta.WriteLine("<tns:K_20>" & pozycja.K_20.ToString.Replace(",", ".") & "</tns:K_20>")
                        ' Adds the three tax columns of each written row, so 5 + 8 + 23 gives 36.
                        ' The total is not rounded before it is output.
                        Suma_PodatekNalezny = Suma_PodatekNalezny + pozycja.K_16 + pozycja.K_18 + pozycja.K_20
                        swEtykieta.WriteLine("</tns:SprzedazWiersz>")
                        ' Flushing per row pushes each finished row to disk as soon as it is
                        ' written.
                        swEtykieta.Flush()

                    End If

                End If

            Next

            ' The control block is written only when at least one sales row was; with none, the
            ' sales section is absent altogether.
            If numer_wiersza > 0 Then

                swEtykieta.WriteLine("<tns:SprzedazCtrl>")
                swEtykieta.WriteLine("<tns:LiczbaWierszySprzedazy>" & numer_wiersza & "</tns:LiczbaWierszySprzedazy>")
                swEtykieta.WriteLine("<tns:PodatekNalezny>" & Suma_PodatekNalezny.ToString.Replace(",", ".") & "</tns:PodatekNalezny>")
                swEtykieta.WriteLine("</tns:SprzedazCtrl>")

            End If

            ' Separate counter and total for purchases; LpZakupu restarts at 1, independently of
            ' the sales rows.
            Dim numer_wiersza_zakupy As Integer = 0
            Dim Suma_PodatekNalezny_zakupy As Double = 0

            For Each pozycja As JK_JPK_VAT3.JK_JPK_VAT3_Pozycja In If(_JPK_VAT3.JK_JPK_VAT3_Pozycje, New JK_JPK_VAT3.JK_JPK_VAT3_Pozycja() {})

                If Not pozycja.Czy_Sprzedaz Then

                    ' The same text date filter as for sales, also applied to Data_Sprzedazy.
                    If Format(pozycja.Data_Sprzedazy, "yyyy-MM-dd") >= _DataOd And Format(pozycja.Data_Sprzedazy, "yyyy-MM-dd") <= Format(CDate(_DataDo), "yyyy-MM-dd 99:99:99") Then

                        JK_Progress.Label.Text = "Eksport dokumentu: " & pozycja.Dokument
                        Application.DoEvents()
                        numer_wiersza_zakupy += 1

                        swEtykieta.WriteLine("<tns:ZakupWiersz>")
                        swEtykieta.WriteLine("<tns:LpZakupu>" & numer_wiersza_zakupy & "</tns:LpZakupu>")
                        If pozycja.NIP.Trim <> "" Then
                            swEtykieta.WriteLine("<tns:NrDostawcy>" & IIf(JK_NIP_usun_znaki(pozycja.NIP & "").Trim = "", "brak", JK_NIP_usun_znaki(pozycja.NIP & "").Trim) & "</tns:NrDostawcy>")
                        Else
                            swEtykieta.WriteLine("<tns:NrDostawcy>brak</tns:NrDostawcy>")

                        End If
                        swEtykieta.WriteLine("<tns:NazwaDostawcy><![CDATA[" & pozycja.Nazwa.Replace("\N", "").Replace("&", " ").Trim & "]]></tns:NazwaDostawcy>")
                        swEtykieta.WriteLine("<tns:AdresDostawcy><![CDATA[" & pozycja.Adres.Replace("&", " ").Trim & "]]></tns:AdresDostawcy>")
                        swEtykieta.WriteLine("<tns:DowodZakupu><![CDATA[" & pozycja.Dokument & "]]></tns:DowodZakupu>")
                        ' Data_Wystawienia becomes the receipt date and Data_Sprzedazy the
                        ' purchase date.
                        swEtykieta.WriteLine("<tns:DataWplywu>" & Format(pozycja.Data_Wystawienia, "yyyy-MM-dd") & "</tns:DataWplywu>")
                        swEtykieta.WriteLine("<tns:DataZakupu>" & Format(pozycja.Data_Sprzedazy, "yyyy-MM-dd") & "</tns:DataZakupu>")
                        swEtykieta.WriteLine("<tns:K_45>" & pozycja.K_45.ToString.Replace(",", ".") & "</tns:K_45>")
                        swEtykieta.WriteLine("<tns:K_46>" & pozycja.K_46.ToString.Replace(",", ".") & "</tns:K_46>")
                        ' Only K_46 feeds the total written as PodatekNaliczony.
                        Suma_PodatekNalezny_zakupy = Suma_PodatekNalezny_zakupy + pozycja.K_46
                        swEtykieta.WriteLine("</tns:ZakupWiersz>")
                        swEtykieta.Flush()

                    End If

                End If

            Next

            If numer_wiersza_zakupy > 0 Then

                swEtykieta.WriteLine("<tns:ZakupCtrl>")
                swEtykieta.WriteLine("<tns:LiczbaWierszyZakupow>" & numer_wiersza_zakupy & "</tns:LiczbaWierszyZakupow>")
                swEtykieta.WriteLine("<tns:PodatekNaliczony>" & Suma_PodatekNalezny_zakupy.ToString.Replace(",", ".") & "</tns:PodatekNaliczony>")
                swEtykieta.WriteLine("</tns:ZakupCtrl>")

            End If

            ' The root closes last, after both optional sections.
            swEtykieta.WriteLine("</tns:JPK>")
            swEtykieta.Flush()
            Finally
            swEtykieta.Close()

            JK_Progres_Ukryj(JK_Progress)
            _Forma.Enabled = True
            End Try

            ' Reached only when the Try block finished without an exception.
            JK_Komunikat(_Tlo.Zielony, _Ikona.ICO_Informacja, "", "||Zakończono eksport dokumentów.||Dokument JPK_VAT zapisano w " & JK_LastChar(FolderBrowserDialog1.SelectedPath, "\"), "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Builds a sales-only file straight from a DataTable, reading each value by the column name
    ''' passed in. An optional column left as empty text is omitted from the buyer name or address.
    ''' The NIP column defaults to brak, which writes brak for every row. Without a rate column, the
    ''' rate is derived from the amounts. A row is written only when its rounded net and VAT amounts
    ''' are both positive and its sale date falls inside the period.
    ''' </summary>
    Public Sub JK_JPK_VAT3_Zapisz_PLIK_Jedna_Stawka_VAT(_PomijajParagony As Boolean, _Forma As Form, _DataOd As String, _DataDo As String, _pierwotna_nazwa_Pliku As String, _DataTable As DataTable,
                               _Pole_NazwaSprzedawcy As String,
                               _Pole_NrDokumentu As String,
                               _Pole_DataSprzedazy As String,
                               _Pole_Netto As String,
                               _Pole_Vat As String,
                               Optional _Pole_NIP As String = "brak",
                               Optional _Pole_Nazwa As String = "",
                               Optional _Pole_Imie As String = "",
                               Optional _Pole_Nazwisko As String = "",
                               Optional _Pole_Miasto As String = "",
                               Optional _Pole_Adres1 As String = "",
                               Optional _Pole_Adres2 As String = "",
                               Optional _Pole_stVAT As String = "")

        Dim JK_Progress As New JK_Progress
        Dim nazwa_Sprzedawcy As String = ""

        Try
            ' This reads the seller name from the first row (index 0). With no rows,
            ' or an unknown column, the exception is caught and the argument text itself becomes
            ' the name.
            nazwa_Sprzedawcy = _DataTable.Rows(0).Item(_Pole_NazwaSprzedawcy)
        Catch ex As Exception
            nazwa_Sprzedawcy = _Pole_NazwaSprzedawcy
        End Try

        Dim nazwa_programu As String = My.Application.Info.AssemblyName & "_v" & My.Application.Info.Version.ToString
        ' Select with no filter returns all rows as an array, which the loop walks.
        Dim m_rows() As DataRow = _DataTable.Select()
        Dim FolderBrowserDialog1 As New FolderBrowserDialog

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            _Forma.Enabled = False
            JK_Progress.Label.Text = "Eksport dokumentów..."
            JK_Progres_Pokaz_Center_Form(_Forma, JK_Progress)

            Dim Encoding1 As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            ' Named the same way as in the multi-rate writer, but without a SPRZEDAZ or ZAKUP tag.
            Dim swEtykieta As IO.TextWriter = New IO.StreamWriter((JK_LastChar(FolderBrowserDialog1.SelectedPath, "\") & "Plik " & _pierwotna_nazwa_Pliku & " eksport dnia " & Format(Now, "yyy-MM-dd HH-mm-ss") & ".xml").ToString, False, Encoding1)
            Try

            swEtykieta.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
            swEtykieta.WriteLine("<tns:JPK xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:tns=""http://jpk.mf.gov.pl/wzor/2017/11/13/1113/"" xmlns:etd=""http://crd.gov.pl/xml/schematy/dziedzinowe/mf/2016/01/25/eD/DefinicjeTypy/"">")
            swEtykieta.WriteLine("<tns:Naglowek>")
            swEtykieta.WriteLine("<tns:KodFormularza wersjaSchemy=""1-1"" kodSystemowy=""JPK_VAT (3)"">JPK_VAT</tns:KodFormularza>")
            swEtykieta.WriteLine("<tns:WariantFormularza>3</tns:WariantFormularza>")
            swEtykieta.WriteLine("<tns:CelZlozenia>0</tns:CelZlozenia>")
            swEtykieta.WriteLine("<tns:DataWytworzeniaJPK>" & Format(Now, "yyyy-MM-ddTHH:mm:ss") & "</tns:DataWytworzeniaJPK>")
            swEtykieta.WriteLine("<tns:DataOd>" & _DataOd & "</tns:DataOd>")
            swEtykieta.WriteLine("<tns:DataDo>" & _DataDo & "</tns:DataDo>")
            swEtykieta.WriteLine("<tns:NazwaSystemu>Example Software (" & nazwa_programu & ")</tns:NazwaSystemu>")
            swEtykieta.WriteLine("</tns:Naglowek>")
            swEtykieta.WriteLine("<tns:Podmiot1>")
            swEtykieta.WriteLine("<tns:NIP>" & JK_NIP_usun_znaki(_Licencja_NIP.ToString) & "</tns:NIP>")
            ' Text here is escaped instead of wrapped in CDATA. The & is escaped before the <, so
            ' the &lt; produced for < is not escaped a second time.
            swEtykieta.WriteLine("<tns:PelnaNazwa>" & nazwa_Sprzedawcy.Trim.Replace("&", "&amp;").Replace("<", "&lt;") & "</tns:PelnaNazwa>")
            swEtykieta.WriteLine("</tns:Podmiot1>")

            Dim numer_wiersza As Integer = 0
            Dim Suma_PodatekNalezny As Double = 0

            For Each id_row As DataRow In m_rows
                ' The sale date is parsed from the column's text by JK_Data_Parse. It drives the
                ' period filter and is written as both dates.
                Dim data_sprzedazy As Date = JK_Data_Parse(id_row.Item(_Pole_DataSprzedazy).ToString, "")

                If IsNothing(data_sprzedazy) Then Exit For

                Dim pomin As Boolean = False
                ' When skipping receipts, every row is skipped if no NIP column is configured
                ' (blank or brak); otherwise a row is skipped when its NIP is empty after
                ' JK_NIP_usun_znaki. With the default brak and this flag set, the file holds only
                ' the header.
                If _PomijajParagony Then
                    If _Pole_NIP.Trim.ToUpper = "brak".ToUpper Or _Pole_NIP.Trim = "".ToUpper Then

                        pomin = True

                    Else

                        If JK_NIP_usun_znaki(id_row.Item(_Pole_NIP) & "").Trim = "" Then pomin = True

                    End If

                End If

                If Not pomin Then

                    ' A row whose net and VAT values are both DBNull is skipped before any
                    ' conversion.
                    If Not (IsDBNull(id_row.Item(_Pole_Netto)) And IsDBNull(id_row.Item(_Pole_Vat))) Then

                        ' Both amounts are rounded to two decimals away from zero and must be
                        ' above zero, so zero and negative rows are never written. This also means
                        ' the later division by the net amount is never by zero. Dots become
                        ' commas before CDbl, which parses with the current culture. For example,
                        ' 1.125 rounds to 1.13, not to 1.12 as to-even rounding would give.
                        If Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Netto), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero) > 0 And Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Vat), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero) > 0 Then

                            ' The same inclusive text date comparison as in the multi-rate writer.
                            If Format(data_sprzedazy, "yyyy-MM-dd") >= _DataOd And Format(data_sprzedazy, "yyyy-MM-dd") <= Format(CDate(_DataDo), "yyyy-MM-dd 99:99:99") Then
                                JK_Progress.Label.Text = "Eksport dokumentu: " & id_row.Item(_Pole_NrDokumentu)
                                Application.DoEvents()
                                numer_wiersza += 1

                                swEtykieta.WriteLine("<tns:SprzedazWiersz>")
                                swEtykieta.WriteLine("<tns:LpSprzedazy>" & numer_wiersza & "</tns:LpSprzedazy>")
                                ' The cleaned NIP only decides between brak and a value; what gets
                                ' written is the raw column text, trimmed.
                                If _Pole_NIP.Trim <> "" And _Pole_NIP.Trim.ToUpper <> "brak".ToUpper Then
                                    swEtykieta.WriteLine("<tns:NrKontrahenta>" & IIf(JK_NIP_usun_znaki(id_row.Item(_Pole_NIP) & "").Trim = "", "brak", CStr(id_row.Item(_Pole_NIP) & "").Trim) & "</tns:NrKontrahenta>")
                                Else
                                    swEtykieta.WriteLine("<tns:NrKontrahenta>brak</tns:NrKontrahenta>")
                                End If
                                ' The buyer name joins Nazwa, Imie and Nazwisko with single
                                ' spaces, adding a space only after non-empty text. With Nazwa
                                ' unset, Imie "A" and Nazwisko "B", it is "A B".
                                Dim nabywcanazwa As String = ""
                                If _Pole_Nazwa.Trim <> "" Then nabywcanazwa = CStr(id_row.Item(_Pole_Nazwa) & "").Trim
                                If _Pole_Imie.Trim <> "" Then nabywcanazwa = nabywcanazwa & IIf(nabywcanazwa.Trim <> "", " ", "") & CStr(id_row.Item(_Pole_Imie) & "").Trim
                                If _Pole_Nazwisko.Trim <> "" Then nabywcanazwa = nabywcanazwa & IIf(nabywcanazwa.Trim <> "", " ", "") & CStr(id_row.Item(_Pole_Nazwisko) & "").Trim
                                ' Ampersands become spaces and "<" is escaped, so the XML stays
                                ' well-formed.
                                swEtykieta.WriteLine("<tns:NazwaKontrahenta>" & nabywcanazwa.Replace("\N", "").Replace("&", " ").Replace("<", "&lt;").Trim & "</tns:NazwaKontrahenta>")
                                ' The address joins Miasto, Adres1 and Adres2 in the same way.
                                Dim nabywcaadres As String = ""
                                If _Pole_Miasto.Trim <> "" Then nabywcaadres = CStr(id_row.Item(_Pole_Miasto) & "").Trim
                                If _Pole_Adres1.Trim <> "" Then nabywcaadres = nabywcaadres & IIf(nabywcaadres.Trim <> "", " ", "") & CStr(id_row.Item(_Pole_Adres1) & "").Trim
                                If _Pole_Adres2.Trim <> "" Then nabywcaadres = nabywcaadres & IIf(nabywcaadres.Trim <> "", " ", "") & CStr(id_row.Item(_Pole_Adres2) & "").Trim
                                swEtykieta.WriteLine("<tns:AdresKontrahenta>" & nabywcaadres.Replace("&", " ").Replace("<", "&lt;").Trim & "</tns:AdresKontrahenta>")
                                ' The document number keeps its ampersands, escaped as &amp;,
                                ' whereas the name and address turn them into spaces.
                                swEtykieta.WriteLine("<tns:DowodSprzedazy>" & CStr(id_row.Item(_Pole_NrDokumentu) & "").Replace("&", "&amp;").Replace("<", "&lt;") & "</tns:DowodSprzedazy>")
                                ' Both written dates come from the sale-date column.
                                swEtykieta.WriteLine("<tns:DataWystawienia>" & Format(data_sprzedazy, "yyyy-MM-dd") & "</tns:DataWystawienia>")
                                swEtykieta.WriteLine("<tns:DataSprzedazy>" & Format(data_sprzedazy, "yyyy-MM-dd") & "</tns:DataSprzedazy>")

                                ' Whole-number rate in percent that selects the K_ columns below.
                                Dim vat As Integer = 0

                                If _Pole_stVAT.Trim <> "" Then
                                    ' The rate column is read as a fraction and scaled by 100, so
                                    ' 0.23 gives 23 and 0.08 gives 8. Blank text gives 0, which
                                    ' lands in K_13.
                                    vat = CInt(CDbl(IIf(CStr(id_row.Item(_Pole_stVAT) & "").Replace(".", ",").Trim = "", 0, CStr(id_row.Item(_Pole_stVAT) & "").Replace(".", ","))) * 100)
                                Else

                                    ' Here netto is read from the VAT column and brutto from the
                                    ' net column, so the ratio below is VAT * 100 / net; 23.00 on
                                    ' 100.00 gives 23. Assigning the two-decimal result to the
                                    ' Integer rounds it to a whole number.
                                    Dim netto As Double = Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Vat), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero)
                                    Dim brutto As Double = Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Netto), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero)
                                    vat = Math.Round(netto * 100 / brutto, 2, MidpointRounding.AwayFromZero)

                                End If

                                ' A rate between the listed ones goes to the nearest of them, as a
                                ' rate derived from small rounded amounts is skewed: 0.01 VAT on
                                ' 0.10 net gives 10, written as 8%. Only a negative rate writes no
                                ' K_ element for the row.
                                Select Case vat

                                    ' A 0% row writes only the net amount, under K_13.
                                    Case 0 ' 0%
                                        swEtykieta.WriteLine("<tns:K_13>" & Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Netto), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & "</tns:K_13>")

                                    Case 1 To 6 ' 5%
                                        swEtykieta.WriteLine("<tns:K_15>" & Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Netto), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & "</tns:K_15>")
                                        swEtykieta.WriteLine("<tns:K_16>" & Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Vat), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & "</tns:K_16>")

                                    Case 7 To 15 ' 7% lub 8%
                                        swEtykieta.WriteLine("<tns:K_17>" & Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Netto), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & "</tns:K_17>")
                                        swEtykieta.WriteLine("<tns:K_18>" & Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Vat), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & "</tns:K_18>")

                                    Case Is >= 16 ' 22% lub 23%
                                        swEtykieta.WriteLine("<tns:K_19>" & Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Netto), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & "</tns:K_19>")
                                        swEtykieta.WriteLine("<tns:K_20>" & Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Vat), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & "</tns:K_20>")

                                End Select

                                ' Every written row adds its rounded VAT amount, whichever column
                                ' it went to, including rows under K_13 whose VAT value is not
                                ' itself written.
                                Suma_PodatekNalezny = Suma_PodatekNalezny + Math.Round(CDbl(JK_Null(id_row.Item(_Pole_Vat), 0).ToString.Replace(".", ",")), 2, MidpointRounding.AwayFromZero)

                                swEtykieta.WriteLine("</tns:SprzedazWiersz>")
                                swEtykieta.Flush()

                            End If

                        End If

                    End If

                End If

            Next

            ' With no rows written, the SprzedazCtrl block is omitted.
            If numer_wiersza > 0 Then

                swEtykieta.WriteLine("<tns:SprzedazCtrl>")
                swEtykieta.WriteLine("<tns:LiczbaWierszySprzedazy>" & numer_wiersza & "</tns:LiczbaWierszySprzedazy>")
                ' The running total is rounded to two decimals again, since adding doubles can
                ' leave a tiny fractional residue.
                swEtykieta.WriteLine("<tns:PodatekNalezny>" & Math.Round(Suma_PodatekNalezny, 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & "</tns:PodatekNalezny>")
                swEtykieta.WriteLine("</tns:SprzedazCtrl>")

            End If

            ' This path has no purchase section; the root closes right after the sales rows.
            swEtykieta.WriteLine("</tns:JPK>")
            swEtykieta.Flush()
            Finally
            ' Closes the file and restores the UI even on failure, as in the multi-rate writer.
            swEtykieta.Close()

            JK_Progres_Ukryj(JK_Progress)
            _Forma.Enabled = True
            End Try

            JK_Komunikat(_Tlo.Zielony, _Ikona.ICO_Informacja, "", "||Zakończono eksport dokumentów.||Dokumenty zapisano w " & JK_LastChar(FolderBrowserDialog1.SelectedPath, "\"), "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)

        End If

    End Sub

End Module
