Imports System.Data.SqlClient

''' <summary>
''' The vendor's notices that Sprawdz_Komunikaty (Module_JK_Update) stores in dbo.JK_Komunikaty:
''' those of this program (or of "Wszystkie") for this workstation, unread ones (status 0) first and
''' in bold. "Przeczytane" sets status 1 on the unread ones, so they are not shown on their own again.
''' </summary>
Public Class JK_Form_Komunikaty

    ''' <summary>
    ''' The connection Tabela_Select builds for the program's database.
    ''' </summary>
    Private Function Polaczenie() As SqlConnection
        Dim sDataBase As String = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "").Split(";")(0)
        Return New SqlConnection("Data Source=" & _Serwer & ";Initial Catalog=" & sDataBase & ";" & IIf(_Serwer_Integrated_Security = True, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString)
    End Function

    Private Sub Wczytaj_Komunikaty()
        DataGridView1.Rows.Clear()
        Dim _Tabela As New DataTable
        Try
            Using _Connection As SqlConnection = Polaczenie()
                _Connection.Open()
                Using _Command As New SqlCommand("SELECT JK_Komunikaty_ID, JK_Komunikaty_Data, JK_Komunikaty_Komunikat, JK_Komunikaty_Status FROM dbo.JK_Komunikaty " &
                                                 "WHERE (JK_Komunikaty_Aplikacja = @Aplikacja OR JK_Komunikaty_Aplikacja = N'Wszystkie') AND JK_Komunikaty_Stanowisko = @Stanowisko " &
                                                 "ORDER BY JK_Komunikaty_Status, JK_Komunikaty_Data DESC, JK_Komunikaty_ID DESC", _Connection)
                    _Command.Parameters.AddWithValue("@Aplikacja", My.Application.Info.AssemblyName)
                    _Command.Parameters.AddWithValue("@Stanowisko", My.Computer.Name.Trim)
                    Using _Adapter As New SqlDataAdapter(_Command)
                        _Adapter.Fill(_Tabela)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd! Odczyt komunikatów", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            Exit Sub
        End Try

        For Each _Row As DataRow In _Tabela.Rows
            Dim _Przeczytany As Boolean = Not IsDBNull(_Row("JK_Komunikaty_Status")) AndAlso CBool(_Row("JK_Komunikaty_Status"))
            Dim _Data As String = If(IsDBNull(_Row("JK_Komunikaty_Data")), "", Format(CDate(_Row("JK_Komunikaty_Data")), "yyyy-MM-dd"))
            Dim _Index As Integer = DataGridView1.Rows.Add(_Row("JK_Komunikaty_ID"), _Data, (_Row("JK_Komunikaty_Komunikat") & "").ToString, _Przeczytany)
            If Not _Przeczytany Then DataGridView1.Rows(_Index).DefaultCellStyle.Font = New Font(DataGridView1.Font, FontStyle.Bold)
        Next
        Button_Przeczytane.Enabled = DataGridView1.Rows.Cast(Of DataGridViewRow).Any(Function(r) Not CBool(r.Cells("Kolumna_Status").Value))
    End Sub

    Private Sub JK_Form_Komunikaty_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Wczytaj_Komunikaty()
    End Sub

    Private Sub Button_Przeczytane_Click(sender As Object, e As EventArgs) Handles Button_Przeczytane.Click
        Try
            Using _Connection As SqlConnection = Polaczenie()
                _Connection.Open()
                Using _Command As New SqlCommand("UPDATE dbo.JK_Komunikaty SET JK_Komunikaty_Status = 1 WHERE JK_Komunikaty_ID = @ID", _Connection)
                    _Command.Parameters.Add("@ID", SqlDbType.Int)
                    For Each _Row As DataGridViewRow In DataGridView1.Rows
                        If Not CBool(_Row.Cells("Kolumna_Status").Value) Then
                            _Command.Parameters("@ID").Value = CInt(_Row.Cells("Kolumna_ID").Value)
                            _Command.ExecuteNonQuery()
                        End If
                    Next
                End Using
            End Using
        Catch ex As Exception
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd! Zapis przeczytanych komunikatów", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            Exit Sub
        End Try
        Me.Close()
    End Sub

    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
        Me.Close()
    End Sub

    Private Sub JK_Form_Komunikaty_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Public Sub New()

        ' To wywołanie jest wymagane przez projektanta.
        InitializeComponent()

    End Sub
End Class
