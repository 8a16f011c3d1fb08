' Stand-in for Microsoft ActiveX Data Objects (ADODB), the Windows COM library, which is not
' available here. Only the members the program calls: Connection (a connection string), and
' Recordset.Open, which runs the query through System.Data.SqlClient and keeps the rows read.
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
        End Sub

    End Class

End Namespace
