' Loads rows in batches by keyset paging: each query asks for the top N rows whose key column is
' greater than the key of the last row already held, so repeated calls append the next slice. The
' class runs this in a loop on a BackgroundWorker. It keeps the query parts in fields set when the
' worker starts, reads the last key from the bound grid on the UI thread, and adds rows back
' through Invoke until cancellation is requested. The module does the same synchronously into a
' caller's DataTable through two JK_Doczytaj_Dane2 overloads, keeping the last key in a
' module-level field. JK_Doczytaj_Dane2_Async runs one query on the thread pool and returns the
' new rows without changing the table.
Imports System.ComponentModel
Imports System.Threading

Public Class JK_Module_Doczytaj_Dane_Class
    '===========================================================
    'NIE UŻYWAC TEGO - Tworzony jest problem z otwieraniem form przy otwieranie pierwszego okna - zawiesza się aplikacja,
    '==========================================================
    Private WithEvents BackgroundWorker1 As New BackgroundWorker
    ''' <summary>
    ''' The query parts and key column below are copied here by JK_Doczytaj_Dane and read by DoWork
    ''' on the worker thread.
    ''' </summary>
    Dim _JK_Grid_Kolumna_Index As String = ""
    Dim _JK_Grid_Kolumna_Index_DataProperty As String = ""
    ''' <summary>
    ''' Key value of the last row in the grid, rebuilt at the start of every DoWork iteration and in
    ''' JK_Doczytaj_Dane_Przerwij; it becomes N in the "(key&gt;N)" condition.
    ''' </summary>
    Dim _Ostatnie_ID As Long = 0
    ''' <summary>
    ''' DataSource of this grid is used late-bound and must expose Rows with Count, indexed Item and
    ''' Add, as a DataTable does.
    ''' </summary>
    Dim _Wolajacy As System.Windows.Forms.DataGridView = Nothing
    Dim _Zapytanie_SQL_Select As String
    Dim _Zapytanie_SQL_From As String
    Dim _Zapytanie_SQL_Where As String
    Dim _Zapytanie_SQL_Sort As String

    ''' <summary>
    ''' Late-bound: any assigned object must have Visible and Value members; Nothing means no
    ''' progress is shown.
    ''' </summary>
    Public _Formant_Wskaznik_Progress As Object = Nothing
    ''' <summary>
    ''' Starts the background loop only when no worker is running; a call made while it runs is
    ''' ignored, and its arguments are not stored.
    ''' </summary>
    Public Sub JK_Doczytaj_Dane(ByRef Wolajacy As System.Windows.Forms.DataGridView,
                                JK_Grid_Kolumna_Index As String,
                                JK_Grid_Kolumna_Index_DataProperty As String,
                                     Zapytanie_SQL_Select As String,
                                     Zapytanie_SQL_From As String,
                                     Zapytanie_SQL_Where As String,
                                     Zapytanie_SQL_Sort As String)
        ' jeżeli Background już pracuje to nie robimy nic - czekać   
        '=====================================================

        If BackgroundWorker1.IsBusy <> True Then
            ' nie ma juz Background w pracy/działa więc można uruchomic kolejny
            '---------------------------------------------
            _Wolajacy = Wolajacy
            ' Fields are written only while the worker is idle, so a running loop never sees them
            ' change mid-batch.
            _JK_Grid_Kolumna_Index_DataProperty = JK_Grid_Kolumna_Index_DataProperty
            _JK_Grid_Kolumna_Index = JK_Grid_Kolumna_Index
            _Zapytanie_SQL_Select = Zapytanie_SQL_Select
            _Zapytanie_SQL_From = Zapytanie_SQL_From
            _Zapytanie_SQL_Where = Zapytanie_SQL_Where
            _Zapytanie_SQL_Sort = Zapytanie_SQL_Sort
            ' Create a background worker thread that ReportsProgress &
            ' SupportsCancellation  
            BackgroundWorker1.WorkerReportsProgress = True
            ' Needed so that CancelAsync in JK_Doczytaj_Dane_Przerwij does not throw
            ' InvalidOperationException.
            BackgroundWorker1.WorkerSupportsCancellation = True
            If BackgroundWorker1.IsBusy <> True Then
                ' Start the asynchronous operation.
                BackgroundWorker1.RunWorkerAsync()
            End If

        Else
            '//nic nie robimy - return
        End If ' If BackgroundWorker1.IsBusy <> True Then

    End Sub

    ''' <summary>
    ''' A negative percentage hides the indicator; any other value makes it visible and becomes its
    ''' Value, so it must be within the control's range.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        If Not IsNothing(_Formant_Wskaznik_Progress) Then
            If e.ProgressPercentage < 0 Then
                _Formant_Wskaznik_Progress.Visible = False
            Else ' If e.ProgressPercentage < 0 Then
                If (_Formant_Wskaznik_Progress.Visible = False) Then
                    _Formant_Wskaznik_Progress.Visible = True
                End If
                _Formant_Wskaznik_Progress.Value = e.ProgressPercentage
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs until cancellation; CancellationPending is checked only at the top of each pass, so a
    ''' batch already started is finished first.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Do
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit Do
            Else ''  If BackgroundWorker1.CancellationPending Then

                ' sorstowanie datagrid musi byc posortowany aby można było doczytywać dane 

                _Wolajacy.Invoke(New System.Windows.Forms.MethodInvoker(Sub()
                                                                            ' Read on the UI thread through Invoke, because the
                                                                            ' grid's data source is owned there; for a last row
                                                                            ' with key 120, _Ostatnie_ID becomes 120, and for an
                                                                            ' empty table 0.
                                                                            If _Wolajacy.DataSource.Rows.Count > 0 Then
                                                                                ' doać ostatni wiersz
                                                                                _Ostatnie_ID = _Wolajacy.DataSource.Rows(_Wolajacy.DataSource.Rows.Count - 1).Item(_JK_Grid_Kolumna_Index_DataProperty)
                                                                            Else
                                                                                _Ostatnie_ID = 0
                                                                            End If
                                                                        End Sub))

                Dim Licznik As Integer = 0
                Dim _Dane As New DataTable
                ' With Where "A=1" and key 120 the condition becomes "A=1 and (key>120)", and with
                ' an empty Where just "(key>120)"; the select gets " top(50) " prefixed.
                _Dane = Module_JK_Tabele.Tabela_Select(" top(50) " _
                                                        & _Zapytanie_SQL_Select, _Zapytanie_SQL_From,
                                                        _Zapytanie_SQL_Where + IIf(_Zapytanie_SQL_Where <> "", " and ", "") _
                                                          & "(" _
                                                          & _JK_Grid_Kolumna_Index_DataProperty & ">" _
                                                          & _Ostatnie_ID & ")" _
                                                         , _JK_Grid_Kolumna_Index_DataProperty _
                                                        , False, 0)
                ' Each row is added by its own Invoke with a 10 ms pause, so a full batch of 50
                ' takes at least 0.5 s and the UI thread can process messages between rows.
                For Licznik = 0 To _Dane.Rows.Count - 1

                    _Wolajacy.Invoke(New System.Windows.Forms.MethodInvoker(Sub() _Wolajacy.DataSource.Rows.Add(_Dane.Rows(Licznik).ItemArray)))
                    System.Threading.Thread.Sleep(10)
                Next
                ' When no newer rows exist, the loop keeps re-querying, with this 50 ms pause plus
                ' the query time between passes.
                System.Threading.Thread.Sleep(50)
            End If 'If BackgroundWorker1.CancellationPending Then
        Loop While True
    End Sub
    ''' <summary>
    ''' Requests cancellation and, since the worker may still finish a batch, rebuilds _Ostatnie_ID
    ''' from the grid's current last row; it stays 0 when there is no grid, no data source or no
    ''' rows.
    ''' </summary>
    Public Sub JK_Doczytaj_Dane_Przerwij()
        BackgroundWorker1.WorkerSupportsCancellation = True
        If (Me.BackgroundWorker1.WorkerSupportsCancellation) Then
            ' Cancel the asynchronous operation.
            BackgroundWorker1.CancelAsync()
        End If
        _Ostatnie_ID = 0

        If Not IsNothing(_Wolajacy) Then
            If Not IsNothing(_Wolajacy.DataSource) Then
                If _Wolajacy.DataSource.Rows.Count > 0 Then
                    ' doać ostatni wiersz
                    _Ostatnie_ID = _Wolajacy.DataSource.Rows(_Wolajacy.DataSource.Rows.Count - 1).Item(_JK_Grid_Kolumna_Index_DataProperty)

                End If
            End If ' If Not IsNothing(_Wolajacy.DataSource) Then
        End If


    End Sub

End Class ' Public Class JK_Module_Doczytaj_Dane_Class
''' <summary>
''' Synchronous and Task-based batch loading into a DataTable supplied by the caller.
''' </summary>
Public Module JK_Module_Doczytaj_Dane
    ''' <summary>
    ''' Shared by both JK_Doczytaj_Dane2 overloads and JK_Doczytaj_Dane_Wyczysc_Tabele; each
    ''' overload sets it before using it, and the async function uses its own local instead.
    ''' </summary>
    Private _Ostatnie_ID As Long = 0

    Public Sub JK_Doczytaj_Dane2(Forma_Wolajaca As Object, ByRef Tabela_Danych As DataTable, Pole_ID As String,
                                     Zapytanie_SQL_Select As String,
                                     Zapytanie_SQL_From As String,
                                     Zapytanie_SQL_Where As String,
                                     Zapytanie_SQL_Sort As String,
                                     _ile As Integer,
                                     Optional _Uzyj_Bazy_Konfiguracji As Boolean = False
                                     )
        ' A Nothing table makes the whole call do nothing.
        If IsNothing(Tabela_Danych) = False Then
            If Tabela_Danych.Rows.Count > 0 Then
                ' doać ostatni wiersz
                _Ostatnie_ID = Tabela_Danych.Rows(Tabela_Danych.Rows.Count - 1).Item(Pole_ID)
            Else
                _Ostatnie_ID = 0
            End If
            Dim Licznik As Integer = 0
            Dim _Dane As New DataTable
            ' _ile = -1 runs the query as given, with no top and no key condition, so the whole
            ' result is appended.
            If _ile = -1 Then
                _Dane = Module_JK_Tabele.Tabela_Select(Zapytanie_SQL_Select, Zapytanie_SQL_From,
                                                            Zapytanie_SQL_Where,
                                                             Pole_ID _
                                                                , _Uzyj_Bazy_Konfiguracji, 0)
            Else
                ' For _ile = 100 and last key 120 the select starts " top(100) " and the condition
                ' ends "(Pole_ID>120)", joined to a non-empty Where by " and ".
                _Dane = Module_JK_Tabele.Tabela_Select(" top(" & _ile & ") " _
                                                            & Zapytanie_SQL_Select, Zapytanie_SQL_From,
                                                            Zapytanie_SQL_Where + IIf(Zapytanie_SQL_Where <> "", " and ", "") _
                                                              & "(" _
                                                              & Pole_ID & ">" _
                                                              & _Ostatnie_ID & ")" _
                                                             , Pole_ID _
                                                                , _Uzyj_Bazy_Konfiguracji, 0)

            End If
            Dim jest_Progress As Boolean = False
            ' Forma_Wolajaca is late-bound and must have a TS_ProgressBar member; only a visible
            ' bar turns on the periodic DoEvents below.
            If Not IsNothing(Forma_Wolajaca.TS_ProgressBar) Then
                If Forma_Wolajaca.TS_ProgressBar.visible = True Then
                    jest_Progress = True
                End If

            End If

            ' musimy odswiezyx grid co 1000 ms
            Dim zegar1 As Long = DateTime.Now.Ticks / 10000
            ' Suspends notifications, index maintenance and constraints until EndLoadData, so bulk
            ' adds are checked once at the end.
            Tabela_Danych.BeginLoadData()
            Dim dr As DataRow
            For Licznik = 0 To _Dane.Rows.Count - 1
                dr = Tabela_Danych.NewRow()
                ' Copies by column name from the target's columns: every target column must exist
                ' in _Dane, and extra columns in _Dane are ignored.
                For Each kol As DataColumn In Tabela_Danych.Columns

                    dr(kol.ColumnName) = _Dane.Rows(Licznik).Item(kol.ColumnName)

                Next ' For Each kol As DataColumn In Tabela_Danych.Columns

                Tabela_Danych.Rows.Add(dr)
                If jest_Progress Then

                    ' Ticks / 10000 gives milliseconds (one tick is 100 ns); with zegar1 = 5000,
                    ' DoEvents first runs when the clock passes 6000, then zegar1 moves to that
                    ' time, so the UI is pumped at most about once a second.
                    If zegar1 + 1000 < (DateTime.Now.Ticks / 10000) Then
                        zegar1 = DateTime.Now.Ticks / 10000
                        System.Windows.Forms.Application.DoEvents()
                    End If
                End If
            Next

            ' Constraints and indexes are applied here to all rows added since BeginLoadData.
            Tabela_Danych.EndLoadData()

        End If ' If IsNothing(Tabela_Danych) = False Then

    End Sub
    ''' <summary>
    ''' Takes the whole query as one string; in paged mode the key condition is appended directly,
    ''' so Zapytanie_SQL must already end where "(Pole_ID&gt;N)" can follow, e.g. "* from T where
    ''' A=1 and ".
    ''' </summary>
    Public Sub JK_Doczytaj_Dane2(
                                     Forma_Wolajaca As Object,
                                    ByRef Tabela_Danych As DataTable,
                                     Pole_ID As String,
                                     Zapytanie_SQL As String,
                                     _ile As Integer,
                                     Optional _Uzyj_Bazy_Konfiguracji As Boolean = False
                                     )
        If IsNothing(Tabela_Danych) = False Then
            If Tabela_Danych.Rows.Count > 0 Then
                ' doać ostatni wiersz
                _Ostatnie_ID = Tabela_Danych.Rows(Tabela_Danych.Rows.Count - 1).Item(Pole_ID)
            Else
                _Ostatnie_ID = 0
            End If
            Dim Licznik As Integer = 0
            Dim _Dane As New DataTable
            If _ile = -1 Then
                _Dane = Tabela_WykonajPolecenie_ExecuteReader(Zapytanie_SQL _
                                                                  , _Uzyj_Bazy_Konfiguracji, 0)
            Else
                ' For _ile = 50, key 120 and the text above, this sends " top(50) * from T where
                ' A=1 and (Pole_ID>120)".
                _Dane = Tabela_WykonajPolecenie_ExecuteReader(" top(" & _ile & ") " _
                                                                  & Zapytanie_SQL & "(" _
                                                                  & Pole_ID & ">" _
                                                                  & _Ostatnie_ID & ")" _
                                                                 , _Uzyj_Bazy_Konfiguracji, 0)

            End If
            Dim dr As DataRow
            ' Same column-by-name copy as the first overload, but without BeginLoadData or
            ' DoEvents.
            For Licznik = 0 To _Dane.Rows.Count - 1
                dr = Tabela_Danych.NewRow()
                For Each kol As DataColumn In Tabela_Danych.Columns

                    dr(kol.ColumnName) = _Dane.Rows(Licznik).Item(kol.ColumnName)

                Next ' For Each kol As DataColumn In Tabela_Danych.Columns
                Tabela_Danych.Rows.Add(dr)
            Next
        End If
    End Sub ' Public Sub JK_Doczytaj_Dane2(
    Public Sub JK_Doczytaj_Dane_Wyczysc_Tabele(ByRef Tabela_Danych As DataTable)

        ' When _Licencja_Data_Licencji equals "DEMO", nothing is cleared and _Ostatnie_ID keeps
        ' its value.
        If _Licencja_Data_Licencji = "DEMO" Then
            Exit Sub
        End If
        If IsNothing(Tabela_Danych) = False Then
            Tabela_Danych.Rows.Clear()
        End If
        ' Runs even for a Nothing table.
        _Ostatnie_ID = 0
    End Sub
    ''//29.07.2025 - doczytywanie datatable w Taskach-  asynchronicznie
    Public Async Function JK_Doczytaj_Dane2_Async(
                                    Tabela_Danych As DataTable,
                                     Pole_ID As String,
                                     Zapytanie_SQL_Select As String,
                                     Zapytanie_SQL_From As String,
                                     Zapytanie_SQL_Where As String,
                                     _ile As Integer,
                                     Optional _Uzyj_Bazy_Konfiguracji As Boolean = False
                                     ) As Task(Of DataTable)
        ' Local rather than the module field, so concurrent calls do not share a last key.
        Dim Ostatnie_ID As Long = 0
        If Tabela_Danych IsNot Nothing AndAlso Tabela_Danych.Rows.Count > 0 Then
            Dim i As Integer
            Dim wartosc_Pole_ID
            ' Scans from the end for the last usable key, skipping Nothing, DBNull and values not
            ' above 0; keys 10, 11, DBNull give 11, and a table with none gives 0. A value that
            ' Convert.ToInt64 cannot convert throws.
            For i = Tabela_Danych.Rows.Count - 1 To 0 Step -1
                wartosc_Pole_ID = Tabela_Danych.Rows(i).Item(Pole_ID)
                If wartosc_Pole_ID IsNot Nothing _
       AndAlso Not IsDBNull(wartosc_Pole_ID) _
       AndAlso Convert.ToInt64(wartosc_Pole_ID) > 0 Then
                    Ostatnie_ID = Convert.ToInt64(wartosc_Pole_ID)
                    Exit For
                End If

            Next i
        End If

        ' The query runs on a thread-pool thread; Await resumes on the caller's captured context,
        ' where the result can be merged into a bound table.
        Dim wynik As DataTable = Await Task.Run(Function()
                                                    Dim polaczenie As String = If(Zapytanie_SQL_Where <> "", " and ", "")
                                                    If _ile = -1 Then
                                                        ' Unlike the synchronous overloads, _ile = -1 here
                                                        ' still pages, with a fixed batch of 500 rows above
                                                        ' the last key.
                                                        Return Module_JK_Tabele.Tabela_Select(" top(" & 500 & ") " _
                                                                   & Zapytanie_SQL_Select, Zapytanie_SQL_From,
                                                                   Zapytanie_SQL_Where & polaczenie _
                                                                     & "(" _
                                                                     & Pole_ID & ">" _
                                                                     & Ostatnie_ID & ")" _
                                                                    , Pole_ID _
                                                                       , _Uzyj_Bazy_Konfiguracji, 0)
                                                    Else
                                                        Return Module_JK_Tabele.Tabela_Select(" top(" & _ile & ") " _
                                                                   & Zapytanie_SQL_Select, Zapytanie_SQL_From,
                                                                   Zapytanie_SQL_Where & polaczenie _
                                                                     & "(" _
                                                                     & Pole_ID & ">" _
                                                                     & Ostatnie_ID & ")" _
                                                                    , Pole_ID _
                                                                       , _Uzyj_Bazy_Konfiguracji, 0)
                                                    End If
                                                End Function)
        ' Only the newly fetched rows are returned; Tabela_Danych is left unchanged, and the
        ' caller adds them.
        Return wynik

    End Function

End Module ' Public Module JK_Module_Doczytaj_Dane
