' Reads a JPK_KR XML file into this structure: the header goes into Naglowek, the reporting entity
' into Podmiot1, and each ZOIS, DZIENNIK and KONTOZAPIS element becomes a new record passed to its
' AddNew method. The whole file is loaded into an XDocument first, and then each child of the root
' is dispatched by its upper-cased local name. Every 101 elements, progress is shown on the
' calling form's TSL_Status, the UI is pumped and memory is reduced. Failures never propagate: the
' result is "OK" or a Polish error message, and the two nested Try blocks separate load failures
' from decoding failures.
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports System.Linq
Imports System.Windows.Forms


Partial Public Class JK_Struktury

    Partial Public Structure JK_JPK_KR_Class
        ''' <summary>
        ''' The form is typed Object, so form.TSL_Status is resolved late at run time and the caller
        ''' must pass an object exposing it. Because this method belongs to a Structure, all writes
        ''' land on the instance it is called on, so calling it on a copy leaves the original
        ''' unchanged. Nothing here clears earlier content before reading.
        ''' </summary>
        Function Wczytaj_JPK_KR_old2(ByVal form As Object, ByVal sciezka_do_pliku_JPK_KR As String) As String
            Try
                ' licznik_tmp counts elements since the last progress update, kroki_liczba counts
                ' all processed elements, and wszystkich_krokow is the percentage denominator.
                Dim licznik_tmp As Integer = 0
                Dim kroki_liczba As Integer = 0
                Dim wszystkich_krokow As Integer = 0

                ' Loads the entire file into memory. A missing file or malformed XML throws here,
                ' so it reaches the outer catch and becomes "Błąd struktury XML".
                Dim Dok_Xml As XDocument = XDocument.Load(sciezka_do_pliku_JPK_KR)

                ' JK_Redukuj_Pamiec is called here, again at every progress update, and once after
                ' the loop.
                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()

                Try
                    ' An XML document has exactly one root element, so this loop runs once and the
                    ' counters are never reset between roots.
                    For Each ROOT_element In Dok_Xml.Elements
                        ' Only direct children of the root are counted. If there are none, the
                        ' inner loop does not run and the percentage division is never reached.
                        wszystkich_krokow = ROOT_element.Elements.Count
                        For Each MAH_element In ROOT_element.Elements

                            ' The local name is upper-cased to match the labels, so namespace
                            ' prefixes and letter case do not matter. Elements matching no Case
                            ' are silently skipped, though they still count toward progress.
                            Select Case MAH_element.Name.LocalName.ToUpper
                                ' Header values are copied as raw strings with no conversion. Any
                                ' repeated element overwrites the earlier value.
                                Case "NAGLOWEK"
                                    For Each NAGLOWEK_element In MAH_element.Elements

                                        Select Case NAGLOWEK_element.Name.LocalName.ToUpper
                                            Case "KODFORMULARZA"
                                                '    < KODFORMULARZA kodSystemowy = "JPK_SIM (1)" wersjaSchemy = "1-0E" > JPK_SIM </KODFORMULARZA>
                                                Naglowek.KodFormularza = NAGLOWEK_element.Attribute("kodSystemowy").Value

                                            Case "WARIANTFORMULARZA"
                                                Naglowek.WariantFormularza = NAGLOWEK_element.Value

                                            Case "CELZLOZENIA"
                                                Naglowek.CelZlozenia = NAGLOWEK_element.Value

                                            Case "DATAWYTWORZENIAJPK"
                                                Naglowek.DataWytworzeniaJPK = NAGLOWEK_element.Value

                                            Case "DATAOD"
                                                Naglowek.DataOd = NAGLOWEK_element.Value

                                            Case "DATADO"
                                                Naglowek.DataDo = NAGLOWEK_element.Value

                                            Case "DOMYSLNYKODWALUTY"
                                                Naglowek.DomyslnyKodWaluty = NAGLOWEK_element.Value

                                            Case "KODURZEDU"
                                                Naglowek.KodUrzedu = NAGLOWEK_element.Value
                                        End Select

                                    Next

                                ' Only the IDENTYFIKATORPODMIOTU and ADRESPODMIOTU groups are
                                ' read. Children of any other group are ignored.
                                Case "PODMIOT1"
                                    For Each PODMIOT1_element In MAH_element.Elements

                                        Select Case PODMIOT1_element.Name.LocalName.ToUpper
                                            Case "IDENTYFIKATORPODMIOTU"
                                                For Each IDENTYFIKATORPODMIOTU_element In PODMIOT1_element.Elements

                                                    Select Case IDENTYFIKATORPODMIOTU_element.Name.LocalName.ToUpper
                                                        Case "NIP"
                                                            Podmiot1.NIP = IDENTYFIKATORPODMIOTU_element.Value
                                                        Case "PELNANAZWA"
                                                            Podmiot1.PelnaNazwa = IDENTYFIKATORPODMIOTU_element.Value
                                                        Case "REGON"
                                                            Podmiot1.REGON = IDENTYFIKATORPODMIOTU_element.Value
                                                    End Select

                                                Next

                                            Case "ADRESPODMIOTU"
                                                For Each ADRESPODMIOTU_element In PODMIOT1_element.Elements

                                                    Select Case ADRESPODMIOTU_element.Name.LocalName.ToUpper
                                                        Case "KODKRAJU"
                                                            Podmiot1.KodKraju = ADRESPODMIOTU_element.Value
                                                        Case "WOJEWODZTWO"
                                                            Podmiot1.Wojewodztwo = ADRESPODMIOTU_element.Value
                                                        Case "POWIAT"
                                                            Podmiot1.Powiat = ADRESPODMIOTU_element.Value
                                                        Case "GMINA"
                                                            Podmiot1.Gmina = ADRESPODMIOTU_element.Value
                                                        Case "ULICA"
                                                            Podmiot1.Ulica = ADRESPODMIOTU_element.Value
                                                        Case "NRDOMU"
                                                            Podmiot1.NrDomu = ADRESPODMIOTU_element.Value
                                                        Case "NRLOKALU"
                                                            Podmiot1.NrLokalu = ADRESPODMIOTU_element.Value
                                                        Case "MIEJSCOWOSC"
                                                            Podmiot1.Miejscowosc = ADRESPODMIOTU_element.Value
                                                        Case "KODPOCZTOWY"
                                                            Podmiot1.KodPocztowy = ADRESPODMIOTU_element.Value
                                                        Case "POCZTA"
                                                            Podmiot1.Poczta = ADRESPODMIOTU_element.Value
                                                    End Select

                                                Next
                                        End Select

                                    Next

                                ' A fresh record is created for each ZOIS element, so any child
                                ' missing from the XML leaves that field at its default.
                                Case "ZOIS"
                                    Dim NowyZapisDoZOiS As JK_JPK_KR_Class.ZOiS_Class = New JK_JPK_KR_Class.ZOiS_Class()

                                    For Each ZOIS_element In MAH_element.Elements

                                        Select Case ZOIS_element.Name.LocalName.ToUpper
                                            Case "KODKONTA"
                                                NowyZapisDoZOiS.KodKonta = ZOIS_element.Value
                                            Case "OPISKONTA"
                                                NowyZapisDoZOiS.OpisKonta = ZOIS_element.Value
                                            Case "TYPKONTA"
                                                NowyZapisDoZOiS.TypKonta = ZOIS_element.Value
                                            Case "KODZESPOLU"
                                                ' A non-numeric code such as "abc" becomes 0, while
                                                ' "12" becomes 12. CInt rounds a fractional value
                                                ' and throws on values outside the Integer range,
                                                ' which ends the whole read through the inner catch.
                                                If Not IsNumeric(ZOIS_element.Value) Then
                                                    NowyZapisDoZOiS.KodZespolu = 0
                                                Else
                                                    NowyZapisDoZOiS.KodZespolu = CInt(ZOIS_element.Value)
                                                End If
                                            Case "OPISZESPOLU"
                                                NowyZapisDoZOiS.OpisZespolu = ZOIS_element.Value
                                            Case "KODKATEGORII"
                                                NowyZapisDoZOiS.KodKategorii = ZOIS_element.Value
                                            Case "OPISKATEGORII"
                                                NowyZapisDoZOiS.OpisKategorii = ZOIS_element.Value
                                            Case "KODPODKATEGORII"
                                                NowyZapisDoZOiS.KodPodkategorii = ZOIS_element.Value
                                            Case "OPISPODKATEGORII"
                                                NowyZapisDoZOiS.OpisPodkategorii = ZOIS_element.Value
                                            Case "BILANSOTWARCIAWINIEN"
                                                ' All amount fields go through JK_CDBL, not through
                                                ' CDbl or CInt.
                                                NowyZapisDoZOiS.BilansOtwarciaWinien = JK_CDBL(ZOIS_element.Value)
                                            Case "BILANSOTWARCIAMA"
                                                NowyZapisDoZOiS.BilansOtwarciaMa = JK_CDBL(ZOIS_element.Value)
                                            Case "OBROTYWINIEN"
                                                NowyZapisDoZOiS.ObrotyWinien = JK_CDBL(ZOIS_element.Value)
                                            Case "OBROTYMA"
                                                NowyZapisDoZOiS.ObrotyMa = JK_CDBL(ZOIS_element.Value)
                                            Case "OBROTYWINIENNARAST"
                                                NowyZapisDoZOiS.ObrotyWinienNarast = JK_CDBL(ZOIS_element.Value)
                                            Case "OBROTYMANARAST"
                                                NowyZapisDoZOiS.ObrotyMaNarast = JK_CDBL(ZOIS_element.Value)
                                            Case "SALDOWINIEN"
                                                NowyZapisDoZOiS.SaldoWinien = JK_CDBL(ZOIS_element.Value)
                                            Case "SALDOMA"
                                                NowyZapisDoZOiS.SaldoMa = JK_CDBL(ZOIS_element.Value)
                                            ' In the three record branches, any child name not
                                            ' listed reaches oo(). The NAGLOWEK and PODMIOT1
                                            ' branches have no Case Else.
                                            Case Else
                                                oo()
                                        End Select

                                    Next

                                    ' The record is added only after all its children are read. It
                                    ' is added even when the ZOIS element has no recognised
                                    ' children.
                                    ZOiSy_AddNew(NowyZapisDoZOiS)

                                ' One DZIENNIK element fills two records with mirrored fields. A
                                ' field added to one of them usually needs the same assignment in
                                ' the other.
                                Case "DZIENNIK"
                                    Dim NowyZapisDoDziennika As JK_JPK_KR_Class.Dziennik_Class = New JK_JPK_KR_Class.Dziennik_Class()
                                    Dim NowyZapisDoKontoZapisNag As JK_JPK_KR_Class.KontoZapisNag_Class = New JK_JPK_KR_Class.KontoZapisNag_Class()

                                    For Each DZIENNIK_element In MAH_element.Elements

                                        Select Case DZIENNIK_element.Name.LocalName.ToUpper
                                            Case "LPZAPISUDZIENNIKA"
                                                NowyZapisDoDziennika.LpZapisuDziennika = DZIENNIK_element.Value
                                                NowyZapisDoKontoZapisNag.LpZapisuDziennika = DZIENNIK_element.Value
                                            Case "NRZAPISUDZIENNIKA"
                                                NowyZapisDoDziennika.NrZapisuDziennika = DZIENNIK_element.Value
                                                NowyZapisDoDziennika.CRC_Nag = JK_CRC32_Module.JK_CRC32_Oddaj(DZIENNIK_element.Value, JK_CRC32_Module._Encoding_Enum._Default)
                                                NowyZapisDoKontoZapisNag.NrZapisuDziennika = DZIENNIK_element.Value
                                                NowyZapisDoKontoZapisNag.CRC = JK_CRC32_Module.JK_CRC32_Oddaj(DZIENNIK_element.Value, JK_CRC32_Module._Encoding_Enum._Default)
                                            Case "OPISDZIENNIKA"
                                                ' Mid(text, 1, 20) keeps at most the first 20
                                                ' characters. A 25-character description keeps its
                                                ' first 20, and shorter or empty text is unchanged.
                                                NowyZapisDoDziennika.OpisDziennika = Mid(DZIENNIK_element.Value, 1, 20)
                                                NowyZapisDoKontoZapisNag.OpisDziennika = Mid(DZIENNIK_element.Value, 1, 20)
                                            Case "NRDOWODUKSIEGOWEGO"
                                                NowyZapisDoDziennika.NrDowoduKsiegowego = DZIENNIK_element.Value
                                                NowyZapisDoKontoZapisNag.NrDowoduKsiegowego = DZIENNIK_element.Value
                                            Case "RODZAJDOWODU"
                                                NowyZapisDoDziennika.RodzajDowodu = DZIENNIK_element.Value
                                                NowyZapisDoKontoZapisNag.RodzajDowodu = DZIENNIK_element.Value
                                            Case "DATAOPERACJI"
                                                NowyZapisDoDziennika.DataOperacji = DZIENNIK_element.Value
                                                NowyZapisDoKontoZapisNag.DataOperacji = DZIENNIK_element.Value
                                            Case "DATADOWODU"
                                                NowyZapisDoDziennika.DataDowodu = DZIENNIK_element.Value
                                                NowyZapisDoKontoZapisNag.DataDowodu = DZIENNIK_element.Value
                                            Case "DATAKSIEGOWANIA"
                                                NowyZapisDoDziennika.DataKsiegowania = DZIENNIK_element.Value
                                                NowyZapisDoKontoZapisNag.DataKsiegowania = DZIENNIK_element.Value
                                            Case "KODOPERATORA"
                                                NowyZapisDoDziennika.KodOperatora = DZIENNIK_element.Value
                                                NowyZapisDoKontoZapisNag.KodOperatora = DZIENNIK_element.Value
                                            Case "OPISOPERACJI"
                                                NowyZapisDoDziennika.OpisOperacji = DZIENNIK_element.Value
                                                NowyZapisDoKontoZapisNag.OpisOperacji = DZIENNIK_element.Value
                                            Case "DZIENNIKKWOTAOPERACJI"
                                                ' The same text is converted twice, once for each
                                                ' record.
                                                NowyZapisDoDziennika.DziennikKwotaOperacji = JK_CDBL(DZIENNIK_element.Value)
                                                NowyZapisDoKontoZapisNag.DziennikKwotaOperacji = JK_CDBL(DZIENNIK_element.Value)
                                            Case Else
                                                oo()
                                        End Select

                                    Next

                                    ' Both records are added only after the loop, so each holds
                                    ' every field read from this element.
                                    Dzienniki_AddNew(NowyZapisDoDziennika)
                                    KontaZapisyNag_AddNew(NowyZapisDoKontoZapisNag)

                                Case "KONTOZAPIS"
                                    ' One record per KONTOZAPIS element, filled field by field
                                    ' like the ZOIS branch.
                                    Dim NowyZapisDoKontoZapisPoz As JK_JPK_KR_Class.KontoZapisPozycje_Class = New JK_JPK_KR_Class.KontoZapisPozycje_Class()

                                    For Each KONTOZAPIS_POZ_element In MAH_element.Elements

                                        Select Case KONTOZAPIS_POZ_element.Name.LocalName.ToUpper
                                            Case "LPZAPISU"
                                                NowyZapisDoKontoZapisPoz.LpZapisu = KONTOZAPIS_POZ_element.Value
                                            Case "NRZAPISU"
                                                NowyZapisDoKontoZapisPoz.NrZapisu = KONTOZAPIS_POZ_element.Value
                                                NowyZapisDoKontoZapisPoz.CRC_Nag = JK_CRC32_Module.JK_CRC32_Oddaj(KONTOZAPIS_POZ_element.Value, JK_CRC32_Module._Encoding_Enum._Default)
                                            Case "KODKONTAWINIEN"
                                                ' Replace is case-sensitive and removes every
                                                ' occurrence of "NULL" anywhere in the text. "NULL"
                                                ' becomes "", "401-NULL" becomes "401-", and
                                                ' lowercase "null" is kept.
                                                NowyZapisDoKontoZapisPoz.KodKontaWinien = KONTOZAPIS_POZ_element.Value.Replace("NULL", "")
                                            Case "KWOTAWINIEN"
                                                NowyZapisDoKontoZapisPoz.KwotaWinien = JK_CDBL(KONTOZAPIS_POZ_element.Value)
                                            Case "KWOTAWINIENWALUTA"
                                                NowyZapisDoKontoZapisPoz.KwotaWinienWaluta = JK_CDBL(KONTOZAPIS_POZ_element.Value)
                                            Case "KODWALUTYWINIEN"
                                                NowyZapisDoKontoZapisPoz.KodWalutyWinien = KONTOZAPIS_POZ_element.Value
                                            Case "OPISZAPISUWINIEN"
                                                NowyZapisDoKontoZapisPoz.OpisZapisuWinien = KONTOZAPIS_POZ_element.Value
                                            Case "KODKONTAMA"
                                                ' Same "NULL" stripping as the debit account code.
                                                NowyZapisDoKontoZapisPoz.KodKontaMa = KONTOZAPIS_POZ_element.Value.Replace("NULL", "")
                                            Case "KWOTAMA"
                                                NowyZapisDoKontoZapisPoz.KwotaMa = JK_CDBL(KONTOZAPIS_POZ_element.Value)
                                            Case "KWOTAMAWALUTA"
                                                NowyZapisDoKontoZapisPoz.KwotaMaWaluta = JK_CDBL(KONTOZAPIS_POZ_element.Value)
                                            Case "KODWALUTYMA"
                                                NowyZapisDoKontoZapisPoz.KodWalutyMa = KONTOZAPIS_POZ_element.Value
                                            Case "OPISZAPISUMA"
                                                NowyZapisDoKontoZapisPoz.OpisZapisuMa = KONTOZAPIS_POZ_element.Value
                                            Case Else
                                                oo()
                                        End Select

                                    Next

                                    ' Added even if the element had no recognised children.
                                    KontoZapisPozycje_AddNew(NowyZapisDoKontoZapisPoz)
                            End Select

                            ' Every root child advances the counters, including names that matched
                            ' no Case, so the percentage tracks elements visited rather than
                            ' records stored.
                            licznik_tmp += 1
                            kroki_liczba += 1

                            ' The test is greater than 100 and the counter resets to 0, so an
                            ' update happens on every 101st element.
                            If licznik_tmp > 100 Then
                                ' The division produces a Double and CInt rounds it. For example,
                                ' 303 of 1000 elements gives 30.3, shown as 30%. If form has no
                                ' TSL_Status member, the late-bound call throws into the inner
                                ' catch.
                                form.TSL_Status.Text = "Wczytywanie danych (krok 3 " & CInt(kroki_liczba * 100 / wszystkich_krokow) & "%)..."
                                ' DoEvents lets the window repaint during a long read. It also
                                ' dispatches other pending UI events, which can run code while
                                ' parsing is still in progress.
                                Application.DoEvents()
                                licznik_tmp = 0
                                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                            End If

                        Next
                    Next

                    ' After the loop the label is not set to 100%; only memory reduction and one
                    ' final DoEvents run before success is reported.
                    JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                    Application.DoEvents()

                    ' Callers detect success by comparing the result to the exact string "OK".
                    Return "OK"

                Catch ex2 As Exception

                    ' Only the message is used, and the exception is swallowed rather than
                    ' rethrown. Records already passed to the AddNew methods before the failure
                    ' are not removed here.
                    Dim ex As Exception = ex2

                    ' This message covers errors during traversal, such as a missing attribute, a
                    ' CInt overflow or a failed late-bound call.
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message

                End Try

            Catch ex1 As Exception

                ' This message covers failures outside the inner Try, mainly XDocument.Load and
                ' the first memory reduction call.
                Return "Błąd struktury XML => " & ex1.Message

            End Try
        End Function
    End Structure

End Class
