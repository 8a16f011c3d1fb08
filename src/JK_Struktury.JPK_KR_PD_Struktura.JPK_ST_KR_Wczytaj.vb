' Declares the value types that hold JPK_KR_PD and JPK_ST_KR data and starts the reading of a
' JPK_ST_KR XML text. Wczytaj_JPK_ST_KR parses the text only to find the header's KodFormularza
' attribute kodSystemowy and its WariantFormularza. When they name version 1 of JPK_ST_KR, it
' passes the same text to Wczytaj_JPK_ST_KR_v01 and returns that result; any other outcome comes
' back as a message string. AddNew_Dokument_v01 appends documents and makes sure each has a GUID,
' which Oddaj_Dokument_v01_By_GUID and the default property Pozycje_v01 later use for lookups.
' Errors while adding entries go to JK_Module1's handler instead of being thrown.
Option Explicit On
Option Strict On
Imports System.Xml

Partial Public Class JK_Struktury

    Partial Public Structure JK_JPK_KR_PD_Class

        Public Structure RPD_Class
            Public K_1 As Double
            Public K_2 As Double
            Public K_3 As Double
            Public K_4 As Double
            Public K_5 As Double
            Public K_6 As Double
            Public K_7 As Double
            Public K_8 As Double
        End Structure

        Public Structure Dziennik_Class

            Public D_1 As String
            Public CRC As String
            Public D_2 As String
            Public D_3 As String
            Public D_4 As String
            Public D_5 As String
            Public D_6 As Date
            Public D_7 As Date
            Public D_8 As Date
            Public D_9 As String
            Public D_10 As Object
            Public D_11 As Double
            Public D_12 As String

            Public Structure KontoZapis_Class
                Public D_CRC As String
                Public Z_1 As String
                Public Z_2 As String
                Public Z_3 As String
                Public Z_4 As Double
                Public Z_5 As Double
                Public Z_6 As String
                Public Z_7 As Double
                Public Z_8 As Double
                Public Z_9 As String
            End Structure

            ''' <summary>
            ''' A default instance holds Nothing here, and KontaZapisy_AddNew creates the list on
            ''' first use, so any reader must allow for Nothing.
            ''' </summary>
            Public KontaZapisy As List(Of KontoZapis_Class)

            ''' <summary>
            ''' Dziennik_Class is a structure, so the list is created only on the instance the call
            ''' is made on. A copy taken before the first add keeps a Nothing list; copies taken
            ''' afterwards share the same list.
            ''' </summary>
            Sub KontaZapisy_AddNew(ByVal _KontoZapis As KontoZapis_Class)
                Try
                    If IsNothing(KontaZapisy) Then KontaZapisy = New List(Of KontoZapis_Class)
                    KontaZapisy.Add(_KontoZapis)
                Catch ex As Exception
                    ' The error is reported through the shared handler and not rethrown, so the
                    ' caller cannot tell that the entry was not added.
                    JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania KontoZapis: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                End Try
            End Sub

        End Structure

    End Structure

    Partial Public Structure Plik_JPK_ST_KR_Class

        Public Naglowek As Naglowek_Class
        Public Podmiot1 As Podmiot1_Class
        ''' <summary>
        ''' Nothing means no documents yet, and Lenght_Dokumenty reports that as 0. The array grows
        ''' by one slot per AddNew_Dokument_v01 call.
        ''' </summary>
        Public Dokumenty_v01() As Dokument_v01_Class

        Public Function Lenght_Dokumenty() As Integer
            If IsNothing(Dokumenty_v01) Then Return 0
            Return Dokumenty_v01.Count
        End Function

        ''' <summary>
        ''' ReDim Preserve allocates a new array on each call, so copies of this structure taken
        ''' before the add still point to the old, shorter array. The cost of growing the array
        ''' rises with its length.
        ''' </summary>
        Public Sub AddNew_Dokument_v01(ByVal _Dokument_v01 As Dokument_v01_Class)
            Try
                If IsNothing(Dokumenty_v01) Then
                    ReDim Preserve Dokumenty_v01(0)
                Else
                    ' The new upper bound equals the old length, which adds exactly one slot. With
                    ' 3 documents, ReDim to bound 3 gives 4 slots, and the assignment below fills
                    ' index 3.
                    ReDim Preserve Dokumenty_v01(Dokumenty_v01.Length())
                End If
                ' A document without a GUID gets a fresh one. A GUID already set is kept, because
                ' its positions link to it through Parent_GUID.
                If _Dokument_v01.GUID = Guid.Empty Then _Dokument_v01.GUID = Guid.NewGuid()
                Dokumenty_v01(Dokumenty_v01.Length() - 1) = _Dokument_v01
            Catch ex As Exception
                ' On failure the array may already have grown while its new last slot stays empty.
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Dokument_v01: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub

        ''' <summary>
        ''' The scan is linear, and the first document with an equal GUID wins. With no match, the
        ''' loop ends and the function returns the Nothing set at its start.
        ''' </summary>
        Public Function Oddaj_Dokument_v01_By_GUID(ByVal GUID As Guid) As Dokument_v01_Class
            Oddaj_Dokument_v01_By_GUID = Nothing
            If IsNothing(Dokumenty_v01) Then Return Nothing
            For Each X In Dokumenty_v01
                If X.GUID = GUID Then
                    Return X
                End If
            Next
        End Function

        ''' <summary>
        ''' Gathers the positions of every document whose Parent_GUID equals the key, in document
        ''' order and then position order. Positions therefore reach their document through the GUID
        ''' that AddNew_Dokument_v01 keeps or assigns.
        ''' </summary>
        Default Public ReadOnly Property Pozycje_v01(ByVal Parent_GUID As Guid?) As Dokument_v01_Class.Pozycja_ST_KR_Class()
            Get
                Dim X1 As New List(Of Dokument_v01_Class.Pozycja_ST_KR_Class)
                ' A null key or a missing document array skips the scan. Documents whose Pozycje
                ' is Nothing are skipped as well.
                If Not IsNothing(Parent_GUID) AndAlso Not IsNothing(Dokumenty_v01) Then
                    For Each X In Dokumenty_v01
                        If Not IsNothing(X.Pozycje) Then
                            For Each X1_1 In X.Pozycje
                                If X1_1.Parent_GUID = Parent_GUID Then
                                    X1.Add(X1_1)
                                End If
                            Next
                        End If
                    Next
                End If
                ' The result is always an array and never Nothing, so callers can iterate it
                ' without a check.
                Return X1.ToArray
            End Get
        End Property

        ''' <summary>
        ''' The return value is either the v01 reader's result or a message string: unrecognised
        ''' type, decoding error or XML structure error.
        ''' </summary>
        Public Function Wczytaj_JPK_ST_KR(ByVal dok_JPK_ST As String, ByVal przedrostek_tns As String, ByVal przedrostek_etd As String) As String
            Try
                Dim Ilosc_Petli As Integer = 0
                Dim doc As New XmlDocument
                ' The altered text is what gets parsed here and also what is handed on to
                ' Wczytaj_JPK_ST_KR_v01.
                dok_JPK_ST = dok_JPK_ST.Replace("typ=''G''", "typ=""G""") 'USUWAM ""
                doc.LoadXml(dok_JPK_ST)
                Dim sprawdzanie_typu = 0
                Dim KodFormularza_Naglowek As String = ""
                Dim WariantFormularza_Naglowek As String = ""
                ' A non-blank prefix gets a colon, so "tns" turns element names into
                ' "tns:Naglowek". A blank prefix leaves the names unqualified. Names are compared
                ' upper-cased, so case in the file does not matter.
                If przedrostek_tns.Trim <> "" Then przedrostek_tns = przedrostek_tns & ":"
                If przedrostek_etd.Trim <> "" Then przedrostek_etd = przedrostek_etd & ":"
                Try
                    ' Walks the document's top-level nodes, then each element's children, until it
                    ' finds Naglowek. Inside Naglowek it reads only KodFormularza and
                    ' WariantFormularza.
                    For Each e In doc
                        If TypeOf (e) Is XmlElement Then
                            For Each er As XmlNode In CType(e, IEnumerable)
                                If er.Name.ToUpper = (przedrostek_tns & "Naglowek").ToUpper Then
                                    For Each ret As XmlNode In er
                                        Select Case ret.Name.ToUpper
                                            Case (przedrostek_tns & "KodFormularza").ToUpper
                                                ' If kodSystemowy is absent, GetNamedItem gives
                                                ' Nothing, and reading InnerText throws. The inner
                                                ' Catch then turns that into the decoding-error
                                                ' message.
                                                KodFormularza_Naglowek = ret.Attributes.GetNamedItem("kodSystemowy").InnerText
                                                sprawdzanie_typu += 1
                                            Case (przedrostek_tns & "WariantFormularza").ToUpper
                                                WariantFormularza_Naglowek = ret.InnerText.Trim
                                                sprawdzanie_typu += 1
                                        End Select
                                        ' Every 501 header children, DoEvents lets the window
                                        ' process messages during a long scan.
                                        Ilosc_Petli += 1
                                        If Ilosc_Petli > 500 Then
                                            System.Windows.Forms.Application.DoEvents()
                                            Ilosc_Petli = 0
                                        End If
                                        ' Once both values have been counted, this check and the
                                        ' two below leave all three loops.
                                        If sprawdzanie_typu = 2 Then Exit For
                                    Next
                                End If
                                If sprawdzanie_typu = 2 Then Exit For
                            Next
                        End If
                        If sprawdzanie_typu = 2 Then Exit For
                    Next
                    ' The parsed DOM is released here. The version-specific reader works from the
                    ' string and parses it again itself.
                    doc = Nothing
                    JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                    System.Windows.Forms.Application.DoEvents()

                    ' Split always returns at least one element, so index 0 exists even for an
                    ' empty code. Only the text before the first "(" is compared, trimmed and
                    ' upper-cased: "JPK_ST_KR (1)" gives "JPK_ST_KR".
                    Dim OpisTabeli() As String = KodFormularza_Naglowek.Split(New Char() {"("c})

                    ' The variant must be exactly "1" after trimming, so "01" or "2" falls through
                    ' to the unrecognised-type message.
                    If OpisTabeli(0).Trim.ToUpper = "JPK_ST_KR" And WariantFormularza_Naglowek = "1" Then
                        Return Wczytaj_JPK_ST_KR_v01(dok_JPK_ST, przedrostek_tns, przedrostek_etd)
                    Else
                        Return "Nie rozpoznano typu pliku JPK!"
                    End If

                Catch ex As Exception
                    ' Catches faults while reading the header, such as a missing attribute, and
                    ' returns the exception text in the message.
                    Return "Błąd dekodowania danych pliku XML => " & ex.Message
                End Try
            Catch ex As Exception
                ' Catches LoadXml failures on malformed XML. It also catches a Nothing input,
                ' which throws when Replace is called on it.
                Return "Błąd struktury XML => " & ex.Message
            End Try
        End Function

    End Structure

    Partial Public Structure JK_JPK_KR_PD_Class


        Public Structure Kontrahent_Class
            Public T_1 As String
            Public T_2 As String
            Public T_3 As String
        End Structure

        Public Structure Naglowek_Class
            Public KodFormularza As String
            Public WariantFormularza As String
            Public CelZlozenia As String
            Public DataWytworzeniaJPK As Date
            Public DataOd As Date
            Public DataDo As Date
            Public RokDataOd As Date
            Public RokDataDo As Date
            Public RokPDDataOd As Date
            Public RokPDDataDo As Date
            Public DomyslnyKodWaluty As String
            Public KodUrzedu As String
        End Structure

        Public Structure Podmiot1_Class
            Public NIP As String
            Public PelnaNazwa As String
            Public REGON As String
            Public KodKraju As String
            Public Wojewodztwo As String
            Public Powiat As String
            Public Gmina As String
            Public Ulica As String
            Public NrDomu As String
            Public NrLokalu As String
            Public Miejscowosc As String
            Public KodPocztowy As String
            Public Znacznik_EST As Object
            Public Znacznik_MSSF As Object
        End Structure

        ''' <summary>
        ''' Holds one account row. Guid and ID identify the row.
        ''' </summary>
        Public Structure ZOiS_Class
            Public Guid As Guid
            Public ID As Integer
            Public Znacznik_ZOiS As Integer
            Public S_1 As String
            Public CRC As String
            Public S_2 As String
            Public S_3 As String
            ''' <summary>
            ''' The attribute on each amount from S_4 to S_11 gives its grid column header text, the
            ''' number format "### ### ##0.00" and right alignment; fields without it carry no such
            ''' display settings.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Bilans Otwarcia Winien", DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public S_4 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Bilans Otwarcia Ma", DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public S_5 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Obroty Winien", DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public S_6 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Obroty Ma", DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public S_7 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Obroty Winien Narastajaco", DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public S_8 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Obroty Ma Narastajaco", DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public S_9 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Saldo Winien", DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public S_10 As Double
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Saldo Ma", DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public S_11 As Double
            Public S_12_1 As String
            Public S_12_2 As String
            Public S_12_3 As String
        End Structure
    End Structure

End Class
