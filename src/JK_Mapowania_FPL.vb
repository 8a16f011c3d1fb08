' Builds an in-memory list of payment-form name pairs and translates names in either direction.
' The constructor first adds pairs from a configured text of semicolon-separated entries, each
' split at a caret into FPL_Obca and FPL_Optima. It then adds an identity pair for each
' cdn.FormyPlatnosci row with FPl_NieAktywny=0. Both AddNew overloads skip blank names and any
' pair whose uppercased full key already exists, so one name may still map to several partners.
' The two lookups scan in insertion order, and on a miss they pass a note to
' Form_Status_Dodaj_Opis and return "przelew".
Imports System.Windows.Forms

Public Module JK_Mapowania_FPL

    Public Class Mapowania_FPL_Class

        ''' <summary>
        ''' One stored pair; FPL_Key_Pelny is both names trimmed, uppercased and joined by a caret,
        ''' and it is the only field checked for duplicates.
        ''' </summary>
        Structure Mapowanie_FPL
            Dim FPL_Obca As String
            Dim FPL_Optima As String
            Dim FPL_Key_Pelny As String
        End Structure

        Public Sub New()

            Dim Mapowania_Txt As String = Rejestr_Odczytaj_DopiszJezeliNieMa("Mapowanie formy płatności z pliku do formy płatności Optimy", "").ToString.Trim

            'Strona 1
            Dim Mapowania_Split() As String = Mapowania_Txt.Split(";")
            Dim Mapowania_Element() As String

            'Wczytanie elementów 1 strony (elementy muszą się różnić)
            For Each element In Mapowania_Split
                If Not element.Trim = "" Then
                    ' Only the first two caret-separated parts are used, as the foreign name and
                    ' its target name; AddNew trims them and drops the pair if either is blank.
                    Mapowania_Element = element.ToString.Split("^")
                    AddNew(Mapowania_Element(0), Mapowania_Element(1))
                End If
            Next

            'Forma płatności z Optimy
            Dim dt As DataTable = Tabela_Select("FPl_Nazwa", "cdn.FormyPlatnosci", "FPl_NieAktywny=0", "", False, 0)
            For Each dr As DataRow In dt.Rows
                AddNew(dr("FPl_Nazwa").ToString, dr("FPl_Nazwa").ToString)
            Next

        End Sub

        ''' <summary>
        ''' Starts as Nothing and grows by one element in each successful AddNew; insertion order
        ''' decides which match a lookup returns.
        ''' </summary>
        Public Mapowania_FPL() As Mapowanie_FPL

        ''' <summary>
        ''' Case- and trim-insensitive linear scan by foreign name, where the first match wins; for
        ''' example, " karta" finds a pair stored as "KARTA".
        ''' </summary>
        Public Function Oddaj_FplOptima_By_FplObca(ByVal FplObca As String) As String

            Dim ile As Integer = Mapowania_FPL.Length - 1
            Dim out As String = "przelew"

            For i = 0 To ile

                If Mapowania_FPL(i).FPL_Obca.Trim.ToUpper = FplObca.Trim.ToUpper Then
                    out = Mapowania_FPL(i).FPL_Optima.Trim
                    Return out
                End If

            Next

            Form_Status_Dodaj_Opis("#PBrak mapowania formy płatności (" & FplObca & "), użyję: przelew!", False, "", False, False)

            Return out

        End Function

        ''' <summary>
        ''' Mirror of the lookup above, keyed by FPL_Optima; an active name with no configured pair
        ''' returns itself through its identity pair, while a configured pair added earlier returns
        ''' its foreign name instead.
        ''' </summary>
        Public Function Oddaj_FplObca_By_FplOptima(ByVal FplOptima As String) As String

            Dim ile As Integer = Mapowania_FPL.Length - 1
            Dim out As String = "przelew"

            For i = 0 To ile

                If Mapowania_FPL(i).FPL_Optima.Trim.ToUpper = FplOptima.Trim.ToUpper Then
                    out = Mapowania_FPL(i).FPL_Obca.Trim
                    Return out
                End If

            Next

            Form_Status_Dodaj_Opis("#PBrak mapowania formy płatności (" & FplOptima & "), użyję: przelew!", False, "", False, False)

            Return out

        End Function

        ''' <summary>
        ''' Zwraca TRUE/FALSE, jeżeli trafi się taki element
        ''' </summary>
        Public Function Czy_Jest_Mapowanie(ByVal FPL_Key_Pelny As String) As Boolean

            Czy_Jest_Mapowanie = False

            ' A Nothing array means no pairs have been added yet, so the result stays False.
            If Not IsNothing(Mapowania_FPL) Then
                For i = 0 To Mapowania_FPL.Length - 1
                    If Mapowania_FPL(i).FPL_Key_Pelny.Trim.ToUpper = FPL_Key_Pelny.Trim.ToUpper Then
                        Czy_Jest_Mapowanie = True
                        Exit For
                    End If
                Next
            End If

        End Function

        ''' <summary>
        ''' Adds a pair only when both trimmed names are nonblank and the uppercased key Obca^Optima
        ''' is new; the stored names are trimmed but keep their case.
        ''' </summary>
        Public Sub AddNew(ByVal FplObca As String, ByVal FplOptima As String)

            ' Parsed as (FplOptima.Trim = "") = False, that is, the target name is nonblank; And
            ' evaluates both sides.
            If FplObca.Trim <> "" And FplOptima.Trim = "" = False Then

                If Not IsNothing(Mapowania_FPL) Then
                    If Czy_Jest_Mapowanie(FplObca.Trim.ToUpper & "^" & FplOptima.Trim.ToUpper) = False Then
                        ' Grows by one: for a length of 3, ReDim to upper bound 3 gives four
                        ' elements, and the new pair goes to index 3.
                        ReDim Preserve Mapowania_FPL(Mapowania_FPL.Length)
                        Mapowania_FPL(Mapowania_FPL.Length - 1) = New Mapowanie_FPL() With {
                            .FPL_Key_Pelny = FplObca.Trim.ToUpper & "^" & FplOptima.Trim.ToUpper,
                            .FPL_Obca = FplObca.Trim,
                            .FPL_Optima = FplOptima.Trim
                        }
                    End If
                Else
                    If IsNothing(Mapowania_FPL) Then
                        ' First pair: ReDim to upper bound 0 creates a one-element array.
                        ReDim Preserve Mapowania_FPL(0)
                        Mapowania_FPL(Mapowania_FPL.Length - 1) = New Mapowanie_FPL() With {
                            .FPL_Key_Pelny = FplObca.Trim.ToUpper & "^" & FplOptima.Trim.ToUpper,
                            .FPL_Obca = FplObca.Trim,
                            .FPL_Optima = FplOptima.Trim
                        }
                    End If
                End If

            End If

        End Sub

        ''' <summary>
        ''' Same rules as the string overload; the incoming FPL_Key_Pelny is ignored and rebuilt
        ''' from the two trimmed names.
        ''' </summary>
        Public Sub AddNew(ByVal fpl As Mapowanie_FPL)

            If fpl.FPL_Obca.Trim <> "" And fpl.FPL_Optima.Trim = "" = False Then

                If Not IsNothing(Mapowania_FPL) Then
                    If Czy_Jest_Mapowanie(fpl.FPL_Obca.Trim.ToUpper & "^" & fpl.FPL_Optima.Trim.ToUpper) = False Then
                        ReDim Preserve Mapowania_FPL(Mapowania_FPL.Length)
                        Mapowania_FPL(Mapowania_FPL.Length - 1) = New Mapowanie_FPL() With {
                            .FPL_Key_Pelny = fpl.FPL_Obca.Trim.ToUpper & "^" & fpl.FPL_Optima.Trim.ToUpper,
                            .FPL_Obca = fpl.FPL_Obca.Trim,
                            .FPL_Optima = fpl.FPL_Optima.Trim
                        }
                    End If
                Else
                    If IsNothing(Mapowania_FPL) Then
                        ReDim Preserve Mapowania_FPL(0)
                        Mapowania_FPL(Mapowania_FPL.Length - 1) = New Mapowanie_FPL() With {
                            .FPL_Key_Pelny = fpl.FPL_Obca.Trim.ToUpper & "^" & fpl.FPL_Optima.Trim.ToUpper,
                            .FPL_Obca = fpl.FPL_Obca.Trim,
                            .FPL_Optima = fpl.FPL_Optima.Trim
                        }
                    End If
                End If

            End If

        End Sub

    End Class

End Module
