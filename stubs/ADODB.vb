' Stand-in for Microsoft ActiveX Data Objects (ADODB), the Windows COM library, which is not
' available here. Only the members the program calls: Connection (a connection string), and
' Recordset.Open, which runs the query through System.Data.SqlClient and keeps the rows read, read
' back row by row (EOF, Fields("name").Value, MoveNext).
Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenUnspecified = -1
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockUnspecified = -1
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum

    Public Class Connection
        Public ConnectionString As String
    End Class

    <System.Runtime.InteropServices.ProgId("ADODB.Recordset")>
    Public Class Recordset

        Private _Dane As DataTable
        Private _Wiersz As Integer

        ''' <summary>
        ''' Runs Source (SQL text) on ActiveConnection: an ADODB.Connection, an open or closed
        ''' SqlConnection, or a connection string. The cursor and lock types are accepted as
        ''' ADO takes them; the rows are read at once (static, client-side).
        ''' </summary>
        Public Sub Open(Source As Object, ActiveConnection As Object, Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional Options As Integer = -1)
            Dim _Tabela As New DataTable
            If TypeOf ActiveConnection Is System.Data.SqlClient.SqlConnection Then
                Using Adapt As New System.Data.SqlClient.SqlDataAdapter(CStr(Source), DirectCast(ActiveConnection, System.Data.SqlClient.SqlConnection))
                    Adapt.Fill(_Tabela)
                End Using
            Else
                Dim _Connection_String As String
                If TypeOf ActiveConnection Is Connection Then
                    _Connection_String = DirectCast(ActiveConnection, Connection).ConnectionString
                Else
                    _Connection_String = CStr(ActiveConnection)
                End If
                Using _Connection As New System.Data.SqlClient.SqlConnection(_Connection_String)
                    Using Adapt As New System.Data.SqlClient.SqlDataAdapter(CStr(Source), _Connection)
                        Adapt.Fill(_Tabela)
                    End Using
                End Using
            End If
            _Dane = _Tabela
            _Wiersz = 0
        End Sub

        ''' <summary>True past the last row (and for no rows).</summary>
        Public ReadOnly Property EOF As Boolean
            Get
                Return _Wiersz >= _Dane.Rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            _Wiersz += 1
        End Sub

        ''' <summary>The fields of the current row.</summary>
        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(_Dane, _Wiersz)
            End Get
        End Property

    End Class

    Public Class Fields
        Private ReadOnly _Dane As DataTable
        Private ReadOnly _Wiersz As Integer

        Friend Sub New(Dane As DataTable, Wiersz As Integer)
            _Dane = Dane
            _Wiersz = Wiersz
        End Sub

        ''' <summary>A field by its name or number.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                Dim Kolumna As DataColumn = If(TypeOf Index Is String, _Dane.Columns(CStr(Index)), _Dane.Columns(CInt(Index)))
                If Kolumna Is Nothing Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return New Field With {.Value = _Dane.Rows(_Wiersz)(Kolumna)}
            End Get
        End Property
    End Class

    Public Class Field
        Public Property Value As Object
    End Class

End Namespace
