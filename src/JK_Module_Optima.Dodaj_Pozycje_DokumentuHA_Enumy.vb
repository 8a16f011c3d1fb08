' Adds lines to a trade document through late-bound session objects and reports the outcome in a
' small result structure, and it declares integer enums used as call options. For each input line
' the main method looks up the product by code when no product ID is given, appends a new element,
' and numbers it after the highest existing Lp. It then copies quantity, product, unit, prices,
' discount, name, description and category, and attaches non-blank attributes through
' JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA. An optional calling form shows progress on its status label
' throughout.
#Region "IMPORTY"
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports FenmeRia.JK_Funkcje_Graficzne 'Enumeratory do formatowania
Imports Ionic.Zip
Imports Ionic.Zip.ZipFile
Imports Ionic.Zip.ZipEntry
Imports System.Net.Mail
#End Region 'IMPORTY

Partial Public Module JK_Module_Optima
    Partial Public Class JK_OPT_przeksztalczenia_dokumentow

        ''' <summary>
        ''' Lines are added only when the document's Bufor equals 1; otherwise nothing changes and
        ''' new_ID is -1. On success new_ID holds the ID of the last line added. Failure messages
        ''' start with "#C" and set new_ID to -1. Czy_OK is never set here.
        ''' </summary>
        Public Function dodaj_pozycje_dokumentuHA(ByRef _JK_OPT_Sesja As Object,
                                                      ByRef _dokumentHA As Object,
                                                      _Pozycje As JK_Struktury.Dokument_HA_Class.Pozycja_HA(),
                                                      Optional Forma_Wolajaca As Form_Pusta = Nothing _
                                                      ) As JK_OPT_przeksztalczenia_dokumentow.Wynik
            'ver. 2025.05.08.1
            'dodanie pozycji do dokumentu HA + dodawanie atrybutów
            JK_Stop("dodaj_pozycje_dokumentuHA")
            ' The status icon is toggled by comparing references with Is, so only this exact
            ' instance is recognised as the current image.
            Dim LoadingImg As Image = My.Resources.STOPY_16x16
            ' Reset to True for every line and set to False only by a failed product lookup, which
            ' also ends the loop.
            Dim Czy_sie_udało As Boolean = False 'pomocnicza zmienna do kontroli błędów czy udało się znaleźć towar w bazie
            Dim Wynik As New JK_OPT_przeksztalczenia_dokumentow.Wynik
            Dim Pozycja_Dokumentu As Object = Nothing
            ' This product collection serves only the lookup by code below.
            Dim Towar As Object = _JK_OPT_Sesja.CreateObject("CDN.Towary")

            Try

                If _dokumentHA.Bufor = 1 Then
                    Dim Elementy_Dokumentu As Object = _dokumentHA.Elementy

                    For Each pozycja As JK_Struktury.Dokument_HA_Class.Pozycja_HA In _Pozycje

                        ' The calling form's icon is reset to the search image here, so the toggle
                        ' at the next step always starts from LoadingImg.
                        Form_Status_Dodaj_Opis("#S     szukam towar: " & pozycja.KodTowaru, False, "", False, False)
                        If Not IsNothing(Forma_Wolajaca) Then Forma_Wolajaca.TSL_Status.Image = My.Resources.ICO_Szukaj_Formatka_16x16x32bit : Forma_Wolajaca.TSL_Status.Text = "szukam towar: " & pozycja.KodTowaru
                        Czy_sie_udało = True


                        'Szukanie towaru po kodzie
                        Dim t As Object = Nothing
                        Try
                            ' Apostrophes are doubled so a product code containing one stays a
                            ' single literal inside the filter text. A failed lookup is caught
                            ' here and stops the loop, so no further lines are added after the
                            ' first missing product. A line given by product ID is not looked up
                            ' by its code, as the ID takes precedence below.
                            If pozycja.TwrID = 0 Then t = Towar.Item("Twr_Kod = '" & Replace(pozycja.KodTowaru, "'", "''") & "'")
                        Catch ex As Exception
                            Form_Status_Dodaj_Opis("#C     nie znalazłem towaru: " & pozycja.KodTowaru & " ; Przerywam import!", False, "", False, False)
                            Czy_sie_udało = False : Exit For
                        End Try

                        If Czy_sie_udało = True Then
                            'Formularz wolający
                            If Not IsNothing(Forma_Wolajaca) Then
                                If Forma_Wolajaca.TSL_Status.Image Is LoadingImg Then Forma_Wolajaca.TSL_Status.Image = My.Resources.STOPY2_16x16 Else Forma_Wolajaca.TSL_Status.Image = LoadingImg
                                Forma_Wolajaca.TSL_Status.Text = "dodaję pozycję dokumentu..."
                            End If

                            ' The element is appended before numbering, so the scan below also
                            ' visits it.
                            Pozycja_Dokumentu = Elementy_Dokumentu.AddNew()

                            'Wypełnienie nowej pozycji do dokumentu
                            Dim Lp As Integer = 0
                            For Each obiekt As Object In Elementy_Dokumentu
                                If Lp < obiekt.Lp Then Lp = obiekt.Lp
                            Next
                            Pozycja_Dokumentu.Lp = Lp + 1
                            'ILOSC: Jeśli jest ilość to ją dodaj
                            If Not IsNothing(pozycja.Ilosc) Then Pozycja_Dokumentu.IloscJM = pozycja.Ilosc
                            ' A non-zero product ID wins over the code; when the ID is zero and
                            ' the code is blank, no product is assigned to the line.
                            If Not IsNothing(pozycja.TwrID) AndAlso pozycja.TwrID <> 0 Then
                                Pozycja_Dokumentu.TowarID = pozycja.TwrID
                            ElseIf Not IsNothing(pozycja.KodTowaru) AndAlso pozycja.KodTowaru.Trim <> "" Then
                                If Not IsNothing(Forma_Wolajaca) Then Forma_Wolajaca.TSL_Status.Text = "dodaję pozycję dokumentu: " & vbNewLine & pozycja.KodTowaru
                                Pozycja_Dokumentu.TowarKod = pozycja.KodTowaru
                            End If
                            ' A blank unit leaves whatever unit the new element already has.
                            If Not IsNothing(pozycja.JM) AndAlso pozycja.JM.Trim <> "" Then Pozycja_Dokumentu.JM = pozycja.JM
                            'CENA NETTO (domyślne narzuty i rabaty z ustawień magazynowanych w optima są stosowane)
                            If Not IsNothing(pozycja.CenaT) Then Pozycja_Dokumentu.Cena0 = pozycja.CenaT
                            'CENA BRUTTO
                            If Not IsNothing(pozycja.CenaWWD) Then Pozycja_Dokumentu.CenaWWD = pozycja.CenaWWD
                            'RABAT
                            If Not IsNothing(pozycja.Rabat) Then Pozycja_Dokumentu.Rabat = pozycja.Rabat

                            If Not IsNothing(pozycja.Nazwa) AndAlso pozycja.Nazwa.Trim <> "" Then Pozycja_Dokumentu.UstawNazweTowaru(pozycja.Nazwa)
                            If Not IsNothing(pozycja.Opis) AndAlso pozycja.Opis.Trim <> "" Then Pozycja_Dokumentu.TowarOpis = pozycja.Opis

                            ' The category is fetched by ID from a fresh category collection, and
                            ' the numeric ID is written straight into the filter.
                            If Not IsNothing(pozycja.KategoriaID) AndAlso pozycja.KategoriaID <> 0 Then Pozycja_Dokumentu.Kategoria = _JK_OPT_Sesja.CreateObject("CDN.Kategorie").Item("Kat_KatID = " & pozycja.KategoriaID)
                            If Not IsNothing(pozycja.KategoriaOpis) AndAlso pozycja.KategoriaOpis.Trim <> "" Then Pozycja_Dokumentu.KategoriaOpis = pozycja.KategoriaOpis
                            'dodanie atrybutów
                            If Not IsNothing(pozycja.Atrybuty.Atrybuty) Then
                                For Each Atrybut As JK_Struktury.Atrybuty_Class.Atrybut In pozycja.Atrybuty.Atrybuty
                                    If (Atrybut.Wartosc & "").ToString.Trim <> "" Then
                                        'Formularz wolający
                                        Dim Dlugosc_wartosci As Integer = (Atrybut.Wartosc & "").Length
                                        If Not IsNothing(Forma_Wolajaca) Then
                                            If Forma_Wolajaca.TSL_Status.Image Is LoadingImg Then Forma_Wolajaca.TSL_Status.Image = My.Resources.STOPY2_16x16 Else Forma_Wolajaca.TSL_Status.Image = LoadingImg
                                        End If
                                        ' The enum value tells the helper that the target object
                                        ' is a document line rather than the document header.
                                        Dim czy_OK As Boolean = JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(Pozycja_Dokumentu, JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_PozycjiDokumentuHA, True, Atrybut.Kod, Atrybut.Wartosc, False)
                                        ' A failed attribute does not stop the import; it only
                                        ' shows a warning, and the loop goes on with the next
                                        ' attribute.
                                        If czy_OK = False Then
                                            ' DoEvents repaints the label before the 500 ms sleep,
                                            ' so the warning stays visible while the UI thread is
                                            ' blocked.
                                            If Not IsNothing(Forma_Wolajaca) Then Forma_Wolajaca.TSL_Status.Image = My.Resources.Uwaga_24x24 : Forma_Wolajaca.TSL_Status.Text = "Błąd dodawania atrybutu: " & vbNewLine & Atrybut.Kod : Application.DoEvents() : Thread.Sleep(500)
                                        End If
                                    End If
                                Next
                            End If
                        End If

                    Next
                    Wynik.za = "Dodano pozycje dokumentu."
                    Wynik.new_ID = Pozycja_Dokumentu.ID
                    ' A product missing after earlier lines were added stops the import too, so the
                    ' result reports the failure instead of the lines added so far.
                    If Czy_sie_udało = False Then Wynik.za = "#CNie znalazłem towaru! Przerwano import." : Wynik.new_ID = -1
                Else
                    ' Nothing is added here, and the calling form shows the same message with a
                    ' pause.
                    Wynik.za = "#CDokument NIE jest w BUFORZE!"
                    Wynik.new_ID = -1
                    If Not IsNothing(Forma_Wolajaca) Then Forma_Wolajaca.TSL_Status.Image = My.Resources.Uwaga_24x24 : Forma_Wolajaca.TSL_Status.Text = "Dokument NIE jest w BUFORZE!" : Application.DoEvents() : Thread.Sleep(500)
                End If
            Catch ex As Exception
                ' Any exception from a session call ends the whole import, and nothing here
                ' removes the lines already appended to the document.
                Wynik.za = "#CBłąd (dodaj_pozycje_dokumentuHA) " & ex.Message
                Wynik.new_ID = -1
                _Bledy_Obsluga_Komunikatow_Catch("Błąd (dodaj_pozycje_dokumentuHA)", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
                If Not IsNothing(Forma_Wolajaca) Then Forma_Wolajaca.TSL_Status.Image = My.Resources.Uwaga_24x24 : Forma_Wolajaca.TSL_Status.Text = "Błąd (dodaj_pozycje_dokumentuHA)" & vbNewLine & ex.Message : Application.DoEvents() : Thread.Sleep(500)
            End Try

            Return Wynik
        End Function

        ''' <summary>
        ''' Result returned by dodaj_pozycje_dokumentuHA: za is the message text and new_ID is a
        ''' line ID or -1.
        ''' </summary>
        Public Structure Wynik
            Dim za As String
            Dim new_ID As Integer
            Dim Czy_OK As Boolean
        End Structure

    End Class

    ''' <summary>
    ''' Explicit integer values keep the numbers stored or passed for each mode stable if members
    ''' are reordered.
    ''' </summary>
    Public Enum JK_KNT_Aktualizuj_z_GUS_Enum As Integer
        Dopisanie_Brakujacych_Danych = 0
        Podmiana_Wszystkich_Danych = 1
    End Enum

    ''' <summary>
    ''' dodaj_pozycje_dokumentuHA passes Atr_PozycjiDokumentuHA, because it attaches attributes to
    ''' document lines.
    ''' </summary>
    Public Enum JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu As Integer
        Atr_DokumentuHA = 0
        Atr_PozycjiDokumentuHA = 1
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so 0 is not one of the defined search modes.
    ''' </summary>
    Public Enum JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum As Integer
        Szukaj_Tylko_po_Kodzie = 1
        Szukaj_Tylko_po_Nipie = 2
        Szukaj_Najpierw_po_Kodzie = 3
        Szukaj_Najpierw_po_Nipie = 4
    End Enum

    ''' <summary>
    ''' Unlike the search modes, these values start at 0, so a default Integer maps to the first
    ''' member.
    ''' </summary>
    Public Enum JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum As Integer
        Nic_Nierob = 0
        Uzyj_Nieokreslonego = 1
        Dodaj_Kontrahenta = 2
        Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod = 3
    End Enum

End Module
