' Builds and runs the right-click menu of the footer summary row that sits under a parent grid.
' The menu strip's Tag holds an Integer array whose elements 1 and 2 are the clicked footer row
' and column, with -1 meaning no cell. Opening, Click and Closing all read that array, so it must
' be set before the menu is shown. Opening copies the cell's stored aggregate kind into the check
' marks. Click writes the chosen kind into the cell Tag, updates the shared list of columns to
' aggregate, recomputes through JKDGV_Footer_SumujKolumny and saves the choice to the registry,
' and Closing repaints the row.
Option Explicit On
Option Infer Off
Imports System.Data
Imports System.Runtime.InteropServices
Imports System.Linq
Imports System.ComponentModel
Imports FenmeRia.JK_Funkcje_DGV
Imports FenmeRia.JK_Projekt_Spec
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.JK_Rejestry
Imports FenmeRia.JK_Bibl_Reguł
Imports FenmeRia.JK_Bibl_Walidacji
Imports FenmeRia.JK_Bibl_Ustawień

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

#Region "DataGridView_Footer"
    Partial Public Class JKDGV_Footer
        Inherits DataGridView

#Region "Column_CheckBox"
#End Region

#Region "Column_CheckBox"
#End Region

#Region "Rodzaj Sumowania Kolumn"
#End Region

#Region "Rodzaj Sumowania Kolumn"
        ''' <summary>
        ''' The grid being summarised. Opening reads its DataSource as a DataTable, and its column
        ''' names key both the aggregate list and the registry path. Footer column indices are used
        ''' directly on its Columns, so both grids must keep their columns in the same order.
        ''' </summary>
        Private Property JKDGV_Footer__parentDGV As DataGridView
#End Region

#Region " Windows Form Designer generated code "
#Region "ContextMenu_Sumowania_kolumn"

        ''' <summary>
        ''' Creates the menu once. Every item shares one Click handler, which tells items apart by
        ''' Name, so each Name string set here must match a Case label in that handler.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_InitializeComponent()
            JKDGV_Footer_ContextMenuStrip_WierszSum = New ContextMenuStrip(New System.ComponentModel.Container())
            AddHandler JKDGV_Footer_ContextMenuStrip_WierszSum.Opening, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Opening
            AddHandler JKDGV_Footer_ContextMenuStrip_WierszSum.Closing, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Closing
            JKDGV_Footer_TSMI_WierszSum_Minimum = New ToolStripMenuItem()
            JKDGV_Footer_TSMI_WierszSum_Licznik = New ToolStripMenuItem()
            JKDGV_Footer_TSMI_WierszSum_Maksimum = New ToolStripMenuItem()
            JKDGV_Footer_TSMI_WierszSum_Suma = New ToolStripMenuItem()
            JKDGV_Footer_TSMI_WierszSum_Zaznaczone = New ToolStripMenuItem()
            JKDGV_Footer_TSMI_WierszSum_Brak = New ToolStripMenuItem()
            JKDGV_Footer_TSMI_WierszSum_KopiujSume = New ToolStripMenuItem()
            JKDGV_Footer_TSMI_WierszSum_KasujSumy = New ToolStripMenuItem()

            ' Display order differs from creation order: Brak first, then the four aggregate
            ' kinds, then the checked-rows switch, the reset-all item and the copy item, each
            ' group split by a separator.
            JKDGV_Footer_ContextMenuStrip_WierszSum.Items.AddRange(New System.Windows.Forms.ToolStripItem() {JKDGV_Footer_TSMI_WierszSum_Brak, JKDGV_Footer_TSMI_WierszSum_Minimum, JKDGV_Footer_TSMI_WierszSum_Licznik, JKDGV_Footer_TSMI_WierszSum_Maksimum, JKDGV_Footer_TSMI_WierszSum_Suma, New ToolStripSeparator(), JKDGV_Footer_TSMI_WierszSum_Zaznaczone, New ToolStripSeparator(), JKDGV_Footer_TSMI_WierszSum_KasujSumy, New ToolStripSeparator(), JKDGV_Footer_TSMI_WierszSum_KopiujSume})
            JKDGV_Footer_ContextMenuStrip_WierszSum.Name = "ContextMenuStrip_WierszSum"
            JKDGV_Footer_ContextMenuStrip_WierszSum.Size = New System.Drawing.Size(187, 224)
            '
            'JKDGV_Footer_TSMI_WierszSum_Minimum
            '
            JKDGV_Footer_TSMI_WierszSum_Minimum.Image = My.Resources.Min_16x16
            JKDGV_Footer_TSMI_WierszSum_Minimum.Checked = False
            ' CheckOnClick flips the mark as soon as the item is clicked. Opening clears and
            ' re-sets every kind mark from the cell Tag, so a flipped mark never carries over to
            ' the next opening.
            JKDGV_Footer_TSMI_WierszSum_Minimum.CheckOnClick = True
            JKDGV_Footer_TSMI_WierszSum_Minimum.Name = "TSMI_WierszSum_Minimum"
            JKDGV_Footer_TSMI_WierszSum_Minimum.Size = New System.Drawing.Size(186, 22)
            JKDGV_Footer_TSMI_WierszSum_Minimum.Text = "minimum"
            AddHandler JKDGV_Footer_TSMI_WierszSum_Minimum.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            'JKDGV_Footer_TSMI_WierszSum_Licznik
            '
            JKDGV_Footer_TSMI_WierszSum_Licznik.Image = My.Resources.Licznik_16x16
            JKDGV_Footer_TSMI_WierszSum_Licznik.Checked = False
            JKDGV_Footer_TSMI_WierszSum_Licznik.CheckOnClick = True
            JKDGV_Footer_TSMI_WierszSum_Licznik.Name = "TSMI_WierszSum_Licznik"
            JKDGV_Footer_TSMI_WierszSum_Licznik.Size = New System.Drawing.Size(186, 22)
            JKDGV_Footer_TSMI_WierszSum_Licznik.Text = "licznik"
            AddHandler JKDGV_Footer_TSMI_WierszSum_Licznik.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            'JKDGV_Footer_TSMI_WierszSum_Maksimum
            '
            JKDGV_Footer_TSMI_WierszSum_Maksimum.Image = My.Resources.Max_16x16
            JKDGV_Footer_TSMI_WierszSum_Maksimum.Checked = False
            JKDGV_Footer_TSMI_WierszSum_Maksimum.CheckOnClick = True
            JKDGV_Footer_TSMI_WierszSum_Maksimum.Name = "TSMI_WierszSum_Maksimum"
            JKDGV_Footer_TSMI_WierszSum_Maksimum.Size = New System.Drawing.Size(186, 22)
            JKDGV_Footer_TSMI_WierszSum_Maksimum.Text = "maksimum"
            AddHandler JKDGV_Footer_TSMI_WierszSum_Maksimum.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            'JKDGV_Footer_TSMI_WierszSum_Suma
            '
            JKDGV_Footer_TSMI_WierszSum_Suma.Image = My.Resources.SUMA_16x16
            JKDGV_Footer_TSMI_WierszSum_Suma.Checked = False
            JKDGV_Footer_TSMI_WierszSum_Suma.CheckOnClick = True
            JKDGV_Footer_TSMI_WierszSum_Suma.Name = "TSMI_WierszSum_Suma"
            JKDGV_Footer_TSMI_WierszSum_Suma.Size = New System.Drawing.Size(186, 22)
            JKDGV_Footer_TSMI_WierszSum_Suma.Text = "suma"
            AddHandler JKDGV_Footer_TSMI_WierszSum_Suma.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            'JKDGV_Footer_TSMI_WierszSum_Zaznaczone
            '
            JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Image = My.Resources.CheckBox_Checked_16x16
            JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Checked = False
            JKDGV_Footer_TSMI_WierszSum_Zaznaczone.CheckOnClick = True
            JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Name = "TSMI_WierszSum_Zaznaczone"
            JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Size = New System.Drawing.Size(186, 22)
            JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Text = "zliczaj zaznaczone"
            AddHandler JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            ' Read once, when the menu is built. Later changes to the checkbox-column flag do not
            ' enable or disable this item from here.
            JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Enabled = JKDGV_Footer__Pokaz_Column_CheckBox
            '
            'JKDGV_Footer_TSMI_WierszSum_Brak
            '
            JKDGV_Footer_TSMI_WierszSum_Brak.Image = My.Resources.Puste_16x16
            ' Brak starts checked, matching the default cell Tag {Brak, False} that the handlers
            ' create for a cell with none.
            JKDGV_Footer_TSMI_WierszSum_Brak.Checked = True
            JKDGV_Footer_TSMI_WierszSum_Brak.CheckOnClick = True
            JKDGV_Footer_TSMI_WierszSum_Brak.Name = "TSMI_WierszSum_Brak"
            JKDGV_Footer_TSMI_WierszSum_Brak.Size = New System.Drawing.Size(186, 22)
            JKDGV_Footer_TSMI_WierszSum_Brak.Text = "brak"
            AddHandler JKDGV_Footer_TSMI_WierszSum_Brak.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            'JKDGV_Footer_TSMI_WierszSum_KopiujSume
            '
            JKDGV_Footer_TSMI_WierszSum_KopiujSume.Image = My.Resources.Kopiuj_16x16
            JKDGV_Footer_TSMI_WierszSum_KopiujSume.Name = "TSMI_WierszSum_KopiujSume"
            JKDGV_Footer_TSMI_WierszSum_KopiujSume.Size = New System.Drawing.Size(186, 22)
            JKDGV_Footer_TSMI_WierszSum_KopiujSume.Text = "kopiuj wartości komórki do schowka"
            AddHandler JKDGV_Footer_TSMI_WierszSum_KopiujSume.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            'JKDGV_Footer_TSMI_WierszSum_KasujSumy
            '
            JKDGV_Footer_TSMI_WierszSum_KasujSumy.Image = JK_Polacz_Image _
            (My.Resources.SUMA_off, 0, 0, 16, 16,
             My.Resources.ZAMKNIJ_16x16, 0, 0, 16, 16,
             JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
            JKDGV_Footer_TSMI_WierszSum_KasujSumy.Name = "TSMI_WierszSum_KasujSumy"
            JKDGV_Footer_TSMI_WierszSum_KasujSumy.Size = New System.Drawing.Size(186, 22)
            JKDGV_Footer_TSMI_WierszSum_KasujSumy.Text = "wyłącz wszystkie sumy"
            AddHandler JKDGV_Footer_TSMI_WierszSum_KasujSumy.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            JKDGV_Footer_ContextMenuStrip_WierszSum.ResumeLayout(False)
        End Sub
        ''' <summary>
        ''' Brings the check marks and enabled states in line with the clicked footer cell before
        ''' the menu appears.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_Opening(sender As ContextMenuStrip, e As System.ComponentModel.CancelEventArgs)


            Dim m As Integer() = CType(JKDGV_Footer_ContextMenuStrip_WierszSum.Tag, Integer())

            ' The checkbox column appears in the footer under its name plus "_JKDGV_Footer", and
            ' no menu is shown for it. Setting Cancel does not leave the method, so the item
            ' states below are still refreshed.
            If m(2) > -1 AndAlso Me.Columns(m(2)).Name = JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer" Then
                e.Cancel = True
            End If

            If m(1) > -1 And m(2) > -1 Then

                ' Cell Tag layout is an Object array {aggregate kind, Boolean flag}. It is created
                ' on first use so later reads of Tag(0) and Tag(1) never meet Nothing.
                If IsNothing(Me.Rows(m(1)).Cells(m(2)).Tag) Then Me.Rows(m(1)).Cells(m(2)).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                ' The cast fails if the parent grid is bound to anything other than a DataTable.
                Dim dt As DataTable = CType(JKDGV_Footer__parentDGV.DataSource, DataTable)
                ' The column type is found through the DataPropertyName of the parent column at
                ' the same index m(2), not through the footer column.
                Dim t As Type = dt.Columns(JKDGV_Footer__parentDGV.Columns(m(2)).DataPropertyName).DataType
                Dim s As String = t.Name
                JKDGV_Footer_TSMI_WierszSum_Minimum.Checked = False
                JKDGV_Footer_TSMI_WierszSum_Licznik.Checked = False
                JKDGV_Footer_TSMI_WierszSum_Maksimum.Checked = False
                ' Type.Name yields names such as "Int32" or "Decimal". A String or DateTime column
                ' therefore gets Suma disabled, while minimum, count and maximum stay available.
                If s = "Int32" Or s = "Decimal" Or s = "Integer" Or s = "Double" Then
                    JKDGV_Footer_TSMI_WierszSum_Suma.Enabled = True
                Else
                    JKDGV_Footer_TSMI_WierszSum_Suma.Enabled = False
                End If

                JKDGV_Footer_TSMI_WierszSum_Suma.Checked = False
                JKDGV_Footer_TSMI_WierszSum_Brak.Checked = False
                ' Tag(0) is read late-bound from Object. When it holds one of these five kinds,
                ' exactly one kind mark ends up checked, because all five were cleared above.
                Select Case Me.Rows(m(1)).Cells(m(2)).Tag(0)
                    Case JK_Hydra.Rodzaj_Sumowania.Minimum : JKDGV_Footer_TSMI_WierszSum_Minimum.Checked = True
                    Case JK_Hydra.Rodzaj_Sumowania.Licznik : JKDGV_Footer_TSMI_WierszSum_Licznik.Checked = True
                    Case JK_Hydra.Rodzaj_Sumowania.Maksimum : JKDGV_Footer_TSMI_WierszSum_Maksimum.Checked = True
                    Case JK_Hydra.Rodzaj_Sumowania.Suma : JKDGV_Footer_TSMI_WierszSum_Suma.Checked = True
                    Case JK_Hydra.Rodzaj_Sumowania.Brak : JKDGV_Footer_TSMI_WierszSum_Brak.Checked = True
                End Select

                ' The checked-rows switch lives in a grid-wide field, not in each cell, so it
                ' shows the same state for every column.
                JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Checked = Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked

            End If

        End Sub
        ''' <summary>
        ''' Handles every item of the menu. It acts on the same row and column pair that Opening
        ''' used.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_Click(sender As ToolStripMenuItem, e As EventArgs)

            Dim m As Integer() = CType(JKDGV_Footer_ContextMenuStrip_WierszSum.Tag, Integer())
            If IsNothing(Me.Rows(m(1)).Cells(m(2)).Tag) Then Me.Rows(m(1)).Cells(m(2)).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}

            ' Both sides are upper-cased, so the match ignores case in the item Name.
            Select Case sender.Name.ToUpper
                Case "TSMI_WierszSum_Minimum".ToUpper
                    Me.Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Minimum
                    ' The Contains check keeps the list free of duplicates when the same column is
                    ' switched between kinds.
                    If Not JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    ' Recomputes only this column. Other footer cells keep their values.
                    JKDGV_Footer_SumujKolumny(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    ' Path is form name, grid name, "WierszSum" and the footer column name joined
                    ' by dots. The value is the kind followed by ",1" when Tag(1) is True, else
                    ' ",0", so Opening state can be rebuilt from it.
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum" & "." & Me.Columns(m(2)).Name, Me.Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(CBool(Me.Rows(m(1)).Cells(m(2)).Tag(1)), "1", "0"), False)

                ' Same four steps as Minimum, storing Licznik. Maksimum and Suma below follow the
                ' same pattern.
                Case "TSMI_WierszSum_Licznik".ToUpper
                    Me.Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Licznik
                    If Not JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    JKDGV_Footer_SumujKolumny(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum" & "." & Me.Columns(m(2)).Name, Me.Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(CBool(Me.Rows(m(1)).Cells(m(2)).Tag(1)), "1", "0"), False)

                Case "TSMI_WierszSum_Maksimum".ToUpper
                    Me.Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Maksimum
                    If Not JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    JKDGV_Footer_SumujKolumny(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum" & "." & Me.Columns(m(2)).Name, Me.Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(CBool(Me.Rows(m(1)).Cells(m(2)).Tag(1)), "1", "0"), False)

                Case "TSMI_WierszSum_Suma".ToUpper
                    Me.Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Suma
                    If Not JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    JKDGV_Footer_SumujKolumny(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum" & "." & Me.Columns(m(2)).Name, Me.Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(CBool(Me.Rows(m(1)).Cells(m(2)).Tag(1)), "1", "0"), False)

                Case "TSMI_WierszSum_Brak".ToUpper
                    ' Brak takes the column out of the aggregate list and blanks the footer cell
                    ' directly instead of recomputing. The choice is still saved so it survives a
                    ' restart.
                    Me.Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Brak
                    If JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Remove(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    Me.Rows(m(1)).Cells(m(2)).Value = Nothing
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum" & "." & Me.Columns(m(2)).Name, Me.Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(CBool(Me.Rows(m(1)).Cells(m(2)).Tag(1)), "1", "0"), False)

                Case "TSMI_WierszSum_Zaznaczone".ToUpper
                    ' CheckOnClick has already flipped the mark, so the field takes the new state.
                    ' Every listed column is then recomputed, because this filter affects all of
                    ' them.
                    Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Checked
                    JKDGV_Footer_SumujKolumny()

                Case "TSMI_WierszSum_KopiujSume".ToUpper
                    ' Copies, as text, the footer cell in row 0 of the clicked column.
                    JK_Funkcje_DGV.JK_Funkcje_DGV_CtrlC(JK_Funkcje_DGV_CtrlC_Typ.Text, Me.Rows(0).Cells(m(2)))

                Case "TSMI_WierszSum_KasujSumy".ToUpper

                    ' Resets every footer column, not just the clicked one, and writes Brak to the
                    ' registry for each. A cell with no Tag array yet is given one here.
                    For Each columnId As DataGridViewColumn In Me.Columns

                        ' Every footer column is reset, not just the clicked one. A cell without a
                        ' Tag array is given one first, so the Tag(1) read in the registry write
                        ' cannot meet Nothing.
                        If IsNothing(Me.Rows(m(1)).Cells(columnId.Index).Tag) Then Me.Rows(m(1)).Cells(columnId.Index).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                        Me.Rows(m(1)).Cells(columnId.Index).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Brak
                        Me.Rows(m(1)).Cells(columnId.Index).Value = Nothing
                        ' Replacing the list on each pass still leaves it empty after the loop,
                        ' matching every cell now set to Brak.
                        JKDGV_Footer__columnsToSum = New List(Of String)
                        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum" & "." & Me.Columns(columnId.Index).Name, Me.Rows(m(1)).Cells(columnId.Index).Tag(0) & "," & IIf(CBool(Me.Rows(m(1)).Cells(columnId.Index).Tag(1)), "1", "0"), False)
                    Next
                Case Else
                    ' Reached only by an item whose Name matches none of the labels above.
                    Module_JK_Funkcje.oo()
            End Select

        End Sub
        ''' <summary>
        ''' Repaints the footer row after the menu closes, so new values and Tag changes made by
        ''' Click become visible.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs)
            Dim m As Integer() = CType(JKDGV_Footer_ContextMenuStrip_WierszSum.Tag, Integer())
            Me.InvalidateRow(m(1))
        End Sub
#End Region
#End Region

    End Class
#End Region
End Class
