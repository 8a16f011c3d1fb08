' Reads a JPK PkPiR v03 XML document into this structure and manages the SQL table
' dbo.JK_JPK_PkPiR_v01_Wiersze. Wczytaj_JPK_PkPiR_v03 walks the children of the root element and
' matches their names, case-insensitively, against prefixes the caller passes in. It fills the
' Naglowek and Podmiot1 fields directly. It turns each PKPIRSpis and PKPIRWiersz element into a
' new object and hands it to PKPIR_Spis_v03_AddNew or PKPIRWiersze_v03_AddNew. One counter, shared
' by all sections, yields to the Windows Forms message loop during long reads.
' Tabele_Przygotuj_v01 first empties the table, then creates it if missing and adds or changes
' columns K_1 to K_16 in order, stopping at the first failure; Tabele_Wyczysc_v01 and
' Tabele_Usun_v01 empty or drop the same table.
Imports System.Runtime.CompilerServices.RuntimeHelpers
Imports System.Security.Cryptography
Imports System.Xml

Imports FenmeRia.JK_Struktury.JK_JPK_VAT_Class.KodUrzedu_Class
Imports FenmeRia.JK_Struktury.JK_JPK_VAT_Class.FormularzDekl_Class
Imports FenmeRia.JK_Struktury.JK_JPK_VAT_Class.Podmiot1_Class
Imports FenmeRia.JK_Struktury.JK_JPK_VAT_Class.ZakupWiersz_v2_Class
Imports FenmeRia.JK_Struktury.JK_JPK_VAT_Class.SprzedazWiersz_v2_Class
Imports FenmeRia.JK_Struktury.JK_JPK_VAT_Class.SprzedazCtrl_v2_Class
Imports FenmeRia.JK_Struktury.JK_JPK_VAT_Class.ZakupCtrl_v2_Class
Imports FenmeRia.JK_Struktury.JK_JPK_VAT_Class.VATZD_v2_Class

Partial Public Class JK_Struktury


#Region "Struktury"

    Partial Public Structure JK_JPK_PkPiR_Class


        ''' <summary>
        ''' Reports its outcome as a string instead of throwing: "OK v03" on success, one prefix
        ''' when the text is not parseable XML and another when a value fails to decode. Names are
        ''' compared with the prefix glued on as given, so the caller must pass the prefix exactly
        ''' as written in the document, colon included. For example, "tns:" builds "TNS:NAGLOWEK",
        ''' while an empty prefix matches only unprefixed names.
        ''' </summary>
        Public Function Wczytaj_JPK_PkPiR_v03(
                                         ByVal dok_JPK_PkPiR As String,
                                         ByVal przedrostek_tns As String,
                                         ByVal przedrostek_etd As String) As String

            ' This outer handler catches only failures that escape the inner Try, chiefly a
            ' LoadXml parse error, and reports them as a structure error.
            Try

                ' The counter is not reset between sections, so the DoEvents pacing counts child
                ' elements across the whole document, not per section.
                Dim licz As Integer = 0

                Dim xmlDoc As New System.Xml.XmlDocument
                ' With no resolver, external resources such as DTDs or external entities
                ' referenced by the document are not fetched while loading.
                xmlDoc.XmlResolver = Nothing
                ' An attribute written as typ=''G'', with two apostrophes on each side, is not
                ' well-formed XML. Rewriting it to typ="G" lets LoadXml accept it. Only this exact
                ' spelling is rewritten.
                dok_JPK_PkPiR = dok_JPK_PkPiR.Replace("typ=''G''", "typ=""G""")
                ' A parse failure here throws before the inner Try is entered, so it produces the
                ' "Błąd struktury XML" message.
                xmlDoc.LoadXml(dok_JPK_PkPiR)

                ' Any conversion or cast failure below ends the whole read with the decoding
                ' message. Objects already passed to an AddNew method before the failure are not
                ' taken back here.
                Try

                    ' Enumerating the XmlDocument yields its top-level nodes, such as the XML
                    ' declaration, comments and the root. The type check lets only the root
                    ' element be descended into.
                    For Each ctnode As Object In xmlDoc

                        If (TypeOf ctnode Is System.Xml.XmlElement) Then

                            ' Every child of the root is read as an XmlNode. A comment or other
                            ' non-element child matches none of the names below and is skipped.
                            For Each node_maingt As XmlNode In ctnode

                                ' The section tests are separate Ifs, but each compares against a
                                ' different name, so at most one of them matches a given node.
                                If node_maingt.Name.ToUpper = (przedrostek_tns & "Naglowek").ToUpper Then

                                    ' The loop variable is typed XmlElement, so every child of
                                    ' Naglowek must be an element. A comment or text node here
                                    ' fails the cast and ends the read with the decoding message.
                                    For Each nodehead As XmlElement In node_maingt
                                        Select Case nodehead.Name.ToUpper

                                            Case (przedrostek_tns & "KodFormularza").ToUpper
                                                ' The form code comes from the kodSystemowy
                                                ' attribute, not from the element text. If the
                                                ' attribute is absent, GetNamedItem returns Nothing
                                                ' and reading InnerText throws, ending the read.
                                                Naglowek.KodFormularza = nodehead.Attributes.GetNamedItem("kodSystemowy").InnerText

                                            Case (przedrostek_tns & "WariantFormularza").ToUpper
                                                Naglowek.WariantFormularza = nodehead.InnerText.Trim

                                            Case (przedrostek_tns & "CelZlozenia").ToUpper
                                                Naglowek.CelZlozenia = nodehead.InnerText.Trim

                                            Case (przedrostek_tns & "DataWytworzeniaJPK").ToUpper
                                                ' CDate parses with the current culture's rules.
                                                ' Text it cannot read throws and ends the whole
                                                ' read. DataOd and DataDo below behave the same way.
                                                Naglowek.DataWytworzeniaJPK = CDate(nodehead.InnerText.Trim)

                                            Case (przedrostek_tns & "DataOd").ToUpper
                                                Naglowek.DataOd = CDate(nodehead.InnerText.Trim)

                                            Case (przedrostek_tns & "DataDo").ToUpper
                                                Naglowek.DataDo = CDate(nodehead.InnerText.Trim)

                                            Case (przedrostek_tns & "DomyslnyKodWaluty").ToUpper
                                                Naglowek.DomyslnyKodWaluty = nodehead.InnerText.Trim

                                            Case (przedrostek_tns & "KodUrzedu").ToUpper
                                                Naglowek.KodUrzedu = nodehead.InnerText.Trim

                                        End Select

                                        ' The counter rises once per child element. When it first
                                        ' exceeds 500, on the 501st child, DoEvents runs and the
                                        ' count restarts from zero, so the UI is serviced about
                                        ' every 501 elements.
                                        licz = licz + 1
                                        If licz > 500 Then
                                            ' DoEvents lets the form repaint and handle input
                                            ' during a long import. It also means other event
                                            ' handlers can run while this read is still in
                                            ' progress.
                                            System.Windows.Forms.Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next

                                End If

                                If node_maingt.Name.ToUpper = (przedrostek_tns & "Podmiot1").ToUpper Then

                                    For Each nodehead As XmlElement In node_maingt
                                        Select Case nodehead.Name.ToUpper

                                            ' The identifier's own children are matched with the
                                            ' etd prefix, not the tns prefix used for the
                                            ' surrounding elements.
                                            Case (przedrostek_tns & "IdentyfikatorPodmiotu").ToUpper
                                                For Each nodehead1 As XmlElement In nodehead
                                                    Select Case nodehead1.Name.ToUpper
                                                        Case (przedrostek_etd & "NIP").ToUpper
                                                            Podmiot1.NIP = nodehead1.InnerText.Trim

                                                        Case (przedrostek_etd & "PelnaNazwa").ToUpper
                                                            Podmiot1.PelnaNazwa = nodehead1.InnerText.Trim

                                                        Case (przedrostek_etd & "REGON").ToUpper
                                                            Podmiot1.REGON = nodehead1.InnerText.Trim

                                                    End Select

                                                Next

                                            Case (przedrostek_tns & "AdresPodmiotu").ToUpper

                                        End Select

                                        licz = licz + 1
                                        If licz > 500 Then
                                            System.Windows.Forms.Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next

                                End If

                                If node_maingt.Name.ToUpper = (przedrostek_tns & "PKPIRSpis").ToUpper Then
                                    ' A fresh object is made for each PKPIRSpis element, so each
                                    ' one becomes its own entry. A child missing from the element
                                    ' leaves that property at its default value.
                                    Dim P1 As New PKPIR_Spis_v03_Class
                                    For Each nodehead As XmlElement In node_maingt
                                        Select Case nodehead.Name.ToUpper

                                            Case (przedrostek_tns & "P_5A").ToUpper
                                                P1.P_5A_Data = CDate(nodehead.InnerText.Trim)

                                            Case (przedrostek_tns & "P_5B").ToUpper
                                                ' CDbl follows the current culture. Turning the dot
                                                ' into a comma assumes a culture whose decimal
                                                ' separator is a comma: "1234.56" becomes "1234,56"
                                                ' and is read as 1234.56. Every amount below is
                                                ' converted the same way.
                                                P1.P_5B_Kwota = CDbl(nodehead.InnerText.Trim.Replace(".", ","))

                                        End Select

                                        licz = licz + 1
                                        If licz > 500 Then
                                            System.Windows.Forms.Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next
                                    PKPIR_Spis_v03_AddNew(P1)
                                End If

                                If node_maingt.Name.ToUpper = (przedrostek_tns & "PKPIRWiersz").ToUpper Then
                                    ' One row object per PKPIRWiersz element. Its fields are
                                    ' filled from the children in whatever order they appear, and
                                    ' a child that is absent leaves its field unset.
                                    Dim P1 As New PKPIRWiersz_v03
                                    For Each nodehead As XmlElement In node_maingt
                                        Select Case nodehead.Name.ToUpper

                                            Case (przedrostek_tns & "K_1").ToUpper
                                                ' CInt throws on text that is not numeric, which
                                                ' ends the whole read with the decoding message.
                                                P1.K_1_Lp = CInt(nodehead.InnerText.Trim)
                                            Case (przedrostek_tns & "K_2").ToUpper
                                                P1.K_2_Data = CDate(nodehead.InnerText.Trim)
                                            Case (przedrostek_tns & "K_3A").ToUpper
                                                P1.K_3A_NrDowoduKsiegowego = nodehead.InnerText.Trim
                                            Case (przedrostek_tns & "K_3B").ToUpper
                                                P1.K_3B_NrKSeF = nodehead.InnerText.Trim
                                            Case (przedrostek_tns & "K_4A").ToUpper
                                                P1.K_4A_KodKraju = nodehead.InnerText.Trim
                                            Case (przedrostek_tns & "K_4B").ToUpper
                                                P1.K_4B_NIP = nodehead.InnerText.Trim
                                            Case (przedrostek_tns & "K_5A").ToUpper
                                                P1.K_5A_Knt_Nazwa = nodehead.InnerText.Trim
                                            Case (przedrostek_tns & "K_5B").ToUpper
                                                P1.K_5B_Knt_Adres = nodehead.InnerText.Trim
                                            Case (przedrostek_tns & "K_6").ToUpper
                                                P1.K_6_Opis = nodehead.InnerText.Trim

                                                'Przychody
                                            Case (przedrostek_tns & "K_7").ToUpper
                                                P1.K_7_Przychod_Towary_Uslugi = CDbl(nodehead.InnerText.Trim.Replace(".", ","))
                                            Case (przedrostek_tns & "K_8").ToUpper
                                                P1.K_8_Przychod_Pozostle = CDbl(nodehead.InnerText.Trim.Replace(".", ","))

                                                'Wydatki
                                            Case (przedrostek_tns & "K_10").ToUpper
                                                P1.K_10_Zakup_Towarow = CDbl(nodehead.InnerText.Trim.Replace(".", ","))
                                            Case (przedrostek_tns & "K_11").ToUpper
                                                P1.K_11_Zakup_Uboczne = CDbl(nodehead.InnerText.Trim.Replace(".", ","))
                                            Case (przedrostek_tns & "K_12").ToUpper
                                                P1.K_12_Wynagrodzenia = CDbl(nodehead.InnerText.Trim.Replace(".", ","))
                                            Case (przedrostek_tns & "K_13").ToUpper
                                                P1.K_13_Koszty_Pozostale = CDbl(nodehead.InnerText.Trim.Replace(".", ","))
                                            Case (przedrostek_tns & "K_15").ToUpper
                                                P1.K_15_Wydatki_Inne = CDbl(nodehead.InnerText.Trim.Replace(".", ","))
                                            Case (przedrostek_tns & "K_16A").ToUpper
                                                P1.K_16A_Koszty_Badawcze_Opis = nodehead.InnerText.Trim
                                            Case (przedrostek_tns & "K_16B").ToUpper
                                                P1.K_16B_Koszty_Badawcze_Kwota = CDbl(nodehead.InnerText.Trim.Replace(".", ","))
                                            Case (przedrostek_tns & "K_17").ToUpper
                                                P1.K_17_Uwagi = nodehead.InnerText.Trim

                                            ' Every child name not listed above reaches this
                                            ' branch, including K_9 and K_14, which have no case
                                            ' of their own.
                                            Case Else
                                                oo()

                                        End Select

                                        licz = licz + 1
                                        If licz > 500 Then
                                            System.Windows.Forms.Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next

                                    ' The row is added only after all of its children have been
                                    ' read. If any child fails to convert, this line is never
                                    ' reached for that row.
                                    PKPIRWiersze_v03_AddNew(P1)

                                End If

                            Next

                        End If
                    Next

                    ' One final yield processes any UI messages still queued before the success
                    ' result is returned.
                    System.Windows.Forms.Application.DoEvents()

                    Return "OK v03"

                Catch ex As Exception
                    ' The exception text is appended to the message so the caller can see which
                    ' value or node failed.
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message
                End Try

            Catch ex As Exception
                ' Reached mainly when LoadXml rejects the text.
                Return "Błąd struktury XML => " & ex.Message
            End Try

        End Function


        'Tabele - procedury
        '---------------------------------------------------------------------------

        'Przygotuj
        Public Sub Tabele_Przygotuj_v01()

            ' Any exception, including one from extracting the database name, is passed to JK_Stop
            ' with this procedure's name. The caller gets no result value back.
            Try

                Dim Nazwa_Bazy As String = ""

                ' Takes the connection string from "Initial Catalog=" to its end, removes the key,
                ' then keeps the text before the next semicolon. Example: "Data Source=s;Initial
                ' Catalog=Ksiega;Integrated Security=True" becomes "Ksiega;Integrated
                ' Security=True" and then "Ksiega". If the key is absent, InStr returns 0 and Mid
                ' throws for a start of 0, which lands in the Catch.
                Nazwa_Bazy = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                Nazwa_Bazy = Nazwa_Bazy.Split(";")(0)

                ' Existing rows are deleted before the structure is checked, so every run of this
                ' procedure leaves the table empty.
                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v01_Wiersze", False) = True Then
                    Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v01_Wiersze", False, 0)
                End If

                ' Creates the table with key column ID when it is missing. If creating it fails,
                ' no column step runs.
                If Tabela_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "ID") = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then Exit Sub

                '------------

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_1",
                    "[int]",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    ' Each column step uses the same pattern. A failure exits at once, so the
                    ' columns after it are left unchecked.
                    Exit Sub
                End If

                ' The column layout is K_1 int, K_2 date, K_3 to K_6 nvarchar(max), K_7 to K_15
                ' decimal(18,4) and K_16 nvarchar(max).
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_2",
                    "[date]",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If


                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_3",
                    "[nvarchar](max)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_4",
                    "[nvarchar](max)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_5",
                    "[nvarchar](max)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_6",
                    "[nvarchar](max)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                ' decimal(18,4) keeps four digits after the point and up to fourteen before it.
                ' The same type is used for K_7 through K_15.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_7",
                    "[decimal](18,4)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_8",
                    "[decimal](18,4)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_9",
                    "[decimal](18,4)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_10",
                    "[decimal](18,4)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_11",
                    "[decimal](18,4)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_12",
                    "[decimal](18,4)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_13",
                    "[decimal](18,4)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_14",
                    "[decimal](18,4)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_15",
                    "[decimal](18,4)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                ' This is the last column step. Reaching its end means the table and all sixteen
                ' columns were handled without a reported failure.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(
                    "dbo",
                    Nazwa_Bazy,
                    "JK_JPK_PkPiR_v01_Wiersze",
                    "K_16",
                    "[nvarchar](max)",
                    True,
                    "''") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

            Catch ex As Exception
                ' The only reaction to a failure is JK_Stop with this procedure's name. Steps
                ' already completed before the exception are not undone.
                JK_Stop("Tabele_Przygotuj_v01")
            End Try

        End Sub

        'Usun
        Public Sub Tabele_Usun_v01()

            ' The table is dropped only if it exists, so a second call does nothing. Its structure
            ' and rows are both removed.
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v01_Wiersze", False) Then
                Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_PkPiR_v01_Wiersze", False, 0)
            End If

        End Sub

        'Wyczysc
        Public Sub Tabele_Wyczysc_v01()

            ' Deletes every row but keeps the table and its columns. This is the same step
            ' Tabele_Przygotuj_v01 runs first, without the structure checks.
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v01_Wiersze", False) = True Then
                Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v01_Wiersze", False, 0)
            End If

        End Sub

        '---------------------------------------------------------------------------


    End Structure


#End Region





End Class
