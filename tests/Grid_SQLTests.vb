Imports FenmeRia

''' <summary>
''' The grid jobs that read through SQL: the grid bound to a query in the company
''' database, the sub-grid column that reads its rows by SQL, and the panel of an item's images
''' that Optima keeps in its tables (CDN.DaneBinarne, CDN.TwrAtrybuty).
''' </summary>
<Collection("SQL")>
Public Class Grid_SQLTests
    Implements IDisposable
    Private ReadOnly S As SqlSerwer
    ''' <summary>The demo reminder may come at any time: the user closes it.</summary>
    Private ReadOnly Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")
    ''' <summary>The messages the jobs showed (an SQL error comes as one); the user closes each.</summary>
    Private ReadOnly Komunikaty As New List(Of String)
    Private ReadOnly Zamykaj_Komunikaty As IDisposable

    Public Sub New(_S As SqlSerwer)
        S = _S
        S.Polacz()
        Zamykaj_Komunikaty = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                                              Komunikaty.Add(f.Label1.Text)
                                                                              SqlSerwer.Zamknij_Komunikat(f, "")
                                                                          End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Zamykaj_Komunikaty.Dispose()
        Demo.Dispose()
    End Sub

    ''' <summary>A table of the company database with the rows of GridTests.Tabela, made once.</summary>
    Private Sub Tabela_Towarow()
        S.Wykonaj(SqlSerwer.Baza_Firmy, "IF OBJECT_ID('dbo.Test_Grid_Towary') IS NOT NULL DROP TABLE dbo.Test_Grid_Towary")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "CREATE TABLE dbo.Test_Grid_Towary (Nazwa nvarchar(50) NOT NULL, Kwota decimal(18,2) NOT NULL)")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO dbo.Test_Grid_Towary (Nazwa, Kwota) VALUES ('Alfa', 10), ('Beta', 20.5), ('Gamma', 30), ('Delta', 4), ('Omega', 100)")
    End Sub

    <Fact>
    Public Sub Siatka_z_zapytania_SQL_pokazuje_filtruje_i_sumuje_wiersze()
        Tabela_Towarow()
        Using Limit = Okna.Bezpiecznik(), o = GridTests.Otworz("Form_Test_Grid_SQL", zrodlo_SQL:="dbo.Test_Grid_Towary", warunek_SQL:="Kwota < 50")
            Try
                ' The WHERE given to the grid is part of its query: Omega stays out.
                Assert.Equal({"Alfa", "Beta", "Gamma", "Delta"}, o.Wartosci("Nazwa"))
                Assert.Equal(20.5D, CDec(o.DGV.Rows(1).Cells("Kwota").Value))
                ' The filter row narrows the rows of the query.
                GridTests.Wpisz_Filtr(o, "Nazwa", "ta")
                Assert.Equal({"Beta", "Delta"}, o.Wartosci("Nazwa"))
                ' The footer sums what the filter leaves.
                GridTests.Suma(o, "Kwota", o.S.JKDGV_Footer_TSMI_WierszSum_Suma)
                Assert.Equal(24.5D, CDec(GridTests.Stopka(o, "Kwota")))
                ' A new row in the table comes with the next refresh (the filter button).
                S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO dbo.Test_Grid_Towary (Nazwa, Kwota) VALUES ('Zeta', 1.5)")
                o.Filtruj.PerformClick()
                Application.DoEvents()
                Assert.Equal({"Beta", "Delta", "Zeta"}, o.Wartosci("Nazwa"))
                Assert.Equal(26D, CDec(GridTests.Stopka(o, "Kwota")))
                ' A search in the names, as picked for this grid, narrows what the filter row leaves.
                JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", o.F.Name & "." & o.DGV.Name & ".Filtrowanie", "Nazwa")
                o.TB.Text = "el"
                o.Filtruj.PerformClick()
                Application.DoEvents()
                Assert.Equal({"Delta"}, o.Wartosci("Nazwa"))
                Assert.Empty(Komunikaty)
            Finally
                GridTests.Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Kolumna_podsiatki_czyta_pozycje_swojego_wiersza_z_SQL()
        S.Wykonaj(SqlSerwer.Baza_Firmy, "IF OBJECT_ID('dbo.Test_Grid_Dokumenty') IS NOT NULL DROP TABLE dbo.Test_Grid_Dokumenty")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "IF OBJECT_ID('dbo.Test_Grid_Pozycje') IS NOT NULL DROP TABLE dbo.Test_Grid_Pozycje")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "CREATE TABLE dbo.Test_Grid_Dokumenty (Numer nvarchar(20) NOT NULL, Pozycje int NOT NULL)")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO dbo.Test_Grid_Dokumenty (Numer, Pozycje) VALUES ('FA/1', 2), ('FA/2', 1)" & String.Concat(Enumerable.Range(3, 12).Select(Function(i) ", ('FB/" & i & "', 0)")))
        S.Wykonaj(SqlSerwer.Baza_Firmy, "CREATE TABLE dbo.Test_Grid_Pozycje (Numer nvarchar(20) NOT NULL, Towar nvarchar(50) NOT NULL)")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO dbo.Test_Grid_Pozycje (Numer, Towar) VALUES ('FA/1', 'śruba'), ('FA/1', 'nakrętka'), ('FA/2', 'O''Ring')")
        ' The column "Pozycje" shows in each row a sub-grid of the document's items: the rows of
        ' Test_Grid_Pozycje whose Numer is the row's Numer.
        Dim k As New JKDGV_Class.Kolumny_Class
        k.AddNew(GridTests.Kolumna("Numer"))
        Dim p = GridTests.Kolumna("Pozycje", JKDGV_Class.DGV_Typ_Kolumny_Enum._SubDGV)
        p._SubDGV_Select = "Towar"
        p._SubDGV_From = "dbo.Test_Grid_Pozycje"
        p._SubDGV_OrderBy = "Towar"
        p._SubDGV_Where = ""
        p._SubDGV_Where_KolumnaParametruSQL = "Numer"
        p._SubDGV_Where_KolumnaParametruDGV = "Numer"
        k.AddNew(p)
        Using Limit = Okna.Bezpiecznik(), o = GridTests.Otworz("Form_Test_Grid_SubDGV", k, zrodlo_SQL:="dbo.Test_Grid_Dokumenty")
            Try
                o.DGV.Rows(0).Height = 80
                o.DGV.Rows(1).Height = 80
                o.DGV.Refresh()
                Application.DoEvents()
                Dim kol As Integer = o.DGV.Columns("Pozycje").Index
                Dim towary = Function(w As Integer)
                                 Dim sub_dgv = CType(o.DGV.Controls.Find("SubDGV_" & w & "_" & kol, False).Single(), DataGridView)
                                 Return CType(sub_dgv.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Towar"))).ToArray
                             End Function
                Assert.Equal({"nakrętka", "śruba"}, towary(0))
                Assert.Equal({"O'Ring"}, towary(1))
                ' When the grid grows, the rows it shows for the first time get their sub-grids inside their cells at once.
                Dim poza_komorka As New List(Of String)
                AddHandler o.DGV.ControlAdded, Sub(z, e) If Not o.DGV.GetCellDisplayRectangle(kol, CInt(e.Control.Name.Split("_"c)(1)), False).Contains(e.Control.Bounds) Then poza_komorka.Add(e.Control.Name)
                o.DGV.Height = 600
                o.DGV.Refresh()
                Assert.True(o.DGV.Controls.ContainsKey("SubDGV_" & (o.DGV.Rows.Count - 1) & "_" & kol))
                Assert.Empty(poza_komorka)
                Assert.Empty(Komunikaty)
            Finally
                GridTests.Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    ''' <summary>A small PNG (w x h) as a T-SQL binary literal.</summary>
    Private Shared Function Obraz_SQL(w As Integer, h As Integer) As String
        Using b As New Bitmap(w, h), m As New IO.MemoryStream
            b.Save(m, Imaging.ImageFormat.Png)
            Return "0x" & BitConverter.ToString(m.ToArray()).Replace("-", "")
        End Using
    End Function

    <Fact>
    Public Sub Panel_zdjec_pokazuje_zdjecia_towaru_z_tabel_Optimy()
        ' Optima keeps an item's images as binary data (CDN.DaneBinarne) tied to the item by its
        ' attributes (CDN.TwrAtrybuty: attribute definition TwA_DeAId, item TwA_TwrId).
        S.Wykonaj(SqlSerwer.Baza_Firmy, "IF OBJECT_ID('CDN.TwrAtrybuty') IS NOT NULL DROP TABLE CDN.TwrAtrybuty")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "IF OBJECT_ID('CDN.DaneBinarne') IS NOT NULL DROP TABLE CDN.DaneBinarne")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "CREATE TABLE CDN.DaneBinarne (DAB_DABID int NOT NULL, DAB_Wartosc varbinary(max) NULL, DAB_NazwaPliku nvarchar(255) NULL)")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "CREATE TABLE CDN.TwrAtrybuty (TwA_TwAId int IDENTITY(1,1) NOT NULL, TwA_TwrId int NOT NULL, TwA_DeAId int NOT NULL, TwA_DABID int NULL)")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO CDN.DaneBinarne (DAB_DABID, DAB_Wartosc, DAB_NazwaPliku) VALUES (1, " & Obraz_SQL(4, 3) & ", 'przod.png'), " &
                  "(2, " & Obraz_SQL(2, 2) & ", 'tyl.png'), (3, " & Obraz_SQL(1, 1) & ", 'inny.png'), (4, " & Obraz_SQL(1, 1) & ", 'karta.png')")
        ' Item 7 has two images under attribute 3; item 8 has one; attribute 9 of item 7 is not asked for.
        S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO CDN.TwrAtrybuty (TwA_TwrId, TwA_DeAId, TwA_DABID) VALUES (7, 3, 1), (7, 3, 2), (8, 3, 3), (7, 9, 4)")
        Using Limit = Okna.Bezpiecznik(), Rejestr = Klucz_Rejestru.Zachowaj(),
              F As New Form_Pusta With {.Size = New Size(640, 400)}
            Dim Panel As New JK_OPT_Image_Panel With {.Dock = DockStyle.Fill}
            F.Controls.Add(Panel)
            F.Show()
            Panel.WypelnijPanel(False, {3, 5}, 7)
            Application.DoEvents()

            Dim Zdjecia = Panel.FlowLayoutPanel_Zdjecia.Controls.OfType(Of JK_PictureBox)().ToList()
            Assert.Equal({"przod.png", "tyl.png"}, Zdjecia.Select(Function(z) z.Label_Text).OrderBy(Function(t) t))
            Assert.Equal(New Size(4, 3), Zdjecia.Single(Function(z) z.Label_Text = "przod.png").PictureBox_Image.Size)
            ' The zoom bar sizes the pictures (value x 5) and is kept for the next time.
            Assert.Equal(100, Zdjecia(0).Width)
            Panel.HScrollBar_Zdjecia.Value = 40
            Assert.True(Zdjecia.All(Function(z) z.Width = 200 AndAlso z.Height = 200))
            Assert.Equal("40", JK_Rejestry.Rejestr_Odczytaj("Ustawienie powiększenia podglądu zdjęć"))
            Assert.Empty(Komunikaty)
        End Using
    End Sub

End Class
