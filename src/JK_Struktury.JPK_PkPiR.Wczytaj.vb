' Keeps versioned PKPIR row and inventory lists inside a structure and sends an XML document to
' the reader that matches its form variant. Each AddNew method creates its list on first use,
' gives the incoming item a 1-based ID equal to the list's new length, and appends it.
' Wczytaj_JPK_PkPiR parses the text once, only to find the header's form code and variant, then
' drops that tree and passes the same text to Wczytaj_JPK_PkPiR_v01, _v02 or _v03, which parse it
' again. Failures end as returned or displayed messages instead of thrown exceptions.
Option Explicit On
Option Infer Off
Imports System
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.Serialization

Partial Public Class JK_Struktury

#Region "Struktury JPK PKPIR"

    ''' <summary>
    ''' Główna struktura danych z funkcjami pomocniczymi dla JPK z PKPiR.
    ''' </summary>
    Partial Public Structure JK_JPK_PkPiR_Class

        ''' <summary>
        ''' The lists start as Nothing and are created by the first AddNew call. Because the owner
        ''' is a Structure, a copy made before that call does not share the list created afterwards.
        ''' </summary>
        Dim PKPIRWiersze_v01 As List(Of PKPIRWiersz_v01_Class)
        Dim PKPIR_Spisy_v02 As List(Of PKPIR_Spis_v02_Class)
        Dim PKPIRWiersze_v02 As List(Of PKPIRWiersz_v02)
        Dim PKPIR_Spisy_v03 As List(Of PKPIR_Spis_v03_Class)
        Dim PKPIRWiersze_v03 As List(Of PKPIRWiersz_v03)

        Public Sub PKPIRWiersze_v01_AddNew(_PKPIRWiersz_v01 As PKPIRWiersz_v01_Class)
            Try
                If IsNothing(PKPIRWiersze_v01) Then PKPIRWiersze_v01 = New List(Of PKPIRWiersz_v01_Class)
                ' The ID is taken from Count before Add, so the first item gets 1 and the third
                ' gets 3; IDs follow insertion order because nothing here removes items.
                _PKPIRWiersz_v01.ID = PKPIRWiersze_v01.Count + 1
                PKPIRWiersze_v01.Add(_PKPIRWiersz_v01)
            Catch ex As Exception
                ' The error is shown through the module handler with a red background and warning
                ' icon, and the Sub returns normally; a failure before Add leaves the item out of
                ' the list.
                Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania PKPIRWiersz_v01: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub

        ''' <summary>
        ''' Same create, number and append steps as PKPIRWiersze_v01_AddNew, applied to each of the
        ''' other lists.
        ''' </summary>
        Public Sub PKPIR_Spis_v02_AddNew(_PKPIR_Spis_v02 As PKPIR_Spis_v02_Class)
            Try
                If IsNothing(PKPIR_Spisy_v02) Then PKPIR_Spisy_v02 = New List(Of PKPIR_Spis_v02_Class)
                _PKPIR_Spis_v02.ID = PKPIR_Spisy_v02.Count + 1
                PKPIR_Spisy_v02.Add(_PKPIR_Spis_v02)
            Catch ex As Exception
                Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania PKPIR_Spis_v02: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub

        Public Sub PKPIRWiersze_v02_AddNew(_PKPIRWiersz_v02 As PKPIRWiersz_v02)
            Try
                If IsNothing(PKPIRWiersze_v02) Then PKPIRWiersze_v02 = New List(Of PKPIRWiersz_v02)
                _PKPIRWiersz_v02.ID = PKPIRWiersze_v02.Count + 1
                PKPIRWiersze_v02.Add(_PKPIRWiersz_v02)
            Catch ex As Exception
                Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania PKPIRWiersz_v02: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub

        Public Sub PKPIR_Spis_v03_AddNew(_PKPIR_Spis_v03 As PKPIR_Spis_v03_Class)
            Try
                If IsNothing(PKPIR_Spisy_v03) Then PKPIR_Spisy_v03 = New List(Of PKPIR_Spis_v03_Class)
                _PKPIR_Spis_v03.ID = PKPIR_Spisy_v03.Count + 1
                PKPIR_Spisy_v03.Add(_PKPIR_Spis_v03)
            Catch ex As Exception
                Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania PKPIR_Spis_v03: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub

        Public Sub PKPIRWiersze_v03_AddNew(_PKPIRWiersz_v03 As PKPIRWiersz_v03)
            Try
                If IsNothing(PKPIRWiersze_v03) Then PKPIRWiersze_v03 = New List(Of PKPIRWiersz_v03)
                _PKPIRWiersz_v03.ID = PKPIRWiersze_v03.Count + 1
                PKPIRWiersze_v03.Add(_PKPIRWiersz_v03)
            Catch ex As Exception
                Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania PKPIRWiersz_v03: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub

        ''' <summary>
        ''' Funkcja rozpoznaje i wczytuje plik JPK_PKPIR, a następnie wypełnia informacje z pliku do struktury dyskowej.
        ''' </summary>
        ''' <param name="przedrostek_tns">Przedrostek obszaru nazw zawarty w dokumencie XML</param>
        ''' <param name="przedrostek_etd">Przedrostek obszaru nazw etd zawarty w dokumencie XML</param>
        ''' <param name="dok_JPK_PkPiR">Dane wejściowe w postaci dokumentu XML.</param>
        ''' <returns>Informacja o błędzie lub pustym ciągu znaków, jeżeli operacja przebiegła pomyślnie.</returns>
        ''' Źródło wzoru JPK PKPIR wersji 1-0: https://www.gov.pl/web/finanse/struktury-jpk-i-ich-opisy
        Public Function Wczytaj_JPK_PkPiR(dok_JPK_PkPiR As String, przedrostek_tns As String, przedrostek_etd As String) As String
            ' licznik counts header children visited and paces the DoEvents calls.
            Dim licznik As Integer
            Dim wlasciwosci_JPK As String()
            Dim JPK_KodFormularza As String
            Dim JPK_WariantFormularza As String
            Try
                licznik = 0
                Dim _XML_dokument As New XmlDocument
                ' Rewrites the attribute typ=''G'' as typ="G" before parsing; the rewritten text
                ' is also what the versioned readers receive.
                dok_JPK_PkPiR = dok_JPK_PkPiR.Replace("typ=''G''", "typ=""G""")
                _XML_dokument.LoadXml(dok_JPK_PkPiR)
                ' Counts header matches, not distinct fields, so two KodFormularza elements also
                ' reach 2 and stop the scan with the variant still empty, which then matches no
                ' version.
                Dim naglowek_sprawdzenie As Integer = 0
                Dim kodFormularza As String = ""
                Dim wariantFormularza As String = ""
                ' A non-blank prefix gains a colon, so "tns" becomes "tns:Naglowek"; a blank
                ' prefix leaves element names unprefixed.
                If przedrostek_tns.Trim <> "" Then przedrostek_tns += ":"
                If przedrostek_etd.Trim <> "" Then przedrostek_etd += ":"
                Try
                    ' Enumerating the document yields its top-level nodes, such as a declaration,
                    ' comments and the root element, and only elements are searched.
                    For Each Level_1 As Object In _XML_dokument
                        'Przejdź do wierzchołków pierwszego poziomu.
                        If TypeOf (Level_1) Is Xml.XmlElement Then
                            ' Every child is read as an XmlNode, so a comment or text node here
                            ' matches no name and is skipped.
                            For Each Level_2_element As XmlNode In Level_1
                                ' Names are compared upper-cased with the prefix exactly as
                                ' written in the document, so the match ignores case but needs the
                                ' same prefix, not just the same namespace.
                                If Level_2_element.Name.ToUpper = (przedrostek_tns & "Naglowek").ToUpper Then
                                    ' The loop variable is typed XmlElement, so a comment or text
                                    ' node directly inside Naglowek fails the cast and ends in the
                                    ' inner Catch as a decoding error.
                                    For Each Level_3_element As XmlElement In Level_2_element
                                        Select Case Level_3_element.Name.ToUpper
                                            Case (przedrostek_tns & "KodFormularza").ToUpper
                                                ' GetNamedItem returns Nothing when kodSystemowy is
                                                ' absent, so reading InnerText fails and the inner
                                                ' Catch reports it.
                                                kodFormularza = Level_3_element.Attributes.GetNamedItem("kodSystemowy").InnerText
                                                naglowek_sprawdzenie += 1
                                            Case (przedrostek_tns & "WariantFormularza").ToUpper
                                                wariantFormularza = Level_3_element.InnerText.Trim
                                                naglowek_sprawdzenie += 1
                                        End Select
                                        licznik += 1
                                        ' The counter exceeds 500 on the 501st element, so
                                        ' DoEvents runs once per 501 elements and the count
                                        ' restarts.
                                        If licznik > 500 Then
                                            System.Windows.Forms.Application.DoEvents()
                                            licznik = 0
                                        End If
                                        If naglowek_sprawdzenie = 2 Then Exit For
                                    Next
                                End If
                                ' Exit For leaves only the innermost loop, so each level repeats
                                ' the test to stop the whole scan.
                                If naglowek_sprawdzenie = 2 Then Exit For
                            Next
                        End If
                        If naglowek_sprawdzenie = 2 Then Exit For
                    Next
                    ' Releases the first tree before the versioned reader builds its own from the
                    ' same text.
                    _XML_dokument = Nothing
                    Call JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                    Application.DoEvents()
                    ' Only the first space-separated token is kept, so "JPK_PKPIR (2)" gives
                    ' "JPK_PKPIR"; an empty code splits into one empty element, so index 0 exists.
                    wlasciwosci_JPK = kodFormularza.Split(" ")
                    JPK_KodFormularza = wlasciwosci_JPK(0)
                    JPK_WariantFormularza = wariantFormularza
                    ' The code is compared ignoring case, but the variant must be exactly "1", "2"
                    ' or "3"; "01" falls through to the unrecognised message. The reader's result
                    ' is returned unchanged.
                    If JPK_KodFormularza.ToUpper = "JPK_PKPIR" And JPK_WariantFormularza = "1" Then Return Wczytaj_JPK_PkPiR_v01(dok_JPK_PkPiR, przedrostek_tns, przedrostek_etd)
                    If JPK_KodFormularza.ToUpper = "JPK_PKPIR" And JPK_WariantFormularza = "2" Then Return Wczytaj_JPK_PkPiR_v02(dok_JPK_PkPiR, przedrostek_tns, przedrostek_etd)
                    If JPK_KodFormularza.ToUpper = "JPK_PKPIR" And JPK_WariantFormularza = "3" Then Return Wczytaj_JPK_PkPiR_v03(dok_JPK_PkPiR, przedrostek_tns, przedrostek_etd)
                    ' Also reached when no header is found, since both values then stay empty.
                    Return "Nie rozpoznano typu pliku JPK!"
                Catch ex As Exception
                    ' Catches failures in the scan and any exception that escapes the versioned
                    ' readers.
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message
                End Try
            Catch ex As Exception
                ' Catches errors from Replace and LoadXml, for example input that is not
                ' well-formed XML or a null document.
                Return "Błąd struktury XML => " & ex.Message
            End Try
        End Function

    End Structure

#End Region

End Class
