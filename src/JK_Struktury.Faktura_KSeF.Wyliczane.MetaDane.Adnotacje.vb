' Adds read-only values to the invoice class that are computed from the invoice's own data and
' shown as grid columns, along with helpers that append to its lists and the nested MetaDane_Class
' and Adnotacje_Class types. Some columns come from RodzajFaktury. NrKSeF, Typ_Dokumentu and
' Data_Repozytorium read an attached MetaDane_Class instance. The preview properties build
' multi-line text from Podmiot1, Podmiot2, Podmiot3, PodmiotUpowazniony, Podmiot1K, Podmiot2K,
' DodatkowyOpis and DaneFaKorygowanej, and create an empty object or list whenever one is missing,
' so reading a preview changes the invoice's state. The _Add helpers also create their list on
' first use and give an item a new GUID only when it has none.
Partial Public Class JK_Struktury
#Region "Dokumenty KSeF"
    Partial Public Class JK_Dokumenty_KSeF_Class

        'Przeniesione z wersji obiektowej JK_Dokumenty_KSeF_Class na poziom Class (27.06.2024)
        Partial Public Class Faktura_KSeF_Class

            ' ver6 [08.2023]

            '---------------------------------------------------------

            'Public zmienne do kompatybilności wstecz z wersjami <4 XML jeżeli i JSON podstawowe+rozszerzone

            '---------------------------------------------------------

            '---------------------------------------------------------

            'Public zmienne do kompatybilności wstecz z wersjami <4 XML jeżeli i JSON podstawowe+rozszerzone

            '---------------------------------------------------------


            '---------------------------------------------------------
            ' Wyliczane wartości - kolumny tabeli wyświetlania
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Czy korygująca", DGV_Zablokuj_Pokazanie_Kolumny:=False, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)>
            Public ReadOnly Property Czy_Korygujaca As String
                Get
                    ' The three codes that contain KOR give "Tak", and the other five listed codes
                    ' give "Nie". An unset or unknown RodzajFaktury falls through to Case Else, so
                    ' the column is blank rather than showing a wrong answer.
                    Select Case RodzajFaktury
                        Case "VAT"
                            Return "Nie"
                        Case "KOR"
                            Return "Tak"
                        Case "ZAL"
                            Return "Nie"
                        Case "ROZ"
                            Return "Nie"
                        Case "UPR"
                            Return "Nie"
                        Case "KOR_ZAL"
                            Return "Tak"
                        Case "KOR_ROZ"
                            Return "Tak"
                        Case Else
                            Return ""
                    End Select

                End Get
            End Property

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr KSeF", DGV_Zablokuj_Pokazanie_Kolumny:=False, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)>
            Public ReadOnly Property NrKSeF As String
                Get
                    ' Both MetaDane and its ksefNumber are checked, so an invoice without
                    ' metadata, or whose metadata has no number yet, shows an empty cell instead
                    ' of throwing.
                    If IsNothing(MetaDane) = False AndAlso IsNothing(MetaDane.ksefNumber) = False Then
                        Return MetaDane.ksefNumber
                    End If

                    Return ""
                End Get
            End Property


            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Typ Dokumentu", DGV_Zablokuj_Pokazanie_Kolumny:=False, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)>
            Public ReadOnly Property Typ_Dokumentu As String
                Get
                    ' Only formCode is tested because its members are read through it. The plain
                    ' string fields can be Nothing, and VB concatenation treats them as empty.
                    If IsNothing(MetaDane) = False AndAlso IsNothing(MetaDane.formCode) = False Then
                        ' The text is built as invoiceType, invoicingMode, systemCode,
                        ' schemaVersion in brackets, then value. For example, values A, B, C, 1
                        ' and D give "A B C [1] D".
                        Return (MetaDane.invoiceType & " " & MetaDane.invoicingMode & " " & MetaDane.formCode.systemCode & " [" & MetaDane.formCode.schemaVersion & "] " & MetaDane.formCode.value)
                    End If
                    Return ""
                End Get
            End Property

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data repozytorium", DGV_Zablokuj_Pokazanie_Kolumny:=False, DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=1)>
            Public ReadOnly Property Data_Repozytorium As Date?
                Get
                    ' permanentStorageDate is a plain Date field, not a nullable one, so once
                    ' MetaDane exists this branch is taken. A date that was never filled in shows
                    ' as the minimum Date, not as Nothing.
                    If IsNothing(MetaDane) = False AndAlso IsNothing(MetaDane.permanentStorageDate) = False Then
                        ' Formatting to text and parsing back with CDate cuts the value to whole
                        ' seconds. A time of hh:mm:ss plus 512 ms comes back with 0 ms, so grid
                        ' cells and comparisons are not affected by milliseconds.
                        Return CDate(Format(MetaDane.permanentStorageDate, "yyyy-MM-dd HH:mm:ss") & "")
                    End If
                    Return Nothing
                End Get
            End Property

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot1 (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Podmiot1_Podglad As String
                Get
                    ' A missing Podmiot1 is replaced by a new empty Podmiot_Class and stored in
                    ' the field, so after the grid reads this column Podmiot1 is no longer
                    ' Nothing.
                    If IsNothing(Podmiot1) Then Podmiot1 = New Podmiot_Class
                    Dim wynik As String = ""
                    ' The NrID goes in brackets followed by a space. Every normal space in a
                    ' segment is swapped for Chr(160), a non-breaking space, so a wrapping grid
                    ' cell breaks lines only at the vbNewLine added below and keeps each segment
                    ' whole.
                    If (Podmiot1.DaneIdentyfikacyjne.NrID & "").Trim <> "" Then wynik &= ("[" & Podmiot1.DaneIdentyfikacyjne.NrID & "] ").Replace(" "c, Chr(160))
                    If (Podmiot1.DaneIdentyfikacyjne.Nazwa & "").Trim <> "" Then wynik &= (Podmiot1.DaneIdentyfikacyjne.Nazwa).Replace(" "c, Chr(160))
                    ' The test joins KodKraju and NIP with a space before trimming, so either part
                    ' alone is enough. With KodKraju empty and NIP "123" the line reads "NIP:"
                    ' followed by two non-breaking spaces and "123".
                    If (Podmiot1.DaneIdentyfikacyjne.KodKraju & " " & Podmiot1.DaneIdentyfikacyjne.NIP).Trim <> "" Then
                        ' A line break is added only when something was written before it, so a
                        ' party with only a NIP gives a single line with no leading blank line.
                        If wynik.Trim <> "" Then wynik &= vbNewLine
                        wynik &= ("NIP: " & Podmiot1.DaneIdentyfikacyjne.KodKraju & " " & Podmiot1.DaneIdentyfikacyjne.NIP).Replace(" "c, Chr(160))
                    End If

                    Return wynik

                End Get
            End Property

            ''' <summary>
            ''' Built the same way as Podmiot1_Podglad, but from Podmiot2, which is likewise created
            ''' empty when missing.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot2 (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Podmiot2_Podglad As String
                Get
                    If IsNothing(Podmiot2) Then Podmiot2 = New Podmiot_Class
                    Dim wynik As String = ""
                    If (Podmiot2.DaneIdentyfikacyjne.NrID & "").Trim <> "" Then wynik &= ("[" & Podmiot2.DaneIdentyfikacyjne.NrID & "] ").Replace(" "c, Chr(160))
                    If (Podmiot2.DaneIdentyfikacyjne.Nazwa & "").Trim <> "" Then wynik &= (Podmiot2.DaneIdentyfikacyjne.Nazwa).Replace(" "c, Chr(160))
                    If (Podmiot2.DaneIdentyfikacyjne.KodKraju & " " & Podmiot2.DaneIdentyfikacyjne.NIP).Trim <> "" Then
                        If wynik.Trim <> "" Then wynik &= vbNewLine
                        wynik &= ("NIP: " & Podmiot2.DaneIdentyfikacyjne.KodKraju & " " & Podmiot2.DaneIdentyfikacyjne.NIP).Replace(" "c, Chr(160))
                    End If
                    Return wynik
                End Get
            End Property

            ''' <summary>
            ''' Built the same way as Podmiot1_Podglad, but from Podmiot3, which is likewise created
            ''' empty when missing.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot3 (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Podmiot3_Podglad As String
                Get
                    If IsNothing(Podmiot3) Then Podmiot3 = New Podmiot_Class
                    Dim wynik As String = ""
                    If (Podmiot3.DaneIdentyfikacyjne.NrID & "").Trim <> "" Then wynik &= ("[" & Podmiot3.DaneIdentyfikacyjne.NrID & "] ").Replace(" "c, Chr(160))
                    If (Podmiot3.DaneIdentyfikacyjne.Nazwa & "").Trim <> "" Then wynik &= (Podmiot3.DaneIdentyfikacyjne.Nazwa).Replace(" "c, Chr(160))
                    If (Podmiot3.DaneIdentyfikacyjne.KodKraju & " " & Podmiot3.DaneIdentyfikacyjne.NIP).Trim <> "" Then
                        If wynik.Trim <> "" Then wynik &= vbNewLine
                        wynik &= ("NIP: " & Podmiot3.DaneIdentyfikacyjne.KodKraju & " " & Podmiot3.DaneIdentyfikacyjne.NIP).Replace(" "c, Chr(160))
                    End If
                    Return wynik
                End Get
            End Property

            ''' <summary>
            ''' Built the same way as Podmiot1_Podglad, but from PodmiotUpowazniony, which is
            ''' likewise created empty when missing.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="PodmiotUpowazniony (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property PodmiotUpowazniony_Podglad As String
                Get
                    If IsNothing(PodmiotUpowazniony) Then PodmiotUpowazniony = New Podmiot_Class
                    Dim wynik As String = ""
                    If (PodmiotUpowazniony.DaneIdentyfikacyjne.NrID & "").Trim <> "" Then wynik &= ("[" & PodmiotUpowazniony.DaneIdentyfikacyjne.NrID & "] ").Replace(" "c, Chr(160))
                    If (PodmiotUpowazniony.DaneIdentyfikacyjne.Nazwa & "").Trim <> "" Then wynik &= (PodmiotUpowazniony.DaneIdentyfikacyjne.Nazwa).Replace(" "c, Chr(160))
                    If (PodmiotUpowazniony.DaneIdentyfikacyjne.KodKraju & " " & PodmiotUpowazniony.DaneIdentyfikacyjne.NIP).Trim <> "" Then
                        If wynik.Trim <> "" Then wynik &= vbNewLine
                        wynik &= ("NIP: " & PodmiotUpowazniony.DaneIdentyfikacyjne.KodKraju & " " & PodmiotUpowazniony.DaneIdentyfikacyjne.NIP).Replace(" "c, Chr(160))
                    End If
                    Return wynik
                End Get
            End Property

            ''' <summary>
            ''' Creates the DodatkowyOpis list on the first call, so callers never need to set it up
            ''' first. Duplicates are not checked, so adding the same item twice stores it twice.
            ''' </summary>
            Public Sub DodatkowyOpis_AddNew(_DodatkowyOpis As JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class.DodatkowyOpis_Class)
                If IsNothing(Me.DodatkowyOpis) Then
                    Me.DodatkowyOpis = New List(Of DodatkowyOpis_Class)
                End If

                ' An unset GUID gets a new one, and an existing GUID is kept, so an item that
                ' already has an identity keeps it when added here.
                If _DodatkowyOpis.GUID = Nothing Then
                    _DodatkowyOpis.GUID = System.Guid.NewGuid
                End If

                Me.DodatkowyOpis.Add(_DodatkowyOpis)

            End Sub

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Dodatkowy Opis (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property DodatkowyOpis_Podglad As String
                Get
                    ' The list is created when missing, so the loop below always runs over a list.
                    ' An empty list gives an empty string.
                    If IsNothing(Me.DodatkowyOpis) = True Then Me.DodatkowyOpis = New List(Of DodatkowyOpis_Class)
                    Dim wynik As String = ""
                    For Each item In Me.DodatkowyOpis
                        ' Each entry becomes "[Klucz] Wartosc; " on one line with non-breaking
                        ' spaces. Two entries a=b and c=d give "[a] b; [c] d; ", which includes a
                        ' trailing separator.
                        wynik &= ("[" & item.Klucz & "] " & item.Wartosc).Replace(" "c, Chr(160)) & "; "
                    Next
                    Return wynik
                End Get
            End Property

            ''' <summary>
            ''' Works like DodatkowyOpis_AddNew for invoice lines: the list is created on first use,
            ''' an item gets a new GUID only when it has none, and items are appended in call order.
            ''' </summary>
            Public Sub FaWiersz_Add(_FaWiersz As JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class.FaWiersz_Class)
                If IsNothing(Me.FaWiersze) Then
                    Me.FaWiersze = New List(Of FaWiersz_Class)
                End If

                ' An unset GUID gets a new one, and an existing GUID is left unchanged.
                If _FaWiersz.GUID = Nothing Then
                    _FaWiersz.GUID = System.Guid.NewGuid
                End If

                Me.FaWiersze.Add(_FaWiersz)
            End Sub

            ''' <summary>
            ''' Works like the other add helpers for corrected-invoice entries: the list is created
            ''' lazily, a missing GUID is assigned, and there is no duplicate check.
            ''' </summary>
            Public Sub DaneFaKorygowanej_Add(_DaneFaKorygowanej As JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class.DaneFaKorygowanej_Class)

                If IsNothing(Me.DaneFaKorygowanej) Then
                    Me.DaneFaKorygowanej = New List(Of DaneFaKorygowanej_Class)
                End If

                If _DaneFaKorygowanej.GUID = Nothing Then
                    _DaneFaKorygowanej.GUID = System.Guid.NewGuid
                End If
                Me.DaneFaKorygowanej.Add(_DaneFaKorygowanej)
            End Sub

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Faktury korygowane (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property DaneFaKorygowanej_Podglad As String
                Get
                    ' The list is created when missing, so an invoice that corrects nothing shows
                    ' an empty cell.
                    If IsNothing(Me.DaneFaKorygowanej) Then Me.DaneFaKorygowanej = New List(Of DaneFaKorygowanej_Class)
                    Dim wynik As String = ""
                    For Each it In Me.DaneFaKorygowanej
                        ' A line break is placed before every entry except the first, so each
                        ' corrected invoice takes its own line with no trailing break.
                        If wynik.Trim <> "" Then wynik &= vbNewLine
                        ' Each line reads date as yyyy-MM-dd, then the invoice number, then
                        ' "NrKSeF:" and the KSeF number, ending with ";". All spaces become
                        ' Chr(160) so the line does not wrap internally.
                        wynik &= (Format(it.DataWystFaKorygowanej, "yyyy-MM-dd") & " " & it.NrFaKorygowanej & " NrKSeF: " & it.NrKSeFFaKorygowanej).Replace(" "c, Chr(160)) & ";"
                    Next
                    Return wynik
                End Get
            End Property

            ''' <summary>
            ''' Unlike the other party previews, there is no bracketed NrID, and the country code is
            ''' taken from Adres.KodKraju instead of DaneIdentyfikacyjne.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot1K (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Podmiot1K_Podglad As String
                Get
                    If IsNothing(Podmiot1K) Then Podmiot1K = New Podmiot_Class
                    Dim wynik As String = ""
                    If (Podmiot1K.DaneIdentyfikacyjne.Nazwa & "").Trim <> "" Then wynik &= (Podmiot1K.DaneIdentyfikacyjne.Nazwa).Replace(" "c, Chr(160))
                    ' As in the other previews, a country code alone without a NIP still produces
                    ' the "NIP:" line.
                    If (Podmiot1K.Adres.KodKraju & " " & Podmiot1K.DaneIdentyfikacyjne.NIP).Trim <> "" Then
                        If wynik.Trim <> "" Then wynik &= vbNewLine
                        wynik &= ("NIP: " & Podmiot1K.Adres.KodKraju & " " & Podmiot1K.DaneIdentyfikacyjne.NIP).Replace(" "c, Chr(160))
                    End If

                    Return wynik

                End Get
            End Property

            ''' <summary>
            ''' Builds its first segment from IDNabywcy instead of DaneIdentyfikacyjne.NrID, and
            ''' reads the country code from Adres, like Podmiot1K_Podglad.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot2K (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Podmiot2K_Podglad As String
                Get
                    If IsNothing(Podmiot2K) Then Podmiot2K = New Podmiot_Class
                    Dim wynik As String = ""
                    ' The bracketed prefix and its trailing space appear only when IDNabywcy is
                    ' not blank after trimming.
                    If (Podmiot2K.IDNabywcy & "").Trim <> "" Then wynik &= ("[" & Podmiot2K.IDNabywcy & "] ").Replace(" "c, Chr(160))
                    If (Podmiot2K.DaneIdentyfikacyjne.Nazwa & "").Trim <> "" Then wynik &= (Podmiot2K.DaneIdentyfikacyjne.Nazwa).Replace(" "c, Chr(160))
                    If (Podmiot2K.Adres.KodKraju & " " & Podmiot2K.DaneIdentyfikacyjne.NIP).Trim <> "" Then
                        If wynik.Trim <> "" Then wynik &= vbNewLine
                        wynik &= ("NIP: " & Podmiot2K.Adres.KodKraju & " " & Podmiot2K.DaneIdentyfikacyjne.NIP).Replace(" "c, Chr(160))
                    End If

                    Return wynik

                End Get
            End Property


            ''' <summary>
            ''' Holds the invoice metadata read by NrKSeF, Typ_Dokumentu and Data_Repozytorium. All
            ''' members are public fields with no logic, so objects and lists inside it stay Nothing
            ''' until something assigns them.
            ''' </summary>
            Public Class MetaDane_Class
                ''' <summary>
                ''' The date fields are non-nullable, so an unassigned one holds the minimum Date
                ''' value and cannot be told apart from missing data by a Nothing check.
                ''' </summary>
                Public issueDate As Date
                Public permanentStorageDate As Date
                Public invoicingDate As Date
                Public acquisitionDate As Date
                Public ksefNumber As String
                Public invoiceNumber As String
                Public seller As seller_Class
                Public buyer As buyer_Class
                Public netAmount As Double
                Public grossAmount As Double
                Public vatAmount As Double
                Public currency As String
                Public invoicingMode As String
                Public invoiceType As String
                Public formCode As formCode_Class
                Public isSelfInvoicing As Boolean
                Public hasAttachment As Boolean
                Public invoiceHash As String
                ''' <summary>
                ''' Left as Nothing until assigned. Nothing in this class creates the list or adds
                ''' to it.
                ''' </summary>
                Public thirdSubjects As List(Of thirdSubjects_Class)

                Public Class seller_Class
                    Public nip As String
                    Public name As String
                End Class

                Public Class buyer_Class
                    Public identifier As identifier_Class
                    Public name As String

                    Public Class identifier_Class
                        Public [type] As String
                        Public value As String
                    End Class
                End Class

                Public Class formCode_Class
                    Public systemCode As String
                    Public schemaVersion As String
                    Public value As String
                End Class

                Public Class thirdSubjects_Class
                    Public identifier As identifier_Class
                    Public name As String
                    Public role As String

                    Public Class identifier_Class
                        Public [type] As String
                        Public value As String
                    End Class
                End Class

            End Class

            ''' <summary>
            ''' A structure, so assigning or returning it copies all fields. Fields declared without
            ''' As are typed Object and can hold any value.
            ''' </summary>
            Public Structure Adnotacje_Class
                ''' <summary>
                ''' The DGV_ColumnHeaderText attribute on each field gives the column header used
                ''' when the field is shown in a grid. Here it matches the field name.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_16")> Public P_16
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_17")> Public P_17
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_18")> Public P_18
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_18A")> Public P_18A
                Public Zwolnienie As Zwolnienie_Class
                ''' <summary>
                ''' A reference inside a value type: copies of Adnotacje_Class share the same list
                ''' object once it has been created.
                ''' </summary>
                Public NoweSrodkiTransportu As List(Of NoweSrodkiTransportu_Class)
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_23")> Public P_23
                Public PMarzy As PMarzy_Class

                ''' <summary>
                ''' Because Adnotacje_Class is a structure, the list created here is stored only in
                ''' the instance the method runs on. Calling it on a copy, such as one returned by a
                ''' property, leaves the original's field unchanged if it was Nothing.
                ''' </summary>
                Public Sub NoweSrodkiTransportu_AddNew(_NoweSrodkiTransportu As NoweSrodkiTransportu_Class)
                    If IsNothing(Me.NoweSrodkiTransportu) Then
                        Me.NoweSrodkiTransportu = New List(Of NoweSrodkiTransportu_Class)
                    End If
                    Me.NoweSrodkiTransportu.Add(_NoweSrodkiTransportu)
                End Sub


                ''' <summary>
                ''' Also a structure, so each item added to the list is stored as its own copy.
                ''' Changing the variable afterwards does not change the stored entry.
                ''' </summary>
                Public Structure NoweSrodkiTransportu_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22")> Public P_22
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_42_5")> Public P_42_5
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22N")> Public NowySrodekTransportu As NowySrodekTransportu_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22N")> Public P_22N

                    Public Structure NowySrodekTransportu_Class
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22A")> Public P_22A
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_NrWierszaNST")> Public P_NrWierszaNST
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22BMK")> Public P_22BMK
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22BMD")> Public P_22BMD
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22BK")> Public P_22BK
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22BNR")> Public P_22BNR
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22BRP")> Public P_22BRP
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22B")> Public P_22B
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22B1")> Public P_22B1
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22B2")> Public P_22B2
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22B3")> Public P_22B3
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22B4")> Public P_22B4
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22BT")> Public P_22BT
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22C")> Public P_22C
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22C1")> Public P_22C1
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22D")> Public P_22D
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_22D1")> Public P_22D1
                    End Structure
                End Structure

                ''' <summary>
                ''' Contains P_PMarzyN at the top level and the further P_PMarzy fields in the
                ''' nested P_PMarzy_Class structure. All of them are untyped Object fields.
                ''' </summary>
                Public Structure PMarzy_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_PMarzyN")> Public P_PMarzyN
                    Public P_PMarzy As P_PMarzy_Class


                    Public Structure P_PMarzy_Class
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_PMarzy_2")> Public P_PMarzy_2
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_PMarzy_3_1")> Public P_PMarzy_3_1
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_PMarzy_3_2")> Public P_PMarzy_3_2
                        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_PMarzy_3_3")> Public P_PMarzy_3_3
                    End Structure
                End Structure

                ''' <summary>
                ''' The P_19A to P_19C columns are marked for wrapping, so long values show on
                ''' several lines in the grid. P_19 and P_19N are not.
                ''' </summary>
                Public Structure Zwolnienie_Class
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_19")> Public P_19
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_19A", DGV_WrapMode:=True)> Public P_19A
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_19B", DGV_WrapMode:=True)> Public P_19B
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_19C", DGV_WrapMode:=True)> Public P_19C
                    <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="P_19N")> Public P_19N
                End Structure

            End Structure

        End Class


    End Class
#End Region

End Class
