' Reads a JPK_KR_PD XML file into this structure: header and entity values are written to the
' Naglowek and Podmiot1 fields, and each ZOiS and Dziennik element becomes a record passed to
' ZOiSy_AddNew or Dzienniki_AddNew. Elements are matched by local name, ignoring case, so
' namespace prefixes and letter case in the file do not affect matching. Each journal entry gets a
' sequence number in its CRC field, and its KontoZapis postings copy that number into D_CRC, which
' is how postings stay tied to their entry. The method returns "OK" on success, or an error string
' instead of throwing.
Partial Public Class JK_Struktury

    Partial Public Structure JK_JPK_KR_PD_Class

        'Struktura Pliku JPK
        Public Function Wczytaj_JPK_KR_PD(form As Object, sciezka_do_pliku_JPK_KR_PD As String) As String

            ' Any exception is turned into the returned error text. Fields and records already
            ' written before the failure are not rolled back, so a failed load can leave the
            ' structure partly filled.
            Try

                ' The whole file is parsed into memory first. A missing file or malformed XML
                ' throws here, before any field is changed.
                Dim xmlDoc As XDocument = XDocument.Load(sciezka_do_pliku_JPK_KR_PD)

                ' This is called after the document has loaded and before any values are copied
                ' out of it.
                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()

                Dim xRoot = xmlDoc.Root

                '--- Naglowek ---
                Dim xNaglowek = xRoot.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Naglowek", StringComparison.OrdinalIgnoreCase))

                ' If the header element is absent, every Naglowek field keeps whatever value it
                ' held before this call.
                If xNaglowek IsNot Nothing Then

                    ' The form code is read from the kodSystemowy attribute, not from the element
                    ' text. The ?. chain yields Nothing when either the element or the attribute
                    ' is missing.
                    Me.Naglowek.KodFormularza = xNaglowek.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODFORMULARZA", StringComparison.OrdinalIgnoreCase))?.Attribute("kodSystemowy")?.Value
                    Me.Naglowek.WariantFormularza = xNaglowek.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "WARIANTFORMULARZA", StringComparison.OrdinalIgnoreCase))?.Value
                    Me.Naglowek.CelZlozenia = xNaglowek.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "CELZLOZENIA", StringComparison.OrdinalIgnoreCase))?.Value
                    ' CDate converts the text to a date. A value it cannot interpret throws, which
                    ' aborts the whole load through the Catch below.
                    Me.Naglowek.DataWytworzeniaJPK = CDate(xNaglowek.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DATAWYTWORZENIAJPK", StringComparison.OrdinalIgnoreCase))?.Value)
                    Me.Naglowek.DataOd = CDate(xNaglowek.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DATAOD", StringComparison.OrdinalIgnoreCase))?.Value)
                    Me.Naglowek.DataDo = CDate(xNaglowek.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DATADO", StringComparison.OrdinalIgnoreCase))?.Value)
                    Me.Naglowek.DomyslnyKodWaluty = xNaglowek.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "DOMYSLNYKODWALUTY", StringComparison.OrdinalIgnoreCase))?.Value
                    Me.Naglowek.KodUrzedu = xNaglowek.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODURZEDU", StringComparison.OrdinalIgnoreCase))?.Value

                End If

                '--- Podmiot1 ---
                Dim xPodmiot1 = xRoot.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "PODMIOT1", StringComparison.OrdinalIgnoreCase))

                ' Identification and address are separate optional groups. Either one can be
                ' missing without affecting the other.
                If xPodmiot1 IsNot Nothing Then

                    Dim xIdentyfikatorPodmiotu = xPodmiot1.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "IdentyfikatorPodmiotu", StringComparison.OrdinalIgnoreCase))

                    If xIdentyfikatorPodmiotu IsNot Nothing Then
                        Me.Podmiot1.NIP = xIdentyfikatorPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "NIP", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.PelnaNazwa = xIdentyfikatorPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "PELNANAZWA", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.REGON = xIdentyfikatorPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "REGON", StringComparison.OrdinalIgnoreCase))?.Value
                    End If

                    Dim xAdresPodmiotu = xPodmiot1.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "AdresPodmiotu", StringComparison.OrdinalIgnoreCase))

                    If xAdresPodmiotu IsNot Nothing Then
                        Me.Podmiot1.KodKraju = xAdresPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODKRAJU", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.Wojewodztwo = xAdresPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "WOJEWODZTWO", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.Powiat = xAdresPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "POWIAT", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.Gmina = xAdresPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "GMINA", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.Ulica = xAdresPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "ULICA", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.NrDomu = xAdresPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "NRDOMU", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.NrLokalu = xAdresPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "NRLOKALU", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.Miejscowosc = xAdresPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "MIEJSCOWOSC", StringComparison.OrdinalIgnoreCase))?.Value
                        Me.Podmiot1.KodPocztowy = xAdresPodmiotu.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "KODPOCZTOWY", StringComparison.OrdinalIgnoreCase))?.Value
                    End If

                End If

                '--- ZOiS ---

                For Each xZOiS In xRoot.Descendants.Where(Function(x) x.Name.LocalName.StartsWith("ZOIS", StringComparison.OrdinalIgnoreCase) AndAlso x.Name.LocalName.Length = 5 AndAlso Char.IsDigit(x.Name.LocalName(4)) AndAlso Val(x.Name.LocalName(4)) >= 1 AndAlso Val(x.Name.LocalName(4)) <= 8)

                    ' The filter above searches all descendants, not only root children. It keeps
                    ' names of exactly five characters made of "ZOIS" in any case and a digit from
                    ' 1 to 8. For example, "ZOiS3" and "zois8" pass, while "ZOiS9", "ZOiS0" and
                    ' "ZOiS10" are skipped.
                    Dim ZOiS As ZOiS_Class = Nothing

                    ' The filter guarantees that Substring(4) is a single digit from 1 to 8. So
                    ' "ZOiS3" gives Znacznik_ZOiS = 3.
                    ZOiS.Znacznik_ZOiS = CInt(xZOiS.Name.LocalName.Substring(4))
                    ZOiS.S_1 = xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_1", StringComparison.OrdinalIgnoreCase))?.Value

                    ' The CRC is derived from the S_1 text, so it must be computed after S_1 has
                    ' been read. Unlike the journal CRC below, it depends on content, not on
                    ' position.
                    ZOiS.CRC = CStr(JK_CRC32_Oddaj(ZOiS.S_1, JK_CRC32_Module._Encoding_Enum._Default))

                    ZOiS.S_2 = xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_2", StringComparison.OrdinalIgnoreCase))?.Value
                    ZOiS.S_3 = xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_3", StringComparison.OrdinalIgnoreCase))?.Value
                    ' Amounts go through JK_CDBL, which also receives Nothing when the element is
                    ' absent.
                    ZOiS.S_4 = JK_CDBL(xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_4", StringComparison.OrdinalIgnoreCase))?.Value)
                    ZOiS.S_5 = JK_CDBL(xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_5", StringComparison.OrdinalIgnoreCase))?.Value)
                    ZOiS.S_6 = JK_CDBL(xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_6", StringComparison.OrdinalIgnoreCase))?.Value)
                    ZOiS.S_7 = JK_CDBL(xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_7", StringComparison.OrdinalIgnoreCase))?.Value)
                    ZOiS.S_8 = JK_CDBL(xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_8", StringComparison.OrdinalIgnoreCase))?.Value)
                    ZOiS.S_9 = JK_CDBL(xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_9", StringComparison.OrdinalIgnoreCase))?.Value)
                    ZOiS.S_10 = JK_CDBL(xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_10", StringComparison.OrdinalIgnoreCase))?.Value)
                    ZOiS.S_11 = JK_CDBL(xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_11", StringComparison.OrdinalIgnoreCase))?.Value)
                    ZOiS.S_12_1 = xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_12_1", StringComparison.OrdinalIgnoreCase))?.Value
                    ZOiS.S_12_2 = xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_12_2", StringComparison.OrdinalIgnoreCase))?.Value
                    ZOiS.S_12_3 = xZOiS.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "S_12_3", StringComparison.OrdinalIgnoreCase))?.Value

                    ' The record is added only after all its fields are set. A conversion failure
                    ' in any field skips the add and ends the load.
                    ZOiSy_AddNew(ZOiS)

                Next

                '--- Dziennik ---

                Dim i As Integer = 0

                ' Only direct children of the root named Dziennik are read, in document order. The
                ' variable i counts them from zero.
                For Each xDziennik In xRoot.Elements.Where(Function(x) String.Equals(x.Name.LocalName, "Dziennik", StringComparison.OrdinalIgnoreCase))

                    Dim Dziennik As Dziennik_Class = Nothing

                    Dziennik.D_1 = xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_1", StringComparison.OrdinalIgnoreCase))?.Value
                    Dziennik.D_2 = xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_2", StringComparison.OrdinalIgnoreCase))?.Value
                    Dziennik.D_3 = xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_3", StringComparison.OrdinalIgnoreCase))?.Value
                    Dziennik.D_4 = xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_4", StringComparison.OrdinalIgnoreCase))?.Value

                    ' The CRC is a 1-based position, not a checksum: the first Dziennik gets "1"
                    ' and the third gets "3". It must be set before the posting loop, because
                    ' every posting copies it.
                    Dziennik.CRC = CStr(i + 1)

                    Dziennik.D_5 = xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_5", StringComparison.OrdinalIgnoreCase))?.Value
                    ' All three date fields are converted with CDate, so one bad date aborts the
                    ' whole load, not just this entry.
                    Dziennik.D_6 = CDate(xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_6", StringComparison.OrdinalIgnoreCase))?.Value)
                    Dziennik.D_7 = CDate(xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_7", StringComparison.OrdinalIgnoreCase))?.Value)
                    Dziennik.D_8 = CDate(xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_8", StringComparison.OrdinalIgnoreCase))?.Value)
                    Dziennik.D_9 = xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_9", StringComparison.OrdinalIgnoreCase))?.Value
                    Dziennik.D_10 = xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_10", StringComparison.OrdinalIgnoreCase))?.Value
                    Dziennik.D_11 = JK_CDBL(xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_11", StringComparison.OrdinalIgnoreCase))?.Value)
                    Dziennik.D_12 = xDziennik.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "D_12", StringComparison.OrdinalIgnoreCase))?.Value

                    ' Postings are read only from direct KontoZapis children of the current
                    ' Dziennik. An entry with no postings is still added.
                    For Each xKontoZapis In xDziennik.Elements.Where(Function(x) String.Equals(x.Name.LocalName, "KontoZapis", StringComparison.OrdinalIgnoreCase))

                        Dim zapis As Dziennik_Class.KontoZapis_Class = Nothing

                        ' Replace removes every case-sensitive occurrence of "NULL" inside the
                        ' text. So "NULL" becomes "" and "A_NULL" becomes "A_", while "null" is
                        ' left as is. The ?. before Replace keeps a missing element as Nothing.
                        zapis.Z_1 = xKontoZapis.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Z_1", StringComparison.OrdinalIgnoreCase))?.Value?.Replace("NULL", "")
                        zapis.Z_2 = xKontoZapis.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Z_2", StringComparison.OrdinalIgnoreCase))?.Value?.Replace("NULL", "")
                        zapis.Z_3 = xKontoZapis.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Z_3", StringComparison.OrdinalIgnoreCase))?.Value?.Replace("NULL", "")
                        zapis.Z_4 = JK_CDBL(xKontoZapis.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Z_4", StringComparison.OrdinalIgnoreCase))?.Value)
                        zapis.Z_5 = JK_CDBL(xKontoZapis.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Z_5", StringComparison.OrdinalIgnoreCase))?.Value)
                        zapis.Z_6 = xKontoZapis.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Z_6", StringComparison.OrdinalIgnoreCase))?.Value?.Replace("NULL", "")
                        zapis.Z_7 = JK_CDBL(xKontoZapis.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Z_7", StringComparison.OrdinalIgnoreCase))?.Value)
                        zapis.Z_8 = JK_CDBL(xKontoZapis.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Z_8", StringComparison.OrdinalIgnoreCase))?.Value)
                        zapis.Z_9 = xKontoZapis.Elements.FirstOrDefault(Function(x) String.Equals(x.Name.LocalName, "Z_9", StringComparison.OrdinalIgnoreCase))?.Value?.Replace("NULL", "")

                        ' This copies the entry's sequence number, for example "2" for the second
                        ' Dziennik, so the posting can be matched back to its entry.
                        zapis.D_CRC = Dziennik.CRC

                        ' Postings are attached to the local Dziennik before Dzienniki_AddNew
                        ' runs, so the entry handed over already carries all of them.
                        Dziennik.KontaZapisy_AddNew(zapis)

                    Next

                    Dzienniki_AddNew(Dziennik)

                    ' The counter advances only after an entry has been added. A failed entry ends
                    ' the load, so numbering never skips a value.
                    i += 1

                Next

                ' Callers detect success by comparing the result with this exact string.
                Return "OK"
            Catch ex As Exception
                ' The same prefix is used for every exception, including a missing file and date
                ' or number conversion errors, not only for XML structure problems.
                Return "Błąd struktury XML => " & ex.Message
            End Try

        End Function

    End Structure


End Class
