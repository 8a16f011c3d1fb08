' Wraps a DataGridView in a user control and forwards column visibility, header text and
' context-menu hiding requests to _Header. The summation row is toggled by checking the header
' menu item, saving "0" or "1" through JK_Rejestry and hiding or showing _Footer. Before data is
' shown, a DataTable gets a numbered integer column at position 0 and, when _Pokaz_Column_CheckBox
' is set, a Boolean column placed ahead of it. Column descriptors are built from structure field
' attributes, with a default for each attribute that is absent.
Imports System.Collections.Concurrent
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Both summation-row methods build their registry key from this grid's Name and its
    ''' TopLevelControl.Name.
    ''' </summary>
    Private WithEvents _LocalDGV As DataGridView

    Private _Przekazany_Obiekt_Struktury As Object
    Private _DataSource_Type As DataSource_Type_Enum

    Private _Kolumny_New As Kolumny_Class

    Private _skracacz As UcinaczPaska

    ''' <summary>
    ''' Shared fields hold one value for all instances, so setting either from one grid affects
    ''' every grid of this class.
    ''' </summary>
    Protected Friend Shared _Wstrzymaj_Sumowanie As Boolean = False
    Protected Friend Shared _nTopRows As Integer = -1

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component list
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' JKDGV_Class
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Name = "JKDGV_Class"
        Size = New System.Drawing.Size(786, 480)
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' These members only delegate to _Header, which owns the column and menu logic.
    ''' </summary>
    Sub Pokaz_Domylne_Kolumny()
        _Header.Pokaz_Domyslne_Kolumny()
    End Sub

    Sub Ukryj_Kolumne(ByVal _Kolumna_Name As String)
        _Header.Ukryj_Kolumne(_Kolumna_Name)
    End Sub

    Sub Pokaz_Kolumne(ByVal _Kolumna_Name As String)
        _Header.Pokaz_Kolumne(_Kolumna_Name)
    End Sub

    Sub Ustaw_HeaderText_Kolumny(ByVal _Kolumna_Name As String, ByVal _HeaderText As String)
        ' The header text is changed in two places: the column definitions for _LocalDGV (every
        ' other parameter passed as Nothing) and the header column named with the suffix
        ' "_JKDGV_Header". For example, "Cena" maps to "Cena_JKDGV_Header", and that column must
        ' exist in _Header.
        _Kolumny_New.Zmien_Parametry_Kolumny(_LocalDGV, _Kolumna_Name, Nothing, Nothing, Nothing, Nothing, Nothing, _HeaderText, Nothing, Nothing, Nothing, Nothing)
        _Header.Columns(_Kolumna_Name & "_JKDGV_Header").HeaderText = _HeaderText
    End Sub

    Sub DGV_Podrzedne_DGV_AddNew(ByVal _DGV_Podrzedne As JKDGV_Header.DGV_Podrzedne_Class)
        _Header.DGV_Podrzedne_DGV_AddNew(_DGV_Podrzedne)
    End Sub

    Sub Ukryj_Menu_Tylko_Odczyt_Danych()
        ' Hides the delete, delete selected, add, add copy and edit items. Each enum value is
        ' turned into its description string, which is the name _Header matches.
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_Usun))
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_UsunZaznaczone))
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_Dodaj))
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_DodajKopie))
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_Edytuj))
    End Sub

    Sub Ukryj_Menu(ByVal _Menu_Name As Ukryj_Menu_Enum)
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(_Menu_Name))
    End Sub

    ''' <summary>
    ''' This overload passes the name straight to _Header without converting an enum description.
    ''' </summary>
    Sub Ukryj_Menu(ByVal _Menu_Name As String)
        _Header.Ukryj_Menu_Cells(_Menu_Name)
    End Sub

    Sub WierszSumowania_Ukryj()
        _Header.Header_TSMI_Wiersz_Sumowania.Checked = False
        ' TopLevelControl must not be Nothing, so the grid has to be on a form before this is
        ' called.
        JK_Rejestry.Rejestr_Zapisz(_LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Wiersz_Sumowania", "0", False)
        _Footer.Hide()
    End Sub
    Sub WierszSumowania_Pokaz()
        _Header.Header_TSMI_Wiersz_Sumowania.Checked = True
        JK_Rejestry.Rejestr_Zapisz(_LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Wiersz_Sumowania", "1", False)
        _Footer.Show()
    End Sub
    Sub Zaznacz_Wszystkie_Rekordy()
        ' PerformClick runs the menu item's own Click handler, so selection follows the same path
        ' as a user click.
        _Header.Header_TSMI_Cells_ZaznaczAll.PerformClick()
    End Sub

    Private Sub Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(ByRef _Zrodlo_Danych As DataTable)
        Try

            ' The column is added only when absent, so a second call on the same table keeps the
            ' existing numbering.
            If Not _Zrodlo_Danych.Columns.Contains("Column_ID_AutoIncrement") Then
                _Zrodlo_Danych.Columns.Add(New DataColumn With {.ColumnName = "Column_ID_AutoIncrement", .DataType = GetType(Integer)})
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").SetOrdinal(0)

                ' Rows are numbered from 1 in their current order. With 3 rows they get 1, 2 and
                ' 3, and Licznik ends at 4.
                _Zrodlo_Danych.AcceptChanges()

                Dim Licznik As Integer = 1
                For Each _dr As DataRow In _Zrodlo_Danych.Rows
                    _dr("Column_ID_AutoIncrement") = Licznik : Licznik += 1
                Next

                ' AllowDBNull is turned off only after every row has a value, because an existing
                ' null would make this setting throw.
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").AllowDBNull = False
                ' The seed equals the next free number, 4 in the 3-row example, so the first added
                ' row continues the sequence.
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").AutoIncrementSeed = Licznik
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").AutoIncrementStep = 1
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").AutoIncrement = True
                ' Committing marks the numbered rows Unchanged, so the numbering does not appear
                ' as pending edits.
                _Zrodlo_Danych.AcceptChanges()
            End If


            ' This column is also moved to ordinal 0. It ends up first, and the ID column shifts
            ' to second.
            If _Pokaz_Column_CheckBox AndAlso Not _Zrodlo_Danych.Columns.Contains("Column_CheckBox") Then
                _Zrodlo_Danych.Columns.Add(New DataColumn With {.ColumnName = "Column_CheckBox", .DataType = GetType(Boolean), .DefaultValue = 0})
                _Zrodlo_Danych.Columns("Column_CheckBox").SetOrdinal(0)
            End If

            _Zrodlo_Danych.AcceptChanges()

            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
        Catch ex As Exception
            ' Any exception stops the method and goes to oo(), so the table may already have been
            ' partly changed.
            oo()
        End Try
    End Sub

    ''' <summary>
    ''' Builds one column descriptor for a structure field and appends it to Lista_Kolumn. A
    ''' non-blank parentName prefixes SQL names with "parent__" and starts the header with the
    ''' parent on its own line. For example, parentName "Adres" and field "Miasto" give
    ''' "Adres__Miasto" and a two-line header. Any "__" inside parentName also becomes a line break
    ''' in the header.
    ''' </summary>
    Private Sub Ustaw_KolumnyDGV(ByRef Lista_Kolumn As Kolumny_Class, ByVal pKolumna As JK_Struktury.Parametry_Struktury, ByVal parentName As String)
        Dim pAtrybuty As JK_Struktury.Attribute_Parametry_Struktury = pKolumna.Atrybuty
        If Not IsNothing(pAtrybuty) Then
            ' When an attribute is absent its default is used: MiddleLeft alignment, text column
            ' type, 2 decimal places, a range of -9999999999 to 9999999999, False for flags and ""
            ' for strings. The header uses DGV_ColumnHeaderText when it is not blank, otherwise
            ' fieldName. The SubDGV query parts get the same parent prefix as the SQL names.
            Lista_Kolumn.AddNew(
                New Kolumny_Class.Kolumna_Class With {
                    .DGV_CellAlignment = IIf(Not IsNothing(pAtrybuty.DGV_CellAlignment), pAtrybuty.DGV_CellAlignment, DataGridViewContentAlignment.MiddleLeft),
                    .DGV_ColumnHeaderText = IIf(parentName.Trim <> "", parentName.Replace("__", vbNewLine) & vbNewLine, "") & IIf(If(pAtrybuty.DGV_ColumnHeaderText, "").Trim <> "", pAtrybuty.DGV_ColumnHeaderText, pKolumna.fieldName),
                    .DGV_Display_Format = If(pAtrybuty.DGV_Display_Format, ""),
                    .DGV_Display_Font_Color_Warunek = If(pAtrybuty.DGV_Display_Font_Color_Warunek, ""),
                    .DGV_DomyslnieWidoczna = IIf(Not IsNothing(pAtrybuty.DGV_DomyslnieWidoczna), pAtrybuty.DGV_DomyslnieWidoczna, False),
                    .DGV_Zablokuj_Pokazanie_Kolumny = IIf(Not IsNothing(pAtrybuty.DGV_Zablokuj_Pokazanie_Kolumny), pAtrybuty.DGV_Zablokuj_Pokazanie_Kolumny, False),
                    .DGV_TylkoDoOdczytu = IIf(Not IsNothing(pAtrybuty.DGV_TylkoDoOdczytu), pAtrybuty.DGV_TylkoDoOdczytu, False),
                    .DGV_ToolTipText = If(pAtrybuty.DGV_ToolTipText, ""),
                    .DGV_WrapMode = IIf(Not IsNothing(pAtrybuty.DGV_WrapMode), pAtrybuty.DGV_WrapMode, False),
                    .DGV_Typ_Kolumny = IIf(Not IsNothing(pAtrybuty.DGV_Typ_Kolumny), pAtrybuty.DGV_Typ_Kolumny, DGV_Typ_Kolumny_Enum._Text),
                    ._NumericUpDown_DecimalPlaces = IIf(Not IsNothing(pAtrybuty._NumericUpDown_DecimalPlaces), pAtrybuty._NumericUpDown_DecimalPlaces, 2),
                    ._NumericUpDown_Minimum = IIf(Not IsNothing(pAtrybuty._NumericUpDown_Minimum), pAtrybuty._NumericUpDown_Minimum, -9999999999L),
                    ._NumericUpDown_Maximum = IIf(Not IsNothing(pAtrybuty._NumericUpDown_Maximum), pAtrybuty._NumericUpDown_Maximum, 9999999999L),
                    .SQL_DataColumn_Select = IIf(parentName.Trim <> "", parentName & "__", "") & pKolumna.fieldName,
                    .SQL_DataColumn_Alias = IIf(parentName.Trim <> "", parentName & "__", "") & pKolumna.fieldName,
                    .SQL_DataColumn_Name_for_Insert_Update = IIf(parentName.Trim <> "", parentName & "__", "") & pKolumna.fieldName,
                    ._SubDGV_AutoGenerateColumns = IIf(Not IsNothing(pAtrybuty._SubDGV_AutoGenerateColumns), pAtrybuty._SubDGV_AutoGenerateColumns, False),
                    ._SubDGV_CzyKonfiguracja = IIf(Not IsNothing(pAtrybuty._SubDGV_CzyKonfiguracja), pAtrybuty._SubDGV_CzyKonfiguracja, False),
                    ._SubDGV_From = IIf(parentName.Trim <> "", parentName & "__", "") & pAtrybuty._SubDGV_From,
                    ._SubDGV_OrderBy = IIf(parentName.Trim <> "", parentName & "__", "") & pAtrybuty._SubDGV_OrderBy,
                    ._SubDGV_Select = IIf(parentName.Trim <> "", parentName & "__", "") & pAtrybuty._SubDGV_Select,
                    ._SubDGV_Where = IIf(parentName.Trim <> "", parentName & "__", "") & pAtrybuty._SubDGV_Where,
                    ._SubDGV_Where_KolumnaParametruDGV = IIf(parentName.Trim <> "", parentName & "__", "") & pAtrybuty._SubDGV_Where_KolumnaParametruDGV,
                    ._SubDGV_Where_KolumnaParametruSQL = IIf(parentName.Trim <> "", parentName & "__", "") & pAtrybuty._SubDGV_Where_KolumnaParametruSQL
                }
                )
        Else
            ' A field with no attributes sets only the header, the three SQL names and three False
            ' flags. Every other property keeps the value Kolumna_Class starts with.
            Lista_Kolumn.AddNew(
                New Kolumny_Class.Kolumna_Class With {
                    .DGV_WrapMode = False,
                    .DGV_DomyslnieWidoczna = False,
                    .DGV_TylkoDoOdczytu = False,
                    .DGV_ColumnHeaderText = IIf(parentName.Trim <> "", parentName.Replace("__", vbNewLine) & vbNewLine, "") & pKolumna.fieldName,
                    .SQL_DataColumn_Select = IIf(parentName.Trim <> "", parentName & "__", "") & pKolumna.fieldName,
                    .SQL_DataColumn_Alias = IIf(parentName.Trim <> "", parentName & "__", "") & pKolumna.fieldName,
                    .SQL_DataColumn_Name_for_Insert_Update = IIf(parentName.Trim <> "", parentName & "__", "") & pKolumna.fieldName
                }
                )
        End If

    End Sub
End Class
