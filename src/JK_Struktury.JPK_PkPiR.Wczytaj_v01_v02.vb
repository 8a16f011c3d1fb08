' Parses JPK PKPiR XML text in one of two layouts into the structure's header, taxpayer and row
' data. Each loader fixes one known quoting pattern and loads the text into an XmlDocument. It
' then walks the direct children of the root element and dispatches on their qualified names,
' which are built by joining the caller's prefixes to fixed local names and compared in upper
' case. Header and taxpayer values go into the Naglowek and Podmiot1 fields, and each row element
' becomes a new object passed to an AddNew method. A shared counter calls Application.DoEvents
' during long loops, and every outcome is reported as a status string rather than an exception.
Imports FenmeRia.JK_Struktury
Imports System.Xml
Imports System.Windows.Forms

Partial Public Class JK_Struktury

    Partial Structure JK_JPK_PkPiR_Class

        ''' <summary>
        ''' Filled in place by the loaders and never cleared first. A field whose element is absent
        ''' keeps whatever an earlier call or assignment left in it, and a repeated element
        ''' overwrites the earlier value. Because the containing type is a Structure, the loaders
        ''' write into the variable they are called on, not into copies of it.
        ''' </summary>
        Public Naglowek As Naglowek_Class
        ''' <summary>
        ''' Receives NIP, PelnaNazwa and REGON from the IdentyfikatorPodmiotu block, with the same
        ''' overwrite and no-reset behaviour as Naglowek.
        ''' </summary>
        Public Podmiot1 As Podmiot1_Class

        ''' <summary>
        ''' Reads the first layout, taking row columns K_1 to K_8, K_10 to K_13, K_15 and K_16.
        ''' przedrostek_tns prefixes section and column names, and przedrostek_etd prefixes the
        ''' taxpayer identity names. Each must be the literal prefix text used in the document,
        ''' colon included: "tns:" makes "tns:Naglowek" upper-case to "TNS:NAGLOWEK" and match.
        ''' Matching uses the qualified name, not the namespace URI, so a document with other
        ''' prefixes matches nothing and still returns "OK v01" with no data read.
        ''' </summary>
        Public Function Wczytaj_JPK_PkPiR_v01(ByVal dok_JPK_PkPiR As String, ByVal przedrostek_tns As String, ByVal przedrostek_etd As String) As String
            Try
                ' Counts processed child elements across all sections and is not reset between
                ' them. Once it passes 500, on the 501st element, the loop yields to the message
                ' pump and the count starts again from zero.
                Dim licz As Integer = 0
                Dim dok As XmlDocument = New XmlDocument()
                ' Turns typ=''G'', an attribute wrapped in doubled single quotes, into typ="G".
                ' Left unchanged, the parser would read '' as an empty value followed by stray
                ' text, and LoadXml would throw.
                dok_JPK_PkPiR = dok_JPK_PkPiR.Replace("typ=''G''", "typ=""G""")
                ' A parse failure here escapes to the outer Catch, so malformed text yields the
                ' "Błąd struktury XML" message rather than the decoding one.
                dok.LoadXml(dok_JPK_PkPiR)
                Try
                    ' Enumerates the document's own child nodes, such as a declaration, comments
                    ' and the root element; only the root, being an XmlElement, is descended into.
                    For Each nod As Object In dok
                        If TypeOf nod Is XmlElement Then
                            ' Each child of the root is read as an XmlNode. A comment or text node
                            ' directly under the root matches none of the names below and is
                            ' skipped.
                            For Each kon As XmlNode In nod
                                ' The three section tests are separate If blocks, but the names
                                ' differ, so a child matches at most one of them. Elements nested
                                ' deeper than one level under the root are never examined.
                                If kon.Name.ToUpper = (przedrostek_tns & "Naglowek").ToUpper Then
                                    ' Each child is cast to XmlElement, so a comment or processing
                                    ' instruction inside a section raises InvalidCastException.
                                    ' That ends the load with the decoding error message.
                                    For Each det As XmlElement In kon
                                        Select Case det.Name.ToUpper
                                            Case (przedrostek_tns & "KodFormularza").ToUpper
                                                ' The form code comes from the kodSystemowy
                                                ' attribute, not from the element text. If the
                                                ' attribute is missing, GetNamedItem returns Nothing
                                                ' and reading InnerText throws, ending the whole
                                                ' load with the decoding error.
                                                Naglowek.KodFormularza = det.Attributes.GetNamedItem("kodSystemowy").InnerText
                                            Case (przedrostek_tns & "WariantFormularza").ToUpper
                                                Naglowek.WariantFormularza = det.InnerText.Trim()
                                            Case (przedrostek_tns & "CelZlozenia").ToUpper
                                                Naglowek.CelZlozenia = det.InnerText.Trim()
                                            Case (przedrostek_tns & "DataWytworzeniaJPK").ToUpper
                                                Naglowek.DataWytworzeniaJPK = det.InnerText.Trim()
                                            Case (przedrostek_tns & "DataOd").ToUpper
                                                Naglowek.DataOd = det.InnerText.Trim()
                                            Case (przedrostek_tns & "DataDo").ToUpper
                                                Naglowek.DataDo = det.InnerText.Trim()
                                            Case (przedrostek_tns & "DomyslnyKodWaluty").ToUpper
                                                Naglowek.DomyslnyKodWaluty = det.InnerText.Trim()
                                            Case (przedrostek_tns & "KodUrzedu").ToUpper
                                                Naglowek.KodUrzedu = det.InnerText.Trim()
                                        End Select
                                        licz += 1
                                        ' Worked example: a file whose sections hold 1,200 child
                                        ' elements in total yields after the 501st and the
                                        ' 1,002nd, so the window keeps repainting during long
                                        ' imports.
                                        If licz > 500 Then
                                            Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next
                                End If
                                If kon.Name.ToUpper = (przedrostek_tns & "Podmiot1").ToUpper Then
                                    For Each det As XmlElement In kon
                                        Select Case det.Name.ToUpper
                                            Case (przedrostek_tns & "IdentyfikatorPodmiotu").ToUpper
                                                ' Only the direct children of IdentyfikatorPodmiotu
                                                ' are read. Their names use przedrostek_etd rather
                                                ' than przedrostek_tns, so the two prefix arguments
                                                ' must be passed in the right order.
                                                For Each det_sub As XmlElement In det
                                                    Select Case det_sub.Name.ToUpper
                                                        Case (przedrostek_etd & "NIP").ToUpper
                                                            Podmiot1.NIP = det_sub.InnerText.Trim()
                                                        Case (przedrostek_etd & "PelnaNazwa").ToUpper
                                                            Podmiot1.PelnaNazwa = det_sub.InnerText.Trim()
                                                        Case (przedrostek_etd & "REGON").ToUpper
                                                            Podmiot1.REGON = det_sub.InnerText.Trim()
                                                    End Select
                                                Next
                                            ' AdresPodmiotu is matched but has no body, so the
                                            ' address block is recognised and none of its values
                                            ' are stored; it still advances licz below.
                                            Case (przedrostek_tns & "AdresPodmiotu").ToUpper
                                        End Select
                                        licz += 1
                                        If licz > 500 Then
                                            Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next
                                End If
                                If kon.Name.ToUpper = (przedrostek_tns & "PKPIRWiersz").ToUpper Then
                                    ' A fresh row object is made for each PKPIRWiersz element, so
                                    ' values never carry from one row into the next. Columns
                                    ' absent from the element keep the new object's defaults.
                                    Dim wiersz As New PKPIRWiersz_v01_Class
                                    For Each det As XmlElement In kon
                                        Select Case det.Name.ToUpper
                                            Case (przedrostek_tns & "K_1").ToUpper
                                                wiersz.K_1_Lp = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_2").ToUpper
                                                wiersz.K_2_Data = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_3").ToUpper
                                                wiersz.K_3_NrDowoduKsiegowego = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_4").ToUpper
                                                wiersz.K_4_Knt_Nazwa = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_5").ToUpper
                                                wiersz.K_5_Knt_Adres = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_6").ToUpper
                                                wiersz.K_6_Opis = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_7").ToUpper
                                                ' Amount columns have every dot replaced by a comma,
                                                ' so "1234.56" is stored as "1234,56". Text columns
                                                ' such as K_6 are stored trimmed but otherwise
                                                ' unchanged.
                                                wiersz.K_7_Przychod_Towary_Uslugi = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_8").ToUpper
                                                wiersz.K_8_Przychod_Pozostle = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_10").ToUpper
                                                wiersz.K_10_Zakup_Towarow = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_11").ToUpper
                                                wiersz.K_11_Zakup_Uboczne = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_12").ToUpper
                                                wiersz.K_12_Wynagrodzenia = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_13").ToUpper
                                                wiersz.K_13_Koszty_Pozostale = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_15").ToUpper
                                                wiersz.K_15_Wydatki_Inne = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_16").ToUpper
                                                wiersz.K_16_Uwagi = det.InnerText.Trim()
                                            ' Any other child name in a row, including K_9, K_14
                                            ' or a misspelt column, falls through to oo; the row
                                            ' is still added afterwards.
                                            Case Else
                                                oo()
                                        End Select
                                        licz += 1
                                        If licz > 500 Then
                                            Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next
                                    ' Called once per PKPIRWiersz element, after all its children
                                    ' are read, even if none of its columns matched.
                                    PKPIRWiersze_v01_AddNew(wiersz)
                                End If
                            Next
                        End If
                    Next
                    ' A last yield after the walk, so pending UI messages are handled before the
                    ' caller sees the result.
                    Application.DoEvents()
                    ' Callers tell success from failure by this exact string; every other return
                    ' starts with an error text followed by the exception message.
                    Return "OK v01"
                Catch ex As Exception
                    ' Catches failures while walking the parsed tree, such as a failed cast, a
                    ' missing kodSystemowy attribute or an exception from an AddNew call. Rows
                    ' added before the failure stay added, and header fields already set keep
                    ' their values.
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message
                End Try
            Catch ex As Exception
                ' Reached when LoadXml rejects the text, or when dok_JPK_PkPiR is Nothing, because
                ' Replace is called on it first. Errors raised during the walk are handled by the
                ' inner Catch instead.
                Return "Błąd struktury XML => " & ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Reads the second layout: the same header and taxpayer handling as Wczytaj_JPK_PkPiR_v01,
        ''' plus PKPIRSpis entries and rows whose last columns are K_16A, K_16B and K_17 instead of
        ''' K_16. The prefix rules are the same, and success returns "OK v02", so the caller can
        ''' tell which reader ran.
        ''' </summary>
        Public Function Wczytaj_JPK_PkPiR_v02(ByVal dok_JPK_PkPiR As String, ByVal przedrostek_tns As String, ByVal przedrostek_etd As String) As String
            Try
                Dim licz As Integer = 0
                Dim dok As XmlDocument = New XmlDocument()
                dok_JPK_PkPiR = dok_JPK_PkPiR.Replace("typ=''G''", "typ=""G""")
                dok.LoadXml(dok_JPK_PkPiR)
                Try
                    ' Header and taxpayer handling below duplicates the first reader line for
                    ' line; a change made in one method is not picked up by the other.
                    For Each nod As Object In dok
                        If TypeOf nod Is XmlElement Then
                            For Each kon As XmlNode In nod
                                If kon.Name.ToUpper = (przedrostek_tns & "Naglowek").ToUpper Then
                                    For Each det As XmlElement In kon
                                        Select Case det.Name.ToUpper
                                            Case (przedrostek_tns & "KodFormularza").ToUpper
                                                Naglowek.KodFormularza = det.Attributes.GetNamedItem("kodSystemowy").InnerText
                                            Case (przedrostek_tns & "WariantFormularza").ToUpper
                                                Naglowek.WariantFormularza = det.InnerText.Trim()
                                            Case (przedrostek_tns & "CelZlozenia").ToUpper
                                                Naglowek.CelZlozenia = det.InnerText.Trim()
                                            Case (przedrostek_tns & "DataWytworzeniaJPK").ToUpper
                                                Naglowek.DataWytworzeniaJPK = det.InnerText.Trim()
                                            Case (przedrostek_tns & "DataOd").ToUpper
                                                Naglowek.DataOd = det.InnerText.Trim()
                                            Case (przedrostek_tns & "DataDo").ToUpper
                                                Naglowek.DataDo = det.InnerText.Trim()
                                            Case (przedrostek_tns & "DomyslnyKodWaluty").ToUpper
                                                Naglowek.DomyslnyKodWaluty = det.InnerText.Trim()
                                            Case (przedrostek_tns & "KodUrzedu").ToUpper
                                                Naglowek.KodUrzedu = det.InnerText.Trim()
                                        End Select
                                        licz += 1
                                        If licz > 500 Then
                                            Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next
                                End If
                                If kon.Name.ToUpper = (przedrostek_tns & "Podmiot1").ToUpper Then
                                    For Each det As XmlElement In kon
                                        Select Case det.Name.ToUpper
                                            Case (przedrostek_tns & "IdentyfikatorPodmiotu").ToUpper
                                                For Each det_sub As XmlElement In det
                                                    Select Case det_sub.Name.ToUpper
                                                        Case (przedrostek_etd & "NIP").ToUpper
                                                            Podmiot1.NIP = det_sub.InnerText.Trim()
                                                        Case (przedrostek_etd & "PelnaNazwa").ToUpper
                                                            Podmiot1.PelnaNazwa = det_sub.InnerText.Trim()
                                                        Case (przedrostek_etd & "REGON").ToUpper
                                                            Podmiot1.REGON = det_sub.InnerText.Trim()
                                                    End Select
                                                Next
                                            Case (przedrostek_tns & "AdresPodmiotu").ToUpper
                                        End Select
                                        licz += 1
                                        If licz > 500 Then
                                            Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next
                                End If
                                ' Each PKPIRSpis child of the root produces one
                                ' PKPIR_Spis_v02_Class entry, so several such elements give
                                ' several entries, in document order.
                                If kon.Name.ToUpper = (przedrostek_tns & "PKPIRSpis").ToUpper Then
                                    Dim wiersz As New PKPIR_Spis_v02_Class
                                    For Each det As XmlElement In kon
                                        Select Case det.Name.ToUpper
                                            Case (przedrostek_tns & "P_5A").ToUpper
                                                wiersz.P_5A_Data = det.InnerText.Trim()
                                            Case (przedrostek_tns & "P_5B").ToUpper
                                                ' P_5B gets the same dot-to-comma change as the row
                                                ' amounts, so "500.00" becomes "500,00".
                                                ' Unrecognised children here are ignored without the
                                                ' Case Else call used for rows.
                                                wiersz.P_5B_Kwota = det.InnerText.Trim().Replace(".", ",")
                                        End Select
                                        licz += 1
                                        If licz > 500 Then
                                            Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next
                                    PKPIR_Spis_v02_AddNew(wiersz)
                                End If
                                ' The row object here is a different type from the first reader's
                                ' and is passed to PKPIRWiersze_v02_AddNew rather than the v01
                                ' method.
                                If kon.Name.ToUpper = (przedrostek_tns & "PKPIRWiersz").ToUpper Then
                                    Dim wiersz As New PKPIRWiersz_v02
                                    For Each det As XmlElement In kon
                                        Select Case det.Name.ToUpper
                                            Case (przedrostek_tns & "K_1").ToUpper
                                                wiersz.K_1_Lp = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_2").ToUpper
                                                wiersz.K_2_Data = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_3").ToUpper
                                                wiersz.K_3_NrDowoduKsiegowego = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_4").ToUpper
                                                wiersz.K_4_Knt_Nazwa = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_5").ToUpper
                                                wiersz.K_5_Knt_Adres = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_6").ToUpper
                                                wiersz.K_6_Opis = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_7").ToUpper
                                                wiersz.K_7_Przychod_Towary_Uslugi = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_8").ToUpper
                                                wiersz.K_8_Przychod_Pozostle = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_10").ToUpper
                                                wiersz.K_10_Zakup_Towarow = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_11").ToUpper
                                                wiersz.K_11_Zakup_Uboczne = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_12").ToUpper
                                                wiersz.K_12_Wynagrodzenia = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_13").ToUpper
                                                wiersz.K_13_Koszty_Pozostale = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_15").ToUpper
                                                wiersz.K_15_Wydatki_Inne = det.InnerText.Trim().Replace(".", ",")
                                            ' K_16A is stored as text, and K_16B as an amount with
                                            ' the comma change, so "75.5" becomes "75,5". K_17
                                            ' takes the place that K_16 had in the first layout.
                                            Case (przedrostek_tns & "K_16A").ToUpper
                                                wiersz.K_16A_Koszty_Badawcze_Opis = det.InnerText.Trim()
                                            Case (przedrostek_tns & "K_16B").ToUpper
                                                wiersz.K_16B_Koszty_Badawcze_Kwota = det.InnerText.Trim().Replace(".", ",")
                                            Case (przedrostek_tns & "K_17").ToUpper
                                                wiersz.K_17_Uwagi = det.InnerText.Trim()
                                            Case Else
                                                oo()
                                        End Select
                                        licz += 1
                                        If licz > 500 Then
                                            Application.DoEvents()
                                            licz = 0
                                        End If
                                    Next
                                    ' As in the first reader, this is called once per row element
                                    ' after its children are read, even when no column matched.
                                    PKPIRWiersze_v02_AddNew(wiersz)
                                End If
                            Next
                        End If
                    Next
                    Application.DoEvents()
                    Return "OK v02"
                Catch ex As Exception
                    ' Uses the same decoding-error text as the first reader, so the message alone
                    ' does not show which layout was being read.
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message
                End Try
            Catch ex As Exception
                ' Parse failures and Nothing input in the second reader end here with the same
                ' structure-error text as the first.
                Return "Błąd struktury XML => " & ex.Message
            End Try
        End Function

    End Structure

End Class
