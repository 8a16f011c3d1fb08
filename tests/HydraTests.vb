Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports FenmeRia

''' <summary>
''' JK_Hydra without SQL: the column list and SQL value list of an object's properties, and the
''' icon list of the grid. (Its table parts need the SQL Server stand-in.)
''' </summary>
Public Class HydraTests
    Implements IDisposable

    Private ReadOnly _Kultura As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = _Kultura
    End Sub

    Public Class Towar
        Public Property ID As Integer = 7
        Public Property Cena As Double = 12.5
        Public Property Nazwa As String = "Śruba O'Brien"
        Public Property Aktywny As Boolean = True
        Public Property Opis As String = Nothing
        Public ReadOnly Property Stream As IO.Stream = Nothing
    End Class

    ''' <summary>
    ''' The window that JK_Hydra reads properties through: in the program, Optima's BaseTools
    ''' (GetProperty by name on a late-bound object).
    ''' </summary>
    Public Class Okno
        Public Class BaseTools
            Public Function GetProperty(obiekt As Object, nazwa As String) As Object
                Return obiekt.GetType().GetProperty(nazwa).GetValue(obiekt)
            End Function
        End Class
        Public Property _Form_New_CDNBase_BaseTools As New BaseTools
    End Class

    <Fact>
    Public Sub Hydra_lists_the_properties_and_their_SQL_values_in_the_same_order()
        Dim aliasy As String = JK_Hydra.Oddaj_Aliasy_Grid(GetType(Towar).GetProperties())
        ' Stream is abstract, so it is left out.
        Assert.Equal("ID,Cena,Nazwa,Aktywny,Opis", aliasy)

        Dim wartosci As String = "", kolumny As String = ""
        JK_Hydra.Oddaj_WartosciProperty1_Grid(New Okno, New Towar, aliasy, wartosci, kolumny)
        Assert.Equal(aliasy, kolumny)
        ' Numbers with a dot, text quoted with quotes doubled, anything else NULL.
        Assert.Equal("7,12.5,'Śruba O''Brien', NULL , NULL ", wartosci)

        Dim tylko_wartosci As String = ""
        JK_Hydra.Oddaj_WartosciProperty2_Grid(New Okno, New Towar, aliasy, tylko_wartosci)
        Assert.Equal(wartosci, tylko_wartosci)
    End Sub

    <Fact>
    Public Sub Hydra_loads_the_16x16_resource_images_as_icons_once()
        ' The loader takes the resource set already loaded (it does not load one): in the program
        ' the windows' images have loaded it by then.
        Assert.NotNull(FenmeRia.My.Resources.BAZA_ODCZYTAJ_16x16)
        JK_Hydra.JK_Grid_Typ_Kolumny_ImageList_Wczytaj()
        Dim ile As Integer = JK_Hydra.JK_Grid_Typ_Kolumny_IconsList.Count
        Assert.True(ile > 0)
        Assert.All(JK_Hydra.JK_Grid_Typ_Kolumny_IconsList, Sub(i)
                                                               Assert.Contains("16x16", i.Ikona_Name)
                                                               Assert.NotNull(i.Ikona)
                                                           End Sub)
        JK_Hydra.JK_Grid_Typ_Kolumny_ImageList_Wczytaj()
        Assert.Equal(ile, JK_Hydra.JK_Grid_Typ_Kolumny_IconsList.Count)
    End Sub

End Class
