' Creates, empties and drops SQL Server tables for two layouts, v02 and v03. Each layout has a
' rows table and an inventory table, and the file also declares the structures that hold one row,
' an inventory entry, a header and a subject in memory. Each Tabele_Przygotuj routine reads the
' database name from the shared Connection_Baza and empties the rows table if it exists. It then
' ensures that table and each column exist in a fixed order, repeats this for the inventory table,
' and stops at the first Blad_Dodawania. Usun and Wyczysc drop or empty the same pair, skipping
' missing tables.
Partial Public Class JK_Struktury

#Region "JPK_PKPIR"

    Partial Structure JK_JPK_PkPiR_Class

#Region "Wiersz - Tabele_Przygotuj"
        ''' <summary>
        ''' Sprawdza czy są tabele wymagane. Jeśli nie ma to tworzy je.
        ''' </summary>
        Sub Tabele_Przygotuj_v02()

            ' The database name is cut out of the connection string rather than taken from a
            ' separate setting, so every table and column call below works against whatever
            ' catalog the shared connection points at.
            Dim _BazaDanych As String = ""
            ' Mid starts at the position of the key and Replace strips the key, leaving the name
            ' plus any later settings; e.g. "Data Source=S;Initial Catalog=Ksiegi;Integrated
            ' Security=True" gives "Ksiegi;Integrated Security=True". If the key is absent, InStr
            ' returns 0 and Mid raises an ArgumentException, so the connection string must contain
            ' it.
            _BazaDanych = Mid(Connection_Baza.ConnectionString,
            InStr(Connection_Baza.ConnectionString,
            "Initial Catalog=")).Replace("Initial Catalog=", "")
            ' Keeps only the text before the next semicolon, giving "Ksiegi" in the example above;
            ' when the catalog is the last setting with no trailing semicolon, the whole remainder
            ' is kept.
            _BazaDanych = _BazaDanych.Split(";")(0)

            'JK_JPK_PkPiR_v02_Wiersze
            'ID  | K_1	INT		        |K_2 DATE	        | K_3	Nvarchar(Max) | K_4	Nvarchar(Max)	| K_5	Nvarchar(Max)	|
            'K_6	Nvarchar(Max)	    | K_7	Decimal(18,4)   |K_8	Decimal(18,4)	| K_10	Decimal(18,4)  | K_11	Decimal(18,4)  | K_12	Decimal(18,4)  | 
            'K_13	Decimal(18,4)       | K_15	Decimal(18,4)   |K_16A	Nvarchar(Max)	| K_16B	Decimal(18,4)   |K_17	Nvarchar(Max)	|
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v02_Wiersze") Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v02_Wiersze")

            ' Rows of an existing table were deleted on the line above, so after a full run the
            ' table exists and is empty. Only Blad_Dodawania aborts; any other result lets the
            ' routine go on to the columns, while an abort also skips the whole inventory table.
            If Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "ID") = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                Exit Sub
            End If
                ' Columns are ensured one by one in table order; a failure returns at once,
                ' leaving earlier columns in place and later ones, plus the inventory table,
                ' untouched. K_1 is the only integer column.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_1", "[int]") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                ' K_2 is a SQL date, so any time part of the Date field in the row structures is
                ' not kept in the table.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_2", "[date]") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                ' K_3 to K_6 are nvarchar(max), so text of any length fits and no length limit has
                ' to be checked before writing.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_3", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_4", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_5", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_6", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                ' Amount columns use decimal(18,4), at most 14 digits before the point and four
                ' after, while the row structures hold these amounts as Double.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_7", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                ' K_9 and K_14 get ordinary decimal columns here, not SQL computed columns, while
                ' the row structures derive them as sums; the stored values are whatever the
                ' writer of the rows puts in.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_8", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_9		
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_9", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_10
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_10", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_11
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_11", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_12
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_12", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_13
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_13", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_14
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_14", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_15
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_15", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                'K_16A
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_16A", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_16B
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_16B", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                'K_17
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Wiersze", "K_17", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

            'JK_JPK_PkPiR_v02_Spisy
            'ID | Lp Nvarchar(Max) | P_5A date | P_5B Decimal(18,4)
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v02_Spisy") Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v02_Spisy")

            ' Reached only when every rows step succeeded; the inventory table was emptied just
            ' before and gets its own ID key column the same way as the rows table.
            If Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Spisy", "ID") = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                Exit Sub
            End If

            'Lp | nvarchar max
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Spisy", "Lp", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                ' P_5A as date and P_5B as decimal(18,4) pair with the P_5A_Data and P_5B_Kwota
                ' fields of the inventory structures.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Spisy", "P_5A", "[date]") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v02_Spisy", "P_5B", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
        End Sub
#End Region

#Region "Wiersz - Tabele_Usun"
        ''' <summary>
        ''' Usuwa wymagane tabele.
        ''' </summary>
        Sub Tabele_Usun_v02()
            ' Each table is checked and dropped on its own, so a missing rows table does not stop
            ' the inventory table from being dropped, and repeat calls do nothing.
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v02_Wiersze") Then Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_PkPiR_v02_Wiersze")
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v02_Spisy") Then Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_PkPiR_v02_Spisy")
        End Sub
#End Region

#Region "Wiersz - Tabele_Wyczysc"
        ''' <summary>
        ''' Czyści wymagane tabele.
        ''' </summary>
        Sub Tabele_Wyczysc_v02()
            ' Deletes all rows but keeps the table definitions and, unlike Tabele_Przygotuj_v02,
            ' creates nothing when a table is missing.
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v02_Wiersze") Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v02_Wiersze")
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v02_Spisy") Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v02_Spisy")
        End Sub
#End Region

    End Structure
    Partial Structure JK_JPK_PkPiR_Class


#Region "Wiersz - Tabele_Przygotuj"
        ''' <summary>
        '''Sprawdza czy są tabele wymagane. Jeśli nie ma to tworzy je. 
        ''' </summary>
        Sub Tabele_Przygotuj_v03()

            ' Same database-name extraction as in the v02 routine, with the same need for an
            ' Initial Catalog key in the connection string.
            Dim _BazaDanych As String = ""
            _BazaDanych = Mid(Connection_Baza.ConnectionString,
            InStr(Connection_Baza.ConnectionString,
            "Initial Catalog=")).Replace("Initial Catalog=", "")
            _BazaDanych = _BazaDanych.Split(";")(0)

            'JK_JPK_PkPiR_v03_Wiersze
            'ID  | K_1	INT		        |K_2 DATE	        | K_3A	Nvarchar(Max) | K_3B	Nvarchar(Max)	| K_4A	Nvarchar(Max)	|
            'K_4B	Nvarchar(Max)	    | K_5A	Nvarchar(Max)	    | K_5B	Nvarchar(Max)	| K_6	Nvarchar(Max)  | K_7	Decimal(18,4) | K_8	Decimal(18,4)    | 
            'K_9 = K_7 + K_8
            'K_10	Decimal(18,4)       | K_11	Decimal(18,4)       | K_12	Decimal(18,4)       | K_13	Decimal(18,4)  | K_14 = K_12 + K_13
            'K_15	Decimal(18,4)       | K_16A	Nvarchar(Max)	    | K_16B	Decimal(18,4)   |K_17	Nvarchar(Max)	|
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v03_Wiersze") Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v03_Wiersze")

            ' The v03 tables have their own names, so v02 and v03 tables can exist side by side
            ' and preparing one layout leaves the other layout's data alone.
            If Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "ID") = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                Exit Sub
            End If
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_1", "[int]") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_2", "[date]") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                ' Where v02 has single K_3, K_4 and K_5 text columns, v03 has A and B pairs,
                ' matching K_3A_NrDowoduKsiegowego, K_3B_NrKSeF, K_4A_KodKraju, K_4B_NIP,
                ' K_5A_Knt_Nazwa and K_5B_Knt_Adres in PKPIRWiersz_v03.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_3A", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_3B", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_4A", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_4B", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_5A", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_5B", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_6", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                ' From K_7 on, the column names, types and order are the same as in the v02 rows
                ' table, including the stored K_9 and K_14 columns.
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_7", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_8", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_9		
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_9", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_10
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_10", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_11
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_11", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_12
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_12", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_13
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_13", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_14
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_14", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_15
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_15", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                'K_16A
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_16A", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                'K_16B
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_16B", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                'K_17
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Wiersze", "K_17", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                'JK_JPK_PkPiR_v03_Spisy
                'ID | Lp Nvarchar(Max) | P_5A date | P_5B Decimal(18,4)
                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v03_Spisy") Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v03_Spisy")

            ' The v03 inventory table has the same three columns as the v02 one and was emptied
            ' just before this check; a failed rows step earlier skips it entirely.
            If Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Spisy", "ID") = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                Exit Sub
            End If
                'Lp | nvarchar max
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Spisy", "Lp", "[nvarchar](max)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If

                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Spisy", "P_5A", "[date]") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
                If Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _BazaDanych, "JK_JPK_PkPiR_v03_Spisy", "P_5B", "[decimal](18,4)") = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania Then
                    Exit Sub
                End If
        End Sub
#End Region

#Region "Wiersz - Tabele_Usun"
        ''' <summary>
        ''' Usuwa wymagane tabele.
        ''' </summary>
        Sub Tabele_Usun_v03()
            ' Same independent, existence-checked drops as Tabele_Usun_v02, applied to the v03
            ' table names.
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v03_Wiersze") Then Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_PkPiR_v03_Wiersze")
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v03_Spisy") Then Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_PkPiR_v03_Spisy")
        End Sub
#End Region

#Region "Wiersz - Tabele_Wyczysc"
        ''' <summary>
        ''' Czyści wymagane tabele.
        ''' </summary>
        Sub Tabele_Wyczysc_v03()
            ' Empties only the v03 tables; the v02 tables keep their rows.
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v03_Wiersze") Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v03_Wiersze")
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_PkPiR_v03_Spisy") Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_PkPiR_v03_Spisy")
        End Sub
#End Region

        ''' <summary>
        ''' Row layout whose fields end at a single K_16_Uwagi text, without the K_16A/K_16B pair or
        ''' K_17; no table for this layout is built in this file.
        ''' </summary>
        Structure PKPIRWiersz_v01_Class
            Public ID As Integer
            Public K_1_Lp As Integer
            Public K_2_Data As Date
            Public K_3_NrDowoduKsiegowego As String
            Public K_4_Knt_Nazwa As String
            Public K_5_Knt_Adres As String
            Public K_6_Opis As String
            ''' <summary>
            ''' Amounts are Double, so a sum such as 0.1 + 0.2 gives 0.30000000000000004 rather than
            ''' the exact decimal value that a decimal(18,4) column holds.
            ''' </summary>
            Public K_7_Przychod_Towary_Uslugi As Double
            Public K_8_Przychod_Pozostle As Double
            ''' <summary>
            ''' Computed on each read and never stored, so it always follows the current K_7 and
            ''' K_8; e.g. 1000 and 250.5 give 1250.5. It has no setter.
            ''' </summary>
            ReadOnly Property K_9_Przychod_Razem As Double
                Get
                    Return K_7_Przychod_Towary_Uslugi + K_8_Przychod_Pozostle
                End Get
            End Property
            Public K_10_Zakup_Towarow As Double
            Public K_11_Zakup_Uboczne As Double
            Public K_12_Wynagrodzenia As Double
            Public K_13_Koszty_Pozostale As Double
            ''' <summary>
            ''' Adds only K_12 and K_13; K_10, K_11 and K_15 are not part of it, e.g. K_12 = 3000
            ''' and K_13 = 450 give 3450 whatever K_10 holds.
            ''' </summary>
            ReadOnly Property K_14_Koszty_Razem As Double
                Get
                    Return K_12_Wynagrodzenia + K_13_Koszty_Pozostale
                End Get
            End Property
            Public K_15_Wydatki_Inne As Double
            Public K_16_Uwagi As String
        End Structure
        

        ''' <summary>
        ''' Matches the v02 rows table column for column, with K_9 and K_14 as computed properties
        ''' instead of fields.
        ''' </summary>
        Structure PKPIRWiersz_v02
            Public ID As Integer
            Public K_1_Lp As Integer
            Public K_2_Data As Date
            Public K_3_NrDowoduKsiegowego As String
            Public K_4_Knt_Nazwa As String
            Public K_5_Knt_Adres As String
            Public K_6_Opis As String
            Public K_7_Przychod_Towary_Uslugi As Double
            Public K_8_Przychod_Pozostle As Double
            ReadOnly Property K_9_Przychod_Razem As Double
                Get
                    Return K_7_Przychod_Towary_Uslugi + K_8_Przychod_Pozostle
                End Get
            End Property
            Public K_10_Zakup_Towarow As Double
            Public K_11_Zakup_Uboczne As Double
            Public K_12_Wynagrodzenia As Double
            Public K_13_Koszty_Pozostale As Double
            ReadOnly Property K_14_Koszty_Razem As Double
                Get
                    Return K_12_Wynagrodzenia + K_13_Koszty_Pozostale
                End Get
            End Property
            Public K_15_Wydatki_Inne As Double
            Public K_16A_Koszty_Badawcze_Opis As String
            Public K_16B_Koszty_Badawcze_Kwota As Double
            Public K_17_Uwagi As String
        End Structure
        
        ''' <summary>
        ''' Matches the v03 rows table; it differs from PKPIRWiersz_v02 only in that the document
        ''' number, the country code and tax number, and the name and address each take separate A/B
        ''' fields.
        ''' </summary>
        Structure PKPIRWiersz_v03
            Public ID As Integer
            Public K_1_Lp As Integer
            Public K_2_Data As Date
            Public K_3A_NrDowoduKsiegowego As String
            Public K_3B_NrKSeF As String
            Public K_4A_KodKraju As String
            Public K_4B_NIP As String
            Public K_5A_Knt_Nazwa As String
            Public K_5B_Knt_Adres As String
            Public K_6_Opis As String
            Public K_7_Przychod_Towary_Uslugi As Double
            Public K_8_Przychod_Pozostle As Double
            ''' <summary>
            ''' Same sums as in the earlier row structures, so K_9 and K_14 here follow the same
            ''' rules and examples.
            ''' </summary>
            ReadOnly Property K_9_Przychod_Razem As Double
                Get
                    Return K_7_Przychod_Towary_Uslugi + K_8_Przychod_Pozostle
                End Get
            End Property
            Public K_10_Zakup_Towarow As Double
            Public K_11_Zakup_Uboczne As Double
            Public K_12_Wynagrodzenia As Double
            Public K_13_Koszty_Pozostale As Double
            ReadOnly Property K_14_Koszty_Razem As Double
                Get
                    Return K_12_Wynagrodzenia + K_13_Koszty_Pozostale
                End Get
            End Property
            Public K_15_Wydatki_Inne As Double
            Public K_16A_Koszty_Badawcze_Opis As String
            Public K_16B_Koszty_Badawcze_Kwota As Double
            Public K_17_Uwagi As String
        End Structure

        ''' <summary>
        ''' Header values; in Visual Basic, Date and DateTime are the same type, so DataOd and
        ''' DataDo can also carry a time part unless the caller sets it to midnight.
        ''' </summary>
        Structure Naglowek_Class
            Public KodFormularza As String
            Public WariantFormularza As String
            Public CelZlozenia As String
            Public DataWytworzeniaJPK As DateTime
            Public DataOd As Date
            Public DataDo As Date
            Public DomyslnyKodWaluty As String
            Public KodUrzedu As String
        End Structure

        ''' <summary>
        ''' One inventory entry with a date and an amount, mapped to the P_5A and P_5B columns; the
        ''' v02 and v03 versions have identical fields.
        ''' </summary>
        Structure PKPIR_Spis_v02_Class
            Public ID As Integer
            Public P_5A_Data As Date
            Public P_5B_Kwota As Double
        End Structure

        Structure PKPIR_Spis_v03_Class
            Public ID As Integer
            Public P_5A_Data As Date
            Public P_5B_Kwota As Double
        End Structure

        ''' <summary>
        ''' Identification data of the subject: tax number, full name and REGON, all kept as
        ''' strings, so leading zeros are preserved.
        ''' </summary>
        Structure Podmiot1_Class
            Public NIP As String
            Public PelnaNazwa As String
            Public REGON As String
        End Structure

    End Structure

#End Region

End Class
