' Stand-in for Comarch Optima's COM objects, shared part; there is no COM here.
' An object of the stand-in (Obiekt_Optimy) is a row of a table of the company's database: the class
' names its table, its ID column, the column that points at its owner (for positions, attributes…)
' and its columns with the property each one holds (Tabela). Collections give Optima's
' Item(filter) / AddNew / Count / Delete(filter); the filter is the WHERE text the program sends
' ("Knt_Kod <> '' and Knt_Kod = 'X'"), run on the object's table. What a session reads is its own
' copy; it reaches the table only when the session is saved.
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace CDN

    ''' <summary>The table of a class of the stand-in and its columns ("Kolumna=Wlasciwosc.Wlasciwosc").</summary>
    <AttributeUsage(AttributeTargets.Class, Inherited:=False)>
    Public Class TabelaAttribute
        Inherits Attribute
        Public ReadOnly Nazwa As String, Kolumna_ID As String, Kolumna_Wlasciciela As String, Kolumny As String()

        Public Sub New(_Nazwa As String, _Kolumna_ID As String, _Kolumna_Wlasciciela As String, ParamArray _Kolumny As String())
            Nazwa = _Nazwa
            Kolumna_ID = _Kolumna_ID
            Kolumna_Wlasciciela = _Kolumna_Wlasciciela
            Kolumny = _Kolumny
        End Sub

        Friend Shared Function Klasy(Typ As Type) As TabelaAttribute
            Dim T = CType(GetCustomAttribute(Typ, GetType(TabelaAttribute), True), TabelaAttribute)
            If T Is Nothing Then Throw New COMException("Brak tabeli obiektu " & Typ.Name)
            Return T
        End Function
    End Class

    ''' <summary>An object of the stand-in: one row of its table (ID 0 until it is saved).</summary>
    Public MustInherit Class Obiekt_Optimy
        Private _Sesja As CDNBase.Sesja
        ''' <summary>The object whose collection holds this one (a document for its position).</summary>
        Friend Wlasciciel As Obiekt_Optimy
        Public Property ID As Integer

        ''' <summary>The session whose copy this is (a position's is its document's).</summary>
        Friend Property Sesja As CDNBase.Sesja
            Get
                Return If(_Sesja, Wlasciciel?.Sesja)
            End Get
            Set(value As CDNBase.Sesja)
                _Sesja = value
            End Set
        End Property

        Friend ReadOnly Property Tabela As TabelaAttribute
            Get
                Return TabelaAttribute.Klasy(Me.GetType)
            End Get
        End Property

        ''' <summary>Fills the object from its row.</summary>
        Friend Overridable Sub Czytaj(Wiersz As DataRow)
            ID = CInt(Wiersz(Tabela.Kolumna_ID))
            For Each Para In Tabela.Kolumny
                Dim Kolumna = Para.Split("="c)
                If Wiersz.Table.Columns.Contains(Kolumna(0)) AndAlso Not IsDBNull(Wiersz(Kolumna(0))) Then Ustaw(Kolumna(1), Wiersz(Kolumna(0)))
            Next
        End Sub

        Private Sub Ustaw(Sciezka As String, Wartosc As Object)
            Dim Obiekt As Object = Me
            Dim Czesci = Sciezka.Split("."c)
            For i = 0 To Czesci.Length - 1
                Dim Wlasciwosc = Obiekt.GetType.GetProperty(Czesci(i), BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
                If i = Czesci.Length - 1 Then
                    Wlasciwosc.SetValue(Obiekt, CTypeDynamic(Wartosc, Wlasciwosc.PropertyType))
                Else
                    Obiekt = Wlasciwosc.GetValue(Obiekt)
                End If
            Next
        End Sub

        Private Function Wartosc(Sciezka As String) As Object
            Dim Obiekt As Object = Me
            For Each Czesc In Sciezka.Split("."c)
                If Obiekt Is Nothing Then Return DBNull.Value
                Obiekt = Obiekt.GetType.GetProperty(Czesc, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Obiekt)
            Next
            If Obiekt Is Nothing OrElse (TypeOf Obiekt Is Date AndAlso CDate(Obiekt) = Date.MinValue) Then Return DBNull.Value
            Return Obiekt
        End Function

        ''' <summary>Checks and completes the object before its session writes it.</summary>
        Friend Overridable Sub Przy_Zapisie()
            For Each Kolekcja In Podkolekcje()
                For Each Obiekt As Obiekt_Optimy In Kolekcja.Lista
                    Obiekt.Przy_Zapisie()
                Next
            Next
        End Sub

        ''' <summary>Writes the row (INSERT for a new object, else UPDATE), then its collections.</summary>
        Friend Overridable Sub Zapisz()
            Dim T = Tabela
            Dim Kolumny = T.Kolumny.Select(Function(k) k.Split("="c)).ToList
            Dim Parametry As New List(Of Object)
            For Each Kolumna In Kolumny
                Parametry.Add(Wartosc(Kolumna(1)))
            Next
            Dim Nazwy = Kolumny.Select(Function(k) k(0)).ToList
            If T.Kolumna_Wlasciciela <> "" Then
                Nazwy.Add(T.Kolumna_Wlasciciela)
                Parametry.Add(Wlasciciel.ID)
            End If
            If ID = 0 Then
                ID = CInt(Sesja.Firma.Wartosc("INSERT INTO " & T.Nazwa & " (" & String.Join(", ", Nazwy) & ") VALUES (" &
                    String.Join(", ", Nazwy.Select(Function(n, i) "@p" & i)) & "); SELECT CAST(SCOPE_IDENTITY() AS int)", Parametry.ToArray))
            ElseIf Nazwy.Count > 0 Then
                Parametry.Add(ID)
                Sesja.Firma.Wykonaj("UPDATE " & T.Nazwa & " SET " & String.Join(", ", Nazwy.Select(Function(n, i) n & " = @p" & i)) &
                    " WHERE " & T.Kolumna_ID & " = @p" & Nazwy.Count, Parametry.ToArray)
            End If
            For Each Kolekcja In Podkolekcje()
                Kolekcja.Zapisz()
            Next
        End Sub

        Private Function Podkolekcje() As IEnumerable(Of IPodkolekcja)
            Return Me.GetType.GetProperties.Where(Function(p) GetType(IPodkolekcja).IsAssignableFrom(p.PropertyType)).Select(Function(p) CType(p.GetValue(Me), IPodkolekcja))
        End Function

        ''' <summary>Text of the object on a print (CDN.WydrFormat).</summary>
        Friend Overridable Function Opis() As String
            Return Me.GetType.Name & " ID=" & ID
        End Function
    End Class

    ''' <summary>Collection with Optima's Item / Count / For Each.</summary>
    Public MustInherit Class Kolekcja(Of T As {Obiekt_Optimy, New})
        Implements IEnumerable

        Protected MustOverride Function Wszystkie() As IEnumerable(Of T)
        ''' <summary>The objects of the collection that fit the filter (the program's WHERE text).</summary>
        Protected MustOverride Function Wybrane(Filtr As String) As IEnumerable(Of T)

        ''' <summary>The first object that fits the filter; none raises an error, as Optima does.</summary>
        Public Function Item(Filtr As String) As Object
            Dim Obiekt = Wybrane(Filtr).FirstOrDefault
            If Obiekt Is Nothing Then Throw New COMException("Nie znaleziono obiektu spełniającego warunek: " & Filtr.Trim)
            Return Obiekt
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Wszystkie().Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Wszystkie().ToList.GetEnumerator
        End Function
    End Class

    ''' <summary>Non-generic base so that a session can bind the collections it creates.</summary>
    Public Interface IKolekcja_Sesji
        Property Sesja As CDNBase.Sesja
    End Interface

    ''' <summary>
    ''' A collection created by session.CreateObject("CDN.…"): it reads the company's table (the
    ''' session's copies of the rows). AddNew adds to the session; Save writes it.
    ''' </summary>
    Public Class Kolekcja_Sesji(Of T As {Obiekt_Optimy, New})
        Inherits Kolekcja(Of T)
        Implements IKolekcja_Sesji

        Public Property Sesja As CDNBase.Sesja Implements IKolekcja_Sesji.Sesja

        Protected Overrides Function Wszystkie() As IEnumerable(Of T)
            Return Sesja.Wczytaj(Of T)("")
        End Function

        Protected Overrides Function Wybrane(Filtr As String) As IEnumerable(Of T)
            Return Sesja.Wczytaj(Of T)(" WHERE " & Filtr)
        End Function

        Public Function AddNew() As Object
            Dim Obiekt As New T With {.Sesja = Sesja}
            Sesja.Nowe.Add(Obiekt)
            Return Obiekt
        End Function
    End Class

    Friend Interface IPodkolekcja
        ReadOnly Property Lista As IList
        Sub Zapisz()
    End Interface

    ''' <summary>
    ''' A collection owned by an object (positions, attributes, VAT rates of a product…): its rows
    ''' point at the owner's ID; they are read with the owner's first use of it and written with it.
    ''' </summary>
    Public Class Podkolekcja(Of T As {Obiekt_Optimy, New})
        Inherits Kolekcja(Of T)
        Implements IPodkolekcja

        Private ReadOnly Wlasciciel As Obiekt_Optimy
        Private _Lista As List(Of T)
        Private ReadOnly Usuniete As New List(Of T)

        Friend Sub New(_Wlasciciel As Obiekt_Optimy)
            Wlasciciel = _Wlasciciel
        End Sub

        Friend ReadOnly Property Lista As List(Of T)
            Get
                If _Lista Is Nothing Then
                    _Lista = If(Wlasciciel.ID = 0, New List(Of T), Czytaj(""))
                End If
                Return _Lista
            End Get
        End Property

        Private ReadOnly Property Lista_Ogolna As IList Implements IPodkolekcja.Lista
            Get
                Return Lista
            End Get
        End Property

        ''' <summary>The saved rows of the owner that fit the filter (all for "").</summary>
        Private Function Czytaj(Filtr As String) As List(Of T)
            Dim Tab = TabelaAttribute.Klasy(GetType(T))
            Dim Wynik As New List(Of T)
            For Each Wiersz As DataRow In Wlasciciel.Sesja.Firma.Czytaj("SELECT * FROM " & Tab.Nazwa & " WHERE " & Tab.Kolumna_Wlasciciela & " = @p0" &
                                                                       If(Filtr = "", "", " AND (" & Filtr & ")") & " ORDER BY " & Tab.Kolumna_ID, Wlasciciel.ID).Rows
                Dim Obiekt As New T With {.Wlasciciel = Wlasciciel}
                Obiekt.Czytaj(Wiersz)
                Wynik.Add(Obiekt)
            Next
            Return Wynik
        End Function

        Protected Overrides Function Wszystkie() As IEnumerable(Of T)
            Return Lista
        End Function

        Protected Overrides Function Wybrane(Filtr As String) As IEnumerable(Of T)
            Dim Numery = If(Wlasciciel.ID = 0, New List(Of T), Czytaj(Filtr)).Select(Function(o) o.ID).ToList
            Return Lista.Where(Function(o) o.ID <> 0 AndAlso Numery.Contains(o.ID))
        End Function

        Public Function AddNew() As Object
            Dim Obiekt As New T With {.Wlasciciel = Wlasciciel}
            Lista.Add(Obiekt)
            Return Obiekt
        End Function

        ''' <summary>Removes the saved objects that fit the filter (e.g. " tre_treid = 12").</summary>
        Public Sub Delete(Filtr As String)
            For Each Obiekt In Wybrane(Filtr).ToList
                Lista.Remove(Obiekt)
                Usuniete.Add(Obiekt)
            Next
        End Sub

        Private Sub Zapisz() Implements IPodkolekcja.Zapisz
            If _Lista Is Nothing Then Return
            Dim Tab = TabelaAttribute.Klasy(GetType(T))
            For Each Obiekt In Usuniete
                Wlasciciel.Sesja.Firma.Wykonaj("DELETE FROM " & Tab.Nazwa & " WHERE " & Tab.Kolumna_ID & " = @p0", Obiekt.ID)
            Next
            Usuniete.Clear()
            For Each Obiekt In _Lista
                Obiekt.Zapisz()
            Next
        End Sub
    End Class

End Namespace
