' Stand-in for COM activation: there is no COM here, so CreateObject(ProgId) makes the class of
' this program whose ProgId attribute or full name fits (the stand-ins in stubs/ carry the ProgIds
' of the outside objects the program creates). Unqualified CreateObject calls of the program
' bind to this module before Microsoft.VisualBasic.Interaction.
Imports System.Runtime.InteropServices

Public Module COM_Aktywacja

    Public Function CreateObject(ProgId As String, Optional ServerName As String = "") As Object
        Dim Korzen As String = GetType(COM_Aktywacja).Namespace & "."
        Dim Typ As Type = GetType(COM_Aktywacja).Assembly.GetTypes.FirstOrDefault(
            Function(t) Not t.IsAbstract AndAlso Not t.IsGenericTypeDefinition AndAlso
                (String.Equals(t.FullName, ProgId, StringComparison.OrdinalIgnoreCase) OrElse
                 String.Equals(t.FullName, Korzen & ProgId, StringComparison.OrdinalIgnoreCase) OrElse
                 t.GetCustomAttributes(GetType(ProgIdAttribute), False).Cast(Of ProgIdAttribute).Any(Function(a) String.Equals(a.Value, ProgId, StringComparison.OrdinalIgnoreCase))))
        If Typ Is Nothing Then Throw New COMException("Nie można utworzyć obiektu: " & ProgId)
        Return Activator.CreateInstance(Typ)
    End Function

End Module
