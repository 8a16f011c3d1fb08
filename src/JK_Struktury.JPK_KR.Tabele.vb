' Creates, empties or drops the five SQL Server tables that hold the JPK_KR data: chart of
' accounts, journals, turnovers and balances, entry headers and entry lines. Tabele_Przygotuj
' handles each table in its own block. A block runs only while a registry flag keyed by table
' name, database name and application version reads "Nie", and it sets the flag to "Tak" once
' every step has passed, so each table is rebuilt once per database per application version.
' Tabele_Wyczysc deletes rows and Tabele_Usun drops the tables, and neither touches those flags.
#Region "Imports"

Imports FenmeRia.Module_JK_Stale
Imports FenmeRia.Module_JK_Tabele
Imports FenmeRia.JK_Struktury.JK_KP
Imports FenmeRia.JK_Struktury.JK_DM
Imports FenmeRia.JK_Struktury.JK_Banki
Imports FenmeRia.JK_Struktury.JK_Dokumenty

#End Region ' Imports

Partial Public Class JK_Struktury


#Region "Klasy i Struktury"

    Partial Public Structure JK_JPK_KR_Class

#Region "Nag³ówki Tabel"


        ''' <summary>
        ''' Works through the tables in a fixed order and returns at the first failed table or
        ''' column step. Every table after that point is left for a later call, and the failed table
        ''' keeps its "Nie" flag, so the next call retries it.
        ''' </summary>
        Public Sub Tabele_Przygotuj()

            ' Holds the database name taken from the shared connection. It goes into every
            ' registry key, so separate databases keep separate update flags.
            Dim Tabela_Baza As String = ""

            With Module_JK_Tabele.Connection_Baza
                ' InStr finds where "Initial Catalog=" starts, Mid cuts the string from there, and
                ' Replace removes the key itself. For "Data Source=srv;Initial
                ' Catalog=Ksiegi;Integrated Security=True" this leaves "Ksiegi;Integrated
                ' Security=True". The key must be present, because Mid throws when InStr returns
                ' 0.
                Tabela_Baza = Mid(.ConnectionString, InStr(.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
            End With
            ' Keeps only the text before the first semicolon, so "Ksiegi;Integrated Security=True"
            ' becomes "Ksiegi". When the catalog is the last entry and has no trailing semicolon,
            ' Split returns the whole remainder unchanged.
            Tabela_Baza = Tabela_Baza.Split(";"c)(0)


            ' Poni¿ej nale¿y wstawiæ nag³ówki tabel dla tej klasy


#Region "Nag³ówek tabeli JK_JPK_KR_PlanKont"

            ' The flag is read with "Nie" as the default, then trimmed and upper-cased, so "nie",
            ' " NIE " and a missing entry all start the update. Any other stored value, such as
            ' "Tak", skips the block. Because the key includes the application version, a new
            ' version reads a fresh key and the block runs again.
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PlanKont " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Nie").ToString().Trim().ToUpper() = "NIE" Then

                ' Every time this block runs, the table's existing rows are deleted before its
                ' columns are touched. Upgrading the application therefore empties the table, and
                ' later column steps work on an empty table.
                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_PlanKont", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PlanKont", False, 0)

                ' The table is created with ID as its key column name. A Blad_Dodawania result
                ' ends the whole method, so none of the later tables are processed in this call.
                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_PlanKont", "ID") Then Exit Sub


                ' Each column call passes the schema, the database, the table, the column, its SQL
                ' type, True and a default literal. Text columns get the empty-string literal
                ' "''". Whichever call first returns Blad_Dodawania ends the method before the
                ' flag is written.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_PlanKont", "Lp", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_PlanKont", "Numer_konta", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_PlanKont", "Nazwa_konta", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_PlanKont", "Typ_konta", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_PlanKont", "Slownik", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_PlanKont", "Rozrachunkowe", "[nvarchar](max)", True, "''") Then Exit Sub

                ' Waluta is the only text column in this table with a fixed length of 150
                ' characters; the others are nvarchar(max).
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_PlanKont", "Waluta", "[nvarchar](150)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_PlanKont", "CRC", "[int]", True, "''") Then Exit Sub



                ' The flag is written only after the table and all of its columns have succeeded.
                ' Any earlier Exit Sub leaves the key at "Nie", so the block repeats on the next
                ' start.
                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PlanKont " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Tak", False)
            End If


#End Region

#Region "Nag³ówek tabeli JK_JPK_KR_Dzienniki"

            ' Same gate as the chart of accounts, with its own key. Flags are independent, so one
            ' table can be marked "Tak" while another is still pending.
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_Dzienniki " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Nie").ToString().Trim().ToUpper() = "NIE" Then

                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_Dzienniki", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_Dzienniki", False, 0)

                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_Dzienniki", "ID") Then Exit Sub

                ' The journal table has only a symbol and a name beside ID, both unbounded text
                ' with empty-string defaults.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_Dzienniki", "Symbol_dziennika", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_Dzienniki", "Nazwa_dziennika", "[nvarchar](max)", True, "''") Then Exit Sub

                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_Dzienniki " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Tak", False)
            End If

#End Region

#Region "Nag³ówek tabeli JK_JPK_KR_OiS"

            ' This table has its own registry key and, like the others, loses its rows whenever
            ' the block runs.
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_OiS " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Nie").ToString().Trim().ToUpper() = "NIE" Then

                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_OiS", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_OiS", False, 0)

                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "ID") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "Lp", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "Numer_Konta", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "Nazwa_Konta", "[nvarchar](max)", True, "''") Then Exit Sub

                ' Amount columns use decimal(18,2) with the default literal "'0'", which allows up
                ' to 16 digits before the point and 2 after. A value of 1234.567 is stored rounded
                ' to 1234.57. This column and the next seven follow the same pattern.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "BilansOtwarciaWinien", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "BilansOtwarciaMa", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "ObrotyWinien", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "ObrotyMa", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "ObrotyWinienNarastajaco", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "ObrotyMaNarastajaco", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "SaldoWinien", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_OiS", "SaldoMa", "[decimal](18,2)", True, "'0'") Then Exit Sub

                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_OiS " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Tak", False)
            End If

#End Region

#Region "Nag³ówek tabeli JK_JPK_KR_ZK_Nag"

            ' Header table for entries. Its CRC column has the same int type as the CRC_Nag column
            ' of JK_JPK_KR_ZK, whose index is rebuilt in the next block.
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_ZK_Nag " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Nie").ToString().Trim().ToUpper() = "NIE" Then

                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_ZK_Nag", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK_Nag", False, 0)

                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "ID") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "Lp", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "LpZapisuDziennika", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "NrZapisuDziennika", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "OpisDziennika", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "NrDowoduKsiegowego", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "RodzajDowodu", "[nvarchar](max)", True, "''") Then Exit Sub

                ' The three date columns use SQL date, which keeps only the day and no time of
                ' day.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "DataOperacji", "[date]", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "DataDowodu", "[date]", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "DataKsiegowania", "[date]", True, "''") Then Exit Sub

                ' This is the only amount column in the header table; it follows the same
                ' decimal(18,2) and "'0'" default as the balance columns.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "DziennikKwotaOperacji", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "OpisOperacji", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "KodOperatora", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK_Nag", "CRC", "[int]", True, "''") Then Exit Sub

                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_ZK_Nag " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Tak", False)
            End If

#End Region

#Region "Nag³ówek tabeli JK_JPK_KR_ZK"

            ' The entry-line table needs extra steps around its column calls because it carries
            ' two nonclustered indexes.
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_ZK " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Nie").ToString().Trim().ToUpper() = "NIE" Then

                ' As in the other blocks, rows are deleted before any structural change, so the
                ' indexes below are rebuilt on an empty table.
                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_ZK", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK", False, 0)

                ' Builds one batch that drops the NrZapisu and CRC_Nag indexes if sys.indexes
                ' shows they exist on this table. SQL Server refuses ALTER COLUMN on a column that
                ' an index depends on, so this keeps the column calls below from being blocked by
                ' those indexes.
                Dim DropIdx1 As String = ""
                DropIdx1 += "If EXISTS(SELECT 1 From sys.indexes Where name = 'JK_JPK_KR_ZK_NrZapisu' And object_id = OBJECT_ID('[dbo].[JK_JPK_KR_ZK]')) " & vbNewLine
                DropIdx1 += " BEGIN " & vbNewLine
                DropIdx1 += "    DROP Index [JK_JPK_KR_ZK_NrZapisu] ON [dbo].[JK_JPK_KR_ZK]; " & vbNewLine
                DropIdx1 += " End " & vbNewLine

                DropIdx1 += "If EXISTS(SELECT 1 From sys.indexes Where name = 'JK_JPK_KR_ZK_CRC_Nag' And object_id = OBJECT_ID('[dbo].[JK_JPK_KR_ZK]')) " & vbNewLine
                DropIdx1 += " BEGIN " & vbNewLine
                DropIdx1 += "    DROP Index [JK_JPK_KR_ZK_CRC_Nag] ON [dbo].[JK_JPK_KR_ZK]; " & vbNewLine
                DropIdx1 += " End " & vbNewLine

                ' Runs the drop batch even when the table does not exist yet. OBJECT_ID then
                ' yields NULL, the EXISTS tests find nothing, and the batch does nothing.
                Tabela_WykonajPolecenie(DropIdx1, False, 0)

                ' If this step or any column step below fails, the indexes dropped above are not
                ' recreated, and the flag stays "Nie" so the whole block runs again later.
                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "ID") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "Lp", "[nvarchar](max)", True, "''") Then Exit Sub

                ' LpZapisu is an int, while the other entry-line text columns are nvarchar; its
                ' default is still the empty-string literal.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "LpZapisu", "[int]", True, "''") Then Exit Sub

                ' NrZapisu is limited to nvarchar(50) rather than nvarchar(max) because it becomes
                ' an index key below, and SQL Server does not allow nvarchar(max) columns as index
                ' keys.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "NrZapisu", "[nvarchar](50)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "KodKontaWinien", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "KwotaWinien", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "KwotaWinienWaluta", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "KodWalutyWinien", "[nvarchar](50)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "OpisZapisuWinien", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "KodKontaMa", "[nvarchar](max)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "KwotaMa", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "KwotaMaWaluta", "[decimal](18,2)", True, "'0'") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "KodWalutyMa", "[nvarchar](50)", True, "''") Then Exit Sub

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "OpisZapisuMa", "[nvarchar](max)", True, "''") Then Exit Sub

                ' CRC_Nag is an int and also becomes the key of the second index; its type matches
                ' the CRC column of the header table.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Tabela_Baza, "JK_JPK_KR_ZK", "CRC_Nag", "[int]", True, "''") Then Exit Sub

                ' Recreates both indexes in a single batch. Each index is first dropped again if
                ' present, so the batch can be rerun after a partial earlier run without failing
                ' on an existing name.
                Dim Zap1 As String = ""
                Zap1 += "If EXISTS(SELECT 1 From sys.indexes Where name = 'JK_JPK_KR_ZK_NrZapisu' And object_id = OBJECT_ID('[dbo].[JK_JPK_KR_ZK]')) " & vbNewLine
                Zap1 += " BEGIN " & vbNewLine
                Zap1 += "    DROP Index [JK_JPK_KR_ZK_NrZapisu] ON [dbo].[JK_JPK_KR_ZK]; " & vbNewLine
                Zap1 += " End " & vbNewLine

                ' ANSI_PADDING is switched on before each CREATE INDEX, because SQL Server
                ' requires it for index operations.
                Zap1 += " SET ANSI_PADDING ON " & vbNewLine

                ' This index is nonclustered, on NrZapisu ascending, with page and row locks
                ' allowed. It is placed on the PRIMARY filegroup.
                Zap1 += " CREATE NONCLUSTERED INDEX [JK_JPK_KR_ZK_NrZapisu] ON [dbo].[JK_JPK_KR_ZK] " & vbNewLine
                Zap1 += " (" & vbTab & "[NrZapisu] Asc )  " & vbNewLine
                Zap1 += " With ( PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, OPTIMIZE_FOR_SEQUENTIAL_KEY = OFF ) On [PRIMARY]; " & vbNewLine
                Zap1 += "" & vbNewLine
                ' Same drop-if-exists test for the CRC_Nag index, placed inside the same batch.
                Zap1 += "If EXISTS(SELECT 1 From sys.indexes Where name = 'JK_JPK_KR_ZK_CRC_Nag' And object_id = OBJECT_ID('[dbo].[JK_JPK_KR_ZK]')) " & vbNewLine
                Zap1 += " BEGIN " & vbNewLine
                Zap1 += "    DROP Index [JK_JPK_KR_ZK_CRC_Nag] ON [dbo].[JK_JPK_KR_ZK]; " & vbNewLine
                Zap1 += " End " & vbNewLine

                Zap1 += " SET ANSI_PADDING ON " & vbNewLine

                ' The second index covers CRC_Nag only, ascending, with the same options as the
                ' NrZapisu index.
                Zap1 += " CREATE NONCLUSTERED INDEX [JK_JPK_KR_ZK_CRC_Nag] ON [dbo].[JK_JPK_KR_ZK] " & vbNewLine
                Zap1 += " (" & vbTab & "[CRC_Nag] Asc )  " & vbNewLine
                Zap1 += " With ( PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, OPTIMIZE_FOR_SEQUENTIAL_KEY = OFF ) On [PRIMARY]; " & vbNewLine

                ' Both index builds run as one command. Its outcome is not checked here, so the
                ' flag below is written whatever this call returns.
                Tabela_WykonajPolecenie(Zap1, False, 0)

                ' Marks the entry-line table as done for this database and version once its
                ' columns have been processed.
                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_ZK " & "[" & Tabela_Baza & "]" & " " & My.Application.Info.Version.ToString, "Tak", False)
            End If

#End Region


        End Sub


#Region "Usuniêcie wszystkich tabel tej klasy"

        ''' <summary>
        ''' Drops each of the five tables only after checking that it exists, so a partly created
        ''' schema does not stop the later drops. The registry flags keep their "Tak" values, so
        ''' Tabele_Przygotuj will not recreate these tables until the version changes or the flags
        ''' are reset.
        ''' </summary>
        Public Sub Tabele_Usun()
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_PlanKont", False) Then Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_KR_PlanKont", False, 0)
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_Dzienniki", False) Then Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_KR_Dzienniki", False, 0)
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_OiS", False) Then Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_KR_OiS", False, 0)
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_ZK_Nag", False) Then Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_KR_ZK_Nag", False, 0)
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_ZK", False) Then Tabela_WykonajPolecenie("DROP TABLE dbo.JK_JPK_KR_ZK", False, 0)
        End Sub

#End Region

#Region "Wyczyszczenie wszystkich tabel tej klasy"

        ''' <summary>
        ''' Deletes all rows from each existing table and leaves the structure, indexes and registry
        ''' flags untouched. Tables that do not exist are skipped.
        ''' </summary>
        Public Sub Tabele_Wyczysc()
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_PlanKont", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PlanKont", False, 0)
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_OiS", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_OiS", False, 0)
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_Dzienniki", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_Dzienniki", False, 0)
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_ZK_Nag", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK_Nag", False, 0)
            If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_ZK", False) Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_ZK", False, 0)
        End Sub


#End Region

#End Region

    End Structure

#End Region

End Class
