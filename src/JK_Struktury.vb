' Reflection helpers that describe, read and write the public members of any object, plus a
' structure that gathers a header, subjects, counterparty, entry and journal lists and an RPD
' part. Oddaj_Pola_Struktury returns metadata for each public field and property.
' Oddaj_Wartosci_Struktury reads a member by name. Ustaw_Wartosc_Struktury writes a field by name.
' The shared members are one set for the whole application, not per instance.
Imports System.ServiceModel
Imports System.Data.SqlClient
Imports System.Reflection

Partial Public Class JK_Struktury
    Public Towary As New Towary_Class
    Public Atrybuty As New Atrybuty_Class

    ''' <summary>
    ''' Shared fields declared without New start as Nothing until some other code assigns them.
    ''' </summary>
    Public Shared Dokumenty_HA As List(Of Dokument_HA_Class)
    Public Shared Pozycje_Obiekt_Wlasny As Pozycje_Obiekt_Wlasny_Class
    Public Shared ZapisyKB As New ZapisyKB_Class
    Public Shared Podmioty As New Podmioty_Class
    Public Shared Licencje As New Licencje_Class
    Public Shared Dokumenty_HA_Czynsze As Dokumenty_HA_Czynsze_Class

    ''' <summary>
    ''' Fields are added first and properties after them, each with the same metadata shape, so
    ''' callers get one flat list covering both kinds of member.
    ''' </summary>
    Public Function Oddaj_Pola_Struktury(ByVal struktura As Object) As List(Of Parametry_Struktury)
        Dim List As New List(Of Parametry_Struktury)
        Dim Pola As System.Reflection.FieldInfo() = struktura.GetType().GetFields()

        For Each fld As System.Reflection.FieldInfo In Pola
            Dim ft = fld.FieldType
            Dim parametr As New Parametry_Struktury
            parametr.fieldName = fld.Name
            parametr.typFullName = ft.FullName
            parametr.typName = ft.Name
            parametr.type = ft

            ' Classification goes by type name only: a member of type List(Of ZOiS_Class) has Name
            ' "List`1", so IsList is True and IsClass is False, because generic arguments are not
            ' part of Name.
            parametr.IsClass = InStr(ft.Name, "_Class") > 0
            parametr.IsList = InStr(ft.Name, "List`1") > 0

            ' The attributes are held as Object, so TypeId.Name is resolved late-bound. Only the
            ' first attribute whose type name matches is kept. If none matches, Atrybuty keeps its
            ' default.
            Dim myAtrybuty As Object = fld.GetCustomAttributes(True)

            If Not IsNothing(myAtrybuty) Then
                For Each atrib In myAtrybuty
                    If atrib.TypeId.Name = "Attribute_Parametry_Struktury" Then
                        parametr.Atrybuty = atrib
                        Exit For
                    End If
                Next
            End If

            List.Add(parametr)
        Next

        Dim Pola_P As System.Reflection.PropertyInfo() = struktura.GetType().GetProperties()

        For Each fld As System.Reflection.PropertyInfo In Pola_P
            Dim ft = fld.PropertyType
            Dim parametr As New Parametry_Struktury
            parametr.fieldName = fld.Name
            parametr.typFullName = ft.FullName
            parametr.typName = ft.Name
            parametr.type = ft

            parametr.IsClass = InStr(ft.Name, "_Class") > 0
            parametr.IsList = InStr(ft.Name, "List`1") > 0

            Dim myAtrybuty As Object = fld.GetCustomAttributes(True)

            If Not IsNothing(myAtrybuty) Then
                For Each atrib In myAtrybuty
                    If atrib.TypeId.Name = "Attribute_Parametry_Struktury" Then
                        parametr.Atrybuty = atrib
                        Exit For
                    End If
                Next
            End If

            List.Add(parametr)
        Next

        Return List

    End Function
    ''' <summary>
    ''' A field is checked before a property of the same name. DBNull.Value comes back when
    ''' struktura is Nothing or has no public member with that exact name, so a caller can tell a
    ''' missing member from one whose value is Nothing.
    ''' </summary>
    Public Function Oddaj_Wartosci_Struktury(ByVal struktura As Object, Pole As String) As Object
        Dim zwrot As Object = DBNull.Value

        If Not IsNothing(struktura) AndAlso Not IsNothing(struktura.GetType().GetField(Pole)) Then

            zwrot = struktura.GetType().GetField(Pole).GetValue(struktura)
            Return zwrot

        ElseIf Not IsNothing(struktura) AndAlso Not IsNothing(struktura.GetType().GetProperty(Pole)) Then

            zwrot = struktura.GetType().GetProperty(Pole).GetValue(struktura, Nothing)
            Return zwrot

        Else
            zwrot = DBNull.Value
        End If

        Return zwrot

    End Function
    ''' <summary>
    ''' Only public fields are handled. A name that matches a property or nothing at all makes
    ''' GetField return Nothing, and SetValue then throws.
    ''' </summary>
    Public Sub Ustaw_Wartosc_Struktury(ByRef struktura As Object, ByVal Pole As String, ByVal Wartosc As Object, myType As Type)
        struktura.GetType.GetField(Pole).SetValue(struktura, Wartosc)
    End Sub


    Partial Public Structure JK_JPK_KR_PD_Class
        Public Naglowek As Naglowek_Class
        Public Podmiot1 As Podmiot1_Class
        Public Kontrahent As Kontrahent_Class
        Public ZOiSy As List(Of ZOiS_Class)
        Public Dzienniki As List(Of Dziennik_Class)
        Public RPD As RPD_Class


        ''' <summary>
        ''' ID is the 1-based position at insertion, so the third item added gets ID 3. Failures,
        ''' including a Nothing argument, are reported through the message routine and not rethrown.
        ''' </summary>
        Public Sub ZOiSy_AddNew(ByVal _ZOiS As ZOiS_Class)
            Try
                If IsNothing(ZOiSy) Then ZOiSy = New List(Of ZOiS_Class)

                ' Comparing with Nothing checks for Guid.Empty, so an existing Guid is preserved.
                If _ZOiS.Guid = Nothing Then _ZOiS.Guid = Guid.NewGuid
                _ZOiS.ID = ZOiSy.Count + 1
                ZOiSy.Add(_ZOiS)

            Catch ex As Exception
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania ZOiS: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        ''' <summary>
        ''' Linear search that returns the first match, or Nothing when the list was never created
        ''' or holds no match.
        ''' </summary>
        Public Function ZOiSy_Oddaj_By_JK_Guid(_JK_Guid As Guid) As ZOiS_Class
            If Not IsNothing(ZOiSy) Then
                For Each item As ZOiS_Class In ZOiSy
                    If item.Guid = _JK_Guid Then
                        Return item
                    End If
                Next
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Unlike ZOiSy_AddNew, this assigns neither a Guid nor an ID.
        ''' </summary>
        Public Sub Dzienniki_AddNew(ByVal _Dziennik As Dziennik_Class)
            Try
                If IsNothing(Dzienniki) Then Dzienniki = New List(Of Dziennik_Class)

                Dzienniki.Add(_Dziennik)

            Catch ex As Exception
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Dziennik: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
    End Structure

End Class
