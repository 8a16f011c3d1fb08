' Reads a JPK_MAG warehouse XML file into the Plik_JPK_MAG_Class structure. Wczytaj_JPK_MAG parses
' the text once and reads only the form code and variant from the header. For code JPK_MAG with
' variant 1, it passes the same text to Wczytaj_JPK_MAG_v01, which parses it again and fills the
' header, subject, warehouse and document list. Each PZ, WZ, RW or MM block becomes documents
' built from its ...Wartosc elements and lines built from its ...Wiersz elements. Lines are
' matched to documents by number and receive their document's GUID through AddNew_Pozycja. Results
' come back as strings, "OK" or a Polish message, never as exceptions.
Imports System.Windows.Forms
Partial Public Class JK_Struktury

    Partial Structure Plik_JPK_MAG_Class


        ''' <summary>
        ''' Prefix arguments come without the colon, for example "tns"; a blank prefix means names
        ''' are matched without one. Callers must test the returned text, since every exception is
        ''' turned into a message string.
        ''' </summary>
        Public Function Wczytaj_JPK_MAG(ByVal dok_JPK_MAG As String, ByVal przedrostek_tns As String, ByVal przedrostek_etd As String) As String
            Try

                ' Counts processed header children; after more than 500 the loop calls DoEvents
                ' and restarts at zero, so pending window messages are handled during a long scan.
                Dim czasomierz As Integer = 0

                Dim sXMLD As New Xml.XmlDocument
                ' Turns typ=''G'' into typ="G" before LoadXml, because the doubled single quotes
                ' would leave the attribute malformed and the parse would fail.
                dok_JPK_MAG = dok_JPK_MAG.Replace("typ=''G''", "typ=""G""")
                sXMLD.LoadXml(dok_JPK_MAG)

                'określenie wariantu pliku JPK
                Dim Dekoder As Integer = 0
                ' Dekoder counts header matches; when it reaches 2, the three nested loops leave
                ' one after another through the Exit For checks below.
                Dim JPK_Kod_Formularza As String = ""
                Dim JPK_WariantFormularza As String = ""
                ' The colon is added once here so every later comparison can simply concatenate,
                ' e.g. "tns" + ":" + "Naglowek" upper-cased gives "TNS:NAGLOWEK"; both sides are
                ' upper-cased, so case in the file does not matter.
                If przedrostek_tns.Trim <> "" Then przedrostek_tns += ":"
                If przedrostek_etd.Trim <> "" Then przedrostek_etd += ":"

                ' The outer Catch reports failures of LoadXml as structure errors; this inner one
                ' reports failures while reading already parsed elements as decoding errors.
                Try
                    For Each Dane In sXMLD
                        If TypeOf Dane Is Xml.XmlElement Then
                            ' Each child is read as an XmlNode. A comment or other non-element
                            ' child of the root matches no name and is skipped.
                            For Each x As Xml.XmlNode In Dane
                                If x.Name.ToUpper = (przedrostek_tns & "Naglowek").ToUpper Then
                                    For Each xn As Xml.XmlElement In x
                                        Select Case xn.Name.ToUpper
                                            Case (przedrostek_tns & "KodFormularza").ToUpper
                                                ' GetNamedItem returns Nothing when kodSystemowy is
                                                ' absent, so InnerText then throws and the inner
                                                ' Catch returns the decoding message.
                                                JPK_Kod_Formularza = xn.Attributes.GetNamedItem("kodSystemowy").InnerText
                                                Dekoder += 1
                                            Case (przedrostek_tns & "WariantFormularza").ToUpper
                                                JPK_WariantFormularza = xn.InnerText.Trim
                                                Dekoder += 1
                                        End Select
                                        czasomierz += 1
                                        If czasomierz > 500 Then
                                            System.Windows.Forms.Application.DoEvents()
                                            czasomierz = 0
                                        End If
                                        If Dekoder = 2 Then Exit For
                                    Next
                                End If
                                If Dekoder = 2 Then Exit For
                            Next
                        End If
                        If Dekoder = 2 Then Exit For
                    Next
                    ' The parsed document is dropped before dispatch because the v01 reader parses
                    ' the string again itself.
                    sXMLD = Nothing
                    Call JK_Redukuj_Pamiec()
                    System.Windows.Forms.Application.DoEvents()
                    ' Split always yields at least one element, so nkf(0) exists even for an empty
                    ' code; "JPK_MAG (1)" gives "JPK_MAG".
                    Dim nkf() As String = JPK_Kod_Formularza.Split(" "c)

                    ' The variant must be exactly "1" after trimming; a code of "jpk_mag" also
                    ' matches because of ToUpper.
                    If nkf(0).ToUpper = "JPK_MAG" And JPK_WariantFormularza = "1" Then
                        Return Wczytaj_JPK_MAG_v01(dok_JPK_MAG, przedrostek_tns, przedrostek_etd)

                    ElseIf nkf(0).ToUpper = "JPK_MAG" And JPK_WariantFormularza = "2" Then
                        ' Variant 2 is recognised but has no reader, so it returns the same
                        ' message as an unknown file.
                        Return "Nie rozpoznano typu pliku JPK!"

                    Else
                        Return "Nie rozpoznano typu pliku JPK!"
                    End If
                Catch ex As Exception
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message
                End Try
            Catch ex As Exception
                Return "Błąd struktury XML => " & ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Called only after the variant check; returns "OK" when the whole file was walked without
        ''' an exception.
        ''' </summary>
        Private Function Wczytaj_JPK_MAG_v01(ByVal dok_JPK_MAG As String, ByVal przedrostek_tns As String, ByVal przedrostek_etd As String) As String
            Try
                Dim czasomierz As Integer = 0

                Dim sXMLD As New Xml.XmlDocument
                ' Repeated so this method parses the same text as its caller; on text already
                ' corrected it changes nothing.
                dok_JPK_MAG = dok_JPK_MAG.Replace("typ=''G''", "typ=""G""")
                sXMLD.LoadXml(dok_JPK_MAG)

                'zerowanie listy
                Naglowek = Nothing
                Podmiot1 = Nothing
                Magazyn = ""
                ' All four are reset before parsing so a structure that already held a file keeps
                ' none of its header, subject, warehouse or documents.
                Dokumenty_v01 = Nothing

                Try

                    For Each Dane In sXMLD
                        'określenie głównego wpisu
                        If TypeOf Dane Is Xml.XmlElement Then
                            ' Only a top-level element named JPK with the tns prefix is read; any
                            ' other top-level node is skipped.
                            If Dane.Name.ToUpper = (przedrostek_tns & "JPK").ToUpper Then
                                For Each x As Xml.XmlNode In Dane
                                    Select Case x.Name.ToUpper
                                        Case (przedrostek_tns & "Naglowek").ToUpper
                                            For Each xn As Xml.XmlElement In x
                                                Select Case xn.Name.ToUpper
                                                    Case (przedrostek_tns & "KodFormularza").ToUpper
                                                        Naglowek.KodFormularza = xn.Attributes.GetNamedItem("kodSystemowy").InnerText
                                                    Case (przedrostek_tns & "WariantFormularza").ToUpper
                                                        Naglowek.WariantFormularza = xn.InnerText.Trim
                                                    Case (przedrostek_tns & "CelZlozenia").ToUpper
                                                        Naglowek.CelZlozenia = xn.InnerText.Trim
                                                    Case (przedrostek_tns & "DataWytworzeniaJPK").ToUpper
                                                        Naglowek.DataWytworzeniaJPK = xn.InnerText.Trim
                                                    Case (przedrostek_tns & "DataOd").ToUpper
                                                        Naglowek.DataOd = xn.InnerText.Trim
                                                    Case (przedrostek_tns & "DataDo").ToUpper
                                                        Naglowek.DataDo = xn.InnerText.Trim
                                                    Case (przedrostek_tns & "DomyslnyKodWaluty").ToUpper
                                                        Naglowek.DomyslnyKodWaluty = xn.InnerText.Trim
                                                    Case (przedrostek_tns & "KodUrzedu").ToUpper
                                                        Naglowek.KodUrzedu = xn.InnerText.Trim
                                                End Select
                                                czasomierz += 1
                                                If czasomierz > 500 Then
                                                    System.Windows.Forms.Application.DoEvents()
                                                    czasomierz = 0
                                                End If
                                            Next
                                        Case (przedrostek_tns & "Podmiot1").ToUpper
                                            For Each xn As Xml.XmlElement In x
                                                Select Case xn.Name.ToUpper
                                                    Case (przedrostek_tns & "IdentyfikatorPodmiotu").ToUpper
                                                        For Each xnp As Xml.XmlElement In xn
                                                            Select Case xnp.Name.ToUpper
                                                                ' Identifier children are matched with the etd
                                                                ' prefix, not tns, so a wrong etd prefix leaves NIP,
                                                                ' PelnaNazwa and REGON empty without any error.
                                                                Case (przedrostek_etd & "NIP").ToUpper
                                                                    Podmiot1.NIP = xnp.InnerText.Trim
                                                                Case (przedrostek_etd & "PelnaNazwa").ToUpper
                                                                    Podmiot1.PelnaNazwa = xnp.InnerText.Trim
                                                                Case (przedrostek_etd & "REGON").ToUpper
                                                                    Podmiot1.REGON = xnp.InnerText.Trim
                                                            End Select
                                                        Next

                                                    ' AdresPodmiotu and any other child of Podmiot1 are
                                                    ' accepted without being read, so no address is
                                                    ' stored.
                                                    Case (przedrostek_tns & "AdresPodmiotu").ToUpper
                                                    Case Else
                                                End Select
                                                czasomierz += 1
                                                If czasomierz > 500 Then
                                                    System.Windows.Forms.Application.DoEvents()
                                                    czasomierz = 0
                                                End If
                                            Next

                                        Case (przedrostek_tns & "Magazyn").ToUpper
                                            ' InnerText joins the text of all descendants, so a
                                            ' Magazyn element with child elements yields their
                                            ' texts run together.
                                            Magazyn = x.InnerText.Trim

                                        ' The four document kinds share one reader; element names
                                        ' inside each block carry the kind as a suffix or infix.
                                        Case (przedrostek_tns & "PZ").ToUpper,
                                             (przedrostek_tns & "WZ").ToUpper,
                                             (przedrostek_tns & "RW").ToUpper,
                                             (przedrostek_tns & "MM").ToUpper
                                            ' Strips the prefix from the upper-cased block name:
                                            ' with "tns:" (length 4) and "tns:PZ", Mid from
                                            ' position 5 gives "PZ".
                                            Dim przedrostek_naglowka As String = Mid(x.Name.ToUpper, Len(przedrostek_tns) + 1)
                                            For Each xn As Xml.XmlElement In x
                                                ' With kind "PZ" this matches "TNS:PZWARTOSC", the
                                                ' element describing one document; rows are matched
                                                ' separately below.
                                                If xn.Name.ToUpper = (przedrostek_tns & przedrostek_naglowka & "Wartosc").ToUpper Then
                                                    Dim NowyElement As New Dokument_v01_Class
                                                    ' Assigning Nothing to a structure resets every
                                                    ' field to its default, so DokumentPowiazanyData
                                                    ' starts as Nothing and the numbers start at zero.
                                                    NowyElement = Nothing
                                                    NowyElement.GUID = Guid.NewGuid
                                                    NowyElement.Typ_Dokumentu = przedrostek_naglowka
                                                    For Each xnn As Xml.XmlElement In xn
                                                        Select Case xnn.Name.ToUpper
                                                            Case (przedrostek_tns & "Numer" & przedrostek_naglowka).ToUpper
                                                                NowyElement.NumerPelny = xnn.InnerText.Trim
                                                            Case (przedrostek_tns & "Data" & przedrostek_naglowka).ToUpper
                                                                ' The trimmed text is converted to Date implicitly,
                                                                ' so a value the current culture cannot read throws
                                                                ' and ends the load with the decoding message.
                                                                NowyElement.DataDokumentu = xnn.InnerText.Trim
                                                            Case (przedrostek_tns & "Wartosc" & przedrostek_naglowka).ToUpper
                                                                ' The point is replaced by a comma before the
                                                                ' implicit conversion to Double, which relies on a
                                                                ' culture whose decimal separator is a comma:
                                                                ' "1234.50" becomes "1234,50" and then 1234.5.
                                                                NowyElement.Wartosc = xnn.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "DataWydania" & przedrostek_naglowka).ToUpper,
                                                                 (przedrostek_tns & "DataOtrzymania" & przedrostek_naglowka).ToUpper
                                                                NowyElement.DataOperacji = xnn.InnerText.Trim
                                                            ' Recipient or supplier is accepted both with and
                                                            ' without the kind suffix; whichever appears last in
                                                            ' the element wins.
                                                            Case (przedrostek_tns & "Odbiorca" & przedrostek_naglowka).ToUpper,
                                                                 (przedrostek_tns & "Odbiorca").ToUpper,
                                                                 (przedrostek_tns & "Dostawca" & przedrostek_naglowka).ToUpper,
                                                                 (przedrostek_tns & "Dostawca").ToUpper
                                                                NowyElement.Podmiot = xnn.InnerText.Trim
                                                            Case (przedrostek_tns & "NumerFa" & przedrostek_naglowka).ToUpper
                                                                NowyElement.DokumentPowiazany = xnn.InnerText.Trim
                                                            Case (przedrostek_tns & "DataFa" & przedrostek_naglowka).ToUpper
                                                                ' Only this element sets the related-document date;
                                                                ' without it the Nullable field stays Nothing.
                                                                NowyElement.DokumentPowiazanyData = xnn.InnerText.Trim
                                                            Case Else
                                                                Pusta_Procedura()
                                                        End Select
                                                        czasomierz += 1
                                                        If czasomierz > 500 Then
                                                            System.Windows.Forms.Application.DoEvents()
                                                            czasomierz = 0
                                                        End If
                                                    Next
                                                    ' Added only after all children are read, so the
                                                    ' stored copy holds every field found in the
                                                    ' element.
                                                    AddNew_Dokument_v01(NowyElement)
                                                End If

                                                If xn.Name.ToUpper = (przedrostek_tns & przedrostek_naglowka & "Wiersz").ToUpper Then
                                                    ' Used as the lookup key when a row has no Numer2
                                                    ' element.
                                                    Dim Numer_Dokumentu As String = "#######"
                                                    Dim Pozycja_Dokumentu As New Dokument_v01_Class.Pozycja_Class
                                                    ' Reset to defaults as for the document above; the
                                                    ' new GUID identifies the row itself.
                                                    Pozycja_Dokumentu = Nothing
                                                    Pozycja_Dokumentu.GUID = Guid.NewGuid
                                                    For Each xnn As Xml.XmlElement In xn
                                                        Select Case xnn.Name.ToUpper
                                                            Case (przedrostek_tns & "Numer2" & przedrostek_naglowka).ToUpper
                                                                Numer_Dokumentu = xnn.InnerText.Trim
                                                            Case (przedrostek_tns & "KodTowaru" & przedrostek_naglowka).ToUpper
                                                                Pozycja_Dokumentu.KodTowaru = xnn.InnerText.Trim
                                                            Case (przedrostek_tns & "NazwaTowaru" & przedrostek_naglowka).ToUpper
                                                                Pozycja_Dokumentu.NazwaTowaru = xnn.InnerText.Trim
                                                            Case (przedrostek_tns & "IloscWydana" & przedrostek_naglowka).ToUpper,
                                                                (przedrostek_tns & "IloscPrzyjeta" & przedrostek_naglowka).ToUpper
                                                                ' Issued and received quantities share one field;
                                                                ' the same point-to-comma conversion as for values
                                                                ' applies here and to Cena and Wartosc below.
                                                                Pozycja_Dokumentu.Ilosc = xnn.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "JednostkaMiary" & przedrostek_naglowka).ToUpper
                                                                Pozycja_Dokumentu.JM = xnn.InnerText.Trim
                                                            Case (przedrostek_tns & "CenaJedn" & przedrostek_naglowka).ToUpper
                                                                Pozycja_Dokumentu.Cena = xnn.InnerText.Trim.Replace(".", ",")
                                                            Case (przedrostek_tns & "WartoscPozycji" & przedrostek_naglowka).ToUpper
                                                                Pozycja_Dokumentu.Wartosc = xnn.InnerText.Trim.Replace(".", ",")
                                                            Case Else
                                                                Pusta_Procedura()
                                                        End Select
                                                        czasomierz += 1
                                                        If czasomierz > 500 Then
                                                            System.Windows.Forms.Application.DoEvents()
                                                            czasomierz = 0
                                                        End If
                                                    Next
                                                    'odnalezienie dokumentu do przypisania pozycji
                                                    Dokumenty_v01(Dokument_v01_Oddaj_By_NumerPelny(Numer_Dokumentu)).AddNew_Pozycja(Pozycja_Dokumentu)
                                                End If
                                            Next
                                        Case Else
                                            Pusta_Procedura()
                                    End Select
                                Next
                            End If
                        End If
                    Next
                    System.Windows.Forms.Application.DoEvents()
                    ' DoEvents runs once more so messages queued during the last partial batch of
                    ' fewer than 500 elements are handled before returning.
                    Return "OK"
                Catch ex As Exception
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message
                End Try
            Catch ex As Exception
                Return "Błąd struktury XML => " & ex.Message
            End Try
        End Function

        Partial Structure Dokument_v01_Class

            ''' <summary>
            ''' Given a new Guid when a document is read and copied into each of its rows as
            ''' Parent_GUID by AddNew_Pozycja, linking rows to their document.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=0)> Dim GUID As System.Guid
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Typ dokumentu", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim Typ_Dokumentu As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Numer dokumentu", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim NumerPelny As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data dokumentu", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim DataDokumentu As Date
            ''' <summary>
            ''' Holds the document value after the point-to-comma conversion done by the reader.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Wartość", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim Wartosc As Double
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data operacji", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim DataOperacji As Date
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim Podmiot As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Dokument powiązany", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim DokumentPowiazany As String
            ''' <summary>
            ''' Nullable so a document without a related-document date keeps Nothing instead of a
            ''' default date.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data dokumentu powiązanego", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim DokumentPowiazanyData As Nullable(Of Date)
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Magazyn źródłowy", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim MagZrodlowy As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Magazyn docelowy", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)> Dim MagDocelowy As String


            ''' <summary>
            ''' Stays Nothing until the first AddNew_Pozycja call and then grows by one element per
            ''' call.
            ''' </summary>
            Dim Pozycje() As Pozycja_Class
            ''' <summary>
            ''' Adds one row to this document; because the structure is a value type, it must be
            ''' called on the stored instance, as the reader does through the array index.
            ''' </summary>
            Sub AddNew_Pozycja(ByVal _Pozycja As Pozycja_Class)
                Try
                    If IsNothing(Pozycje) Then
                        ' ReDim to upper bound 0 creates a one-element array for the first row.
                        ReDim Preserve Pozycje(0)
                    Else
                        ' Upper bound equal to the current length adds one slot: 3 rows give ReDim
                        ' (3), four elements, and the new row goes to index 3.
                        ReDim Preserve Pozycje(Pozycje.Length)
                    End If
                    'przypisanie GUID rodzica
                    _Pozycja.Parent_GUID = GUID
                    'wpis
                    Pozycje(Pozycje.Length - 1) = _Pozycja
                Catch ex As Exception
                    ' Errors are reported through _Bledy_Obsluga_Komunikatow_Catch and not
                    ' rethrown, so a failed add does not reach the reader's Catch and the load
                    ' still returns "OK".
                    _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Pozycja_Class: ", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
                End Try
            End Sub

        End Structure

    End Structure

End Class
