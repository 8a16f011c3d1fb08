' Manages column visibility for a header grid that sits alongside a parent DataGridView and a
' footer grid, and keeps the three grids in step. Both handlers read the column menu's Tag, which
' must hold an Integer array whose third element is the index of the column that opened the menu.
' When the menu opens, hiding is enabled only while more than one header column is visible, and a
' show submenu is rebuilt with one item per hidden column listed in the Kolumna_Class array. A
' click is routed by the item's Name to hide one column, show all, restore defaults or show a
' single column, and the change is applied to the parent, header and footer grids.
Imports System.Data.OleDb
Imports System.ComponentModel

Partial Public Class JKDGV
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView

        'zmienne Klasy
        Private JKDGV_Header__Kolumny() As Kolumna_Class

        'Assystenty Klasy
        Private WithEvents JKDGV_Header__parentDGV As DataGridView

        'deklaracja kontrolek
        Friend WithEvents Header_ContextMenuStrip_Kolumny As ContextMenuStrip
        ''' <summary>
        ''' The hide item's text and Enabled state are rewritten each time the column menu opens.
        ''' </summary>
        Friend WithEvents Header_TSMI_Kolumny_Ukryj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Kolumny_Pokaz As ToolStripMenuItem

        Friend WithEvents Header_ContextMenuStrip_Cells As ContextMenuStrip
        Friend WithEvents Header_TSMI_Cells_Zaznacz As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Odznacz As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_ZaznaczAll As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_OdznaczAll As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_OdwrocZaznaczenie As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Usun As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_UsunZaznaczone As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Dodaj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_DodajKopie As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Edytuj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Kopiuj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_FiltrujWgCelli As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_FiltrujWgCelliKasuj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_WyczyscAllFiltr As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Odswiez As ToolStripMenuItem
        Friend WithEvents Header_TSMI_UstawieniaDGV As ToolStripMenuItem
        Friend WithEvents Header_TSMI_CieniujWiersze As ToolStripMenuItem
        Friend WithEvents Header_TSMI_AutomatycznaWysokoscWierszy As ToolStripMenuItem

#Region "Header_ContextMenuStrip_Kolumny"
        ''' <summary>
        ''' Runs before the column menu is shown and sets up the hide item and the show submenu from
        ''' the current column visibility.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Kolumny_Opening(sender As ContextMenuStrip, e As CancelEventArgs)

            'Odczyt wymarów komórki wywołującej menu
            Dim ID() As Integer = Header_ContextMenuStrip_Kolumny.Tag

            'znacznik dla nie mozliwego wywolania dla jktypu defaultcheckboxcolumn
            If Columns(ID(2)).Name = "Column_CheckBox_Header" Then e.Cancel = True
            'Blokada dla ostatniej odwolaj sie ColumnsVisible.Count

            Dim VisibleColumnsCount As Integer = 0
            ' Counts visible columns of this header grid, not of the parent grid. The hide item
            ' stays enabled only when at least two are visible, so the last visible column cannot
            ' be hidden. Setting e.Cancel above does not end this handler, so the items are still
            ' rebuilt for the checkbox column.
            For Each kol As DataGridViewColumn In Columns
                If kol.Visible = True Then VisibleColumnsCount += 1
            Next
            If VisibleColumnsCount > 1 Then
                Header_TSMI_Kolumny_Ukryj.Text = "ukryj kolumnę: " & Columns(ID(2)).HeaderText
                Header_TSMI_Kolumny_Ukryj.Enabled = True
            Else
                Header_TSMI_Kolumny_Ukryj.Text = "NIE można ukryć ostatniej kolumny!"
                Header_TSMI_Kolumny_Ukryj.Enabled = False

            End If

            'zabezpieczenie przed zdubleowataniem
            Header_TSMI_Kolumny_Pokaz.DropDownItems.Clear()
            ' Each entry maps to the header column DataColumnName plus "_JKDGV_Header", for
            ' example "Cena" to "Cena_JKDGV_Header". Entries without such a column are skipped.
            For Each Item In Me.JKDGV_Header__Kolumny
                If Columns.Contains(Item.DataColumnName & "_JKDGV_Header") = True Then
                    If Columns(Item.DataColumnName & "_JKDGV_Header").Visible = False Then
                        ' A new item is created on every opening and named with DataColumnName, so
                        ' the Case Else branch of the click handler can rebuild the parent, header
                        ' and footer column names from it. Because the submenu was cleared first,
                        ' handlers never pile up on reused items.
                        Dim MySender As ToolStripMenuItem = New ToolStripMenuItem
                        MySender.Text = Item.ColumnHeaderText
                        MySender.Name = Item.DataColumnName
                        MySender.Image = My.Resources.Kolumna_Plus_16x16
                        Dim MyTSMI As ToolStripMenuItem = MySender
                        AddHandler MyTSMI.Click, AddressOf Me.Header_ContextMenuStrip_Kolumny_Click
                        Header_TSMI_Kolumny_Pokaz.DropDownItems.Add(MyTSMI)
                    Else
                        Header_TSMI_Kolumny_Pokaz.DropDownItems.RemoveByKey(Item.ColumnHeaderText)
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Shared click handler for the column menu. The branch is picked by the clicked item's
        ''' Name, with both sides of each comparison upper-cased, so the match ignores case.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Kolumny_Click(sender As ToolStripMenuItem, e As EventArgs)

            'Odczyt wymarów komórki wywołującej menu
            Dim ID() As Integer = Header_ContextMenuStrip_Kolumny.Tag

            'Odczyt dopasowanej tablicy footer
            Dim mchildJKDGV_Footer As Control = Me.JKDGV_Header__parentDGV.Controls(Me.JKDGV_Header__parentDGV.Name & "JKDGV_Footer")
            ' The footer grid is looked up among the parent grid's child controls under the
            ' parent's Name plus "JKDGV_Footer" and assigned by implicit conversion. The branches
            ' below use it without a check.
            Dim InheritedJKDGV_Footer As JKDGV.JKDGV_Footer = mchildJKDGV_Footer

            Select Case sender.Name.ToUpper
                Case "TSMI_Kolumny_Ukryj".ToUpper
                    'ukrycie wybranej kolumny
                    JKDGV_Header__parentDGV.Columns(ID(2)).Visible = False
                    ' Hiding uses the same index ID(2) in the parent, header and footer grids, so
                    ' the three grids must keep their columns in the same order. The header cell
                    ' in row 0 is cleared as well.
                    Me.Columns(ID(2)).Visible = False
                    Me.Rows(0).Cells(ID(2)).Value = Nothing
                    InheritedJKDGV_Footer.Columns(ID(2)).Visible = False

                ' Clicking the submenu parent itself changes nothing.
                Case "TSMI_Kolumny_Pokaz".ToUpper

                Case "TSMI_Kolumny_Pokaz_All".ToUpper 'TSMI_Kolumny_Pokaz_All
                    'pokazanie wszystkich kolumn
                    For Each kol As DataGridViewColumn In JKDGV_Header__parentDGV.Columns
                        If JKDGV_Header__parentDGV.Columns(kol.Name).Visible = False Then
                            JKDGV_Header__parentDGV.Columns(kol.Name).Visible = True
                            ' Header and footer columns are first looked up by the parent column's
                            ' HeaderText plus a suffix. Columns(name) gives Nothing for an unknown
                            ' name, so setting Visible throws and the Catch retries with the
                            ' column Name, for example "Cena_JKDGV_Header" and then
                            ' "colCena_JKDGV_Header".
                            Try
                                Columns(kol.HeaderText & "_JKDGV_Header").Visible = True
                                InheritedJKDGV_Footer.Columns(kol.HeaderText & "_JKDGV_Footer").Visible = True
                            Catch ex As Exception
                                Columns(kol.Name & "_JKDGV_Header").Visible = True
                                InheritedJKDGV_Footer.Columns(kol.Name & "_JKDGV_Footer").Visible = True
                            End Try
                        End If
                    Next

                Case "TSMI_Kolumny_Pokaz_Domyslne".ToUpper 'TSMI_Kolumny_Pokaz_Domyslne
                    'ustawienie widocznosci kolumn  na defaultową
                    For Each kol As DataGridViewColumn In JKDGV_Header__parentDGV.Columns
                        ' The checkbox column has no Kolumna_Class entry holding a default, so its
                        ' visibility is left as it is.
                        If kol.Name = "Column_CheckBox" Then Continue For

                        ' The default comes from the Kolumna_Class entry whose data column matches
                        ' the parent column's DataPropertyName.
                        Dim varJKDGV_Header__Kolumna As Kolumna_Class = _
                            JKDGV_Header_Kolumna_Oddaj_KolumnaClass_ByDataColumnName(Me.JKDGV_Header__Kolumny, kol.DataPropertyName)

                        Dim VarHabeColDefaultValue = varJKDGV_Header__Kolumna.DomyslnieWidoczna

                        ' Only columns whose current visibility differs from DomyslnieWidoczna are
                        ' switched; columns that already match are not touched. The same
                        ' HeaderText-then-Name fallback is used for header and footer columns in
                        ' both directions.
                        If VarHabeColDefaultValue = True _
                            And JKDGV_Header__parentDGV.Columns(kol.Name).Visible = False Then
                            JKDGV_Header__parentDGV.Columns(kol.Name).Visible = True
                            Try
                                Columns(kol.HeaderText & "_JKDGV_Header").Visible = True
                                InheritedJKDGV_Footer.Columns(kol.HeaderText & "_JKDGV_Footer").Visible = True
                            Catch ex As Exception
                                Columns(kol.Name & "_JKDGV_Header").Visible = True
                                InheritedJKDGV_Footer.Columns(kol.Name & "_JKDGV_Footer").Visible = True
                            End Try

                        ElseIf VarHabeColDefaultValue = False _
                            And JKDGV_Header__parentDGV.Columns(kol.Name).Visible = True Then
                            JKDGV_Header__parentDGV.Columns(kol.Name).Visible = False
                            Try
                                Columns(kol.HeaderText & "_JKDGV_Header").Visible = False
                                InheritedJKDGV_Footer.Columns(kol.HeaderText & "_JKDGV_Footer").Visible = False
                            Catch ex As Exception
                                Columns(kol.Name & "_JKDGV_Header").Visible = False
                                InheritedJKDGV_Footer.Columns(kol.Name & "_JKDGV_Footer").Visible = False
                            End Try
                        End If
                    Next

                ' Any other name belongs to a dynamic item from the opening handler. Its Name is a
                ' DataColumnName, used directly as the parent column name and, with a suffix, for
                ' the header and footer columns.
                Case Else
                    'pokazanie 1 odpowiedniej kolumny :)
                    JKDGV_Header__parentDGV.Columns(sender.Name.ToUpper).Visible = True
                    Columns(sender.Name & "_JKDGV_Header").Visible = True
                    InheritedJKDGV_Footer.Columns(sender.Name & "_JKDGV_Footer").Visible = True
            End Select

            'przerysowanie celem naprawienia bledu z utrata zpoisu
            JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width + 1,
                                                    JKDGV_Header__parentDGV.Size.Height + 1)
            ' Growing by one pixel and shrinking back leaves the size unchanged, but it puts the
            ' parent grid through two resizes, which forces it to lay out and repaint.
            JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width - 1,
                                                    JKDGV_Header__parentDGV.Size.Height - 1)

        End Sub
#End Region

    End Class

End Class
