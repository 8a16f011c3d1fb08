''' <summary>
''' Holds parsed MT940 bank statement data in a three-level tree of structures kept in one shared
''' module field: a list of statements, each with its entries, each entry with its description
''' lines. Every level grows its array by exactly one slot per add, using the same pattern, so the
''' arrays stay Nothing until the first add. Each add method has two overloads: one stores a
''' finished value, and the other appends a default value and returns it. All the types are
''' structures, so values handed in or returned are copies, and changes must be made through the
''' array element itself.
''' </summary>
Public Module Module_JK_MT940

    ''' <summary>
    ''' Single shared instance that the rest of the program reaches by name, so all callers see and
    ''' extend the same set of statements.
    ''' </summary>
    Public __JK_MT940_Wyciagi As JK_MT940_Wyciagi

    Public Structure JK_MT940_Wyciagi

#Region "Wyciagi"
        ''' <summary>
        ''' Stays Nothing until the first add, which is why every counting method checks for Nothing
        ''' before reading Length.
        ''' </summary>
        Public Wyciagi() As JK_MT940_Wyciag

        ''' <summary>
        ''' Stores a copy of the given statement, so later changes to the caller's variable do not
        ''' reach the array.
        ''' </summary>
        Public Sub DodajWyciag(Wyciag As JK_MT940_Wyciag)
            Try
                If IsNothing(Wyciagi) Then
                    ' An unset array gets upper bound 0, which is one slot; the write below then
                    ' fills index 0.
                    ReDim Preserve Wyciagi(0)
                Else
                    ' ReDim takes an upper bound, so passing the current Length adds one slot;
                    ' with 2 statements the bound becomes 2, the length 3, and the new item lands
                    ' at index 2.
                    ReDim Preserve Wyciagi(Wyciagi.Length)
                End If
                Wyciagi(Wyciagi.Length - 1) = Wyciag

            Catch ex As Exception
                JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "Błąd dodawania (JK_MT940_Wyciag): " & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, , DialogResult.OK)
            End Try
        End Sub

        ''' <summary>
        ''' Appends a default statement and returns it; the result is a copy, so filling it in does
        ''' not change the stored element unless it is written back to Wyciagi(Wyciagi_Length() -
        ''' 1).
        ''' </summary>
        Public Function DodajWyciag() As JK_MT940_Wyciag
            Try
                If IsNothing(Wyciagi) Then
                    ReDim Preserve Wyciagi(0)
                Else
                    ReDim Preserve Wyciagi(Wyciagi.Length)
                End If
                Wyciagi(Wyciagi.Length - 1) = New JK_MT940_Wyciag
                Return Wyciagi(Wyciagi.Length - 1)

            Catch ex As Exception
                JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "Błąd dodawania (JK_MT940_Wyciag): " & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, , DialogResult.OK)
                ' For a structure return type, Nothing yields a default instance rather than a
                ' null reference, so callers get an empty statement on failure.
                Return Nothing
            End Try
        End Function

        Public Function Wyciagi_Length() As Integer
            ' Returns 0 when no statement has been added yet, as Wyciagi_Pozycje_Length does in
            ' that case.
            Return If(IsNothing(Wyciagi), 0, Wyciagi.Length)
        End Function

        ''' <summary>
        ''' Sums entry counts across all statements, for example 3 statements holding 2, 0 and 5
        ''' entries give 7.
        ''' </summary>
        Public Function Wyciagi_Pozycje_Length() As Integer
            If Not IsNothing(Wyciagi) Then
                Dim _Ilosc_Pozycji As Integer = 0
                For Each _Wyciag In Wyciagi
                    ' A statement with no entries adds 0, because Pozycje_Wyciagu_Length
                    ' returns 0 for an unset array.
                    _Ilosc_Pozycji += _Wyciag.Pozycje_Wyciagu_Length
                Next
                Return _Ilosc_Pozycji
            Else
                Return 0
            End If
        End Function

#End Region

        ''' <summary>
        ''' Balances, dates and the account number are kept as raw text, while entry amounts and
        ''' dates are typed.
        ''' </summary>
        Public Structure JK_MT940_Wyciag
            Public Data_Wyciagu As String
            Public Numer_Rachunku As String
            Public Numer_Wyciągu As String
            Public Saldo_Otwarcia As String

            ''' <summary>
            ''' Grows one slot per add in the same way as Wyciagi and stays Nothing for a statement
            ''' without entries.
            ''' </summary>
            Public Pozycje_Wyciagu() As JK_MT940_Pozycja_Wyciagu
            Public Saldo_Koncowe As String
            Public Saldo_Dostepne As String

            ''' <summary>
            ''' Changes this structure's own array, so it must be called on the stored element, as
            ''' in Wyciagi(i).Dodaj_Pozycje_Wyciagu(...); calling it on a copy taken from For Each
            ''' or from a return value leaves the stored statement unchanged.
            ''' </summary>
            Public Sub Dodaj_Pozycje_Wyciagu(Pozycja_Wyciagu As JK_MT940_Pozycja_Wyciagu)
                Try
                    If IsNothing(Pozycje_Wyciagu) Then
                        ReDim Preserve Pozycje_Wyciagu(0)
                    Else
                        ReDim Preserve Pozycje_Wyciagu(Pozycje_Wyciagu.Length)
                    End If
                    Pozycje_Wyciagu(Pozycje_Wyciagu.Length - 1) = Pozycja_Wyciagu

                Catch ex As Exception
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "Błąd dodawania (JK_MT940_Pozycja_Wyciagu): " & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, , DialogResult.OK)
                End Try
            End Sub

            ''' <summary>
            ''' Like DodajWyciag(), it returns a copy of the new default entry, so edits must go
            ''' through Pozycje_Wyciagu(index).
            ''' </summary>
            Public Function Dodaj_Pozycje_Wyciagu() As JK_MT940_Pozycja_Wyciagu
                Try
                    If IsNothing(Pozycje_Wyciagu) Then
                        ReDim Preserve Pozycje_Wyciagu(0)
                    Else
                        ReDim Preserve Pozycje_Wyciagu(Pozycje_Wyciagu.Length)
                    End If
                    Pozycje_Wyciagu(Pozycje_Wyciagu.Length - 1) = New JK_MT940_Pozycja_Wyciagu
                    Return Pozycje_Wyciagu(Pozycje_Wyciagu.Length - 1)

                Catch ex As Exception
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "Błąd dodawania (JK_MT940_Pozycja_Wyciagu): " & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, , DialogResult.OK)
                    Return Nothing
                End Try
            End Function

            Public Function Pozycje_Wyciagu_Length() As Integer
                Return If(IsNothing(Pozycje_Wyciagu), 0, Pozycje_Wyciagu.Length)
            End Function

            Public Structure JK_MT940_Pozycja_Wyciagu
                Public Data_Waluty As Date
                Public Data_Ksiegowania As Date
                ''' <summary>
                ''' The values +1 and -1 let the direction act as a sign on Kwota; a newly created
                ''' entry holds 0, which matches neither member until Kierunek is set.
                ''' </summary>
                Public Enum Kierunek_Kwoty
                    Przychod = 1
                    Rozchod = -1
                End Enum
                Public Kierunek As Kierunek_Kwoty
                Public Waluta As String
                Public Kwota As Double
                Public Kod_Tranzakcji As String
                Public Referencje_klienta As String
                Public Referencje_banku As String
                Public Dodatkowy_opis As String
                Public Rachunek_Klienta As String
                ''' <summary>
                ''' Free-text description lines of one entry, appended in order, one element per
                ''' line.
                ''' </summary>
                Public Opisy_Pozycji() As String

                Public Sub Dodaj_Opis_Pozycji(Opis_Pozycji As String)
                    Try
                        If IsNothing(Opisy_Pozycji) Then
                            ReDim Preserve Opisy_Pozycji(0)
                        Else
                            ReDim Preserve Opisy_Pozycji(Opisy_Pozycji.Length)
                        End If
                        Opisy_Pozycji(Opisy_Pozycji.Length - 1) = Opis_Pozycji

                    Catch ex As Exception
                        JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "Błąd dodawania (Opisy_Pozycji): " & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, , DialogResult.OK)
                    End Try
                End Sub

                ''' <summary>
                ''' Appends an empty string and returns it; because strings are immutable, the line
                ''' must then be set through Opisy_Pozycji(Opisy_Pozycji_Length() - 1).
                ''' </summary>
                Public Function Dodaj_Opis_Pozycji() As String
                    Try
                        If IsNothing(Opisy_Pozycji) Then
                            ReDim Preserve Opisy_Pozycji(0)
                        Else
                            ReDim Preserve Opisy_Pozycji(Opisy_Pozycji.Length)
                        End If
                        Opisy_Pozycji(Opisy_Pozycji.Length - 1) = ""
                        Return Opisy_Pozycji(Opisy_Pozycji.Length - 1)

                    Catch ex As Exception
                        JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "Błąd dodawania (Opisy_Pozycji): " & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, , DialogResult.OK)
                        Return Nothing
                    End Try
                End Function

                Public Function Opisy_Pozycji_Length() As Integer
                    Return If(IsNothing(Opisy_Pozycji), 0, Opisy_Pozycji.Length)
                End Function
            End Structure
        End Structure
    End Structure

End Module
