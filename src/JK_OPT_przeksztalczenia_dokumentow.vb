' Handles trade and warehouse documents through COM objects created from the session object, and
' also splits a one-line Polish address with a regular expression. przeksztalc_dokumentHA turns an
' existing document into another document type by aggregation.
' przeksztalc_dokumentHA_FPF_do_Zaliczki_DleteInsert creates an advance document for an FPF after
' checking earlier advances, and can replace its generated positions with supplied ones. Both
' methods return a Wynik, with a message in za and the new document ID in new_ID, or -1 on
' failure. Each stage is committed by a session Save.
Partial Public Module JK_Module_Optima


    Public Class DekoderAdresuPolskiego


        Public Property Ulica As String
        Public Property Numer As String
        Public Property KodPocztowy As String
        Public Property Miasto As String

        Public Shared Function Dekoduj(ByVal pelnyAdres As String) As DekoderAdresuPolskiego
            ' The lazy street group stops at the first number that is followed by a NN-NNN postal
            ' code. For example, "3 Maja 5 00-001 Kraków" gives Ulica "3 Maja", Numer "5",
            ' KodPocztowy "00-001", Miasto "Kraków". IgnoreCase also lets lower-case letters such
            ' as "12a" match in the number.
            Dim wzorzec As String = "^(?<ulica>.+?)\s+(?<numer>\d+[\d\-\/A-Z]*)\s+(?<kod>\d{2}-\d{3})\s+(?<miasto>.+)$"
            Dim regex As New System.Text.RegularExpressions.Regex(wzorzec, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim match As System.Text.RegularExpressions.Match = regex.Match(pelnyAdres)

            ' Sprawdzamy czy "wzorzec" pasuje do tekstu
            If match.Success Then
                Return New DekoderAdresuPolskiego With {
                    .Ulica = match.Groups("ulica").Value.Trim(),
                    .Numer = match.Groups("numer").Value.Trim(),
                    .KodPocztowy = match.Groups("kod").Value.Trim(),
                    .Miasto = match.Groups("miasto").Value.Trim()
                }
            Else
                ' Nie udało się rozbić adresu
                Return Nothing
            End If
        End Function




    End Class




    Partial Public Class JK_OPT_przeksztalczenia_dokumentow


        Public Function przeksztalc_dokumentHA(ByRef _JK_OPT_Sesja As Object, _TrN_TrNID As Integer, _NEW_TrN_TypDokumentu As Integer) As Wynik
            JK_Stop("przeksztalc_dokumentHA")
            Try


                Dim Dokument As Object = _JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag").Item(" TrN_TrNID = " & _TrN_TrNID)
                ' Only documents with Bufor 0 are converted; a buffered document gets new_ID -1
                ' and nothing is changed.
                If Dokument.Bufor = 0 Then

                    Dim Sugestie As ADODB.Recordset
                    Sugestie = _JK_OPT_Sesja.CreateObject("ADODB.Recordset")
                    ' This one-row recordset, holding only the source ID, is the list of documents
                    ' handed to AgregujDokumenty2.
                    Sugestie.Open(" select ID = " & _TrN_TrNID, _JK_OPT_Sesja.Connection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockBatchOptimistic, 1)

                    Dim NEW_ID_Dokumentu As Integer = 0

                    Dim NEW_NumerNr As Integer

                    Dim Kod As Integer


                    ' Kod, NEW_NumerNr and NEW_ID_Dokumentu receive output values from the call;
                    ' the new ID can come back as 0.
                    Dokument.SerwisHaMag.AgregujDokumenty2(Dokument.TypDokumentu, Sugestie, 0, _NEW_TrN_TypDokumentu, Kod, NEW_NumerNr, NEW_ID_Dokumentu)

                    _JK_OPT_Sesja.Save()

                    ' If no ID is returned, it is recovered from the relation records that link
                    ' this source to the target type. MoveLast makes GetRows start at the last
                    ' match, and (4, 0) is the fifth field of that row.
                    If NEW_ID_Dokumentu = 0 Then
                        Dim rs As Object = Dokument.Relacje.Recordset
                        rs.Filter = " trr_trnid = " & Dokument.ID & " and trr_fatyp = " & _NEW_TrN_TypDokumentu
                        rs.MoveLast()
                        NEW_ID_Dokumentu = DirectCast(CType(rs.GetRows, Object(,))(4, 0), Integer)
                    End If

                    Return New Wynik With {.za = "Przekształcono dokument poprawnie.", .new_ID = NEW_ID_Dokumentu}
                Else
                    Return New Wynik With {.za = "#CBłąd (przeksztalc_dokumentHA) Dokument jest w Buforze!", .new_ID = -1}
                End If
            Catch ex As Exception
                ' On an exception, the error handler is notified and the function result carries
                ' the message with new_ID -1.
                przeksztalc_dokumentHA = New Wynik With {.za = "#CBłąd (przeksztalc_dokumentHA) " & ex.Message, .new_ID = -1}
                _Bledy_Obsluga_Komunikatow_Catch("Błąd (przeksztalc_dokumentHA)", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Function

        Public Function przeksztalc_dokumentHA_FPF_do_Zaliczki_DleteInsert(ByRef _JK_OPT_Sesja As Object, _TrN_TrNID_FPF As Integer, _Kwota_Zaliczki As Double, _Pozycje As JK_Struktury.Dokument_HA_Class.Pozycja_HA(), _Kasuj_Pozycje As Boolean, Optional _NumerNr As Integer = Nothing, Optional _Rejestr As String = Nothing, Optional _DDfID As String = Nothing, Optional _DDf_Symbol As String = Nothing) As Wynik
            JK_Stop("przeksztalc_dokumentHA_FPF_do_Zaliczki_DleteInsert")
            Try


                ' Earlier advance invoices for this FPF are summed as currency net plus VAT to get
                ' the amount already invoiced.
                Dim lista_zaliczek As DataTable = Tabela_WykonajPolecenie_ExecuteReader(" exec cdn.[PobierzFakZaliczkowe] " & _TrN_TrNID_FPF, False, 0)
                Dim Juz_zaliczki As Double = 0
                For Each x As DataRow In lista_zaliczek.Rows
                    Juz_zaliczki += x("trv_nettowal") + x("trv_vatwal")
                    Dim Tabela_Zaliczki = Tabela_Select("trn_Bufor, trn_NumerPelny", "cdn.tranag", " trn_trnid = " & x("trn_trnid"), "", False, 0)
                    If Tabela_Zaliczki.Rows.Count > 0 Then
                        ' An earlier advance that is still in the buffer blocks a new one.
                        If Tabela_Zaliczki.Rows(0)("trn_Bufor") = 1 Then
                            Return New Wynik With {.za = "#CDokument " & Tabela_Zaliczki.Rows(0)("trn_NumerPelny") & " jest w buforze! Dodanie kolejnej zaliczki jest niemożliwe!", .new_ID = -1}
                        End If
                    End If
                Next

                Dim DokumentyHaMag As Object = _JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag").Item(" Trn_TrnId = " & _TrN_TrNID_FPF)
                Dim FakturyZaliczkoweHaMag As Object = DokumentyHaMag.Zaliczki

                ' Example: with an FPF gross of 1000, earlier advances of 600 and a new advance of
                ' 500, the total is 1100 > 1000, so the request is refused.
                If (_Kwota_Zaliczki + Juz_zaliczki) > DokumentyHaMag.RazemBruttoWal Then
                    Return New Wynik With {.za = "#CKowta zaliczki (łącznie z poprzednimi zaliczkami) przekracza wartość dokumentu! Kwota dotychczasowych zaliczek: " & Format(Juz_zaliczki, "# ### ##0.00"), .new_ID = -1}
                End If

                ' A new document of type 302 is created and linked to the source FPF through
                ' OryginalID.
                Dim ZLA_CDN_DokumentHaMag As Object = _JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag").AddNew
                ZLA_CDN_DokumentHaMag.Rodzaj = 302200
                ZLA_CDN_DokumentHaMag.TypDokumentu = 302
                ZLA_CDN_DokumentHaMag.OryginalID = _TrN_TrNID_FPF

                Dim Numerator As Object = Type.GetType("OP_KASBOLib.Numerator")
                Numerator = ZLA_CDN_DokumentHaMag.Numerator

                ' Numbering settings are applied only when passed; a definition given by symbol is
                ' set after one given by ID, so the symbol wins if both are passed.
                If IsNothing(_DDfID) = False Then
                    Numerator.DefinicjaDokumentu = _JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").item("DDf_DDfID = " & _DDfID)
                End If

                If IsNothing(_DDf_Symbol) = False Then
                    ' Single quotes are doubled so the symbol stays a valid literal in the filter.
                    Numerator.DefinicjaDokumentu = _JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").item("DDf_Symbol = '" & _DDf_Symbol.Replace("'", "''") & "' ")
                End If

                If IsNothing(_Rejestr) = False Then
                    Numerator.Rejestr = _Rejestr
                End If

                If IsNothing(_NumerNr) = False Then
                    Numerator.NumerNr = _NumerNr
                End If

                ' The advance amount is distributed first and saved, so the new document has an ID
                ' before positions are touched.
                ZLA_CDN_DokumentHaMag.RozdzielZaliczki(_Kwota_Zaliczki)
                _JK_OPT_Sesja.Save()

                ' Without deletion, the supplied positions are added next to the ones produced by
                ' RozdzielZaliczki.
                If _Kasuj_Pozycje = False Then

                    dodaj_pozycje_dokumentuHA(_JK_OPT_Sesja, ZLA_CDN_DokumentHaMag, _Pozycje, Nothing)

                Else

                    Dim cdn_dokument As Object = _JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag").Item("TrN_TrNID=" & ZLA_CDN_DokumentHaMag.ID)
                    Dim ELE As Object = cdn_dokument.Elementy
                    Dim ilosc = ELE.Count

                    ' The IDs of the existing positions are captured before the supplied positions
                    ' are added, so that only those older positions are deleted afterwards.
                    Dim Lista As New ArrayList
                    For Each wx In ELE
                        Lista.Add(wx.ID)
                    Next
                    'Kasuje wszystko

                    dodaj_pozycje_dokumentuHA(_JK_OPT_Sesja, ZLA_CDN_DokumentHaMag, _Pozycje, Nothing)


                    ' The document is loaded again so that its Elementy reflect the newly added
                    ' positions before the old IDs are deleted.
                    cdn_dokument = _JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag").Item("TrN_TrNID=" & ZLA_CDN_DokumentHaMag.ID)

                    For Each wof In Lista
                        cdn_dokument.Elementy.Delete(" tre_treid = " & wof)
                    Next

                End If

                ' This second save commits the position changes; the earlier save covered only the
                ' distributed advance.
                _JK_OPT_Sesja.Save()

                Return New Wynik With {.za = "Przekształcono dokument poprawnie.", .new_ID = ZLA_CDN_DokumentHaMag.ID}
            Catch ex As Exception
                przeksztalc_dokumentHA_FPF_do_Zaliczki_DleteInsert = New Wynik With {.za = "#CBłąd (przeksztalc_dokumentHA_FPF_do_Zaliczki_DleteInsert_XXX) " & ex.Message, .new_ID = -1}
                _Bledy_Obsluga_Komunikatow_Catch("Błąd (przeksztalc_dokumentHA_FPF_do_Zaliczki_DleteInsert_XXX)", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Function




    End Class


End Module
