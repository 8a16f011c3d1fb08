' Stand-in for Comarch Optima's COM objects CDNBase.Application (the application object handed to
' JK_CDN_Logowanie_OPT and Klucz_HASP_Class), its login object and the session (AdoSession) whose
' CreateObject the program calls; there is no COM here.
' The installation is where Optima keeps it: operators with their passwords (CDN.Operatorzy) and
' companies (CDN.Bazy) in the configuration database the program is configured with (its SQL
' server, login and Serwer_Konfiguracja), each company's data in its own database (Baz_NazwaBazy
' on Baz_SerwerBazy); see Konfiguracja.sql and Firma.sql. The HASP key grants nothing: no partner
' key, no modules; a login that asks for modules gets a HASP error, as with a key that lacks them.
Imports System.Runtime.InteropServices

Namespace CDNBase

    <ProgId("CDNBase.Application")>
    Public Class Application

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
            Dim Konfiguracja As New Firma(Firma.Polaczenie(Module_JK_Tabele._Serwer, Module_JK_Tabele._Serwer_Konfiguracja))
            Dim Operator_Optimy = Konfiguracja.Czytaj("SELECT Ope_Haslo FROM CDN.Operatorzy WHERE Ope_Kod = @p0 AND Ope_Nieaktywny = 0", If(_Operator, ""))
            If Operator_Optimy.Rows.Count = 0 OrElse If(TryCast(Operator_Optimy.Rows(0)(0), String), "") <> If(Haslo, "") Then
                Throw New COMException("Nieprawidłowy operator lub hasło: " & _Operator)
            End If
            Dim Baza = Konfiguracja.Czytaj("SELECT Baz_NazwaBazy, Baz_SerwerBazy FROM CDN.Bazy WHERE Baz_Nazwa = @p0 AND Baz_Nieaktywna = 0", If(_Firma, ""))
            If Baza.Rows.Count = 0 Then Throw New COMException("Nie znaleziono firmy: " & _Firma)
            If Moduly.Any(Function(m) m IsNot Nothing AndAlso CBool(m)) Then
                _HASPErrorDesc = "Brak wolnych licencji na wybrane moduły."
            End If
            _Login = New Login_Operatora(New Firma(Firma.Polaczenie(CStr(Baza.Rows(0)("Baz_SerwerBazy")), CStr(Baza.Rows(0)("Baz_NazwaBazy")))))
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
    ''' fits, bound to the session. The objects it reads are its own copies (one per row); Save
    ''' writes them and the ones it added to the company's tables.
    ''' </summary>
    Public Class Sesja
        Friend ReadOnly Firma As Firma
        Friend ReadOnly Nowe As New List(Of CDN.Obiekt_Optimy)
        Private ReadOnly Wczytane As New Dictionary(Of String, CDN.Obiekt_Optimy)

        Friend Sub New(_Firma As Firma)
            Firma = _Firma
        End Sub

        Public Function CreateObject(ProgId As String) As Object
            Dim Obiekt As Object = COM_Aktywacja.CreateObject(ProgId)
            If TypeOf Obiekt Is CDN.IKolekcja_Sesji Then DirectCast(Obiekt, CDN.IKolekcja_Sesji).Sesja = Me
            Return Obiekt
        End Function

        ''' <summary>The session's copies of the rows of T's table that the WHERE text (or "") picks.</summary>
        Friend Function Wczytaj(Of T As {CDN.Obiekt_Optimy, New})(Warunek As String, ParamArray Parametry() As Object) As List(Of T)
            Dim Tabela = CDN.TabelaAttribute.Klasy(GetType(T))
            Dim Wynik As New List(Of T)
            For Each Wiersz As DataRow In Firma.Czytaj("SELECT * FROM " & Tabela.Nazwa & Warunek & " ORDER BY " & Tabela.Kolumna_ID, Parametry).Rows
                Dim Klucz As String = GetType(T).Name & ":" & CStr(Wiersz(Tabela.Kolumna_ID))
                If Not Wczytane.ContainsKey(Klucz) Then
                    Dim Obiekt As New T With {.Sesja = Me}
                    Obiekt.Czytaj(Wiersz)
                    Wczytane(Klucz) = Obiekt
                End If
                Wynik.Add(CType(Wczytane(Klucz), T))
            Next
            Return Wynik
        End Function

        ''' <summary>The session's copy of the row with that ID (Nothing for none).</summary>
        Friend Function Po_ID(Of T As {CDN.Obiekt_Optimy, New})(ID As Integer) As T
            Return Wczytaj(Of T)(" WHERE " & CDN.TabelaAttribute.Klasy(GetType(T)).Kolumna_ID & " = @p0", ID).FirstOrDefault
        End Function

        ''' <summary>Writes what the session read and added; nothing is written when an object is refused.</summary>
        Public Sub Save()
            Dim Obiekty = Wczytane.Values.Concat(Nowe).ToList
            For Each Obiekt In Obiekty
                Obiekt.Przy_Zapisie()
            Next
            For Each Obiekt In Obiekty
                Zapisz(Obiekt)
            Next
        End Sub

        ''' <summary>Writes one object; from then on it is a saved row of this session.</summary>
        Friend Sub Zapisz(Obiekt As CDN.Obiekt_Optimy)
            Obiekt.Zapisz()
            Nowe.Remove(Obiekt)
            Wczytane(Obiekt.GetType.Name & ":" & Obiekt.ID) = Obiekt
        End Sub

        ''' <summary>ADO connection to the company's database.</summary>
        Public ReadOnly Property Connection As Object
            Get
                Dim Polaczenie As Object = CreateObject("ADODB.Connection")
                Polaczenie.ConnectionString = Firma.Polaczenie_Bazy
                Return Polaczenie
            End Get
        End Property
    End Class

    ''' <summary>A database of the installation (the configuration's or a company's) on its SQL server.</summary>
    Public Class Firma
        ''' <summary>Connection string of the database.</summary>
        Public ReadOnly Polaczenie_Bazy As String

        Friend Sub New(_Polaczenie As String)
            Polaczenie_Bazy = _Polaczenie
        End Sub

        ''' <summary>A database on a server, with the program's SQL login.</summary>
        Friend Shared Function Polaczenie(Serwer As String, Baza As String) As String
            Return "Data Source=" & Serwer & ";Initial Catalog=" & Baza & ";" & If(Module_JK_Tabele._Serwer_Integrated_Security, "Integrated Security=True",
                "user id=" & Module_JK_Tabele._Serwer_User & ";password=" & Module_JK_Tabele._Serwer_Haslo)
        End Function

        Private Function Polecenie(Polaczenie As SqlClient.SqlConnection, Sql As String, Parametry() As Object) As SqlClient.SqlCommand
            Dim Cmd As New SqlClient.SqlCommand(Sql, Polaczenie)
            For i = 0 To Parametry.Length - 1
                Cmd.Parameters.AddWithValue("@p" & i, If(Parametry(i), DBNull.Value))
            Next
            Return Cmd
        End Function

        Friend Function Czytaj(Sql As String, ParamArray Parametry() As Object) As DataTable
            Dim Tabela As New DataTable
            Using Polaczenie As New SqlClient.SqlConnection(Polaczenie_Bazy), Adapter As New SqlClient.SqlDataAdapter(Polecenie(Polaczenie, Sql, Parametry))
                Adapter.Fill(Tabela)
            End Using
            Return Tabela
        End Function

        Friend Function Wartosc(Sql As String, ParamArray Parametry() As Object) As Object
            Using Polaczenie As New SqlClient.SqlConnection(Polaczenie_Bazy)
                Polaczenie.Open()
                Return Polecenie(Polaczenie, Sql, Parametry).ExecuteScalar
            End Using
        End Function

        Friend Sub Wykonaj(Sql As String, ParamArray Parametry() As Object)
            Using Polaczenie As New SqlClient.SqlConnection(Polaczenie_Bazy)
                Polaczenie.Open()
                Polecenie(Polaczenie, Sql, Parametry).ExecuteNonQuery()
            End Using
        End Sub
    End Class

End Namespace
