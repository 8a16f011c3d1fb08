' Loads one JPK_ST_KR XML text into this file structure. The header and subject sections fill the
' structure's own Naglowek and Podmiot1 objects. Each ST_KR element becomes one position object,
' added to a single freshly created document, and that document is appended to the structure once
' its root element has been fully walked. Element names are matched case-insensitively as a
' caller-supplied prefix joined to the local name, coded values are expanded into "code -
' description" text, and amounts are rewritten with a comma decimal separator. Errors raised while
' parsing or reading are returned as a message string rather than thrown, with "OK" meaning
' success.
Partial Public Class JK_Struktury

    Partial Public Structure Plik_JPK_ST_KR_Class

#Region "Metody i funkcje Obiektu Plik_JPK_ST_KR_Class"

        ''' <summary>
        ''' Callers must test the returned string: "OK" on success, otherwise a message with the
        ''' exception text appended. Both prefixes are compared against XmlNode.Name, which includes
        ''' any namespace prefix, so they must carry the separator too (for example "tns:" rather
        ''' than "tns"). przedrostek_tns is used for all JPK-level and position names, and
        ''' przedrostek_etd only for the NIP and PelnaNazwa children of IdentyfikatorPodmiotu.
        ''' </summary>
        Private Function Wczytaj_JPK_ST_KR_v01(ByVal dok_JPK_ST As String, _
                                               ByVal przedrostek_tns As String, _
                                               ByVal przedrostek_etd As String) As String

            Try
                ' Counts elements processed across every section of the walk and is not reset per
                ' section. Starting at 0, the 501st increment makes it 501 > 500, so the UI pump
                ' runs and the counter returns to 0; this repeats every 501 elements in total.
                Dim nr_kont As Integer = 0

                Dim XmlD As New System.Xml.XmlDocument

                ' Rewrites exactly the sequence typ=''G'' (two single quotes on each side), which
                ' is not a well-formed attribute, to typ="G" so LoadXml accepts it. Any other
                ' spelling is left untouched. A Nothing input throws here and is reported through
                ' the outer handler.
                dok_JPK_ST = dok_JPK_ST.Replace("typ=''G''", "typ=""G""")

                ' A parse failure here bypasses the inner Try and is reported as "Błąd struktury
                ' XML". Only faults that occur after a successful parse are reported as decoding
                ' errors.
                XmlD.LoadXml(dok_JPK_ST)

                ' The header and subject objects are replaced so values from an earlier load do
                ' not survive. Because this reset comes after parsing, malformed input leaves the
                ' previous contents in place.
                Me.Naglowek = New Naglowek_Class
                Me.Podmiot1 = New Podmiot1_Class
                ' Documents from an earlier load are dropped. If the root element does not match
                ' the expected JPK name, this stays Nothing and the function still returns "OK".
                Me.Dokumenty_v01 = Nothing

                Try

                    ' Enumerating the XmlDocument yields its top-level nodes, such as the XML
                    ' declaration and the single document element. Only an element is considered,
                    ' so at most one document is created per call.
                    For Each xNode As Object In XmlD
                        If TypeOf (xNode) Is System.Xml.XmlElement Then
                            ' Applying ToUpper on both sides makes the match case-insensitive for
                            ' the prefix as well as the local name.
                            If xNode.Name.ToUpper = (przedrostek_tns & "JPK").ToUpper Then

                                Dim new_pojedynczy_JPK_KR As Dokument_v01_Class

                                new_pojedynczy_JPK_KR = New Dokument_v01_Class

                                ' A new GUID is assigned on every load, so reading the same file
                                ' twice produces documents with different identifiers.
                                new_pojedynczy_JPK_KR.GUID = Guid.NewGuid

                                Try

                                    ' Each child is read as an XmlNode. A comment or processing
                                    ' instruction among the children matches none of the names
                                    ' below and is skipped.
                                    For Each xTag1_Nag As System.Xml.XmlNode In xNode
                                        Select Case xTag1_Nag.Name.ToUpper

                                            ' Header values are written to the structure's own
                                            ' Naglowek, not to the document being built.
                                            Case (przedrostek_tns & "Naglowek").ToUpper

                                                Try
                                                    ' Children here are typed as XmlElement, so a
                                                    ' comment or text node inside the section raises a
                                                    ' cast exception that ends the whole read with the
                                                    ' decoding-error message. The empty Finally blocks
                                                    ' catch nothing. The same holds for the Podmiot1 and
                                                    ' ST_KR loops below.
                                                    For Each xTag_Nag As System.Xml.XmlElement In xTag1_Nag
                                                        Select Case xTag_Nag.Name.ToUpper

                                                            Case (przedrostek_tns & "KodFormularza").ToUpper
                                                                ' The form code is taken from the kodSystemowy
                                                                ' attribute, not from the element text. If that
                                                                ' attribute is absent, GetNamedItem returns Nothing
                                                                ' and the InnerText access throws, ending the read.
                                                                Me.Naglowek.KodFormularza = xTag_Nag.Attributes.GetNamedItem("kodSystemowy").InnerText
                                                            Case (przedrostek_tns & "WariantFormularza").ToUpper
                                                                Me.Naglowek.WariantFormularza = xTag_Nag.InnerText.Trim
                                                            Case (przedrostek_tns & "CelZlozenia").ToUpper
                                                                Me.Naglowek.CelZlozenia = xTag_Nag.InnerText.Trim
                                                            Case (przedrostek_tns & "DataWytworzeniaJPK").ToUpper
                                                                ' The creation date is stored as text in yyyy-MM-dd
                                                                ' form, built from whatever JK_Data_Parse returns
                                                                ' for the trimmed element text.
                                                                Me.Naglowek.DataWytworzeniaJPK = Format(Module_JK_Funkcje.JK_Data_Parse(xTag_Nag.InnerText.Trim, ""), "yyyy-MM-dd")
                                                            Case (przedrostek_tns & "RokDataOd").ToUpper
                                                                ' CDate converts using the current culture. Text it
                                                                ' cannot convert throws and aborts the read; the
                                                                ' same applies to RokDataDo.
                                                                Me.Naglowek.RokDataOd = CDate(xTag_Nag.InnerText.Trim)
                                                            Case (przedrostek_tns & "RokDataDo").ToUpper
                                                                Me.Naglowek.RokDataDo = CDate(xTag_Nag.InnerText.Trim)
                                                            Case (przedrostek_tns & "DomyslnyKodWaluty").ToUpper
                                                                Me.Naglowek.DomyslnyKodWaluty = xTag_Nag.InnerText.Trim
                                                            Case (przedrostek_tns & "KodUrzedu").ToUpper
                                                                Me.Naglowek.KodUrzedu = xTag_Nag.InnerText.Trim

                                                        End Select

                                                        nr_kont += 1
                                                        ' Application.DoEvents processes pending Windows
                                                        ' Forms messages so the UI stays responsive on large
                                                        ' files. It also means event handlers can run in the
                                                        ' middle of this read.
                                                        If nr_kont > 500 Then Application.DoEvents() : nr_kont = 0
                                                    Next
                                                Finally

                                                End Try

                                            ' Subject data goes into the structure's own Podmiot1,
                                            ' not into the document.
                                            Case (przedrostek_tns & "Podmiot1").ToUpper

                                                Try
                                                    For Each xTag_Me As System.Xml.XmlElement In xTag1_Nag
                                                        Select Case xTag_Me.Name.ToUpper

                                                            Case (przedrostek_tns & "IdentyfikatorPodmiotu").ToUpper

                                                                Try
                                                                    ' The identity fields sit one level deeper and are
                                                                    ' matched with przedrostek_etd instead of
                                                                    ' przedrostek_tns, so the caller must supply the
                                                                    ' prefix used for these nested elements.
                                                                    For Each xTag_NIP As System.Xml.XmlElement In xTag_Me
                                                                        Select Case xTag_NIP.Name.ToUpper

                                                                            Case (przedrostek_etd & "NIP").ToUpper
                                                                                Me.Podmiot1.NIP = xTag_NIP.InnerText.Trim
                                                                            Case (przedrostek_etd & "PelnaNazwa").ToUpper
                                                                                Me.Podmiot1.PelnaNazwa = xTag_NIP.InnerText.Trim

                                                                        End Select
                                                                    Next
                                                                Finally

                                                                End Try

                                                            ' The address block is recognised, but its content
                                                            ' is not read, so no address fields are filled.
                                                            Case (przedrostek_tns & "AdresPodmiotu").ToUpper

                                                        End Select

                                                        nr_kont += 1
                                                        If nr_kont > 500 Then Application.DoEvents() : nr_kont = 0
                                                    Next
                                                Finally

                                                End Try

                                            ' Each ST_KR element becomes one position, taken in
                                            ' file order. Every one is added, even if none of its
                                            ' children matched a known name.
                                            Case (przedrostek_tns & "ST_KR").ToUpper

                                                Dim new_pozycja As Dokument_v01_Class.Pozycja_ST_KR_Class
                                                new_pozycja = New Dokument_v01_Class.Pozycja_ST_KR_Class
                                                ' Each position gets its own new GUID, independent
                                                ' of the document's GUID.
                                                new_pozycja.GUID = Guid.NewGuid
                                                Try
                                                    ' Fields absent from the element keep the values the
                                                    ' position had when it was constructed.
                                                    For Each elem_pozycji As System.Xml.XmlElement In xTag1_Nag
                                                        Select Case elem_pozycji.Name.ToUpper
                                                            Case (przedrostek_tns & "E_1").ToUpper
                                                                new_pozycja.E_1 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_2").ToUpper
                                                                new_pozycja.E_2 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_3").ToUpper
                                                                new_pozycja.E_3 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_4").ToUpper
                                                                new_pozycja.E_4 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_5").ToUpper
                                                                new_pozycja.E_5 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_6").ToUpper
                                                                ' Single-letter codes are stored with their
                                                                ' description; for example, "S" becomes "S - umowa
                                                                ' sprzedaży". A code outside the listed letters
                                                                ' leaves E_6 as constructed and raises no error.
                                                                ' E_9_1, E_17, E_29 and E_32 follow the same
                                                                ' pattern.
                                                                Select Case elem_pozycji.InnerText.Trim
                                                                    Case "S"
                                                                        new_pozycja.E_6 = "S - umowa sprzedaży"
                                                                    Case "D"
                                                                        new_pozycja.E_6 = "D - umowa darowizny"
                                                                    Case "N"
                                                                        new_pozycja.E_6 = "N - wkład niepieniężny"
                                                                    Case "W"
                                                                        new_pozycja.E_6 = "W - wytworzenie"
                                                                    Case "F"
                                                                        new_pozycja.E_6 = "F - faktura VAT"
                                                                    Case "I"
                                                                        new_pozycja.E_6 = "I - inne"
                                                                End Select
                                                            Case (przedrostek_tns & "E_7").ToUpper
                                                                new_pozycja.E_7 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_8").ToUpper
                                                                new_pozycja.E_8 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_9_1").ToUpper
                                                                Select Case elem_pozycji.InnerText.Trim
                                                                    Case "D"
                                                                        new_pozycja.E_9_1 = "D - degresywna"
                                                                    Case "L"
                                                                        new_pozycja.E_9_1 = "L - liniowa"
                                                                    Case "J"
                                                                        new_pozycja.E_9_1 = "J - jednorazowa"
                                                                    Case "I"
                                                                        new_pozycja.E_9_1 = "I – inna"
                                                                    Case "X"
                                                                        new_pozycja.E_9_1 = "X - brak amortyzacji"
                                                                End Select
                                                            Case (przedrostek_tns & "E_9_2").ToUpper
                                                                new_pozycja.E_9_2 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_9_3").ToUpper
                                                                new_pozycja.E_9_3 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_10A").ToUpper
                                                                ' Every dot becomes a comma, so "1234.56" is stored
                                                                ' as "1234,56". The value stays text and is not
                                                                ' checked as a number. E_16, E_28 and E_30 are
                                                                ' copied without this rewrite.
                                                                new_pozycja.E_10A = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_10B").ToUpper
                                                                new_pozycja.E_10B = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_11").ToUpper
                                                                new_pozycja.E_11 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_12").ToUpper
                                                                new_pozycja.E_12 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_13").ToUpper
                                                                new_pozycja.E_13 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_14").ToUpper
                                                                new_pozycja.E_14 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_15").ToUpper
                                                                new_pozycja.E_15 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_16").ToUpper
                                                                new_pozycja.E_16 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_17").ToUpper
                                                                Select Case elem_pozycji.InnerText.Trim
                                                                    Case "M"
                                                                        new_pozycja.E_17 = "M - miesięczny"
                                                                    Case "K"
                                                                        new_pozycja.E_17 = "K - kwartalny"
                                                                    Case "R"
                                                                        new_pozycja.E_17 = "R - roczny"
                                                                    Case "J"
                                                                        new_pozycja.E_17 = "J - jednorazowy"
                                                                    Case "S"
                                                                        new_pozycja.E_17 = "S - sezonowa"
                                                                    Case "I"
                                                                        new_pozycja.E_17 = "I - inna"
                                                                    Case "X"
                                                                        new_pozycja.E_17 = "X - brak odpisu"
                                                                End Select
                                                            Case (przedrostek_tns & "E_18").ToUpper
                                                                new_pozycja.E_18 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_19").ToUpper
                                                                new_pozycja.E_19 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_20").ToUpper
                                                                new_pozycja.E_20 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_21").ToUpper
                                                                new_pozycja.E_21 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_22").ToUpper
                                                                new_pozycja.E_22 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_23").ToUpper
                                                                new_pozycja.E_23 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_24").ToUpper
                                                                new_pozycja.E_24 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_25A").ToUpper
                                                                new_pozycja.E_25A = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_25B").ToUpper
                                                                new_pozycja.E_25B = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_26").ToUpper
                                                                new_pozycja.E_26 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_27").ToUpper
                                                                new_pozycja.E_27 = elem_pozycji.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "E_28").ToUpper
                                                                new_pozycja.E_28 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_29").ToUpper
                                                                Select Case elem_pozycji.InnerText.Trim
                                                                    Case "A"
                                                                        new_pozycja.E_29 = "A - przekwalifikowanie Do innej grupy aktywów"
                                                                    Case "S"
                                                                        new_pozycja.E_29 = "S - sprzedaż"
                                                                    Case "X"
                                                                        new_pozycja.E_29 = "X - stwierdzenie niedoboru"
                                                                    Case "K"
                                                                        new_pozycja.E_29 = "K - kradzież"
                                                                    Case "D"
                                                                        new_pozycja.E_29 = "D - darowizna"
                                                                    Case "N"
                                                                        new_pozycja.E_29 = "N - wkład niepieniężny"
                                                                    Case "I"
                                                                        new_pozycja.E_29 = "I - inne"
                                                                End Select
                                                            Case (przedrostek_tns & "E_30").ToUpper
                                                                new_pozycja.E_30 = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "KSeF").ToUpper
                                                                new_pozycja.KSeF = elem_pozycji.InnerText.Trim
                                                            Case (przedrostek_tns & "E_32").ToUpper
                                                                ' Matching is exact on the trimmed text: "1" is
                                                                ' stored as "1 - Tak" and "2" as "2 - Nie". Any
                                                                ' other value leaves E_32 unchanged.
                                                                Select Case elem_pozycji.InnerText.Trim
                                                                    Case "1"
                                                                        new_pozycja.E_32 = "1 - Tak"
                                                                    Case "2"
                                                                        new_pozycja.E_32 = "2 - Nie"
                                                                End Select
                                                            ' Child names of a position that match none of the
                                                            ' cases above land here. The position is still added
                                                            ' below with the fields already set.
                                                            Case Else
                                                                Module_JK_Funkcje.oo()
                                                        End Select

                                                        nr_kont += 1
                                                        If nr_kont > 500 Then
                                                            Application.DoEvents()
                                                            nr_kont = 0
                                                        End If
                                                    Next
                                                Finally

                                                End Try

                                                ' The position is attached only after all its
                                                ' children have been read. An exception inside the
                                                ' loop skips this line and fails the whole read.
                                                new_pojedynczy_JPK_KR.AddNew_Pozycja(new_pozycja)

                                            ' Top-level children of the root other than the three
                                            ' known sections come here and contribute nothing to
                                            ' the structure.
                                            Case Else

                                                Module_JK_Funkcje.oo()

                                        End Select

                                    Next

                                Finally

                                End Try

                                ' The document is appended only after the whole root has been
                                ' walked. A failure anywhere inside leaves Dokumenty_v01 as
                                ' Nothing, while Naglowek and Podmiot1 may already be partly
                                ' filled.
                                Me.AddNew_Dokument_v01(new_pojedynczy_JPK_KR)

                            End If
                        End If

                    Next

                    ' One final pump after the walk handles messages queued since the last
                    ' counter-triggered call, or since the start for files with 500 elements or
                    ' fewer.
                    Application.DoEvents()

                    ' "OK" is also returned when the root did not match and nothing was read, so
                    ' success does not guarantee that any document was loaded.
                    Return "OK"

                Catch ex As Exception
                    ' Catches faults raised after a successful parse: cast failures on non-element
                    ' children, missing attributes, date conversion errors and any exceptions
                    ' thrown by the helpers called during the walk.
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message
                End Try

            Catch ex As Exception
                ' Catches failures before or during parsing, such as malformed XML rejected by
                ' LoadXml or a Nothing input reaching Replace.
                Return "Błąd struktury XML => " & ex.Message
            End Try

        End Function

#End Region

    End Structure

End Class
