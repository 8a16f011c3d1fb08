''' <summary>
''' Holds two public module-level fields, an integer and a string, which any code can read or
''' overwrite.
''' </summary>
Public Module JK_Form_Status_Local_Module

    Public JK_Form_Status_Local_Module_OstatnieUzyteID As Integer = 0
    Public JK_Form_Status_Local_Module_SciezkaPlikuLogu As String = ""

End Module
