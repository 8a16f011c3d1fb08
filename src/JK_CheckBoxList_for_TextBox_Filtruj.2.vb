''' <summary>
''' An empty class body with no fields, properties or methods.
''' </summary>
Public Class JK_CheckBoxList_for_TextBox_Filtruj

End Class
