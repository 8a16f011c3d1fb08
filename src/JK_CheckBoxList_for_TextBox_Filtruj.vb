''' <summary>
''' An empty public class declaration; its body declares no members.
''' </summary>
Public Class JK_CheckBoxList_for_TextBox_Filtruj

End Class
