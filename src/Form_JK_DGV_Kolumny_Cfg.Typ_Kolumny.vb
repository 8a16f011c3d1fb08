' Keeps the column configuration form's controls in step with user input. Changing the column data
' type enables only the group boxes whose settings apply to that type and disables the rest.
' Leaving the alias box compares its text with the aliases of the columns already in
' _Lista_Kolumn. Both handlers change only control state, never the column list.
Partial Public Class Form_JK_DGV_Kolumny_Cfg
    Inherits Form_Pusta

    ''' <summary>
    ''' The combo box index is compared directly with Type_of_Data values, so the items must be
    ''' listed in the same order as that enumeration. For example, if BOOL_CheckBox is item 0,
    ''' picking the first item enables only the check box group.
    ''' </summary>
    Private Sub ComboBox_DGV_Typ_Kolumny_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_DGV_Typ_Kolumny.SelectedIndexChanged

        Select Case ComboBox_DGV_Typ_Kolumny.SelectedIndex
            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.BOOL_CheckBox
                GroupBox_Kolumna_Typ_CheckBox.Enabled = True
                GroupBox_Kolumna_Typ_Lista.Enabled = False
                GroupBox_DGV_Display_Format.Enabled = False
                GroupBox_Kolumna_Typ_Liczba.Enabled = False
                GroupBox_CellAlignment.Enabled = False
            ' BOOL_Image is grouped with both list sources, so it is configured through the list
            ' group rather than the check box group.
            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.BOOL_Image, JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Lista_Values_From_SQL, JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Lista_Values_From_Values_List
                GroupBox_Kolumna_Typ_CheckBox.Enabled = False
                GroupBox_Kolumna_Typ_Lista.Enabled = True
                GroupBox_DGV_Display_Format.Enabled = False
                GroupBox_Kolumna_Typ_Liczba.Enabled = False
                GroupBox_CellAlignment.Enabled = False
            ' Both text types enable only the display format group.
            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Tekst_Bez_Szukania
                GroupBox_Kolumna_Typ_CheckBox.Enabled = False
                GroupBox_Kolumna_Typ_Lista.Enabled = False
                GroupBox_DGV_Display_Format.Enabled = True
                GroupBox_Kolumna_Typ_Liczba.Enabled = False
                GroupBox_CellAlignment.Enabled = False
            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Tekst_Ze_Szukaniem
                GroupBox_Kolumna_Typ_CheckBox.Enabled = False
                GroupBox_Kolumna_Typ_Lista.Enabled = False
                GroupBox_DGV_Display_Format.Enabled = True
                GroupBox_Kolumna_Typ_Liczba.Enabled = False
                GroupBox_CellAlignment.Enabled = False
            ' The number types are the only case that enables two groups at once: number settings
            ' plus display format.
            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Liczba_Naturalna, JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Liczba_Rzeczywista
                GroupBox_Kolumna_Typ_CheckBox.Enabled = False
                GroupBox_Kolumna_Typ_Lista.Enabled = False
                GroupBox_DGV_Display_Format.Enabled = True
                GroupBox_Kolumna_Typ_Liczba.Enabled = True
                GroupBox_CellAlignment.Enabled = False
            ' The date types, like SQL_Image below, enable only cell alignment.
            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Data, JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Data_Czas
                GroupBox_Kolumna_Typ_CheckBox.Enabled = False
                GroupBox_Kolumna_Typ_Lista.Enabled = False
                GroupBox_DGV_Display_Format.Enabled = False
                GroupBox_Kolumna_Typ_Liczba.Enabled = False
                GroupBox_CellAlignment.Enabled = True
            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.SQL_Image
                GroupBox_Kolumna_Typ_CheckBox.Enabled = False
                GroupBox_Kolumna_Typ_Lista.Enabled = False
                GroupBox_DGV_Display_Format.Enabled = False
                GroupBox_Kolumna_Typ_Liczba.Enabled = False
                GroupBox_CellAlignment.Enabled = True
            ' A hidden column is treated like the text types, with display format as its only
            ' enabled group.
            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Ukryta
                GroupBox_Kolumna_Typ_CheckBox.Enabled = False
                GroupBox_Kolumna_Typ_Lista.Enabled = False
                GroupBox_DGV_Display_Format.Enabled = True
                GroupBox_Kolumna_Typ_Liczba.Enabled = False
                GroupBox_CellAlignment.Enabled = False
            ' Reached for any index that matches none of the cases above; every group is then
            ' disabled.
            Case Else
                GroupBox_Kolumna_Typ_CheckBox.Enabled = False
                GroupBox_Kolumna_Typ_Lista.Enabled = False
                GroupBox_DGV_Display_Format.Enabled = False
                GroupBox_Kolumna_Typ_Liczba.Enabled = False
                GroupBox_CellAlignment.Enabled = False
        End Select

    End Sub

    Private Sub DGV_Kolumny_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Kolumny.CellContentClick

    End Sub

    Private Sub JK_TextBox_SQL_DataColumn_Alias_Load(sender As Object, e As EventArgs) Handles JK_TextBox_SQL_DataColumn_Alias.Load

    End Sub

    ''' <summary>
    ''' The comparison trims and upper-cases both sides, so " id " matches an existing "ID". On the
    ''' first match it shows the validation picture box and stops scanning. When nothing matches,
    ''' the handler leaves the box's state as it was.
    ''' </summary>
    Private Sub JK_TextBox_SQL_DataColumn_Alias_LostFocus(sender As Object, e As EventArgs) Handles JK_TextBox_SQL_DataColumn_Alias.LostFocus

        For Each kolumna As JKDGV_Class.Kolumny_Class.Kolumna_Class In _Lista_Kolumn.Kolumny
            If kolumna.SQL_DataColumn_Alias.Trim.ToUpper = JK_TextBox_SQL_DataColumn_Alias.Text.Trim.ToUpper Then
                JK_TextBox_SQL_DataColumn_Alias.Validated_PictureBox_Visible = True
                Exit For
            End If
        Next

    End Sub

End Class
