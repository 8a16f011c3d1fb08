' Reads a JPK_KR accounting-ledger XML file into the members of a JK_JPK_KR_Class value. Header
' and subject data are written into its Naglowek and Podmiot1 members, while each ZOiS, Dziennik
' and KontoZapis element becomes a new record object passed to ZOiSy_AddNew, to Dzienniki_AddNew
' and KontaZapisyNag_AddNew, or to KontoZapisPozycje_AddNew. The whole document is loaded first,
' and then the root's direct children are walked once in document order. Each child is dispatched
' by its upper-cased local name to a block that reads its own child elements field by field. After
' every 501 root children the status label of the passed form is updated and Windows Forms
' messages are pumped. The result is "OK" on success, or an error message whose prefix tells a
' load failure apart from a failure while reading values.
Partial Public Class JK_Struktury

    ''' <summary>Klasa przetrzymująca dane Księgi Rachunkowej z pliku JPK_KR</summary>
    Partial Public Structure JK_JPK_KR_Class

        ''' <summary>
        ''' Wczytuje plik JPK_KR
        ''' </summary>
        Public Function Wczytaj_JPK_KR_old(form As Object, sciezka_do_pliku_JPK_KR As String) As String
            ' This outer Try only guards the steps before the inner Try, chiefly the file load, so
            ' a missing or malformed file returns the "Błąd struktury XML" message. Everything
            ' later is caught by the inner Try.
            Try
                ' lpp counts root children since the last progress update and is reset to 0 after
                ' each update. lp counts all root children seen so far and feeds the percentage.
                Dim lpp As Integer = 0
                Dim lp As Integer = 0
                ' wszystko holds the root's direct child count and is the denominator of the
                ' progress percentage.
                Dim wszystko As Integer = 0

                ' XmlDocument keeps the whole file in memory as a node tree, and every read below
                ' walks that tree rather than the file.
                Dim plik_xml As New System.Xml.XmlDocument

                ' JK_Redukuj_Pamiec is called here, after the load, at each progress update and
                ' once after the walk. It takes no arguments and its result is not used.
                JK_Redukuj_Pamiec()

                ' With whitespace not preserved, the indentation between elements is not kept as
                ' text nodes. This matters because the record loops below cast every child to
                ' XmlElement, and a kept whitespace node would fail that cast.
                plik_xml.PreserveWhitespace = False
                ' Load reads and parses the given path. A missing file or XML that is not
                ' well-formed throws here and lands in the outer Catch.
                plik_xml.Load(sciezka_do_pliku_JPK_KR)

                JK_Redukuj_Pamiec()

                Try
                    ' Enumerating the document yields its top-level nodes, such as the XML
                    ' declaration, comments and the root element.
                    For Each element In plik_xml
                        ' Only element nodes are processed, which in a well-formed document means
                        ' just the root. The declaration and top-level comments are skipped.
                        If TypeOf (element) Is Xml.XmlElement Then
                            ' The count is taken once. The loop below visits the same nodes, so lp
                            ' ends equal to this count.
                            wszystko = element.ChildNodes.Count

                            ' Each child is read as an XmlNode, so a comment or processing
                            ' instruction among the records matches no name and is skipped.
                            For Each ch As Xml.XmlNode In element
                                ' Names are compared by local name, upper-cased like the case
                                ' labels, so namespace prefixes and letter case do not matter.
                                Select Case ch.LocalName.ToUpper
                                    ''' NAGLOWEK ''' 
                                    ''' -------------------------------------------------
                                    Case "Naglowek".ToUpper
                                        ' Header values are written straight into the Naglowek
                                        ' member. Children with unlisted names are ignored without
                                        ' a call to JK_error, unlike in the ZOiS, Dziennik and
                                        ' KontoZapis blocks.
                                        With Naglowek
                                            ' Each child is cast to XmlElement, so a comment
                                            ' inside the header raises an InvalidCastException
                                            ' that ends the whole read through the inner Catch.
                                            For Each ch1 As Xml.XmlElement In ch

                                                Select Case ch1.LocalName.ToUpper

                                                    ''' KodFormularza ''' 
                                                    ''' -------------------------------------------------
                                                    Case "KodFormularza".ToUpper
                                                        ' The form code comes from the kodSystemowy
                                                        ' attribute, not from the element text. If the
                                                        ' attribute is absent, GetNamedItem returns Nothing
                                                        ' and reading InnerText throws, ending the read with
                                                        ' the decoding message.
                                                        .KodFormularza = ch1.Attributes.GetNamedItem("kodSystemowy").InnerText

                                                    ''' WariantFormularza ''' 
                                                    ''' -------------------------------------------------
                                                    Case "WariantFormularza".ToUpper
                                                        .WariantFormularza = ch1.InnerText

                                                    ''' CelZlozenia ''' 
                                                    ''' -------------------------------------------------
                                                    Case "CelZlozenia".ToUpper
                                                        .CelZlozenia = ch1.InnerText

                                                    ''' DataWytworzeniaJPK ''' 
                                                    ''' -------------------------------------------------
                                                    Case "DataWytworzeniaJPK".ToUpper
                                                        ' CDate converts using the current culture's date
                                                        ' rules, and text it cannot convert throws and ends
                                                        ' the read through the inner Catch. The same holds
                                                        ' for DataOd and DataDo below.
                                                        .DataWytworzeniaJPK = CDate(ch1.InnerText)

                                                    ''' DataOd ''' 
                                                    ''' -------------------------------------------------
                                                    Case "DataOd".ToUpper
                                                        .DataOd = CDate(ch1.InnerText)

                                                    ''' DataDo ''' 
                                                    ''' -------------------------------------------------
                                                    Case "DataDo".ToUpper
                                                        .DataDo = CDate(ch1.InnerText)

                                                    ''' DomyslnyKodWaluty ''' 
                                                    ''' -------------------------------------------------
                                                    Case "DomyslnyKodWaluty".ToUpper
                                                        .DomyslnyKodWaluty = ch1.InnerText

                                                    ''' KodUrzedu ''' 
                                                    ''' -------------------------------------------------
                                                    Case "KodUrzedu".ToUpper
                                                        .KodUrzedu = ch1.InnerText


                                                End Select

                                            Next
                                        End With

                                    ''' PODMIOT1 '''
                                    ''' -------------------------------------------------
                                    Case "Podmiot1".ToUpper
                                        ' Podmiot1 is filled from two nested groups,
                                        ' IdentyfikatorPodmiotu and AdresPodmiotu, whose
                                        ' grandchildren are all written into the same flat
                                        ' Podmiot1 member.
                                        With Podmiot1
                                            For Each ch1 As Xml.XmlElement In ch

                                                Select Case ch1.LocalName.ToUpper

                                                    ''' IdentyfikatorPodmiotu ''' 
                                                    ''' -------------------------------------------------
                                                    Case "IdentyfikatorPodmiotu".ToUpper
                                                        ' Grandchildren are matched by upper-cased local
                                                        ' name like the outer levels. An unknown name is
                                                        ' skipped, and if a tag repeats, the last one read
                                                        ' wins.
                                                        For Each ch2 As Xml.XmlElement In ch1

                                                            Select Case ch2.LocalName.ToUpper

                                                                ''' NIP ''' 
                                                                Case "NIP".ToUpper
                                                                    .NIP = ch2.InnerText

                                                                ''' PelnaNazwa ''' 
                                                                Case "PelnaNazwa".ToUpper
                                                                    .PelnaNazwa = ch2.InnerText

                                                                ''' REGON ''' 
                                                                Case "REGON".ToUpper
                                                                    .REGON = ch2.InnerText

                                                            End Select
                                                        Next

                                                    ''' AdresPodmiotu ''' 
                                                    ''' -------------------------------------------------
                                                    Case "AdresPodmiotu".ToUpper
                                                        ' Nothing resets Podmiot1 before these assignments,
                                                        ' so an address part absent from the file keeps
                                                        ' whatever value Podmiot1 held before this call.
                                                        For Each ch2 As Xml.XmlElement In ch1

                                                            Select Case ch2.LocalName.ToUpper

                                                                ''' KodKraju ''' 
                                                                Case "KodKraju".ToUpper
                                                                    .KodKraju = ch2.InnerText

                                                                ''' Wojewodztwo ''' 
                                                                Case "Wojewodztwo".ToUpper
                                                                    .Wojewodztwo = ch2.InnerText

                                                                ''' Powiat ''' 
                                                                Case "Powiat".ToUpper
                                                                    .Powiat = ch2.InnerText

                                                                ''' Gmina ''' 
                                                                Case "Gmina".ToUpper
                                                                    .Gmina = ch2.InnerText

                                                                ''' Ulica ''' 
                                                                Case "Ulica".ToUpper
                                                                    .Ulica = ch2.InnerText

                                                                ''' NrDomu ''' 
                                                                Case "NrDomu".ToUpper
                                                                    .NrDomu = ch2.InnerText

                                                                ''' NrLokalu ''' 
                                                                Case "NrLokalu".ToUpper
                                                                    .NrLokalu = ch2.InnerText

                                                                ''' Miejscowosc ''' 
                                                                Case "Miejscowosc".ToUpper
                                                                    .Miejscowosc = ch2.InnerText

                                                                ''' KodPocztowy ''' 
                                                                Case "KodPocztowy".ToUpper
                                                                    .KodPocztowy = ch2.InnerText

                                                                ''' Poczta ''' 
                                                                Case "Poczta".ToUpper
                                                                    .Poczta = ch2.InnerText


                                                            End Select

                                                        Next

                                                End Select
                                            Next
                                        End With

                                    ''' ZOiS ''' 
                                    ''' -------------------------------------------------
                                    Case "ZOiS".ToUpper
                                        ' A fresh ZOiS_Class is created for each ZOiS element.
                                        ' Fields missing from the element therefore keep that new
                                        ' object's initial values instead of values from the
                                        ' previous account.
                                        Dim zois As New ZOiS_Class
                                        With zois

                                            For Each ch1 As Xml.XmlElement In ch
                                                Select Case ch1.LocalName.ToUpper

                                                    ''' KodKonta ''' 
                                                    Case "KodKonta".ToUpper
                                                        .KodKonta = ch1.InnerText
                                                        ' CRC stores what JK_CRC32_Oddaj returns for the
                                                        ' account code text with the _Default encoding
                                                        ' choice, kept next to KodKonta in the same record.
                                                        .CRC = JK_CRC32_Oddaj(ch1.InnerText, JK_CRC32_Module._Encoding_Enum._Default)

                                                    ''' OpisKonta ''' 
                                                    Case "OpisKonta".ToUpper
                                                        .OpisKonta = ch1.InnerText

                                                    ''' TypKonta ''' 
                                                    Case "TypKonta".ToUpper
                                                        .TypKonta = ch1.InnerText

                                                    ''' KodZespolu ''' 
                                                    Case "KodZespolu".ToUpper
                                                        ' A group code that is not numeric, including an
                                                        ' empty element, is stored as 0 instead of failing.
                                                        ' For example, "4" gives 4 and "X" gives 0.
                                                        If Not IsNumeric(ch1.InnerText) Then
                                                            .KodZespolu = 0
                                                        Else
                                                            .KodZespolu = CInt(ch1.InnerText)
                                                        End If

                                                    ''' OpisZespolu ''' 
                                                    Case "OpisZespolu".ToUpper
                                                        .OpisZespolu = ch1.InnerText

                                                    ''' KodKategorii ''' 
                                                    Case "KodKategorii".ToUpper
                                                        .KodKategorii = ch1.InnerText

                                                    ''' OpisKategorii ''' 
                                                    Case "OpisKategorii".ToUpper
                                                        .OpisKategorii = ch1.InnerText

                                                    ''' KodPodkategorii ''' 
                                                    Case "KodPodkategorii".ToUpper
                                                        .KodPodkategorii = ch1.InnerText

                                                    ''' OpisPodkategorii ''' 
                                                    Case "OpisPodkategorii".ToUpper
                                                        .OpisPodkategorii = ch1.InnerText

                                                    ''' BilansOtwarciaWinien ''' 
                                                    Case "BilansOtwarciaWinien".ToUpper
                                                        .BilansOtwarciaWinien = JK_CDBL(ch1.InnerText)

                                                    ''' BilansOtwarciaMa ''' 
                                                    Case "BilansOtwarciaMa".ToUpper
                                                        .BilansOtwarciaMa = JK_CDBL(ch1.InnerText)

                                                    ''' ObrotyWinien ''' 
                                                    Case "ObrotyWinien".ToUpper
                                                        .ObrotyWinien = JK_CDBL(ch1.InnerText)

                                                    ''' ObrotyMa ''' 
                                                    Case "ObrotyMa".ToUpper
                                                        .ObrotyMa = JK_CDBL(ch1.InnerText)

                                                    ''' ObrotyWinienNarast ''' 
                                                    Case "ObrotyWinienNarast".ToUpper
                                                        .ObrotyWinienNarast = JK_CDBL(ch1.InnerText)

                                                    ''' ObrotyMaNarast ''' 
                                                    Case "ObrotyMaNarast".ToUpper
                                                        .ObrotyMaNarast = JK_CDBL(ch1.InnerText)

                                                    ''' SaldoWinien ''' 
                                                    Case "SaldoWinien".ToUpper
                                                        .SaldoWinien = JK_CDBL(ch1.InnerText)

                                                    ''' SaldoMa ''' 
                                                    Case "SaldoMa".ToUpper
                                                        .SaldoMa = JK_CDBL(ch1.InnerText)

                                                    ' JK_error is called with no arguments, so it
                                                    ' receives neither the unknown element name nor the
                                                    ' record being built.
                                                    Case Else
                                                        JK_error()

                                                End Select

                                            Next
                                        End With

                                        ' The account is added only after all its children were
                                        ' read. If any child throws, the exception leaves the loop
                                        ' before this line and the partly filled account is never
                                        ' added.
                                        ZOiSy_AddNew(zois)

                                    ''' DZIENNIK ''' 
                                    ''' -------------------------------------------------
                                    Case "Dziennik".ToUpper
                                        ' Each Dziennik element fills two objects in step, a
                                        ' Dziennik_Class entry and a KontoZapisNag_Class header,
                                        ' with the same field values.
                                        Dim dziennik As New Dziennik_Class
                                        Dim dziennik_2 As New KontoZapisNag_Class

                                        For Each ch1 As Xml.XmlElement In ch

                                            Select Case ch1.LocalName.ToUpper

                                                ''' LpZapisuDziennika ''' 
                                                Case "LpZapisuDziennika".ToUpper
                                                    ' The first object gets the ordinal converted by
                                                    ' CInt, which throws on non-numeric text. The second
                                                    ' is assigned the raw text, so its member type
                                                    ' decides any conversion.
                                                    dziennik.LpZapisuDziennika = CInt(ch1.InnerText)
                                                    dziennik_2.LpZapisuDziennika = ch1.InnerText

                                                ''' NrZapisuDziennika ''' 
                                                Case "NrZapisuDziennika".ToUpper
                                                    dziennik.NrZapisuDziennika = ch1.InnerText
                                                    ' CRC_Nag on the entry and CRC on the header are
                                                    ' computed from NrZapisuDziennika by the same call
                                                    ' and encoding choice. KontoZapis uses that same
                                                    ' call on NrZapisu for its own CRC_Nag, so the
                                                    ' values can be compared.
                                                    dziennik.CRC_Nag = JK_CRC32_Oddaj(ch1.InnerText, JK_CRC32_Module._Encoding_Enum._Default)

                                                    dziennik_2.NrZapisuDziennika = ch1.InnerText
                                                    dziennik_2.CRC = JK_CRC32_Oddaj(ch1.InnerText, JK_CRC32_Module._Encoding_Enum._Default)

                                                ''' OpisDziennika ''' 
                                                Case "OpisDziennika".ToUpper
                                                    ' Mid takes at most the first 20 characters,
                                                    ' counting from 1. For example,
                                                    ' "ABCDEFGHIJKLMNOPQRSTUVWXYZ" becomes
                                                    ' "ABCDEFGHIJKLMNOPQRST", while shorter or empty
                                                    ' text is kept unchanged.
                                                    dziennik.OpisDziennika = Mid(ch1.InnerText, 1, 20)
                                                    dziennik_2.OpisDziennika = Mid(ch1.InnerText, 1, 20)

                                                ''' NrDowoduKsiegowego ''' 
                                                Case "NrDowoduKsiegowego".ToUpper
                                                    dziennik.NrDowoduKsiegowego = ch1.InnerText
                                                    dziennik_2.NrDowoduKsiegowego = ch1.InnerText

                                                ''' RodzajDowodu ''' 
                                                Case "RodzajDowodu".ToUpper
                                                    dziennik.RodzajDowodu = ch1.InnerText
                                                    dziennik_2.RodzajDowodu = ch1.InnerText

                                                ''' DataOperacji ''' 
                                                Case "DataOperacji".ToUpper
                                                    ' CDate is called separately for each object, so the
                                                    ' same text is converted twice and both objects get
                                                    ' equal dates. The two date fields below follow the
                                                    ' same pattern.
                                                    dziennik.DataOperacji = CDate(ch1.InnerText)
                                                    dziennik_2.DataOperacji = CDate(ch1.InnerText)


                                                ''' DataDowodu ''' 
                                                Case "DataDowodu".ToUpper
                                                    dziennik.DataDowodu = CDate(ch1.InnerText)
                                                    dziennik_2.DataDowodu = CDate(ch1.InnerText)

                                                ''' DataKsiegowania ''' 
                                                Case "DataKsiegowania".ToUpper
                                                    dziennik.DataKsiegowania = CDate(ch1.InnerText)
                                                    dziennik_2.DataKsiegowania = CDate(ch1.InnerText)

                                                ''' KodOperatora ''' 
                                                Case "KodOperatora".ToUpper
                                                    dziennik.KodOperatora = ch1.InnerText
                                                    dziennik_2.KodOperatora = ch1.InnerText

                                                ''' OpisOperacji ''' 
                                                Case "OpisOperacji".ToUpper
                                                    dziennik.OpisOperacji = ch1.InnerText
                                                    dziennik_2.OpisOperacji = ch1.InnerText

                                                ''' DziennikKwotaOperacji ''' 
                                                Case "DziennikKwotaOperacji".ToUpper
                                                    dziennik.DziennikKwotaOperacji = JK_CDBL(ch1.InnerText)
                                                    dziennik_2.DziennikKwotaOperacji = JK_CDBL(ch1.InnerText)
                                                ' As in the ZOiS block, an unknown name leads to a
                                                ' JK_error call with no arguments.
                                                Case Else
                                                    JK_error()

                                            End Select

                                        Next

                                        ' Both objects are added only once the whole element was
                                        ' read, the entry first and then the header. An exception
                                        ' before this point adds neither.
                                        Dzienniki_AddNew(dziennik)
                                        KontaZapisyNag_AddNew(dziennik_2)

                                    ''' KONTOZAPIS ''' 
                                    ''' -------------------------------------------------
                                    Case "KontoZapis".ToUpper
                                        ' One KontoZapisPozycje_Class per KontoZapis element holds
                                        ' both the Winien and the Ma side of the posting.
                                        Dim kontozapis As New KontoZapisPozycje_Class

                                        For Each ch1 As Xml.XmlElement In ch


                                            Select Case ch1.LocalName.ToUpper

                                                ''' LpZapisu ''' 
                                                Case "LpZapisu".ToUpper
                                                    ' CInt throws on a non-numeric ordinal, which ends
                                                    ' the whole read through the inner Catch.
                                                    kontozapis.LpZapisu = CInt(ch1.InnerText)

                                                ''' NrZapisu ''' 
                                                Case "NrZapisu".ToUpper
                                                    kontozapis.NrZapisu = ch1.InnerText
                                                    ' CRC_Nag is taken from NrZapisu with the same call
                                                    ' and encoding choice used for the Dziennik numbers
                                                    ' above.
                                                    kontozapis.CRC_Nag = JK_CRC32_Oddaj(ch1.InnerText, JK_CRC32_Module._Encoding_Enum._Default)

                                                ''' KodKontaWinien ''' 
                                                Case "KodKontaWinien".ToUpper
                                                    ' Replace removes every lowercase occurrence of
                                                    ' "null", case-sensitively. So "null" becomes an
                                                    ' empty code, "201-null" becomes "201-", and "NULL"
                                                    ' stays as it is. KodKontaMa below is treated the
                                                    ' same way.
                                                    kontozapis.KodKontaWinien = ch1.InnerText.Replace("null", "")

                                                ''' KwotaWinien ''' 
                                                Case "KwotaWinien".ToUpper
                                                    kontozapis.KwotaWinien = JK_CDBL(ch1.InnerText)

                                                ''' KwotaWinienWaluta ''' 
                                                Case "KwotaWinienWaluta".ToUpper
                                                    kontozapis.KwotaWinienWaluta = JK_CDBL(ch1.InnerText)

                                                ''' KodWalutyWinien ''' 
                                                Case "KodWalutyWinien".ToUpper
                                                    kontozapis.KodWalutyWinien = ch1.InnerText

                                                ''' OpisZapisuWinien ''' 
                                                Case "OpisZapisuWinien".ToUpper
                                                    kontozapis.OpisZapisuWinien = ch1.InnerText

                                                ''' KodKontaMa ''' 
                                                Case "KodKontaMa".ToUpper
                                                    kontozapis.KodKontaMa = ch1.InnerText.Replace("null", "")

                                                ''' KwotaMa ''' 
                                                Case "KwotaMa".ToUpper
                                                    kontozapis.KwotaMa = JK_CDBL(ch1.InnerText)

                                                ''' KwotaMaWaluta ''' 
                                                Case "KwotaMaWaluta".ToUpper
                                                    kontozapis.KwotaMaWaluta = JK_CDBL(ch1.InnerText)

                                                ''' KodWalutyma ''' 
                                                Case "KodWalutyma".ToUpper
                                                    ' The label is upper-cased before comparison, so its
                                                    ' lowercase "ma" still matches a KodWalutyMa
                                                    ' element.
                                                    kontozapis.KodWalutyMa = ch1.InnerText

                                                ''' OpisZapisuMa ''' 
                                                Case "OpisZapisuMa".ToUpper
                                                    kontozapis.OpisZapisuMa = ch1.InnerText

                                                Case Else
                                                    JK_error()

                                            End Select
                                        Next
                                        ' The posting is added only after all its children were
                                        ' read, so a posting whose read throws is not added.
                                        KontoZapisPozycje_AddNew(kontozapis)

                                End Select
                                ' Both counters advance for every root child, including ones
                                ' matched by no Case. The percentage therefore follows position in
                                ' the file rather than records stored.
                                lpp += 1
                                lp += 1
                                ' The check passes once lpp reaches 501. With wszystko = 10000,
                                ' the first update shows CInt(501 * 100 / 10000) = CInt(5.01) = 5
                                ' percent, and the next update comes at lp = 1002.
                                If lpp > 500 Then
                                    ' form is typed Object, so TSL_Status is resolved late at run
                                    ' time. A form without that member throws, and the read ends
                                    ' with the decoding message.
                                    form.TSL_Status.Text = "Wczytywanie danych (krok 3 " & CInt((lp * 100) / wszystko) & "%)..."
                                    ' DoEvents lets the form repaint the new status and process
                                    ' pending messages while the long loop runs.
                                    Windows.Forms.Application.DoEvents()
                                    lpp = 0
                                    JK_Redukuj_Pamiec()
                                End If
                            Next
                        End If

                    Next
                    ' This is the final call after the walk. The status label is not set to 100
                    ' percent here, so it keeps the last value shown.
                    JK_Redukuj_Pamiec()
                    Windows.Forms.Application.DoEvents()

                    ' Callers get the exact string "OK" on success. Every failure returns a
                    ' message made of one of two Polish prefixes followed by the exception's
                    ' Message.
                    Return "OK"
                Catch ex As Exception
                    ' Errors after the load, such as failed date or number conversions, invalid
                    ' casts or a missing attribute, return this decoding message. Records added
                    ' before the failure stay added.
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message
                End Try
            Catch ex As Exception
                ' This is reached for failures before the walk begins, chiefly in Load.
                Return "Błąd struktury XML => " & ex.Message
            End Try
        End Function


    End Structure

End Class
