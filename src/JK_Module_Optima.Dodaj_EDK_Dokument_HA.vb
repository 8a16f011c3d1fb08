' Transfers a collection of documents into additional-register records through a COM session, with
' one session and one save per document. Dodaj_EDK walks the documents and resolves each
' counterparty by tax number. If that lookup fails it creates the counterparty with
' JK_OPT_Dodaj_KNT, or uses the record with ID 1 when the number is blank. It then fills the
' register entry, its dates and its additional amounts before saving. Progress and errors go to
' Form_Status_Dodaj_Opis and, when given, to the calling form's status label.
Imports System.Data.OleDb
Imports System.Math
Imports System.Xml.Serialization
Imports System.Net.Mail
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.ServiceModel.Description
Imports System.Data.SqlClient

Partial Public Module JK_Module_Optima



    Private Sub JK_EPP_KB_Dodaj_ZapisKB(ByVal _Bra_Akronim As String, ByVal _czy_typ_Bank As Boolean, ByVal _BRp_BRpID As Integer, ByVal _Bankowe As ArrayList, ByVal _Kasowe As ArrayList, ByVal _form As Object, ByVal _RadioButton_Zakladaj_Brakujacych_KNT As RadioButton)

    End Sub
    Public Sub Dodaj_EDK(ByVal Dokumenty As JK_Struktury.Dokumenty_EDK_Class, ByVal Jako_Akronim_Uzyj_PodmiotKod As Boolean, Optional ByVal Uzywaj_Tylko_Knt_Nieokreslony As Boolean = False, Optional ByVal forma_wolajaca As Form_Pusta = Nothing)
        JK_Stop("Dodaj_EDK() 'chwilowo wyłączone")
        ' Lenght is the count used in the "n of m" messages; when it is zero the whole method does
        ' nothing beyond the first call.
        Dim Liczba_Dok = Dokumenty.Lenght
        Dim Dok_Licznik As Integer = 0
        If Liczba_Dok > 0 Then
            Form_Status_Dodaj_Opis("Liczba dokumentów do przeniesienia: " & Liczba_Dok)
            If _Czy_Wersja_Demo Then Form_Status_Dodaj_Opis("#CWersja DEMO przenosi max 10 dokumentów.")

            ' The two nested Try blocks keep one failing document from stopping the loop: the
            ' inner one logs generation errors with their messages, the outer one catches anything
            ' else.
            For Each Dok In Dokumenty.Dokumenty_EDK
                Try
                    Dok_Licznik += 1
                    Form_Status_Dodaj_Opis("Generuję zapisy EDK (" & Dok_Licznik & " z " & Liczba_Dok & ") dokument: " & Dok.NrDokumentu)
                    If Not IsNothing(forma_wolajaca) Then forma_wolajaca.TSL_Status.Text = "(" & Dok_Licznik & " z " & Liczba_Dok & ") " & Dok.NrDokumentu
                    ' Lets the form repaint its status between documents, since the loop runs on
                    ' the UI thread.
                    Application.DoEvents()
                    Try
                        ' A fresh session is created for every document and stored in the
                        ' module-level JK_OPT_Sesja, which all the lookups below and the final
                        ' Save use.
                        JK_OPT_Sesja = JK_OPT_Login.CreateSession
                        Dim EW_D = JK_OPT_Sesja.CreateObject("CDN.EwidencjeDodatkowe").AddNew
                        Dim Podmiot = Nothing
                        Dim Podmiot_dane As JK_Struktury.Podmiot
                        Try
                            ' The tax number has its quotes doubled so an apostrophe cannot break
                            ' the filter text; if the lookup throws, the Catch below picks a
                            ' fallback.
                            If Uzywaj_Tylko_Knt_Nieokreslony Then
                                Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                            Else
                                Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_Nip = '" & Replace(Dok.Podmiot.Nip, "'", "''") & "' ")
                            End If

                        Catch ex As Exception
                            If Not (Dok.Podmiot.Nip.Trim = "") Then
                                Try
                                    Podmiot_dane = New JK_Struktury.Podmiot
                                    Podmiot_dane.Kod = Dok.Podmiot.Kod
                                    Podmiot_dane.Nazwa_rozbij_na_123(Dok.Podmiot.Nazwa)
                                    Podmiot_dane.Nip_Kraj = Dok.Podmiot.Nip_Kraj
                                    Podmiot_dane.Nip = Dok.Podmiot.Nip
                                    Podmiot_dane.Adres = Dok.Podmiot.Adres
                                    Podmiot = JK_OPT_Dodaj_KNT(JK_OPT_Login, JK_OPT_Sesja, Podmiot_dane, Jako_Akronim_Uzyj_PodmiotKod, True)

                                    GC.Collect()
                                Catch ex2 As Exception
                                    GC.Collect()
                                End Try
                            Else
                                Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                            End If
                        End Try

                        EW_D.PodmiotTyp = Podmiot.PodmiotTyp
                        EW_D.PodID = Podmiot.ID
                        EW_D.Podmiot = Podmiot
                        EW_D.NipE = Podmiot.NipE
                        EW_D.NumerObcy = Dok.NrDokumentu
                        EW_D.MagazynZrodlowy = Dok.Magazyn_Zrodlowy
                        EW_D.MagazynDocelowy = Dok.Magazyn_Docelowy


                        ' Only the Koszty register type maps to type 102 "KOSZTY"; every other
                        ' value becomes type 101 "PRZYCHODY".
                        If Dok.TypRejestru = JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Koszty Then
                            EW_D.Typ = 102
                            EW_D.Rejestr = "KOSZTY"
                        Else
                            EW_D.Typ = 101
                            EW_D.Rejestr = "PRZYCHODY"
                        End If
                        Form_Status_Dodaj_Opis("#S    Ustawiono rejestr: " & EW_D.Rejestr)

                        'dla Demo wersja zapis dnia 16 co nie zawsze będzie możliwy
                        Try
                            ' A date the session rejects is logged but does not abort the
                            ' document, which is still saved with the dates it had.
                            EW_D.DataDok = Dok.DataWystawienia
                            EW_D.DataOpe = Dok.DataOperacji
                            EW_D.DataWys = Dok.DataWystawienia
                        Catch ex As Exception
                            Dim i = 0
                            Form_Status_Dodaj_Opis("#CBłąd daty! => " & Dok.NrDokumentu)
                        End Try

                        Dim kw = EW_D.KwotyDodatkowe

                        ' Each additional amount adds one line; a blank debit or credit account is
                        ' left unset, and account numbers are trimmed and quote-escaped before
                        ' lookup.
                        For Each K As JK_Struktury.KwotyDodatkowe_Class.KwotaDodatkowa_Class In Dok.KwotyDodatkowe
                            Dim KW1 = kw.AddNew
                            If Not K.Konto_WN.Trim = "" Then KW1.KontoWn = JK_OPT_Sesja.CreateObject("CDN.Konta").Item(" Acc_Numer = '" & Replace(K.Konto_WN.Trim, "'", "''") & "' ")
                            If Not K.Konto_MA.Trim = "" Then KW1.KontoMa = JK_OPT_Sesja.CreateObject("CDN.Konta").Item(" Acc_Numer = '" & Replace(K.Konto_MA.Trim, "'", "''") & "' ")

                            KW1.Kwota = K.Kwota
                            ' The currency is always looked up by symbol, so an unknown symbol
                            ' throws and the document is reported instead of saved.
                            KW1.Waluta = JK_OPT_Sesja.CreateObject("CDN.Waluty").Item("WNa_Symbol='" & Replace(K.Waluta, "'", "''") & "'")
                        Next

                        EW_D.Platnosci = 0
                        ' The total comes from the document itself, not from the sum of the amount
                        ' lines added above.
                        EW_D.KwotaRazem = Dok.Kwota
                        JK_OPT_Sesja.Save()
                        GC.Collect()

                    Catch ex As Exception
                        ' The inner exception's message is added when present, because session
                        ' errors often carry the useful detail there.
                        If Not IsNothing(ex.InnerException) Then
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbCrLf & ex.Message & vbCrLf & ex.InnerException.Message & vbCrLf & Dok.NrDokumentu)
                        Else
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbCrLf & ex.Message & vbCrLf & Dok.NrDokumentu)
                        End If
                    End Try

                    ' The counter includes failed documents, so in demo mode a 25-document batch
                    ' attempts documents 1 to 10 and then stops.
                    If Dok_Licznik >= 10 And _Czy_Wersja_Demo Then
                        Form_Status_Dodaj_Opis("#CWersja DEMO przenosi max 10 dokumentów!")
                        Exit For
                    End If
                Catch ex As Exception
                    Form_Status_Dodaj_Opis("#CBłąd! => " & Dok.NrDokumentu)
                End Try
            Next
            Application.DoEvents()
        End If
    End Sub

    Public Sub JK_OPT_Dodaj_Dokumnet_HA(ByRef _JK_OPT_Login As Object, ByRef _JK_OPT_Sesja As Object, ByRef _Faktura As Object, ByVal _Numerator As Object, ByVal _Dokument_HA As JK_Struktury.Dokument_HA_Class, ByVal _Symbol_Dokumentu As String, ByRef Forma_Wolajaca As Form_Pusta)

    End Sub
End Module
