' Builds the footer grid that sits under a parent DataGridView, and the right-click menu used to
' pick a summary mode (none, minimum, counter, maximum, sum) for a footer cell. The constructor
' stores the parent grid, the selected-rows dictionary and the checkbox-column flag, then builds
' the menu and places the footer once by calling the size handler directly; after that the
' parent's SizeChanged keeps it at the bottom. Each footer cell keeps its mode in its Tag, as an
' object array whose first entry is a Rodzaj_Sumowania value. When the menu opens, it reads the
' row and column indices from its own Tag, creates a default cell Tag if there is none, and ticks
' the item matching the stored mode.
Imports System.ComponentModel

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' sposób umieszczenie informacji w footer
    ''' </summary>
    Partial Public Class JKDGV_Footer
        Inherits DataGridView

#Region "Private Property"
        ''' <summary>
        ''' Footer-wide state of the 'zliczaj zaznaczone' item. Opening copies it into that item
        ''' whatever cell is clicked, so unlike the mode in each cell's Tag it is not kept per cell.
        ''' </summary>
        Private JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked As Boolean = False
        Private JKDGV_Footer__killAddColumns As Boolean = True
        Private JKDGV_Footer__killRemoveColumns As Boolean = True
        ''' <summary>
        ''' Base name of the checkbox column. Opening refuses the menu on a footer column named this
        ''' plus "_JKDGV_Footer", e.g. "Column_CheckBox_JKDGV_Footer".
        ''' </summary>
        Private JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName As String = "Column_CheckBox"
        ''' <summary>
        ''' Overwritten by the constructor. It must be set before the menu is built, because it
        ''' decides whether the 'zliczaj zaznaczone' item is enabled.
        ''' </summary>
        Private JKDGV_Footer__Pokaz_Column_CheckBox As Boolean = True

        Private JKDGV_Footer__columnsToSum As New List(Of String)
#End Region

#Region "Icony"
        ''' <summary>
        ''' Icon versions of the 16x16 resources, made by passing each bitmap's HICON to
        ''' Icon.FromHandle. They are typed As Object, so any use of them is late-bound.
        ''' </summary>
        Private pom_Icon_Puste_16x16 As Object = Icon.FromHandle(My.Resources.Puste_16x16.GetHicon)
        Private pom_Icon_Min_16x16 As Object = Icon.FromHandle(My.Resources.Min_16x16.GetHicon)
        Private pom_Icon_Licznik_16x16 As Object = Icon.FromHandle(My.Resources.Licznik_16x16.GetHicon)
        Private pom_Icon_Max_16x16 As Object = Icon.FromHandle(My.Resources.Max_16x16.GetHicon)
        Private pom_Icon_SUMA_16x16 As Object = Icon.FromHandle(My.Resources.SUMA_16x16.GetHicon)
        Private pom_Icon_STOPY_16x16 As Object = Icon.FromHandle(My.Resources.STOPY_16x16.GetHicon)

        ''' <summary>
        ''' One image per summary mode. 'brak' and 'STOPY' are the plain resources. The other four
        ''' are composites from JK_Polacz_Image: the mode icon at 0,0 size 16x16, with the
        ''' checked-checkbox image at offset 8,8 size 10x10, on a 16x16 result.
        ''' </summary>
        Private pRodzaj_Sumowania_Brak As Object = My.Resources.Puste_16x16
        Private pRodzaj_Sumowania_Minimum As Object = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Min_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Private pRodzaj_Sumowania_Licznik As Object = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Licznik_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Private pRodzaj_Sumowania_Maksimum As Object = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Max_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Private pRodzaj_Sumowania_Suma As Object = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.SUMA_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Private pRodzaj_Sumowania_STOPY As Object = My.Resources.STOPY_16x16
#End Region

#Region "JKDGV_Footer"
        ''' <summary>
        ''' Order matters here. The parent grid must be stored before Name is built from it and
        ''' before the size handler reads its ClientSize. The checkbox flag must be stored before
        ''' the menu is built, because the menu reads it.
        ''' </summary>
        Public Sub New(ByRef JKDGV_Footer_parentDGV As DataGridView, _
                       ByRef JKDGV_Footer_Zaznaczone_Wiersze As JK_Dictionary_DataGridViewRow, _
                       ByRef JKDGV_Footer_Pokaz_Column_CheckBox As Boolean)

            Me.InitLayout()

            JKDGV_Footer__parentDGV = JKDGV_Footer_parentDGV

            ' For example, a parent named "DGV1" gives the footer the name "DGV1JKDGV_Footer".
            Me.Name = JKDGV_Footer__parentDGV.Name & "JKDGV_Footer"

            JKDGV_Footer__Zaznaczone_Wiersze = JKDGV_Footer_Zaznaczone_Wiersze

            JKDGV_Footer__Pokaz_Column_CheckBox = JKDGV_Footer_Pokaz_Column_CheckBox

            JKDGV_Footer_SetBaseProperties()


            JKDGV_Footer_ContextMenuStrip_WierszSum_InitializeComponent()

            ' Called directly with Nothing arguments for the first placement, because the event
            ' only fires on later size changes of the parent.
            JKDGV_Footer_parentDGV_SizeChanged(Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Mono's DataGridView does not lay out its docked child controls, so the footer is put at
        ''' the bottom of the grid here as well; on .NET docking has already placed it there.
        ''' </summary>
        Private Sub JKDGV_Footer_parentDGV_SizeChanged(sender As Object, e As EventArgs) Handles JKDGV_Footer__parentDGV.SizeChanged
            ' For example, a parent ClientSize.Height of 300 and a footer Height of 22 give Top
            ' 278, so the footer's bottom edge meets the bottom of the client area. A footer
            ' taller than the client area gets a negative Top.
            Me.Top = JKDGV_Footer__parentDGV.ClientSize.Height - Me.Height
        End Sub
#End Region

#Region "Context Menu Strip_WierszSum "


        ''' <summary>
        ''' Builds the menu in code and wires its Opening and Closing events. All eight menu items
        ''' share one Click handler, which has to tell them apart by sender.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_InitializeComponent()
            Me.JKDGV_Footer_ContextMenuStrip_WierszSum = New System.Windows.Forms.ContextMenuStrip(New System.ComponentModel.Container())
            AddHandler Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Opening, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Opening
            AddHandler Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Closing, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Closing
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum = New System.Windows.Forms.ToolStripMenuItem()
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik = New System.Windows.Forms.ToolStripMenuItem()
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum = New System.Windows.Forms.ToolStripMenuItem()
            Me.JKDGV_Footer_TSMI_WierszSum_Suma = New System.Windows.Forms.ToolStripMenuItem()
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone = New System.Windows.Forms.ToolStripMenuItem()
            Me.JKDGV_Footer_TSMI_WierszSum_Brak = New System.Windows.Forms.ToolStripMenuItem()
            Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume = New System.Windows.Forms.ToolStripMenuItem()
            Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy = New System.Windows.Forms.ToolStripMenuItem()
            '
            ' JKDGV_Footer_ContextMenuStrip_WierszSum
            '
            Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JKDGV_Footer_TSMI_WierszSum_Brak, Me.JKDGV_Footer_TSMI_WierszSum_Minimum, Me.JKDGV_Footer_TSMI_WierszSum_Licznik, Me.JKDGV_Footer_TSMI_WierszSum_Maksimum, Me.JKDGV_Footer_TSMI_WierszSum_Suma, New System.Windows.Forms.ToolStripSeparator, Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone, New System.Windows.Forms.ToolStripSeparator, Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy, New System.Windows.Forms.ToolStripSeparator, Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume})
            Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Name = "ContextMenuStrip_WierszSum"
            Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Size = New System.Drawing.Size(187, 224)
            '
            ' JKDGV_Footer_TSMI_WierszSum_Minimum
            '
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Image = Global.FenmeRia.My.Resources.Resources.Min_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Checked = False
            ' CheckOnClick lets WinForms flip Checked on click. When both indices are valid,
            ' Opening resets every mode item from the clicked cell's Tag, so a flipped tick does
            ' not carry over to another cell.
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Name = "TSMI_WierszSum_Minimum"
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Text = "minimum"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Click, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            ' JKDGV_Footer_TSMI_WierszSum_Licznik
            '
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Image = Global.FenmeRia.My.Resources.Resources.Licznik_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Checked = False
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Name = "TSMI_WierszSum_Licznik"
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Text = "licznik"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Click, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            ' JKDGV_Footer_TSMI_WierszSum_Maksimum
            '
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Image = Global.FenmeRia.My.Resources.Resources.Max_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Checked = False
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Name = "TSMI_WierszSum_Maksimum"
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Text = "maksimum"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Click, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            ' JKDGV_Footer_TSMI_WierszSum_Suma
            '
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Image = Global.FenmeRia.My.Resources.Resources.SUMA_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Checked = False
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Name = "TSMI_WierszSum_Suma"
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Suma.Text = "suma"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Suma.Click, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            ' JKDGV_Footer_TSMI_WierszSum_Zaznaczone
            '
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Image = Global.FenmeRia.My.Resources.Resources.CheckBox_Checked_16x16
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Checked = False
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Name = "TSMI_WierszSum_Zaznaczone"
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Text = "zliczaj zaznaczone"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Click, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            ' Fixed when the menu is built, from the flag the constructor stored. Later changes to
            ' that field do not enable or disable the item.
            Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Enabled = Me.JKDGV_Footer__Pokaz_Column_CheckBox
            '
            ' JKDGV_Footer_TSMI_WierszSum_Brak
            '
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Image = Global.FenmeRia.My.Resources.Resources.Puste_16x16
            ' Only 'brak' starts ticked, which matches the default mode Opening writes into an
            ' empty cell Tag.
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Checked = True
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.CheckOnClick = True
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Name = "TSMI_WierszSum_Brak"
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_Brak.Text = "brak"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_Brak.Click, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            ' JKDGV_Footer_TSMI_WierszSum_KopiujSume
            '
            Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Image = Global.FenmeRia.My.Resources.Resources.Kopiuj_16x16
            ' This item and the next have no CheckOnClick: they are commands, not modes.
            Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Name = "TSMI_WierszSum_KopiujSume"
            Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Text = "kopiuj wartości komórki do schowka"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_KopiujSume.Click, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Click
            '
            ' JKDGV_Footer_TSMI_WierszSum_KasujSumy
            '
            Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Resources.SUMA_off, 0, 0, 16, 16, My.Resources.Resources.ZAMKNIJ_16x16, 0, 0, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
            Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Name = "TSMI_WierszSum_KasujSumy"
            Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Size = New System.Drawing.Size(186, 22)
            Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Text = "wyłącz wszystkie sumy"
            AddHandler Me.JKDGV_Footer_TSMI_WierszSum_KasujSumy.Click, AddressOf Me.JKDGV_Footer_ContextMenuStrip_WierszSum_Click

            Me.JKDGV_Footer_ContextMenuStrip_WierszSum.ResumeLayout(False)

        End Sub

        ''' <summary>
        ''' Expects the strip's Tag to already hold an Integer array of at least three entries.
        ''' Entry 1 is the footer row index and entry 2 the column index, with -1 meaning none;
        ''' entry 0 is not read here. If Tag is Nothing or too short, the first index read throws.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_Opening(sender As System.Windows.Forms.ContextMenuStrip, e As System.ComponentModel.CancelEventArgs)

            Dim pIndeksy_Kolumn_Wierszy() As Integer = Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Tag

            ' Cancels opening on the footer cell under the checkbox column. Setting e.Cancel does
            ' not leave the method, so the item states below are still updated for that cell.
            If pIndeksy_Kolumn_Wierszy(2) > -1 AndAlso Me.Columns.Item(pIndeksy_Kolumn_Wierszy(2)).Name = JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer" Then
                e.Cancel = True
            End If



            ' Uses And, so both comparisons are always evaluated. If either index is -1, all item
            ' updates are skipped and the ticks from the previous opening stay.
            If pIndeksy_Kolumn_Wierszy(1) > -1 And pIndeksy_Kolumn_Wierszy(2) > -1 Then


                If IsNothing(Me.Rows.Item(pIndeksy_Kolumn_Wierszy(1)).Cells(pIndeksy_Kolumn_Wierszy(2)).Tag) Then
                    ' A cell seen for the first time gets the default Tag {Brak, False}, so Tag(0)
                    ' below always exists. Entry 1 is not read in this handler.
                    Me.Rows.Item(pIndeksy_Kolumn_Wierszy(1)).Cells(pIndeksy_Kolumn_Wierszy(2)).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                End If

                ' The parent's DataSource must be a DataTable; any other source fails the
                ' conversion or the column lookup.
                Dim paramDT As DataTable = Me.JKDGV_Footer__parentDGV.DataSource

                ' Finds the type through the parent grid's column at the same index, so footer
                ' columns must match the parent's columns index for index. That column's
                ' DataPropertyName must name a column of the DataTable.
                Dim optObjTypeName As String = paramDT.Columns(Me.JKDGV_Footer__parentDGV.Columns(pIndeksy_Kolumn_Wierszy(2)).DataPropertyName).DataType.Name

                Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Checked = False
                Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Checked = False
                Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Checked = False

                ' Only these type names enable 'suma': a Double column enables it, while a String
                ' or DateTime column disables it. Minimum, counter and maximum stay enabled for
                ' every type.
                If optObjTypeName = "Int32" Or optObjTypeName = "Decimal" Or optObjTypeName = "Integer" Or optObjTypeName = "Double" Then

                    Me.JKDGV_Footer_TSMI_WierszSum_Suma.Enabled = True

                Else

                    Me.JKDGV_Footer_TSMI_WierszSum_Suma.Enabled = False
                End If

                ' All five mode items are cleared first, so at most one ends up ticked. A Tag(0)
                ' value that matches none of the five leaves them all unticked.
                Me.JKDGV_Footer_TSMI_WierszSum_Suma.Checked = False
                Me.JKDGV_Footer_TSMI_WierszSum_Brak.Checked = False

                ' Tag is typed Object, so Tag(0) and the comparisons below are late-bound.
                Dim pTrybSuma As Object = Me.Rows.Item(pIndeksy_Kolumn_Wierszy(1)).Cells(pIndeksy_Kolumn_Wierszy(2)).Tag(0)

                If pTrybSuma = JK_Hydra.Rodzaj_Sumowania.Minimum Then
                    Me.JKDGV_Footer_TSMI_WierszSum_Minimum.Checked = True
                ElseIf pTrybSuma = JK_Hydra.Rodzaj_Sumowania.Licznik Then
                    Me.JKDGV_Footer_TSMI_WierszSum_Licznik.Checked = True
                ElseIf pTrybSuma = JK_Hydra.Rodzaj_Sumowania.Maksimum Then
                    Me.JKDGV_Footer_TSMI_WierszSum_Maksimum.Checked = True
                ElseIf pTrybSuma = JK_Hydra.Rodzaj_Sumowania.Suma Then
                    Me.JKDGV_Footer_TSMI_WierszSum_Suma.Checked = True
                ElseIf pTrybSuma = JK_Hydra.Rodzaj_Sumowania.Brak Then
                    Me.JKDGV_Footer_TSMI_WierszSum_Brak.Checked = True
                End If


                ' JKDGV_Footer_TSMI_WierszSum_Zliczaj Zaznaczone
                Me.JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Checked = JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked

            End If

        End Sub
#End Region

    End Class
End Class
