' Partial user control that fronts a grid (_LocalDGV) with a header object and a footer object.
' Most public methods forward column visibility, header text, sub-grid registration and menu
' hiding to _Header. The summary-row methods keep three things in step: the header menu check
' mark, a persisted "0"/"1" value keyed by form and grid name, and the footer's visibility.
' Private helpers prepare a DataTable with a numbered id column and an optional checkbox column,
' and turn field structures into column definitions with defaults.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class JKDGV_Class
    Inherits UserControl

#Region "ZMIENNE"

    ''' <summary>
    ''' Footer shown or hidden together with the summary-row setting.
    ''' </summary>
    Protected Friend Property _Footer As JKDGV_Footer
    ''' <summary>
    ''' Header that receives every column, menu and sub-grid call made by the public methods here.
    ''' </summary>
    Protected Friend Property _Header As JKDGV_Header




#End Region


#Region "Metody"
    Public Sub Pokaz_Domylne_Kolumny()
        _Header.Pokaz_Domyslne_Kolumny()
    End Sub

    Public Sub Ukryj_Kolumne(_Kolumna_Name As String)
        _Header.Ukryj_Kolumne(_Kolumna_Name)
    End Sub

    Public Sub Pokaz_Kolumne(_Kolumna_Name As String)
        _Header.Pokaz_Kolumne(_Kolumna_Name)
    End Sub

    ''' <summary>
    ''' Header text is set in two places: the column definition in _Kolumny_New for _LocalDGV, where
    ''' only the header text argument is supplied, and the header's own column, whose name is the
    ''' column name plus "_JKDGV_Header".
    ''' </summary>
    Public Sub Ustaw_HeaderText_Kolumny(_Kolumna_Name As String, _HeaderText As String)
        _Kolumny_New.Zmien_Parametry_Kolumny(_LocalDGV, _Kolumna_Name, Nothing, Nothing, Nothing, Nothing, Nothing, _HeaderText, Nothing, Nothing, Nothing, Nothing)
        _Header.Columns(_Kolumna_Name & "_JKDGV_Header").HeaderText = _HeaderText
    End Sub

    Public Sub DGV_Podrzedne_DGV_AddNew(_DGV_Podrzedne As JKDGV_Header.DGV_Podrzedne_Class)
        _Header.DGV_Podrzedne_DGV_AddNew(_DGV_Podrzedne)
    End Sub

    ''' <summary>
    ''' Hides the five cell-menu entries TSMI_Cells_Usun, TSMI_Cells_UsunZaznaczone,
    ''' TSMI_Cells_Dodaj, TSMI_Cells_DodajKopie and TSMI_Cells_Edytuj, each resolved to its string
    ''' key through JK_Enum_GetOpis.
    ''' </summary>
    Public Sub Ukryj_Menu_Tylko_Odczyt_Danych()
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_Usun))
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_UsunZaznaczone))
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_Dodaj))
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_DodajKopie))
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(Ukryj_Menu_Enum.TSMI_Cells_Edytuj))
    End Sub

    ''' <summary>
    ''' The enum overload turns the value into its string key through JK_Enum_GetOpis, so both
    ''' overloads reach the same header call.
    ''' </summary>
    Public Sub Ukryj_Menu(_Menu_Name As Ukryj_Menu_Enum)
        _Header.Ukryj_Menu_Cells(JK_ENUM.JK_Enum_GetOpis(_Menu_Name))
    End Sub

    Public Sub Ukryj_Menu(_Menu_Name As String)
        _Header.Ukryj_Menu_Cells(_Menu_Name)
    End Sub


    ''' <summary>
    ''' The key combines the top-level form name and the grid name, so "Form1" with grid "dgv"
    ''' stores "0" under "Form1.dgv.Wiersz_Sumowania"; WierszSumowania_Pokaz writes "1" under the
    ''' same key.
    ''' </summary>
    Public Sub WierszSumowania_Ukryj()
        _Header.Header_TSMI_Wiersz_Sumowania.Checked = False
        JK_Rejestry.Rejestr_Zapisz(
                   $"{_LocalDGV.TopLevelControl.Name}.{_LocalDGV.Name}.Wiersz_Sumowania",
                   "0",
                   False)
        _Footer.Hide()
    End Sub

    Public Sub WierszSumowania_Pokaz()
        _Header.Header_TSMI_Wiersz_Sumowania.Checked = True
        JK_Rejestry.Rejestr_Zapisz(
                   $"{_LocalDGV.TopLevelControl.Name}.{_LocalDGV.Name}.Wiersz_Sumowania",
                   "1",
                   False)
        _Footer.Show()
    End Sub

    ''' <summary>
    ''' Clicking the header menu item runs the same handler a user's click would.
    ''' </summary>
    Public Sub Zaznacz_Wszystkie_Rekordy()
        _Header.Header_TSMI_Cells_ZaznaczAll.PerformClick()
    End Sub

    ''' <summary>
    ''' Column_ID_AutoIncrement is added only when it is absent, so a table that already has one
    ''' keeps its values.
    ''' </summary>
    Private Sub Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(ByRef _Zrodlo_Danych As DataTable)
        Try
            If Not _Zrodlo_Danych.Columns.Contains("Column_ID_AutoIncrement") Then
                _Zrodlo_Danych.Columns.Add(New DataColumn With {
                           .ColumnName = "Column_ID_AutoIncrement",
                           .DataType = GetType(Integer)
                            })

                ' Moves the id column to the first position. A checkbox column added later also
                ' goes to position 0, which leaves the checkbox first and the id second.
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").SetOrdinal(0)
                ' Existing rows are committed before they are numbered.
                _Zrodlo_Danych.AcceptChanges()

                Dim seed As Integer = 1
                ' Rows are numbered from 1 in their current order. With 3 rows they get 1, 2 and
                ' 3, and seed ends at 4.
                For Each row As DataRow In _Zrodlo_Danych.Rows
                    row("Column_ID_AutoIncrement") = seed
                    seed += 1
                Next
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").AllowDBNull = False
                ' Auto-increment is switched on only after the manual numbering, with its seed set
                ' to the next free number. In the 3-row case the next added row gets 4, so it
                ' cannot clash with an existing id.
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").AutoIncrementSeed = seed
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").AutoIncrementStep = 1
                _Zrodlo_Danych.Columns("Column_ID_AutoIncrement").AutoIncrement = True
                ' Committing again keeps the filled ids from marking every row as modified.
                _Zrodlo_Danych.AcceptChanges()
            End If

            ' The checkbox column is added only when _Pokaz_Column_CheckBox is set and the table
            ' lacks one.
            If _Pokaz_Column_CheckBox AndAlso Not _Zrodlo_Danych.Columns.Contains("Column_CheckBox") Then
                _Zrodlo_Danych.Columns.Add(New DataColumn With {
                           .ColumnName = "Column_CheckBox",
                           .DataType = GetType(Boolean),
                           .DefaultValue = 0
                            })

                _Zrodlo_Danych.Columns("Column_CheckBox").SetOrdinal(0)
            End If

            _Zrodlo_Danych.AcceptChanges()

            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
        Catch ex As Exception
            oo()
        End Try
    End Sub

    ''' <summary>
    ''' Adds one column definition for a field. A non-empty parentName prefixes the field and turns
    ''' the name into a nested path.
    ''' </summary>
    Private Sub Ustaw_KolumnyDGV(ByRef Lista_Kolumn As Kolumny_Class,
                                 pKolumna As JK_Struktury.Parametry_Struktury,
                                 parentName As String)

        Dim pAtrybuty As JK_Struktury.Attribute_Parametry_Struktury = pKolumna.Atrybuty

        ' When attributes are present, every unset attribute takes a default: MiddleLeft
        ' alignment, text column type, 2 decimal places, and minimum and maximum of -9999999999
        ' and 9999999999. Empty strings fill the format, colour condition and tooltip, and False
        ' fills the flags. The header text falls back to fieldName when the attribute is blank.
        ' Example: parentName "Adres__Miasto" and fieldName "Kod" give the header "Adres",
        ' "Miasto", "Kod" on separate lines and the SQL select, alias and insert/update name
        ' "Adres__Miasto__Kod". The _SubDGV_ values get the same "parentName__" prefix.
        If Not IsNothing(pAtrybuty) Then
            Lista_Kolumn.AddNew(New Kolumny_Class.Kolumna_Class With {
                                .DGV_CellAlignment = IIf(Not IsNothing(pAtrybuty.DGV_CellAlignment), pAtrybuty.DGV_CellAlignment, DataGridViewContentAlignment.MiddleLeft),
                                .DGV_ColumnHeaderText = IIf(parentName.Trim <> "", parentName.Replace("__", vbNewLine) & vbNewLine, "") &
                                                        IIf(If(pAtrybuty.DGV_ColumnHeaderText, "").Trim <> "", pAtrybuty.DGV_ColumnHeaderText, pKolumna.fieldName),
                                .DGV_Display_Format = If(pAtrybuty.DGV_Display_Format IsNot Nothing, pAtrybuty.DGV_Display_Format, ""),
                                .DGV_Display_Font_Color_Warunek = If(pAtrybuty.DGV_Display_Font_Color_Warunek IsNot Nothing, pAtrybuty.DGV_Display_Font_Color_Warunek, ""),
                                .DGV_DomyslnieWidoczna = IIf(Not IsNothing(pAtrybuty.DGV_DomyslnieWidoczna), pAtrybuty.DGV_DomyslnieWidoczna, False),
                                .DGV_Zablokuj_Pokazanie_Kolumny = IIf(Not IsNothing(pAtrybuty.DGV_Zablokuj_Pokazanie_Kolumny), pAtrybuty.DGV_Zablokuj_Pokazanie_Kolumny, False),
                                .DGV_TylkoDoOdczytu = IIf(Not IsNothing(pAtrybuty.DGV_TylkoDoOdczytu), pAtrybuty.DGV_TylkoDoOdczytu, False),
                                .DGV_ToolTipText = If(pAtrybuty.DGV_ToolTipText IsNot Nothing, pAtrybuty.DGV_ToolTipText, ""),
                                .DGV_WrapMode = IIf(Not IsNothing(pAtrybuty.DGV_WrapMode), pAtrybuty.DGV_WrapMode, False),
                                .DGV_Typ_Kolumny = IIf(Not IsNothing(pAtrybuty.DGV_Typ_Kolumny), pAtrybuty.DGV_Typ_Kolumny, DGV_Typ_Kolumny_Enum._Text),
                                ._NumericUpDown_DecimalPlaces = IIf(Not IsNothing(pAtrybuty._NumericUpDown_DecimalPlaces), pAtrybuty._NumericUpDown_DecimalPlaces, 2),
                                ._NumericUpDown_Minimum = IIf(Not IsNothing(pAtrybuty._NumericUpDown_Minimum), pAtrybuty._NumericUpDown_Minimum, -9999999999),
                                ._NumericUpDown_Maximum = IIf(Not IsNothing(pAtrybuty._NumericUpDown_Maximum), pAtrybuty._NumericUpDown_Maximum, 9999999999),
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
                                 })
        Else
            ' Without attributes, the column is hidden by default, editable and not wrapped. Its
            ' header and SQL names follow the same parentName rules, and every other property
            ' keeps the Kolumna_Class default.
            Lista_Kolumn.AddNew(New Kolumny_Class.Kolumna_Class With {
                                .DGV_WrapMode = False,
                                .DGV_DomyslnieWidoczna = False,
                                .DGV_TylkoDoOdczytu = False,
                                .DGV_ColumnHeaderText = IIf(parentName.Trim <> "", parentName.Replace("__", vbNewLine) & vbNewLine, "") & pKolumna.fieldName,
                                .SQL_DataColumn_Select = IIf(parentName.Trim <> "", parentName & "__", "") & pKolumna.fieldName,
                                .SQL_DataColumn_Alias = IIf(parentName.Trim <> "", parentName & "__", "") & pKolumna.fieldName,
                                .SQL_DataColumn_Name_for_Insert_Update = IIf(parentName.Trim <> "", parentName & "__", "") & pKolumna.fieldName
                                 })
        End If


    End Sub

#End Region

#Region "Disposing"
    ''' <summary>
    ''' Designer components are released only when disposing is True.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally, so the base control is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        'JKDGV_Class
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "JKDGV_Class"
        Me.Size = New System.Drawing.Size(786, 480)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
