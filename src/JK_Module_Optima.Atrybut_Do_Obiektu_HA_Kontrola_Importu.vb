' Imports attribute values onto Optima document objects and filters a list of incoming HA
' documents before import. JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA looks up an attribute definition by
' code and writes a date, number or text value, optionally reusing an attribute already on the
' object. Oddaj_ATR_Status_by_TrN_NumerObcy reads a status attribute from documents already in the
' database into each item's StatusDokumentu. Kontrola_Dopuszczenia_Dokumentu_Do_Importu compares
' that field against a list of statuses to skip. Kontrola_Duplikacji_RO_TrN_NumerObcy drops items
' whose foreign number is already stored, and each filter edits the ByRef list in place while
' reporting progress to the log and the calling form.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices


Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Win32

Partial Module JK_Module_Optima

    ''' <summary>
    ''' Returns True when a value was written, and False for a skipped binary attribute, a date or
    ''' number that fails, or any other exception; the caller's object is changed through its
    ''' Atrybuty collection.
    ''' </summary>
    Public Function JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(ByRef Obiekt_HA As Object, ByVal Typ_Obiektu As JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu, ByVal Czy_Dzielic_Na_Wiele_Atr As Boolean, ByVal Atr_Kod As String, ByVal Atr_Wartosc As String, Optional ByVal Czy_Aktualizowac_Jezeli_Jest As Boolean = False) As Boolean

        Dim Odp As Boolean = False

        Dim Kod As String
        ' Attribute codes are cut to 20 characters, so a 25-character code is stored under its
        ' first 20 and the debug line shows the 5 extra characters in parentheses with a "#P"
        ' prefix.
        Kod = Mid(Atr_Kod, 1, 20)

        Try

            Dim JKx_OPT_DefAtr As Object

            ' Single quotes in the code are doubled before being placed in the filter text, so O'K
            ' becomes O''K; any exception from this lookup or later steps lands in the outer
            ' Catch.
            JKx_OPT_DefAtr = JK_OPT_Sesja.CreateObject("CDN.DefAtrybuty").Item("Dea_Kod = '" & Replace(Kod, "'", "''") & "'")

            ' D is the longest piece of text written into one attribute: 100 characters, or 1024
            ' when the target is a document attribute.
            Dim D As Integer = 100
            Dim A = New Object
            If Typ_Obiektu = JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_DokumentuHA Then
                D = 1024
            End If

            Form_Status_Dodaj_Opis_Debug(IIf(Atr_Kod.Length > 20, "#P", "") & "          dodaję atrybut: " & Kod & IIf(Atr_Kod.Length > 20, " (" & Mid(Atr_Kod, 21) & ")", "") & " : " & Atr_Wartosc, False, "", False)

            ' The definition's Format picks the branch: 4 is parsed as a date, 5 is skipped, 2 is
            ' written as a number string, and every other value is written as text.
            If JKx_OPT_DefAtr.Format = 4 Then

                Try
                    ' Only the first D characters are parsed, and the conversion happens before
                    ' any attribute is found or added, so a date that cannot be read leaves the
                    ' object's attributes unchanged.
                    Dim Wartosc_Daty As Object = JK_Data_to_Data_Clarion(JK_Data_Parse(Mid(Atr_Wartosc, 1, D), "").Value)

                    If Czy_Aktualizowac_Jezeli_Jest Then
                        Dim A_Istnieje As Boolean = False
                        ' The loop reuses the outer variable A, so after Exit For it holds the
                        ' matching attribute; when nothing matches, A is replaced by a newly added
                        ' one below. Codes are compared without regard to case.
                        For Each A In Obiekt_HA.Atrybuty
                            If A.Kod.ToString.ToUpper = Kod.ToUpper Then
                                A_Istnieje = True
                                Exit For
                            End If
                        Next

                        If A_Istnieje = False Then
                            A = Obiekt_HA.Atrybuty.AddNew
                            A.Kod = Kod
                        End If
                    Else
                        A = Obiekt_HA.Atrybuty.AddNew
                        A.Kod = Kod
                    End If

                    ' With updating off, a second call for the same code adds another attribute
                    ' instead of overwriting the first.
                    A.Wartosc = Wartosc_Daty
                    Odp = True
                Catch ex As Exception
                    Form_Status_Dodaj_Opis("#P          błąd rozpoznania daty dla atrybutu " & Kod & " wartość danych: " & Mid(Atr_Wartosc, 1, D), False, "", False, False)
                    Odp = False
                End Try

            ElseIf JKx_OPT_DefAtr.Format = 5 Then

                ' Binary-format attributes are never written and the call reports failure.
                Form_Status_Dodaj_Opis("#P          pomijam import atrybutu " & Kod & " ponieważ ustawiony jest jako dana binarna!", False, "", False, False)
                Odp = False

            ElseIf JKx_OPT_DefAtr.Format = 2 Then

                Try

                    If Czy_Aktualizowac_Jezeli_Jest Then
                        Dim A_Istnieje As Boolean = False
                        For Each A In Obiekt_HA.Atrybuty
                            If A.Kod.ToString.ToUpper = Kod.ToUpper Then
                                A_Istnieje = True
                                Exit For
                            End If
                        Next

                        If A_Istnieje = False Then
                            A = Obiekt_HA.Atrybuty.AddNew
                            A.Kod = Kod
                        End If
                    Else
                        A = Obiekt_HA.Atrybuty.AddNew
                        A.Kod = Kod
                    End If

                    ' Decimal commas are turned into dots, so "12,5" is stored as "12.5"; the text
                    ' is not otherwise checked as a number.
                    A.Wartosc = Atr_Wartosc.ToString.Replace(",", ".")
                    Odp = True
                Catch ex As Exception
                    Form_Status_Dodaj_Opis("#P          błąd rozpoznania liczby dla atrybutu " & A.Kod & " wartość danych: " & Mid(Atr_Wartosc, 1, D), False, "", False, False)
                    Odp = False
                End Try

            Else

                ' With splitting on, a 250-character value and D = 100 becomes three attributes
                ' with the same code holding 100, 100 and 50 characters.
                If Czy_Dzielic_Na_Wiele_Atr Then

                    Dim Atr_Wartosc_Sktok As String = Atr_Wartosc
                    Dim i As Integer = 0
                    ' An empty value never enters the loop, so nothing is added, yet the function
                    ' still returns True.
                    While Atr_Wartosc_Sktok <> ""

                        i = i + 1

                        ' Only the first piece may reuse an existing attribute; every later piece
                        ' always adds a new one.
                        If i = 1 Then
                            If Czy_Aktualizowac_Jezeli_Jest Then
                                Dim A_Istnieje As Boolean = False
                                For Each A In Obiekt_HA.Atrybuty
                                    If A.Kod.ToString.ToUpper = Kod.ToUpper Then
                                        A_Istnieje = True
                                        Exit For
                                    End If
                                Next

                                If A_Istnieje = False Then
                                    A = Obiekt_HA.Atrybuty.AddNew
                                    A.Kod = Kod
                                End If
                            Else
                                A = Obiekt_HA.Atrybuty.AddNew
                                A.Kod = Kod
                            End If
                        Else
                            A = Obiekt_HA.Atrybuty.AddNew
                            A.Kod = Kod
                        End If

                        A.Wartosc = Mid(Atr_Wartosc_Sktok, 1, D)

                        ' Mid from D + 1 drops the piece just written, and the loop ends once the
                        ' remainder is empty.
                        Atr_Wartosc_Sktok = Mid(Atr_Wartosc_Sktok, D + 1)
                    End While
                    Odp = True

                Else

                    If Czy_Aktualizowac_Jezeli_Jest Then
                        Dim A_Istnieje As Boolean = False
                        For Each A In Obiekt_HA.Atrybuty
                            If A.Kod.ToString.ToUpper = Kod.ToUpper Then
                                A_Istnieje = True
                                Exit For
                            End If
                        Next

                        If A_Istnieje = False Then
                            A = Obiekt_HA.Atrybuty.AddNew
                            A.Kod = Kod
                        End If
                    Else
                        A = Obiekt_HA.Atrybuty.AddNew
                        A.Kod = Kod
                    End If

                    ' Without splitting, text beyond D characters is silently dropped.
                    A.Wartosc = Mid(Atr_Wartosc, 1, D)
                    Odp = True
                End If

            End If

        Catch ex As Exception
            ' The short message goes to the normal log and the exception text only to the debug
            ' log.
            Form_Status_Dodaj_Opis("#P          błąd dodania atrybutu: " & Kod, False, "", False, False)
            Form_Status_Dodaj_Opis_Debug("#P          błąd dodania atrybutu: " & Kod & " (JK_OPT_DokumentHA_Dodaj_Atr) => " & ex.Message, False, "", False)
            Odp = False
        End Try

        Return Odp
    End Function
    ''' <summary>
    ''' Stops early with a message if either attribute definition is missing, leaving the list
    ''' untouched; otherwise it fills StatusDokumentu for items that have a foreign number.
    ''' </summary>
    Public Sub Oddaj_ATR_Status_by_TrN_NumerObcy(ByRef _Dokumenty_HA As JK_Struktury.Dokumenty_HA_Class, ByVal Atr_Status As String, ByVal Symbol_Dokumentu As String, ByVal TypDokumentu As Integer, ByVal Atr_Aplikacja As String, Optional Forma_Wolajaca As Form_Pusta = Nothing)

        Form_Status_Dodaj_Opis("#SStart kontroli statusów zamówień...", False, "", False, False)
        TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.ICO_Szukaj_Formatka_16x16x32bit, "Start kontroli statusów zamówień...", False, False)

        ' Both definitions are looked up by code to get their DeA_DeAId values, which the
        ' per-document query below needs.
        Dim DtMV_AtrAplikacja As DataTable = Tabela_Select("DeA_DeAId", "CDN.DefAtrybuty", "DeA_Kod = '" & Replace(Atr_Aplikacja, "'", "''") & "'", "", False, 0)

        If DtMV_AtrAplikacja.Rows.Count = 0 Then

            Form_Status_Dodaj_Opis("#CBrak atrybutu: " & Atr_Aplikacja, False, "", False, False)
            TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Uwaga_16x16_czerwone, "Brak atrybutu: " & Atr_Aplikacja, True, False)

        Else

            Dim DtMV_AtrStatus As DataTable = Tabela_Select("DeA_DeAId", "CDN.DefAtrybuty", "DeA_Kod = '" & Replace(Atr_Status, "'", "''") & "'", "", False, 0)

            If DtMV_AtrStatus.Rows.Count = 0 Then

                Form_Status_Dodaj_Opis("#CBrak atrybutu: " & Atr_Status, False, "", False, False)
                TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Uwaga_16x16_czerwone, "Brak atrybutu: " & Atr_Status, True, False)

            Else

                Dim NumerString As String = ""

                Dim D As DataTable
                Dim _Dokument_HA As JK_Struktury.Dokument_HA_Class

                ' Items with an empty or Nothing foreign number are left as they are and are not
                ' queried.
                For i As Integer = _Dokumenty_HA.Dokumenty_HA.Count - 1 To 0 Step -1

                    If If(_Dokumenty_HA.Dokumenty_HA(i).NumerObcyDokumentu, "").Trim <> "" Then

                        ' Finds a stored document with the same trimmed TrN_NumerObcy, the given
                        ' type, a number string starting with the symbol and "/", and an
                        ' application attribute starting with this assembly's name; it returns the
                        ' text of the status attribute from at most one such document.
                        D = Tabela_Select(" top(1) DAt_WartoscTxt ", "CDN.TraNag INNER JOIN CDN.DokAtrybuty ON CDN.TraNag.TrN_TrNID = CDN.DokAtrybuty.DAt_TrNId", "TrN_NumerObcy = '" & Replace(If(_Dokumenty_HA.Dokumenty_HA(i).NumerObcyDokumentu, "").Trim, "'", "''") & "' and DAt_DeAId = " & DtMV_AtrStatus.Rows(0).Item("DeA_DeAId") & " and exists((SELECT DAt_TrNId FROM CDN.DokAtrybuty WHERE DAt_DeAId=" & DtMV_AtrAplikacja.Rows(0).Item("DeA_DeAId") & " AND DAt_TrNId = CDN.TraNag.TrN_TrNID AND DAt_WartoscTxt like '" & Replace(My.Application.Info.AssemblyName, "'", "''") & "%') )" & " AND (TrN_NumerString LIKE '" & Replace(Symbol_Dokumentu, "'", "''") & "/%') AND (TrN_TypDokumentu = " & TypDokumentu & ") ", "", False, 0)

                        _Dokument_HA = _Dokumenty_HA.Dokumenty_HA(i)

                        ' When no stored document matches, the item keeps whatever StatusDokumentu
                        ' it already had.
                        If D.Rows.Count > 0 Then
                            _Dokument_HA.StatusDokumentu = D.Rows(0).Item("DAt_WartoscTxt")
                        End If

                        ' The item is copied out, changed and written back at the same index,
                        ' which keeps the change whether the element type is a value type or a
                        ' reference type.
                        _Dokumenty_HA.Dokumenty_HA(i) = _Dokument_HA

                    End If

                Next

            End If

        End If

        ' The reported count is the size of the whole list, including items that were not queried.
        Form_Status_Dodaj_Opis("#SKoniec kontroli statusów zamówień. Sprawdzono " & CStr(_Dokumenty_HA.Dokumenty_HA.Count) & " statusów.", False, "", False, False)
        TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Informacja, "Koniec kontroli statusów zamówień." & vbCrLf & "Sprawdzono " & CStr(_Dokumenty_HA.Dokumenty_HA.Count) & " statusów.", True, False)

        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Removes each item whose status appears in the semicolon-separated StatustPomijane, counting
    ''' the removals for the closing message.
    ''' </summary>
    Public Sub Kontrola_Dopuszczenia_Dokumentu_Do_Importu(ByRef _Dokumenty_HA As JK_Struktury.Dokumenty_HA_Class, ByVal StatustPomijane As String, Optional Forma_Wolajaca As Form_Pusta = Nothing)
        Form_Status_Dodaj_Opis("#SStart kontroli dopuszczenia dokumentu do importu...", False, "", False, False)
        TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.ICO_Szukaj_Formatka_16x16x32bit, "Start kontroli dopuszczenia dokumentu do importu...", False, False)
        ''---------------------------------------------

        Dim k As Integer = 0

        ' For example "done; Cancelled;;" gives DONE and CANCELLED, since the whole text is
        ' upper-cased before splitting.
        Dim _lst_StatusyDuplikat As New List(Of String)
        ' Entries are trimmed and empty entries are ignored, so items with no status are kept.
        For Each S As String In StatustPomijane.ToUpper.Split(";"c)
            If S.Trim <> "" Then _lst_StatusyDuplikat.Add(S.Trim)
        Next

        ' Walking from the end keeps RemoveAt from shifting items that have not been checked yet.
        For i As Integer = _Dokumenty_HA.Dokumenty_HA.Count - 1 To 0 Step -1


            ' The item's status is trimmed and upper-cased the same way as the list entries, so
            ' the match ignores case and surrounding spaces.
            If _lst_StatusyDuplikat.Contains(If(_Dokumenty_HA.Dokumenty_HA(i).StatusDokumentu, "").Trim.ToUpper) Then

                k = k + 1
                Form_Status_Dodaj_Opis("     pomijam dokument: " & If(_Dokumenty_HA.Dokumenty_HA(i).NumerObcyDokumentu, "").Trim & " Status: " & _Dokumenty_HA.Dokumenty_HA(i).StatusDokumentu, False, "", False, False)
                If Not IsNothing(Forma_Wolajaca) Then
                    ' The form's status text is overwritten for each skipped item, so only the
                    ' last one stays visible until the closing message replaces it.
                    Forma_Wolajaca.TSL_Status.Text = "pomijam dokument: " & If(_Dokumenty_HA.Dokumenty_HA(i).NumerObcyDokumentu, "").Trim & vbCrLf & " Status: " & _Dokumenty_HA.Dokumenty_HA(i).StatusDokumentu
                End If
                _Dokumenty_HA.Dokumenty_HA.RemoveAt(i)

            End If


        Next

        ''---------------------------------------------
        Form_Status_Dodaj_Opis("#SKoniec kontroli dopuszczenia dokumentu do importu. Pominięto " & CStr(k) & " dokumentów.", False, "", False, False)
        TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Informacja, "Koniec kontroli dopuszczenia dokumentu do importu." & vbCrLf & "Pominięto " & CStr(k) & " dokumentów.", True, False)
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Removes items whose trimmed foreign number is already on a stored document that matches the
    ''' symbol and the application attribute, so the same order is not imported twice.
    ''' </summary>
    Public Sub Kontrola_Duplikacji_RO_TrN_NumerObcy(ByVal Czy_Uwzgledniac_Anulowane As Boolean, ByRef _Dokumenty_HA As JK_Struktury.Dokumenty_HA_Class, ByVal Symbol_Dokumentu As String, ByVal Atr_Aplikacja As String, Optional Forma_Wolajaca As Form_Pusta = Nothing, Optional Aplikcja As String = "")

        ' With no application name given, this assembly's name is used as the prefix that the
        ' attribute value must start with.
        If Aplikcja.Trim = "" Then Aplikcja = My.Application.Info.AssemblyName

        Form_Status_Dodaj_Opis("#SStart kontroli duplikacji zamówień...", False, "", False, False)
        TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.ICO_Szukaj_Formatka_16x16x32bit, "Start kontroli duplikacji zamówień...", False, False)
        ''---------------------------------------------

        Dim k As Integer = 0

        ' Reads every distinct trimmed non-empty foreign number for type 308 documents with the
        ' given symbol whose Atr_Aplikacja attribute starts with the application name;
        ' Czy_Uwzgledniac_Anulowane = True adds the TrN_Bufor <> -1 condition.
        Dim D As DataTable = Tabela_Select(" distinct ltrim(rtrim(TrN_NumerObcy)) as TrN_NumerObcy",
                                            "CDN.TraNag INNER JOIN CDN.DokAtrybuty ON CDN.TraNag.TrN_TrNID = CDN.DokAtrybuty.DAt_TrNId",
                                            IIf(Czy_Uwzgledniac_Anulowane, "(TrN_Bufor <> -1) AND ", "") & " (LTRIM(RTRIM(TrN_NumerObcy)) <> '') AND (TrN_NumerString LIKE '" & Replace(Symbol_Dokumentu, "'", "''") & "/%') AND (TrN_TypDokumentu = 308)  AND (DAt_Kod = '" & Replace(Atr_Aplikacja, "'", "''") & "') AND (DAt_WartoscTxt like '" & Replace(Aplikcja, "'", "''") & "%')",
                                            "", False, 0
                                            )

        Dim _lst_Duplikat As New List(Of String)

        ' All numbers are loaded once, so the list check below makes no further database calls.
        For Each D_Wiersz As DataRow In D.Rows
            _lst_Duplikat.Add(D_Wiersz.Item("TrN_NumerObcy"))
        Next

        For i As Integer = _Dokumenty_HA.Dokumenty_HA.Count - 1 To 0 Step -1
            ' List.Contains compares exactly, so a foreign number differing only in letter case is
            ' not treated as a duplicate.
            If _lst_Duplikat.Contains(If(_Dokumenty_HA.Dokumenty_HA(i).NumerObcyDokumentu, "").Trim) Then
                k = k + 1
                Form_Status_Dodaj_Opis("     pomijam nr. zamówienia: " & If(_Dokumenty_HA.Dokumenty_HA(i).NumerObcyDokumentu, "").Trim, False, "", False, False)
                If Not IsNothing(Forma_Wolajaca) Then
                    Forma_Wolajaca.TSL_Status.Text = "pomijam  nr. zamówienia: " & vbCrLf & If(_Dokumenty_HA.Dokumenty_HA(i).NumerObcyDokumentu, "").Trim
                End If
                _Dokumenty_HA.Dokumenty_HA.RemoveAt(i)
            End If
        Next

        ''---------------------------------------------
        Form_Status_Dodaj_Opis("#SKoniec kontroli duplikacji zamówień. Pominięto " & CStr(k) & " zamówienia.", False, "", False, False)
        TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Informacja, "Koniec kontroli duplikacji zamówień." & vbCrLf & "Pominięto " & CStr(k) & " zamówienia.", True, False)
        ' DoEvents lets the form repaint the final status before control returns to the caller.
        Application.DoEvents()

    End Sub
    Public Sub JK_OPT_KonwersjaBaz(ByRef _OPT_Aplikacja, ByRef _OPT_Login)

        JK_Stop("Jeszcze nie działa...")

    End Sub
End Module
