' Builds and runs the right-click menu of the footer grid that sits under a parent grid. Through
' it the user picks an aggregate for each column (none, minimum, counter, maximum, sum), turns
' counting of checked rows on or off, copies a footer cell, or clears all aggregates. The
' InitializeComponent routine creates the items and hooks the Opening, Click and Closing handlers,
' so it must run before the menu is shown. The chosen kind lives in the footer cell's Tag. Opening
' shows that kind as check marks; Click writes it, updates the shared columnsToSum list,
' recomputes through JKDGV_Footer_SumujKolumne and saves it to the registry; Closing repaints the
' row.
#Region " SOLLAZO.JKDGV"
Partial Public Class JKDGV
    Inherits UserControl

#Region " NESTED CLASSES "
    Partial Public Class JKDGV_Footer
        Inherits DataGridView

#Region " DECLARATIONS "
#End Region

#Region " COMMON "
        ''' <summary>
        ''' Creates the menu and its eight items, sets their icons and first check states, and sends
        ''' every item to one Click handler that tells them apart by Name. The Name strings set here
        ''' must match the Case labels in that handler.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_InitializeComponent()

            JKDGV_Footer_ContextMenuStrip_WierszSum = New ContextMenuStrip(CType(New System.ComponentModel.Container, System.ComponentModel.IContainer))
            ' Opening sets the check marks from the clicked cell's stored kind, and Closing
            ' repaints the footer row, so both handlers are hooked here along with the menu.
            AddHandler JKDGV_Footer_ContextMenuStrip_WierszSum.Opening, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Opening
            AddHandler JKDGV_Footer_ContextMenuStrip_WierszSum.Closing, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Closing

            JKDGV_Footer_TSMI_WierszSum_Minimum = New ToolStripMenuItem
            JKDGV_Footer_TSMI_WierszSum_Licznik = New ToolStripMenuItem
            JKDGV_Footer_TSMI_WierszSum_Maksimum = New ToolStripMenuItem
            JKDGV_Footer_TSMI_WierszSum_Suma = New ToolStripMenuItem
            JKDGV_Footer_TSMI_WierszSum_Zaznaczone = New ToolStripMenuItem
            JKDGV_Footer_TSMI_WierszSum_Brak = New ToolStripMenuItem
            JKDGV_Footer_TSMI_WierszSum_KopiujSume = New ToolStripMenuItem
            JKDGV_Footer_TSMI_WierszSum_KasujSumy = New ToolStripMenuItem

            ' The order of this array is the order on screen: brak first, then the four
            ' aggregates, then the checked-rows toggle, clear-all and copy, with each group split
            ' off by a separator.
            Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Items.AddRange(New System.Windows.Forms.ToolStripItem() _
                {Me.JKDGV_Footer_TSMI_WierszSum_Brak,
                 Me.JKDGV_Footer_TSMI_WierszSum_Minimum, Me.JKDGV_Footer_TSMI_WierszSum_Licznik, Me.JKDGV_Footer_TSMI_WierszSum_Maksimum, Me.JKDGV_Footer_TSMI_WierszSum_Suma,
                 New System.Windows.Forms.ToolStripSeparator,
                 Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone, New System.Windows.Forms.ToolStripSeparator,
                 Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy, New System.Windows.Forms.ToolStripSeparator,
                 Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume})
            JKDGV_Footer_ContextMenuStrip_WierszSum.Name = "ContextMenuStrip_WierszSum"
            JKDGV_Footer_ContextMenuStrip_WierszSum.Size = New System.Drawing.Size(187, 224)

            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Image = My.Resources.Resources.Min_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Checked = False
            ' CheckOnClick flips the mark as soon as the item is clicked. Opening later resets the
            ' aggregate marks and Brak from the cell's Tag, so a mark never carries over from one
            ' opening to the next.
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Name = "TSMI_WierszSum_Minimum"
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Text = "minimum"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click

            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Image = My.Resources.Resources.Licznik_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Checked = False
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Name = "TSMI_WierszSum_Licznik"
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Text = "licznik"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click

            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Image = My.Resources.Resources.Max_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Checked = False
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Name = "TSMI_WierszSum_Maksimum"
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Text = "maksimum"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click

            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Image = My.Resources.Resources.SUMA_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Checked = False
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Name = "TSMI_WierszSum_Suma"
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Text = "suma"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Suma.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click

            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Image = My.Resources.Resources.CheckBox_Checked_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Checked = False
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Name = "TSMI_WierszSum_Zaznaczone"
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Text = "zliczaj zaznaczone"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            ' This is read only once, so the checked-rows item is enabled only if the checkbox
            ' column was shown when the menu was built.
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Enabled = Me.JKDGV_Footer__Pokaz_Column_CheckBox

            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Image = My.Resources.Resources.Puste_16x16
            ' Brak starts checked, which matches the default Tag {Brak, False} that the handlers
            ' give to a cell that has none.
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Checked = True
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Name = "TSMI_WierszSum_Brak"
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Text = "brak"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Brak.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click

            ' Copy and clear-all don't set CheckOnClick, so they work as plain commands with no
            ' check mark.
            Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Image = My.Resources.Resources.Kopiuj_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Name = "TSMI_WierszSum_KopiujSume"
            Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Text = "kopiuj wartości komórki do schowka"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click

            ' The icon is put together by JK_Polacz_Image from two resource images, each taken at
            ' 0,0 with a 16x16 size.
            Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Resources.SUMA_off, 0, 0, 16, 16, My.Resources.Resources.ZAMKNIJ_16x16, 0, 0, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
            Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Name = "TSMI_WierszSum_KasujSumy"
            Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Text = "wyłącz wszystkie sumy"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Click, AddressOf JKDGV_Footer_ContextMenuStrip_WierszSum_Click

            Me.JKDGV_Footer_ContextMenuStrip_WierszSum.ResumeLayout(False)

        End Sub
#End Region

#Region " CONTEXTMENUSTRIP_WIERSZSUM"

        ''' <summary>
        ''' Element 1 of the Integer array in the menu's Tag is the footer row index and element 2
        ''' is the column index. The main body runs only when both are above -1.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_Opening(sender As ContextMenuStrip, e As System.ComponentModel.CancelEventArgs)
            Dim m() As Integer = CType(JKDGV_Footer_ContextMenuStrip_WierszSum.Tag, Integer())
            ' Footer column names are the parent grid's column names plus "_JKDGV_Footer". Opening
            ' is cancelled over the checkbox column's footer cell, so no aggregate can be set
            ' there. This check runs before the index test below and tests m(2) itself first.
            If m(2) > -1 AndAlso Columns(m(2)).Name = JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer" Then
                e.Cancel = True
            End If
            ' The same column index is used on the footer grid and on the parent grid, so the code
            ' relies on both grids having their columns in matching positions.
            If m(1) > -1 And m(2) > -1 Then
                Dim dt As DataTable
                Dim typ As Type
                Dim typName As String

                ' A cell gets its Tag the first time it is needed: a two-element array holding the
                ' aggregate kind and a Boolean flag, starting as Brak and False.
                If IsNothing(Rows(m(1)).Cells(m(2)).Tag) Then
                    Rows(m(1)).Cells(m(2)).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                End If

                ' The parent grid's DataSource must be a DataTable that has a column named by the
                ' parent column's DataPropertyName; otherwise the cast or the lookup fails.
                dt = CType(JKDGV_Footer__parentDGV.DataSource, DataTable)
                typ = dt.Columns(JKDGV_Footer__parentDGV.Columns(m(2)).DataPropertyName).DataType
                typName = typ.Name

                JKDGV_Footer_TSMI_WierszSum_Minimum.Checked = False
                JKDGV_Footer_TSMI_WierszSum_Licznik.Checked = False
                JKDGV_Footer_TSMI_WierszSum_Maksimum.Checked = False
                ' Sum is offered only for numeric type names. For example, a String column leaves
                ' suma disabled while minimum, counter and maximum stay usable.
                If typName = "Int32" Or typName = "Decimal" Or typName = "Integer" Or typName = "Double" Then
                    JKDGV_Footer_TSMI_WierszSum_Suma.Enabled = True
                Else
                    JKDGV_Footer_TSMI_WierszSum_Suma.Enabled = False
                End If
                ' All five kind items are cleared first, so only the one matching the cell's Tag
                ' ends up checked below. A kind not listed in the Select leaves none checked.
                JKDGV_Footer_TSMI_WierszSum_Suma.Checked = False
                JKDGV_Footer_TSMI_WierszSum_Brak.Checked = False

                Select Case Rows(m(1)).Cells(m(2)).Tag(0)
                    Case JK_Hydra.Rodzaj_Sumowania.Minimum
                        JKDGV_Footer_TSMI_WierszSum_Minimum.Checked = True
                    Case JK_Hydra.Rodzaj_Sumowania.Licznik
                        JKDGV_Footer_TSMI_WierszSum_Licznik.Checked = True
                    Case JK_Hydra.Rodzaj_Sumowania.Maksimum
                        JKDGV_Footer_TSMI_WierszSum_Maksimum.Checked = True
                    Case JK_Hydra.Rodzaj_Sumowania.Suma
                        JKDGV_Footer_TSMI_WierszSum_Suma.Checked = True
                    Case JK_Hydra.Rodzaj_Sumowania.Brak
                        JKDGV_Footer_TSMI_WierszSum_Brak.Checked = True
                End Select

                ' The checked-rows option is one setting for the whole footer, kept in a shared
                ' field rather than per cell, so every cell's menu shows the same state.
                JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Checked = JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked
            End If
        End Sub

        ''' <summary>
        ''' The item's Name, compared upper-cased, picks the action. The target cell comes from the
        ''' menu's Tag, as in Opening.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_Click(sender As ToolStripMenuItem, e As EventArgs)
            Dim m() As Integer = CType(JKDGV_Footer_ContextMenuStrip_WierszSum.Tag, Integer())

            If IsNothing(Rows(m(1)).Cells(m(2)).Tag) Then
                Rows(m(1)).Cells(m(2)).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}
            End If

            Select Case sender.Name.ToUpper
                ' The four aggregate cases share one pattern. Store the kind in Tag(0), add the
                ' parent column's name to columnsToSum unless it is already there (so the list has
                ' no duplicates), recompute that column, then save the choice.
                Case "TSMI_WierszSum_Minimum".ToUpper
                    Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Minimum
                    If Not JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    JKDGV_Footer_SumujKolumne(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    ' The registry key is built from the form name, the parent grid name,
                    ' "WierszSum" and the footer column name, e.g.
                    ' "Form1.dgvDane.WierszSum.Kwota_JKDGV_Footer". The value is Tag(0) as text, a
                    ' comma, then 1 or 0 for the flag in Tag(1).
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Columns(m(2)).Name, Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(Rows(m(1)).Cells(m(2)).Tag(1), "1", "0"), False)

                Case "TSMI_WierszSum_Licznik".ToUpper
                    Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Licznik
                    If Not JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    JKDGV_Footer_SumujKolumne(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Columns(m(2)).Name, Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(Rows(m(1)).Cells(m(2)).Tag(1), "1", "0"), False)

                Case "TSMI_WierszSum_Maksimum".ToUpper
                    Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Maksimum
                    If Not JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    JKDGV_Footer_SumujKolumne(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Columns(m(2)).Name, Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(Rows(m(1)).Cells(m(2)).Tag(1), "1", "0"), False)

                Case "TSMI_WierszSum_Suma".ToUpper
                    Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Suma
                    If Not JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    JKDGV_Footer_SumujKolumne(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Columns(m(2)).Name, Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(Rows(m(1)).Cells(m(2)).Tag(1), "1", "0"), False)

                Case "TSMI_WierszSum_Brak".ToUpper
                    ' Brak takes the column out of columnsToSum and blanks the footer cell instead
                    ' of recomputing it. The flag in Tag(1) is kept as it was.
                    Rows(m(1)).Cells(m(2)).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Brak
                    If JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(m(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Remove(JKDGV_Footer__parentDGV.Columns(m(2)).Name)
                    End If
                    Rows(m(1)).Cells(m(2)).Value = Nothing
                    JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Columns(m(2)).Name, Rows(m(1)).Cells(m(2)).Tag(0) & "," & IIf(Rows(m(1)).Cells(m(2)).Tag(1), "1", "0"), False)

                Case "TSMI_WierszSum_Zaznaczone".ToUpper
                    ' Copies the item's new check state, already flipped by CheckOnClick, into the
                    ' shared field, then recomputes every column. Footer names drop the
                    ' "_JKDGV_Footer" suffix to give the parent names, e.g. "Kwota_JKDGV_Footer"
                    ' becomes "Kwota".
                    JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Checked
                    For Each col As DataGridViewColumn In Columns
                        JKDGV_Footer_SumujKolumne(col.Name.Replace("_JKDGV_Footer", ""))
                    Next

                Case "TSMI_WierszSum_KopiujSume".ToUpper
                    ' Copies, as text, the cell in footer row 0 of the chosen column through
                    ' JK_Funkcje_DGV_CtrlC.
                    JK_Funkcje_DGV.JK_Funkcje_DGV_CtrlC(JK_Funkcje_DGV.JK_Funkcje_DGV_CtrlC_Typ.Text, Rows(0).Cells(m(2)))

                ' A footer cell with no Tag array yet is given one here. Each column gets Brak in
                ' the grid and in the registry.
                Case "TSMI_WierszSum_KasujSumy".ToUpper
                    ' The row comes from the menu's Tag, but the loop walks every footer column,
                    ' so cells other than the clicked one are reset as well. Each saved value
                    ' keeps the cell's existing flag, and columnsToSum ends up empty.
                    For Each col As DataGridViewColumn In Columns
                        If IsNothing(Rows(m(1)).Cells(col.Index).Tag) Then Rows(m(1)).Cells(col.Index).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                        Rows(m(1)).Cells(col.Index).Tag(0) = JK_Hydra.Rodzaj_Sumowania.Brak
                        Rows(m(1)).Cells(col.Index).Value = Nothing
                        JKDGV_Footer__columnsToSum = New List(Of String)
                        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Columns(col.Index).Name, Rows(m(1)).Cells(col.Index).Tag(0) & "," & IIf(Rows(m(1)).Cells(col.Index).Tag(1), "1", "0"), False)
                    Next

                Case Else
                    ' Reached only when the item's Name matches none of the cases above.
                    Module_JK_Funkcje.oo()
            End Select
        End Sub

        ''' <summary>
        ''' Repaints the footer row of the cell the menu was opened on, whether or not a choice was
        ''' made, so a new value or a blanked cell shows at once.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs)
            Dim m() As Integer = CType(JKDGV_Footer_ContextMenuStrip_WierszSum.Tag, Integer())
            InvalidateRow(m(1))
        End Sub
#End Region

    End Class

#End Region

End Class
#End Region
