Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServerStandIn, built with the tests) on a free loopback
''' port with an empty data directory, and stops it when the tests of the class are done.
''' </summary>
Public Class SqlStandInFixture
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly DataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "sqlstandin_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _proces As Process

    Public Sub New()
        Dim wolny As New TcpListener(IPAddress.Loopback, 0)
        wolny.Start()
        Port = CType(wolny.LocalEndpoint, IPEndPoint).Port
        wolny.Stop()
        Dim start As New ProcessStartInfo("mono", """" & Exe() & """ " & Port & " """ & DataDir & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        _proces = Process.Start(start)
        ' The stand-in writes one line once it listens.
        If _proces.StandardOutput.ReadLine() Is Nothing Then Throw New InvalidOperationException("The SQL Server stand-in did not start.")
    End Sub

    Public Function ConnectionString(baza As String) As String
        Return "Data Source=127.0.0.1," & Port & ";Initial Catalog=" & baza & ";user id=sa;password=test"
    End Function

    Private Shared Function Exe() As String
        Dim dir = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not IO.Directory.Exists(IO.Path.Combine(dir.FullName, "stubs", "SqlServerStandIn"))
            dir = dir.Parent
        End While
        Return IO.Directory.GetFiles(IO.Path.Combine(dir.FullName, "stubs", "SqlServerStandIn", "bin"), "SqlServerStandIn.exe", IO.SearchOption.AllDirectories).
            OrderByDescending(Function(f) IO.File.GetLastWriteTimeUtc(f)).First()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _proces.HasExited Then _proces.Kill()
        _proces.WaitForExit(5000)
        Try
            IO.Directory.Delete(DataDir, True)
        Catch ex As IO.IOException
        End Try
    End Sub
End Class

Public Class SqlStandInTests
    Implements IClassFixture(Of SqlStandInFixture)

    Private ReadOnly _f As SqlStandInFixture

    Public Sub New(f As SqlStandInFixture)
        _f = f
    End Sub

    Private Function Wykonaj(baza As String, sql As String) As Integer
        Using c As New SqlConnection(_f.ConnectionString(baza))
            c.Open()
            Return New SqlCommand(sql, c).ExecuteNonQuery()
        End Using
    End Function

    Private Function Wczytaj(baza As String, sql As String) As DataTable
        Dim t As New DataTable
        Using c As New SqlConnection(_f.ConnectionString(baza))
            c.Open()
            Using da As New SqlDataAdapter(sql, c)
                da.Fill(t)
            End Using
        End Using
        Return t
    End Function

    <Fact>
    Public Sub Table_created_by_one_command_is_read_back_by_an_adapter_on_another_connection()
        Wykonaj("master", "CREATE DATABASE [Test_Odczyt]")
        Assert.Equal(-1, Wykonaj("Test_Odczyt", "CREATE TABLE [dbo].[JK_Test]([ID] [int] IDENTITY(1,1) NOT NULL, [Nazwa] [nvarchar](50) NOT NULL CONSTRAINT [DF_JK_Test_Nazwa] DEFAULT (''), " &
                                 "[Kwota] [decimal](18,2) NULL, [TS] [datetime] NOT NULL DEFAULT (getdate()), CONSTRAINT [PK_JK_Test] PRIMARY KEY CLUSTERED ([ID] ASC)) ON [PRIMARY]"))
        Assert.Equal(1, Wykonaj("Test_Odczyt", "INSERT INTO dbo.JK_Test (Nazwa, Kwota) VALUES (N'Zażółć', 12.5)"))
        Assert.Equal(1, Wykonaj("Test_Odczyt", "INSERT INTO dbo.JK_Test (Kwota) VALUES (NULL)"))

        Dim t = Wczytaj("Test_Odczyt", "SELECT TOP 1 * FROM JK_Test WHERE Nazwa = N'ZAŻÓŁĆ ' AND Nazwa LIKE N'%żÓł%' ORDER BY ID")

        Assert.Equal(1, t.Rows.Count)
        Assert.Equal(GetType(Integer), t.Columns("ID").DataType)
        Assert.Equal("Zażółć", t.Rows(0)("Nazwa"))
        Assert.Equal(12.5D, CDec(t.Rows(0)("Kwota")))
        Assert.True(Math.Abs((CDate(t.Rows(0)("TS")) - Now).TotalMinutes) < 5)
        Dim drugi = Wczytaj("Test_Odczyt", "SELECT Nazwa, ISNULL(Kwota, 0) AS K FROM JK_Test WHERE ID = 2")
        Assert.Equal("", drugi.Rows(0)("Nazwa"))
    End Sub

    <Fact>
    Public Sub Parameterised_insert_keeps_the_values_and_types()
        Wykonaj("master", "CREATE DATABASE Test_Parametry")
        Wykonaj("Test_Parametry", "CREATE TABLE JK_Par (ID int IDENTITY(1,1) NOT NULL, Tekst nvarchar(max) NULL, Data datetime NULL, Flaga bit NULL, Guid uniqueidentifier NULL, Kwota decimal(18,2) NULL)")
        Dim g = Guid.NewGuid()
        Using c As New SqlConnection(_f.ConnectionString("Test_Parametry"))
            c.Open()
            Dim cmd As New SqlCommand("INSERT INTO JK_Par (Tekst, Data, Flaga, Guid, Kwota) VALUES (@t, @d, @f, @g, @k)", c)
            cmd.Parameters.AddWithValue("@t", "O'Neil " & New String("x"c, 5000))
            cmd.Parameters.AddWithValue("@d", New DateTime(2024, 5, 6, 7, 8, 9))
            cmd.Parameters.AddWithValue("@f", True)
            cmd.Parameters.AddWithValue("@g", g)
            cmd.Parameters.AddWithValue("@k", 3.25D)
            Assert.Equal(1, cmd.ExecuteNonQuery())

            Dim sel As New SqlCommand("SELECT Tekst, Data, Flaga, Guid, Kwota FROM JK_Par WHERE Guid = @g", c)
            sel.Parameters.AddWithValue("@g", g)
            Using r = sel.ExecuteReader()
                Assert.True(r.Read())
                Assert.Equal(5007, r.GetString(0).Length)
                Assert.Equal(New DateTime(2024, 5, 6, 7, 8, 9), r.GetDateTime(1))
                Assert.True(r.GetBoolean(2))
                Assert.Equal(g, r.GetGuid(3))
                Assert.Equal(3.25D, r.GetDecimal(4))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Cross_database_name_reads_the_other_database_and_CDN_stays_apart_from_dbo()
        Wykonaj("master", "CREATE DATABASE [Test_KNF]")
        Wykonaj("master", "CREATE DATABASE [Test_Firma]")
        Wykonaj("Test_KNF", "CREATE TABLE CDN.Bazy (Baz_BazId int IDENTITY(1,1) NOT NULL, Baz_Nazwa nvarchar(40) NOT NULL, Baz_NazwaBazy nvarchar(128) NULL, Baz_Nieaktywna tinyint NOT NULL DEFAULT 0)")
        Wykonaj("Test_KNF", "INSERT INTO CDN.Bazy (Baz_Nazwa, Baz_NazwaBazy) VALUES ('FIRMA', 'Test_Firma')")

        Dim t = Wczytaj("Test_Firma", "SELECT b.Baz_NazwaBazy, d.name FROM [Test_KNF].CDN.Bazy b INNER JOIN master.sys.databases d ON d.name = b.Baz_NazwaBazy WHERE b.Baz_Nieaktywna = 0")

        Assert.Equal("Test_Firma", t.Rows(0)("Baz_NazwaBazy"))
        Dim ex = Assert.Throws(Of SqlException)(Sub() Wczytaj("Test_KNF", "SELECT * FROM dbo.Bazy"))
        Assert.Equal(208, ex.Number)
    End Sub

    <Fact>
    Public Sub Error_of_a_statement_comes_back_as_SqlException()
        Dim ex = Assert.Throws(Of SqlException)(Sub() Wykonaj("master", "SELECT * FROM Nie_Ma_Takiej"))
        Assert.Equal(208, ex.Number)
        Assert.Contains("Nie_Ma_Takiej", ex.Message)
        Assert.Throws(Of SqlException)(Sub()
                                           Using c As New SqlConnection(_f.ConnectionString("Nie_Ma_Bazy"))
                                               c.Open()
                                           End Using
                                       End Sub)
    End Sub

    <Fact>
    Public Sub Bulk_copy_loads_the_rows_of_a_DataTable()
        Wykonaj("master", "CREATE DATABASE Test_Bulk")
        Wykonaj("Test_Bulk", "CREATE TABLE dbo.JK_Bulk (ID int IDENTITY(1,1) NOT NULL, ZOiS int NULL, Znacznik nvarchar(50) NULL, Opis nvarchar(max) NULL)")
        Dim dt As New DataTable
        dt.Columns.Add("ZOiS", GetType(Integer))
        dt.Columns.Add("Znacznik", GetType(String))
        dt.Columns.Add("Opis", GetType(String))
        dt.Rows.Add(1, "B2AI1", "AKTYWA | Kasa – rachunek bieżący")
        dt.Rows.Add(8, "PD5_PB", New String("x"c, 5000))
        Using c As New SqlConnection(_f.ConnectionString("Test_Bulk"))
            c.Open()
            Using b As New SqlBulkCopy(c)
                b.DestinationTableName = "dbo.JK_Bulk"
                For Each n In {"ZOiS", "Znacznik", "Opis"} : b.ColumnMappings.Add(n, n) : Next
                b.WriteToServer(dt)
            End Using
        End Using

        Dim t = Wczytaj("Test_Bulk", "SELECT ZOiS, Znacznik, LEN(Opis) AS L FROM JK_Bulk ORDER BY ID")

        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("AKTYWA | Kasa – rachunek bieżący".Length, CInt(t.Rows(0)("L")))
        Assert.Equal(8, t.Rows(1)("ZOiS"))
        Assert.Equal(5000, CInt(t.Rows(1)("L")))
    End Sub
End Class
