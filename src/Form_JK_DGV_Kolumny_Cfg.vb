<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_JK_DGV_Kolumny_Cfg
    Inherits Form_Pusta

    ''' <summary>
    ''' Declared as the IContainer interface and never created in these declarations, so it stays
    ''' Nothing until some code assigns a container, and any use before that must check for Nothing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each of these controls reachable from any code in the same assembly. WithEvents
    ''' lets methods with a Handles clause on a field receive that control's events. Assigning a new
    ''' control to such a field moves those handlers from the old instance to the new one.
    ''' </summary>
    Friend WithEvents Label4 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents JK_TextBox_DGV_Display_Format As JK_TextBox
    Friend WithEvents CheckBox_DGV_WrapMode As CheckBox
    Friend WithEvents JK_TextBox_DGV_ColumnHeaderText As JK_TextBox
    Friend WithEvents CheckBox_DGV_KolumnaUzytkownika As CheckBox
    Friend WithEvents JK_TextBox_DGV_ToolTipText As JK_TextBox
    Friend WithEvents CheckBox_DGV_Czy_Wartosc_Jest_Wymagana As CheckBox
    Friend WithEvents JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola As JK_NumericUpDown
    Friend WithEvents CheckBox_DGV_TylkoDoOdczytu As CheckBox
    Friend WithEvents CheckBox_SQL_DataColumn_Not_allow_Null As CheckBox
    Friend WithEvents JK_TextBox_SQL_DataColumn_Alias As JK_TextBox
    Friend WithEvents ComboBox_DGV_Typ_Kolumny As ComboBox
    Friend WithEvents GroupBox_Kolumna_Typ_CheckBox As GroupBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox_Kolumna_Typ_Lista As GroupBox
    Friend WithEvents GroupBox_Kolumna_Typ_Liczba As GroupBox
    Friend WithEvents GroupBox_PobieranieDanych As GroupBox
    Friend WithEvents GroupBox_DGV_Display_Format As GroupBox
    ''' <summary>
    ''' This field holds a single grid column object rather than a grid. Like the controls above, it
    ''' is Nothing until assigned, and its events reach Handles methods only through the WithEvents
    ''' binding.
    ''' </summary>
    Friend WithEvents DGV_Kolumna As DataGridViewTextBoxColumn
    Friend WithEvents Label_Kolumna_Index As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents JK_NumericUpDown_NumericUpDown_Minimum As JK_NumericUpDown
    Friend WithEvents JK_NumericUpDown_NumericUpDown_DecimalPlaces As JK_NumericUpDown
    Friend WithEvents JK_NumericUpDown_NumericUpDown_Maximum As JK_NumericUpDown
    Friend WithEvents JK_TextBox_ComboBox_DisplayDataValues As JK_TextBox
    Friend WithEvents JK_TextBox_ComboBox_ValueDataColumnSQL As JK_TextBox
    Friend WithEvents JK_TextBox_ComboBox_DisplayDataColumnSQL As JK_TextBox
    ''' <summary>
    ''' Two radio buttons are mutually exclusive only while they share a parent container. Moving
    ''' one into a different group box would let both be checked at the same time.
    ''' </summary>
    Friend WithEvents RadioButton_Dane_z_Listy As RadioButton
    Friend WithEvents RadioButton_Lista_z_SQLa As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents JK_TextBox_ComboBox_DataColumnSQL As JK_TextBox
    Friend WithEvents JK_TextBox_ZawartoscKolumnySQL As JK_TextBox
    ''' <summary>
    ''' This is the last WithEvents control field, and the non-WithEvents state fields follow it, so
    ''' their events are never wired through Handles clauses.
    ''' </summary>
    Friend WithEvents JK_TextBox_SQL_DataColumn_Name_for_Insert_Update As JK_TextBox

    ''' <summary>
    ''' Typed as Object, so any member use needs a cast or late binding, and a wrong runtime type
    ''' fails only when that member is reached.
    ''' </summary>
    Dim _Nadrzedny_Obiekt As Object

    ''' <summary>
    ''' Starts as Nothing until a cell is assigned, so any code reading it must handle Nothing, e.g.
    ''' before the first selection.
    ''' </summary>
    Dim _DGV_Last_Cell As DataGridViewCell
End Class
