' Prepares the SQL Server tables behind the JPK_KR_PD feature in the database named by
' Connection_Baza and reloads one of them with a fixed code dictionary. The work is split into
' five independent blocks, one per table, and each block is gated by a registry flag. The flag's
' key combines the table name, the database name and the running application version, so each
' block runs once per database per version and runs again after an upgrade. Inside a block the
' order is fixed: clear old rows, ensure the table and its columns, rebuild indexes where there
' are any, load data where there is any, then set the flag. Any failed table or column step leaves
' the whole Sub at once, so that block and all later blocks stay unflagged and are retried on the
' next call.
Imports System.Data.SqlClient

Partial Public Class JK_Struktury
    Partial Public Structure JK_JPK_KR_PD_Class
        ''' <summary>
        ''' Called with no arguments and returns nothing. It relies on shared state outside this
        ''' file: Connection_Baza for the database name, the _Serwer* fields for a second
        ''' connection, and the helpers Tabele_Czy_Jest_Obiekt, Tabela_WykonajPolecenie,
        ''' Tabela_Dodaj_Jezeli_Nie_Ma and Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma. The blocks run
        ''' in a fixed order: Znaczniki, PlanKont, OiS, ZK_Nag and ZK. An early Exit Sub in one
        ''' block skips every block after it. Only the Znaczniki block writes data rows; the other
        ''' four blocks only shape their tables and empty them.
        ''' </summary>
        Public Sub JK_JPK_KR_PD_Tabele_Przygotuj()
            ' Holds the bare database name. It is used three ways: inside every registry key, as
            ' the catalog argument to the table and column helpers, and as Initial Catalog in the
            ' connection string built for the bulk load.
            Dim Baza_Encoded As String = ""
            ' Cuts the connection string from the "Initial Catalog=" key onward and then removes
            ' the key text. For "Data Source=srv;Initial Catalog=Firma;Integrated Security=True",
            ' InStr returns 17, Mid gives "Initial Catalog=Firma;Integrated Security=True", and
            ' Replace leaves "Firma;Integrated Security=True". The key must appear with exactly
            ' this spelling. If it is missing, InStr returns 0 and Mid raises an exception,
            ' because its start position must be 1 or more. A "Database=" key or a lower-case
            ' spelling is not found under the default binary comparison.
            Baza_Encoded = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
            ' Keeps only the text before the first semicolon, so "Firma;Integrated Security=True"
            ' becomes "Firma". When the catalog is the last key and has no trailing semicolon,
            ' Split returns a single element, and the whole remainder is the name.
            Baza_Encoded = Baza_Encoded.Split(";")(0)

            ' Reads the registry flag for this table, database and version, passing "Nie" as the
            ' default. The value is trimmed and upper-cased, so "nie", " Nie " and "NIE" all mean
            ' the work is still to do. Any other stored value skips the block. The matching write
            ' of "Tak" comes only after the bulk load finishes. A failure or exception before that
            ' point therefore leaves the flag at "Nie", and the block repeats on the next call.
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_Znaczniki [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
                ' Runs only when the table already exists, because a DELETE on a missing table
                ' would fail. The rows are discarded before any schema step, so nothing stored in
                ' this table survives a version change. The table's whole content comes from the
                ' list built below.
                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_PD_Znaczniki", False) = True Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PD_Znaczniki", False, 0)

                ' Creates the table if it does not exist, passing "ID" as the key column name. The
                ' helper returns an enum result. Only Blad_Dodawania stops the method; the other
                ' results, such as the table already existing, carry on. Exiting here also skips
                ' the PlanKont, OiS, ZK_Nag and ZK blocks for this call.
                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_Znaczniki", "ID") Then Exit Sub

                ' ZOiS is an int column. It receives the leading group number of each dictionary
                ' entry, 1 to 8 in the list below. The bulk load puts text such as "1" into an
                ' Integer DataTable column, so this column must stay numeric for the load to
                ' match.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_Znaczniki", "ZOiS", "[int]", True, "''") Then Exit Sub
                ' Znacznik holds the entry code, such as "B2AI1" or "INNE", up to 50 characters.
                ' The longest codes in the list, such as "RPGIa_RKJIa_POW_k", are well under that
                ' limit. A longer code would make the bulk write fail for the whole batch.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_Znaczniki", "Znacznik", "[nvarchar](50)", True, "''") Then Exit Sub
                ' Opis is nvarchar(max) because the descriptions are whole category paths joined
                ' with " | ". Some of them run to several hundred characters.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_Znaczniki", "Opis", "[nvarchar](max)", True, "''") Then Exit Sub

                Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PD_Znaczniki ", False, 0)

                ' Drops the (ZOiS, Znacznik) index only if sys.indexes shows it on this table. The
                ' CREATE that follows runs with DROP_EXISTING = OFF and would fail if an index
                ' with the same name were still present. Checking first keeps the drop from
                ' failing on a fresh table.
                Dim Polecenie As String = "If EXISTS(SELECT 1 From sys.indexes Where name = 'JK_JPK_KR_PD_Znaczniki_ZOiS_Znacznik' And object_id = OBJECT_ID('[dbo].[JK_JPK_KR_PD_Znaczniki]'))
                    BEGIN 
                        DROP Index [JK_JPK_KR_PD_Znaczniki_ZOiS_Znacznik] ON [dbo].[JK_JPK_KR_PD_Znaczniki];
                    End "
                ' The return value of Tabela_WykonajPolecenie is not checked here or anywhere else
                ' in this method. A failed index drop or create does not stop the block, unlike
                ' the table and column helpers.
                Tabela_WykonajPolecenie(Polecenie, False, 0)
                ' Non-unique nonclustered index on ZOiS then Znacznik. Lookups that give both the
                ' group and the code can seek on it. The same code, such as "INNE", appears in
                ' several groups, and the leading ZOiS column keeps those groups apart. Because
                ' the index is not unique, duplicate pairs would be stored without error.
                Polecenie = "CREATE NONCLUSTERED INDEX [JK_JPK_KR_PD_Znaczniki_ZOiS_Znacznik] ON [dbo].[JK_JPK_KR_PD_Znaczniki]
                    (
	                    [ZOiS] ASC,
	                    [Znacznik] ASC
                    ) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, OPTIMIZE_FOR_SEQUENTIAL_KEY = OFF) ON [PRIMARY]"
                ' Creates the index while the table is still empty, so building it costs little.
                ' The bulk load that follows then maintains it row by row.
                Tabela_WykonajPolecenie(Polecenie, False, 0)

                ' Each entry has the form "group#code#description". The group is an integer, the
                ' code is the value stored in Znacznik, and the description is a category path
                ' whose levels are separated by " | ". The list holds 1050 entries, one per Add
                ' call below. It is the only data source for the table, so editing an entry here
                ' changes the stored dictionary the next time the block runs, after a version
                ' change.
                Dim Slownik As New List(Of String)
                ' Group 1 begins here. Its descriptions start with AKTYWA, then PASYWA, then
                ' WYNIKOWE, and its codes start with B2A, B2P or R2 to match. The first segment of
                ' each description names the statement side, and the later segments narrow the
                ' position down.
                Slownik.Add("1#B2AI1#AKTYWA | Kasa, operacje z Bankiem Centralnym | W rachunku bieżącym")
                Slownik.Add("1#B2AI2#AKTYWA | Kasa, operacje z Bankiem Centralnym | Rezerwa obowiązkowa")
                Slownik.Add("1#B2AI3#AKTYWA | Kasa, operacje z Bankiem Centralnym | Inne środki")
                ' A code ending in _A is paired with the position it follows. Its description
                ' repeats the parent path and adds a final segment about write-downs, "Odpisy
                ' aktualizujące ...". Entries such as B2AII_W and B2AII_A sit next to each other
                ' in this way.
                Slownik.Add("1#B2AI_A#AKTYWA | Kasa, operacje z Bankiem Centralnym | Odpisy aktualizujące wartość należności / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AII_W#AKTYWA | Dłużne papiery wartościowe uprawnione do redyskontowania w Banku Centralnym")
                Slownik.Add("1#B2AII_A#AKTYWA | Dłużne papiery wartościowe uprawnione do redyskontowania w Banku Centralnym | Odpisy aktualizujące wartość dłużnych papierów wartościowych uprawnionych do redyskontowania w Banku Centralnym / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AIII1_W#AKTYWA | Należności od sektora finansowego | W rachunku bieżącym")
                ' Codes ending in _rc add a "Rezerwy celowe" segment under the same parent as the
                ' _W and _A entries beside them. Group 1 uses this suffix only under the
                ' receivables headings.
                Slownik.Add("1#B2AIII1_rc#AKTYWA | Należności od sektora finansowego | W rachunku bieżącym | Rezerwy celowe")
                Slownik.Add("1#B2AIII1_A#AKTYWA | Należności od sektora finansowego | W rachunku bieżącym | Odpisy aktualizujące wartość należności kredytowych od sektora finansowego w rachunku bieżącym / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AIII2_W#AKTYWA | Należności od sektora finansowego | Terminowe")
                Slownik.Add("1#B2AIII2_rc#AKTYWA | Należności od sektora finansowego | Terminowe | Rezerwy celowe")
                Slownik.Add("1#B2AIII2_A#AKTYWA | Należności od sektora finansowego | Terminowe | Odpisy aktualizujące wartość należności kredytowych terminowych od sektora finansowego / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AIV1_W#AKTYWA | Należności od sektora niefinansowego | W rachunku bieżącym")
                Slownik.Add("1#B2AIV1_rc#AKTYWA | Należności od sektora niefinansowego | W rachunku bieżącym | Rezerwy celowe")
                Slownik.Add("1#B2AIV1_A#AKTYWA | Należności od sektora niefinansowego | W rachunku bieżącym | Odpisy aktualizujące wartość należności kredytowych od sektora niefinansowego w rachunku bieżącym / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AIV2_W#AKTYWA | Należności od sektora niefinansowego | Terminowe")
                Slownik.Add("1#B2AIV2_rc#AKTYWA | Należności od sektora niefinansowego | Terminowe | Rezerwy celowe")
                Slownik.Add("1#B2AIV2_A#AKTYWA | Należności od sektora niefinansowego | Terminowe | Odpisy aktualizujące wartość należności kredytowych terminowych od sektora niefinansowego / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AV1_W#AKTYWA | Należności od sektora budżetowego | W rachunku bieżącym")
                Slownik.Add("1#B2AV1_rc#AKTYWA | Należności od sektora budżetowego | W rachunku bieżącym | Rezerwy celowe")
                Slownik.Add("1#B2AV1_A#AKTYWA | Należności od sektora budżetowego | W rachunku bieżącym | Odpisy aktualizujące wartość należności kredytowych od sektora budżetowego w rachunku bieżącym / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AV2_W#AKTYWA | Należności od sektora budżetowego | Terminowe")
                Slownik.Add("1#B2AV2_rc#AKTYWA | Należności od sektora budżetowego | Terminowe | Rezerwy celowe")
                Slownik.Add("1#B2AV2_A#AKTYWA | Należności od sektora budżetowego | Terminowe | Odpisy aktualizujące wartość należności kredytowych terminowych od sektora budżetowego / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AVI_W#AKTYWA | Należności z tytułu zakupionych papierów wartościowych z otrzymanym przyrzeczeniem odkupu")
                Slownik.Add("1#B2AVI_A#AKTYWA | Należności z tytułu zakupionych papierów wartościowych z otrzymanym przyrzeczeniem odkupu | Odpisy aktualizujące wartość należności z tytułu zakupionych papierów wartościowych z otrzymanym przyrzeczeniem odkupu / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AVII1#AKTYWA | Dłużne papiery wartościowe | Banków")
                Slownik.Add("1#B2AVII1_A#AKTYWA | Dłużne papiery wartościowe | Banków | Odpisy aktualizujące wartość dłużnych papierów wartościowych banków / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AVII2#AKTYWA | Dłużne papiery wartościowe | Budżetu Państwa i budżetów terenowych")
                Slownik.Add("1#B2AVII2_A#AKTYWA | Dłużne papiery wartościowe | Budżetu Państwa i budżetów terenowych | Odpisy aktualizujące wartość należności dłużnych papierów wartościowych Budżetu Państwa i budżetów terenowych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AVII3_W#AKTYWA | Dłużne papiery wartościowe | Pozostałe")
                Slownik.Add("1#B2AVII3_A#AKTYWA | Dłużne papiery wartościowe | Pozostałe | Odpisy aktualizujące wartość należności pozostałych dłużnych papierów wartościowych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AVIII1_W#AKTYWA | Udziały lub akcje w jednostkach zależnych | W instytucjach finansowych")
                Slownik.Add("1#B2AVIII1_A#AKTYWA | Udziały lub akcje w jednostkach zależnych | W instytucjach finansowych | Odpisy aktualizujące wartość udziałów lub akcji w jednostkach zależnych w instytucjach finansowych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AVIII2_W#AKTYWA | Udziały lub akcje w jednostkach zależnych | W pozostałych jednostkach")
                Slownik.Add("1#B2AVIII2_A#AKTYWA | Udziały lub akcje w jednostkach zależnych | W pozostałych jednostkach | Odpisy aktualizujące wartość udziałów lub akcji w pozostałych jednostkach zależnych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AIX1_W#AKTYWA | Udziały lub akcje w jednostkach współzależnych | W instytucjach finansowych")
                Slownik.Add("1#B2AIX1_A#AKTYWA | Udziały lub akcje w jednostkach współzależnych | W instytucjach finansowych | Odpisy aktualizujące wartość udziałów lub akcji w jednostkach współzależnych w instytucjach finansowych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AIX2_W#AKTYWA | Udziały lub akcje w jednostkach współzależnych | W pozostałych jednostkach")
                Slownik.Add("1#B2AIX2_A#AKTYWA | Udziały lub akcje w jednostkach współzależnych | W pozostałych jednostkach | Odpisy aktualizujące wartość udziałów lub akcji w pozostałych jednostkach współzależnych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AX1_W#AKTYWA | Udziały lub akcje w jednostkach stowarzyszonych | W instytucjach finansowych")
                Slownik.Add("1#B2AX1_A#AKTYWA | Udziały lub akcje w jednostkach stowarzyszonych | W instytucjach finansowych | Odpisy aktualizujące wartość udziałów lub akcji w jednostkach stowarzyszonych w instytucjach finansowych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AX2_W#AKTYWA | Udziały lub akcje w jednostkach stowarzyszonych | W pozostałych jednostkach")
                Slownik.Add("1#B2AX2_A#AKTYWA | Udziały lub akcje w jednostkach stowarzyszonych | W pozostałych jednostkach | Odpisy aktualizujące wartość udziałów lub akcji w pozostałych jednostkach stowarzyszonych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXI1_W#AKTYWA | Udziały lub akcje w innych jednostkach | W instytucjach finansowych")
                Slownik.Add("1#B2AXI1_A#AKTYWA | Udziały lub akcje w innych jednostkach | W instytucjach finansowych | Odpisy aktualizujące wartość udziałów lub akcji w innych jednostkach w instytucjach finansowych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXI2_W#AKTYWA | Udziały lub akcje w innych jednostkach | W pozostałych jednostkach")
                Slownik.Add("1#B2AXI2_A#AKTYWA | Udziały lub akcje w innych jednostkach | W pozostałych jednostkach | Odpisy aktualizujące wartość udziałów lub akcji w innych jednostkach w pozostałych instytucjach finansowych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXII_W#AKTYWA | Pozostałe papiery wartościowe i inne aktywa finansowe")
                Slownik.Add("1#B2AXII_A#AKTYWA | Pozostałe papiery wartościowe i inne aktywa finansowe | Odpisy aktualizujące wartość pozostałych papierów wartościowych i innych aktywów finansowych / odpisy z tytułu utraty wartości")
                ' Codes can carry more than one underscore suffix, such as _WF, _WF_A and _WF_U.
                ' The parsing loop does not split codes any further, so the whole text between the
                ' two '#' marks is stored unchanged in Znacznik.
                Slownik.Add("1#B2AXIII1_WF#AKTYWA | Wartości niematerialne i prawne | Wartość firmy")
                Slownik.Add("1#B2AXIII1_WF_A#AKTYWA | Wartości niematerialne i prawne | Wartość firmy | Odpisy aktualizujące wartość firmy / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXIII1_WF_U#AKTYWA | Wartości niematerialne i prawne | Wartość firmy | Umorzenie wartości firmy")
                Slownik.Add("1#B2AXIII2_inne_W#AKTYWA | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne")
                Slownik.Add("1#B2AXIII1_inne_A#AKTYWA | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne | Odpisy aktualizujące inne wartości niematerialne i prawne / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXIII1_inne_U#AKTYWA | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne | Umorzenie innych wartości niematerialnych i prawnych")
                Slownik.Add("1#B2AXIV_W#AKTYWA | Rzeczowe aktywa trwałe")
                Slownik.Add("1#B2AXIV_U#AKTYWA | Rzeczowe aktywa trwałe | Umorzenie rzeczowych aktywów trwałych")
                Slownik.Add("1#B2AXIV_A#AKTYWA | Rzeczowe aktywa trwałe | Odpisy aktualizujące wartość rzeczowych aktywów trwałych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXV1_W#AKTYWA | Inne aktywa | Przejęte aktywa do zbycia")
                Slownik.Add("1#B2AXV1_A#AKTYWA | Inne aktywa | Przejęte aktywa do zbycia | Odpisy aktualizujące wartość innych aktywów przejętych do zbycia / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXV2_W#AKTYWA | Inne aktywa | Pozostałe")
                Slownik.Add("1#B2AXV2_A#AKTYWA | Inne aktywa | Pozostałe | Odpisy aktualizujące wartość innych aktywów pozostałych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXVI1_W#AKTYWA | Rozliczenia międzyokresowe | Aktywa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("1#B2AXVI1_A#AKTYWA | Rozliczenia międzyokresowe | Aktywa z tytułu odroczonego podatku dochodowego | Odpisy aktualizujące wartość aktywów z tytułu odroczonego podatku dochodowego / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXVI2_W#AKTYWA | Rozliczenia międzyokresowe | Pozostałe rozliczenia międzyokresowe")
                Slownik.Add("1#B2AXVI2_A#AKTYWA | Rozliczenia międzyokresowe | Pozostałe rozliczenia międzyokresowe | Odpisy aktualizujące wartość pozostałych rozliczeń międzyokresowych / odpisy z tytułu utraty wartości")
                Slownik.Add("1#B2AXVII#AKTYWA | Należne wpłaty na kapitał (fundusz) podstawowy")
                Slownik.Add("1#B2AXVIII#AKTYWA | Akcje własne")
                ' Group 1 PASYWA entries start here. They use plain codes without the _W or _A
                ' suffixes, and each code carries one description path.
                Slownik.Add("1#B2PI1#PASYWA | Zobowiązania wobec Banku Centralnego")
                Slownik.Add("1#B2PII1#PASYWA | Zobowiązania wobec sektora finansowego | W rachunku bieżącym")
                Slownik.Add("1#B2PII2#PASYWA | Zobowiązania wobec sektora finansowego | Terminowe")
                Slownik.Add("1#B2PIII1a#PASYWA | Zobowiązania wobec sektora niefinansowego | Rachunki oszczędnościowe, w tym: | Bieżące")
                Slownik.Add("1#B2PIII1b#PASYWA | Zobowiązania wobec sektora niefinansowego | Rachunki oszczędnościowe, w tym: | Terminowe")
                Slownik.Add("1#B2PIII2a#PASYWA | Zobowiązania wobec sektora niefinansowego | Pozostałe, w tym: | Bieżące")
                Slownik.Add("1#B2PIII2b#PASYWA | Zobowiązania wobec sektora niefinansowego | Pozostałe, w tym: | Terminowe")
                Slownik.Add("1#B2PIV1#PASYWA | Zobowiązania wobec sektora budżetowego | Bieżące")
                Slownik.Add("1#B2PIV2#PASYWA | Zobowiązania wobec sektora budżetowego | Terminowe")
                Slownik.Add("1#B2PV#PASYWA | Zobowiązania z tytułu sprzedanych papierów wartościowych z udzielonym przyrzeczeniem odkupu")
                Slownik.Add("1#B2PVI#PASYWA | Zobowiązania z tytułu emisji dłużnych papierów wartościowych")
                Slownik.Add("1#B2PVII#PASYWA | Inne zobowiązania z tytułu instrumentów finansowych")
                Slownik.Add("1#B2PVIII#PASYWA | Fundusze specjalne i inne zobowiązania")
                Slownik.Add("1#B2PIX1#PASYWA | Koszty i przychody rozliczane w czasie | Rozliczenia międzyokresowe kosztów")
                Slownik.Add("1#B2PIX2#PASYWA | Koszty i przychody rozliczane w czasie | Ujemna wartość firmy")
                Slownik.Add("1#B2PIX3#PASYWA | Koszty i przychody rozliczane w czasie | Pozostałe rozliczenia międzyokresowe przychodów")
                Slownik.Add("1#B2PX1#PASYWA | Rezerwy | Rezerwa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("1#B2PX2#PASYWA | Rezerwy | Pozostałe rezerwy")
                Slownik.Add("1#B2PXI#PASYWA | Zobowiązania podporządkowane")
                Slownik.Add("1#B2PXII#PASYWA | Kapitał (fundusz) podstawowy")
                Slownik.Add("1#B2PXIII#PASYWA | Kapitał (fundusz) zapasowy")
                Slownik.Add("1#B2PXIV#PASYWA | Kapitał (fundusz) z aktualizacji wyceny")
                Slownik.Add("1#B2PXV1#PASYWA | Pozostałe kapitały (fundusze) rezerwowe | Fundusz ogólnego ryzyka bankowego")
                Slownik.Add("1#B2PXV2#PASYWA | Pozostałe kapitały (fundusze) rezerwowe")
                Slownik.Add("1#B2PXVI#PASYWA | Zysk (strata) z lat ubiegłych")
                Slownik.Add("1#B2PXVII#PASYWA | Zysk (strata) netto")
                Slownik.Add("1#B2PXVIII#PASYWA | Odpisy z zysku netto w ciągu roku obrotowego (wielkość ujemna)")
                ' Group 1 WYNIKOWE entries use R2 codes. Paired revenue and cost items are told
                ' apart by _P and _K suffixes, as in R2VIII1_P and R2VIII1_K.
                Slownik.Add("1#R2I1#WYNIKOWE | Przychody z tytułu odsetek | Od sektora finansowego")
                Slownik.Add("1#R2I2#WYNIKOWE | Przychody z tytułu odsetek | Od sektora niefinansowego")
                Slownik.Add("1#R2I3#WYNIKOWE | Przychody z tytułu odsetek | Od sektora budżetowego")
                Slownik.Add("1#R2I4#WYNIKOWE | Przychody z tytułu odsetek | Z papierów wartościowych o stałej kwocie dochodu")
                Slownik.Add("1#R2II1#WYNIKOWE | Koszty odsetek | Od sektora finansowego")
                Slownik.Add("1#R2II2#WYNIKOWE | Koszty odsetek | Od sektora niefinansowego")
                Slownik.Add("1#R2II3#WYNIKOWE | Koszty odsetek | Od sektora budżetowego")
                Slownik.Add("1#R2IV#WYNIKOWE | Przychody z tytułu prowizji")
                Slownik.Add("1#R2V#WYNIKOWE | Koszty prowizji")
                Slownik.Add("1#R2VII1#WYNIKOWE | Przychody z udziałów lub akcji, pozostałych papierów wartościowych i innych instrumentów finansowych, o zmiennej kwocie dochodu | Od jednostek zależnych")
                Slownik.Add("1#R2VII2#WYNIKOWE | Przychody z udziałów lub akcji, pozostałych papierów wartościowych i innych instrumentów finansowych, o zmiennej kwocie dochodu | Od jednostek współzależnych")
                Slownik.Add("1#R2VII3#WYNIKOWE | Przychody z udziałów lub akcji, pozostałych papierów wartościowych i innych instrumentów finansowych, o zmiennej kwocie dochodu | Od jednostek stowarzyszonych")
                Slownik.Add("1#R2VII4#WYNIKOWE | Przychody z udziałów lub akcji, pozostałych papierów wartościowych i innych instrumentów finansowych, o zmiennej kwocie dochodu | Od pozostałych jednostek")
                Slownik.Add("1#R2VIII1_P#WYNIKOWE | Przychody z tytułu operacji finansowych papierami wartościowymi i innymi instrumentami finansowymi")
                Slownik.Add("1#R2VIII1_K#WYNIKOWE | Koszty z tytułu operacji finansowych papierami wartościowymi i innymi instrumentami finansowymi")
                Slownik.Add("1#R2VIII2_P#WYNIKOWE | Przychody z tytułu pozostałych operacji finansowych")
                Slownik.Add("1#R2VIII2_K#WYNIKOWE | Koszty z tytułu pozostałych operacji finansowych")
                Slownik.Add("1#R2IX_P#WYNIKOWE | Przychody z pozycji wymiany")
                Slownik.Add("1#R2IX_K#WYNIKOWE | Koszty z pozycji wymiany")
                Slownik.Add("1#R2XI#WYNIKOWE | Pozostałe przychody operacyjne")
                Slownik.Add("1#R2XII#WYNIKOWE | Pozostałe koszty operacyjne")
                Slownik.Add("1#R2XIII1#WYNIKOWE | Koszty działania banku | Wynagrodzenia")
                Slownik.Add("1#R2XIII2#WYNIKOWE | Koszty działania banku | Ubezpieczenia i inne świadczenia")
                Slownik.Add("1#R2XIII3#WYNIKOWE | Koszty działania banku | Pozostałe")
                Slownik.Add("1#R2XIV#WYNIKOWE | Amortyzacja środków trwałych oraz wartości niematerialnych i prawnych")
                Slownik.Add("1#R2XV1#WYNIKOWE | Odpisy na rezerwy i aktualizacja wartości | Odpisy na rezerwy celowe i na ogólne ryzyko bankowe")
                Slownik.Add("1#R2XV2#WYNIKOWE | Odpisy na rezerwy i aktualizacja wartości | Aktualizacja wartości aktywów finansowych")
                Slownik.Add("1#R2XVI1#WYNIKOWE | Rozwiązanie rezerw i aktualizacja wartości | Rozwiązanie rezerw celowych i rezerw na ogólne ryzyko bankowe")
                Slownik.Add("1#R2XVI2#WYNIKOWE | Rozwiązanie rezerw i aktualizacja wartości | Aktualizacja wartości aktywów finansowych")
                Slownik.Add("1#R2XIX1#WYNIKOWE | Zyski nadzwyczajne")
                Slownik.Add("1#R2XIX2#WYNIKOWE | Straty nadzwyczajne")
                Slownik.Add("1#R2XXI_B#WYNIKOWE | Podatek dochodowy | Bieżący")
                Slownik.Add("1#R2XXI_O#WYNIKOWE | Podatek dochodowy | Odroczony")
                Slownik.Add("1#R2XXII#WYNIKOWE | Pozostałe obowiązkowe zmniejszenie zysku (zwiększenie straty)")
                ' Each of groups 1 to 7 ends with an "INNE" entry that carries the same
                ' description. The code INNE repeats across groups, so ZOiS is what tells these
                ' rows apart.
                Slownik.Add("1#INNE#Inne, niewskazane w słowniku")
                ' Group 2 begins here, with B3A, B3P and R3 codes and the same AKTYWA, PASYWA and
                ' WYNIKOWE first segments. The category paths here go deeper than in group 1, up
                ' to five segments.
                Slownik.Add("2#B3AA1_W#AKTYWA | Wartości niematerialne i prawne | Wartość firmy")
                Slownik.Add("2#B3AA1_A#AKTYWA | Wartości niematerialne i prawne | Wartość firmy | Odpisy aktualizujące wartość firmy / odpisy z tytułu utraty wartości")
                Slownik.Add("2#B3AA1_U#AKTYWA | Wartości niematerialne i prawne | Wartość firmy | Umorzenie wartości firmy")
                Slownik.Add("2#B3AA2_W#AKTYWA | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne i zaliczki na poczet wartości niematerialnych i prawnych")
                Slownik.Add("2#B3AA2_A#AKTYWA | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne i zaliczki na poczet wartości niematerialnych i prawnych | Odpisy aktualizujące inne wartości niematerialne i prawne / odpisy z tytułu utraty wartości")
                Slownik.Add("2#B3AA2_U#AKTYWA | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne i zaliczki na poczet wartości niematerialnych i prawnych | Umorzenie innych wartości niematerialnych i prawnych")
                Slownik.Add("2#B3ABI1_W#AKTYWA | Lokaty | Nieruchomości | Grunty własne oraz prawo wieczystego użytkowania gruntu")
                Slownik.Add("2#B3ABI1_A#AKTYWA | Lokaty | Nieruchomości | Grunty własne oraz prawo wieczystego użytkowania gruntu | Odpisy aktualizujące wartość gruntów własnych oraz prawa wieczystego użytkowania gruntu / odpisy z tytułu utraty wartości")
                Slownik.Add("2#B3ABI2_W#AKTYWA | Lokaty | Nieruchomości | Budynki, budowle oraz spółdzielcze własnościowe prawo do lokalu")
                Slownik.Add("2#B3ABI2_A#AKTYWA | Lokaty | Nieruchomości | Budynki, budowle oraz spółdzielcze własnościowe prawo do lokalu | Odpisy aktualizujące wartość budynków, budowli oraz spółdzielczego własnościowego prawa do lokalu / odpisy z tytułu utraty wartości")
                Slownik.Add("2#B3ABI2_U#AKTYWA | Lokaty | Nieruchomości | Budynki, budowle oraz spółdzielcze własnościowe prawo do lokalu | Umorzenie wartości budynków, budowli oraz spółdzielczego własnościowego prawa do lokalu")
                Slownik.Add("2#B3ABI3_W#AKTYWA | Lokaty | Nieruchomości | Inwestycje budowlane i zaliczki na poczet tych inwestycji")
                Slownik.Add("2#B3ABI3_A#AKTYWA | Lokaty | Nieruchomości | Inwestycje budowlane i zaliczki na poczet tych inwestycji | Odpisy aktualizujące wartość inwestycji budowlanych / odpisy z tytułu utraty wartości")
                Slownik.Add("2#B3ABI3_U#AKTYWA | Lokaty | Nieruchomości | Inwestycje budowlane i zaliczki na poczet tych inwestycji | Umorzenie inwestycji budowlanych")
                Slownik.Add("2#B3ABII1_W#AKTYWA | Lokaty | Lokaty w jednostkach podporządkowanych | Udziały lub akcje w jednostkach podporządkowanych")
                Slownik.Add("2#B3ABII1_A#AKTYWA | Lokaty | Lokaty w jednostkach podporządkowanych | Udziały lub akcje w jednostkach podporządkowanych | Odpisy aktualizujące wartość udziałów lub akcji w jednostkach podporządkowanych")
                Slownik.Add("2#B3ABII2_W#AKTYWA | Lokaty | Lokaty w jednostkach podporządkowanych | Pożyczki udzielone jednostkom podporządkowanym oraz dłużne papiery wartościowe emitowane przez te jednostki")
                Slownik.Add("2#B3ABII2_A#AKTYWA | Lokaty | Lokaty w jednostkach podporządkowanych | Pożyczki udzielone jednostkom podporządkowanym oraz dłużne papiery wartościowe emitowane przez te jednostki | Odpisy aktualizujące wartość pożyczek udzielonych jednostkom podporządkowanym oraz dłużnych papierów wartościowych emitowanych przez te jednostki")
                Slownik.Add("2#B3ABII3_W#AKTYWA | Lokaty | Lokaty w jednostkach podporządkowanych | Pozostałe lokaty")
                Slownik.Add("2#B3ABII3_A#AKTYWA | Lokaty | Lokaty w jednostkach podporządkowanych | Pozostałe lokaty | Odpisy aktualizujące wartość pozostałych lokat")
                Slownik.Add("2#B3ABIII1_W#AKTYWA | Lokaty | Inne lokaty finansowe | Udziały, akcje oraz inne papiery wartościowe, o zmiennej kwocie dochodu oraz jednostki uczestnictwa i certyfikaty inwestycyjne w funduszach inwestycyjnych")
                Slownik.Add("2#B3ABIII1_A#AKTYWA | Lokaty | Inne lokaty finansowe | Udziały, akcje oraz inne papiery wartościowe o zmiennej kwocie dochodu oraz jednostki uczestnictwa i certyfikaty inwestycyjne w funduszach inwestycyjnych | Odpisy aktualizujące wartość udziałów, akcji oraz innych papierów wartościowych o zmiennej kwocie dochodu oraz jednostek uczestnictwa i certyfikatów inwestycyjnych w funduszach inwestycyjnych")
                Slownik.Add("2#B3ABIII2_W#AKTYWA | Lokaty | Inne lokaty finansowe | Dłużne papiery wartościowe i inne papiery wartościowe o stałej kwocie dochodu")
                Slownik.Add("2#B3ABIII2_A#AKTYWA | Lokaty | Inne lokaty finansowe | Dłużne papiery wartościowe i inne papiery wartościowe o stałej kwocie dochodu | Odpisy aktualizujące wartość dłużnych papierów wartościowych i innych papierów wartościowych o stałej kwocie dochodu")
                Slownik.Add("2#B3ABIII3_W#AKTYWA | Lokaty | Inne lokaty finansowe | Udziały we wspólnych przedsięwzięciach lokacyjnych")
                Slownik.Add("2#B3ABIII3_A#AKTYWA | Lokaty | Inne lokaty finansowe | Udziały we wspólnych przedsięwzięciach lokacyjnych | Odpisy aktualizujące wartość udziałów we wspólnych przedsięwzięciach lokacyjnych")
                Slownik.Add("2#B3ABIII4_W#AKTYWA | Lokaty | Inne lokaty finansowe | Pożyczki zabezpieczone hipotecznie")
                Slownik.Add("2#B3ABIII4_A#AKTYWA | Lokaty | Inne lokaty finansowe | Pożyczki zabezpieczone hipotecznie | Odpisy aktualizujące wartość pożyczek zabezpieczonych hipotecznie")
                Slownik.Add("2#B3ABIII5_W#AKTYWA | Lokaty | Inne lokaty finansowe | Pozostałe pożyczki")
                Slownik.Add("2#B3ABIII5_A#AKTYWA | Lokaty | Inne lokaty finansowe | Pozostałe pożyczki | Odpisy aktualizujące wartość pozostałych pożyczek")
                Slownik.Add("2#B3ABIII6_W#AKTYWA | Lokaty | Inne lokaty finansowe | Lokaty terminowe w instytucjach kredytowych")
                Slownik.Add("2#B3ABIII6_A#AKTYWA | Lokaty | Inne lokaty finansowe | Lokaty terminowe w instytucjach kredytowych | Odpisy aktualizujące wartość lokat terminowych w instytucjach kredytowych")
                Slownik.Add("2#B3ABIII7_W#AKTYWA | Lokaty | Inne lokaty finansowe | Pozostałe lokaty")
                Slownik.Add("2#B3ABIII7_A#AKTYWA | Lokaty | Inne lokaty finansowe | Pozostałe lokaty | Odpisy aktualizujące wartość pozostałych lokat")
                Slownik.Add("2#B3ABIV_W#AKTYWA | Lokaty | Należności depozytowe od cedentów")
                Slownik.Add("2#B3ABIV_A#AKTYWA | Lokaty | Należności depozytowe od cedentów | Odpisy aktualizujące wartość należności depozytowych od cedentów")
                Slownik.Add("2#B3AC#AKTYWA | Aktywa netto ubezpieczeń na życie, gdy ryzyko lokaty (inwestycyjne) ponosi ubezpieczający")
                ' The _K suffix here marks an adjustment entry under B3AC. The same letter marks
                ' cost entries in group 1, so a suffix's meaning has to be read from the
                ' description within its group, not across groups.
                Slownik.Add("2#B3AC_K#AKTYWA | Aktywa netto ubezpieczeń na życie, gdy ryzyko lokaty (inwestycyjne) ponosi ubezpieczający | Korekta wartości aktywów wynikająca z korekty zobowiązań dotyczących tych aktywów")
                ' Codes such as B3ADI11_1_W use an underscore and a digit to split a heading into
                ' sub-positions. Here the _1 and _2 variants differ only in their last descriptive
                ' segment.
                Slownik.Add("2#B3ADI11_1_W#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Należności od ubezpieczających | Od jednostek podporządkowanych")
                Slownik.Add("2#B3ADI11_1_A#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Należności od ubezpieczających | Od jednostek podporządkowanych | Odpisy aktualizujące wartość należności z tytułu ubezpieczeń bezpośrednich należności od ubezpieczających / utrata wartości – od jednostek podporządkowanych")
                Slownik.Add("2#B3ADI11_2_W#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Należności od ubezpieczających | Od pozostałych jednostek")
                Slownik.Add("2#B3ADI11_2_A#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Należności od ubezpieczających | Od pozostałych jednostek | Odpisy aktualizujące wartość należności z tytułu ubezpieczeń bezpośrednich należności od ubezpieczających / utrata wartości – od pozostałych jednostek")
                Slownik.Add("2#B3ADI22_1_W#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Należności od pośredników ubezpieczeniowych | Od jednostek podporządkowanych")
                Slownik.Add("2#B3ADI22_1_A#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Należności od pośredników ubezpieczeniowych | Od jednostek podporządkowanych | Odpisy aktualizujące wartość należności od pośredników ubezpieczeniowych / utrata wartości – od jednostek podporządkowanych")
                Slownik.Add("2#B3ADI22_2_W#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Należności od pośredników ubezpieczeniowych | Od pozostałych jednostek")
                Slownik.Add("2#B3ADI22_2_A#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Należności od pośredników ubezpieczeniowych | Od pozostałych jednostek | Odpisy aktualizujące wartość należności od pośredników ubezpieczeniowych / utrata wartości – od pozostałych jednostek")
                Slownik.Add("2#B3ADI33_1_W#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Inne należności | Od jednostek podporządkowanych")
                Slownik.Add("2#B3ADI33_1_A#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Inne należności | Od jednostek podporządkowanych | Odpisy aktualizujące wartość innych należności / utrata wartości – od jednostek podporządkowanych")
                Slownik.Add("2#B3ADI33_2_W#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Inne należności | Od pozostałych jednostek")
                Slownik.Add("2#B3ADI33_2_A#AKTYWA | Należności | Należności z tytułu ubezpieczeń bezpośrednich | Inne należności | Od pozostałych jednostek | Odpisy aktualizujące wartość innych należności / utrata wartości –od pozostałych jednostek")
                Slownik.Add("2#B3ADII1_W#AKTYWA | Należności | Należności z tytułu reasekuracji | Od jednostek podporządkowanych")
                Slownik.Add("2#B3ADII1_A#AKTYWA | Należności | Należności z tytułu reasekuracji | Od jednostek podporządkowanych | Odpisy aktualizujące wartość należności z tytułu reasekuracji / utrata wartości – od jednostek podporządkowanych")
                Slownik.Add("2#B3ADII2_W#AKTYWA | Należności | Należności z tytułu reasekuracji | Od pozostałych jednostek")
                Slownik.Add("2#B3ADII2_A#AKTYWA | Należności | Należności z tytułu reasekuracji | Od pozostałych jednostek | Odpisy aktualizujące wartość należności z tytułu reasekuracji / utrata wartości – od pozostałych jednostek")
                Slownik.Add("2#B3ADIII1#AKTYWA | Należności | Inne należności | Należności od budżetu")
                Slownik.Add("2#B3ADIII22_1_W#AKTYWA | Należności | Inne należności | Pozostałe należności | Od jednostek podporządkowanych")
                Slownik.Add("2#B3ADIII22_1_A#AKTYWA | Należności | Inne należności | Pozostałe należności | Od jednostek podporządkowanych | Odpisy aktualizujące wartość pozostałych należności / utrata wartości – od jednostek podporządkowanych")
                Slownik.Add("2#B3ADIII22_2_W#AKTYWA | Należności | Inne należności | Pozostałe należności | Od pozostałych jednostek")
                Slownik.Add("2#B3ADIII22_2_A#AKTYWA | Należności | Inne należności | Pozostałe należności | Od pozostałych jednostek | Odpisy aktualizujące wartość pozostałych należności / utrata wartości – od pozostałych jednostek")
                Slownik.Add("2#B3AEI_W#AKTYWA | Inne składniki aktywów | Rzeczowe składniki aktywów")
                Slownik.Add("2#B3AEI_U#AKTYWA | Inne składniki aktywów | Rzeczowe składniki aktywów | Umorzenie rzeczowych składników aktywów")
                Slownik.Add("2#B3AEI_A#AKTYWA | Inne składniki aktywów | Rzeczowe składniki aktywów | Odpisy aktualizujące wartość rzeczowych składników aktywów / utrata wartości")
                Slownik.Add("2#B3AEII#AKTYWA | Inne składniki aktywów | Środki pieniężne")
                Slownik.Add("2#B3AEIII_W#AKTYWA | Inne składniki aktywów | Pozostałe składniki aktywów")
                Slownik.Add("2#B3AEIII_A#AKTYWA | Inne składniki aktywów | Pozostałe składniki aktywów | Odpisy aktualizujące wartość pozostałych składników aktywów / utrata wartości")
                Slownik.Add("2#B3AFI_W#AKTYWA | Rozliczenia międzyokresowe | Aktywa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("2#B3AFI_A#AKTYWA | Rozliczenia międzyokresowe | Aktywa z tytułu odroczonego podatku dochodowego | Odpisy aktualizujące aktywa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("2#B3AFII_W#AKTYWA | Rozliczenia międzyokresowe | Aktywowane koszty akwizycji")
                Slownik.Add("2#B3AFII_A#AKTYWA | Rozliczenia międzyokresowe | Aktywowane koszty akwizycji | Odpisy aktualizujące aktywowane koszty akwizycji")
                Slownik.Add("2#B3AFIII_W#AKTYWA | Rozliczenia międzyokresowe | Zarachowane odsetki i czynsze")
                Slownik.Add("2#B3AFIII_A#AKTYWA | Rozliczenia międzyokresowe | Zarachowane odsetki i czynsze | Odpisy aktualizujące zarachowane odsetki i czynsze")
                Slownik.Add("2#B3AFIV_W#AKTYWA | Rozliczenia międzyokresowe | Inne rozliczenia międzyokresowe")
                Slownik.Add("2#B3AFIV_A#AKTYWA | Rozliczenia międzyokresowe | Inne rozliczenia międzyokresowe | Odpisy aktualizujące inne rozliczenia międzyokresowe")
                Slownik.Add("2#B3AG#AKTYWA | Należne wpłaty na kapitał podstawowy")
                Slownik.Add("2#B3AH#AKTYWA | Akcje własne")
                Slownik.Add("2#B3PAI#PASYWA | Kapitał własny | Kapitał podstawowy")
                Slownik.Add("2#B3PAII#PASYWA | Kapitał własny | Kapitał zapasowy")
                Slownik.Add("2#B3PAIII#PASYWA | Kapitał własny | Kapitał z aktualizacji wyceny")
                Slownik.Add("2#B3PAIV#PASYWA | Kapitał własny | Pozostałe kapitały rezerwowe")
                Slownik.Add("2#B3PAV#PASYWA | Kapitał własny | Zysk (strata) z lat ubiegłych")
                Slownik.Add("2#B3PAVI#PASYWA | Kapitał własny | Zysk (strata) netto")
                Slownik.Add("2#B3PAVII#PASYWA | Kapitał własny | Odpisy z zysku netto w ciągu roku obrotowego (wielkość ujemna)")
                Slownik.Add("2#B3PB#PASYWA | Zobowiązania podporządkowane")
                Slownik.Add("2#B3PCI#PASYWA | Rezerwy techniczno-ubezpieczeniowe | Rezerwa składek i rezerwa na pokrycie ryzyka niewygasłego")
                Slownik.Add("2#B3PCII#PASYWA | Rezerwy techniczno-ubezpieczeniowe | Rezerwa ubezpieczeń na życie")
                Slownik.Add("2#B3PCIII#PASYWA | Rezerwy techniczno-ubezpieczeniowe | Rezerwy na niewypłacone odszkodowania i świadczenia")
                Slownik.Add("2#B3PCIV#PASYWA | Rezerwy techniczno-ubezpieczeniowe | Rezerwy na premie i rabaty dla ubezpieczonych")
                Slownik.Add("2#B3PCV#PASYWA | Rezerwy techniczno-ubezpieczeniowe | Rezerwy na wyrównanie szkodowości (ryzyka)")
                Slownik.Add("2#B3PCVI#PASYWA | Rezerwy techniczno-ubezpieczeniowe | Rezerwy na zwrot składek dla członków")
                Slownik.Add("2#B3PCVII#PASYWA | Rezerwy techniczno-ubezpieczeniowe | Pozostałe rezerwy techniczno-ubezpieczeniowe określone w statucie")
                Slownik.Add("2#B3PCVIII#PASYWA | Rezerwy techniczno-ubezpieczeniowe | Rezerwa ubezpieczeń na życie, gdy ryzyko lokaty (inwestycyjne) ponosi ubezpieczający")
                Slownik.Add("2#B3PDI#PASYWA | Udział reasekuratorów w rezerwach techniczno-ubezpieczeniowych (wartość ujemna) | Udział reasekuratorów w rezerwie składek i w rezerwie na pokrycie ryzyka niewygasłego")
                Slownik.Add("2#B3PDII#PASYWA | Udział reasekuratorów w rezerwach techniczno-ubezpieczeniowych (wartość ujemna) | Udział reasekuratorów w rezerwie ubezpieczeń na życie")
                Slownik.Add("2#B3PDIII#PASYWA | Udział reasekuratorów w rezerwach techniczno-ubezpieczeniowych (wartość ujemna) | Udział reasekuratorów w rezerwie na niewypłacone odszkodowania i świadczenia")
                Slownik.Add("2#B3PDIV#PASYWA | Udział reasekuratorów w rezerwach techniczno-ubezpieczeniowych (wartość ujemna) | Udział reasekuratorów w rezerwie na premie i rabaty dla ubezpieczonych")
                Slownik.Add("2#B3PDV#PASYWA | Udział reasekuratorów w rezerwach techniczno-ubezpieczeniowych (wartość ujemna) | Udział reasekuratorów w pozostałych rezerwach techniczno-ubezpieczeniowych określonych w statucie")
                Slownik.Add("2#B3PDVI#PASYWA | Udział reasekuratorów w rezerwach techniczno-ubezpieczeniowych (wartość ujemna) | Udział reasekuratorów w rezerwie ubezpieczeń na życie, gdy ryzyko lokaty (inwestycyjne) ponosi ubezpieczający")
                Slownik.Add("2#B3PE1#PASYWA | Oszacowane regresy i odzyski (wielkość ujemna) | Oszacowane regresy i odzyski brutto")
                Slownik.Add("2#B3PE2#PASYWA | Oszacowane regresy i odzyski (wielkość ujemna) | Udział reasekuratorów w oszacowanych regresach i odzyskach")
                Slownik.Add("2#B3PFI#PASYWA | Pozostałe rezerwy | Rezerwy na świadczenia emerytalne oraz inne obowiązkowe świadczenia pracowników")
                Slownik.Add("2#B3PFII#PASYWA | Pozostałe rezerwy | Rezerwa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("2#B3PFIII#PASYWA | Pozostałe rezerwy | Inne rezerwy")
                Slownik.Add("2#B3PG#PASYWA | Zobowiązania z tytułu depozytów reasekuratorów")
                Slownik.Add("2#B3PHI11_1#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu ubezpieczeń bezpośrednich | Zobowiązania wobec ubezpieczających | Wobec jednostek podporządkowanych")
                Slownik.Add("2#B3PHI11_2#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu ubezpieczeń bezpośrednich | Zobowiązania wobec ubezpieczających | Wobec pozostałych jednostek")
                Slownik.Add("2#B3PHI22_1#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu ubezpieczeń bezpośrednich | Zobowiązania wobec pośredników ubezpieczeniowych | Wobec jednostek podporządkowanych")
                Slownik.Add("2#B3PHI22_2#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu ubezpieczeń bezpośrednich | Zobowiązania wobec pośredników ubezpieczeniowych | Wobec pozostałych jednostek")
                Slownik.Add("2#B3PHI33_1#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu ubezpieczeń bezpośrednich | Inne zobowiązania z tytułu ubezpieczeń | Wobec jednostek podporządkowanych")
                Slownik.Add("2#B3PHI33_2#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu ubezpieczeń bezpośrednich | Inne zobowiązania z tytułu ubezpieczeń | Wobec pozostałych jednostek")
                Slownik.Add("2#B3PHII1#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu reasekuracji | Wobec jednostek podporządkowanych")
                Slownik.Add("2#B3PHII2#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu reasekuracji | Wobec pozostałych jednostek")
                Slownik.Add("2#B3PHIII1#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu emisji własnych dłużnych papierów wartościowych oraz pobranych pożyczek | Zobowiązania zamienne na akcje zakładu ubezpieczeń")
                Slownik.Add("2#B3PHIII2#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania z tytułu emisji własnych dłużnych papierów wartościowych oraz pobranych pożyczek | Pozostałe")
                Slownik.Add("2#B3PHIV#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Zobowiązania wobec instytucji kredytowych")
                Slownik.Add("2#B3PHV1#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Inne zobowiązania | Zobowiązania wobec budżetu")
                Slownik.Add("2#B3PHV22_1#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Inne zobowiązania | Pozostałe zobowiązania | Wobec jednostek podporządkowanych")
                Slownik.Add("2#B3PHV22_2#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Inne zobowiązania | Pozostałe zobowiązania | Wobec pozostałych jednostek")
                Slownik.Add("2#B3PHVI#PASYWA | Pozostałe zobowiązania i fundusze specjalne | Fundusze specjalne")
                Slownik.Add("2#B3PI1#PASYWA | Rozliczenia międzyokresowe | Rozliczenia międzyokresowe kosztów")
                Slownik.Add("2#B3PI2#PASYWA | Rozliczenia międzyokresowe | Ujemna wartość firmy")
                Slownik.Add("2#B3PI3#PASYWA | Rozliczenia międzyokresowe | Przychody przyszłych okresów")
                ' Group 2 WYNIKOWE entries are split into three parts by their second segment: the
                ' general account (R3O...), one technical account (R3M...) and another technical
                ' account (R3Z...).
                Slownik.Add("2#R3OII1#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Przychody z lokat w nieruchomości")
                Slownik.Add("2#R3OII22_1#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Przychody z lokat w jednostkach podporządkowanych | Z udziałów i akcji")
                Slownik.Add("2#R3OII22_2#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Przychody z lokat w jednostkach podporządkowanych | Z pożyczek i dłużnych papierów wartościowych")
                Slownik.Add("2#R3OII22_3#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Przychody z lokat w jednostkach podporządkowanych | Z pozostałych lokat")
                Slownik.Add("2#R3OII33_1#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Przychody z innych lokat finansowych | Z udziałów, akcji, innych papierów wartościowych o zmiennej kwocie dochodu oraz jednostek uczestnictwa i certyfikatów inwestycyjnych w funduszach inwestycyjnych")
                Slownik.Add("2#R3OII33_2#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Przychody z innych lokat finansowych | Z dłużnych papierów wartościowych oraz innych papierów wartościowych o stałej kwocie dochodu")
                Slownik.Add("2#R3OII33_3#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Przychody z innych lokat finansowych | Z lokat terminowych w instytucjach kredytowych")
                Slownik.Add("2#R3OII33_4#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Przychody z innych lokat finansowych | Z pozostałych lokat")
                Slownik.Add("2#R3OII_4#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Wynik dodatni z rewaloryzacji lokat | Przychody z rewaloryzacji lokat")
                Slownik.Add("2#R3OII_5#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat | Wynik dodatni z realizacji lokat | Przychody z realizacji lokat")
                Slownik.Add("2#R3OIII#WYNIKOWE | Ogólny rachunek zysków i strat | Niezrealizowane zyski z lokat")
                Slownik.Add("2#R3OIV_1#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat netto po uwzględnieniu kosztów, przeniesione z technicznego rachunku ubezpieczeń na życie | Przychody z łącznego inwestowania przypadające na część techniczną ubezpieczeń na życie (przeniesione z technicznego rachunku ubezpieczeń na życie)")
                Slownik.Add("2#R3OIV_2#WYNIKOWE | Ogólny rachunek zysków i strat | Przychody z lokat netto po uwzględnieniu kosztów, przeniesione z technicznego rachunku ubezpieczeń na życie | Koszty z łącznego inwestowania przypadające na część techniczną ubezpieczeń na życie (przeniesione z technicznego rachunku ubezpieczeń na życie)")
                Slownik.Add("2#R3OV1#WYNIKOWE | Ogólny rachunek zysków i strat | Koszty działalności lokacyjnej | Koszty utrzymania nieruchomości")
                Slownik.Add("2#R3OV2#WYNIKOWE | Ogólny rachunek zysków i strat | Koszty działalności lokacyjnej | Pozostałe koszty działalności lokacyjnej")
                Slownik.Add("2#R3OV3#WYNIKOWE | Ogólny rachunek zysków i strat | Koszty działalności lokacyjnej | Wynik ujemny z rewaloryzacji lokat | Koszt własny rewaloryzacji lokat")
                Slownik.Add("2#R3OV4#WYNIKOWE | Ogólny rachunek zysków i strat | Koszty działalności lokacyjnej | Wynik ujemny z realizacji lokat | Koszt własny realizacji lokat")
                Slownik.Add("2#R3OVI#WYNIKOWE | Ogólny rachunek zysków i strat | Niezrealizowane straty na lokatach")
                Slownik.Add("2#R3OVIII#WYNIKOWE | Ogólny rachunek zysków i strat | Pozostałe przychody operacyjne")
                Slownik.Add("2#R3OIX#WYNIKOWE | Ogólny rachunek zysków i strat | Pozostałe koszty operacyjne")
                Slownik.Add("2#R3OXI#WYNIKOWE | Ogólny rachunek zysków i strat | Zyski nadzwyczajne")
                Slownik.Add("2#R3OXII#WYNIKOWE | Ogólny rachunek zysków i strat | Straty nadzwyczajne")
                Slownik.Add("2#R3OXIV#WYNIKOWE | Ogólny rachunek zysków i strat | Podatek dochodowy")
                Slownik.Add("2#R3OXV#WYNIKOWE | Ogólny rachunek zysków i strat | Pozostałe obowiązkowe zmniejszenia zysku (zwiększenia straty)")
                Slownik.Add("2#R3MI1#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Składki | Składki przypisane brutto")
                Slownik.Add("2#R3MI2#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Składki | Udział reasekuratorów w składce przypisanej")
                Slownik.Add("2#R3MI3#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Składki | Zmiana stanu rezerw składek i rezerwy na ryzyko niewygasłe brutto")
                Slownik.Add("2#R3MI4#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Składki | Udział reasekuratorów w zmianie stanu rezerw składek")
                Slownik.Add("2#R3MII1#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Przychody z lokat netto po uwzględnieniu kosztów, przeniesione z ogólnego rachunku zysków i strat | Przychody z łącznego inwestowania przypadające na część techniczną ubezpieczeń majątkowych i osobowych")
                Slownik.Add("2#R3MII2#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Przychody z lokat netto po uwzględnieniu kosztów, przeniesione z ogólnego rachunku zysków i strat | Koszty z łącznego inwestowania przypadające na część techniczną ubezpieczeń majątkowych i osobowych")
                Slownik.Add("2#R3MIII#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Pozostałe przychody techniczne na udziale własnym")
                Slownik.Add("2#R3MIV11_1#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Odszkodowania i świadczenia | Odszkodowania i świadczenia wypłacone na udziale własnym | Odszkodowania i świadczenia wypłacone brutto")
                Slownik.Add("2#R3MIV11_2#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Odszkodowania i świadczenia | Odszkodowania i świadczenia wypłacone na udziale własnym | Udział reasekuratorów w odszkodowaniach i świadczeniach wypłaconych")
                Slownik.Add("2#R3MIV22_1#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Odszkodowania i świadczenia | Zmiana stanu rezerwy na niewypłacone odszkodowania i świadczenia na udziale własnym | Zmiana stanu rezerw na niewypłacone odszkodowania i świadczenia brutto")
                Slownik.Add("2#R3MIV22_2#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Odszkodowania i świadczenia | Zmiana stanu rezerwy na niewypłacone odszkodowania i świadczenia na udziale własnym | Udział reasekuratorów w zmianie stanu rezerw na niewypłacone odszkodowania i świadczenia")
                Slownik.Add("2#R3MV1#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Zmiany stanu pozostałych rezerw techniczno-ubezpieczeniowych na udziale własnym | Zmiany stanu pozostałych rezerw techniczno-ubezpieczeniowych brutto")
                Slownik.Add("2#R3MV2#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Zmiany stanu pozostałych rezerw techniczno-ubezpieczeniowych na udziale własnym | Udział reasekuratorów w zmianie stanu pozostałych rezerw techniczno-ubezpieczeniowych")
                Slownik.Add("2#R3MVI#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Premie i rabaty na udziale własnym łącznie ze zmianą stanu rezerw")
                Slownik.Add("2#R3MVII11_1#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Koszty działalności ubezpieczeniowej | Koszty akwizycji | Zmiana stanu aktywowanych kosztów akwizycji")
                Slownik.Add("2#R3MVII11_2#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Koszty działalności ubezpieczeniowej | Koszty akwizycji | Koszty akwizycji poniesione w okresie sprawozdawczym")
                Slownik.Add("2#R3MVII2#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Koszty działalności ubezpieczeniowej | Koszty administracyjne")
                Slownik.Add("2#R3MVII3#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Koszty działalności ubezpieczeniowej | Prowizje reasekuracyjne i udział w zyskach reasekuratorów")
                Slownik.Add("2#R3MVIII#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Pozostałe koszty techniczne na udziale własnym")
                Slownik.Add("2#R3MIX#WYNIKOWE | Techniczny rachunek ubezpieczeń majątkowych i osobowych | Zmiany stanu rezerw na wyrównanie szkodowości (ryzyka)")
                Slownik.Add("2#R3ZI1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Składki | Składki przypisane brutto")
                Slownik.Add("2#R3ZI2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Składki | Udział reasekuratorów w składce przypisanej brutto")
                Slownik.Add("2#R3ZI3#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Składki | Zmiana stanu rezerw składek i na ryzyko niewygasłe brutto")
                Slownik.Add("2#R3ZI4#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Składki | Udział reasekuratorów w zmianie stanu rezerw składek")
                Slownik.Add("2#R3ZII1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Przychody z lokat w nieruchomości")
                Slownik.Add("2#R3ZII22_1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Przychody z lokat w jednostkach podporządkowanych | Z udziałów lub akcji")
                Slownik.Add("2#R3ZII22_2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Przychody z lokat w jednostkach podporządkowanych | Z pożyczek i dłużnych papierów wartościowych")
                Slownik.Add("2#R3ZII22_3#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Przychody z lokat w jednostkach podporządkowanych | Z pozostałych lokat")
                Slownik.Add("2#R3ZII33_1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Przychody z innych lokat finansowych | Z udziałów, akcji, innych papierów wartościowych o zmiennej kwocie dochodu oraz jednostek uczestnictwa i certyfikatów inwestycyjnych w funduszach inwestycyjnych")
                Slownik.Add("2#R3ZII33_2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Przychody z innych lokat finansowych | Z dłużnych papierów wartościowych oraz innych papierów wartościowych o stałej kwocie dochodu")
                Slownik.Add("2#R3ZII33_3#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Przychody z innych lokat finansowych | Z lokat terminowych w instytucjach kredytowych")
                Slownik.Add("2#R3ZII33_4#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Przychody z innych lokat finansowych | Z pozostałych lokat")
                Slownik.Add("2#R3ZII4#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Wynik dodatni z rewaloryzacji lokat | Przychody z rewaloryzacji lokat")
                Slownik.Add("2#R3ZII5#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat | Wynik dodatni z realizacji lokat | Przychody z realizacji lokat")
                Slownik.Add("2#R3ZIII#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Niezrealizowane zyski z lokat")
                Slownik.Add("2#R3ZIV#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Pozostałe przychody techniczne na udziale własnym")
                Slownik.Add("2#R3ZV#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Odszkodowania i świadczenia")
                Slownik.Add("2#R3ZV11_1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Odszkodowania i świadczenia | Odszkodowania i świadczenia wypłacone na udziale własnym | Odszkodowania i świadczenia wypłacone brutto")
                Slownik.Add("2#R3ZV11_2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Odszkodowania i świadczenia | Odszkodowania i świadczenia wypłacone na udziale własnym | Udział reasekuratorów w odszkodowaniach i świadczeniach wypłaconych")
                Slownik.Add("2#R3ZV22_1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Odszkodowania i świadczenia | Zmiana stanu rezerw na niewypłacone odszkodowania i świadczenia na udziale własnym | Rezerwy brutto")
                Slownik.Add("2#R3ZV22_2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Odszkodowania i świadczenia | Zmiana stanu rezerw na niewypłacone odszkodowania i świadczenia na udziale własnym | Udział reasekuratorów")
                Slownik.Add("2#R3ZVI11_1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Zmiany stanu innych rezerw techniczno-ubezpieczeniowych na udziale własnym | Zmiana stanu rezerw w ubezpieczeniach na życie na udziale własnym | Rezerwy brutto")
                Slownik.Add("2#R3ZVI11_2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Zmiany stanu innych rezerw techniczno-ubezpieczeniowych na udziale własnym | Zmiana stanu rezerw w ubezpieczeniach na życie na udziale własnym | Na udziale reasekuratorów")
                Slownik.Add("2#R3ZVI22_1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Zmiany stanu innych rezerw techniczno-ubezpieczeniowych na udziale własnym | Zmiana stanu rezerw techniczno-ubezpieczeniowych na udziale własnym dla ubezpieczeń na życie, jeżeli ryzyko lokaty ponosi ubezpieczający | Rezerwy brutto")
                Slownik.Add("2#R3ZVI22_2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Zmiany stanu innych rezerw techniczno-ubezpieczeniowych na udziale własnym | Zmiana stanu rezerw techniczno-ubezpieczeniowych na udziale własnym dla ubezpieczeń na życie, jeżeli ryzyko lokaty ponosi ubezpieczający | Na udziale reasekuratorów")
                Slownik.Add("2#R3ZVI33_1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Zmiany stanu innych rezerw techniczno-ubezpieczeniowych na udziale własnym | Zmiana stanu pozostałych rezerw techniczno-ubezpieczeniowych przewidzianych w statucie na udziale własnym | Rezerw brutto")
                Slownik.Add("2#R3ZVI33_2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Zmiany stanu innych rezerw techniczno-ubezpieczeniowych na udziale własnym | Zmiana stanu pozostałych rezerw techniczno-ubezpieczeniowych przewidzianych w statucie na udziale własnym | Na udziale reasekuratorów")
                Slownik.Add("2#R3ZVII#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Premie i rabaty łącznie ze zmianą stanu rezerw na udziale własnym")
                Slownik.Add("2#R3ZVIII11_1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Koszty działalności ubezpieczeniowej | Koszty akwizycji | Zmiana stanu aktywowanych kosztów akwizycji")
                Slownik.Add("2#R3ZVIII11_2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Koszty działalności ubezpieczeniowej | Koszty akwizycji | Koszty akwizycji poniesione w okresie sprawozdawczym")
                Slownik.Add("2#R3ZVIII2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Koszty działalności ubezpieczeniowej | Koszty administracyjne")
                Slownik.Add("2#R3ZVIII3#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Koszty działalności ubezpieczeniowej | Prowizje reasekuracyjne i udziały w zyskach")
                Slownik.Add("2#R3ZIX1#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Koszty działalności lokacyjnej | Koszty utrzymania nieruchomości")
                Slownik.Add("2#R3ZIX2#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Koszty działalności lokacyjnej | Pozostałe koszty działalności lokacyjnej")
                Slownik.Add("2#R3ZIX3#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Koszty działalności lokacyjnej | Wynik ujemny z rewaloryzacji lokat | Koszt własny z rewaloryzacji lokat")
                Slownik.Add("2#R3ZIX4#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Koszty działalności lokacyjnej | Wynik ujemny z realizacji lokat | Koszt własny z realizacji lokat")
                Slownik.Add("2#R3ZX#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Niezrealizowane straty na lokatach")
                Slownik.Add("2#R3ZXI#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Pozostałe koszty techniczne na udziale własnym")
                Slownik.Add("2#R3ZXII#WYNIKOWE | Techniczny rachunek ubezpieczeń na życie | Przychody z lokat netto po uwzględnieniu kosztów, przeniesione do ogólnego rachunku zysków i strat")
                ' This closes group 2 with its own INNE entry.
                Slownik.Add("2#INNE#Inne, niewskazane w słowniku")
                ' Group 3 begins here, with BDMA, BDMP and RDM codes. Its income entries use RZIS
                ' as the first segment instead of WYNIKOWE. Code letters after the underscore,
                ' such as I3A and I3B, mark sub-positions.
                Slownik.Add("3#BDMA_I1#AKTYWA | Środki pieniężne i inne aktywa pieniężne | W kasie")
                Slownik.Add("3#BDMA_I2#AKTYWA | Środki pieniężne i inne aktywa pieniężne | Na rachunkach bankowych")
                Slownik.Add("3#BDMA_I3#AKTYWA | Środki pieniężne i inne aktywa pieniężne | Inne środki pieniężne")
                Slownik.Add("3#BDMA_I4#AKTYWA | Środki pieniężne i inne aktywa pieniężne | Inne aktywa pieniężne")
                Slownik.Add("3#BDMA_II1#AKTYWA | Należności krótkoterminowe | Od klientów")
                Slownik.Add("3#BDMA_II2#AKTYWA | Należności krótkoterminowe | Od jednostek powiązanych")
                Slownik.Add("3#BDMA_II3A#AKTYWA | Należności krótkoterminowe | Od banków prowadzących działalność maklerską, innych domów maklerskich i towarowych domów maklerskich | Z tytułu zawartych transakcji")
                Slownik.Add("3#BDMA_II3B#AKTYWA | Należności krótkoterminowe | Od banków prowadzących działalność maklerską, innych domów maklerskich i towarowych domów maklerskich | Pozostałe")
                Slownik.Add("3#BDMA_II4#AKTYWA | Należności krótkoterminowe | Od podmiotów prowadzących rynki regulowane i giełdy towarowe")
                Slownik.Add("3#BDMA_II5#AKTYWA | Należności krótkoterminowe | Od Krajowego Depozytu i izb rozrachunkowych oraz izb rozliczeniowych")
                Slownik.Add("3#BDMA_II5A#AKTYWA | Należności krótkoterminowe | Od CCP")
                Slownik.Add("3#BDMA_II6#AKTYWA | Należności krótkoterminowe | Od towarzystw funduszy inwestycyjnych i emerytalnych oraz funduszy inwestycyjnych i emerytalnych")
                Slownik.Add("3#BDMA_II7#AKTYWA | Należności krótkoterminowe | Od emitentów papierów wartościowych lub wprowadzających")
                Slownik.Add("3#BDMA_II8#AKTYWA | Należności krótkoterminowe | Od izby gospodarczej")
                Slownik.Add("3#BDMA_II9#AKTYWA | Należności krótkoterminowe | Z tytułu podatków, dotacji i ubezpieczeń społecznych")
                Slownik.Add("3#BDMA_II10#AKTYWA | Należności krótkoterminowe | Dochodzone na drodze sądowej, nieobjęte odpisami aktualizującymi należności")
                Slownik.Add("3#BDMA_II11#AKTYWA | Należności krótkoterminowe | Wynikające z zawartych umów pożyczek papierów wartościowych")
                Slownik.Add("3#BDMA_II12#AKTYWA | Należności krótkoterminowe | Pozostałe")
                Slownik.Add("3#BDMA_III1#AKTYWA | Instrumenty finansowe przeznaczone do obrotu | Akcje")
                Slownik.Add("3#BDMA_III2#AKTYWA | Instrumenty finansowe przeznaczone do obrotu | Dłużne papiery wartościowe")
                Slownik.Add("3#BDMA_III3#AKTYWA | Instrumenty finansowe przeznaczone do obrotu | Certyfikaty inwestycyjne")
                Slownik.Add("3#BDMA_III4#AKTYWA | Instrumenty finansowe przeznaczone do obrotu | Warranty")
                Slownik.Add("3#BDMA_III5#AKTYWA | Instrumenty finansowe przeznaczone do obrotu | Pozostałe papiery wartościowe")
                Slownik.Add("3#BDMA_III6#AKTYWA | Instrumenty finansowe przeznaczone do obrotu | Instrumenty pochodne")
                Slownik.Add("3#BDMA_III7#AKTYWA | Instrumenty finansowe przeznaczone do obrotu | Towary giełdowe")
                Slownik.Add("3#BDMA_III8#AKTYWA | Instrumenty finansowe przeznaczone do obrotu | Pozostałe")
                Slownik.Add("3#BDMA_IV#AKTYWA | Krótkoterminowe rozliczenia międzyokresowe")
                Slownik.Add("3#BDMA_IVA1#AKTYWA | Udzielone pożyczki krótkoterminowe | Jednostce dominującej")
                Slownik.Add("3#BDMA_IVA2#AKTYWA | Udzielone pożyczki krótkoterminowe | Znaczącemu inwestorowi")
                Slownik.Add("3#BDMA_IVA3#AKTYWA | Udzielone pożyczki krótkoterminowe | Wspólnikowi jednostki współzależnej")
                Slownik.Add("3#BDMA_IVA4#AKTYWA | Udzielone pożyczki krótkoterminowe | Jednostkom podporządkowanym")
                Slownik.Add("3#BDMA_IVA5#AKTYWA | Udzielone pożyczki krótkoterminowe | Pozostałe")
                Slownik.Add("3#BDMA_V1#AKTYWA | Instrumenty finansowe utrzymywane do terminu zapadalności | Dłużne papiery wartościowe")
                Slownik.Add("3#BDMA_V2#AKTYWA | Instrumenty finansowe utrzymywane do terminu zapadalności | Pozostałe papiery wartościowe")
                Slownik.Add("3#BDMA_V3#AKTYWA | Instrumenty finansowe utrzymywane do terminu zapadalności | Towary giełdowe")
                Slownik.Add("3#BDMA_V4#AKTYWA | Instrumenty finansowe utrzymywane do terminu zapadalności | Pozostałe")
                Slownik.Add("3#BDMA_VI1A#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Akcje i udziały | Jednostki dominującej")
                Slownik.Add("3#BDMA_VI1B#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Akcje i udziały | Znaczącego inwestora")
                Slownik.Add("3#BDMA_VI1C#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Akcje i udziały | Wspólnika jednostki współzależnej")
                Slownik.Add("3#BDMA_VI1D#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Akcje i udziały | Jednostek podporządkowanych")
                Slownik.Add("3#BDMA_VI1E#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Akcje i udziały | Pozostałe")
                Slownik.Add("3#BDMA_VI2#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Dłużne papiery wartościowe")
                Slownik.Add("3#BDMA_VI3#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Jednostki uczestnictwa funduszy inwestycyjnych")
                Slownik.Add("3#BDMA_VI4#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Certyfikaty inwestycyjne")
                Slownik.Add("3#BDMA_VI5#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Pozostałe papiery wartościowe")
                Slownik.Add("3#BDMA_VI6#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Towary giełdowe")
                Slownik.Add("3#BDMA_VI7#AKTYWA | Instrumenty finansowe dostępne do sprzedaży | Pozostałe")
                Slownik.Add("3#BDMA_VII#AKTYWA | Należności długoterminowe")
                Slownik.Add("3#BDMA_VIII1#AKTYWA | Udzielone pożyczki długoterminowe | Jednostce dominującej")
                Slownik.Add("3#BDMA_VIII2#AKTYWA | Udzielone pożyczki długoterminowe | Znaczącemu inwestorowi")
                Slownik.Add("3#BDMA_VIII3#AKTYWA | Udzielone pożyczki długoterminowe | Wspólnikowi jednostki współzależnej")
                Slownik.Add("3#BDMA_VIII4#AKTYWA | Udzielone pożyczki długoterminowe | Jednostkom podporządkowanym")
                Slownik.Add("3#BDMA_VIII5#AKTYWA | Udzielone pożyczki długoterminowe | Pozostałe")
                Slownik.Add("3#BDMA_IX1#AKTYWA | Wartości niematerialne i prawne | Wartość firmy")
                Slownik.Add("3#BDMA_IX2A#AKTYWA | Wartości niematerialne i prawne | Nabyte koncesje, patenty, licencje i podobne wartości | Oprogramowanie komputerowe")
                Slownik.Add("3#BDMA_IX2B#AKTYWA | Wartości niematerialne i prawne | Nabyte koncesje, patenty, licencje i podobne wartości | Pozostałe")
                Slownik.Add("3#BDMA_IX3#AKTYWA | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne")
                Slownik.Add("3#BDMA_IX4#AKTYWA | Wartości niematerialne i prawne | Zaliczki na wartości niematerialne i prawne")
                Slownik.Add("3#BDMA_X1A#AKTYWA | Rzeczowe aktywa trwałe | Środki trwałe | Grunty (w tym prawo użytkowania wieczystego gruntu)")
                Slownik.Add("3#BDMA_X1B#AKTYWA | Rzeczowe aktywa trwałe | Środki trwałe | Budynki i lokale")
                Slownik.Add("3#BDMA_X1C#AKTYWA | Rzeczowe aktywa trwałe | Środki trwałe | Zespoły komputerowe")
                Slownik.Add("3#BDMA_X1D#AKTYWA | Rzeczowe aktywa trwałe | Środki trwałe | Pozostałe środki trwałe")
                Slownik.Add("3#BDMA_X2#AKTYWA | Rzeczowe aktywa trwałe | Środki trwałe w budowie")
                Slownik.Add("3#BDMA_X3#AKTYWA | Rzeczowe aktywa trwałe | Zaliczki na środki trwałe w budowie")
                Slownik.Add("3#BDMA_XI1#AKTYWA | Długoterminowe rozliczenia międzyokresowe | Aktywa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("3#BDMA_XI2#AKTYWA | Długoterminowe rozliczenia międzyokresowe | Pozostałe rozliczenia międzyokresowe")
                Slownik.Add("3#BDMA_XII#AKTYWA | Należne wpłaty na kapitał (fundusz) podstawowy")
                Slownik.Add("3#BDMA_XIII#AKTYWA | Udziały (akcje) własne")
                Slownik.Add("3#BDMP_I1#PASYWA | Zobowiązania krótkoterminowe | Wobec klientów")
                Slownik.Add("3#BDMP_I2#PASYWA | Zobowiązania krótkoterminowe | Wobec jednostek powiązanych")
                Slownik.Add("3#BDMP_I3A#PASYWA | Zobowiązania krótkoterminowe | Wobec banków prowadzących działalność maklerską, innych domów maklerskich i towarowych domów maklerskich | Z tytułu zawartych transakcji")
                Slownik.Add("3#BDMP_I3B#PASYWA | Zobowiązania krótkoterminowe | Wobec banków prowadzących działalność maklerską, innych domów maklerskich i towarowych domów maklerskich | Pozostałe")
                Slownik.Add("3#BDMP_I4#PASYWA | Zobowiązania krótkoterminowe | Wobec podmiotów prowadzących rynki regulowane i giełdy towarowe")
                Slownik.Add("3#BDMP_I5#PASYWA | Zobowiązania krótkoterminowe | Wobec Krajowego Depozytu i izb rozrachunkowych oraz izb rozliczeniowych")
                Slownik.Add("3#BDMP_I5A#PASYWA | Zobowiązania krótkoterminowe | Wobec CCP")
                Slownik.Add("3#BDMP_I6#PASYWA | Zobowiązania krótkoterminowe | Wobec izby gospodarczej")
                Slownik.Add("3#BDMP_I7#PASYWA | Zobowiązania krótkoterminowe | Wobec emitentów papierów wartościowych lub wprowadzających")
                Slownik.Add("3#BDMP_I8A#PASYWA | Zobowiązania krótkoterminowe | Kredyty i pożyczki | Od jednostek powiązanych")
                Slownik.Add("3#BDMP_I8B#PASYWA | Zobowiązania krótkoterminowe | Kredyty i pożyczki | Pozostałe")
                Slownik.Add("3#BDMP_I9#PASYWA | Zobowiązania krótkoterminowe | Dłużne papiery wartościowe")
                Slownik.Add("3#BDMP_I9A#PASYWA | Zobowiązania krótkoterminowe | Ujemna wycena z tytułu instrumentów finansowych przeznaczonych do obrotu")
                Slownik.Add("3#BDMP_I10#PASYWA | Zobowiązania krótkoterminowe | Wekslowe")
                Slownik.Add("3#BDMP_I11#PASYWA | Zobowiązania krótkoterminowe | Z tytułu podatków, ceł, ubezpieczeń społecznych")
                Slownik.Add("3#BDMP_I12#PASYWA | Zobowiązania krótkoterminowe | Z tytułu wynagrodzeń")
                Slownik.Add("3#BDMP_I13#PASYWA | Zobowiązania krótkoterminowe | Wobec towarzystw funduszy inwestycyjnych i emerytalnych oraz funduszy inwestycyjnych i emerytalnych")
                Slownik.Add("3#BDMP_I14#PASYWA | Zobowiązania krótkoterminowe | Wynikające z zawartych umów pożyczek papierów wartościowych")
                Slownik.Add("3#BDMP_I15#PASYWA | Zobowiązania krótkoterminowe | Fundusze specjalne")
                Slownik.Add("3#BDMP_I16#PASYWA | Zobowiązania krótkoterminowe | Pozostałe")
                Slownik.Add("3#BDMP_II1A#PASYWA | Zobowiązania długoterminowe | Kredyty bankowe | Od jednostek powiązanych")
                Slownik.Add("3#BDMP_II1B#PASYWA | Zobowiązania długoterminowe | Kredyty bankowe | Pozostałe")
                Slownik.Add("3#BDMP_II2A#PASYWA | Zobowiązania długoterminowe | Pożyczki | Od jednostek powiązanych")
                Slownik.Add("3#BDMP_II2B#PASYWA | Zobowiązania długoterminowe | Pożyczki | Pozostałe")
                Slownik.Add("3#BDMP_II3#PASYWA | Zobowiązania długoterminowe | Dłużne papiery wartościowe")
                Slownik.Add("3#BDMP_II4#PASYWA | Zobowiązania długoterminowe | Z tytułu innych instrumentów finansowych")
                Slownik.Add("3#BDMP_II5A#PASYWA | Zobowiązania długoterminowe | Z tytułu umów leasingu finansowego | Od jednostek powiązanych")
                Slownik.Add("3#BDMP_II5B#PASYWA | Zobowiązania długoterminowe | Z tytułu umów leasingu finansowego | Pozostałe")
                Slownik.Add("3#BDMP_II6#PASYWA | Zobowiązania długoterminowe | Pozostałe")
                Slownik.Add("3#BDMP_III1#PASYWA | Rozliczenia międzyokresowe | Ujemna wartość firmy")
                Slownik.Add("3#BDMP_III2A#PASYWA | Rozliczenia międzyokresowe | Inne rozliczenia międzyokresowe | Długoterminowe")
                Slownik.Add("3#BDMP_III2B#PASYWA | Rozliczenia międzyokresowe | Inne rozliczenia międzyokresowe | Krótkoterminowe")
                Slownik.Add("3#BDMP_IV1#PASYWA | Rezerwy na zobowiązania | Z tytułu odroczonego podatku dochodowego")
                Slownik.Add("3#BDMP_IV2A#PASYWA | Rezerwy na zobowiązania | Na świadczenia emerytalne i podobne | Długoterminowe")
                Slownik.Add("3#BDMP_IV2B#PASYWA | Rezerwy na zobowiązania | Na świadczenia emerytalne i podobne | Krótkoterminowe")
                Slownik.Add("3#BDMP_IV3A#PASYWA | Rezerwy na zobowiązania | Pozostałe | Długoterminowe")
                Slownik.Add("3#BDMP_IV3B#PASYWA | Rezerwy na zobowiązania | Pozostałe | Krótkoterminowe")
                Slownik.Add("3#BDMP_V#PASYWA | Zobowiązania podporządkowane")
                Slownik.Add("3#BDMP_VI1#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) podstawowy")
                Slownik.Add("3#BDMP_VI4A#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) zapasowy | Ze sprzedaży akcji powyżej ich wartości nominalnej")
                Slownik.Add("3#BDMP_VI4B#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) zapasowy | Utworzony ustawowo")
                Slownik.Add("3#BDMP_VI4C#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) zapasowy | Utworzony zgodnie ze statutem")
                Slownik.Add("3#BDMP_VI4D#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) zapasowy | Z dopłat akcjonariuszy")
                Slownik.Add("3#BDMP_VI4E#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) zapasowy | Inny")
                Slownik.Add("3#BDMP_VI5#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) z aktualizacji wyceny")
                Slownik.Add("3#BDMP_VI6#PASYWA | Kapitał (fundusz) własny | Pozostałe kapitały (fundusze) rezerwowe")
                Slownik.Add("3#BDMP_VI7A#PASYWA | Kapitał (fundusz) własny | Zysk (strata) z lat ubiegłych | Zysk z lat ubiegłych (wartość dodatnia)")
                Slownik.Add("3#BDMP_VI7B#PASYWA | Kapitał (fundusz) własny | Zysk (strata) z lat ubiegłych | Strata z lat ubiegłych (wartość ujemna)")
                Slownik.Add("3#BDMP_VI8#PASYWA | Kapitał (fundusz) własny | Zysk (strata) netto")
                Slownik.Add("3#BDMP_VI9#PASYWA | Kapitał (fundusz) własny | Odpisy z zysku netto w ciągu roku obrotowego (wielkość ujemna)")
                ' Here _pow and _poz come in matched pairs. The two codes share a stem and differ
                ' in the last segment, "Od jednostek powiązanych" versus "Od jednostek
                ' pozostałych". All the _pow variants are listed first, followed by all the _poz
                ' variants.
                Slownik.Add("3#RDM_I1A_pow#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu przyjmowania i przekazywania zleceń nabycia lub zbycia instrumentów finansowych | Od jednostek powiązanych")
                Slownik.Add("3#RDM_I1B_pow#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu wykonywania zleceń nabycia lub zbycia instrumentów finansowych na rachunek dającego zlecenie | Od jednostek powiązanych")
                Slownik.Add("3#RDM_I1C_pow#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu zarządzania portfelami, w skład których wchodzi jeden instrument finansowy lub ich większa liczba | Od jednostek powiązanych")
                Slownik.Add("3#RDM_I1D_pow#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu doradztwa inwestycyjnego | Od jednostek powiązanych")
                Slownik.Add("3#RDM_I1E_pow#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu oferowania instrumentów finansowych | Od jednostek powiązanych")
                Slownik.Add("3#RDM_I1F_pow#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu świadczenia usług w wykonywaniu zawartych umów o subemisje inwestycyjne i usługowe lub zawierania i wykonywania innych umów o podobnym charakterze, jeżeli ich przedmiotem są instrumenty finansowe | Od jednostek powiązanych")
                Slownik.Add("3#RDM_I1G_pow#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu prowadzenia rachunków pieniężnych, przechowywania lub rejestrowania instrumentów finansowych, w tym prowadzenia rachunków, o których mowa w art. 69 ust. 4 pkt 1 ustawy o obrocie instrumentami finansowymi | Od jednostek powiązanych")
                Slownik.Add("3#RDM_I1H_pow#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Pozostałe | Od jednostek powiązanych")
                Slownik.Add("3#RDM_I2_pow#RZIS | Przychody z podstawowej działalności | Przychody z pozostałej działalności podstawowej | Od jednostek powiązanych")
                Slownik.Add("3#RDM_I1A_poz#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu przyjmowania i przekazywania zleceń nabycia lub zbycia instrumentów finansowych | Od jednostek pozostałych")
                Slownik.Add("3#RDM_I1B_poz#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu wykonywania zleceń nabycia lub zbycia instrumentów finansowych na rachunek dającego zlecenie | Od jednostek pozostałych")
                Slownik.Add("3#RDM_I1C_poz#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu zarządzania portfelami, w skład których wchodzi jeden instrument finansowy lub ich większa liczba | Od jednostek pozostałych")
                Slownik.Add("3#RDM_I1D_poz#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu doradztwa inwestycyjnego | Od jednostek pozostałych")
                Slownik.Add("3#RDM_I1E_poz#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu oferowania instrumentów finansowych | Od jednostek pozostałych")
                Slownik.Add("3#RDM_I1F_poz#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu świadczenia usług w wykonywaniu zawartych umów o subemisje inwestycyjne i usługowe lub zawierania i wykonywania innych umów o podobnym charakterze, jeżeli ich przedmiotem są instrumenty finansowe | Od jednostek pozostałych")
                Slownik.Add("3#RDM_I1G_poz#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Z tytułu prowadzenia rachunków pieniężnych, przechowywania lub rejestrowania instrumentów finansowych, w tym prowadzenia rachunków, o których mowa w art. 69 ust. 4 pkt 1 ustawy o obrocie instrumentami finansowymi | Od jednostek pozostałych")
                Slownik.Add("3#RDM_I1H_poz#RZIS | Przychody z podstawowej działalności | Przychody z działalności maklerskiej | Pozostałe | Od jednostek pozostałych")
                Slownik.Add("3#RDM_I2_poz#RZIS | Przychody z podstawowej działalności | Przychody z pozostałej działalności podstawowej | Od jednostek pozostałych")
                Slownik.Add("3#RDM_II1#RZIS | Koszty działalności podstawowej | Opłaty na rzecz rynków regulowanych, giełd towarowych, Krajowego Depozytu i izb rozrachunkowych oraz izb rozliczeniowych")
                Slownik.Add("3#RDM_II2#RZIS | Koszty działalności podstawowej | Opłaty na rzecz CCP")
                Slownik.Add("3#RDM_II3#RZIS | Koszty działalności podstawowej | Opłaty na rzecz izby gospodarczej")
                Slownik.Add("3#RDM_II4#RZIS | Koszty działalności podstawowej | Wynagrodzenia")
                Slownik.Add("3#RDM_II5#RZIS | Koszty działalności podstawowej | Ubezpieczenia społeczne i inne świadczenia")
                Slownik.Add("3#RDM_II6#RZIS | Koszty działalności podstawowej | Świadczenia na rzecz pracowników")
                Slownik.Add("3#RDM_II7#RZIS | Koszty działalności podstawowej | Zużycie materiałów i energii")
                Slownik.Add("3#RDM_II8#RZIS | Koszty działalności podstawowej | Usługi obce")
                Slownik.Add("3#RDM_II9#RZIS | Koszty działalności podstawowej | Koszty utrzymania i wynajmu nieruchomości")
                Slownik.Add("3#RDM_II10#RZIS | Koszty działalności podstawowej | Pozostałe koszty rzeczowe")
                Slownik.Add("3#RDM_II11#RZIS | Koszty działalności podstawowej | Amortyzacja")
                Slownik.Add("3#RDM_II12#RZIS | Koszty działalności podstawowej | Podatki i inne opłaty o charakterze publicznoprawnym")
                Slownik.Add("3#RDM_II13#RZIS | Koszty działalności podstawowej | Prowizje i inne opłaty")
                Slownik.Add("3#RDM_II14#RZIS | Koszty działalności podstawowej | Pozostałe")
                Slownik.Add("3#RDM_IV1_pow#RZIS | Przychody z instrumentów finansowych przeznaczonych do obrotu | Dywidendy i inne udziały w zyskach | Od jednostek powiązanych")
                Slownik.Add("3#RDM_IV1_poz#RZIS | Przychody z instrumentów finansowych przeznaczonych do obrotu | Dywidendy i inne udziały w zyskach | Od jednostek pozostałych")
                Slownik.Add("3#RDM_IV2_pow#RZIS | Przychody z instrumentów finansowych przeznaczonych do obrotu | Odsetki | Od jednostek powiązanych")
                Slownik.Add("3#RDM_IV2_poz#RZIS | Przychody z instrumentów finansowych przeznaczonych do obrotu | Odsetki | Od jednostek pozostałych")
                Slownik.Add("3#RDM_IV3#RZIS | Przychody z instrumentów finansowych przeznaczonych do obrotu | Korekty aktualizujące wartość")
                Slownik.Add("3#RDM_IV4#RZIS | Przychody z instrumentów finansowych przeznaczonych do obrotu | Przychody ze sprzedaży / z umorzenia")
                Slownik.Add("3#RDM_IV5#RZIS | Przychody z instrumentów finansowych przeznaczonych do obrotu | Pozostałe")
                Slownik.Add("3#RDM_V1#RZIS | Koszty z tytułu instrumentów finansowych przeznaczonych do obrotu | Korekty aktualizujące wartość")
                Slownik.Add("3#RDM_V2#RZIS | Koszty z tytułu instrumentów finansowych przeznaczonych do obrotu | Koszty sprzedaży/umorzenia")
                Slownik.Add("3#RDM_V3#RZIS | Koszty z tytułu instrumentów finansowych przeznaczonych do obrotu | Pozostałe")
                Slownik.Add("3#RDM_VII1_pow#RZIS | Przychody z instrumentów finansowych utrzymywanych do terminu zapadalności | Odsetki | Od jednostek powiązanych")
                Slownik.Add("3#RDM_VII1_poz#RZIS | Przychody z instrumentów finansowych utrzymywanych do terminu zapadalności | Odsetki | Od jednostek pozostałych")
                Slownik.Add("3#RDM_VII2#RZIS | Przychody z instrumentów finansowych utrzymywanych do terminu zapadalności | Korekty aktualizujące wartość")
                Slownik.Add("3#RDM_VII3#RZIS | Przychody z instrumentów finansowych utrzymywanych do terminu zapadalności | Odpis dyskonta od dłużnych papierów wartościowych")
                Slownik.Add("3#RDM_VII4#RZIS | Przychody z instrumentów finansowych utrzymywanych do terminu zapadalności | Przychody ze sprzedaży / z umorzenia")
                Slownik.Add("3#RDM_VII5#RZIS | Przychody z instrumentów finansowych utrzymywanych do terminu zapadalności | Pozostałe")
                Slownik.Add("3#RDM_VIII1#RZIS | Koszty z tytułu instrumentów finansowych utrzymywanych do terminu zapadalności | Korekty aktualizujące wartość")
                Slownik.Add("3#RDM_VIII2#RZIS | Koszty z tytułu instrumentów finansowych utrzymywanych do terminu zapadalności | Amortyzacja premii od dłużnych papierów wartościowych")
                Slownik.Add("3#RDM_VIII3#RZIS | Koszty z tytułu instrumentów finansowych utrzymywanych do terminu zapadalności | Koszty sprzedaży/umorzenia")
                Slownik.Add("3#RDM_VIII4#RZIS | Koszty z tytułu instrumentów finansowych utrzymywanych do terminu zapadalności | Pozostałe")
                Slownik.Add("3#RDM_X1_pow#RZIS | Przychody z instrumentów finansowych dostępnych do sprzedaży | Dywidendy i inne udziały w zyskach | Od jednostek powiązanych")
                Slownik.Add("3#RDM_X1_poz#RZIS | Przychody z instrumentów finansowych dostępnych do sprzedaży | Dywidendy i inne udziały w zyskach | Od jednostek pozostałych")
                Slownik.Add("3#RDM_X2_pow#RZIS | Przychody z instrumentów finansowych dostępnych do sprzedaży | Odsetki | Od jednostek powiązanych")
                Slownik.Add("3#RDM_X2_poz#RZIS | Przychody z instrumentów finansowych dostępnych do sprzedaży | Odsetki | Od jednostek pozostałych")
                Slownik.Add("3#RDM_X3#RZIS | Przychody z instrumentów finansowych dostępnych do sprzedaży | Korekty aktualizujące wartość")
                Slownik.Add("3#RDM_X4#RZIS | Przychody z instrumentów finansowych dostępnych do sprzedaży | Przychody ze sprzedaży / z umorzenia")
                Slownik.Add("3#RDM_X5#RZIS | Przychody z instrumentów finansowych dostępnych do sprzedaży | Odpis dyskonta od dłużnych papierów wartościowych")
                Slownik.Add("3#RDM_X6#RZIS | Przychody z instrumentów finansowych dostępnych do sprzedaży | Pozostałe")
                Slownik.Add("3#RDM_XI1#RZIS | Koszty z tytułu instrumentów finansowych dostępnych do sprzedaży | Korekty aktualizujące wartość")
                Slownik.Add("3#RDM_XI2#RZIS | Koszty z tytułu instrumentów finansowych dostępnych do sprzedaży | Koszty sprzedaży/umorzenia")
                Slownik.Add("3#RDM_XI3#RZIS | Koszty z tytułu instrumentów finansowych dostępnych do sprzedaży | Amortyzacja premii od dłużnych papierów wartościowych")
                Slownik.Add("3#RDM_XI4#RZIS | Koszty z tytułu instrumentów finansowych dostępnych do sprzedaży | Pozostałe")
                Slownik.Add("3#RDM_XIII1#RZIS | Pozostałe przychody operacyjne | Przychody ze sprzedaży rzeczowych składników aktywów trwałych i wartości niematerialnych i prawnych")
                Slownik.Add("3#RDM_XIII2#RZIS | Pozostałe przychody operacyjne | Rozwiązanie rezerw")
                Slownik.Add("3#RDM_XIII3#RZIS | Pozostałe przychody operacyjne | Zmniejszenie odpisów aktualizujących należności")
                Slownik.Add("3#RDM_XIII4#RZIS | Pozostałe przychody operacyjne | Dotacje")
                Slownik.Add("3#RDM_XIII5#RZIS | Pozostałe przychody operacyjne | Pozostałe")
                Slownik.Add("3#RDM_XIV1#RZIS | Pozostałe koszty operacyjne | Koszty sprzedaży rzeczowych składników aktywów trwałych i wartości niematerialnych i prawnych")
                Slownik.Add("3#RDM_XIV2#RZIS | Pozostałe koszty operacyjne | Utworzenie rezerw")
                Slownik.Add("3#RDM_XIV3#RZIS | Pozostałe koszty operacyjne | Odpisy aktualizujące należności")
                Slownik.Add("3#RDM_XIV4#RZIS | Pozostałe koszty operacyjne | Odpisy aktualizujące wartość rzeczowych składników aktywów trwałych i wartości niematerialnych i prawnych")
                Slownik.Add("3#RDM_XIV5#RZIS | Pozostałe koszty operacyjne | Pozostałe")
                Slownik.Add("3#RDM_XVII1_pow#RZIS | Przychody finansowe | Odsetki od udzielonych pożyczek | Od jednostek powiązanych")
                Slownik.Add("3#RDM_XVII1_poz#RZIS | Przychody finansowe | Odsetki od udzielonych pożyczek | Od jednostek pozostałych")
                Slownik.Add("3#RDM_XVII2_pow#RZIS | Przychody finansowe | Odsetki od lokat i depozytów | Od jednostek powiązanych")
                Slownik.Add("3#RDM_XVII2_poz#RZIS | Przychody finansowe | Odsetki od lokat i depozytów | Od jednostek pozostałych")
                Slownik.Add("3#RDM_XVII3#RZIS | Przychody finansowe | Pozostałe odsetki")
                Slownik.Add("3#RDM_XVII4A#RZIS | Przychody finansowe | Dodatnie różnice kursowe | Zrealizowane")
                Slownik.Add("3#RDM_XVII4B#RZIS | Przychody finansowe | Dodatnie różnice kursowe | Niezrealizowane")
                Slownik.Add("3#RDM_XVII5#RZIS | Przychody finansowe | Pozostałe")
                Slownik.Add("3#RDM_XVIII1_pow#RZIS | Koszty finansowe | Odsetki od kredytów i pożyczek | Dla jednostek powiązanych")
                Slownik.Add("3#RDM_XVIII1_poz#RZIS | Koszty finansowe | Odsetki od kredytów i pożyczek | Dla jednostek pozostałych")
                Slownik.Add("3#RDM_XVIII2#RZIS | Koszty finansowe | Pozostałe odsetki")
                Slownik.Add("3#RDM_XVIII3A#RZIS | Koszty finansowe | Ujemne różnice kursowe | Zrealizowane")
                Slownik.Add("3#RDM_XVIII3B#RZIS | Koszty finansowe | Ujemne różnice kursowe | Niezrealizowane")
                Slownik.Add("3#RDM_XVIII4#RZIS | Koszty finansowe | Pozostałe")
                Slownik.Add("3#RDM_PD#RZIS | Podatek dochodowy")
                Slownik.Add("3#RDM_XXIV#RZIS | Pozostałe obowiązkowe zmniejszenia zysku (zwiększenia straty)")
                ' This is the closing INNE entry for group 3.
                Slownik.Add("3#INNE#Inne, niewskazane w słowniku")
                ' Group 4 begins here. It is the shortest balance section, with BFI codes under
                ' BILANS and RFI codes under RW as first segments.
                Slownik.Add("4#BFI_I1#BILANS | Aktywa | Środki pieniężne i ich ekwiwalenty")
                Slownik.Add("4#BFI_I2#BILANS | Aktywa | Należności")
                Slownik.Add("4#BFI_I3#BILANS | Aktywa | Transakcje reverse repo / buy-sell back")
                Slownik.Add("4#BFI_I4#BILANS | Aktywa | Składniki lokat notowane na aktywnym rynku")
                Slownik.Add("4#BFI_I5#BILANS | Aktywa | Składniki lokat nienotowane na aktywnym rynku")
                Slownik.Add("4#BFI_I7#BILANS | Aktywa | Pozostałe aktywa")
                Slownik.Add("4#BFI_II#BILANS | Zobowiązania")
                Slownik.Add("4#BFI_IV1A#BILANS | Kapitał funduszu | Kapitał wpłacony | Certyfikaty inwestycyjne nie w pełni opłacone")
                Slownik.Add("4#BFI_IV1B#BILANS | Kapitał funduszu | Kapitał wpłacony | Pozostałe")
                Slownik.Add("4#BFI_IV2#BILANS | Kapitał funduszu | Kapitał wypłacony (wielkość ujemna)")
                Slownik.Add("4#BFI_V1#BILANS | Dochody zatrzymane | Zakumulowane, nierozdysponowane przychody z lokat netto")
                Slownik.Add("4#BFI_V2#BILANS | Dochody zatrzymane | Zakumulowany, nierozdysponowany zrealizowany zysk (strata) ze zbycia lokat")
                Slownik.Add("4#BFI_VI#BILANS | Wzrost (spadek) wartości lokat w odniesieniu do ceny nabycia")
                Slownik.Add("4#RFI_I1#RW | Przychody z lokat | Dywidendy i inne udziały w zyskach")
                Slownik.Add("4#RFI_I2#RW | Przychody z lokat | Przychody odsetkowe")
                Slownik.Add("4#RFI_I3#RW | Przychody z lokat | Przychody związane z posiadaniem nieruchomości")
                Slownik.Add("4#RFI_I4#RW | Przychody z lokat | Dodatnie różnice kursowe")
                Slownik.Add("4#RFI_I5#RW | Przychody z lokat | Pozostałe")
                Slownik.Add("4#RFI_II1A#RW | Koszty funduszu | Wynagrodzenie dla towarzystwa | Stała część wynagrodzenia")
                Slownik.Add("4#RFI_II1B#RW | Koszty funduszu | Wynagrodzenie dla towarzystwa | Zmienna część wynagrodzenia")
                Slownik.Add("4#RFI_II2#RW | Koszty funduszu | Wynagrodzenia dla podmiotów prowadzących dystrybucję")
                Slownik.Add("4#RFI_II3#RW | Koszty funduszu | Opłaty dla depozytariusza")
                Slownik.Add("4#RFI_II4#RW | Koszty funduszu | Opłaty związane z prowadzeniem rejestru aktywów funduszu")
                Slownik.Add("4#RFI_II5#RW | Koszty funduszu | Opłaty za zezwolenia oraz opłaty rejestracyjne")
                Slownik.Add("4#RFI_II6#RW | Koszty funduszu | Usługi w zakresie rachunkowości")
                Slownik.Add("4#RFI_II7#RW | Koszty funduszu | Usługi w zakresie zarządzania aktywami funduszu")
                Slownik.Add("4#RFI_II8#RW | Koszty funduszu | Usługi prawne")
                Slownik.Add("4#RFI_II9#RW | Koszty funduszu | Usługi wydawnicze, w tym poligraficzne")
                Slownik.Add("4#RFI_II10#RW | Koszty funduszu | Koszty odsetkowe")
                Slownik.Add("4#RFI_II11#RW | Koszty funduszu | Koszty związane z posiadaniem nieruchomości")
                Slownik.Add("4#RFI_II12#RW | Koszty funduszu | Ujemne różnice kursowe")
                Slownik.Add("4#RFI_II13#RW | Koszty funduszu | Pozostałe")
                Slownik.Add("4#RFI_III#RW | Koszty pokrywane przez towarzystwo")
                Slownik.Add("4#RFI_VI1A#RW | Zrealizowany i niezrealizowany zysk (strata) | Przychody ze zbycia lokat")
                Slownik.Add("4#RFI_VI1B#RW | Zrealizowany i niezrealizowany zysk (strata) | Koszty zbycia lokat")
                Slownik.Add("4#RFI_VI2A#RW | Zrealizowany i niezrealizowany zysk (strata) | Wzrost (spadek) niezrealizowanego zysku (straty) z wyceny lokat | Z tytułu różnic kursowych")
                Slownik.Add("4#RFI_VI2B#RW | Zrealizowany i niezrealizowany zysk (strata) | Wzrost (spadek) niezrealizowanego zysku (straty) z wyceny lokat | Pozostałe")
                Slownik.Add("4#RFI_PD#RW | Podatek dochodowy")
                ' This is the closing INNE entry for group 4.
                Slownik.Add("4#INNE#Inne, niewskazane w słowniku")
                ' Group 5 begins here, with B6A, B6P and R6 codes. Besides the _W, _A and _U
                ' suffixes it adds _OCE for deviations from book prices, _uia, _ipw, _up and _inne
                ' for kinds of financial assets, and _PRYW and _PUBL for private and public
                ' sources.
                Slownik.Add("5#B6AAI1_W#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne")
                Slownik.Add("5#B6AAI1_A#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Odpisy aktualizujące wartości niematerialne i prawne")
                Slownik.Add("5#B6AAI1_U#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Umorzenie wartości niematerialnych i prawnych")
                Slownik.Add("5#B6AAII1a_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Grunty (w tym prawo użytkowania wieczystego gruntu)")
                Slownik.Add("5#B6AAII1a_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Grunty (w tym prawo użytkowania wieczystego gruntu) | Odpisy aktualizujące wartość gruntów (w tym prawa użytkowania wieczystego gruntu)")
                Slownik.Add("5#B6AAII1b_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Budynki, lokale i obiekty inżynierii lądowej i wodnej")
                Slownik.Add("5#B6AAII1b_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Budynki, lokale i obiekty inżynierii lądowej i wodnej | Odpisy aktualizujące wartość budynków, lokali i obiektów inżynierii lądowej i wodnej")
                Slownik.Add("5#B6AAII1b_U#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Budynki, lokale i obiekty inżynierii lądowej i wodnej | Umorzenie budynków, lokali i obiektów inżynierii lądowej i wodnej")
                Slownik.Add("5#B6AAII1c_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Urządzenia techniczne i maszyny")
                Slownik.Add("5#B6AAII1c_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Urządzenia techniczne i maszyny | Odpisy aktualizujące wartość urządzeń technicznych i maszyn")
                Slownik.Add("5#B6AAII1c_U#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Urządzenia techniczne i maszyny | Umorzenie urządzeń technicznych i maszyn")
                Slownik.Add("5#B6AAII1d_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Środki transportu")
                Slownik.Add("5#B6AAII1d_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Środki transportu | Odpisy aktualizujące wartość środków transportu")
                Slownik.Add("5#B6AAII1d_U#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Środki transportu | Umorzenie środków transportu")
                Slownik.Add("5#B6AAII1e_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Inne środki trwałe")
                Slownik.Add("5#B6AAII1e_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Inne środki trwałe | Odpisy aktualizujące wartość innych środków trwałych")
                Slownik.Add("5#B6AAII1e_U#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Inne środki trwałe | Umorzenie innych środków trwałych")
                Slownik.Add("5#B6AAII2_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe w budowie")
                Slownik.Add("5#B6AAII2_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe w budowie | Odpisy aktualizujące wartość środków trwałych w budowie")
                Slownik.Add("5#B6AAII3_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Zaliczki na środki trwałe w budowie")
                Slownik.Add("5#B6AAII3_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Zaliczki na środki trwałe w budowie | Odpisy aktualizujące zaliczki na środki trwałe w budowie")
                Slownik.Add("5#B6AAIII_W#AKTYWA | Aktywa trwałe | Należności długoterminowe")
                Slownik.Add("5#B6AAIII_A#AKTYWA | Aktywa trwałe | Należności długoterminowe | Odpisy aktualizujące wartość należności długoterminowych")
                Slownik.Add("5#B6AAIV1_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Inwestycje w nieruchomości")
                Slownik.Add("5#B6AAIV1_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Inwestycje w nieruchomości | Odpisy aktualizujące wartość inwestycji w nieruchomości")
                Slownik.Add("5#B6AAIV1_U#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Inwestycje w nieruchomości | Umorzenie inwestycji w nieruchomości")
                Slownik.Add("5#B6AAIV2_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Wartości niematerialne i prawne")
                Slownik.Add("5#B6AAIV2_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Wartości niematerialne i prawne | Odpisy aktualizujące wartość inwestycji w wartości niematerialne i prawne")
                Slownik.Add("5#B6AAIV2_U#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Wartości niematerialne i prawne | Umorzenie wartości inwestycji w wartości niematerialne i prawne")
                Slownik.Add("5#B6AAIV3_uia_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | Udziały lub akcje")
                Slownik.Add("5#B6AAIV3_uia_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | Udziały lub akcje | Odpisy aktualizujące wartość udziałów lub akcji")
                Slownik.Add("5#B6AAIV3_ipw_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | Inne papiery wartościowe")
                Slownik.Add("5#B6AAIV3_ipw_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | Inne papiery wartościowe | Odpisy aktualizujące wartość innych papierów wartościowych")
                Slownik.Add("5#B6AAIV3_up_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | Udzielone pożyczki")
                Slownik.Add("5#B6AAIV3_up_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | Udzielone pożyczki | Odpisy aktualizujące wartość udzielonych pożyczek")
                Slownik.Add("5#B6AAIV3_inne_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | Inne długoterminowe aktywa finansowe")
                Slownik.Add("5#B6AAIV3_inne_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | Inne długoterminowe aktywa finansowe | Odpisy aktualizujące wartość innych długoterminowych aktywów finansowych")
                Slownik.Add("5#B6AAIV4_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Inne inwestycje długoterminowe")
                Slownik.Add("5#B6AAIV4_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Inne inwestycje długoterminowe | Odpisy aktualizujące wartość innych inwestycji długoterminowych")
                Slownik.Add("5#B6AAV_W#AKTYWA | Aktywa trwałe | Długoterminowe rozliczenia międzyokresowe")
                Slownik.Add("5#B6AAV_A#AKTYWA | Aktywa trwałe | Długoterminowe rozliczenia międzyokresowe | Odpisy aktualizujące wartość innych rozliczeń międzyokresowych")
                Slownik.Add("5#B6ABI1_W#AKTYWA | Aktywa obrotowe | Zapasy | Materiały")
                Slownik.Add("5#B6ABI1_OCE#AKTYWA | Aktywa obrotowe | Zapasy | Materiały | Odchylenia od cen ewidencyjnych materiałów")
                Slownik.Add("5#B6ABI1_A#AKTYWA | Aktywa obrotowe | Zapasy | Materiały | Odpisy aktualizujące wartość materiałów")
                Slownik.Add("5#B6ABI2_W#AKTYWA | Aktywa obrotowe | Zapasy | Pozostałe")
                Slownik.Add("5#B6ABI2_OCE#AKTYWA | Aktywa obrotowe | Zapasy | Pozostałe | Odchylenia od cen ewidencyjnych pozostałych zapasów")
                ' This code does not follow the B6ABI2_ stem of the two entries before it,
                ' although its description continues the same "Pozostałe" path. Codes are stored
                ' exactly as written, so any lookup must use this spelling.
                Slownik.Add("5#B6ABI_A#AKTYWA | Aktywa obrotowe | Zapasy | Pozostałe | Odpisy aktualizujące wartość pozostałych zapasów")
                Slownik.Add("5#B6ABI3_W#AKTYWA | Aktywa obrotowe | Zapasy | Zaliczki na dostawy i usługi")
                Slownik.Add("5#B6ABI3_A#AKTYWA | Aktywa obrotowe | Zapasy | Zaliczki na dostawy i usługi | Odpisy aktualizujące zaliczki na dostawy i usługi")
                Slownik.Add("5#B6ABII_W#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe")
                Slownik.Add("5#B6ABII_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Odpisy aktualizujące wartość należności krótkoterminowych")
                Slownik.Add("5#B6ABIII_uia_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Udziały lub akcje")
                Slownik.Add("5#B6ABIII_uia_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Udziały lub akcje | Odpisy aktualizujące wartość udziałów lub akcji")
                Slownik.Add("5#B6ABIII_ipw_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Inne papiery wartościowe")
                Slownik.Add("5#B6ABIII_ipw_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Inne papiery wartościowe | Odpisy aktualizujące wartość innych papierów wartościowych")
                Slownik.Add("5#B6ABIII_up_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Udzielone pożyczki")
                Slownik.Add("5#B6ABIII_up_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Udzielone pożyczki | Odpisy aktualizujące wartość udzielonych pożyczek")
                Slownik.Add("5#B6ABIII_inne_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Inne krótkoterminowe aktywa finansowe")
                Slownik.Add("5#B6ABIII_inne_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Inne krótkoterminowe aktywa finansowe | Odpisy aktualizujące wartość innych krótkoterminowych aktywów finansowych")
                Slownik.Add("5#B6ABIV_W#AKTYWA | Aktywa obrotowe | Krótkoterminowe rozliczenia międzyokresowe")
                Slownik.Add("5#B6ABIV_A#AKTYWA | Aktywa obrotowe | Krótkoterminowe rozliczenia międzyokresowe | Odpisy aktualizujące wartość krótkoterminowych rozliczeń międzyokresowych")
                Slownik.Add("5#B6AC#AKTYWA | Należne wpłaty na fundusz statutowy")
                Slownik.Add("5#B6PAI#PASYWA | Fundusz własny | Fundusz statutowy")
                Slownik.Add("5#B6PAII#PASYWA | Fundusz własny | Pozostałe fundusze")
                Slownik.Add("5#B6PAIII#PASYWA | Fundusz własny | Zysk (strata) z lat ubiegłych")
                Slownik.Add("5#B6PAIV#PASYWA | Fundusz własny | Zysk (strata) netto")
                Slownik.Add("5#B6PBI#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rezerwy na zobowiązania")
                Slownik.Add("5#B6PBII#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania długoterminowe")
                Slownik.Add("5#B6PBIII#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe")
                Slownik.Add("5#B6PBIV#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rozliczenia międzyokresowe")
                ' Codes can end in lower-case words such as _darowizny, _dotacje or _poddoch.
                ' Znacznik is stored with its case preserved, and whether later comparisons match
                ' it depends on the column collation, not on this code.
                Slownik.Add("5#R6AI_darowizny_PRYW#WYNIKOWE | Przychody z działalności statutowej | Przychody z nieodpłatnej działalności pożytku publicznego | Darowizny | Ze źródeł prywatnych")
                Slownik.Add("5#R6AI_darowizny_PUBL#WYNIKOWE | Przychody z działalności statutowej | Przychody z nieodpłatnej działalności pożytku publicznego | Darowizny | Ze źródeł publicznych")
                Slownik.Add("5#R6AI_dotacje#WYNIKOWE | Przychody z działalności statutowej | Przychody z nieodpłatnej działalności pożytku publicznego | Dotacje")
                Slownik.Add("5#R6AI_subwencje#WYNIKOWE | Przychody z działalności statutowej | Przychody z nieodpłatnej działalności pożytku publicznego | Subwencje")
                Slownik.Add("5#R6AI_ofiarnosc#WYNIKOWE | Przychody z działalności statutowej | Przychody z nieodpłatnej działalności pożytku publicznego | Przychody pochodzące z ofiarności publicznej")
                Slownik.Add("5#R6AI_poddoch#WYNIKOWE | Przychody z działalności statutowej | Przychody z nieodpłatnej działalności pożytku publicznego | Przychody z tytułu % podatku dochodowego od osób fizycznych")
                Slownik.Add("5#R6AI_SZ#WYNIKOWE | Przychody z działalności statutowej | Przychody z nieodpłatnej działalności pożytku publicznego | Spadki, zapisy")
                Slownik.Add("5#R6AI_inne_PRYW#WYNIKOWE | Przychody z działalności statutowej | Przychody z nieodpłatnej działalności pożytku publicznego | Pozostałe | Ze źródeł prywatnych")
                Slownik.Add("5#R6AI_inne_PUBL#WYNIKOWE | Przychody z działalności statutowej | Przychody z nieodpłatnej działalności pożytku publicznego | Pozostałe | Ze źródeł publicznych")
                Slownik.Add("5#R6AII_sprzedaz#WYNIKOWE | Przychody z działalności statutowej | Przychody z odpłatnej działalności pożytku publicznego | Przychody netto ze sprzedaży produktów, towarów i materiałów")
                Slownik.Add("5#R6AII_inne#WYNIKOWE | Przychody z działalności statutowej | Przychody z odpłatnej działalności pożytku publicznego | Pozostałe")
                Slownik.Add("5#R6AIII_skladki#WYNIKOWE | Przychody z działalności statutowej | Przychody z pozostałej działalności statutowej | Składki członkowskie")
                Slownik.Add("5#R6AIII_inne#WYNIKOWE | Przychody z działalności statutowej | Przychody z pozostałej działalności statutowej | Pozostałe")
                Slownik.Add("5#R6BI_poddoch#WYNIKOWE | Koszty działalności statutowej | Koszty nieodpłatnej działalności pożytku publicznego")
                Slownik.Add("5#R6BII_poddoch#WYNIKOWE | Koszty działalności statutowej | Koszty odpłatnej działalności pożytku publicznego")
                Slownik.Add("5#R6BIII#WYNIKOWE | Koszty działalności statutowej | Koszty pozostałej działalności statutowej")
                Slownik.Add("5#R6DI#WYNIKOWE | Przychody z działalności gospodarczej | Przychody netto ze sprzedaży produktów, towarów i materiałów")
                Slownik.Add("5#R6EI#WYNIKOWE | Koszty działalności gospodarczej | Koszt sprzedanych produktów, towarów i materiałów")
                Slownik.Add("5#R6G#WYNIKOWE | Koszty ogólnego zarządu")
                Slownik.Add("5#R6I#WYNIKOWE | Pozostałe przychody operacyjne | Przychody z tytułu rozchodu niefinansowych aktywów trwałych")
                Slownik.Add("5#R6II#WYNIKOWE | Pozostałe przychody operacyjne | Dotacje")
                Slownik.Add("5#R6III#WYNIKOWE | Pozostałe przychody operacyjne | Aktualizacja wartości aktywów niefinansowych")
                Slownik.Add("5#R6IV#WYNIKOWE | Pozostałe przychody operacyjne | Inne przychody operacyjne")
                Slownik.Add("5#R6JI#WYNIKOWE | Pozostałe koszty operacyjne | Koszty z tytułu rozchodu niefinansowych aktywów trwałych")
                Slownik.Add("5#R6JII#WYNIKOWE | Pozostałe koszty operacyjne | Aktualizacja wartości aktywów niefinansowych")
                Slownik.Add("5#R6JIII#WYNIKOWE | Pozostałe koszty operacyjne | Inne koszty operacyjne")
                Slownik.Add("5#R6KI#WYNIKOWE | Przychody finansowe | Dywidendy i udziały w zyskach")
                Slownik.Add("5#R6KII#WYNIKOWE | Przychody finansowe | Odsetki")
                Slownik.Add("5#R6KIII#WYNIKOWE | Przychody finansowe | Przychód z tytułu rozchodu aktywów finansowych")
                Slownik.Add("5#R6KIV#WYNIKOWE | Przychody finansowe | Aktualizacja wartości aktywów finansowych")
                Slownik.Add("5#R6KVI_RK#WYNIKOWE | Przychody finansowe | Inne | Przychody z tytułu dodatnich różnic kursowych")
                Slownik.Add("5#R6KVI_POZ#WYNIKOWE | Przychody finansowe | Inne | Pozostałe")
                Slownik.Add("5#R6LI#WYNIKOWE | Koszty finansowe | Odsetki")
                Slownik.Add("5#R6LII#WYNIKOWE | Koszty finansowe | Koszty z tytułu rozchodu aktywów finansowych")
                Slownik.Add("5#R6LIII#WYNIKOWE | Koszty finansowe | Aktualizacja wartości inwestycji")
                Slownik.Add("5#R6LV_RK#WYNIKOWE | Koszty finansowe | Inne | Koszty z tytułu ujemnych różnic kursowych")
                Slownik.Add("5#R6LV_POZ#WYNIKOWE | Koszty finansowe | Inne | Pozostałe")
                Slownik.Add("5#R6N#WYNIKOWE | Podatek dochodowy")
                ' This is the closing INNE entry for group 5.
                Slownik.Add("5#INNE#Inne, niewskazane w słowniku")
                ' Group 6 begins here, with BSA, BSP and RS codes. Its income section again uses
                ' RZIS as the first segment.
                Slownik.Add("6#BSA_I1#AKTYWA | Aktywa pieniężne | Środki pieniężne w kasie")
                Slownik.Add("6#BSA_I2#AKTYWA | Aktywa pieniężne | Środki na rachunkach")
                Slownik.Add("6#BSA_II1A#AKTYWA | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym aktywa finansowe przeznaczone do obrotu | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy | Instrumenty kapitałowe")
                Slownik.Add("6#BSA_II1B#AKTYWA | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym aktywa finansowe przeznaczone do obrotu | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy | Dłużne papiery wartościowe")
                Slownik.Add("6#BSA_II1C#AKTYWA | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym aktywa finansowe przeznaczone do obrotu | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy | Pozostałe")
                Slownik.Add("6#BSA_II2A#AKTYWA | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym aktywa finansowe przeznaczone do obrotu | Aktywa finansowe przeznaczone do obrotu | Instrumenty kapitałowe")
                Slownik.Add("6#BSA_II2B#AKTYWA | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym aktywa finansowe przeznaczone do obrotu | Aktywa finansowe przeznaczone do obrotu | Dłużne papiery wartościowe")
                Slownik.Add("6#BSA_II2C#AKTYWA | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym aktywa finansowe przeznaczone do obrotu | Aktywa finansowe przeznaczone do obrotu | Pozostałe")
                Slownik.Add("6#BSA_III1#AKTYWA | Aktywa finansowe dostępne do sprzedaży | Instrumenty kapitałowe")
                Slownik.Add("6#BSA_III2#AKTYWA | Aktywa finansowe dostępne do sprzedaży | Dłużne papiery wartościowe")
                Slownik.Add("6#BSA_III3#AKTYWA | Aktywa finansowe dostępne do sprzedaży | Pozostałe")
                Slownik.Add("6#BSA_IV1#AKTYWA | Kredyty i pożyczki oraz inne należności | Kredyty i pożyczki")
                Slownik.Add("6#BSA_IV2#AKTYWA | Kredyty i pożyczki oraz inne należności | Dłużne papiery wartościowe")
                Slownik.Add("6#BSA_IV3#AKTYWA | Kredyty i pożyczki oraz inne należności | Pozostałe")
                Slownik.Add("6#BSA_V1#AKTYWA | Aktywa finansowe utrzymywane do terminu wymagalności | Dłużne papiery wartościowe")
                Slownik.Add("6#BSA_V2#AKTYWA | Aktywa finansowe utrzymywane do terminu wymagalności | Pozostałe")
                Slownik.Add("6#BSA_VI#AKTYWA | Rzeczowe aktywa trwałe")
                Slownik.Add("6#BSA_VII#AKTYWA | Wartości niematerialne i prawne")
                Slownik.Add("6#BSA_VIII1#AKTYWA | Rozliczenia międzyokresowe | Aktywa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("6#BSA_VIII2#AKTYWA | Rozliczenia międzyokresowe | Pozostałe rozliczenia międzyokresowe")
                Slownik.Add("6#BSA_IX1#AKTYWA | Inne aktywa | Wkłady na fundusz stabilizacyjny")
                Slownik.Add("6#BSA_IX2#AKTYWA | Inne aktywa | Pozostałe")
                Slownik.Add("6#BSP_I1A#PASYWA | Zobowiązania finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym zobowiązania finansowe przeznaczone do obrotu | Zobowiązania finansowe wyceniane w wartości godziwej przez wynik finansowy | Oszczędności")
                Slownik.Add("6#BSP_I1B#PASYWA | Zobowiązania finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym zobowiązania finansowe przeznaczone do obrotu | Zobowiązania finansowe wyceniane w wartości godziwej przez wynik finansowy | Zobowiązania finansowe z tytułu własnej emisji")
                Slownik.Add("6#BSP_I1C#PASYWA | Zobowiązania finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym zobowiązania finansowe przeznaczone do obrotu | Zobowiązania finansowe wyceniane w wartości godziwej przez wynik finansowy | Pozostałe zobowiązania")
                Slownik.Add("6#BSP_I2A#PASYWA | Zobowiązania finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym zobowiązania finansowe przeznaczone do obrotu | Zobowiązania finansowe przeznaczone do obrotu | Oszczędności")
                Slownik.Add("6#BSP_I2B#PASYWA | Zobowiązania finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym zobowiązania finansowe przeznaczone do obrotu | Zobowiązania finansowe przeznaczone do obrotu | Zobowiązania finansowe z tytułu własnej emisji")
                Slownik.Add("6#BSP_I2C#PASYWA | Zobowiązania finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym zobowiązania finansowe przeznaczone do obrotu | Zobowiązania finansowe przeznaczone do obrotu | Pozostałe zobowiązania")
                Slownik.Add("6#BSP_II1#PASYWA | Zobowiązania finansowe wyceniane według skorygowanej ceny nabycia | Oszczędności")
                Slownik.Add("6#BSP_II2#PASYWA | Zobowiązania finansowe wyceniane według skorygowanej ceny nabycia | Zobowiązania finansowe z tytułu własnej emisji")
                Slownik.Add("6#BSP_II3#PASYWA | Zobowiązania finansowe wyceniane według skorygowanej ceny nabycia | Pozostałe zobowiązania")
                Slownik.Add("6#BSP_III1#PASYWA | Rezerwy | Rezerwa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("6#BSP_III2#PASYWA | Rezerwy | Inne rezerwy")
                Slownik.Add("6#BSP_IV#PASYWA | Zobowiązania z tytułu podatków")
                Slownik.Add("6#BSP_V#PASYWA | Rozliczenia międzyokresowe")
                Slownik.Add("6#BSP_VI#PASYWA | Fundusze specjalne i inne zobowiązania")
                Slownik.Add("6#BSP_VII#PASYWA | Zobowiązania i rezerwy na zobowiązania łącznie")
                Slownik.Add("6#BSP_VIII#PASYWA | Fundusz udziałowy")
                Slownik.Add("6#BSP_IX#PASYWA | Fundusz zasobowy")
                Slownik.Add("6#BSP_X1#PASYWA | Fundusz z aktualizacji wyceny | Rzeczowy majątek stały")
                Slownik.Add("6#BSP_X2#PASYWA | Fundusz z aktualizacji wyceny | Aktywa finansowe dostępne do sprzedaży")
                Slownik.Add("6#BSP_X3#PASYWA | Fundusz z aktualizacji wyceny | Pozostałe")
                Slownik.Add("6#BSP_XI#PASYWA | Zysk (strata) z lat ubiegłych")
                Slownik.Add("6#BSP_XII#PASYWA | Zysk (strata) netto")
                Slownik.Add("6#RS_I1#RZIS | Przychody z tytułu odsetek | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym aktywa finansowe przeznaczone do obrotu")
                Slownik.Add("6#RS_I2#RZIS | Przychody z tytułu odsetek | Aktywa finansowe dostępne do sprzedaży")
                Slownik.Add("6#RS_I3#RZIS | Przychody z tytułu odsetek | Aktywa finansowe utrzymywane do terminu wymagalności")
                Slownik.Add("6#RS_I4#RZIS | Przychody z tytułu odsetek | Kredyty i pożyczki oraz inne należności")
                Slownik.Add("6#RS_I5#RZIS | Przychody z tytułu odsetek | Inne aktywa")
                Slownik.Add("6#RS_II1#RZIS | Koszty z tytułu odsetek | Aktywa finansowe wyceniane w wartości godziwej przez wynik finansowy, w tym aktywa finansowe przeznaczone do obrotu")
                Slownik.Add("6#RS_II2#RZIS | Koszty z tytułu odsetek | Zobowiązania finansowe wyceniane metodą skorygowanej ceny nabycia")
                Slownik.Add("6#RS_II3#RZIS | Koszty z tytułu odsetek | Pozostałe zobowiązania")
                Slownik.Add("6#RS_IV#RZIS | Przychody z tytułu dywidend")
                Slownik.Add("6#RS_V#RZIS | Przychody z tytułu prowizji")
                Slownik.Add("6#RS_VI#RZIS | Koszty z tytułu prowizji")
                Slownik.Add("6#RS_VIII1#RZIS | Zrealizowany wynik z aktywów finansowych i zobowiązań finansowych innych niż wyceniane w wartości godziwej przez wynik finansowy oraz innych niż przeznaczone do obrotu – netto | Aktywa finansowe dostępne do sprzedaży")
                Slownik.Add("6#RS_VIII2#RZIS | Zrealizowany wynik z aktywów finansowych i zobowiązań finansowych innych niż wyceniane w wartości godziwej przez wynik finansowy oraz innych niż przeznaczone do obrotu – netto | Aktywa finansowe utrzymywane do terminu wymagalności")
                Slownik.Add("6#RS_VIII3#RZIS | Zrealizowany wynik z aktywów finansowych i zobowiązań finansowych innych niż wyceniane w wartości godziwej przez wynik finansowy oraz innych niż przeznaczone do obrotu – netto | Kredyty i pożyczki oraz inne należności")
                Slownik.Add("6#RS_VIII4#RZIS | Zrealizowany wynik z aktywów finansowych i zobowiązań finansowych innych niż wyceniane w wartości godziwej przez wynik finansowy oraz innych niż przeznaczone do obrotu – netto | Zobowiązania finansowe wyceniane metodą skorygowanej ceny nabycia")
                Slownik.Add("6#RS_VIII5#RZIS | Zrealizowany wynik z aktywów finansowych i zobowiązań finansowych innych niż wyceniane w wartości godziwej przez wynik finansowy oraz innych niż przeznaczone do obrotu – netto | Pozostałe zrealizowane zyski (straty)")
                Slownik.Add("6#RS_IX1#RZIS | Wynik z tytułu aktywów finansowych i zobowiązań finansowych wycenianych w wartości godziwej przez wynik finansowy, w tym przeznaczonych do obrotu | Przychody z tytułu aktywów finansowych i zobowiązań finansowych wycenianych w wartości godziwej przez wynik finansowy, w tym przeznaczonych do obrotu")
                Slownik.Add("6#RS_IX2#RZIS | Wynik z tytułu aktywów finansowych i zobowiązań finansowych wycenianych w wartości godziwej przez wynik finansowy, w tym przeznaczonych do obrotu | Koszty z tytułu aktywów finansowych i zobowiązań finansowych wycenianych w wartości godziwej przez wynik finansowy, w tym przeznaczonych do obrotu")
                Slownik.Add("6#RS_X1#RZIS | Wynik z tytułu różnic kursowych | Przychody z tytułu różnic kursowych")
                Slownik.Add("6#RS_X2#RZIS | Wynik z tytułu różnic kursowych | Koszty z tytułu różnic kursowych")
                Slownik.Add("6#RS_XII1#RZIS | Pozostałe przychody operacyjne | Rozwiązane odpisy aktualizujące z tytułu utraty wartości aktywów niefinansowych")
                Slownik.Add("6#RS_XII2#RZIS | Pozostałe przychody operacyjne | Pozostałe")
                Slownik.Add("6#RS_XIII1#RZIS | Pozostałe koszty operacyjne | Odpisy aktualizujące z tytułu utraty wartości aktywów niefinansowych")
                Slownik.Add("6#RS_XIII2#RZIS | Pozostałe koszty operacyjne | Pozostałe")
                Slownik.Add("6#RS_XIV1#RZIS | Koszty działania kasy | Amortyzacja")
                Slownik.Add("6#RS_XIV2#RZIS | Koszty działania kasy | Zużycie materiałów i energii")
                Slownik.Add("6#RS_XIV3#RZIS | Koszty działania kasy | Usługi obce")
                Slownik.Add("6#RS_XIV4#RZIS | Koszty działania kasy | Bieżące wpłaty na fundusz stabilizacyjny")
                Slownik.Add("6#RS_XIV5#RZIS | Koszty działania kasy | Podatki i opłaty")
                Slownik.Add("6#RS_XIV6#RZIS | Koszty działania kasy | Wynagrodzenia oraz ubezpieczenia społeczne i inne świadczenia")
                Slownik.Add("6#RS_XIV7#RZIS | Koszty działania kasy | Pozostałe koszty rodzajowe")
                Slownik.Add("6#RS_XV1#RZIS | Rezerwy i rozwiązane rezerwy – netto | Na zobowiązania pozabilansowe finansowe")
                Slownik.Add("6#RS_XV2#RZIS | Rezerwy i rozwiązane rezerwy – netto | Pozostałe rezerwy")
                Slownik.Add("6#RS_XVI1#RZIS | Odpisy aktualizujące z tytułu utraty wartości i rozwiązane odpisy aktualizujące z tytułu utraty wartości aktywów finansowych – netto | Aktywa finansowe dostępne do sprzedaży")
                Slownik.Add("6#RS_XVI2#RZIS | Odpisy aktualizujące z tytułu utraty wartości i rozwiązane odpisy aktualizujące z tytułu utraty wartości aktywów finansowych – netto | Aktywa finansowe utrzymywane do terminu wymagalności")
                Slownik.Add("6#RS_XVI3#RZIS | Odpisy aktualizujące z tytułu utraty wartości i rozwiązane odpisy aktualizujące z tytułu utraty wartości aktywów finansowych – netto | Kredyty i pożyczki oraz inne należności")
                Slownik.Add("6#RS_XVIII1#RZIS | Wynik operacji nadzwyczajnych | Zyski nadzwyczajne")
                Slownik.Add("6#RS_XVIII2#RZIS | Wynik operacji nadzwyczajnych | Straty nadzwyczajne")
                Slownik.Add("6#RS_XX_PD#RZIS | Podatek dochodowy")
                Slownik.Add("6#RS_XXI#RZIS | Pozostałe obowiązkowe zmniejszenie zysku (zmniejszenie straty)")
                ' This is the closing INNE entry for group 6.
                Slownik.Add("6#INNE#Inne, niewskazane w słowniku")
                ' Group 7 begins here. It is the largest group, with BAA, BAB, BAC, BAD and BP
                ' codes for the balance sheet. Upper-case segments after an underscore, such as
                ' _ULA, _IPW, _UP and _IDAF, split long-term financial assets into kinds, each
                ' with its own _W and _A pair.
                Slownik.Add("7#BAAI1_W#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Koszty zakończonych prac rozwojowych")
                Slownik.Add("7#BAAI1_A#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Koszty zakończonych prac rozwojowych | Odpisy aktualizujące wartość kosztów zakończonych prac rozwojowych")
                Slownik.Add("7#BAAI1_U#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Koszty zakończonych prac rozwojowych | Umorzenie zakończonych prac rozwojowych")
                Slownik.Add("7#BAAI2_W#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Wartość firmy")
                Slownik.Add("7#BAAI2_A#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Wartość firmy | Odpisy aktualizujące wartość firmy")
                Slownik.Add("7#BAAI2_U#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Wartość firmy | Umorzenie wartości firmy")
                Slownik.Add("7#BAAI3_W#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne")
                Slownik.Add("7#BAAI3_A#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne | Odpisy aktualizujące inne wartości niematerialne i prawne")
                Slownik.Add("7#BAAI3_U#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Inne wartości niematerialne i prawne | Umorzenie innych wartości niematerialnych i prawnych")
                Slownik.Add("7#BAAI4_W#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Zaliczki na wartości niematerialne i prawne")
                Slownik.Add("7#BAAI4_A#AKTYWA | Aktywa trwałe | Wartości niematerialne i prawne | Zaliczki na wartości niematerialne i prawne | Odpisy aktualizujące zaliczki na wartości niematerialne i prawne")
                Slownik.Add("7#BAAII1a_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Grunty (w tym prawo użytkowania wieczystego gruntu)")
                Slownik.Add("7#BAAII1a_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Grunty (w tym prawo użytkowania wieczystego gruntu) | Odpisy aktualizujące wartość gruntów (w tym prawa użytkowania wieczystego gruntu)")
                Slownik.Add("7#BAAII1a_U#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Grunty (w tym prawo użytkowania wieczystego gruntu) | Umorzenie gruntów (w tym prawa użytkowania wieczystego gruntu)")
                Slownik.Add("7#BAAII1b_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Budynki, lokale i obiekty inżynierii lądowej i wodnej")
                Slownik.Add("7#BAAII1b_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Budynki, lokale i obiekty inżynierii lądowej i wodnej | Odpisy aktualizujące wartość budynków, lokali i obiektów inżynierii lądowej i wodnej")
                Slownik.Add("7#BAAII1b_U#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Budynki, lokale i obiekty inżynierii lądowej i wodnej | Umorzenie budynków, lokali i obiektów inżynierii lądowej i wodnej")
                Slownik.Add("7#BAAII1c_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Urządzenia techniczne i maszyny")
                Slownik.Add("7#BAAII1c_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Urządzenia techniczne i maszyny | Odpisy aktualizujące wartość urządzeń technicznych i maszyn")
                Slownik.Add("7#BAAII1c_U#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Urządzenia techniczne i maszyny | Umorzenie urządzeń technicznych i maszyn")
                Slownik.Add("7#BAAII1d_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Środki transportu")
                Slownik.Add("7#BAAII1d_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Środki transportu | Odpisy aktualizujące wartość środków transportu")
                Slownik.Add("7#BAAII1d_U#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Środki transportu | Umorzenie środków transportu")
                Slownik.Add("7#BAAII1e_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Inne środki trwałe")
                Slownik.Add("7#BAAII1e_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Inne środki trwałe | Odpisy aktualizujące wartość innych środków trwałych")
                Slownik.Add("7#BAAII1e_U#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe | Inne środki trwałe | Umorzenie innych środków trwałych")
                Slownik.Add("7#BAAII2_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe w budowie")
                Slownik.Add("7#BAAII2_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Środki trwałe w budowie | Odpisy aktualizujące wartość środków trwałych w budowie")
                Slownik.Add("7#BAAII3_W#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Zaliczki na środki trwałe w budowie")
                Slownik.Add("7#BAAII3_A#AKTYWA | Aktywa trwałe | Rzeczowe aktywa trwałe | Zaliczki na środki trwałe w budowie | Odpisy aktualizujące wartość zaliczek na środki trwałe w budowie")
                Slownik.Add("7#BAAIII1_W#AKTYWA | Aktywa trwałe | Należności długoterminowe | Od jednostek powiązanych")
                Slownik.Add("7#BAAIII1_A#AKTYWA | Aktywa trwałe | Należności długoterminowe | Od jednostek powiązanych | Odpisy aktualizujące wartość należności od jednostek powiązanych")
                Slownik.Add("7#BAAIII2_W#AKTYWA | Aktywa trwałe | Należności długoterminowe | Od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#BAAIII2_A#AKTYWA | Aktywa trwałe | Należności długoterminowe | Od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Odpisy aktualizujące wartość należności od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#BAAIII3_W#AKTYWA | Aktywa trwałe | Należności długoterminowe | Od pozostałych jednostek")
                Slownik.Add("7#BAAIII3_A#AKTYWA | Aktywa trwałe | Należności długoterminowe | Od pozostałych jednostek | Odpisy aktualizujące wartość należności od pozostałych jednostek")
                Slownik.Add("7#BAAIV1_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Nieruchomości")
                Slownik.Add("7#BAAIV1_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Nieruchomości | Odpisy aktualizujące wartość inwestycji długoterminowych w nieruchomości")
                Slownik.Add("7#BAAIV1_U#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Nieruchomości | Umorzenie inwestycji długoterminowych w nieruchomości")
                Slownik.Add("7#BAAIV2_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Wartości niematerialne i prawne")
                Slownik.Add("7#BAAIV2_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Wartości niematerialne i prawne | Odpisy aktualizujące wartość inwestycji długoterminowych w wartości niematerialne i prawne")
                Slownik.Add("7#BAAIV2_U#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Wartości niematerialne i prawne | Umorzenie wartości inwestycji długoterminowych w wartości niematerialne i prawne")
                Slownik.Add("7#BAAIV3a_ULA_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W jednostkach powiązanych | Udziały lub akcje")
                Slownik.Add("7#BAAIV3a_ULA_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W jednostkach powiązanych | Udziały lub akcje | Odpisy aktualizujące wartość udziałów lub akcji w jednostkach powiązanych")
                Slownik.Add("7#BAAIV3a_IPW_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W jednostkach powiązanych | Inne papiery wartościowe")
                Slownik.Add("7#BAAIV3a_IPW_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W jednostkach powiązanych | Inne papiery wartościowe | Odpisy aktualizujące wartość innych papierów wartościowych w jednostkach powiązanych")
                Slownik.Add("7#BAAIV3a_UP_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W jednostkach powiązanych | Udzielone pożyczki")
                Slownik.Add("7#BAAIV3a_UP_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W jednostkach powiązanych | Udzielone pożyczki | Odpisy aktualizujące wartość udzielonych pożyczek w jednostkach powiązanych")
                Slownik.Add("7#BAAIV3a_IDAF_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W jednostkach powiązanych | Inne długoterminowe aktywa finansowe")
                Slownik.Add("7#BAAIV3a_IDAF_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W jednostkach powiązanych | Inne długoterminowe aktywa finansowe | Odpisy aktualizujące wartość innych długoterminowych aktywów finansowych w jednostkach powiązanych")
                Slownik.Add("7#BAAIV3b_ULA_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale | Udziały lub akcje")
                Slownik.Add("7#BAAIV3b_ULA_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale | Udziały lub akcje | Odpisy aktualizujące wartość udziałów lub akcji w pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#BAAIV3b_IPW_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale | Inne papiery wartościowe")
                Slownik.Add("7#BAAIV3b_IPW_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale | Inne papiery wartościowe | Odpisy aktualizujące wartość innych papierów wartościowych w pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#BAAIV3b_UP_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale | Udzielone pożyczki")
                Slownik.Add("7#BAAIV3b_UP_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale | Udzielone pożyczki | Odpisy aktualizujące wartość udzielonych pożyczek w pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#BAAIV3b_IDAF_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale | Inne długoterminowe aktywa finansowe")
                Slownik.Add("7#BAAIV3b_IDAF_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale | Inne długoterminowe aktywa finansowe | Odpisy aktualizujące wartość innych długoterminowych aktywów finansowych w pozostałych jednostkach, w których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#BAAIV3c_ULA_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach | Udziały lub akcje")
                Slownik.Add("7#BAAIV3c_ULA_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach | Udziały lub akcje | Odpisy aktualizujące wartość udziałów lub akcji w pozostałych jednostkach")
                Slownik.Add("7#BAAIV3c_IPW_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach | Inne papiery wartościowe")
                Slownik.Add("7#BAAIV3c_IPW_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach | Inne papiery wartościowe | Odpisy aktualizujące wartość innych papierów wartościowych w pozostałych jednostkach")
                Slownik.Add("7#BAAIV3c_UP_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach | Udzielone pożyczki")
                Slownik.Add("7#BAAIV3c_UP_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach | Udzielone pożyczki | Odpisy aktualizujące wartość udzielonych pożyczek w pozostałych jednostkach")
                Slownik.Add("7#BAAIV3c_IDAF_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach | Inne długoterminowe aktywa finansowe")
                Slownik.Add("7#BAAIV3c_IDAF_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Długoterminowe aktywa finansowe | W pozostałych jednostkach | Inne długoterminowe aktywa finansowe | Odpisy aktualizujące wartość innych długoterminowych aktywów finansowych w pozostałych jednostkach")
                Slownik.Add("7#BAAIV4_W#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Inne inwestycje długoterminowe")
                Slownik.Add("7#BAAIV4_A#AKTYWA | Aktywa trwałe | Inwestycje długoterminowe | Inne inwestycje długoterminowe | Odpisy aktualizujące wartość innych inwestycji długoterminowych")
                Slownik.Add("7#BAAV1_W#AKTYWA | Aktywa trwałe | Długoterminowe rozliczenia międzyokresowe | Aktywa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("7#BAAV1_A#AKTYWA | Aktywa trwałe | Długoterminowe rozliczenia międzyokresowe | Aktywa z tytułu odroczonego podatku dochodowego | Odpisy aktualizujące aktywa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("7#BAAV2_W#AKTYWA | Aktywa trwałe | Długoterminowe rozliczenia międzyokresowe | Inne rozliczenia międzyokresowe")
                Slownik.Add("7#BAAV2_A#AKTYWA | Aktywa trwałe | Długoterminowe rozliczenia międzyokresowe | Inne rozliczenia międzyokresowe | Odpisy aktualizujące inne rozliczenia międzyokresowe")
                Slownik.Add("7#BABI1#AKTYWA | Aktywa obrotowe | Zapasy | Materiały")
                Slownik.Add("7#BABI1_O#AKTYWA | Aktywa obrotowe | Zapasy | Materiały | Odchylenia od cen ewidencyjnych materiałów")
                Slownik.Add("7#BABI1_A#AKTYWA | Aktywa obrotowe | Zapasy | Materiały | Odpisy aktualizujące wartość materiałów")
                Slownik.Add("7#BABI2#AKTYWA | Aktywa obrotowe | Zapasy | Półprodukty i produkty w toku")
                Slownik.Add("7#BABI2_O#AKTYWA | Aktywa obrotowe | Zapasy | Półprodukty i produkty w toku | Odchylenia od cen ewidencyjnych półproduktów i produktów w toku")
                Slownik.Add("7#BABI2_A#AKTYWA | Aktywa obrotowe | Zapasy | Półprodukty i produkty w toku | Odpisy aktualizujące wartość półproduktów i produktów w toku")
                Slownik.Add("7#BABI3#AKTYWA | Aktywa obrotowe | Zapasy | Produkty gotowe")
                Slownik.Add("7#BABI3_O#AKTYWA | Aktywa obrotowe | Zapasy | Produkty gotowe | Odchylenia od cen ewidencyjnych produktów gotowych")
                Slownik.Add("7#BABI3_A#AKTYWA | Aktywa obrotowe | Zapasy | Produkty gotowe | Odpisy aktualizujące wartość produktów gotowych")
                Slownik.Add("7#BABI4#AKTYWA | Aktywa obrotowe | Zapasy | Towary")
                Slownik.Add("7#BABI4_O#AKTYWA | Aktywa obrotowe | Zapasy | Towary | Odchylenia od cen ewidencyjnych towarów")
                Slownik.Add("7#BABI4_A#AKTYWA | Aktywa obrotowe | Zapasy | Towary | Odpisy aktualizujące wartość towarów")
                Slownik.Add("7#BABI5#AKTYWA | Aktywa obrotowe | Zapasy | Zaliczki na dostawy i usługi")
                Slownik.Add("7#BABI5_A#AKTYWA | Aktywa obrotowe | Zapasy | Zaliczki na dostawy i usługi | Odpisy aktualizujące zaliczki na dostawy i usługi")
                ' The suffixes _D12 and _P12 separate receivables by repayment term, "do 12
                ' miesięcy" versus "powyżej 12 miesięcy". Each can take a further _A write-down
                ' entry, which gives three-part codes such as BABII1a_D12_A.
                Slownik.Add("7#BABII1a_D12#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od jednostek powiązanych | Z tytułu dostaw i usług | o okresie spłaty do 12 miesięcy")
                Slownik.Add("7#BABII1a_D12_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od jednostek powiązanych | Z tytułu dostaw i usług | o okresie spłaty do 12 miesięcy | Odpisy aktualizujące wartość należności z tytułu dostaw i usług od jednostek powiązanych w okresie spłaty do 12 miesięcy")
                Slownik.Add("7#BABII1a_P12#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od jednostek powiązanych | Z tytułu dostaw i usług | o okresie spłaty powyżej 12 miesięcy")
                Slownik.Add("7#BABII1a_P12_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od jednostek powiązanych | Z tytułu dostaw i usług | o okresie spłaty powyżej 12 miesięcy | Odpisy aktualizujące wartość należności z tytułu dostaw i usług od jednostek powiązanych w okresie spłaty powyżej 12 miesięcy")
                Slownik.Add("7#BABII1b#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od jednostek powiązanych | Inne")
                Slownik.Add("7#BABII1b_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od jednostek powiązanych | Inne | Odpisy aktualizujące wartość innych należności od jednostek powiązanych")
                Slownik.Add("7#BABII2a_D12#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Z tytułu dostaw i usług | o okresie spłaty do 12 miesięcy")
                Slownik.Add("7#BABII2a_D12_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Z tytułu dostaw i usług | o okresie spłaty do 12 miesięcy | Odpisy aktualizujące wartość należności z tytułu dostaw i usług od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale, o okresie spłaty do 12 miesięcy")
                Slownik.Add("7#BABII2a_P12#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Z tytułu dostaw i usług | o okresie spłaty powyżej 12 miesięcy")
                Slownik.Add("7#BABII2a_P12_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Z tytułu dostaw i usług | o okresie spłaty powyżej 12 miesięcy | Odpisy aktualizujące wartość należności z tytułu dostaw i usług od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale, o okresie spłaty powyżej 12 miesięcy")
                Slownik.Add("7#BABII2b#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Inne")
                Slownik.Add("7#BABII2b_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Inne | Odpisy aktualizujące wartość innych należności od pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#BABII3a_D12#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Z tytułu dostaw i usług | o okresie spłaty do 12 miesięcy")
                Slownik.Add("7#BABII3a_D12_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Z tytułu dostaw i usług | o okresie spłaty do 12 miesięcy | Odpisy aktualizujące wartość należności z tytułu dostaw i usług od pozostałych jednostek o okresie spłaty do 12 miesięcy")
                Slownik.Add("7#BABII3a_P12#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Z tytułu dostaw i usług | o okresie spłaty powyżej 12 miesięcy")
                Slownik.Add("7#BABII3a_P12_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Z tytułu dostaw i usług | o okresie spłaty powyżej 12 miesięcy | Odpisy aktualizujące wartość należności z tytułu dostaw i usług od pozostałych jednostek o okresie spłaty powyżej 12 miesięcy")
                Slownik.Add("7#BABII3b#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Z tytułu podatków, dotacji, ceł, ubezpieczeń społecznych i zdrowotnych oraz innych świadczeń")
                Slownik.Add("7#BABII3b_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Z tytułu podatków, dotacji, ceł, ubezpieczeń społecznych i zdrowotnych oraz innych świadczeń | Odpisy aktualizujące wartość należności z tytułu podatków, dotacji, ceł, ubezpieczeń, społecznych i zdrowotnych oraz innych świadczeń")
                Slownik.Add("7#BABII3c_W#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Inne")
                Slownik.Add("7#BABII3c_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Inne | Odpisy aktualizujące wartość innych należności")
                Slownik.Add("7#BABII3d_W#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Dochodzone na drodze sądowej")
                Slownik.Add("7#BABII3d_A#AKTYWA | Aktywa obrotowe | Należności krótkoterminowe | Należności od pozostałych jednostek | Dochodzone na drodze sądowej | Odpisy aktualizujące wartość należności dochodzonych na drodze sądowej")
                Slownik.Add("7#BABIII1a1_ULA_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W jednostkach powiązanych | Udziały lub akcje")
                Slownik.Add("7#BABIII1a1_ULA_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W jednostkach powiązanych | Udziały lub akcje | Odpisy aktualizujące wartość udziałów lub akcji w jednostkach powiązanych")
                Slownik.Add("7#BABIII1a2_IPW_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W jednostkach powiązanych | Inne papiery wartościowe")
                Slownik.Add("7#BABIII1a2_IPW_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W jednostkach powiązanych | Inne papiery wartościowe | Odpisy aktualizujące wartość innych papierów wartościowych w jednostkach powiązanych")
                Slownik.Add("7#BABIII1a3_UP_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W jednostkach powiązanych | Udzielone pożyczki")
                Slownik.Add("7#BABIII1a3_UP_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W jednostkach powiązanych | Udzielone pożyczki | Odpisy aktualizujące wartość udzielonych pożyczek w jednostkach powiązanych")
                Slownik.Add("7#BABIII1a4_IKAF_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W jednostkach powiązanych | Inne krótkoterminowe aktywa finansowe")
                Slownik.Add("7#BABIII1a4_IKAF_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W jednostkach powiązanych | Inne krótkoterminowe aktywa finansowe | Odpisy aktualizujące wartość innych krótkoterminowych aktywów finansowych w jednostkach powiązanych")
                Slownik.Add("7#BABIII1b1_ULA_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W pozostałych jednostkach | Udziały lub akcje")
                Slownik.Add("7#BABIII1b1_ULA_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W pozostałych jednostkach | Udziały lub akcje | Odpisy aktualizujące wartość udziałów lub akcji w pozostałych jednostkach")
                Slownik.Add("7#BABIII1b2_IPW_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W pozostałych jednostkach | Inne papiery wartościowe")
                Slownik.Add("7#BABIII1b2_IPW_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W pozostałych jednostkach | Inne papiery wartościowe | Odpisy aktualizujące wartość innych papierów wartościowych w pozostałych jednostkach")
                Slownik.Add("7#BABIII1b3_UP_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W pozostałych jednostkach | Udzielone pożyczki")
                Slownik.Add("7#BABIII1b3_UP_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W pozostałych jednostkach | Udzielone pożyczki | Odpisy aktualizujące wartość udzielonych pożyczek w pozostałych jednostkach")
                Slownik.Add("7#BABIII1b4_IKAF_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W pozostałych jednostkach | Inne krótkoterminowe aktywa finansowe")
                Slownik.Add("7#BABIII1b4_IKAF_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | W pozostałych jednostkach | Inne krótkoterminowe aktywa finansowe | Odpisy aktualizujące wartość innych krótkoterminowych aktywów finansowych w pozostałych jednostkach")
                Slownik.Add("7#BABIII1c1_SPKR#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | Środki pieniężne i inne aktywa pieniężne | Środki pieniężne w kasie i na rachunkach")
                Slownik.Add("7#BABIII1c2_ISP#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | Środki pieniężne i inne aktywa pieniężne | Inne środki pieniężne")
                Slownik.Add("7#BABIII1c2_ISP_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | Środki pieniężne i inne aktywa pieniężne | Inne środki pieniężne | Odpisy aktualizujące wartość innych środków pieniężnych")
                Slownik.Add("7#BABIII1c3_IAP#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | Środki pieniężne i inne aktywa pieniężne | Inne aktywa pieniężne")
                Slownik.Add("7#BABIII1c3_IAP_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Krótkoterminowe aktywa finansowe | Środki pieniężne i inne aktywa pieniężne | Inne aktywa pieniężne | Odpisy aktualizujące wartość innych aktywów pieniężnych")
                Slownik.Add("7#BABIII2_W#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Inne inwestycje krótkoterminowe")
                Slownik.Add("7#BABIII2_A#AKTYWA | Aktywa obrotowe | Inwestycje krótkoterminowe | Inne inwestycje krótkoterminowe | Odpisy aktualizujące wartość innych inwestycji krótkoterminowych")
                Slownik.Add("7#BABIV#AKTYWA | Aktywa obrotowe | Krótkoterminowe rozliczenia międzyokresowe")
                Slownik.Add("7#BABIV_A#AKTYWA | Aktywa obrotowe | Krótkoterminowe rozliczenia międzyokresowe | Odpisy aktualizujące wartość krótkoterminowych rozliczeń międzyokresowych")
                Slownik.Add("7#BAC#AKTYWA | Należne wpłaty na kapitał (fundusz) podstawowy")
                Slownik.Add("7#BAD#AKTYWA | Udziały (akcje) własne")
                Slownik.Add("7#BPAI#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) podstawowy")
                Slownik.Add("7#BPAIIWS#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) zapasowy | Z nadwyżki wartości sprzedaży (wartości emisyjnej) nad wartością nominalną udziałów (akcji)")
                Slownik.Add("7#BPAII_INN#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) zapasowy | Z innych źródeł")
                Slownik.Add("7#BPAII_ES_ZP#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) zapasowy | Kwota zysku wypracowanego w latach przed opodatkowaniem ryczałtem od dochodów spółek")
                Slownik.Add("7#BPAII_ES_ZR#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) zapasowy | Kwota zysku wypracowanego w latach opodatkowania ryczałtem od dochodów spółek")
                Slownik.Add("7#BPAIIIAWG#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) z aktualizacji wyceny | Z tytułu aktualizacji wartości godziwej")
                Slownik.Add("7#BPAIII_INN#PASYWA | Kapitał (fundusz) własny | Kapitał (fundusz) z aktualizacji wyceny | Z innego tytułu")
                Slownik.Add("7#BPAIVU#PASYWA | Kapitał (fundusz) własny | Pozostałe kapitały (fundusze) rezerwowe | Tworzone zgodnie z umową (ze statutem)")
                Slownik.Add("7#BPAIVUW#PASYWA | Kapitał (fundusz) własny | Pozostałe kapitały (fundusze) rezerwowe | Na udziały (akcje) własne")
                Slownik.Add("7#BPAIV_INN#PASYWA | Kapitał (fundusz) własny | Pozostałe kapitały (fundusze) rezerwowe | Inne")
                Slownik.Add("7#BPAIV_ES_ZP#PASYWA | Kapitał (fundusz) własny | Pozostałe kapitały (fundusze) rezerwowe | Kwota zysku wypracowanego w latach przed opodatkowaniem ryczałtem od dochodów spółek")
                Slownik.Add("7#BPAIV_ES_ZR#PASYWA | Kapitał (fundusz) własny | Pozostałe kapitały (fundusze) rezerwowe | Kwota zysku wypracowanego w latach opodatkowania ryczałtem od dochodów spółek")
                Slownik.Add("7#BPAV#PASYWA | Kapitał (fundusz) własny | Zysk (strata) z lat ubiegłych")
                Slownik.Add("7#BPAV_ES_NZP#PASYWA | Kapitał (fundusz) własny | Zysk (strata) z lat ubiegłych | Kwota niepodzielonych zysków wypracowanych w latach przed opodatkowaniem ryczałtem od dochodów spółek")
                Slownik.Add("7#BPAV_ES_NPR#PASYWA | Kapitał (fundusz) własny | Zysk (strata) z lat ubiegłych | Kwota niepodzielonych zysków wypracowanych w latach opodatkowania ryczałtem od dochodów spółek")
                Slownik.Add("7#BPAV_ES_NSP#PASYWA | Kapitał (fundusz) własny | Zysk (strata) z lat ubiegłych | Kwota niepokrytych strat poniesionych w latach przed opodatkowaniem ryczałtem od dochodów spółek")
                Slownik.Add("7#BPAV_ES_NSR#PASYWA | Kapitał (fundusz) własny | Zysk (strata) z lat ubiegłych | Kwota niepokrytych strat poniesionych w latach opodatkowania ryczałtem od dochodów spółek")
                Slownik.Add("7#BPAVI#PASYWA | Kapitał (fundusz) własny | Zysk (strata) netto")
                Slownik.Add("7#BPAVII#PASYWA | Kapitał (fundusz) własny | Odpisy z zysku netto w ciągu roku obrotowego (wielkość ujemna)")
                Slownik.Add("7#BPBI1#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rezerwy na zobowiązania | Rezerwa z tytułu odroczonego podatku dochodowego")
                Slownik.Add("7#BPBI2_D#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rezerwy na zobowiązania | Rezerwa na świadczenia emerytalne i podobne | Długoterminowa")
                Slownik.Add("7#BPBI2_K#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rezerwy na zobowiązania | Rezerwa na świadczenia emerytalne i podobne | Krótkoterminowa")
                Slownik.Add("7#BPBI3_D#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rezerwy na zobowiązania | Pozostałe rezerwy | Długoterminowe")
                Slownik.Add("7#BPBI3_K#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rezerwy na zobowiązania | Pozostałe rezerwy | Krótkoterminowe")
                Slownik.Add("7#BPBII1#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania długoterminowe | Wobec jednostek powiązanych")
                Slownik.Add("7#BPBII2#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania długoterminowe | Wobec pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#BPBII3a#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania długoterminowe | Wobec pozostałych jednostek | Kredyty i pożyczki")
                Slownik.Add("7#BPBII3b#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania długoterminowe | Wobec pozostałych jednostek | Z tytułu emisji dłużnych papierów wartościowych")
                Slownik.Add("7#BPBII3c#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania długoterminowe | Wobec pozostałych jednostek | Inne zobowiązania finansowe")
                Slownik.Add("7#BPBII3d#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania długoterminowe | Wobec pozostałych jednostek | Zobowiązania wekslowe")
                Slownik.Add("7#BPBII3e#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania długoterminowe | Wobec pozostałych jednostek | Inne")
                Slownik.Add("7#BPBIII1a_D12#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec jednostek powiązanych | Z tytułu dostaw i usług | O okresie wymagalności do 12 miesięcy")
                Slownik.Add("7#BPBIII1a_P12#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec jednostek powiązanych | Z tytułu dostaw i usług | O okresie wymagalności powyżej 12 miesięcy")
                Slownik.Add("7#BPBIII1b#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec jednostek powiązanych | Inne")
                Slownik.Add("7#BPBIII2a_D12#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Z tytułu dostaw i usług | O okresie wymagalności do 12 miesięcy")
                Slownik.Add("7#BPBIII2a_P12#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Z tytułu dostaw i usług | O okresie wymagalności powyżej 12 miesięcy")
                Slownik.Add("7#BPBIII2b#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek, w których jednostka posiada zaangażowanie w kapitale | Inne")
                Slownik.Add("7#BPBIII3a#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Kredyty i pożyczki")
                Slownik.Add("7#BPBIII3b#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Z tytułu emisji dłużnych papierów wartościowych")
                Slownik.Add("7#BPBIII3c#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Inne zobowiązania finansowe")
                Slownik.Add("7#BPBIII3d_D12#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Z tytułu dostaw i usług | O okresie wymagalności do 12 miesięcy")
                Slownik.Add("7#BPBIII3d_P12#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Z tytułu dostaw i usług | O okresie wymagalności powyżej 12 miesięcy")
                Slownik.Add("7#BPBIII3e#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Zaliczki otrzymane na dostawy i usługi")
                Slownik.Add("7#BPBIII3f#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Zobowiązania wekslowe")
                Slownik.Add("7#BPBIII3g#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Z tytułu podatków, ceł, ubezpieczeń i innych świadczeń")
                Slownik.Add("7#BPBIII3h#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Z tytułu wynagrodzeń")
                Slownik.Add("7#BPBIII3i#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Wobec pozostałych jednostek | Inne")
                Slownik.Add("7#BPBIII4#PASYWA | Zobowiązania i rezerwy na zobowiązania | Zobowiązania krótkoterminowe | Fundusze specjalne")
                Slownik.Add("7#BPBIV1#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rozliczenia międzyokresowe | Ujemna wartość firmy")
                Slownik.Add("7#BPBIV2_D#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rozliczenia międzyokresowe | Inne rozliczenia międzyokresowe | Długoterminowe")
                Slownik.Add("7#BPBIV2_K#PASYWA | Zobowiązania i rezerwy na zobowiązania | Rozliczenia międzyokresowe | Inne rozliczenia międzyokresowe | Krótkoterminowe")
                ' These income codes join two position references with underscores, for example
                ' RPAI_RKAI_POW. Each is stored as one opaque Znacznik value. Descriptions with a
                ' " / " inside a segment name two alternative headings in one entry.
                Slownik.Add("7#RPAI_RKAI_POW#WYNIKOWE | Przychody netto ze sprzedaży i zrównane z nimi / przychody netto ze sprzedaży produktów, towarów i materiałów | Przychody netto ze sprzedaży produktów | Od jednostek powiązanych")
                Slownik.Add("7#RPAI_RKAI_POZ#WYNIKOWE | Przychody netto ze sprzedaży i zrównane z nimi / przychody netto ze sprzedaży produktów, towarów i materiałów | Przychody netto ze sprzedaży produktów | Od pozostałych jednostek")
                Slownik.Add("7#RPAII#WYNIKOWE | Przychody netto ze sprzedaży i zrównane z nimi | Zmiana stanu produktów")
                Slownik.Add("7#RPAIII#WYNIKOWE | Przychody netto ze sprzedaży i zrównane z nimi | Koszt wytworzenia produktów na własne potrzeby")
                Slownik.Add("7#RPAIV_RKAII_POW#WYNIKOWE | Przychody netto ze sprzedaży i zrównane z nimi / przychody netto ze sprzedaży produktów, towarów i materiałów | Przychody netto ze sprzedaży towarów i materiałów | Od jednostek powiązanych")
                Slownik.Add("7#RPAIV_RKAII_POZ#WYNIKOWE | Przychody netto ze sprzedaży i zrównane z nimi / przychody netto ze sprzedaży produktów, towarów i materiałów | Przychody netto ze sprzedaży towarów i materiałów | Od pozostałych jednostek")
                Slownik.Add("7#RPBI#WYNIKOWE | Koszty działalności operacyjnej | Amortyzacja")
                Slownik.Add("7#RPBII#WYNIKOWE | Koszty działalności operacyjnej | Zużycie materiałów i energii")
                Slownik.Add("7#RPBIII#WYNIKOWE | Koszty działalności operacyjnej | Usługi obce")
                ' Some codes end in a three-letter tag such as _AKC, _ZCP or _WF. It selects one
                ' line under the parent heading, and the parent also keeps its own plain entry,
                ' for example RPBIV_POZ beside RPBIV_AKC.
                Slownik.Add("7#RPBIV_AKC#WYNIKOWE | Koszty działalności operacyjnej | Podatki i opłaty | Podatek akcyzowy")
                Slownik.Add("7#RPBIV_POZ#WYNIKOWE | Koszty działalności operacyjnej | Podatki i opłaty | Pozostałe podatki i opłaty")
                Slownik.Add("7#RPBV#WYNIKOWE | Koszty działalności operacyjnej | Wynagrodzenia")
                Slownik.Add("7#RPBVI#WYNIKOWE | Koszty działalności operacyjnej | Ubezpieczenia społeczne i inne świadczenia")
                Slownik.Add("7#RPBVI_E#WYNIKOWE | Koszty działalności operacyjnej | Ubezpieczenia społeczne i inne świadczenia | Emerytalne")
                Slownik.Add("7#RPBVII#WYNIKOWE | Koszty działalności operacyjnej | Pozostałe koszty rodzajowe")
                Slownik.Add("7#RPBVIII_RKBII_POW#WYNIKOWE | Koszty działalności operacyjnej / koszty sprzedanych produktów, towarów i materiałów | Wartość sprzedanych towarów i materiałów | Dla jednostek powiązanych")
                Slownik.Add("7#RPBVIII_RKBII_POZ#WYNIKOWE | Koszty działalności operacyjnej / koszty sprzedanych produktów, towarów i materiałów | Wartość sprzedanych towarów i materiałów | Dla pozostałych jednostek")
                Slownik.Add("7#RKBI_POW#WYNIKOWE | Koszty sprzedanych produktów, towarów i materiałów | Koszt wytworzenia sprzedanych produktów | Jednostkom powiązanym")
                Slownik.Add("7#RKBI_POZ#WYNIKOWE | Koszty sprzedanych produktów, towarów i materiałów | Koszt wytworzenia sprzedanych produktów | Pozostałym jednostkom")
                Slownik.Add("7#RKD#WYNIKOWE | Koszty sprzedaży")
                Slownik.Add("7#RKE#WYNIKOWE | Koszty ogólnego zarządu")
                Slownik.Add("7#RPDI_RKGI_POW#WYNIKOWE | Pozostałe przychody operacyjne | Przychody ze zbycia niefinansowych aktywów trwałych | Od jednostek powiązanych")
                Slownik.Add("7#RPDI_RKGI_POZ#WYNIKOWE | Pozostałe przychody operacyjne | Przychody ze zbycia niefinansowych aktywów trwałych | Od pozostałych jednostek")
                Slownik.Add("7#RPDII_RKGII#WYNIKOWE | Pozostałe przychody operacyjne | Dotacje")
                Slownik.Add("7#RPDIII_RKGIII#WYNIKOWE | Pozostałe przychody operacyjne | Aktualizacja wartości aktywów niefinansowych")
                Slownik.Add("7#RPDIV_RKGIV#WYNIKOWE | Pozostałe przychody operacyjne | Inne pozostałe przychody operacyjne")
                Slownik.Add("7#RPDIV_RKGIV_ZCP#WYNIKOWE | Pozostałe przychody operacyjne | Inne pozostałe przychody operacyjne | Ze zbycia zorganizowanej części przedsiębiorstwa")
                Slownik.Add("7#RPDIV_RKGIV_WF#WYNIKOWE | Pozostałe przychody operacyjne | Inne pozostałe przychody operacyjne | Odpis ujemnej wartości firmy")
                Slownik.Add("7#RPDIV_RKGIV_P#WYNIKOWE | Pozostałe przychody operacyjne | Inne pozostałe przychody operacyjne | Pozostałe")
                Slownik.Add("7#RPEI_RKHI_POW#WYNIKOWE | Pozostałe koszty operacyjne | Koszty zbycia niefinansowych aktywów trwałych | Dla jednostek powiązanych")
                Slownik.Add("7#RPEI_RKHI_POZ#WYNIKOWE | Pozostałe koszty operacyjne | Koszty zbycia niefinansowych aktywów trwałych | Dla pozostałych jednostek")
                Slownik.Add("7#RPEII_RKHII#WYNIKOWE | Pozostałe koszty operacyjne | Aktualizacja wartości aktywów niefinansowych")
                Slownik.Add("7#RPEIII_RKHIII#WYNIKOWE | Pozostałe koszty operacyjne | Inne")
                Slownik.Add("7#RPEIII_RKHIII_ZCP#WYNIKOWE | Pozostałe koszty operacyjne | Inne | Koszty zbycia zorganizowanej części przedsiębiorstwa")
                Slownik.Add("7#RPEIII_RKHIII_WF#WYNIKOWE | Pozostałe koszty operacyjne | Inne | Odpis wartości firmy")
                Slownik.Add("7#RPEIII_RKHIII_P#WYNIKOWE | Pozostałe koszty operacyjne | Inne | Pozostałe")
                Slownik.Add("7#RPGIa_RKJIa_POW_k#WYNIKOWE | Przychody finansowe | Dywidendy i udziały w zyskach | Od jednostek powiązanych | W których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#RPGIa_RKJIa_POW_p#WYNIKOWE | Przychody finansowe | Dywidendy i udziały w zyskach | Od jednostek powiązanych | W innych jednostkach powiązanych")
                Slownik.Add("7#RPGIb_RKJIb_POZ_k#WYNIKOWE | Przychody finansowe | Dywidendy i udziały w zyskach | Od pozostałych jednostek | W których jednostka posiada zaangażowanie w kapitale")
                Slownik.Add("7#RPGIb_RKJIb_POZ_p#WYNIKOWE | Przychody finansowe | Dywidendy i udziały w zyskach | Od pozostałych jednostek | W innych pozostałych jednostkach")
                Slownik.Add("7#RPGII_RKJII_POW#WYNIKOWE | Przychody finansowe | Odsetki | Od jednostek powiązanych")
                Slownik.Add("7#RPGII_RKJII_POZ#WYNIKOWE | Przychody finansowe | Odsetki | Od pozostałych jednostek")
                Slownik.Add("7#RPGIII_RKJIII_POW#WYNIKOWE | Przychody finansowe | Przychód z tytułu rozchodu aktywów finansowych | W jednostkach powiązanych")
                Slownik.Add("7#RPGIII_RKJIII_POZ#WYNIKOWE | Przychody finansowe | Przychód z tytułu rozchodu aktywów finansowych | W pozostałych jednostkach")
                Slownik.Add("7#RPGIV_RKJIV#WYNIKOWE | Przychody finansowe | Aktualizacja wartości aktywów finansowych")
                Slownik.Add("7#RPGV_RKJV_RK#WYNIKOWE | Przychody finansowe | Inne | Przychody z tytułu dodatnich różnic kursowych")
                Slownik.Add("7#RPGV_RKJV_POZ#WYNIKOWE | Przychody finansowe | Inne | Pozostałe")
                Slownik.Add("7#RPHI_RKKI_POW#WYNIKOWE | Koszty finansowe | Odsetki | Dla jednostek powiązanych")
                Slownik.Add("7#RPHI_RKKI_POZ#WYNIKOWE | Koszty finansowe | Odsetki | Dla pozostałych jednostek")
                Slownik.Add("7#RPHII_RKKII_POW#WYNIKOWE | Koszty finansowe | Koszty z tytułu rozchodu aktywów finansowych | W jednostkach powiązanych")
                Slownik.Add("7#RPHII_RKKII_POZ#WYNIKOWE | Koszty finansowe | Koszty z tytułu rozchodu aktywów finansowych | W pozostałych jednostkach")
                Slownik.Add("7#RPHIII_RKKIII#WYNIKOWE | Koszty finansowe | Aktualizacja wartości aktywów finansowych")
                Slownik.Add("7#RPHIV_RKKIV_RK#WYNIKOWE | Koszty finansowe | Inne | Koszty z tytułu ujemnych różnic kursowych")
                Slownik.Add("7#RPHIV_RKKIV_POZ#WYNIKOWE | Koszty finansowe | Inne | Pozostałe")
                Slownik.Add("7#RPJ_RKM_B#WYNIKOWE | Podatek dochodowy | Bieżący")
                Slownik.Add("7#RPJ_RKM_O#WYNIKOWE | Podatek dochodowy | Odroczony")
                Slownik.Add("7#RPK_RKN#WYNIKOWE | Pozostałe obowiązkowe zmniejszenia zysku (zwiększenia straty)")
                ' This is the closing INNE entry for group 7, the last group to have one.
                Slownik.Add("7#INNE#Inne, niewskazane w słowniku")
                ' Group 8 begins here with PD codes. Unlike groups 1 to 7, its descriptions do not
                ' start with a statement-side segment, except for the _PB entries below. The group
                ' also has no INNE entry, so a lookup of ZOiS 8 with code INNE finds no row.
                Slownik.Add("8#PD1#Przychody zwolnione z opodatkowania (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych)")
                Slownik.Add("8#PD1_1#Przychody zwolnione z opodatkowania (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Przychody, w stosunku do których nie stosuje się przepisów ustawy")
                Slownik.Add("8#PD1_2#Przychody zwolnione z opodatkowania (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Przychody, które nie są zaliczane do przychodów podatkowych")
                Slownik.Add("8#PD1_3#Przychody zwolnione z opodatkowania (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Dochody (przychody) wolne")
                Slownik.Add("8#PD2#Przychody niepodlegające opodatkowaniu w roku bieżącym")
                Slownik.Add("8#PD4#Koszty niestanowiące kosztów uzyskania przychodów (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych)")
                Slownik.Add("8#PD4_1#Koszty niestanowiące kosztów uzyskania przychodów (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Koszty związane z przychodami w stosunku do których przepisów ustawy o podatku dochodowym nie stosuje się")
                Slownik.Add("8#PD4_2#Koszty niestanowiące kosztów uzyskania przychodów (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Koszty związane z przychodami, które nie są zaliczane do przychodów podatkowych")
                Slownik.Add("8#PD4_3#Koszty niestanowiące kosztów uzyskania przychodów (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Koszty związane z dochodami (przychodami) wolnymi")
                Slownik.Add("8#PD5#Koszty nieuznawane za koszty uzyskania przychodów w bieżącym roku")
                Slownik.Add("8#PD7#Koszty uzyskania przychodów poniesione na działalność badawczo-rozwojową (ulga B+R)")
                Slownik.Add("8#PD8_1#Kwalifikowane prawa własności intelektualnej (IP Box) – przychody będące przychodami podatkowymi")
                Slownik.Add("8#PD8_2#Kwalifikowane prawa własności intelektualnej (IP Box) – koszty stanowiące koszty uzyskania przychodu")
                ' The _PB variants repeat most PD1 to PD8 items with POZABILANSOWE as the first
                ' segment. They also add PD3_PB and PD6_PB, which have no counterpart without the
                ' suffix.
                Slownik.Add("8#PD1_PB#POZABILANSOWE | Przychody zwolnione z opodatkowania (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych)")
                Slownik.Add("8#PD1_PB_1#POZABILANSOWE | Przychody zwolnione z opodatkowania (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Przychody, w stosunku do których nie stosuje się przepisów ustawy")
                Slownik.Add("8#PD1_PB_2#POZABILANSOWE | Przychody zwolnione z opodatkowania (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Przychody, które nie są zaliczane do przychodów podatkowych")
                Slownik.Add("8#PD1_PB_3#POZABILANSOWE | Przychody zwolnione z opodatkowania (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Dochody (przychody) wolne")
                Slownik.Add("8#PD2_PB#POZABILANSOWE | Przychody niepodlegające opodatkowaniu w roku bieżącym")
                Slownik.Add("8#PD3_PB#POZABILANSOWE | Przychody podlegające opodatkowaniu w roku bieżącym, ujęte w księgach rachunkowych lat ubiegłych")
                Slownik.Add("8#PD4_PB#POZABILANSOWE | Koszty niestanowiące kosztów uzyskania przychodów (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych)")
                Slownik.Add("8#PD4_PB_1#POZABILANSOWE | Koszty niestanowiące kosztów uzyskania przychodów (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Koszty związane z przychodami, w stosunku do których nie stosuje się przepisów ustawy")
                Slownik.Add("8#PD4_PB_2#POZABILANSOWE | Koszty niestanowiące kosztów uzyskania przychodów (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Koszty związane z przychodami, które nie są zaliczane do przychodów podatkowych")
                Slownik.Add("8#PD4_PB_3#POZABILANSOWE | Koszty niestanowiące kosztów uzyskania przychodów (trwałe różnice pomiędzy zyskiem/stratą dla celów rachunkowych a dochodem/stratą dla celów podatkowych) | Koszty związane z dochodami (przychodami) wolnymi")
                Slownik.Add("8#PD5_PB#POZABILANSOWE | Koszty nieuznawane za koszty uzyskania przychodów w bieżącym roku")
                Slownik.Add("8#PD6_PB#POZABILANSOWE | Koszty uznawane za koszty uzyskania przychodów w roku bieżącym, ujęte w księgach lat ubiegłych")
                Slownik.Add("8#PD7_PB#POZABILANSOWE | Koszty uzyskania przychodów poniesione na działalność badawczo-rozwojową (ulga B+R)")
                Slownik.Add("8#PD8_PB_1#POZABILANSOWE | Kwalifikowane prawa własności intelektualnej (IP Box) – przychody będące przychodami podatkowymi")
                Slownik.Add("8#PD8_PB_2#POZABILANSOWE | Kwalifikowane prawa własności intelektualnej (IP Box) – koszty stanowiące koszty uzyskania przychodu")
                ' Builds a separate connection string for SqlBulkCopy from the _Serwer fields and
                ' the database name found above. It uses Windows authentication when
                ' _Serwer_Integrated_Security is True, and a user id and password otherwise.
                ' _Serwer_SQL_CommandTimeout becomes the Connection Timeout keyword, which limits
                ' only how long Open waits. The bulk write keeps SqlBulkCopy's own default
                ' timeout, because BulkCopyTimeout is not set below.
                Dim Opis As String = "Data Source=" & _Serwer & ";" & _
                "Initial Catalog=" & Baza_Encoded & ";" & If(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo & "") & ";Connection Timeout=" & _Serwer_SQL_CommandTimeout & ""

                ''START BULK COPY
                Dim dtDoBulku As New DataTable
                ' The DataTable columns carry the same names as the destination columns, so the
                ' name mappings below match them one to one. ZOiS is typed Integer, and Rows.Add
                ' converts the string group number into it.
                dtDoBulku.Columns.Add("ZOiS", GetType(Integer))
                ' Znacznik is kept as text, exactly as it appears between the first and second
                ' '#'.
                dtDoBulku.Columns.Add("Znacznik", GetType(String))
                ' Opis takes the third '#' field, which is the full " | " path.
                dtDoBulku.Columns.Add("Opis", GetType(String))

                ' Turns each dictionary entry into one DataTable row, keeping the order of the
                ' list. Nothing is sorted or de-duplicated, so a repeated entry would be loaded
                ' twice.
                For Each nazwazw As String In Slownik
                    ' Blank or whitespace-only entries are skipped instead of producing a row with
                    ' empty fields.
                    If String.IsNullOrWhiteSpace(nazwazw) Then Continue For
                    ' Splits on '#'. For "1#INNE#Inne, niewskazane w słowniku" the result is {"1",
                    ' "INNE", "Inne, niewskazane w słowniku"}. If a description ever held a '#',
                    ' only the text before it would reach Opis, because only element 2 is read.
                    Dim tabNazwaZw As String() = nazwazw.Split("#")
                    ' Entries with fewer than two '#' marks are dropped silently, which avoids an
                    ' index-out-of-range error on the reads below.
                    If tabNazwaZw.Length < 3 Then Continue For

                    ' The group number is trimmed but stays a string at this point. It becomes an
                    ' Integer only when the row is added.
                    Dim ZOis_str As String = tabNazwaZw(0).Trim
                    Dim Znacznik As String = tabNazwaZw(1).Trim
                    Dim Opis_str As String = tabNazwaZw(2).Trim

                    ' Adds the three values by position. ZOis_str is converted to Integer here. A
                    ' non-numeric group such as "x" would throw at this point, before any
                    ' connection is opened, so the table stays empty and the flag stays at "Nie".
                    dtDoBulku.Rows.Add(ZOis_str, Znacznik, Opis_str)
                Next
                ' The connection is owned by this Using block and closed when it ends, even if the
                ' write throws. Connection_Baza itself is left alone.
                Using SQL_Z As New SqlClient.SqlConnection(Opis)
                    ' Opening can fail on authentication or on the timeout set above. Such an
                    ' exception leaves the method, so the flag is not set and later blocks do not
                    ' run in this call.
                    SQL_Z.Open()
                    ' SqlBulkCopy is created without a transaction or options. Rows from batches
                    ' that finish stay in the table if a later batch fails.
                    Using bulkImport As New SqlBulkCopy(SQL_Z)
                        ' The target must already exist with the three columns ensured above. The
                        ' schema name is given so the table resolves the same way as in the DELETE
                        ' statements.
                        bulkImport.DestinationTableName = "dbo.JK_JPK_KR_PD_Znaczniki"
                        ' Explicit name mappings are needed because the destination also has the
                        ' ID column. Without mappings SqlBulkCopy pairs columns by position, so
                        ' DataTable column 0 would be sent to the destination's first column
                        ' instead of to ZOiS.
                        bulkImport.ColumnMappings.Add("ZOiS", "ZOiS")
                        ' Maps Znacznik to the column of the same name. A destination column
                        ' shorter than the code would make WriteToServer fail instead of
                        ' truncating.
                        bulkImport.ColumnMappings.Add("Znacznik", "Znacznik")
                        ' Opis maps to the nvarchar(max) column, so no description length limit
                        ' applies here.
                        bulkImport.ColumnMappings.Add("Opis", "Opis")
                        ' With 1050 rows and a batch size of 5000, the whole dictionary goes to
                        ' the server in one batch. Either all rows from that batch are committed
                        ' or none are.
                        bulkImport.BatchSize = 5000
                        ' Sends every row in the DataTable. An exception here propagates out of
                        ' the Sub, skipping the flag write and all later blocks, so the next call
                        ' deletes and loads the dictionary again.
                        bulkImport.WriteToServer(dtDoBulku)
                    End Using
                End Using
                '' STOP BULK COPY
                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_Znaczniki [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Tak", False)
            End If

            ' The PlanKont block uses the same once-per-database-per-version gating, with its own
            ' registry key. It runs even when the Znaczniki flag was already "Tak".
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_PlanKont [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
                ' Clears every row of the existing table whenever this block runs. No data is
                ' loaded afterwards, so after a version change the table stays empty until other
                ' code fills it.
                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_PD_PlanKont", False) = True Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PD_PlanKont", False, 0)

                ' Ensures the table exists with an ID column. On failure the method stops before
                ' the OiS, ZK_Nag and ZK blocks.
                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "ID") Then Exit Sub

                ' The text columns are nvarchar(max), so values of any length fit. None of these
                ' columns can be an index key, and this block creates no index.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "Numer_konta", "[nvarchar](max)", True, "''") Then Exit Sub
                ' Nazwa_konta follows the same pattern. Each column call is checked on its own, so
                ' a failure partway through leaves the earlier columns in place and the flag
                ' unset.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "Nazwa_konta", "[nvarchar](max)", True, "''") Then Exit Sub
                ' Typ_konta is created with the same type and the same flag and default arguments
                ' as the other text columns.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "Typ_konta", "[nvarchar](max)", True, "''") Then Exit Sub
                ' Slownik here is a column name in this table, not the local list in the Znaczniki
                ' block.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "Slownik", "[nvarchar](max)", True, "''") Then Exit Sub
                ' Rozrachunkowe is another nvarchar(max) column set up in the same way.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "Rozrachunkowe", "[nvarchar](max)", True, "''") Then Exit Sub
                ' Waluta is the last text column of the plan table.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "Waluta", "[nvarchar](max)", True, "''") Then Exit Sub

                ' Kod_ZOiS is int, the same type as ZOiS in the Znaczniki table, with the same
                ' "''" default argument as the text columns.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "Kod_ZOiS", "[int]", True, "''") Then Exit Sub
                ' S_12_1 to S_12_3 are nvarchar(50) here, the same width as Znacznik. The OiS
                ' table below declares columns with the same names as nvarchar(max).
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "S_12_1", "[nvarchar](50)", True, "''") Then Exit Sub
                ' This is the second of the three S_12 columns.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "S_12_2", "[nvarchar](50)", True, "''") Then Exit Sub
                ' This is the third of the three S_12 columns.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "S_12_3", "[nvarchar](50)", True, "''") Then Exit Sub

                ' CRC is an int column. The ZK_Nag table below has a column with the same name and
                ' type.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_PlanKont", "CRC", "[int]", True, "''") Then Exit Sub
                ' Marks PlanKont done for this database and version. It is reached only if every
                ' column step above succeeded.
                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_PlanKont [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Tak", False)
            End If

            ' The OiS block is gated the same way and is reached only if PlanKont did not exit the
            ' method.
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_OiS [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
                ' Empties the existing OiS rows once per database per version, and the block loads
                ' nothing in their place.
                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_PD_OiS", False) = True Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PD_OiS", False, 0)

                ' Ensures the table and its ID column exist, stopping the method on an error
                ' result.
                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "ID") Then Exit Sub

                ' Znacznik_ZOiS is limited to one character. Unlike the ZOiS columns elsewhere it
                ' is text, and a longer value would be rejected on insert or update.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "Znacznik_ZOiS", "[nvarchar](1)", True, "''") Then Exit Sub

                ' The account number, name and parent number columns are nvarchar(max).
                ' Numer_Konta_Parent holds an account number, and nothing in this method links it
                ' to another row.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "Numer_Konta", "[nvarchar](max)", True, "''") Then Exit Sub
                ' Nazwa_Konta here differs in case from Nazwa_konta in PlanKont. Whether that
                ' matters depends on the database collation.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "Nazwa_Konta", "[nvarchar](max)", True, "''") Then Exit Sub
                ' Numer_Konta_Parent is declared with the same type as Numer_Konta.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "Numer_Konta_Parent", "[nvarchar](max)", True, "''") Then Exit Sub

                ' The amount columns are decimal(18,2), so they hold two decimal places and at
                ' most 16 digits before the point. Their default argument is "'0'", where the text
                ' columns pass "''".
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "BilansOtwarciaWinien", "[decimal](18,2)", True, "'0'") Then Exit Sub
                ' BilansOtwarciaMa uses the same type and default as BilansOtwarciaWinien.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "BilansOtwarciaMa", "[decimal](18,2)", True, "'0'") Then Exit Sub

                ' ObrotyWinien uses the same decimal(18,2) type and "'0'" default.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "ObrotyWinien", "[decimal](18,2)", True, "'0'") Then Exit Sub
                ' ObrotyMa uses the same decimal(18,2) type and "'0'" default.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "ObrotyMa", "[decimal](18,2)", True, "'0'") Then Exit Sub
                ' The cumulative columns use the same type and default as the period columns
                ' above. Nothing in this method computes them.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "ObrotyWinienNarastajaco", "[decimal](18,2)", True, "'0'") Then Exit Sub
                ' ObrotyMaNarastajaco uses the same type and default.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "ObrotyMaNarastajaco", "[decimal](18,2)", True, "'0'") Then Exit Sub

                ' SaldoWinien uses the same decimal(18,2) type and "'0'" default.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "SaldoWinien", "[decimal](18,2)", True, "'0'") Then Exit Sub
                ' SaldoMa uses the same decimal(18,2) type and "'0'" default.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "SaldoMa", "[decimal](18,2)", True, "'0'") Then Exit Sub

                ' Here the S_12 columns are nvarchar(max), wider than the nvarchar(50) columns of
                ' the same name in PlanKont. Values copied from OiS to PlanKont can therefore
                ' exceed 50 characters.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "S_12_1", "[nvarchar](max)", True, "''") Then Exit Sub
                ' This is the second S_12 column of OiS.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "S_12_2", "[nvarchar](max)", True, "''") Then Exit Sub
                ' This is the third S_12 column of OiS.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_OiS", "S_12_3", "[nvarchar](max)", True, "''") Then Exit Sub

                ' Sets the OiS flag to "Tak" only after every column call above has succeeded.
                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_OiS [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Tak", False)
            End If

            ' The ZK_Nag block is gated the same way and is reached only if the three earlier
            ' blocks did not exit.
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_ZK_Nag [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
                ' Clears the existing ZK_Nag rows whenever this block runs.
                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_PD_ZK_Nag", False) = True Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PD_ZK_Nag", False, 0)

                ' Ensures the table with its ID column exists, stopping on an error result.
                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "ID") Then Exit Sub

                ' D_1 to D_5 are nvarchar(max) text columns.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_1", "[nvarchar](max)", True, "''") Then Exit Sub
                ' D_2 follows the same pattern.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_2", "[nvarchar](max)", True, "''") Then Exit Sub
                ' D_3 follows the same pattern.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_3", "[nvarchar](max)", True, "''") Then Exit Sub

                ' D_4 is nvarchar(max) text like D_1 to D_3.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_4", "[nvarchar](max)", True, "''") Then Exit Sub
                ' D_5 is the last of the first run of text columns.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_5", "[nvarchar](max)", True, "''") Then Exit Sub

                ' D_6 to D_8 are date columns, which hold only the date part with no time.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_6", "[date]", True, "''") Then Exit Sub
                ' D_7 is a date column.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_7", "[date]", True, "''") Then Exit Sub
                ' D_8 is a date column.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_8", "[date]", True, "''") Then Exit Sub

                ' D_9 and D_10 return to nvarchar(max) text.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_9", "[nvarchar](max)", True, "''") Then Exit Sub
                ' D_10 is an nvarchar(max) text column.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_10", "[nvarchar](max)", True, "''") Then Exit Sub

                ' D_11 is the only numeric D column, decimal(18,2).
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_11", "[decimal](18,2)", True, "''") Then Exit Sub
                ' D_12 is a text column.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "D_12", "[nvarchar](max)", True, "''") Then Exit Sub

                ' CRC is an int column with the same name and type as in PlanKont.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK_Nag", "CRC", "[int]", True, "''") Then Exit Sub

                ' Sets the ZK_Nag flag to "Tak" after all column steps have succeeded.
                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_ZK_Nag [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Tak", False)
            End If

            ' The ZK block is last. It is reached only if none of the earlier blocks exited the
            ' method.
            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_ZK [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
                ' Clears the existing ZK rows whenever this block runs.
                If Tabele_Czy_Jest_Obiekt("dbo.JK_JPK_KR_PD_ZK", False) = True Then Tabela_WykonajPolecenie("delete from dbo.JK_JPK_KR_PD_ZK", False, 0)

                ' This first batch drops both ZK indexes before any column is changed. SQL Server
                ' refuses ALTER COLUMN on a column that an index depends on, so the index on Z_1
                ' or CRC_Nag would otherwise block a type change to those columns below.
                Dim Polecenie As String = ""
                ' The existence test uses both the index name and the table, so an index with the
                ' same name on another table is never touched.
                Polecenie &= "If EXISTS(SELECT 1 From sys.indexes Where name = 'JK_JPK_KR_PD_ZK_NrZapisu' And object_id = OBJECT_ID('[dbo].[JK_JPK_KR_PD_ZK]')) " & vbNewLine
                Polecenie &= " BEGIN " & vbNewLine
                Polecenie &= "    DROP Index [JK_JPK_KR_PD_ZK_NrZapisu] ON [dbo].[JK_JPK_KR_PD_ZK]; " & vbNewLine
                Polecenie &= " End " & vbNewLine
                ' The second index, on CRC_Nag, is dropped with the same guarded pattern.
                Polecenie &= "If EXISTS(SELECT 1 From sys.indexes Where name = 'JK_JPK_KR_PD_ZK_CRC_Nag' And object_id = OBJECT_ID('[dbo].[JK_JPK_KR_PD_ZK]')) " & vbNewLine
                Polecenie &= " BEGIN " & vbNewLine
                Polecenie &= "    DROP Index [JK_JPK_KR_PD_ZK_CRC_Nag] ON [dbo].[JK_JPK_KR_PD_ZK]; " & vbNewLine
                Polecenie &= " End " & vbNewLine
                ' The drops run as one batch and the result is not checked. On a database without
                ' the table, both IF EXISTS tests are false and nothing happens.
                Tabela_WykonajPolecenie(Polecenie, False, 0)

                ' Creates the table if needed. On a first run the indexes above did not exist, and
                ' they are created for the first time at the end of this block.
                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "ID") Then Exit Sub

                ' Z_1 stays at nvarchar(256) and is not max, because it is the key of the
                ' JK_JPK_KR_PD_ZK_NrZapisu index created below. Max types cannot be index keys, so
                ' widening Z_1 to max would make that CREATE INDEX fail.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "Z_1", "[nvarchar](256)", True, "''") Then Exit Sub
                ' Z_2 is wider at 512 characters. It is not indexed.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "Z_2", "[nvarchar](512)", True, "''") Then Exit Sub
                ' Z_3 is nvarchar(256).
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "Z_3", "[nvarchar](256)", True, "''") Then Exit Sub

                ' Z_4 and Z_5 are decimal(18,2) amounts.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "Z_4", "[decimal](18,2)", True, "''") Then Exit Sub
                ' Z_5 is decimal(18,2).
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "Z_5", "[decimal](18,2)", True, "''") Then Exit Sub

                ' Z_6 follows the same pattern as Z_3.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "Z_6", "[nvarchar](256)", True, "''") Then Exit Sub
                ' Z_7 and Z_8 form a second pair of decimal(18,2) amount columns.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "Z_7", "[decimal](18,2)", True, "''") Then Exit Sub
                ' Z_8 is decimal(18,2).
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "Z_8", "[decimal](18,2)", True, "''") Then Exit Sub

                ' Z_9 is nvarchar(256).
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "Z_9", "[nvarchar](256)", True, "''") Then Exit Sub
                ' CRC_Nag is int, the same type as the CRC column of ZK_Nag. It is indexed below,
                ' so changing its type here works only because the drop batch above has run.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", Baza_Encoded, "JK_JPK_KR_PD_ZK", "CRC_Nag", "[int]", True, "''") Then Exit Sub

                ' Builds the recreate batch. Each index is dropped again if present and then
                ' created, so this batch runs correctly even on its own.
                Polecenie = ""
                ' The drop is repeated inside the same batch as the CREATE that follows, because
                ' CREATE INDEX fails if the name already exists.
                Polecenie &= "If EXISTS(SELECT 1 From sys.indexes Where name = 'JK_JPK_KR_PD_ZK_NrZapisu' And object_id = OBJECT_ID('[dbo].[JK_JPK_KR_PD_ZK]')) " & vbNewLine
                Polecenie &= " BEGIN " & vbNewLine
                Polecenie &= "    DROP Index [JK_JPK_KR_PD_ZK_NrZapisu] ON [dbo].[JK_JPK_KR_PD_ZK]; " & vbNewLine
                Polecenie &= " End " & vbNewLine
                ' Sets ANSI_PADDING ON for the session before the CREATE INDEX. SQL Server
                ' requires this option to be ON for some index operations, and the setting lasts
                ' for the rest of the connection's session.
                Polecenie &= " SET ANSI_PADDING ON " & vbNewLine
                ' Nonclustered, non-unique index on Z_1. Lookups by that value can seek instead of
                ' scanning the table, and repeated Z_1 values are allowed.
                Polecenie &= " CREATE NONCLUSTERED INDEX [JK_JPK_KR_PD_ZK_NrZapisu] ON [dbo].[JK_JPK_KR_PD_ZK] " & vbNewLine
                Polecenie &= " (	[Z_1] Asc )  " & vbNewLine
                Polecenie &= " With ( PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, OPTIMIZE_FOR_SEQUENTIAL_KEY = OFF ) On [PRIMARY]; " & vbNewLine
                Polecenie &= vbNewLine
                ' Drops the CRC_Nag index again if present, in the same way as for Z_1.
                Polecenie &= "If EXISTS(SELECT 1 From sys.indexes Where name = 'JK_JPK_KR_PD_ZK_CRC_Nag' And object_id = OBJECT_ID('[dbo].[JK_JPK_KR_PD_ZK]')) " & vbNewLine
                Polecenie &= " BEGIN " & vbNewLine
                Polecenie &= "    DROP Index [JK_JPK_KR_PD_ZK_CRC_Nag] ON [dbo].[JK_JPK_KR_PD_ZK]; " & vbNewLine
                Polecenie &= " End " & vbNewLine
                ' Repeats the session setting before the second CREATE.
                Polecenie &= " SET ANSI_PADDING ON " & vbNewLine
                ' Non-unique index on CRC_Nag, for queries that filter ZK rows by that int value.
                Polecenie &= " CREATE NONCLUSTERED INDEX [JK_JPK_KR_PD_ZK_CRC_Nag] ON [dbo].[JK_JPK_KR_PD_ZK] " & vbNewLine
                Polecenie &= " (	[CRC_Nag] Asc )  " & vbNewLine
                Polecenie &= " With ( PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, OPTIMIZE_FOR_SEQUENTIAL_KEY = OFF ) On [PRIMARY]; " & vbNewLine
                ' Both indexes are recreated in one batch and the result is not checked. A failed
                ' CREATE leaves the table without that index, and the flag below is still set to
                ' "Tak".
                Tabela_WykonajPolecenie(Polecenie, False, 0)

                ' Sets the ZK flag to "Tak", after which this block does not run again for this
                ' database until the application version changes.
                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_JPK_KR_PD_ZK [" & Baza_Encoded & "] " & My.Application.Info.Version.ToString, "Tak", False)
            End If
        End Sub
    End Structure

End Class
