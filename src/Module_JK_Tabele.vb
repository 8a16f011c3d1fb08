Imports System.Data.SqlClient

''' <summary>
''' Gives the rest of the program its SQL Server access. It reads server, database and credential
''' settings from the registry, opens two shared connections with one shared SqlCommand on each, and
''' runs startup checks before the caller's form may continue. Query helpers either open a fresh
''' SqlConnection per call from the module's server fields or reuse the shared commands, so
''' Ustal_Connection or Ustal_Connection_TEST must run first. On failure, most helpers classify the
''' error by its message text, may reopen the shared connections or read the database state, and can
''' call themselves again with a higher attempt number. A second group keeps the program's own
''' tables, columns, indexes and SQL functions in line with what the code expects, and records in
''' the registry, per database and program version, that the sync has run; several failure paths of
''' a schema change end the process.
''' </summary>
Module Module_JK_Tabele

    ''' <summary>
    ''' Shared connection to the working database named by the registry value Serwer_Baza.
    ''' Ustal_Connection or Ustal_Connection_TEST opens it, and Ustaw_Polaczenie_SQL_NEW reopens it.
    ''' The per-call helpers read its ConnectionString only to pull out the Initial Catalog name.
    ''' </summary>
    Public Connection_Baza As SqlConnection
    ''' <summary>
    ''' Shared connection to the database named by Serwer_Konfiguracja. It is created only while
    ''' _Wspolpraca_Z_Optima is True, so reading it with the flag off throws NullReferenceException.
    ''' </summary>
    Public Connection_Konfiguracja As SqlConnection
    ''' <summary>
    ''' Long-lived command bound to Connection_Baza. Scalar, Message, Message_Ex, P1 and Insert only
    ''' replace its CommandText, so each call overwrites the previous text, and its parameter
    ''' collection persists between calls until P1 clears it.
    ''' </summary>
    Public Tabela_WykonajPolecenie_Baza_Command As SqlCommand
    ''' <summary>
    ''' Same role for Connection_Konfiguracja and created only together with it, so passing
    ''' _Czy_Konfiguracja = True to the shared-command helpers needs _Wspolpraca_Z_Optima to have
    ''' been on during setup.
    ''' </summary>
    Public Tabela_WykonajPolecenie_Konfiguracja_Command As SqlCommand
    ''' <summary>
    ''' Button object handed unchanged to Module_JK_Update.JK_Update_Start at the end of the
    ''' connection setup; it is typed Object, so any control can be passed.
    ''' </summary>
    Public _Button_Aktualizacji As Object
    ''' <summary>
    ''' Hourly timer created by Tabela_STAT_Kasuj_Zapisy on its first run when a positive retention
    ''' is configured; its Tick calls that method again.
    ''' </summary>
    Private _Tabela_STAT_Co_Ile_Kasuj_Zapisy_Timer As System.Windows.Forms.Timer
    ''' <summary>
    ''' While True, Ustal_Connection forces JK_Module1._Czy_Uzywac_Nowe_Okno_Statusu to False and
    ''' does not read the registry setting for the new status window.
    ''' </summary>
    Public __Blokada_nowego_okna_statusu As Boolean = True

    ''' <summary>
    ''' Controls whether the configuration connection and its command are created, whether
    ''' Ustaw_Polaczenie_SQL_NEW reopens it, whether the external version check runs, and which
    ''' database Tabela_CFG updates.
    ''' </summary>
    Public _Wspolpraca_Z_Optima As Boolean = True
    ''' <summary>
    ''' Read only when _Wspolpraca_Z_Optima is True; a failing
    ''' JK_Module_Optima.Sprawdz_Wersje_Optimy then sets the caller's Tag to False and stops
    ''' Ustal_Connection early.
    ''' </summary>
    Public _Sprawdzac_Wersje_Optimy As Boolean = True

    ''' <summary>
    ''' Passed together with the flag above to Module_JK_Licencja.JK_Licencja; nothing else in this
    ''' module reads it.
    ''' </summary>
    Public _Wspolpraca_Z_Subiekt As Boolean = False
    ''' <summary>
    ''' Gates creation of the JK_Nakladki table and the Module_JK_Update.Sprawdz_Wersje check during
    ''' Ustal_Connection; a failed check marks the caller's Tag False, but the connection stays
    ''' open.
    ''' </summary>
    Public _Sprawdzac_Wersje As Boolean = True

    ''' <summary>
    ''' Chooses between the SQL branch of Ustal_Connection, which opens connections and syncs
    ''' tables, and the branch that only shows JK_Form_Konfiguracja. It also gates the login window
    ''' and the permission flag for update messages.
    ''' </summary>
    Public _Czy_Jest_SQL As Boolean = True

    ''' <summary>
    ''' Server name as used in Data Source. When the registry value Serwer_Komputer holds no
    ''' backslash and Serwer_Instancja exists, Ustal_Connection appends the instance as
    ''' server\instance.
    ''' </summary>
    Public _Serwer As String = ""
    Public _Serwer_Baza As String = ""
    Public _Serwer_Baza_Akronim As String = ""
    Public _Serwer_Konfiguracja As String = ""
    ''' <summary>
    ''' When True, every connection string built here uses Integrated Security=True and ignores the
    ''' user and password fields; it is set from the registry text TRUE in any letter case.
    ''' </summary>
    Public _Serwer_Integrated_Security As Boolean = False
    Public _Serwer_User As String = ""
    ''' <summary>
    ''' Holds the value Ustal_Connection gets by passing the registry entry through
    ''' Module_JK_Funkcje.JK_Kr; every connection string built here embeds it unless Integrated
    ''' Security is on.
    ''' </summary>
    Public _Serwer_Haslo As String = ""

    ''' <summary>
    ''' Command timeout in seconds, stored as text because it comes straight from the registry; it
    ''' is converted with CInt wherever a command is built. The default of 1800 is thirty minutes,
    ''' and a non-numeric value makes CInt throw.
    ''' </summary>
    Public _Serwer_SQL_CommandTimeout As String = "1800"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public __OPT_Operator As String = ""
    ''' <summary>
    ''' Ustal_Connection fills the __OPT_ fields from the registry: the operator name, this value
    ''' passed through JK_Kr, and the database name derived from Serwer_Baza_Akronim. The Aktualna
    ''' fields below are not assigned anywhere in this module.
    ''' </summary>
    Public __OPT_Haslo As String = ""
    Public __OPT_Baza As String = ""
    Public __OPT_Baza_Akronim As String = ""
    Public __OPT_Aktualna_Baza As String = ""
    Public __OPT_Aktualna_Baza_Akronim As String = ""
    Public __OPT_Aktualna_Baza_NIP As String = ""
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public _Ustanowione_Connection As Boolean = False
    ''' <summary>
    ''' Nullable cache of the registry setting that enables the login window. Nothing means it has
    ''' not been read yet, so Ustal_Connection reads it once per process and reuses it on later
    ''' calls, including its own recursive retry.
    ''' </summary>
    Dim Czy_Pokazac_Okno_Logowania_Do_App_CFG As System.Nullable(Of Boolean)
    ''' <summary>
    ''' Retention in days for JK_STAT rows. -1 means the registry value has not been read yet; zero
    ''' or less disables both the deletion and the timer.
    ''' </summary>
    Private _Tabela_STAT_Co_Ile_Kasuj_Zapisy As Integer = -1


    ''' <summary>
    ''' Result of Tabela_Dodaj_Jezeli_Nie_Ma; the table syncs test only for Blad_Dodawania to stop
    ''' their work.
    ''' </summary>
    Public Enum Tabela_Dodaj_Jezeli_Nie_Ma_wynik
        Dodano_Tabele = 1
        Byla_Tabela = 2
        Blad_Dodawania = -1
    End Enum
    ''' <summary>
    ''' Result of Tabele_DataBase_Dodaj_Jezeli_Nie_Ma. Values 1 and 2 match the numbers the server
    ''' batch selects, so the first cell of the result converts straight into this enum.
    ''' </summary>
    Public Enum Tabele_DataBase_Dodaj_Jezeli_Nie_Ma_wynik
        Dodano = 1
        JuzByla = 2
        Blad_Dodawania = -1
    End Enum

    ''' <summary>
    ''' Result of the column helpers. Negative values mean the change did not happen; the rebuild
    ''' path in Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma accepts any value of zero or more from its
    ''' temporary column step.
    ''' </summary>
    Public Enum Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik
        Nie_Ustanowione_Connection = -3
        Dodano_Kolumne = 1
        Zmieniono_Kolumne = 2
        Blad_Dodawania = -1
        Nic_Nie_Zmieniono = 0

    End Enum
    ''' <summary>
    ''' Value type that collects a table definition and applies it with Wykonaj. Because it is a
    ''' Structure, assignment copies it, so columns added to a copy, or the rebuild flag set on a
    ''' copy, do not reach the original variable.
    ''' </summary>
    Public Structure _
        Tabele_Baza_Tabela_Kolumny_Dodaj_Class
        Public Schema As String
        Public Baza As String
        Public Kolumna_IDENTITY As String
        Public Tabela As String
        ''' <summary>
        ''' Grown one slot at a time by Dodaj_Kolumne; it stays Nothing until the first column is
        ''' added.
        ''' </summary>
        Public Kolumny() As Kolumna
        ''' <summary>
        ''' Set by the first Wykonaj, so later calls on the same instance skip the index rebuild.
        ''' </summary>
        Public Czy_Byl_Index_Rebulid As Boolean

        Public Structure Kolumna
            Public Nazwa As String
            Public Typ As String
            Public Czy_NULL As Boolean
            Public Wartosc_DEFAULT As String
        End Structure

        ''' <summary>
        ''' Leaves Kolumny as Nothing and the rebuild flag False. At least one Dodaj_Kolumne call is
        ''' needed before Wykonaj, whose For Each throws on a Nothing array.
        ''' </summary>
        Public Sub New(ByVal _Schema As String, ByVal _Baza As String, ByVal _Kolumna_IDENTITY As String, ByVal _Tabela As String)
            Baza = _Baza
            Schema = _Schema
            Kolumna_IDENTITY = _Kolumna_IDENTITY
            Tabela = _Tabela
        End Sub

        ''' <summary>
        ''' Appends a prepared column; the order of calls is the order in which Wykonaj applies the
        ''' columns.
        ''' </summary>
        Public Sub Dodaj_Kolumne(ByVal _Kolumna As Kolumna)
            Try
                If IsNothing(Kolumny) Then
                    ' First column: ReDim with upper bound 0 gives a one-element array.
                    ReDim Preserve Kolumny(0)
                Else
                    ' The upper bound becomes the old length, adding exactly one slot. A length of
                    ' 3 becomes 4, and the new column goes to index 3 through Length - 1 below.
                    ReDim Preserve Kolumny(Me.Kolumny.Length) ' Bez wyciecia.
                End If
                Kolumny(Kolumny.Length - 1) = _Kolumna
            Catch ex As Exception
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Kolumny: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        ''' <summary>
        ''' Same append as the overload above, built from separate values. Typ is SQL type text such
        ''' as [nvarchar](50), and Wartosc_DEFAULT is SQL text, so a string default must carry its
        ''' own quotes, for example ''.
        ''' </summary>
        Public Sub Dodaj_Kolumne(ByVal _Nazwa As String, ByVal _Typ As String, ByVal _Czy_NULL As Boolean, ByVal _Wartosc_DEFAULT As String)
            Dim _Kolumna As New Kolumna
            _Kolumna.Nazwa = _Nazwa
            _Kolumna.Typ = _Typ
            _Kolumna.Czy_NULL = _Czy_NULL
            _Kolumna.Wartosc_DEFAULT = _Wartosc_DEFAULT

            Try
                If IsNothing(Kolumny) Then
                    ReDim Preserve Kolumny(0)
                Else
                    ReDim Preserve Kolumny(Me.Kolumny.Length) ' Bez wyciecia.
                End If
                Kolumny(Kolumny.Length - 1) = _Kolumna
            Catch ex As Exception
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Kolumny: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try


        End Sub

        ''' <summary>
        ''' Applies the collected definition in order: the optional index rebuild, then the table,
        ''' then each column through Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma. The results of those
        ''' calls are not examined here; their own failure handling decides whether the process
        ''' continues.
        ''' </summary>
        Public Sub Wykonaj()
            If Czy_Byl_Index_Rebulid = False Then
                Module_LOG.LOG_Zapisz_do_LOGu("Start: Exec sp_msforeachtable 'SET QUOTED_IDENTIFIER ON; ALTER INDEX ALL ON [" & Schema & "].[" & Tabela & "] REBUILD'", "", "Ścieżka do plików LOG")
                ' The Boolean argument is the comparison Baza = _Serwer_Konfiguracja. The
                ' statement therefore runs on the configuration database only when this definition
                ' targets that database by the same name; any other name goes to the working
                ' database.
                Module_JK_Tabele.Tabela_WykonajPolecenie("Exec sp_msforeachtable 'SET QUOTED_IDENTIFIER ON; ALTER INDEX ALL ON [" & Schema & "].[" & Tabela & "] REBUILD'", Baza = Module_JK_Tabele._Serwer_Konfiguracja, 0)
                Module_LOG.LOG_Zapisz_do_LOGu("Koniec: Exec sp_msforeachtable 'SET QUOTED_IDENTIFIER ON; ALTER INDEX ALL ON [" & Schema & "].[" & Tabela & "] REBUILD'", "", "Ścieżka do plików LOG")
                Czy_Byl_Index_Rebulid = True
            End If
            ' Creates the table with only its identity key column when it is missing; an existing
            ' table is left as it is and completed by the column loop.
            Module_JK_Tabele.Tabela_Dodaj_Jezeli_Nie_Ma(Schema, Baza, Tabela, Kolumna_IDENTITY)
            For Each ZEZ_Kolumna As Kolumna In Kolumny

                Module_JK_Tabele.Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(Schema, Baza, Tabela, ZEZ_Kolumna.Nazwa, ZEZ_Kolumna.Typ, ZEZ_Kolumna.Czy_NULL, ZEZ_Kolumna.Wartosc_DEFAULT)
            Next

        End Sub

    End Structure


    ''' <summary>
    ''' Reads dBase IV files through the Jet OLE DB provider: _strPath is the folder used as the
    ''' data source, and _from names the file-table. The caller supplies complete SQL fragments, and
    ''' the result is Nothing whenever the fill fails.
    ''' </summary>
    Public Function Tabela_Select_DBFIV(ByVal _select As String, ByVal _from As String, ByVal _filtr As String, ByVal _sortuj As String, ByVal _strPath As String,
  Optional ByVal _proba_Nr As Integer = 0) As DataTable
        Module_JK_Licencja.JK_Czy_Demo_DLL("Tabela_Select_DBFIV")
        Dim dtFoundEntry As DataTable = Nothing
        ' Builds, for example, Select A, B FROM KLIENCI WHERE A > 1 ORDER BY B. An empty _from
        ' drops the FROM keyword, and an empty filter or sort drops its clause; only _from is
        ' trimmed before its test.
        Dim strSQL As String = "Select " & _select &
        IIf(_from.Trim = "", "", " FROM ") & _from &
        IIf(_filtr = "", "", " WHERE " & _filtr) &
         IIf(_sortuj = "", "", " ORDER BY " & _sortuj)
        Try
            ' Each call opens its own OleDb connection; the module's SQL Server fields play no
            ' part here.
            Dim Lokal_ConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _strPath & ";Extended Properties=dBase IV"
            Dim Connection As New OleDb.OleDbConnection(Lokal_ConnectionString)
            Connection.Open()
            Dim da As New OleDb.OleDbDataAdapter(strSQL, Connection)
            Dim dataSet As New DataSet("dBaseTables")
            da.Fill(dataSet, "MydBase")
            dtFoundEntry = dataSet.Tables("MydBase")
            ' Clearing the last error text marks success for callers that test
            ' JK_Module1._Bledy_Ostatni_Komunikat.
            JK_Module1._Bledy_Ostatni_Komunikat = ""
        Catch ex As Exception

            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(strSQL, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)

            ' Retries only for timeout or deadlock messages, including the Polish deadlock-victim
            ' wording, matched on upper-cased text. Attempt numbers 0 to 4 may repeat, so at most
            ' six attempts run in total; any other error is not retried.
            If _proba_Nr < 5 And (InStr(ex.Message.ToUpper, "TIMEOUT") > 0 Or InStr(ex.Message.ToUpper, "TIME OUT") > 0 Or InStr(ex.Message.ToUpper, "TIME-OUT") > 0 Or
                InStr(ex.Message.ToUpper, "DEADLOCK") > 0 Or
                 InStr(ex.Message.ToUpper, "ofiara tego zakleszczenia".ToUpper) > 0) Then
                Tabela_Select_DBFIV(_select, _from, _filtr, _sortuj, _strPath, _proba_Nr + 1)
            End If

        End Try
        Return dtFoundEntry

    End Function

    ''' <summary>
    ''' Runs a SELECT on a fresh SqlConnection to either the working database or, with
    ''' _Czy_Konfiguracja, the configuration database, and returns the filled DataTable. The
    ''' database name comes from the shared connection's ConnectionString, while the server and
    ''' credentials come from the module fields, so the shared connection object must exist but need
    ''' not be open. On error it reports and returns Nothing.
    ''' </summary>
    Public Function Tabela_Select(ByVal _select As String, ByVal _from As String, ByVal _filtr As String, Optional ByVal _sortuj As String = "", Optional ByVal _Czy_Konfiguracja As Boolean = False,
         Optional ByVal _proba_Nr As Integer = 0) As DataTable

        Dim dtFoundEntry As DataTable = Nothing
        ' Example: ("ID, Nazwa", "dbo.T", "ID > 5", "Nazwa") gives SELECT ID, Nazwa FROM dbo.T
        ' WHERE ID > 5 order by Nazwa. With an empty _from only the SELECT list remains, so a bare
        ' expression such as 1 can be selected.
        Dim strSQL As String = "SELECT " & _select.Trim & IIf(_from.Trim = "", "", " FROM ") & _from.Trim & IIf(_filtr.Trim = "", "", " WHERE " & _filtr.Trim).ToString & IIf(_sortuj.Trim = "", "", " order by " & _sortuj.Trim).ToString
        Dim sDataBase As String = ""
        Try
            Using dtBufor As New DataTable
                Dim strSQLConnection As String = ""
                If _Czy_Konfiguracja = True Then
                    ' Takes the text from Initial Catalog= to the end, strips the key, and keeps
                    ' what comes before the next semicolon: Data Source=S;Initial
                    ' Catalog=Firma;user id=u gives Firma. The key must be present, because InStr
                    ' returns 0 otherwise and Mid with start 0 throws.
                    sDataBase = Mid(Connection_Konfiguracja.ConnectionString, InStr(Connection_Konfiguracja.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                    sDataBase = sDataBase.Split(";")(0)
                    strSQLConnection = "Data Source=" & _Serwer & ";Initial Catalog=" & sDataBase & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
                Else
                    sDataBase = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                    sDataBase = sDataBase.Split(";")(0)
                    strSQLConnection = "Data Source=" & _Serwer & ";Initial Catalog=" & sDataBase & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
                End If
                ' A new connection per call keeps this query independent of the shared commands'
                ' state, and Using closes it even when Fill throws.
                Using Connection As New SqlClient.SqlConnection(strSQLConnection)
                    Connection.Open()
                    Dim da As New SqlClient.SqlDataAdapter
                    da.SelectCommand = New SqlClient.SqlCommand(strSQL, Connection)
                    da.Fill(dtBufor)
                    da.Dispose()
                    Connection.Close()

                End Using
                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                Return dtBufor
            End Using


        Catch ex As Exception
            ' The closed-connection case is matched on the English message text. It reopens the
            ' shared connections through Ustaw_Polaczenie_SQL_NEW and reports the error with the
            ' attempt number.
            If InStr(ex.Message.ToUpper, "The connection's current state is closed.".ToUpper) > 0 Then
                Ustaw_Polaczenie_SQL_NEW(0)
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(strSQL, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                Tabela_WykonajPolecenie_Baza(sDataBase, strSQL, _proba_Nr + 1)
            Else

                ' For any other error, the database state is read from sys.databases over the
                ' configuration connection, with quotes in the name doubled by Tekst_SQL. If that
                ' read fails it yields Nothing, and nothing more is reported here.
                Dim oStanBazy_DT As DataTable = Tabela_WykonajPolecenie_ExecuteReader("SELECT state_desc FROM sys.databases WHERE name = N'" & Tekst_SQL(sDataBase) & "'", True, 0)
                If oStanBazy_DT IsNot Nothing AndAlso oStanBazy_DT.Rows.Count > 0 Then
                    ' Only ONLINE can lead to a retry, for timeouts and deadlocks under five
                    ' attempts. Each of the other listed states gets a message naming it, and a
                    ' state not listed here is not reported.
                    Select Case oStanBazy_DT.Rows(0)("state_desc")
                        Case "ONLINE"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(strSQL, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                            If _proba_Nr < 5 And (InStr(ex.Message.ToUpper, "TIMEOUT") > 0 Or InStr(ex.Message.ToUpper, "TIME OUT") > 0 Or InStr(ex.Message.ToUpper, "TIME-OUT") > 0 Or
                                InStr(ex.Message.ToUpper, "DEADLOCK") > 0 Or
                                 InStr(ex.Message.ToUpper, "ofiara tego zakleszczenia".ToUpper) > 0) Then
                                Tabela_WykonajPolecenie_Baza(sDataBase, strSQL, _proba_Nr + 1)
                            End If

                        Case "RESTORING"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie RESTORING – Trwa przywracanie kopii zapasowej.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "RECOVERING"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie RECOVERING – Baza jest uruchamiana (trwa wycofywanie lub zatwierdzanie transakcji).", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "RECOVERY_PENDING"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie RECOVERY_PENDING – SQL Server napotkał błąd podczas uruchamiania (np. brak plików).", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "SUSPECT"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie SUSPECT – Baza jest uszkodzona i niedostępna.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "OFFLINE"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie OFFLINE – Baza została ręcznie wyłączona przez administratora.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                    End Select


                End If


            End If

        End Try
        Return dtFoundEntry
    End Function

    ''' <summary>
    ''' Runs a non-query on a named database over a new connection and returns ExecuteNonQuery's
    ''' count, which is -1 for statements such as CREATE or ALTER. After a caught error the function
    ''' value stays 0. No CommandTimeout is set, so the SqlCommand default of 30 seconds applies
    ''' instead of _Serwer_SQL_CommandTimeout.
    ''' </summary>
    Public Function Tabela_WykonajPolecenie_Baza(ByVal _Nazwa_Bazy As String, ByVal Zapytanie As String,
       Optional ByVal _proba_Nr As Integer = 0) As Integer

        Try
            Dim Lokal_ConnectionString As String
            ' The server and credentials come from the module fields, so callers only name the
            ' database, for example when creating functions in another database.
            Lokal_ConnectionString = "Data Source=" & _Serwer & ";Initial Catalog=" & _Nazwa_Bazy & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
            Using Lokal_Connection As New SqlClient.SqlConnection(Lokal_ConnectionString)
                Lokal_Connection.Open()
                Dim Lokal_Command As New SqlClient.SqlCommand
                Lokal_Command.Connection = Lokal_Connection
                Lokal_Command.CommandText = Zapytanie
                Tabela_WykonajPolecenie_Baza = Lokal_Command.ExecuteNonQuery
                Lokal_Connection.Close()
            End Using
            ' Reset only after success; callers treat an empty value as success.
            JK_Module1._Bledy_Ostatni_Komunikat = ""
        Catch ex As Exception
            If InStr(ex.Message.ToUpper, "The connection's current state is closed.".ToUpper) > 0 Then
                Ustaw_Polaczenie_SQL_NEW(0)
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                Tabela_WykonajPolecenie_Baza(_Nazwa_Bazy, Zapytanie, _proba_Nr + 1)
            Else

                ' Same state diagnosis as in Tabela_Select, keyed on _Nazwa_Bazy instead of a name
                ' parsed from a shared connection.
                Dim oStanBazy_DT As DataTable = Tabela_WykonajPolecenie_ExecuteReader("SELECT state_desc FROM sys.databases WHERE name = N'" & Tekst_SQL(_Nazwa_Bazy) & "'", True, 0)
                If oStanBazy_DT IsNot Nothing AndAlso oStanBazy_DT.Rows.Count > 0 Then
                    Select Case oStanBazy_DT.Rows(0)("state_desc")
                        Case "ONLINE"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                            If _proba_Nr < 5 And (InStr(ex.Message.ToUpper, "TIMEOUT") > 0 Or InStr(ex.Message.ToUpper, "TIME OUT") > 0 Or InStr(ex.Message.ToUpper, "TIME-OUT") > 0 Or
                                InStr(ex.Message.ToUpper, "DEADLOCK") > 0 Or
                                 InStr(ex.Message.ToUpper, "ofiara tego zakleszczenia".ToUpper) > 0) Then
                                Tabela_WykonajPolecenie_Baza(_Nazwa_Bazy, Zapytanie, _proba_Nr + 1)
                            End If

                        Case "RESTORING"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & _Nazwa_Bazy & " w trybie RESTORING – Trwa przywracanie kopii zapasowej.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "RECOVERING"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & _Nazwa_Bazy & " w trybie RECOVERING – Baza jest uruchamiana (trwa wycofywanie lub zatwierdzanie transakcji).", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "RECOVERY_PENDING"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & _Nazwa_Bazy & " w trybie RECOVERY_PENDING – SQL Server napotkał błąd podczas uruchamiania (np. brak plików).", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "SUSPECT"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & _Nazwa_Bazy & " w trybie SUSPECT – Baza jest uszkodzona i niedostępna.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "OFFLINE"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & _Nazwa_Bazy & " w trybie OFFLINE – Baza została ręcznie wyłączona przez administratora.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                    End Select


                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' Main non-query helper of the schema sync. It opens a new connection to the working or
    ''' configuration database, applies _Serwer_SQL_CommandTimeout, and returns ExecuteNonQuery's
    ''' count: -1 for DDL such as ALTER TABLE, row counts for UPDATE or DELETE, and 0 when an error
    ''' was caught. The column rebuild path tests for -1 to accept its ALTER steps.
    ''' </summary>
    Public Function Tabela_WykonajPolecenie(ByVal Zapytanie As String, Optional ByVal _Czy_Konfiguracja As Boolean = False,
    Optional ByVal _proba_Nr As Integer = 0) As Integer
        Dim strSQLConnection As String = ""
        Dim sDataBase As String = ""
        ' The database name is resolved outside the Try, so a missing shared connection raises to
        ' the caller instead of being reported here.
        If _Czy_Konfiguracja = True Then
            sDataBase = Mid(Connection_Konfiguracja.ConnectionString, InStr(Connection_Konfiguracja.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
            sDataBase = sDataBase.Split(";")(0)
            strSQLConnection = "Data Source=" & _Serwer & ";Initial Catalog=" & sDataBase & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
        Else
            sDataBase = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
            sDataBase = sDataBase.Split(";")(0)
            strSQLConnection = "Data Source=" & _Serwer & ";Initial Catalog=" & sDataBase & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
        End If

        Try

            Using Connection As New SqlClient.SqlConnection(strSQLConnection)
                Connection.Open()
                Dim Command As New SqlClient.SqlCommand
                Command.Connection = Connection
                ' CInt is applied to the registry text; a non-numeric timeout throws inside the
                ' Try and is handled like a query error.
                Command.CommandTimeout = CInt(_Serwer_SQL_CommandTimeout)
                Command.CommandType = System.Data.CommandType.Text
                Command.CommandText = Zapytanie
                ' Assigning to the function name sets the return value before the cleanup lines
                ' run.
                Tabela_WykonajPolecenie = Command.ExecuteNonQuery
                Command.Dispose()
                Connection.Close()
                Connection.Dispose()
            End Using

            JK_Module1._Bledy_Ostatni_Komunikat = ""
        Catch ex As Exception

            If InStr(ex.Message.ToUpper, "The connection's current state is closed.".ToUpper) > 0 Then
                Ustaw_Polaczenie_SQL_NEW(0)
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                Tabela_WykonajPolecenie_Baza(sDataBase, Zapytanie, _proba_Nr + 1)
            Else

                ' Same state diagnosis as the other helpers; here too, a retry requires the ONLINE
                ' state.
                Dim oStanBazy_DT As DataTable = Tabela_WykonajPolecenie_ExecuteReader("SELECT state_desc FROM sys.databases WHERE name = N'" & Tekst_SQL(sDataBase) & "'", True, 0)
                If oStanBazy_DT IsNot Nothing AndAlso oStanBazy_DT.Rows.Count > 0 Then
                    Select Case oStanBazy_DT.Rows(0)("state_desc")
                        Case "ONLINE"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                            If _proba_Nr < 5 And (InStr(ex.Message.ToUpper, "TIMEOUT") > 0 Or InStr(ex.Message.ToUpper, "TIME OUT") > 0 Or InStr(ex.Message.ToUpper, "TIME-OUT") > 0 Or
                                InStr(ex.Message.ToUpper, "DEADLOCK") > 0 Or
                                 InStr(ex.Message.ToUpper, "ofiara tego zakleszczenia".ToUpper) > 0) Then
                                Tabela_WykonajPolecenie_Baza(sDataBase, Zapytanie, _proba_Nr + 1)
                            End If

                        Case "RESTORING"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie RESTORING – Trwa przywracanie kopii zapasowej.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "RECOVERING"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie RECOVERING – Baza jest uruchamiana (trwa wycofywanie lub zatwierdzanie transakcji).", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "RECOVERY_PENDING"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie RECOVERY_PENDING – SQL Server napotkał błąd podczas uruchamiania (np. brak plików).", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "SUSPECT"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie SUSPECT – Baza jest uszkodzona i niedostępna.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        Case "OFFLINE"
                            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie OFFLINE – Baza została ręcznie wyłączona przez administratora.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                    End Select
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs a query on the shared command of the chosen connection and returns the first column of
    ''' the first row, or Nothing when there is no row or an error is caught. Because it uses the
    ''' shared command, the connection must have been opened by Ustal_Connection or
    ''' Ustal_Connection_TEST, and any parameter left by P1 is still attached.
    ''' </summary>
    Public Function Tabela_WykonajPolecenie_Scalar(ByVal Zapytanie As String, ByVal _Czy_Konfiguracja As Boolean,
   Optional ByVal _proba_Nr As Integer = 0) As Object
        Module_JK_Licencja.JK_Czy_Demo_DLL("Tabela_WykonajPolecenie_Scalar")
        Dim Result As Object = Nothing
        Try
            If _Czy_Konfiguracja = True Then
                Tabela_WykonajPolecenie_Konfiguracja_Command.CommandText = Zapytanie
                Result = Tabela_WykonajPolecenie_Konfiguracja_Command.ExecuteScalar
            Else
                Tabela_WykonajPolecenie_Baza_Command.CommandText = Zapytanie
                Result = Tabela_WykonajPolecenie_Baza_Command.ExecuteScalar
            End If

            JK_Module1._Bledy_Ostatni_Komunikat = ""
        Catch ex As Exception
            ' Only the closed-connection case reopens. After Ustaw_Polaczenie_SQL_NEW the shared
            ' command is still bound to the same connection object, which is open again.
            If InStr(ex.Message.ToUpper, "The connection's current state is closed.".ToUpper) > 0 Then
                Ustaw_Polaczenie_SQL_NEW(0)
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                Tabela_WykonajPolecenie_Scalar(Zapytanie, _Czy_Konfiguracja, _proba_Nr + 1)
            Else

                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                ' Other errors are retried only for timeouts and deadlocks; attempts 0 to 4 may
                ' repeat, giving at most six runs.
                If _proba_Nr < 5 And (InStr(ex.Message.ToUpper, "TIMEOUT") > 0 Or InStr(ex.Message.ToUpper, "TIME OUT") > 0 Or InStr(ex.Message.ToUpper, "TIME-OUT") > 0 Or
                     InStr(ex.Message.ToUpper, "DEADLOCK") > 0 Or
                       InStr(ex.Message.ToUpper, "ofiara tego zakleszczenia".ToUpper) > 0) Then
                    Tabela_WykonajPolecenie_Scalar(Zapytanie, _Czy_Konfiguracja, _proba_Nr + 1)
                End If

            End If
        End Try


        Return Result
    End Function

    ''' <summary>
    ''' Runs a query and returns its rows as a DataTable loaded from a data reader, typed Object so
    ''' callers assign it to a DataTable. When the connection string cannot be built, for example
    ''' because the configuration connection was never created, the outer Try returns Nothing.
    ''' Errors during the query are reported, and the value then stays Nothing.
    ''' </summary>
    Public Function Tabela_WykonajPolecenie_ExecuteReader(ByVal Zapytanie As String, ByVal _Czy_Konfiguracja As Boolean,
      Optional ByVal _proba_Nr As Integer = 0) As Object
        Tabela_WykonajPolecenie_ExecuteReader = Nothing
        Try
            Dim strSQLConnection As String = ""
            Dim sDataBase As String = ""
            If _Czy_Konfiguracja = True Then
                sDataBase = Mid(Connection_Konfiguracja.ConnectionString, InStr(Connection_Konfiguracja.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                sDataBase = sDataBase.Split(";")(0)
                strSQLConnection = "Data Source=" & _Serwer & ";Initial Catalog=" & sDataBase & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
            Else
                sDataBase = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                sDataBase = sDataBase.Split(";")(0)
                strSQLConnection = "Data Source=" & _Serwer & ";Initial Catalog=" & sDataBase & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
            End If
            Try
                Using Connection As New SqlClient.SqlConnection(strSQLConnection)
                    Connection.Open()
                    Dim Command As New SqlClient.SqlCommand
                    Command.Connection = Connection
                    Command.CommandTimeout = CInt(_Serwer_SQL_CommandTimeout)
                    Command.CommandType = System.Data.CommandType.Text
                    Command.CommandText = Zapytanie

                    Dim dtBuforCalkowity As DataTable = New DataTable
                    ' Load fills from the first result set the reader returns. A batch whose
                    ' earlier statements produce no result set, such as the IF with CREATE
                    ' DATABASE below, still yields the row from its SELECT.
                    dtBuforCalkowity.Load(Command.ExecuteReader)
                    Tabela_WykonajPolecenie_ExecuteReader = dtBuforCalkowity
                    Command.Dispose()
                    Connection.Close()
                    Connection.Dispose()
                End Using
                JK_Module1._Bledy_Ostatni_Komunikat = ""
            Catch ex As Exception

                If InStr(ex.Message.ToUpper, "The connection's current state is closed.".ToUpper) > 0 Then
                    Ustaw_Polaczenie_SQL_NEW(0)
                    JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                    Tabela_WykonajPolecenie_Baza(sDataBase, Zapytanie, _proba_Nr + 1)
                Else

                    ' The state is read through this same function. When the server can't be reached that
                    ' read fails as well, so it is not read again from its own failure (retry number 6).
                    Dim oStanBazy_DT As DataTable = If(_proba_Nr > 5, Nothing, Tabela_WykonajPolecenie_ExecuteReader("SELECT state_desc FROM sys.databases WHERE name = N'" & Tekst_SQL(sDataBase) & "'", True, 6))
                    If oStanBazy_DT IsNot Nothing AndAlso oStanBazy_DT.Rows.Count > 0 Then
                        Select Case oStanBazy_DT.Rows(0)("state_desc")
                            Case "ONLINE"
                                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                                If _proba_Nr < 5 And (InStr(ex.Message.ToUpper, "TIMEOUT") > 0 Or InStr(ex.Message.ToUpper, "TIME OUT") > 0 Or InStr(ex.Message.ToUpper, "TIME-OUT") > 0 Or
                                    InStr(ex.Message.ToUpper, "DEADLOCK") > 0 Or
                                       InStr(ex.Message.ToUpper, "ofiara tego zakleszczenia".ToUpper) > 0) Then
                                    Tabela_WykonajPolecenie_Baza(sDataBase, Zapytanie, _proba_Nr + 1)
                                End If

                            Case "RESTORING"
                                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie RESTORING – Trwa przywracanie kopii zapasowej.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                            Case "RECOVERING"
                                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie RECOVERING – Baza jest uruchamiana (trwa wycofywanie lub zatwierdzanie transakcji).", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                            Case "RECOVERY_PENDING"
                                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie RECOVERY_PENDING – SQL Server napotkał błąd podczas uruchamiania (np. brak plików).", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                            Case "SUSPECT"
                                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie SUSPECT – Baza jest uszkodzona i niedostępna.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                            Case "OFFLINE"
                                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! baza " & sDataBase & " w trybie OFFLINE – Baza została ręcznie wyłączona przez administratora.", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        End Select
                    End If
                End If
            End Try
        Catch ex As Exception
            ' Reached only for errors outside the inner Try, mainly while reading the database
            ' name from a shared connection.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs a non-query on the shared command and returns text instead of a count. On success the
    ''' text is _Message_OK; otherwise it is _Message_Blad, followed by a space and the exception
    ''' message when _Czy_Dolaczyc_ExMessage is True. It does not retry, does not report through the
    ''' error handler, and does not reset JK_Module1._Bledy_Ostatni_Komunikat.
    ''' </summary>
    Public Function Tabela_WykonajPolecenie_Message(ByVal TekstPolecenia As String, ByVal _Czy_Konfiguracja As Boolean, ByVal _Message_OK As String, ByVal _Message_Blad As String,
                                      Optional ByVal _Czy_Dolaczyc_ExMessage As Boolean = True) As String
        Module_JK_Licencja.JK_Czy_Demo_DLL("Tabela_WykonajPolecenie_Message")
        ' Preset to the success text, so any path that does not throw returns it.
        Tabela_WykonajPolecenie_Message = _Message_OK
        Try
            If _Czy_Konfiguracja = True Then
                Tabela_WykonajPolecenie_Konfiguracja_Command.CommandText = TekstPolecenia
                Tabela_WykonajPolecenie_Konfiguracja_Command.ExecuteNonQuery()
            Else
                Tabela_WykonajPolecenie_Baza_Command.CommandText = TekstPolecenia
                Tabela_WykonajPolecenie_Baza_Command.ExecuteNonQuery()
            End If

        Catch ex As Exception
            If _Czy_Dolaczyc_ExMessage Then
                Tabela_WykonajPolecenie_Message = _Message_Blad & " " & ex.Message
            Else
                Tabela_WykonajPolecenie_Message = _Message_Blad
            End If
        End Try


    End Function

    ''' <summary>
    ''' Returns an empty string on success and the exception message on failure, so callers test for
    ''' empty text. Like the function above, it runs on the shared command without retries.
    ''' </summary>
    Public Function Tabela_WykonajPolecenie_Message_Ex(ByVal TekstPolecenia As String, ByVal _Czy_Konfiguracja As Boolean) As String
        Module_JK_Licencja.JK_Czy_Demo_DLL("Tabela_WykonajPolecenie_Message_Ex")
        Tabela_WykonajPolecenie_Message_Ex = ""
        Try
            If _Czy_Konfiguracja = True Then
                Tabela_WykonajPolecenie_Konfiguracja_Command.CommandText = TekstPolecenia
                Tabela_WykonajPolecenie_Konfiguracja_Command.ExecuteNonQuery()
            Else
                Tabela_WykonajPolecenie_Baza_Command.CommandText = TekstPolecenia
                Tabela_WykonajPolecenie_Baza_Command.ExecuteNonQuery()
            End If
        Catch ex As Exception

            Tabela_WykonajPolecenie_Message_Ex = ex.Message
        End Try
    End Function

    Public Function Tabela_WykonajPolecenie_P1(ByVal Zapytanie As String, ByVal _Czy_Konfiguracja As Boolean, ByVal _P1_Text As String,
Optional ByVal _proba_Nr As Integer = 0) As Integer
        Module_JK_Licencja.JK_Czy_Demo_DLL("Tabela_WykonajPolecenie_P1")
        ' The value travels as a parameter rather than inside the SQL text, so quotes and long
        ' text in _P1_Text need no escaping.
        Dim param_P1_Text As New SqlClient.SqlParameter("@_P1_Text", SqlDbType.NText)
        param_P1_Text.Value = _P1_Text
        Try
            If _Czy_Konfiguracja = True Then
                Tabela_WykonajPolecenie_Konfiguracja_Command.CommandText = Zapytanie
                ' Clearing first matters because the shared command keeps its parameters between
                ' calls. The parameter stays attached after this call until the next P1 call
                ' clears it.
                Tabela_WykonajPolecenie_Konfiguracja_Command.Parameters.Clear()
                Tabela_WykonajPolecenie_Konfiguracja_Command.Parameters.Add(param_P1_Text)
                Tabela_WykonajPolecenie_P1 = Tabela_WykonajPolecenie_Konfiguracja_Command.ExecuteNonQuery
            Else
                Tabela_WykonajPolecenie_Baza_Command.CommandText = Zapytanie
                Tabela_WykonajPolecenie_Baza_Command.Parameters.Clear()
                Tabela_WykonajPolecenie_Baza_Command.Parameters.Add(param_P1_Text)
                Tabela_WykonajPolecenie_P1 = Tabela_WykonajPolecenie_Baza_Command.ExecuteNonQuery
            End If

            JK_Module1._Bledy_Ostatni_Komunikat = ""
        Catch ex As Exception
            If InStr(ex.Message.ToUpper, "The connection's current state is closed.".ToUpper) > 0 Then
                Ustaw_Polaczenie_SQL_NEW(0)
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                Tabela_WykonajPolecenie_P1(Zapytanie, _Czy_Konfiguracja, _P1_Text, _proba_Nr + 1)
            Else

                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(Zapytanie, 1, 50), "|") & " (próba " & _proba_Nr & " z 5 ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)

                If _proba_Nr < 5 And (InStr(ex.Message.ToUpper, "TIMEOUT") > 0 Or InStr(ex.Message.ToUpper, "TIME OUT") > 0 Or InStr(ex.Message.ToUpper, "TIME-OUT") > 0 Or
                    InStr(ex.Message.ToUpper, "DEADLOCK") > 0 Or
                       InStr(ex.Message.ToUpper, "ofiara tego zakleszczenia".ToUpper) > 0) Then
                    Tabela_WykonajPolecenie_P1(Zapytanie, _Czy_Konfiguracja, _P1_Text, _proba_Nr + 1)
                End If

            End If
        End Try
    End Function


    ''' <summary>
    ''' Registers the HASP licence data with Module_JK_Licencja, then runs the normal connection
    ''' setup with the fixed licence list KB;KP and returns whatever Ustal_Connection returns.
    ''' </summary>
    Public Function Ustal_Connection_HASP(ByVal _Forma_Wolajaca As Object, ByVal Czy_Pokazac_Okno_Logowania_Do_App As Boolean, ByVal _Numer_HASP As String, ByVal _Numery_NIP As String, ByVal _Nazwa_BR As String,
                        ByVal _Licencja_Data_Do As String, ByVal _Licencja_Asysta_Do As String, ByVal _Licencja_Wersja As String, ByVal _Licencja_WersjaNr As Integer, Optional ByVal test_daty_produkcji As Boolean = True) As Boolean
        Module_JK_Licencja.JK_Licencja_HASP(_Numer_HASP, _Numery_NIP, _Nazwa_BR, _Licencja_Data_Do, _Licencja_Asysta_Do, _Licencja_Wersja, _Licencja_WersjaNr)
        Return Ustal_Connection(_Forma_Wolajaca, Czy_Pokazac_Okno_Logowania_Do_App, "KB;KP", test_daty_produkcji)
    End Function


    Public Function Tabela_Insert(ByVal _tabela As String, ByVal _kolumny As String, ByVal _wartosci As String, ByVal _oddaj As String, ByVal _oddaj_ID As String, ByVal _Czy_Konfiguracja As Boolean,
                         Optional ByVal _proba_Nr As Integer = 0) As Object

        Dim Result As Object = Nothing
        ' @@IDENTITY is the last identity value generated in the session, including by triggers,
        ' so the lookup matches the new row only when no trigger on _tabela inserts into another
        ' identity table.
        Dim strCommand As String = "INSERT INTO " & _tabela.Trim() & " (" & _kolumny.Trim() & ") VALUES (" & _wartosci.Trim() & "); SELECT " & _oddaj & " FROM " & _tabela & " WHERE " & _oddaj_ID & " = @@IDENTITY"

        Try
            If _Czy_Konfiguracja = True Then
                Tabela_WykonajPolecenie_Konfiguracja_Command.CommandText = strCommand
                ' The INSERT returns no rows, so ExecuteScalar reads the first cell of the
                ' SELECT's result.
                Result = Tabela_WykonajPolecenie_Konfiguracja_Command.ExecuteScalar
            Else
                Tabela_WykonajPolecenie_Baza_Command.CommandText = strCommand
                Result = Tabela_WykonajPolecenie_Baza_Command.ExecuteScalar
            End If


            JK_Module1._Bledy_Ostatni_Komunikat = ""
        Catch ex As Exception
            If InStr(ex.Message.ToUpper, "The connection's current state is closed.".ToUpper) > 0 Then
                Ustaw_Polaczenie_SQL_NEW(0)
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(strCommand, 1, 50), "|") & " (próba " & _proba_Nr & " ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                Tabela_Insert(_tabela, _kolumny, _wartosci, _oddaj, _oddaj_ID, _Czy_Konfiguracja, _proba_Nr + 1)
            Else

                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Module_JK_Funkcje.Komunikat_Podziel(Mid(strCommand, 1, 50), "|") & " (próba " & _proba_Nr & " ) ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                If _proba_Nr < 5 And (InStr(ex.Message.ToUpper, "TIMEOUT") > 0 Or InStr(ex.Message.ToUpper, "TIME OUT") > 0 Or InStr(ex.Message.ToUpper, "TIME-OUT") > 0 Or
                    InStr(ex.Message.ToUpper, "DEADLOCK") > 0 Or
                       InStr(ex.Message.ToUpper, "ofiara tego zakleszczenia".ToUpper) > 0) Then
                    Tabela_Insert(_tabela, _kolumny, _wartosci, _oddaj, _oddaj_ID, _Czy_Konfiguracja, _proba_Nr + 1)
                End If

            End If

        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Closes and reopens the shared working connection, and also the configuration connection when
    ''' _Wspolpraca_Z_Optima is True, so the shared commands, still bound to the same objects, work
    ''' again. On failure it reports and calls itself with the next attempt number; attempt numbers
    ''' up to 5 retry, so at most seven opens run before it returns False.
    ''' </summary>
    Public Function Ustaw_Polaczenie_SQL_NEW(Optional ByVal _Proba_Polaczenia As Integer = 0) As Boolean
        Try
            Try
                ' Close errors are ignored, so a connection in any state, including a broken one,
                ' still reaches Open.
                Connection_Baza.Close()
            Catch ex As Exception
            End Try

            Connection_Baza.Open()
            ' The configuration connection is touched only with the flag on, matching when
            ' Ustal_Connection creates it.
            If _Wspolpraca_Z_Optima = True Then
                Try
                    Connection_Konfiguracja.Close()
                Catch ex As Exception
                End Try

                Connection_Konfiguracja.Open()
            End If
            Return True
        Catch ex As Exception
            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd! (Ustaw_Polaczenie_SQL_NEW) Próba połączenia: " & _Proba_Polaczenia, ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            ' Trace: attempts 0 to 5 each fail and recurse; attempt 6 fails and returns False
            ' here.
            If _Proba_Polaczenia > 5 Then
                Return False
            End If
            Ustaw_Polaczenie_SQL_NEW(_Proba_Polaczenia + 1)
        End Try
    End Function

    ''' <summary>
    ''' Startup gate for the calling form. It handles the login and registration steps, checks
    ''' versions, reads settings from the registry, opens the shared connections, syncs the
    ''' program's own tables, and finally checks licence dates and acceptances. The outcome is
    ''' written to _Forma_Wolajaca.Tag and _Ustanowione_Connection, so the caller's object must
    ''' accept a Boolean in Tag. A failed connection shows JK_Form_Konfiguracja and, when that
    ''' closes with OK, starts the whole sequence again.
    ''' </summary>
    Public Function Ustal_Connection(ByVal _Forma_Wolajaca As Object, ByVal Czy_Pokazac_Okno_Logowania_Do_App As Boolean, Optional ByVal _Licencje_Optimy As String = "KB;KP", Optional ByVal test_daty_produkcji As Boolean = True) As Boolean


        ' Read once, so later calls, including the recursive retry after reconfiguration, reuse
        ' the cached answer; a change to the setting takes effect only in a new process.
        If IsNothing(Czy_Pokazac_Okno_Logowania_Do_App_CFG) Then
            Czy_Pokazac_Okno_Logowania_Do_App_CFG = (JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Czy pokazać okno logowania do aplikacji", "Tak").ToString.Trim.ToUpper = "TAK")
        End If

        ' Login is prepared here but performed at the end, only on the SQL path, and only when
        ' both the registry setting and the caller ask for it.
        If _Czy_Jest_SQL AndAlso Czy_Pokazac_Okno_Logowania_Do_App_CFG AndAlso Czy_Pokazac_Okno_Logowania_Do_App Then
            JK_Logowanie_Do_App_Module.JK_Logowanie_Do_App_Inicjuj()
        End If

        ' Unless registration is skipped module-wide, an unregistered program must finish the
        ' registration dialog with OK; cancelling returns False before any connection is made.
        If Not JK_Form_Rejestracja_Aplikacji_Module.JK_Form_Rejestracja_Aplikacji_Pomin Then
            Dim Form_Rejestracji As New JK_Form_Rejestracja_Aplikacji
            If Not Form_Rejestracji.JK_Czy_Aplikacja_Zarejestrowane() Then
                If Form_Rejestracji.ShowDialog() = DialogResult.OK Then
                    Module_JK_Funkcje.Po_Rejestracji_Aplikacji()
                Else
                    Return False
                End If
            End If
        End If


        ' When the external version check fails, Tag is set to False and the function exits before
        ' any registry or connection work; _Ustanowione_Connection is not changed on this path.
        If _Wspolpraca_Z_Optima = True Then
            If _Sprawdzac_Wersje_Optimy = True Then
                If JK_Module_Optima.Sprawdz_Wersje_Optimy() = False Then
                    _Forma_Wolajaca.Tag = False
                    Exit Function
                End If
            End If
        End If


        Dim Lokal_Wersja() As String = My.Application.Info.Version.ToString.Split(".")
        If _Czy_Jest_SQL Then
            If JK_Rejestry.Rejestr_Czy_jest("Wersja", False) = True Then
                Dim Rejestr_Wersja() As String = JK_Rejestry.Rejestr_Odczytaj("Wersja", False).ToString.Split(".")
                If Format(CInt(Rejestr_Wersja(0)), "00000") & Format(CInt(Rejestr_Wersja(1)), "00000") & Format(CInt(Rejestr_Wersja(2)), "00000") & Format(CInt(Rejestr_Wersja(3)), "00000") < Format(CInt(Lokal_Wersja(0)), "00000") & Format(CInt(Lokal_Wersja(1)), "00000") & Format(CInt(Lokal_Wersja(2)), "00000") & Format(CInt(Lokal_Wersja(3)), "00000") Then
                    ' A newer program version turns the new-version notice back on and asks for
                    ' the settings again before connecting.
                    JK_Rejestry.Rejestr_Zapisz("Pokazuj informacja o nowszych/lepszych wersjach <Tak/Nie>", "Tak", False)
                    Dim Form_Konfiguracji As Form
                    Form_Konfiguracji = New JK_Form_Konfiguracja
                    If Form_Konfiguracji.ShowDialog = DialogResult.OK Then
                        JK_Rejestry.Rejestr_UsunRejestrTree("Ustawienia okien")
                    Else
                        ' Command() is the process command line; with AUTOINSTALL the warning is
                        ' skipped, but the function still fails.
                        If Command() <> "AUTOINSTALL" Then
                            Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", "||Bez poprawnego ustalenia połączenia z SQL dalsza praca nie jest mozliwa!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                        End If
                        _Forma_Wolajaca.Tag = False
                        _Ustanowione_Connection = False
                        Return False
                    End If
                End If
            End If


            ' Rejestr_Odczytaj_DopiszJezeliNieMa writes a default log folder under the user's
            ' application data when the registry has none. If creating the folder fails, logging
            ' is redirected to the program folder.
            If Not System.IO.Directory.Exists(JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Ścieżka do plików LOG", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG")) Then

                Try
                    System.IO.Directory.CreateDirectory(JK_Rejestry.Rejestr_Odczytaj("Ścieżka do plików LOG", False))
                Catch ex As Exception
                    Module_LOG.LOG_Ustaw_Sciezke_Do_Pliku(My.Application.Info.DirectoryPath)
                End Try


            End If

            ' Recording the running version here means the settings dialog above appears only once
            ' per upgrade, provided this point is reached.
            JK_Rejestry.Rejestr_Zapisz("Wersja", My.Application.Info.Version.ToString, False)


            Try
                ' The registry reads and the connection opens share this Try, so both a missing
                ' value and an unreachable server lead to the reconfiguration dialog in the Catch.
                _Serwer = JK_Rejestry.Rejestr_Odczytaj("Serwer_Komputer", False)
                ' A server value that already contains a backslash keeps its own instance name.
                ' Otherwise Serwer_Instancja, if present, is appended; HOST and INST give
                ' HOST\INST.
                If InStr(_Serwer, "\") = 0 Then
                    If JK_Rejestry.Rejestr_Czy_jest("Serwer_Instancja", False) = True Then
                        _Serwer = _Serwer & "\" & JK_Rejestry.Rejestr_Odczytaj("Serwer_Instancja", False)
                    End If
                End If
                _Serwer_Baza = JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza", False)
                _Serwer_Baza_Akronim = JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza_Akronim", False)
                _Serwer_Konfiguracja = JK_Rejestry.Rejestr_Odczytaj("Serwer_Konfiguracja", False)
                Dim obj_test As Object
                ' A missing value leaves Integrated Security off, and so does any text other than
                ' TRUE, ignoring case and surrounding spaces.
                obj_test = JK_Rejestry.Rejestr_Odczytaj("Serwer_Integrated_Security", False)
                If Not IsNothing(obj_test) Then
                    _Serwer_Integrated_Security = IIf(obj_test.ToString.Trim.ToUpper = "TRUE", True, False)
                Else
                    _Serwer_Integrated_Security = False
                End If

                _Serwer_User = JK_Rejestry.Rejestr_Odczytaj("Serwer_User", False)
                ' The registry value is passed through JK_Kr, and the result is what the
                ' connection strings below embed.
                _Serwer_Haslo = Module_JK_Funkcje.JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Serwer_Haslo", False), False, "")

                ' Read without a default, so this key must exist. CInt on an empty or non-numeric
                ' value throws when the commands below are created, and control then goes to the
                ' Catch.
                _Serwer_SQL_CommandTimeout = JK_Rejestry.Rejestr_Odczytaj("Serwer_SQL_CommandTimeout", False)


                __OPT_Operator = JK_Rejestry.Rejestr_Odczytaj("Nakladka_Operator", False)
                __OPT_Haslo = Module_JK_Funkcje.JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Nakladka_Haslo", False), False, "")
                ' Strips the CDN_ prefix from the database acronym; CDN_Firma becomes Firma.
                __OPT_Baza = Replace(JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza_Akronim", False), "CDN_", "")

                ' Same layout as the strings the per-call helpers rebuild later, so both paths
                ' reach the same server and database.
                Dim ConnectionString_Baza As String = "Data Source=" & _Serwer & ";Initial Catalog=" & _Serwer_Baza & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
                Connection_Baza = New SqlConnection(ConnectionString_Baza)
                Connection_Baza.Open()


                ' The shared command is created after Open; Scalar, Insert, P1 and the Message
                ' helpers use it.
                Tabela_WykonajPolecenie_Baza_Command = New SqlCommand
                Tabela_WykonajPolecenie_Baza_Command.Connection = Connection_Baza
                Tabela_WykonajPolecenie_Baza_Command.CommandTimeout = CInt(_Serwer_SQL_CommandTimeout)
                Tabela_WykonajPolecenie_Baza_Command.CommandType = System.Data.CommandType.Text


                If _Wspolpraca_Z_Optima = True Then
                    Dim ConnectionString_Konfiguracja As String = "Data Source=" & _Serwer & ";Initial Catalog=" & _Serwer_Konfiguracja & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
                    Connection_Konfiguracja = New SqlConnection(ConnectionString_Konfiguracja)
                    Connection_Konfiguracja.Open()

                    Tabela_WykonajPolecenie_Konfiguracja_Command = New SqlCommand
                    Tabela_WykonajPolecenie_Konfiguracja_Command.Connection = Connection_Konfiguracja
                    Tabela_WykonajPolecenie_Konfiguracja_Command.CommandTimeout = CInt(_Serwer_SQL_CommandTimeout)
                    Tabela_WykonajPolecenie_Konfiguracja_Command.CommandType = System.Data.CommandType.Text
                End If
                ' Success is signalled through the caller's Tag before the licence and table work;
                ' later steps may set it back to False.
                _Forma_Wolajaca.Tag = True
                _Ustanowione_Connection = True

                Module_JK_Licencja.JK_Licencja(_Wspolpraca_Z_Optima, _Wspolpraca_Z_Subiekt)

                ' Tabela_CFG, Tabeal_STAT and Tabeal_Komunikaty each skip their column work when
                ' the registry shows that this version already synced that database; Tabeal_STAT
                ' also starts the retention handling.
                If _Czy_Jest_SQL Then
                    Tabela_CFG()
                    Tabeal_STAT()
                    Tabeal_Komunikaty("")

                    ' A failed update check sets Tag to False while the connection stays open and
                    ' _Ustanowione_Connection stays True.
                    If _Sprawdzac_Wersje Then
                        Tabeal_CDN_JK_Nakladki("")
                        If Module_JK_Update.Sprawdz_Wersje() = False Then
                            _Forma_Wolajaca.Tag = False
                        End If
                    End If
                    JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_Zamknij_Okno()
                End If

                Module_JK_Licencja.JK_UploadFile_UzyciaAplikacji_Timer_async()
                Module_JK_Update.JK_Update_Start(True, _Button_Aktualizacji)

            Catch ex As Exception
                ' Any failure from the registry reads through the update start ends up here, and
                ' the message includes the exception text.
                Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "Połączenie z SQL", "Połączenie z serwerem SQL NIE powiodło się.||Ustal poprawne połączenie.||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                Dim Form_Konfiguracji As Form
                Form_Konfiguracji = New JK_Form_Konfiguracja
                ' OK restarts the whole function, so the registry values are read again, and the
                ' recursive call's result is returned directly.
                If Form_Konfiguracji.ShowDialog = DialogResult.OK Then
                    Return Ustal_Connection(_Forma_Wolajaca, Czy_Pokazac_Okno_Logowania_Do_App, _Licencje_Optimy, test_daty_produkcji)
                Else
                    Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", "Bez poprawnego ustalenia połączenia z SQL dalsza praca nie jest mozliwa!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    _Forma_Wolajaca.Tag = False
                    _Ustanowione_Connection = False

                End If


                If Not System.IO.Directory.Exists(JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Ścieżka do plików LOG", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG")) Then
                    Try
                        System.IO.Directory.CreateDirectory(JK_Rejestry.Rejestr_Odczytaj("Ścieżka do plików LOG", False))
                    Catch ex1 As Exception
                        Module_LOG.LOG_Ustaw_Sciezke_Do_Pliku(My.Application.Info.DirectoryPath)
                    End Try
                End If

            End Try
        Else

            ' Path without SQL: only the settings dialog is shown, and the connection counts as
            ' established unless that dialog is cancelled.
            Dim Form_Konfiguracji As Form
            Form_Konfiguracji = New JK_Form_Konfiguracja
            Form_Konfiguracji.Tag = True

            _Ustanowione_Connection = True

            ' The dialog appears when the stored version is older than the running one, compared
            ' with the same five-digit padding as above, or when no version is stored yet;
            ' otherwise nothing is shown.
            If JK_Rejestry.Rejestr_Czy_jest("Wersja", False) = True Then
                Dim Rejestr_Wersja() As String = JK_Rejestry.Rejestr_Odczytaj("Wersja", False).ToString.Split(".")
                If Format(CInt(Rejestr_Wersja(0)), "00000") & Format(CInt(Rejestr_Wersja(1)), "00000") & Format(CInt(Rejestr_Wersja(2)), "00000") & Format(CInt(Rejestr_Wersja(3)), "00000") < Format(CInt(Lokal_Wersja(0)), "00000") & Format(CInt(Lokal_Wersja(1)), "00000") & Format(CInt(Lokal_Wersja(2)), "00000") & Format(CInt(Lokal_Wersja(3)), "00000") Then
                    JK_Rejestry.Rejestr_Zapisz("Pokazuj informacja o nowszych/lepszych wersjach <Tak/Nie>", "Tak", False)

                    If Form_Konfiguracji.ShowDialog = DialogResult.OK Then
                        JK_Rejestry.Rejestr_Zapisz("Wersja", My.Application.Info.Version.ToString, False)
                    Else
                        Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", "Bez poprawnego ustalenia parametrów dalsza praca nie jest mozliwa!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                        _Forma_Wolajaca.Tag = False
                        _Ustanowione_Connection = False

                        Exit Function
                    End If
                End If

            Else
                If Form_Konfiguracji.ShowDialog = DialogResult.OK Then
                    JK_Rejestry.Rejestr_Zapisz("Wersja", My.Application.Info.Version.ToString, False)
                Else
                    Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", "Bez poprawnego ustalenia parametrów dalsza praca nie jest mozliwa!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    _Forma_Wolajaca.Tag = False
                    _Ustanowione_Connection = False

                    Exit Function
                End If
            End If

            If Not System.IO.Directory.Exists(JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Ścieżka do plików LOG", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG")) Then
                Try
                    System.IO.Directory.CreateDirectory(JK_Rejestry.Rejestr_Odczytaj("Ścieżka do plików LOG", False))
                Catch ex1 As Exception
                    Module_LOG.LOG_Ustaw_Sciezke_Do_Pliku(My.Application.Info.DirectoryPath)
                End Try
            End If

            ' The licence check is skipped for the assembly named JK_Serwis.
            If My.Application.Info.AssemblyName.ToUpper <> "JK_Serwis".ToUpper Then
                Module_JK_Licencja.JK_Licencja(False, False)
            End If
            Module_JK_Licencja.JK_UploadFile_UzyciaAplikacji_Timer_async()
            Module_JK_Update.JK_Update_Start(True, _Button_Aktualizacji)
        End If

        ' The licence date checks run only when test_daty_produkcji is True and the caller's Tag
        ' has not already been set to False.
        If test_daty_produkcji Then
            If _Forma_Wolajaca.tag <> False Then
                ' When the production date of this version is not covered, the message offers
                ' several buttons; whatever is chosen, the caller is marked False and the function
                ' exits.
                If Module_JK_Licencja.JK_Czy_Data_Produkcji_OK() = False Then
                    Dim Rozpoznanie_Respond As DialogResult = Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Uwaga!", "|Asysta na program wygasła!|Nie masz uprawnień do używania programu w tej wersji!|Zainstaluj wcześniejszą wersję programu lub opłać aplikację.||Data produkcji tej wersji: " & Format(CDate(Module_JK_Licencja._Licencja_Data_Produkcji), "yyyy-MM-dd") & "|Data asysty: " & Module_JK_Licencja._Licencja_Asysta, "Przejdź do opłaty", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                    "Zamów odnowienie asysty", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, False, -1, DialogResult.OK, -1, "Zamknij", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    ' No sends the renewal order mail, OK opens the payment step, and Cancel does
                    ' nothing extra.
                    If Rozpoznanie_Respond = DialogResult.No Then
                        Module_JK_Poczta.JK_Wyslij_Poczte("orders@vendor.example", My.Application.Info.AssemblyName & " - Zamówienie odnowienia asysty.", "Witam," & Module_JK_Poczta.JK_Poczta_CrLF & Module_JK_Poczta.JK_Poczta_CrLF &
                                                         "Zamawiam odnowienie asysty na program: " & My.Application.Info.AssemblyName & Module_JK_Poczta.JK_Poczta_CrLF & Module_JK_Poczta.JK_Poczta_CrLF &
                                                         "Proszę o przesłanie faktury za odnowienie asysty na adres zwrotny tej poczty.", True)
                    ElseIf Rozpoznanie_Respond = DialogResult.Cancel Then

                    ElseIf Rozpoznanie_Respond = DialogResult.OK Then
                        PayNow_Module.JK_PayNow_New()
                    End If
                    _Forma_Wolajaca.Tag = False
                    _Ustanowione_Connection = False
                    Exit Function
                Else
                    Try
                        ' The support period counts as expiring when its end date is less than 60
                        ' days away or already past; a value CDate cannot read leaves the previous
                        ' flag unchanged.
                        If CDate(Module_JK_Licencja._Licencja_Asysta) < Now.AddDays(60) Then
                            Module_JK_Licencja._Licencja_Asysta_Wygasa = True
                        Else
                            Module_JK_Licencja._Licencja_Asysta_Wygasa = False
                        End If
                    Catch ex As Exception
                    End Try


                    ' The notice window is shown when the read flag is not TAK or its stored day
                    ' is more than ten days old, and showing it resets the flag to NIE. Example: a
                    ' day stored ten days ago plus ten equals today, which is not earlier than
                    ' today, so no window appears; one day later it does. Both keys get defaults
                    ' only when missing.
                    If Module_JK_Licencja._Licencja_Asysta_Wygasa Then
                        If JK_Rejestry.Rejestr_Czy_jest("Czy przeczytany komunikat o Asyście", False) = False Then JK_Rejestry.Rejestr_Zapisz("Czy przeczytany komunikat o Asyście", "NIE", False)
                        If JK_Rejestry.Rejestr_Czy_jest("Czy przeczytany komunikat o Asyście (data)", False) = False Then JK_Rejestry.Rejestr_Zapisz("Czy przeczytany komunikat o Asyście (data)", Format(Now, "yyyy-MM-dd"), False)
                        If JK_Rejestry.Rejestr_Odczytaj("Czy przeczytany komunikat o Asyście", False).ToString.Trim.ToUpper <> "TAK" Or Format(CDate(JK_Rejestry.Rejestr_Odczytaj("Czy przeczytany komunikat o Asyście (data)", False)).AddDays(10), "yyyy-MM-dd") < Format(Now, "yyyy-MM-dd") Then
                            JK_Rejestry.Rejestr_Zapisz("Czy przeczytany komunikat o Asyście", "NIE", False)
                            Dim frmAutor As New JK_Form_Autor
                            frmAutor.ShowDialog()
                        End If
                    End If
                End If

            End If
        End If

        ' Licence terms (L) and then warranty terms (G) must both be accepted. Each is asked again
        ' when its stored flag is not TAK or its date key is missing, and the answer is saved with
        ' today's date.
        If _Forma_Wolajaca.Tag = True Then
            Dim _Licencje_Akceptacja_L As Boolean = (JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Parametry L", "Nie").ToString.Trim.ToUpper = "TAK")
            Dim _Licencje_Akceptacja_G As Boolean = (JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Parametry G", "Nie").ToString.Trim.ToUpper = "TAK")

            If _Licencje_Akceptacja_L = False Or JK_Rejestry.Rejestr_Czy_jest("Parametry L data", False) = False Then
                _Licencje_Akceptacja_L = Module_JK_Licencja.JK_Licencja_Akceptacja()
                JK_Rejestry.Rejestr_Zapisz("Parametry L", IIf(_Licencje_Akceptacja_L, "Tak", "Nie"), False)
                JK_Rejestry.Rejestr_Zapisz("Parametry L data", Format(Now, "yyyy-MM-dd"), False)
            End If

            ' G is asked only after L has been accepted; when L is declined, G keeps its stored
            ' value, but the And below still fails.
            If _Licencje_Akceptacja_L Then
                If _Licencje_Akceptacja_G = False Or JK_Rejestry.Rejestr_Czy_jest("Parametry G data", False) = False Then
                    _Licencje_Akceptacja_G = Module_JK_Licencja.JK_Gwarancja_Akceptacja()
                    JK_Rejestry.Rejestr_Zapisz("Parametry G", IIf(_Licencje_Akceptacja_G, "Tak", "Nie"), False)
                    JK_Rejestry.Rejestr_Zapisz("Parametry G data", Format(Now, "yyyy-MM-dd"), False)
                End If
            End If
            ' Tag, and through it _Ustanowione_Connection, becomes False unless both acceptances
            ' hold.
            _Forma_Wolajaca.Tag = _Licencje_Akceptacja_L And _Licencje_Akceptacja_G

            _Ustanowione_Connection = _Forma_Wolajaca.Tag
        End If

        '*******
        If __Blokada_nowego_okna_statusu = False Then
            ' The new status window is opt-in through the registry, with Nie as the default, and
            ' is considered only when the module-level block is off.
            JK_Module1._Czy_Uzywac_Nowe_Okno_Statusu = (JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Czy używać nowego okna statusu <Tak/Nie>", "Nie").ToString.Trim.ToUpper = "TAK")
        Else
            JK_Module1._Czy_Uzywac_Nowe_Okno_Statusu = False
        End If
        '*******

        If _Czy_Jest_SQL Then
            ' On the SQL path, update messages are allowed from here on, whatever the outcome
            ' above.
            Module_JK_Update._Komunikaty_Czy_Mozna_Juz_Pokazac = True
        End If

        ' Login runs last; a failed login marks the caller False and returns False even when
        ' everything before it succeeded.
        If _Czy_Jest_SQL AndAlso Czy_Pokazac_Okno_Logowania_Do_App_CFG AndAlso Czy_Pokazac_Okno_Logowania_Do_App Then
            If JK_Logowanie_Do_App_Module.JK_Logowanie_Do_App(_Forma_Wolajaca) = False Then
                _Forma_Wolajaca.Tag = False
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Tests settings entered by the user without touching the module's server and credential
    ''' fields. It replaces the shared connections and commands with ones built from the arguments,
    ''' using a 15-second command timeout; methods that build their own connection string still use
    ''' _Serwer and the stored credentials. With _Wspolpraca_Z_Optima on, it also requires a row in
    ''' Cdn.Bazy whose Baz_Nazwa equals __Serwer_Baza_Akronim and whose Baz_Nieaktywna is 0.
    ''' </summary>
    Public Function Ustal_Connection_TEST(ByVal __Serwer As String, ByVal __Serwer_Integrated_Security As Boolean, ByVal __Serwer_User As String, ByVal __Serwer_Haslo As String, ByVal __Serwer_Baza As String,
                                     ByVal __Serwer_Konfiguracja As String, ByVal __Czy_Komunikat_OK As Boolean, ByVal __Serwer_Baza_Akronim As String) As Boolean
        Ustal_Connection_TEST = False
        ' Reset first, so a failed test leaves the module marked as not connected; the schema
        ' helpers refuse to run in that state.
        _Ustanowione_Connection = False
        Try
            Dim ConnectionString_Baza As String = "Data Source=" & __Serwer & ";Initial Catalog=" & __Serwer_Baza & ";" & IIf(__Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & __Serwer_User & ";password=" & __Serwer_Haslo).ToString
            Connection_Baza = New SqlConnection(ConnectionString_Baza)
            Connection_Baza.Open()


            Tabela_WykonajPolecenie_Baza_Command = New SqlCommand
            Tabela_WykonajPolecenie_Baza_Command.Connection = Connection_Baza
            ' Fifteen seconds instead of the registry timeout, so a test against a slow server
            ' ends quickly.
            Tabela_WykonajPolecenie_Baza_Command.CommandTimeout = 15
            Tabela_WykonajPolecenie_Baza_Command.CommandType = System.Data.CommandType.Text

            If _Wspolpraca_Z_Optima = True Then
                Dim ConnectionString_Konfiguracja As String = "Data Source=" & __Serwer & ";Initial Catalog=" & __Serwer_Konfiguracja & ";" & IIf(__Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & __Serwer_User & ";password=" & __Serwer_Haslo).ToString
                Connection_Konfiguracja = New SqlConnection(ConnectionString_Konfiguracja)
                Connection_Konfiguracja.Open()

                Tabela_WykonajPolecenie_Konfiguracja_Command = New SqlCommand
                Tabela_WykonajPolecenie_Konfiguracja_Command.Connection = Connection_Konfiguracja
                Tabela_WykonajPolecenie_Konfiguracja_Command.CommandTimeout = 15
                Tabela_WykonajPolecenie_Konfiguracja_Command.CommandType = System.Data.CommandType.Text
            End If

            Ustal_Connection_TEST = True
            _Ustanowione_Connection = True

            ' The acronym check uses a separate connection to the configuration database, built
            ' from the same arguments.
            If _Wspolpraca_Z_Optima = True Then
                Dim _Tabela As New DataTable
                Dim strSQLConnection As String = "Data Source=" & __Serwer & ";Initial Catalog=" & __Serwer_Konfiguracja & ";" & IIf(__Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & __Serwer_User & ";password=" & __Serwer_Haslo).ToString

                Using Connection As New SqlClient.SqlConnection(strSQLConnection)
                    Connection.Open()
                    Dim da As New SqlClient.SqlDataAdapter
                    ' The query is parameterised, so the acronym text needs no quoting; an acronym
                    ' of Nothing is sent as an empty string.
                    da.SelectCommand = New SqlClient.SqlCommand(" select * from Cdn.Bazy where Baz_Nazwa = @Baz_Nazwa  and   (Baz_Nieaktywna = 0)  ", Connection)
                    da.SelectCommand.Parameters.AddWithValue("@Baz_Nazwa", If(__Serwer_Baza_Akronim, ""))
                    da.Fill(_Tabela)
                    Connection.Close()
                End Using

                ' When no active row matches, the result goes back to False after the connections
                ' have already been replaced.
                If _Tabela.Rows.Count = 0 Then
                    Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Test akronimu firmy", "|Nie odnalazłem akronimu fimrmy: " & __Serwer_Baza_Akronim & "||Test NIE przebiegł pomyślnie.", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    Ustal_Connection_TEST = False
                    _Ustanowione_Connection = False
                End If
            End If
        Catch ex As Exception
            Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Test połączenia SQL", "|Test połączenia NIE przebiegł pomyślnie.||" & Module_JK_Funkcje.Komunikat_Podziel(ex.Message, "|"), "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            _Ustanowione_Connection = False
        End Try
    End Function

    ''' <summary>
    ''' Creates table dbo.JK_Nakladki with an identity key, a name and a version text when it does
    ''' not exist; an existing table is never altered. With a database name, the existence check
    ''' uses three-part names such as [Inna].sys.objects and OBJECT_ID of
    ''' [Inna].[dbo].[JK_Nakladki], and the CREATE runs in that database; without one, both use the
    ''' working database.
    ''' </summary>
    Public Sub Tabeal_CDN_JK_Nakladki(Optional ByVal _Nazwa_Bazy_SQL As String = "")
        Dim NazwaBazySQL As String = ""
        If _Nazwa_Bazy_SQL.Trim <> "" Then
            NazwaBazySQL = "[" & _Nazwa_Bazy_SQL & "]."
        End If
        If Tabela_Select("*", NazwaBazySQL & "sys.objects", "object_id = OBJECT_ID(N'" & NazwaBazySQL & "[dbo].[JK_Nakladki]') AND type in (N'U')", "", False).Rows.Count = 0 Then
            Dim Sql As String = ""
            Sql = Sql & "SET ANSI_NULLS ON" & vbCrLf
            Sql = Sql & "SET QUOTED_IDENTIFIER ON" & vbCrLf
            Sql = Sql & "CREATE TABLE [dbo].[JK_Nakladki](" & vbCrLf
            Sql = Sql & "[JK_Nakladki_ID] [int] IDENTITY(1,1) NOT NULL," & vbCrLf
            Sql = Sql & "[JK_Nakladki_Nazwa] [nvarchar](50) NOT NULL," & vbCrLf
            Sql = Sql & "[JK_Nakladki_Wersja] [nvarchar](50) NOT NULL," & vbCrLf
            Sql = Sql & "CONSTRAINT [PK_JK_Nakladki] PRIMARY KEY CLUSTERED " & vbCrLf
            Sql = Sql & "(" & vbCrLf
            Sql = Sql & "[JK_Nakladki_ID] Asc" & vbCrLf
            Sql = Sql & ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]" & vbCrLf
            Sql = Sql & ") ON [PRIMARY]" & vbCrLf
            ' The two SET lines run in the same batch as the CREATE.
            If _Nazwa_Bazy_SQL.Trim <> "" Then
                Module_JK_Tabele.Tabela_WykonajPolecenie_Baza(_Nazwa_Bazy_SQL, Sql)
            Else
                Module_JK_Tabele.Tabela_WykonajPolecenie(Sql, False)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Brings dbo.JK_CFG up to the expected columns once per database and program version. It
    ''' returns True when the work is done or already recorded; a column helper returning
    ''' Blad_Dodawania jumps to the label and leaves False. The database is the configuration one
    ''' when _Wspolpraca_Z_Optima is True, otherwise the working one.
    ''' </summary>
    Public Function Tabela_CFG() As Boolean
        Tabela_CFG = False
        Dim _Nazwa_Bazy As String = ""
        If _Wspolpraca_Z_Optima Then
            ' Same Initial Catalog extraction as in Tabela_Select; the Split below completes it
            ' for both branches.
            _Nazwa_Bazy = Mid(Connection_Konfiguracja.ConnectionString, InStr(Connection_Konfiguracja.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        Else
            _Nazwa_Bazy = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        End If
        _Nazwa_Bazy = _Nazwa_Bazy.Split(";")(0)


        ' The registry key combines table, database and version, for example Aktualizacja tabeli
        ' CFG [Firma] 1.2.10.0. A new version or another database gets its own key, which defaults
        ' to Nie, so the sync runs again.
        If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli CFG [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
            JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_AddInfo("Aktualizacja tabeli CFG...", False)
            If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_ID") Then GoTo Koniec_Tabela
            ' DoEvents between steps lets window messages, including updates to the progress
            ' window filled by AddInfo, be processed during long ALTERs.
            Application.DoEvents()
            ' Each column goes through Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma, which adds a
            ' missing column or rebuilds one whose type, nullability or default differs. The
            ' default arguments are SQL text, so '' is an empty string literal.
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_Aplikacja", "[nvarchar](50)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_Stanowisko", "[nvarchar](250)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_Uzytkownik", "[nvarchar](250)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_SessionID", "[nvarchar](250)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_Profil", "[nvarchar](250)", True, "'Podstawowy'") Then GoTo Koniec_Tabela
            Application.DoEvents()

            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_Uwagi", "[nvarchar](max)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_Typ", "[nvarchar](50)", True, "'tekst'") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_Parametr", "[nvarchar](max)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_Wartosc", "[nvarchar](max)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_ListaWartosci", "[nvarchar](max)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            ' A NOT NULL column added with a default fills existing rows from that default, here
            ' the server time from getdate().
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_TS", "[datetime]", False, "getdate()") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_GrupaPar", "[nvarchar](250)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()

            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_CFG", "CFG_Baza", "[nvarchar](250)", False, "''") Then GoTo Koniec_Tabela

            Application.DoEvents()
            JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_AddInfo("Zakończono aktualizację tabeli CFG.", False)
            ' The done flag is written only after every column step has passed; a jump to the
            ' label leaves Nie, so the next start tries again.
            JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli CFG [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Tak", False)
        End If

        Tabela_CFG = True
Koniec_Tabela:
    End Function

    ''' <summary>
    ''' Deletes this program's JK_STAT rows older than the configured number of days. The first call
    ''' reads the setting and, when it is positive, starts an hourly timer that repeats the
    ''' deletion; later calls skip that setup because the field is no longer -1.
    ''' </summary>
    Private Sub Tabela_STAT_Kasuj_Zapisy()
        ' Auto kasowanie po każdym uruchomieniu aplikacji
        If _Tabela_STAT_Co_Ile_Kasuj_Zapisy = -1 Then
            ' The registry value must exist and be numeric; otherwise CInt throws and the
            ' exception goes to the caller.
            _Tabela_STAT_Co_Ile_Kasuj_Zapisy = CInt(JK_Rejestry.Rejestr_Odczytaj("Kasuj statusy informacyjne starsze niż (ilość dni)", False).ToString.Trim)
            If _Tabela_STAT_Co_Ile_Kasuj_Zapisy > 0 Then
                ' 3600000 ms is one hour. A Windows Forms timer ticks on the UI thread, so the
                ' deletion runs between window messages.
                _Tabela_STAT_Co_Ile_Kasuj_Zapisy_Timer = New System.Windows.Forms.Timer With {
                    .Enabled = True,
                    .Interval = 3600000
                }
                ' The handler is added only once, because this block runs only while the field is
                ' -1.
                AddHandler _Tabela_STAT_Co_Ile_Kasuj_Zapisy_Timer.Tick, Sub() Tabela_STAT_Kasuj_Zapisy()
            End If
        End If
        If _Tabela_STAT_Co_Ile_Kasuj_Zapisy > 0 Then
            ' The cutoff is the day N days back, formatted as yyyy-MM-dd and converted with style
            ' 120, which means midnight at the start of that day; with 30 days, rows stamped at or
            ' before that midnight are deleted. Only rows whose STAT_Aplikacja equals this
            ' assembly's name are affected, and the database follows the status form's
            ' configuration flag.
            Tabela_WykonajPolecenie("DELETE FROM JK_STAT where STAT_Aplikacja ='" & My.Application.Info.AssemblyName.Trim & "' and  STAT_Godzina <= convert(datetime,'" & Format(Now.AddDays(-1 * _Tabela_STAT_Co_Ile_Kasuj_Zapisy), "yyyy-MM-dd") & "',120) ", Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji)
        End If
    End Sub

    ''' <summary>
    ''' Syncs the dbo.JK_STAT columns and rebuilds its two indexes once per database and version,
    ''' then runs the retention step. The database follows
    ''' Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji, and KNF in the registry key and
    ''' messages marks the configuration variant.
    ''' </summary>
    Public Function Tabeal_STAT() As Boolean
        Tabeal_STAT = False
        Dim _Nazwa_Bazy As String = ""
        If Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji Then
            _Nazwa_Bazy = Mid(Connection_Konfiguracja.ConnectionString, InStr(Connection_Konfiguracja.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        Else
            _Nazwa_Bazy = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        End If
        _Nazwa_Bazy = _Nazwa_Bazy.Split(";")(0)

        If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli STAT " & IIf(Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji, "KNF", "") & " [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
            JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_AddInfo("Aktualizacja tabeli STAT " & IIf(Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji, "KNF", "") & "...", False)
            If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_STAT", "STAT_ID") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_STAT", "STAT_Aplikacja", "[nvarchar](50)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_STAT", "STAT_Stanowisko", "[nvarchar](250)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            ' An empty-string default on a datetime column stores SQL Server's base date for rows
            ' added without a value.
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_STAT", "STAT_Godzina", "[datetime]", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_STAT", "STAT_Komunikat", "[nvarchar](max)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_STAT", "STAT_Status", "[int]", False, "") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_STAT", "STAT_Identyfikator", "[nvarchar](250)", True, "") Then GoTo Koniec_Tabela
            Application.DoEvents()

            Dim _SQL As String = ""

            ' *** Tworzenie ind nowe
            Dim _Tabela As DataTable = Tabela_Select("*", "sys.indexes", "name = 'Index_JK_STAT'", "", Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji)
            ' Each index is dropped when present and then created again, so its definition matches
            ' the code after every sync. sys.indexes is searched by name only, in whichever
            ' database the flag selects.
            If _Tabela.Rows.Count > 0 Then
                _SQL = "DROP INDEX [Index_JK_STAT] ON [dbo].[JK_STAT] " & vbCrLf
                Tabela_WykonajPolecenie(_SQL, Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji)
            End If
            ' STAT_ID leads the key, and as the identity column it makes every key distinct, so
            ' UNIQUE cannot fail on existing data.
            _SQL = " CREATE UNIQUE NONCLUSTERED INDEX [Index_JK_STAT] ON [dbo].[JK_STAT] " & vbCrLf
            _SQL &= " ( " & vbCrLf
            _SQL &= " " & vbTab & "[STAT_ID] ASC, " & vbCrLf
            _SQL &= " " & vbTab & "[STAT_Identyfikator] ASC, " & vbCrLf
            _SQL &= " " & vbTab & "[STAT_Status] ASC " & vbCrLf
            _SQL &= " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            Tabela_WykonajPolecenie(_SQL, Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji)

            _Tabela = Tabela_Select("*", "sys.indexes", "name = 'Index2_JK_STAT'", "", Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji)
            If _Tabela.Rows.Count > 0 Then
                _SQL = "DROP INDEX [Index2_JK_STAT] ON [dbo].[JK_STAT] " & vbCrLf
                Tabela_WykonajPolecenie(_SQL, Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji)
            End If
            _SQL = " CREATE UNIQUE NONCLUSTERED INDEX [Index2_JK_STAT] ON [dbo].[JK_STAT] " & vbCrLf
            _SQL &= " ( " & vbCrLf
            _SQL &= " " & vbTab & "[STAT_ID] ASC, " & vbCrLf
            _SQL &= " " & vbTab & "[STAT_Aplikacja] ASC, " & vbCrLf
            _SQL &= " " & vbTab & "[STAT_Godzina] ASC " & vbCrLf
            _SQL &= " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            Tabela_WykonajPolecenie(_SQL, Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji)

            JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_AddInfo("Zakończono aktualizację tabeli STAT " & IIf(Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji, "KNF", "") & ".", False)
            JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli STAT " & IIf(Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji, "KNF", "") & " [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Tak", False)
        End If

        ' Runs whenever the sync did not jump to the label, including when the sync was already
        ' recorded, so the retention setting is read on the first call of the process.
        Tabela_STAT_Kasuj_Zapisy()

        Tabeal_STAT = True
Koniec_Tabela:
    End Function

    ''' <summary>
    ''' Syncs dbo.JK_Komunikaty the same way as the other tables, once per database and version, in
    ''' the database chosen by the status form flag.
    ''' </summary>
    Public Sub Tabeal_Komunikaty(Optional ByVal _Nazwa_Bazy_SQL As String = "")
        Dim _Nazwa_Bazy As String = ""
        If Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji Then
            _Nazwa_Bazy = Mid(Connection_Konfiguracja.ConnectionString, InStr(Connection_Konfiguracja.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        Else
            _Nazwa_Bazy = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        End If
        _Nazwa_Bazy = _Nazwa_Bazy.Split(";")(0)


        If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_Komunikaty [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then

            JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_AddInfo("Aktualizacja tabeli JK_Komunikaty...", False)
            If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Komunikaty", "JK_Komunikaty_ID") Then GoTo Koniec_Tabela
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Komunikaty", "JK_Komunikaty_Aplikacja", "[nvarchar](50)", False, "''") Then GoTo Koniec_Tabela

            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Komunikaty", "JK_Komunikaty_Stanowisko", "[nvarchar](250)", False, "''") Then GoTo Koniec_Tabela
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Komunikaty", "JK_Komunikaty_Data", "[datetime]", False, "''") Then GoTo Koniec_Tabela

            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Komunikaty", "JK_Komunikaty_Komunikat", "[nvarchar](max)", False, "''") Then GoTo Koniec_Tabela
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Komunikaty", "JK_Komunikaty_Status", "[bit]", False, "0") Then GoTo Koniec_Tabela

            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Komunikaty", "JK_Komunikaty_Identyfikator", "[int]", False, "0") Then GoTo Koniec_Tabela

            JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_AddInfo("Zakończono aktualizację tabeli JK_Komunikaty.", False)
            JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_Komunikaty [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Tak", False)
        End If
Koniec_Tabela:
    End Sub

    ''' <summary>
    ''' Syncs dbo.JK_Operatorzy in the working database and makes sure an Admin operator exists for
    ''' this assembly name. On the first run of a version the Admin row is deleted and inserted
    ''' again with a password text produced by JK_Kr and ParamT_1 set to Tak; on later runs it is
    ''' inserted only when missing.
    ''' </summary>
    Public Sub Tabela_JK_Operatorzy()

        Dim _Nazwa_Bazy As String = ""
        ' Both branches read Connection_Baza, so the flag does not change the database here.
        If _Wspolpraca_Z_Optima Then
            _Nazwa_Bazy = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        Else
            _Nazwa_Bazy = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        End If
        _Nazwa_Bazy = _Nazwa_Bazy.Split(";")(0)


        ' Same per-database, per-version registry flag as the other table syncs.
        If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_Operatorzy [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
            JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_AddInfo("Aktualizacja tabeli JK_Operatorzy...", False)
            If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ID") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Aplikacja", "[nvarchar](50)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Operator", "[nvarchar](250)", False, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()

            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Haslo", "[nvarchar](max)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()

            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Param_1", "[bit]", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ParamT_1", "[nvarchar](250)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Param_2", "[bit]", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ParamT_2", "[nvarchar](250)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Param_3", "[bit]", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ParamT_3", "[nvarchar](250)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Param_4", "[bit]", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ParamT_4", "[nvarchar](250)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Param_5", "[bit]", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ParamT_5", "[nvarchar](250)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Param_6", "[bit]", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ParamT_6", "[nvarchar](250)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Param_7", "[bit]", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ParamT_7", "[nvarchar](250)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Param_8", "[bit]", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ParamT_8", "[nvarchar](250)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "Param_9", "[bit]", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()
            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Operatorzy", "ParamT_9", "[nvarchar](250)", True, "''") Then GoTo Koniec_Tabela
            Application.DoEvents()

            JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_Operatorzy [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Tak", False)

            ' Deleting before the insert keeps exactly one Admin row per assembly and resets its
            ' password and ParamT_1 on the first run of each version.
            Tabela_WykonajPolecenie("delete from dbo.JK_Operatorzy where Aplikacja = '" & My.Application.Info.AssemblyName & "' and Operator = 'Admin'", False)
            'ID | Aplikacja | Operator | Haslo | Param_1 | ParamT_1 | Param_2 | ParamT_2 | Param_3 | ParamT_3 | Param_4 | ParamT_4 | Param_5 | ParamT_5 | Param_6 | ParamT_6 | Param_7 | ParamT_7 | Param_8 | ParamT_8 | Param_9 | ParamT_9
            Tabela_Insert("JK_Operatorzy", "Aplikacja, Operator, Haslo, ParamT_1", "'" & My.Application.Info.AssemblyName & "','Admin','" & Module_JK_Funkcje.JK_Kr("admin", True, "") & "', 'Tak'", "ID", "ID", False)
            JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_AddInfo("Zakończono aktualizację tabeli JK_Operatorzy.", False)
            JK_Form_Aktualizacja_Tabel_Module.JK_Form_Aktualizacja_Tabel_Zamknij_Okno()
        Else
            ' On versions already synced, the Admin row is recreated only when it is missing; an
            ' existing row keeps its password.
            If Tabela_Select("Operator", "JK_Operatorzy", "Aplikacja = '" & My.Application.Info.AssemblyName & "' and Operator = 'Admin' ", "", False).Rows.Count = 0 Then
                Tabela_Insert("JK_Operatorzy", "Aplikacja, Operator, Haslo, ParamT_1", "'" & My.Application.Info.AssemblyName & "','Admin','" & Module_JK_Funkcje.JK_Kr("admin", True, "") & "', 'Tak'", "ID", "ID", False)
            End If

        End If
        ' Runs on every path that does not jump to the label and gives every Admin row without a
        ' ParamT_1 the value Tak; it is not limited to this assembly.
        Tabela_WykonajPolecenie("update JK_Operatorzy set ParamT_1 = 'Tak' where Operator = N'Admin' and ParamT_1 is null ", False)
Koniec_Tabela:
    End Sub

    ''' <summary>
    ''' Creates a table from a SQL script file in the program folder when sys.objects has no user
    ''' table of that name. The file name is appended to the program folder, and the file's whole
    ''' text is sent as one batch to the working database.
    ''' </summary>
    Public Sub Sprawdz_Tabele(ByVal _Nazwa_Pliku_SQL As String, ByVal _Nazwa_Tabeli As String, ByVal _Czy_Konfiguracja As Boolean)
        If Tabela_Select("*", "sys.objects", "object_id = OBJECT_ID(N'[dbo].[" & _Nazwa_Tabeli & "]') AND type in (N'U')", "", _Czy_Konfiguracja).Rows.Count = 0 Then
            Dim objReader As New System.IO.StreamReader(Module_JK_Funkcje.JK_LastChar(My.Application.Info.DirectoryPath, "\") & _Nazwa_Pliku_SQL)
            Dim Sql As String = ""
            Sql = objReader.ReadToEnd()
            Tabela_WykonajPolecenie(Sql, False)
        End If
    End Sub

    ''' <summary>
    ''' Creates or syncs dbo.JK_Mapowania and dbo.JK_Mapowania_Elem. The checked database name is
    ''' cached in JK_Form_Mapowanie_Module.Czy_Bylo_JK_Mapowanie_Sprawdz_Tabele, so repeated calls
    ''' for the same database return True at once unless Wymus_Sprawdzenie is set. Each table also
    ''' has its own registry flag per database and version.
    ''' </summary>
    Public Function JK_Mapowanie_Sprawdz_Tabele(ByVal Wymus_Sprawdzenie As Boolean, Optional ByVal Tabela_w_KNF As Boolean = True) As Boolean
        '****************************************************************
        ' *** Tworzenie tabeli JK_Mapowania ***
        ' *** Tworzenie tabeli JK_Mapowania_Elem ***
        '****************************************************************
        JK_Mapowanie_Sprawdz_Tabele = False
        Dim _Nazwa_Bazy As String = ""
        ' Tabela_w_KNF defaults to True, so the configuration database is used unless the caller
        ' passes False and the status flag is off.
        If Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji Or Tabela_w_KNF Then
            _Nazwa_Bazy = Mid(Connection_Konfiguracja.ConnectionString, InStr(Connection_Konfiguracja.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        Else
            _Nazwa_Bazy = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
        End If
        _Nazwa_Bazy = _Nazwa_Bazy.Split(";")(0)

        ' A different database name than the cached one, or a forced check, runs the sync;
        ' otherwise the earlier successful check is trusted.
        If JK_Form_Mapowanie_Module.Czy_Bylo_JK_Mapowanie_Sprawdz_Tabele <> _Nazwa_Bazy Or Wymus_Sprawdzenie Then

            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli Mapowania [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania", "JK_Mapowania_ID") Then GoTo Koniec

                'JK_Mapowania_ID | JK_Mapowania_Aplikacja | JK_Mapowania_Symbol | JK_Mapowania_Format | JK_Mapowania_KodowanieZnakow 
                'JK_Mapowania_Separator | JK_Mapowania_Nazwa_Arkusza 
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania", "JK_Mapowania_Aplikacja", "nvarchar(50)", False, "") Then GoTo Koniec
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania", "JK_Mapowania_Symbol", "nvarchar(250)", False, "") Then GoTo Koniec
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania", "JK_Mapowania_Format", "nvarchar(50)", False, "") Then GoTo Koniec
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania", "JK_Mapowania_KodowanieZnakow", "nvarchar(50)", False, "") Then GoTo Koniec
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania", "JK_Mapowania_Separator", "nvarchar(1)", False, "") Then GoTo Koniec
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania", "JK_Mapowania_Nazwa_Arkusza", "nvarchar(50)", False, "") Then GoTo Koniec
                ' The default is the current acronym wrapped in quotes, so rows that exist when
                ' the column is added receive that acronym.
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania", "JK_Mapowania_Akronim_Bazy", "nvarchar(50)", False, "'" & _Serwer_Baza_Akronim & "'") Then GoTo Koniec

                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli Mapowania [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Tak", False)
            End If

            If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli Mapowania_Elem [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
                If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania_Elem", "JK_Mapowania_Elem_ID") Then GoTo Koniec
                'JK_Mapowania_Elem_ID | JK_MapowaniaID | JK_Mapowania_WartoscLewa | JK_Mapowania_WartoscPrawa | JK_Mapowania_Dodatkowe
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania_Elem", "JK_MapowaniaID", "int", False, "") Then GoTo Koniec
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania_Elem", "JK_Mapowania_WartoscLewa", "nvarchar(50)", False, "") Then GoTo Koniec
                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania_Elem", "JK_Mapowania_WartoscPrawa", "nvarchar(50)", False, "") Then GoTo Koniec

                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania = Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", _Nazwa_Bazy, "JK_Mapowania_Elem", "JK_Mapowania_Dodatkowe", "bit", False, "0") Then GoTo Koniec

                JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli Mapowania_Elem [" & _Nazwa_Bazy & "] " & My.Application.Info.Version.ToString, "Tak", False)
            End If

            ' The cache is set only when both blocks passed; a jump to the label keeps the old
            ' cache and returns False.
            JK_Form_Mapowanie_Module.Czy_Bylo_JK_Mapowanie_Sprawdz_Tabele = _Nazwa_Bazy

            JK_Mapowanie_Sprawdz_Tabele = True
        Else
            ' ** Było sprawdzane i jest OK
            JK_Mapowanie_Sprawdz_Tabele = True
        End If
Koniec:
    End Function

    ''' <summary>
    ''' Creates [schema].[table] with a single int IDENTITY(1,1) column as its clustered primary key
    ''' PK_&lt;table&gt; when INFORMATION_SCHEMA.COLUMNS has no column for it in that catalog and
    ''' schema. It returns Byla_Tabela when the table exists, Dodano_Tabele after a clean CREATE,
    ''' and Blad_Dodawania without a connection; a failed CREATE ends the process through
    ''' Blad_Aktualizacji_Tabel.
    ''' </summary>
    Public Function Tabela_Dodaj_Jezeli_Nie_Ma(ByVal _SCHEMA As String, ByVal _Nazwa_Bazy As String, ByVal _Nazwa_Tabeli As String, ByVal _Kolumna_IDENTITY As String) As Tabela_Dodaj_Jezeli_Nie_Ma_wynik
        ' Preset to Blad_Dodawania, so the early exit without a connection reports failure.
        Tabela_Dodaj_Jezeli_Nie_Ma = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
        If _Ustanowione_Connection = False Then
            Exit Function
        End If

        ' Existence is judged by columns, so any table with at least one column counts. The last
        ' argument selects the configuration connection when the database name equals
        ' _Serwer_Konfiguracja as exact text.
        If Tabela_Select("*", "INFORMATION_SCHEMA.COLUMNS", "(TABLE_NAME = N'" & _Nazwa_Tabeli & "') AND (TABLE_CATALOG = N'" & _Nazwa_Bazy & "') AND (TABLE_SCHEMA = N'" & _SCHEMA & "')", "", _Nazwa_Bazy = _Serwer_Konfiguracja).Rows.Count = 0 Then
            ' Dodanie
            drop_constraint(False, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Kolumna_IDENTITY, "PK")

            ' The identity column name goes into the DDL without brackets, so it must be a plain
            ' SQL identifier.
            Dim _SQL As String = ""
            _SQL &= "CREATE TABLE [" & _SCHEMA & "].[" & _Nazwa_Tabeli & "]( " & vbCrLf
            _SQL &= vbTab & _Kolumna_IDENTITY & " [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
            _SQL &= " CONSTRAINT [PK_" & _Nazwa_Tabeli & "] PRIMARY KEY CLUSTERED  " & vbCrLf
            _SQL &= "( " & vbCrLf
            _SQL &= "            " & _Kolumna_IDENTITY & " Asc " & vbCrLf
            _SQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            _SQL &= ") ON [PRIMARY] " & vbCrLf
            Tabela_WykonajPolecenie(_SQL, _Nazwa_Bazy = _Serwer_Konfiguracja)
            ' Success is judged by the shared last-error text, which Tabela_WykonajPolecenie
            ' empties after a successful execute; any non-empty text counts as failure.
            If JK_Module1._Bledy_Ostatni_Komunikat = "" Then
                Tabela_Dodaj_Jezeli_Nie_Ma = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Dodano_Tabele
            Else
                Blad_Aktualizacji_Tabel("#CBłąd! => " & JK_Module1._Bledy_Ostatni_Komunikat)
                Tabela_Dodaj_Jezeli_Nie_Ma = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
            End If
        Else
            ' Nie dodanie
            Tabela_Dodaj_Jezeli_Nie_Ma = Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Byla_Tabela
        End If
    End Function

    ''' <summary>
    ''' Makes one column match the requested type, nullability and default. A missing column is
    ''' added. An existing column that differs is rebuilt through a temporary column
    ''' TMP_TMP_&lt;name&gt;: it is added with the target type, nullable and with the default, the
    ''' values are copied, it is altered to the target nullability, the old default and column are
    ''' dropped, and it is renamed. Most failures on that path end the process through
    ''' Blad_Aktualizacji_Tabel, some after dropping the temporary column.
    ''' </summary>
    Public Function Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma(ByVal _SCHEMA As String, ByVal _Nazwa_Bazy As String, ByVal _Nazwa_Tabeli As String, ByVal _Nazwa_Kolumny As String, ByVal _Typ_Kolumny As String, Optional ByVal _Czy_Mozna_NULL As Boolean = True, Optional ByVal _Wartosc_DEFAULT As String = "") As Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik
        Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
        If _Ustanowione_Connection = False Then
            Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Nie_Ustanowione_Connection
            Exit Function
        End If

        ' Obecny_Typ rebuilds the declared type from INFORMATION_SCHEMA. nvarchar with length 50
        ' gives NVARCHAR(50), length -1 gives NVARCHAR(MAX), decimal with precision 18 and scale 2
        ' gives DECIMAL(18,2), and types without a length, such as int or datetime, give INT or
        ' DATETIME. WDomyslna turns a missing default into empty text.
        Dim _Tabela As DataTable = Tabela_Select("isnull(COLUMN_DEFAULT,'') as WDomyslna, UPPER ( DATA_TYPE + case when CHAracter_maximum_length IS null and DATA_TYPE <> 'decimal' then '' else '(' + case when DATA_TYPE = 'decimal' then CAST(numeric_precision as nvarchar(10)) + ',' + CAST(numeric_scale as nvarchar(10)) else case when CHAracter_maximum_length = -1 then 'MAX' else cast(CHAracter_maximum_length as nvarchar(10)) end end + ')' end ) as Obecny_Typ , *",
                                                 "INFORMATION_SCHEMA.COLUMNS",
                                                 "(TABLE_NAME = N'" & _Nazwa_Tabeli & "') AND (TABLE_CATALOG = N'" & _Nazwa_Bazy & "') AND (TABLE_SCHEMA = N'" & _SCHEMA & "') and (COLUMN_NAME = '" & _Nazwa_Kolumny & "') ", "", _Nazwa_Bazy = _Serwer_Konfiguracja)
        ' A missing column is passed to the add helper, and its result is returned unchanged.
        If _Tabela.Rows.Count = 0 Then
            ' Dodanie
            Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma(_SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny, _Typ_Kolumny, _Czy_Mozna_NULL, _Wartosc_DEFAULT)
            Exit Function

        Else
            ' *** Sprawdzanie typu / wartosci domyślnych / null
            ' SQL Server shows a number default in double parentheses, ((0)), and other defaults in single ones, ('x') or (getdate()).
            Dim _sprawdz_Wartosc_DEFAULT As String = IIf(Mid(_Tabela.Rows(0).Item("WDomyslna").ToString.Trim, 1, 1) = "(", "(" & IIf(IsNumeric(_Wartosc_DEFAULT), "(" & _Wartosc_DEFAULT & ")", _Wartosc_DEFAULT) & ")", _Wartosc_DEFAULT)
            ' The requested type is compared without brackets and in upper case, so
            ' [nvarchar](250) becomes NVARCHAR(250) to line up with Obecny_Typ; any one of the
            ' three differences triggers the rebuild.
            If _Tabela.Rows(0).Item("Obecny_Typ").ToString.Trim.ToUpper <> _Typ_Kolumny.Replace("[", "").Replace("]", "").Trim.ToUpper Or _Tabela.Rows(0).Item("IS_Nullable") <> IIf(_Czy_Mozna_NULL, "YES", "NO") Or
                _Tabela.Rows(0).Item("WDomyslna").ToString.Trim <> _sprawdz_Wartosc_DEFAULT Then

                ' Zmiana
                ' Czy był DEFAULT ? trzeba dodać tymczasową i przenieść dane

                Dim RES As Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma(_SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, "TMP_TMP_" & _Nazwa_Kolumny, _Typ_Kolumny, True, _Wartosc_DEFAULT)
                ' Accepts Dodano_Kolumne, Zmieniono_Kolumne and Nic_Nie_Zmieniono; the last can
                ' occur when a temporary column left by an earlier run already matches.
                If RES >= 0 Then
                    ' The copy is a plain UPDATE with a three-part database.schema.table name, so
                    ' its count is 0 or more.
                    If Tabela_WykonajPolecenie("update " & _Nazwa_Bazy & "." & _SCHEMA & "." & _Nazwa_Tabeli & " set TMP_TMP_" & _Nazwa_Kolumny & " = " & _Nazwa_Kolumny & " ;", _Nazwa_Bazy = _Serwer_Konfiguracja) > -1 Then
                        ' An ALTER returns -1 from ExecuteNonQuery on success, while a caught
                        ' error yields 0, so -1 is the success test.
                        If Tabela_WykonajPolecenie("ALTER TABLE " & _Nazwa_Tabeli & "  ALTER COLUMN TMP_TMP_" & _Nazwa_Kolumny & " " & _Typ_Kolumny & " " & IIf(_Czy_Mozna_NULL, "NULL", "NOT NULL") & " ;", _Nazwa_Bazy = _Serwer_Konfiguracja) = -1 Then
                            ' The old default must go before the old column can be dropped;
                            ' DF_<table>_<column> is the name the add helper gives to defaults.
                            drop_constraint(False, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny, "DF")
                            ' Dropping the original column loses no data, because its values were
                            ' copied into the temporary column above.
                            If drop_column(False, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny) = -1 Then
                                ' sp_RENAME, with COLUMN as the object type, gives the temporary
                                ' column the original name; the table name is unqualified, so it
                                ' resolves in the connection's default schema.
                                If Tabela_WykonajPolecenie("sp_RENAME '" & _Nazwa_Tabeli & ".TMP_TMP_" & _Nazwa_Kolumny & "', '" & _Nazwa_Kolumny & "' , 'COLUMN' ;", _Nazwa_Bazy = _Serwer_Konfiguracja) = -1 Then
                                    Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Zmieniono_Kolumne
                                Else
                                    Blad_Aktualizacji_Tabel("sp_RENAME...")
                                    Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
                                End If
                            Else
                                Blad_Aktualizacji_Tabel("ALTER TABLE (1)...")
                                Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
                            End If

                        Else
                            ' Removes the temporary column's default and the temporary column,
                            ' both named with the TMP_TMP_ prefix, before the process ends.
                            drop_constraint(True, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny, "DF")
                            drop_column(True, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny)
                            Blad_Aktualizacji_Tabel("ALTER TABLE (2)...")
                            Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
                        End If
                    Else
                        drop_constraint(True, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny, "DF")
                        drop_column(True, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny)
                        Blad_Aktualizacji_Tabel("update...")
                        Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
                    End If
                Else
                    Blad_Aktualizacji_Tabel("Tabela_Kolumna_Dodaj_Valrelio_Nie_Ma (wynik: " & RES & " )")
                    Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = RES
                End If
            Else
                ' All three properties already match, so nothing is executed.
                Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Nic_Nie_Zmieniono

            End If
        End If

    End Function

    ''' <summary>
    ''' Logs the message, shows it in a modal window, and ends the process with exit code 1, so no
    ''' caller code after this call runs.
    ''' </summary>
    Private Sub Blad_Aktualizacji_Tabel(ByVal _Komunikat As String)
        Module_LOG.LOG_Zapisz_do_LOGu("Aktualizacja tabel przerwana z błędem! Dalsza praca nie jest możliwa! Sprawdź pliki LOG." & _Komunikat, "", "Ścieżka do plików LOG")

        Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "",
                           "|Aktualizacja tabel przerwana z błędem!||Dalsza praca nie jest możliwa!||Sprawdź pliki LOG.||" & _Komunikat, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        ' Environment.Exit ends the process without returning, even from deep inside the nested
        ' schema helpers.
        Environment.Exit(1)

    End Sub

    ''' <summary>
    ''' Adds a missing column with the given type, nullability and optional named default. For an
    ''' existing column whose properties differ, it only replaces the DEFAULT constraint and leaves
    ''' type and nullability unchanged. The result is Dodano_Kolumne, Zmieniono_Kolumne or
    ''' Nic_Nie_Zmieniono, or Blad_Dodawania when the last-error text is not empty.
    ''' </summary>
    Public Function Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma(ByVal _SCHEMA As String, ByVal _Nazwa_Bazy As String, ByVal _Nazwa_Tabeli As String, ByVal _Nazwa_Kolumny As String, ByVal _Typ_Kolumny As String, ByVal _Czy_Mozna_NULL As Boolean, Optional ByVal _Wartosc_DEFAULT As String = "") As Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
        If _Ustanowione_Connection = False Then
            Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Nie_Ustanowione_Connection
            Exit Function
        End If


        ' Unlike the rebuild helper, this reads the raw INFORMATION_SCHEMA values, so DATA_TYPE
        ' holds only the base name, such as nvarchar.
        Dim _Tabela As DataTable = Tabela_Select("*",
                                     "INFORMATION_SCHEMA.COLUMNS",
                                     "(TABLE_NAME = N'" & _Nazwa_Tabeli & "') AND (TABLE_CATALOG = N'" & _Nazwa_Bazy & "') AND (TABLE_SCHEMA = N'" & _SCHEMA & "') and (COLUMN_NAME = '" & _Nazwa_Kolumny & "') ", "", _Nazwa_Bazy = _Serwer_Konfiguracja)

        ' Keeps the part after the last dot for constraint names: dbo.JK_CFG gives JK_CFG, and
        ' JK_CFG stays as it is.
        Dim _Sprawdz_Nazwa_Tabeli() As String = _Nazwa_Tabeli.Trim.Split(".")
        Dim _Sprawdz_Nazwa_Tabeli_Input As String = _Sprawdz_Nazwa_Tabeli(_Sprawdz_Nazwa_Tabeli.Length - 1)
        If _Tabela.Rows.Count = 0 Then
            ' Dodanie

            drop_constraint(False, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny, "DF")
            ' Example: table JK_CFG, column CFG_Typ, type [nvarchar](50), nullable, default
            ' 'tekst' gives ALTER TABLE JK_CFG ADD CFG_Typ [nvarchar](50) NULL CONSTRAINT
            ' [DF_JK_CFG_CFG_Typ] DEFAULT ('tekst'). A NOT NULL column added to a table that has
            ' rows needs a default, or the ALTER fails.
            Tabela_WykonajPolecenie(" ALTER TABLE " & _Nazwa_Tabeli & " ADD " & _Nazwa_Kolumny & " " & _Typ_Kolumny & IIf(_Czy_Mozna_NULL, " NULL ", " NOT NULL ") & " " & IIf(_Wartosc_DEFAULT.Trim <> "", " CONSTRAINT [DF_" & _Sprawdz_Nazwa_Tabeli_Input & "_" & _Nazwa_Kolumny & "]  DEFAULT (" & _Wartosc_DEFAULT & ") ", "") & " ;", _Nazwa_Bazy = _Serwer_Konfiguracja)
            If JK_Module1._Bledy_Ostatni_Komunikat = "" Then
                Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Dodano_Kolumne
            Else
                Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
            End If
        Else

            ' *** Sprawdzanie typu / wartosci domyślnych / null
            If _Tabela.Rows(0).Item("DATA_TYPE").ToString.Trim.ToUpper <> _Typ_Kolumny.Trim.ToUpper Or
               _Tabela.Rows(0).Item("IS_NULLABLE").ToString.Trim.ToUpper <> IIf(_Czy_Mozna_NULL, "YES", "NO") Or
                _Tabela.Rows(0).Item("COLUMN_DEFAULT").ToString.Trim.ToUpper <> _Wartosc_DEFAULT.Trim.ToUpper Then

                ' Appending an empty string turns a DBNull default into empty text before
                ' trimming.
                Dim _wartosc_DEFAULT_Tabela As String = (_Tabela.Rows(0).Item("COLUMN_DEFAULT") & "").ToString.Trim
                ' The named default is dropped first, so a new one can be created under the same
                ' name.
                drop_constraint(False, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny, "DF")

                If _Wartosc_DEFAULT.Trim <> "" Then
                    ' Parentheses are removed from both sides before comparing. Stored ((0)) and
                    ' requested 0 both become 0, so no constraint is added; stored ('x') against
                    ' 'y' differ, and the new DEFAULT is created.
                    If _wartosc_DEFAULT_Tabela.Replace("(", "").Replace(")", "") <> _Wartosc_DEFAULT.Replace("(", "").Replace(")", "") Then
                        Tabela_WykonajPolecenie("ALTER TABLE " & _Nazwa_Tabeli & "  add  constraint [DF_" & _Sprawdz_Nazwa_Tabeli_Input & "_" & _Nazwa_Kolumny & "]  DEFAULT " & _Wartosc_DEFAULT & " FOR [" & _Nazwa_Kolumny & "]  ;", _Nazwa_Bazy = _Serwer_Konfiguracja)
                    End If

                End If
                If JK_Module1._Bledy_Ostatni_Komunikat = "" Then
                    Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Zmieniono_Kolumne
                Else
                    Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
                End If
                Exit Function
            Else
                Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Nic_Nie_Zmieniono
            End If
        End If
    End Function

    ''' <summary>
    ''' Overload for computed columns: it adds _Nazwa_Kolumny AS (expression) PERSISTED. When the
    ''' column already exists, it is dropped and added again, so an existing computed column is
    ''' always recreated.
    ''' </summary>
    Public Function Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma(ByVal _SCHEMA As String, ByVal _Nazwa_Bazy As String, ByVal _Nazwa_Tabeli As String, ByVal _Nazwa_Kolumny As String, ByVal _Typ_Kolumny As String, ByVal _computed_column As String) As Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik
        Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
        If _Ustanowione_Connection = False Then
            Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Nie_Ustanowione_Connection
            Exit Function
        End If


        Dim _Tabela As DataTable = Tabela_Select("*",
                                     "INFORMATION_SCHEMA.COLUMNS",
                                     "(TABLE_NAME = N'" & _Nazwa_Tabeli & "') AND (TABLE_CATALOG = N'" & _Nazwa_Bazy & "') AND (TABLE_SCHEMA = N'" & _SCHEMA & "') and (COLUMN_NAME = '" & _Nazwa_Kolumny & "') ", "", _Nazwa_Bazy = _Serwer_Konfiguracja)

        Dim _Sprawdz_Nazwa_Tabeli() As String = _Nazwa_Tabeli.Trim.Split(".")
        Dim _Sprawdz_Nazwa_Tabeli_Input As String = _Sprawdz_Nazwa_Tabeli(_Sprawdz_Nazwa_Tabeli.Length - 1)
        If _Tabela.Rows.Count = 0 Then
            ' Dodanie
            drop_constraint(False, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny, "DF")
            ' PERSISTED stores the computed value in the table, and SQL Server accepts it only for
            ' a deterministic expression.
            Tabela_WykonajPolecenie("ALTER TABLE " & _Nazwa_Tabeli & " ADD " & _Nazwa_Kolumny & " AS (" & _computed_column & ") PERSISTED  ;", _Nazwa_Bazy = _Serwer_Konfiguracja)
            If JK_Module1._Bledy_Ostatni_Komunikat = "" Then
                Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Dodano_Kolumne
            Else
                Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
            End If
        Else
            ' Because the column is dropped and added again, it moves to the end of the table's
            ' column order.
            drop_constraint(False, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny, "DF")
            drop_column(False, _SCHEMA, _Nazwa_Bazy, _Nazwa_Tabeli, _Nazwa_Kolumny)

            Tabela_WykonajPolecenie("ALTER TABLE " & _Nazwa_Tabeli & " ADD " & _Nazwa_Kolumny & " AS (" & _computed_column & ") PERSISTED  ;", _Nazwa_Bazy = _Serwer_Konfiguracja)
            If JK_Module1._Bledy_Ostatni_Komunikat = "" Then
                Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Zmieniono_Kolumne
            Else
                Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma = Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
            End If
        End If

    End Function

    ''' <summary>
    ''' Drops the constraint &lt;prefix&gt;_&lt;table&gt;_&lt;column&gt; from schema.table only when
    ''' OBJECT_ID finds it, so a call for a missing constraint does nothing. With czy_TMP_TMP the
    ''' name gets the temporary prefix: DF, JK_CFG and CFG_Typ give DF_JK_CFG_TMP_TMP_CFG_Typ.
    ''' </summary>
    Private Sub drop_constraint(ByVal czy_TMP_TMP As Boolean, ByVal _SCHEMA As String, ByVal _Nazwa_Bazy As String, ByVal _Nazwa_Tabeli As String, ByVal _Nazwa_Kolumny As String, ByVal _Prefix_Constraint As String)
        ' OBJECT_ID resolves the bracketed name in the connection's database and default schema;
        ' the connection is chosen by comparing the database name with _Serwer_Konfiguracja.
        Tabela_WykonajPolecenie("IF OBJECT_ID('[" & _Prefix_Constraint & "_" & _Nazwa_Tabeli & "_" & IIf(czy_TMP_TMP, "TMP_TMP_", "") & _Nazwa_Kolumny & "]' ) IS NOT NULL " & vbCrLf &
                      " ALTER TABLE " & _SCHEMA & "." & _Nazwa_Tabeli & "  drop constraint [" & _Prefix_Constraint & "_" & _Nazwa_Tabeli & "_" & IIf(czy_TMP_TMP, "TMP_TMP_", "") & _Nazwa_Kolumny & "]" &
                      " ;", _Nazwa_Bazy = _Serwer_Konfiguracja)
    End Sub
    ''' <summary>
    ''' Returns ExecuteNonQuery's value: -1 after a successful ALTER and 0 after a caught error; the
    ''' rebuild path compares it with -1.
    ''' </summary>
    Private Function drop_column(ByVal czy_TMP_TMP As Boolean, ByVal _SCHEMA As String, ByVal _Nazwa_Bazy As String, ByVal _Nazwa_Tabeli As String, ByVal _Nazwa_Kolumny As String) As Integer
        Return Tabela_WykonajPolecenie("ALTER TABLE " & _SCHEMA & "." & _Nazwa_Tabeli & "  drop column " & IIf(czy_TMP_TMP, "TMP_TMP_", "") & _Nazwa_Kolumny & " ;", _Nazwa_Bazy = _Serwer_Konfiguracja)
    End Function


    Public Sub Dodaj_Funkcje_SQL_JK_DostepneMagTwr(Optional ByVal _Nazwa_Bazy_SQL As String = "")
        Dim NazwaBazySQL As String = ""
        If _Nazwa_Bazy_SQL.Trim <> "" Then
            NazwaBazySQL = "[" & _Nazwa_Bazy_SQL & "]."
        End If
        ' Unlike the table check, no type filter is used, so any object with this name prevents
        ' the CREATE.
        If Tabela_Select("*", NazwaBazySQL & "sys.objects", "object_id = OBJECT_ID(N'" & NazwaBazySQL & "[dbo].[JK_DostepneMagTwr]')  ", "", False).Rows.Count = 0 Then
            Dim Sql As String = ""
            Sql = Sql & "CREATE FUNCTION [dbo].[JK_DostepneMagTwr](@Data varchar(50), @MAG_ID int, @TWR_ID int) " & vbCrLf
            Sql = Sql & "RETURNS TABLE with encryption" & vbCrLf
            Sql = Sql & "AS" & vbCrLf
            Sql = Sql & "RETURN " & vbCrLf
            Sql = Sql & "(SELECT  CDN.Towary.Twr_TwrId as TwrId, Magazyny.Mag_MagId as MagId, CDN.Towary.Twr_Kod as Kod, CDN.TwrIlosci.TwI_Ilosc - " & vbCrLf
            Sql = Sql & "CDN.TwrIlosci.TwI_Rezerwacje AS Dostepne, CDN.TwrIlosci.TwI_Ilosc as Ilosc, CDN.TwrIlosci.TwI_Braki as Braki, CDN.TwrIlosci.TwI_Rezerwacje as " & vbCrLf
            Sql = Sql & "Rezerwacje, CDN.TwrIlosci.TwI_Zamowienia as Zamowienia, Magazyny.Mag_Symbol as Mag_Symbol " & vbCrLf
            ' The inner query finds, per product and warehouse, the latest TwI_Data not after
            ' @Data; joining back on product, warehouse and that date picks the matching stock
            ' row. Example: rows dated on days 1, 5 and 9 with @Data on day 7 select the day-5
            ' row.
            Sql = Sql & "FROM CDN.TwrIlosci INNER JOIN (SELECT TwrIlosci_1.TwI_TwrId AS IDTOWARU, TwrIlosci_1.TwI_MagId AS MAGID, MAX(TwrIlosci_1.TwI_Data) AS " & vbCrLf
            Sql = Sql & "OSTDATA FROM CDN.TwrIlosci AS TwrIlosci_1 INNER JOIN CDN.Magazyny AS Magazyny_1 ON Magazyny_1.Mag_MagId = TwrIlosci_1.TwI_MagId WHERE " & vbCrLf
            ' Style 102 reads @Data as yyyy.mm.dd, so callers pass the date in that text form.
            Sql = Sql & "(TwrIlosci_1.TwI_Data <= CONVERT(DATETIME, @Data, 102) and TwrIlosci_1.TwI_TwrId=@TWR_ID) GROUP BY TwrIlosci_1.TwI_TwrId, TwrIlosci_1.TwI_MagId) " & vbCrLf
            Sql = Sql & "AS OSTSTANY ON OSTSTANY.IDTOWARU = CDN.TwrIlosci.TwI_TwrId AND OSTSTANY.OSTDATA = CDN.TwrIlosci.TwI_Data AND OSTSTANY.MAGID = " & vbCrLf
            Sql = Sql & "CDN.TwrIlosci.TwI_MagId INNER JOIN CDN.Magazyny AS Magazyny ON Magazyny.Mag_MagId = CDN.TwrIlosci.TwI_MagId INNER JOIN CDN.Towary ON " & vbCrLf
            Sql = Sql & "CDN.TwrIlosci.TwI_TwrId = CDN.Towary.Twr_TwrId " & vbCrLf
            Sql = Sql & "WHERE Mag_MagId=@MAG_ID) " & vbCrLf
            If _Nazwa_Bazy_SQL.Trim <> "" Then
                Tabela_WykonajPolecenie_Baza(_Nazwa_Bazy_SQL, Sql)
            Else
                Tabela_WykonajPolecenie(Sql, False)
            End If
        End If

    End Sub
    Public Sub Dodaj_Funkcje_SQL_JK_DostepneMag(Optional ByVal _Nazwa_Bazy_SQL As String = "")
        Dim NazwaBazySQL As String = ""
        If _Nazwa_Bazy_SQL.Trim <> "" Then
            NazwaBazySQL = "[" & _Nazwa_Bazy_SQL & "]."
        End If
        If Tabela_Select("*", NazwaBazySQL & "sys.objects", "object_id = OBJECT_ID(N'" & NazwaBazySQL & "[dbo].[JK_DostepneMag]')  ", "", False).Rows.Count = 0 Then
            Dim Sql As String = ""
            Sql = Sql & "CREATE FUNCTION [dbo].[JK_DostepneMag](@Data varchar(50), @MAG_ID int) " & vbCrLf
            Sql = Sql & "RETURNS TABLE with encryption " & vbCrLf
            Sql = Sql & "AS " & vbCrLf
            Sql = Sql & "Return " & vbCrLf
            Sql = Sql & "(SELECT  CDN.Towary.Twr_TwrId as TwrId, Magazyny.Mag_MagId as MagId, CDN.Towary.Twr_Kod as Kod, CDN.TwrIlosci.TwI_Ilosc - CDN.TwrIlosci.TwI_Rezerwacje AS Dostepne, CDN.TwrIlosci.TwI_Ilosc as Ilosc, CDN.TwrIlosci.TwI_Braki as Braki, CDN.TwrIlosci.TwI_Rezerwacje as Rezerwacje, CDN.TwrIlosci.TwI_Zamowienia as Zamowienia, Magazyny.Mag_Symbol as Mag_Symbol " & vbCrLf
            Sql = Sql & "FROM         CDN.TwrIlosci INNER JOIN (SELECT TwrIlosci_1.TwI_TwrId AS IDTOWARU, TwrIlosci_1.TwI_MagId AS MAGID, MAX(TwrIlosci_1.TwI_Data) AS OSTDATA FROM CDN.TwrIlosci AS TwrIlosci_1 INNER JOIN CDN.Magazyny AS Magazyny_1 ON Magazyny_1.Mag_MagId = TwrIlosci_1.TwI_MagId WHERE (TwrIlosci_1.TwI_Data <= CONVERT(DATETIME, @Data, 102)) GROUP BY TwrIlosci_1.TwI_TwrId, TwrIlosci_1.TwI_MagId) AS OSTSTANY ON OSTSTANY.IDTOWARU = CDN.TwrIlosci.TwI_TwrId AND OSTSTANY.OSTDATA = CDN.TwrIlosci.TwI_Data AND OSTSTANY.MAGID = CDN.TwrIlosci.TwI_MagId INNER JOIN CDN.Magazyny AS Magazyny ON Magazyny.Mag_MagId = CDN.TwrIlosci.TwI_MagId INNER JOIN CDN.Towary ON CDN.TwrIlosci.TwI_TwrId = CDN.Towary.Twr_TwrId " & vbCrLf
            Sql = Sql & "WHERE Mag_MagId=@MAG_ID) " & vbCrLf
            If _Nazwa_Bazy_SQL.Trim <> "" Then
                Tabela_WykonajPolecenie_Baza(_Nazwa_Bazy_SQL, Sql)
            Else
                Tabela_WykonajPolecenie(Sql, False)
            End If
        End If

    End Sub

    Public Sub Dodaj_Funkcje_SQL_JK_DostepneNotMagTwr(Optional ByVal _Nazwa_Bazy_SQL As String = "")
        Dim NazwaBazySQL As String = ""
        If _Nazwa_Bazy_SQL.Trim <> "" Then
            NazwaBazySQL = "[" & _Nazwa_Bazy_SQL & "]."
        End If
        If Tabela_Select("*", NazwaBazySQL & "sys.objects", "object_id = OBJECT_ID(N'" & NazwaBazySQL & "[dbo].[JK_DostepneNotMagTwr]')  ", "", False).Rows.Count = 0 Then
            Dim Sql As String = ""
            Sql = Sql & "CREATE FUNCTION [dbo].[JK_DostepneNotMagTwr](@Data varchar(50), @MAG_ID int, @TWR_ID int) " & vbCrLf
            Sql = Sql & "RETURNS TABLE with encryption " & vbCrLf
            Sql = Sql & "AS " & vbCrLf
            Sql = Sql & "RETURN " & vbCrLf
            Sql = Sql & "(SELECT  CDN.Towary.Twr_TwrId as TwrId, Magazyny.Mag_MagId as MagId, CDN.Towary.Twr_Kod as Kod, CDN.TwrIlosci.TwI_Ilosc - CDN.TwrIlosci.TwI_Rezerwacje AS Dostepne, CDN.TwrIlosci.TwI_Ilosc as Ilosc, CDN.TwrIlosci.TwI_Braki as Braki, CDN.TwrIlosci.TwI_Rezerwacje as Rezerwacje, CDN.TwrIlosci.TwI_Zamowienia as Zamowienia, Magazyny.Mag_Symbol as Mag_Symbol " & vbCrLf
            Sql = Sql & "FROM         CDN.TwrIlosci INNER JOIN (SELECT TwrIlosci_1.TwI_TwrId AS IDTOWARU, TwrIlosci_1.TwI_MagId AS MAGID, MAX(TwrIlosci_1.TwI_Data) AS OSTDATA FROM CDN.TwrIlosci AS TwrIlosci_1 INNER JOIN CDN.Magazyny AS Magazyny_1 ON Magazyny_1.Mag_MagId = TwrIlosci_1.TwI_MagId WHERE (TwrIlosci_1.TwI_Data <= CONVERT(DATETIME, @Data, 102) and TwrIlosci_1.TwI_TwrId=@TWR_ID) GROUP BY TwrIlosci_1.TwI_TwrId, TwrIlosci_1.TwI_MagId) AS OSTSTANY ON OSTSTANY.IDTOWARU = CDN.TwrIlosci.TwI_TwrId AND OSTSTANY.OSTDATA = CDN.TwrIlosci.TwI_Data AND OSTSTANY.MAGID = CDN.TwrIlosci.TwI_MagId INNER JOIN CDN.Magazyny AS Magazyny ON Magazyny.Mag_MagId = CDN.TwrIlosci.TwI_MagId INNER JOIN CDN.Towary ON CDN.TwrIlosci.TwI_TwrId = CDN.Towary.Twr_TwrId " & vbCrLf
            Sql = Sql & "WHERE Mag_MagId<>@MAG_ID) " & vbCrLf
            If _Nazwa_Bazy_SQL.Trim <> "" Then
                Tabela_WykonajPolecenie_Baza(_Nazwa_Bazy_SQL, Sql)
            Else
                Tabela_WykonajPolecenie(Sql, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns one product's latest stock row per warehouse, with no warehouse filter.
    ''' </summary>
    Public Sub Dodaj_Funkcje_SQL_JK_DostepneTwr(Optional ByVal _Nazwa_Bazy_SQL As String = "")
        Dim NazwaBazySQL As String = ""
        If _Nazwa_Bazy_SQL.Trim <> "" Then
            NazwaBazySQL = "[" & _Nazwa_Bazy_SQL & "]."
        End If
        If Tabela_Select("*", NazwaBazySQL & "sys.objects", "object_id = OBJECT_ID(N'" & NazwaBazySQL & "[dbo].[JK_DostepneTwr]')  ", "", False).Rows.Count = 0 Then
            Dim Sql As String = ""
            Sql = Sql & "CREATE FUNCTION [dbo].[JK_DostepneTwr](@Data varchar(50), @Twr_ID int) " & vbCrLf
            Sql = Sql & "RETURNS TABLE with encryption " & vbCrLf
            Sql = Sql & "AS " & vbCrLf
            Sql = Sql & "Return " & vbCrLf
            Sql = Sql & "(SELECT  CDN.Towary.Twr_TwrId as TwrId, Magazyny.Mag_MagId as MagId, CDN.Towary.Twr_Kod as Kod, CDN.TwrIlosci.TwI_Ilosc - CDN.TwrIlosci.TwI_Rezerwacje  AS Dostepne, CDN.TwrIlosci.TwI_Ilosc as Ilosc, CDN.TwrIlosci.TwI_Braki as Braki, CDN.TwrIlosci.TwI_Rezerwacje as Rezerwacje, CDN.TwrIlosci.TwI_Zamowienia as Zamowienia, Magazyny.Mag_Symbol as Mag_Symbol " & vbCrLf
            Sql = Sql & "FROM CDN.TwrIlosci INNER JOIN  (SELECT TwrIlosci_1.TwI_TwrId AS IDTOWARU, TwrIlosci_1.TwI_MagId AS MAGID, MAX(TwrIlosci_1.TwI_Data) AS OSTDATA FROM CDN.TwrIlosci AS TwrIlosci_1 INNER JOIN CDN.Magazyny AS Magazyny_1 ON Magazyny_1.Mag_MagId = TwrIlosci_1.TwI_MagId WHERE (TwrIlosci_1.TwI_Data <= CONVERT(DATETIME, @Data, 102))  GROUP BY TwrIlosci_1.TwI_TwrId, TwrIlosci_1.TwI_MagId) AS OSTSTANY ON OSTSTANY.IDTOWARU = CDN.TwrIlosci.TwI_TwrId AND  OSTSTANY.OSTDATA = CDN.TwrIlosci.TwI_Data AND OSTSTANY.MAGID = CDN.TwrIlosci.TwI_MagId INNER JOIN CDN.Magazyny AS Magazyny ON Magazyny.Mag_MagId = CDN.TwrIlosci.TwI_MagId INNER JOIN CDN.Towary ON CDN.TwrIlosci.TwI_TwrId = CDN.Towary.Twr_TwrId " & vbCrLf
            Sql = Sql & "WHERE TwI_TwrId=@Twr_ID) " & vbCrLf
            If _Nazwa_Bazy_SQL.Trim <> "" Then
                Tabela_WykonajPolecenie_Baza(_Nazwa_Bazy_SQL, Sql)
            Else
                Tabela_WykonajPolecenie(Sql, False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Creates the scalar function dbo.JK_EAN_x, which joins all codes stored for a product in
    ''' CDN.Twrean into one comma-separated text.
    ''' </summary>
    Public Sub Dodaj_Funkcje_SQL_JK_EANx(Optional ByVal _Nazwa_Bazy_SQL As String = "")
        Dim NazwaBazySQL As String = ""
        If _Nazwa_Bazy_SQL.Trim <> "" Then
            NazwaBazySQL = "[" & _Nazwa_Bazy_SQL & "]."
        End If
        If Tabela_Select("*", NazwaBazySQL & "sys.objects", "object_id = OBJECT_ID(N'" & NazwaBazySQL & "[dbo].[JK_EAN_x]')  ", "", False).Rows.Count = 0 Then
            Dim Sql As String = ""
            Sql = Sql & "CREATE  FUNCTION [dbo].[JK_EAN_x](@TwrID as int) " & vbCrLf
            Sql = Sql & "RETURNS NVARCHAR(max) with encryption " & vbCrLf
            Sql = Sql & "AS " & vbCrLf
            Sql = Sql & vbTab & "BEGIN " & vbCrLf
            Sql = Sql & vbTab & vbTab & "declare @wynik as nvarchar(max) " & vbCrLf
            Sql = Sql & vbTab & vbTab & "set @wynik='' " & vbCrLf
            Sql = Sql & vbTab & vbTab & "declare @TwE_EAN as nvarchar(40) " & vbCrLf
            ' A local fast-forward cursor walks the codes in the order the server returns them;
            ' there is no ORDER BY.
            Sql = Sql & vbTab & vbTab & "DECLARE K CURSOR LOCAL FAST_FORWARD FOR " & vbCrLf
            Sql = Sql & vbTab & vbTab & vbTab & "SELECT   TwE_EAN from CDN.Twrean where  TwE_TwrID =  @TwrID " & vbCrLf
            Sql = Sql & vbTab & vbTab & "OPEN K  " & vbCrLf
            Sql = Sql & vbTab & vbTab & vbTab & "WHILE 1=1 " & vbCrLf
            Sql = Sql & vbTab & vbTab & vbTab & vbTab & "BEGIN " & vbCrLf
            Sql = Sql & vbTab & vbTab & vbTab & vbTab & vbTab & "FETCH NEXT FROM K INTO @TwE_EAN " & vbCrLf
            Sql = Sql & vbTab & vbTab & vbTab & vbTab & vbTab & "IF @@FETCH_STATUS <> 0 BREAK " & vbCrLf
            ' A comma is added only between codes: codes A and B give A,B, and a product without
            ' codes returns an empty text.
            Sql = Sql & vbTab & vbTab & vbTab & vbTab & vbTab & "if @wynik <> '' set @wynik = @wynik + ','  " & vbCrLf
            Sql = Sql & vbTab & vbTab & vbTab & vbTab & vbTab & "set @wynik = @wynik + @TwE_EAN " & vbCrLf
            Sql = Sql & vbTab & vbTab & vbTab & vbTab & "END " & vbCrLf
            Sql = Sql & vbTab & vbTab & "CLOSE K " & vbCrLf
            Sql = Sql & vbTab & vbTab & "DEALLOCATE K " & vbCrLf
            Sql = Sql & vbTab & vbTab & "return @wynik " & vbCrLf
            Sql = Sql & vbTab & "end " & vbCrLf
            If _Nazwa_Bazy_SQL.Trim <> "" Then
                Tabela_WykonajPolecenie_Baza(_Nazwa_Bazy_SQL, Sql)
            Else
                Tabela_WykonajPolecenie(Sql, False)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Doubles single quotes for use inside an N'...' literal and turns Nothing into empty text;
    ''' a'b becomes a''b.
    ''' </summary>
    Private Function Tekst_SQL(ByVal _Tekst As String) As String
        Return If(_Tekst, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' True when master.dbo.sysdatabases lists the name; the query runs on the server of the
    ''' working connection.
    ''' </summary>
    Public Function Tabele_Czy_Jest_DataBase(ByVal NazwaBazy As String) As Boolean
        Dim _Tabela As DataTable = Tabela_Select("*",
                       "master.dbo.sysdatabases",
                       "( name  = N'" & Tekst_SQL(NazwaBazy) & "' ) ", "", False)
        If _Tabela.Rows.Count > 0 Then
            Return True
        Else

            Return False
        End If
    End Function
    ''' <summary>
    ''' Creates a database with collation Polish_CI_AS when it does not exist and reports Dodano or
    ''' JuzByla from the number the batch selects. Any error, including a Nothing result from the
    ''' reader helper, gives Blad_Dodawania.
    ''' </summary>
    Public Function Tabele_DataBase_Dodaj_Jezeli_Nie_Ma(ByVal NazwaBazy As String) As Tabele_DataBase_Dodaj_Jezeli_Nie_Ma_wynik

        Try
            ' The name is escaped twice: quotes are doubled for the lookup literal, and ] is
            ' doubled inside the brackets, so a]b becomes [a]]b].
            Dim zapytanie As String = "if not  exists(SELECT * FROM master.dbo.sysdatabases WHERE ( name  = N'" & Tekst_SQL(NazwaBazy) & "' ) ) begin; " &
                "CREATE DATABASE [" & If(NazwaBazy, "").Replace("]", "]]") & "]  COLLATE Polish_CI_AS; select 1; end; else select 2;"
            Dim _Test_Tabela As DataTable = Tabela_WykonajPolecenie_ExecuteReader(zapytanie, False)
            ' The first cell holds 1 or 2 and is converted to the enum on return.
            If _Test_Tabela.Rows.Count > 0 Then
                Return _Test_Tabela.Rows(0).Item(0)
            Else
                Return Tabele_DataBase_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
            End If
        Catch ex As Exception
            Return Tabele_DataBase_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania
        End Try

    End Function

    ''' <summary>
    ''' True when OBJECT_ID finds the name in the chosen database. The name is inserted unescaped,
    ''' so any quotes must already be doubled, and it may include a schema, for example dbo.JK_CFG.
    ''' </summary>
    Public Function Tabele_Czy_Jest_Obiekt(ByVal _Obiekt As String, Optional ByVal _Czy_Konfiguracja As Boolean = False) As Boolean
        Dim _Tabela As DataTable = Tabela_Select("*",
                  "sys.objects",
               "object_id = OBJECT_ID(N'" & _Obiekt & "')  ", "", _Czy_Konfiguracja)
        If _Tabela.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

End Module
