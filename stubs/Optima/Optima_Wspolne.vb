' Stand-in for Comarch Optima's COM objects, shared part; there is no COM here.
' Base classes of the stand-in: an object kept in the company's in-memory data (Obiekt_Optimy),
' collections with Optima's Item(filter) / AddNew / Count / Delete(filter), and the reading of the
' filter texts the program sends ("Knt_Kod <> '' and Knt_Kod = 'X'", "Twr_TwrID = 5").
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace CDN

    ''' <summary>An object of the stand-in, kept in the data of one company (Firma).</summary>
    Public MustInherit Class Obiekt_Optimy
        Friend Firma As CDNBase.Firma
        ''' <summary>The object whose collection holds this one (a document for its position).</summary>
        Friend Wlasciciel As Obiekt_Optimy
        Public Property ID As Integer

        ''' <summary>Value of the column a filter names; an unknown column fails as on SQL Server.</summary>
        Friend Overridable Function Pole(Nazwa As String) As Object
            Throw New COMException("Invalid column name '" & Nazwa & "'.")
        End Function

        ''' <summary>Checks and completes the object when its session is saved.</summary>
        Friend Overridable Sub Przy_Zapisie()
        End Sub

        ''' <summary>Text of the object on a print (CDN.WydrFormat).</summary>
        Friend Overridable Function Opis() As String
            Return Me.GetType.Name & " ID=" & ID
        End Function
    End Class

    ''' <summary>Collection with Optima's Item / Count / For Each.</summary>
    Public MustInherit Class Kolekcja(Of T As {Obiekt_Optimy, New})
        Implements IEnumerable

        Protected MustOverride Function Wszystkie() As IEnumerable(Of T)
        Friend MustOverride ReadOnly Property Firma As CDNBase.Firma

        ''' <summary>The first object that fits the filter; none raises an error, as Optima does.</summary>
        Public Function Item(Filtr As String) As Object
            Dim Warunki = Filtr_Optimy.Czytaj(Filtr)
            For Each Obiekt In Wszystkie()
                If Filtr_Optimy.Pasuje(Obiekt, Warunki) Then Return Obiekt
            Next
            Throw New COMException("Nie znaleziono obiektu spełniającego warunek: " & Filtr.Trim)
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Wszystkie().Count
            End Get
        End Property

        Protected Function Nowy() As T
            Dim Obiekt As New T
            Obiekt.Firma = Firma
            Obiekt.ID = Firma.Nastepne_ID(GetType(T))
            Return Obiekt
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Wszystkie().ToList.GetEnumerator
        End Function
    End Class

    ''' <summary>Non-generic base so that a session can bind the collections it creates.</summary>
    Public Interface IKolekcja_Sesji
        Property Sesja As CDNBase.Sesja
    End Interface

    ''' <summary>
    ''' A collection created by session.CreateObject("CDN.…"): it reads the company's saved data and
    ''' what this session added and has not saved yet. AddNew adds to the session; Save stores it.
    ''' </summary>
    Public Class Kolekcja_Sesji(Of T As {Obiekt_Optimy, New})
        Inherits Kolekcja(Of T)
        Implements IKolekcja_Sesji

        Public Property Sesja As CDNBase.Sesja Implements IKolekcja_Sesji.Sesja

        Friend Overrides ReadOnly Property Firma As CDNBase.Firma
            Get
                Return Sesja.Firma
            End Get
        End Property

        Protected Overrides Function Wszystkie() As IEnumerable(Of T)
            Return Sesja.Firma.Lista(Of T)().Concat(Sesja.Nowe.OfType(Of T)())
        End Function

        Public Function AddNew() As Object
            Dim Obiekt = Nowy()
            Sesja.Nowe.Add(Obiekt)
            Return Obiekt
        End Function
    End Class

    ''' <summary>A collection owned by an object (positions, attributes, VAT rates of a product…).</summary>
    Public Class Podkolekcja(Of T As {Obiekt_Optimy, New})
        Inherits Kolekcja(Of T)

        Private ReadOnly Wlasciciel As Obiekt_Optimy
        Friend ReadOnly Lista As New List(Of T)

        Friend Sub New(_Wlasciciel As Obiekt_Optimy)
            Wlasciciel = _Wlasciciel
        End Sub

        Friend Overrides ReadOnly Property Firma As CDNBase.Firma
            Get
                Return Wlasciciel.Firma
            End Get
        End Property

        Protected Overrides Function Wszystkie() As IEnumerable(Of T)
            Return Lista
        End Function

        Public Function AddNew() As Object
            Dim Obiekt = Nowy()
            Obiekt.Wlasciciel = Wlasciciel
            Lista.Add(Obiekt)
            Return Obiekt
        End Function

        ''' <summary>Removes the objects that fit the filter (e.g. " tre_treid = 12").</summary>
        Public Sub Delete(Filtr As String)
            Dim Warunki = Filtr_Optimy.Czytaj(Filtr)
            Lista.RemoveAll(Function(o) Filtr_Optimy.Pasuje(o, Warunki))
        End Sub
    End Class

    ''' <summary>Reads the filter texts the program sends: conditions "Kolumna = wartość" or
    ''' "Kolumna &lt;&gt; wartość" joined by "and"; a value is 'text' (with '' for ') or a number.
    ''' Text compares as SQL Server's default collation does: case and trailing spaces ignored.</summary>
    Friend Module Filtr_Optimy

        Private ReadOnly Wzor As New Regex("^\s*(\w+)\s*(=|<>)\s*('(?:[^']|'')*'|-?[\d.]+)\s*(?:and\b|$)", RegexOptions.IgnoreCase)

        Friend Function Czytaj(Filtr As String) As List(Of String())
            Dim Warunki As New List(Of String())
            Dim Reszta As String = Filtr.Trim
            While Reszta <> ""
                Dim M = Wzor.Match(Reszta)
                If Not M.Success Then Throw New COMException("Nieprawidłowy warunek filtra: " & Filtr)
                Warunki.Add({M.Groups(1).Value, M.Groups(2).Value, M.Groups(3).Value})
                Reszta = Reszta.Substring(M.Length).Trim
            End While
            If Warunki.Count = 0 Then Throw New COMException("Pusty warunek filtra.")
            Return Warunki
        End Function

        Friend Function Pasuje(Obiekt As Obiekt_Optimy, Warunki As List(Of String())) As Boolean
            For Each W In Warunki
                Dim Wartosc As Object = Obiekt.Pole(W(0).ToUpper)
                Dim Rowne As Boolean
                If W(2).StartsWith("'") Then
                    Dim Tekst As String = W(2).Substring(1, W(2).Length - 2).Replace("''", "'")
                    Rowne = String.Equals(CStr(If(Wartosc, "")).TrimEnd, Tekst.TrimEnd, StringComparison.CurrentCultureIgnoreCase)
                Else
                    Rowne = Wartosc IsNot Nothing AndAlso IsNumeric(Wartosc) AndAlso CDec(Wartosc) = Decimal.Parse(W(2), Globalization.CultureInfo.InvariantCulture)
                End If
                If Rowne <> (W(1) = "=") Then Return False
            Next
            Return True
        End Function

    End Module

End Namespace
