' Stand-in for Comarch Optima's COM objects CDNBase.Application (the application object handed to
' JK_CDN_Logowanie_OPT and Klucz_HASP_Class), its login object and the session (AdoSession) whose
' CreateObject the program calls; there is no COM here.
' The "installation" is kept in memory: operators (name -> password) and companies (Firma), which
' a test sets up as Optima's own data would be. The HASP key grants nothing: no partner key, no
' modules; a login that asks for modules gets a HASP error, as with a key that lacks them.
Imports System.Runtime.InteropServices

Namespace CDNBase

    <ProgId("CDNBase.Application")>
    Public Class Application

        ''' <summary>Operators of the installation: name -> password (names compare without case).</summary>
        Public Shared ReadOnly Operatorzy As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>Companies of the installation by name (the company acronym the program logs in to).</summary>
        Public Shared ReadOnly Firmy As New Dictionary(Of String, Firma)(StringComparer.OrdinalIgnoreCase)

        Public Shared Function Dodaj_Firme(Nazwa As String, Optional Polaczenie As String = "") As Firma
            Dim Nowa As New Firma With {.Nazwa = Nazwa, .Polaczenie = Polaczenie}
            Firmy(Nazwa) = Nowa
            Return Nowa
        End Function

        Private _Login As Login_Operatora

        Public Property HASPServerCommandLine As String = ""
        Public ReadOnly Property HASPErrorDesc As String = ""
        ''' <summary>Bit 1 would mark a partner key; the stand-in's key has none.</summary>
        Public ReadOnly Property HASPOptions As Integer = 0
        ''' <summary>Clarion date of the partner key's expiry; 0, there is no partner key.</summary>
        Public ReadOnly Property HASPDealerDate As Integer = 0
        Public ReadOnly Property HASPKeyNumberEx As String = ""
        Public ReadOnly Property HASPUserName As String = ""
        Public ReadOnly Property HASPConnection As Object = Nothing
        Public ReadOnly Property Configuration As Object = Nothing
        Public ReadOnly Property Version As String = "2024.5.1.0"

        ''' <summary>0: the key is not a subscription key.</summary>
        Public Function IsSubscriptionKeyTypeForCompany(_Operator As String, _Firma As String) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Logs the operator in to the company; the module flags follow in Login's own order. A wrong
        ''' operator, password or company raises an error. Modules asked for are not granted: the
        ''' login then carries a HASP error text, which callers must treat as a failed login.
        ''' </summary>
        Public Function Login(_Operator As String, Haslo As String, _Firma As String, ParamArray Moduly() As Object) As Object
            _HASPErrorDesc = ""
            Dim Haslo_Operatora As String = Nothing
            If Not Operatorzy.TryGetValue(If(_Operator, ""), Haslo_Operatora) OrElse If(Haslo_Operatora, "") <> If(Haslo, "") Then
                Throw New COMException("Nieprawidłowy operator lub hasło: " & _Operator)
            End If
            Dim Dane_Firmy As Firma = Nothing
            If Not Firmy.TryGetValue(If(_Firma, ""), Dane_Firmy) Then Throw New COMException("Nie znaleziono firmy: " & _Firma)
            If Moduly.Any(Function(m) m IsNot Nothing AndAlso CBool(m)) Then
                _HASPErrorDesc = "Brak wolnych licencji na wybrane moduły."
            End If
            _Login = New Login_Operatora(Dane_Firmy)
            Return _Login
        End Function

        Public Function LoginSubscription(_Operator As String, Haslo As String, _Firma As String, ParamArray Moduly() As Object) As Object
            Return Login(_Operator, Haslo, _Firma, Moduly)
        End Function

        ''' <summary>Ends the login; its sessions can no longer be created.</summary>
        Public Sub LoginOut()
            If _Login IsNot Nothing Then _Login.Wylogowany = True
            _Login = Nothing
        End Sub

        ''' <summary>Releases the application: a login still open is ended.</summary>
        Public Sub UnlockApp()
            LoginOut()
        End Sub

    End Class

    ''' <summary>The login object returned by Application.Login.</summary>
    Public Class Login_Operatora
        Friend ReadOnly Firma As Firma
        Friend Wylogowany As Boolean

        Friend Sub New(_Firma As Firma)
            Firma = _Firma
        End Sub

        Public Function CreateSession() As Object
            If Wylogowany Then Throw New COMException("Operator został wylogowany.")
            Return New Sesja(Firma)
        End Function
    End Class

    ''' <summary>
    ''' A session: CreateObject makes the class of this program whose ProgId attribute or full name
    ''' fits, bound to the session; objects added through it are seen by other sessions after Save.
    ''' </summary>
    Public Class Sesja
        Friend ReadOnly Firma As Firma
        Friend ReadOnly Nowe As New List(Of CDN.Obiekt_Optimy)

        Friend Sub New(_Firma As Firma)
            Firma = _Firma
        End Sub

        Public Function CreateObject(ProgId As String) As Object
            Dim Obiekt As Object = COM_Aktywacja.CreateObject(ProgId)
            If TypeOf Obiekt Is CDN.IKolekcja_Sesji Then DirectCast(Obiekt, CDN.IKolekcja_Sesji).Sesja = Me
            Return Obiekt
        End Function

        ''' <summary>Stores what the session added; nothing is stored when an object is refused.</summary>
        Public Sub Save()
            For Each Obiekt In Nowe
                Obiekt.Przy_Zapisie()
            Next
            For Each Obiekt In Nowe
                Firma.Lista(Obiekt.GetType).Add(Obiekt)
            Next
            Nowe.Clear()
        End Sub

        ''' <summary>ADO connection to the company's database.</summary>
        Public ReadOnly Property Connection As Object
            Get
                Dim Polaczenie As Object = CreateObject("ADODB.Connection")
                Polaczenie.ConnectionString = Firma.Polaczenie
                Return Polaczenie
            End Get
        End Property
    End Class

    ''' <summary>Data of one company, kept in memory.</summary>
    Public Class Firma
        Public Nazwa As String = ""
        ''' <summary>Connection string of the company's database (for Sesja.Connection).</summary>
        Public Polaczenie As String = ""

        Private ReadOnly Dane As New Dictionary(Of Type, IList)
        Private ReadOnly Liczniki As New Dictionary(Of Type, Integer)

        Public Sub New()
            Dodaj(New CDN.Kontrahent With {.ID = 1, .Akronim = "!NIEOKREŚLONY!", .Nazwa1 = "Nieokreślony"})
        End Sub

        Friend Function Lista(Typ As Type) As IList
            If Not Dane.ContainsKey(Typ) Then Dane(Typ) = CType(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(Typ)), IList)
            Return Dane(Typ)
        End Function

        ''' <summary>The saved objects of one kind, e.g. Lista(Of CDN.DokumentHaMag)().</summary>
        Public Function Lista(Of T)() As List(Of T)
            Return CType(Lista(GetType(T)), List(Of T))
        End Function

        ''' <summary>Stores an object as saved (the way a test sets up data Optima already holds).</summary>
        Public Function Dodaj(Of T As CDN.Obiekt_Optimy)(Obiekt As T) As T
            Obiekt.Firma = Me
            If Obiekt.ID = 0 Then Obiekt.ID = Nastepne_ID(Obiekt.GetType) Else Liczniki(Obiekt.GetType) = Math.Max(Obiekt.ID, If(Liczniki.ContainsKey(Obiekt.GetType), Liczniki(Obiekt.GetType), 0))
            Lista(Obiekt.GetType).Add(Obiekt)
            Return Obiekt
        End Function

        Friend Function Nastepne_ID(Typ As Type) As Integer
            Liczniki(Typ) = If(Liczniki.ContainsKey(Typ), Liczniki(Typ), 0) + 1
            Return Liczniki(Typ)
        End Function
    End Class

End Namespace
