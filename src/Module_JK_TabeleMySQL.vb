''' <summary>
''' Holds module-wide MySQL access data as a public string array.
''' </summary>
Public Module Module_JK_TabeleMySQL

    Public Dane_dostepowe_MySQL() As String

End Module
