Public Module JK_ENUM
    ''' <summary>
    ''' Wyszukuje nazwe podanego ENUM'a
    ''' </summary>
    ''' <param name="_EnumID">Numer ENUM'a, którego nazwe ma zwrócić</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function JK_Enum_GetName(_EnumID As Object) As String
        Dim _NazwaEnum As String = ""
        For Each _Wartosc As Object In System.Enum.GetValues(_EnumID.GetType)
            If _EnumID = CInt(_Wartosc) Then
                _NazwaEnum = _Wartosc.ToString
                Exit For
            End If
        Next

        Return _NazwaEnum
    End Function

    Public Function JK_Enum_GetOpis(_EnumID As Object) As String
        Dim _NazwaEnum As String = ""
        For Each _Wartosc As Object In System.Enum.GetValues(_EnumID.GetType)
            If _EnumID = CInt(_Wartosc) Then

                ' The field is looked up by the argument's own name, so the description comes from
                ' the member that ToString picks.
                Dim memInfo As System.Reflection.FieldInfo = _EnumID.GetType().GetField(_EnumID.ToString)
                Dim attributes() As Object = memInfo.GetCustomAttributes(True)
                Dim _EnumOpis As String = ""
                For _i = 0 To attributes.Length - 1
                    If TypeOf (attributes(_i)) Is JK_Struktury.AttributeOpis Then
                        Dim att As JK_Struktury.AttributeOpis = attributes(_i)
                        ' Several Opis attributes are joined with line breaks; the Trim below
                        ' drops the leading break, and the member name is used when no description
                        ' is found.
                        _EnumOpis &= vbCrLf & att.Opis
                    End If
                Next
                _EnumOpis = _EnumOpis.Trim
                If _EnumOpis <> "" Then
                    _NazwaEnum = _EnumOpis
                Else
                    _NazwaEnum = _Wartosc.ToString
                End If

                Exit For
            End If
        Next

        Return _NazwaEnum
    End Function
    ''' <summary>
    ''' Pobiera nazwy ENUM-ów w liście 
    ''' </summary>
    ''' <param name="_Enum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function JK_Enum_GetNames(_Enum As [Enum]) As List(Of String)
        Return [Enum].GetNames(_Enum.GetType).ToList
    End Function
    ''' <summary>
    ''' Pobiera nazwy i wartości Enum-ów w Dictionary - Klucz=nazwa Enuma , Wartość=Numer Enuma
    ''' </summary>
    ''' <param name="_Enum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function JK_Enum_GetNames_WithValues(_Enum As [Enum]) As Dictionary(Of String, Integer)
        Dim _WyjscioweDictionary As New Dictionary(Of String, Integer)
        For Each _Nazwa As String In [Enum].GetNames(_Enum.GetType)
            ' Each member is taken by its own name, so members sharing a numeric value are all
            ' listed under their own keys.
            _WyjscioweDictionary.Add(_Nazwa, CInt([Enum].Parse(_Enum.GetType, _Nazwa)))
        Next
        Return _WyjscioweDictionary
    End Function
End Module
