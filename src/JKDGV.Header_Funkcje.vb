' Makes a DataGridView act as the header band of a parent grid. It adds one mirror column, named
' with the suffix "_JKDGV_Header", for each parent column, plus a single row whose cell Tags hold
' each column's filter setting read from the registry. Handlers on the parent's events keep the
' two grids in step: columns are added and removed together, horizontal scrolling is copied, and
' the width follows the parent's vertical scrollbar. It also builds an SQL select list from the
' column definitions, ordered by DisplayIndex values stored in the registry.
Imports FenmeRia.JK_Hydra
Imports FenmeRia.JK_Funkcje_DGV
Imports FenmeRia.JK_Funkcje
Imports FenmeRia.JK_Rejestry
Imports FenmeRia.JK_Funkcje_Graficzne

Partial Class JKDGV
    Inherits System.Windows.Forms.UserControl

    Partial Class JKDGV_Header
        Inherits DataGridView

#Region "DEFINICJE"

        ''' <summary>
        ''' These controls are declared WithEvents, so Handles clauses in the class can attach to
        ''' their events directly.
        ''' </summary>
        Private WithEvents JKDGV_Header__Filtruj_Button As Button
        Private WithEvents JKDGV_Header__Filtruj_Button_Kasuj As Button
        Private WithEvents JKDGV_Header__Filtruj_TextBox As TextBox
        Private WithEvents JKDGV_Header__Filtruj_CheckBox_Autoszukanie As CheckBox
        Private WithEvents JKDGV_Header__Dodaj_Button As Button
        Private WithEvents JKDGV_Header__Duplikuj_Button As Button
        Private WithEvents JKDGV_Header__Edytuj_Button As Button
        Private WithEvents JKDGV_Header__Kasuj_Button As Button
        Private WithEvents JKDGV_Header__Kasuj_Zaznaczone_Button As Button



#End Region

#Region "FUNKCJE"


        ''' <summary>
        ''' Reads the stored display position from the registry and writes "999" there if it is
        ''' missing. The key is form name # grid name # column # "DisplayIndex", with the text
        ''' "JKDGV_Header" removed from the grid name, for example "F1#G1#Cena#DisplayIndex". The
        ''' string is converted to Integer on return.
        ''' </summary>
        Private Function JKDGV_Header_Kolumna_Oddaj_DisplayIndex(_parent_DGV As DataGridView, _ColumnName As String) As Integer

            Dim _Value As String = Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _parent_DGV.TopLevelControl.Name & "#" & _parent_DGV.Name.Replace("JKDGV_Header", "") & "#" & _ColumnName & "#" & "DisplayIndex", "999")
            Return _Value

        End Function
        ''' <summary>
        ''' Matches column names without regard to case. When nothing matches, it returns a new
        ''' default Kolumna_Class rather than Nothing, so callers must test its fields, as
        ''' SetColumns does with ColumnHeaderText.
        ''' </summary>
        Private Function JKDGV_Header_Kolumna_Oddaj_KolumnaClass_ByDataColumnName(_Kolumny() As Kolumna_Class, _DataColumnName As String) As Kolumna_Class
            Dim Domyslna As New Kolumna_Class
            For Each k As Kolumna_Class In _Kolumny
                If k.DataColumnName.ToUpper = _DataColumnName.ToUpper Then
                    Return k
                End If
            Next
            Return Domyslna
        End Function
        ''' <summary>
        ''' Returns a comma-separated select list and rebuilds
        ''' JKDGV_Header__Lista_Kolumn_Do_Pokazania with the upper-cased column names in the same
        ''' order. When JKDGV_Header__Kolumny is Nothing, it returns an empty string and the list
        ''' stays empty.
        ''' </summary>
        Private Function JKDGV_Header_Kolumny_Do_Pokazania(_bez_Column_ID_AutoIncrement As Boolean, _Bez_Column_CheckBox As Boolean) As String
            Dim SQL As String = ""
            Dim DisplayIndex As Integer

            JKDGV_Header__Lista_Kolumn_Do_Pokazania = New List(Of String)

            If IsNothing(JKDGV_Header__Kolumny) = False Then
                Dim Lista_Partial As New ArrayList
                For Each k As Kolumna_Class In JKDGV_Header__Kolumny
                    ' When a flag is set, the auto-increment ID column or the checkbox column is
                    ' skipped. The GoTo jumps to the label just before Next, so the loop moves on
                    ' to the next column.
                    If (_bez_Column_ID_AutoIncrement = True And k.DataColumnName = "Column_ID_AutoIncrement") Or (_Bez_Column_CheckBox And k.DataColumnName = "Column_CheckBox") Then
                        GoTo Diialej_Pomija
                    End If

                    DisplayIndex = JKDGV_Header_Kolumna_Oddaj_DisplayIndex(Me, k.DataColumnName)
                    ' A column with no alias, or whose SQL expression equals its name, is emitted
                    ' as a bare parenthesised expression. Any other column gets "as [name]". Each
                    ' entry is stored as "index~expression~name" so it can be sorted and split
                    ' apart later.
                    If IsNothing(k.DataColumnName) = True OrElse (k.DataColumnName.Trim = "" Or k.DataColumnSQL = k.DataColumnName) Then
                        Lista_Partial.Add(Format(DisplayIndex, "000") & "~" & "(" & k.DataColumnSQL & ")~" & k.DataColumnName)
                    Else
                        Lista_Partial.Add(Format(DisplayIndex, "000") & "~" & "(" & k.DataColumnSQL & ") as [" & k.DataColumnName & "] ~" & k.DataColumnName)
                    End If
Diialej_Pomija:
                Next
                ' Padding the index to three digits makes string order match numeric order for
                ' indices up to 999, the default value. For example, "002~..." sorts before
                ' "010~...".
                Lista_Partial.Sort()
                ' The loop runs backwards, so the highest DisplayIndex is emitted first. With
                ' indices 2 and 10, the column at 10 comes first in both the SQL and the name
                ' list.
                For index_listy As Integer = Lista_Partial.Count - 1 To 0 Step -1

                    If SQL.Trim <> "" Then
                        SQL = SQL & " , "
                    End If
                    SQL = SQL & Lista_Partial(index_listy).ToString.Split("~")(1)
                    JKDGV_Header__Lista_Kolumn_Do_Pokazania.Add(Lista_Partial(index_listy).ToString.Split("~")(2).ToUpper)
                Next
            End If

            Return SQL
        End Function

        ''' <summary>
        ''' Copies the parent's appearance, then builds the mirror columns for the columns the
        ''' parent already has. Filter buttons are added only when the checkbox column is shown.
        ''' Finally, it sizes the header and sets the parent's header height to match.
        ''' </summary>
        Private Sub JKDGV_Header_SetBaseProperties()

            Me.BackgroundColor = JKDGV_Header__parentDGV.BackgroundColor
            Me.BorderStyle = JKDGV_Header__parentDGV.BorderStyle
            Me.ColumnHeadersBorderStyle = JKDGV_Header__parentDGV.ColumnHeadersBorderStyle
            Me.ColumnHeadersDefaultCellStyle = JKDGV_Header__parentDGV.ColumnHeadersDefaultCellStyle
            Me.DefaultCellStyle = JKDGV_Header__parentDGV.DefaultCellStyle
            ' Fixed resizing is set on the parent because its header height is driven from here at
            ' the end of this method.
            JKDGV_Header__parentDGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            Me.EnableHeadersVisualStyles = JKDGV_Header__parentDGV.EnableHeadersVisualStyles

            Me.GridColor = JKDGV_Header__parentDGV.GridColor

            Me.RowHeadersDefaultCellStyle = JKDGV_Header__parentDGV.RowHeadersDefaultCellStyle
            MyBase.RowHeadersVisible = JKDGV_Header__parentDGV.RowHeadersVisible

            Me.ScrollBars = Windows.Forms.ScrollBars.None
            Me.AllowUserToAddRows = False
            Me.AllowUserToDeleteRows = False
            MyBase.AllowUserToOrderColumns = True
            MyBase.AllowUserToResizeColumns = JKDGV_Header__parentDGV.AllowUserToResizeColumns

            MyBase.AllowUserToResizeRows = False

            Me.Width = JKDGV_Header__parentDGV.Width


            Me.ReadOnly = False
            Me.Dock = DockStyle.Top


            'POSTAWIENIE KOLUMN NA TABLICY NAGŁÓWKÓW
            Dim JKDGV_Header_Cell_nazwa_Panel_DGV As String = JKDGV_Header__parentDGV.Name
            If JKDGV_Header__parentDGV.ColumnCount > 0 Then
                For Each c As DataGridViewColumn In JKDGV_Header__parentDGV.Columns
                    JKDGV_Header_SetColumns(c.Name)
                Next
            End If


            If Me.JKDGV_Header__Pokaz_Column_CheckBox = True Then
                '----------------------------------- Dodanie Buttona  Filtruj ------------------------------------------------
                JKDGV_Header_DGV_Filtruj.Name = "DGV_Filtruj"
                JKDGV_Header_DGV_Filtruj.Visible = True
                JKDGV_Header_DGV_Filtruj.FlatStyle = FlatStyle.Flat
                JKDGV_Header_DGV_Filtruj.FlatAppearance.BorderSize = 0
                JKDGV_Header_DGV_Filtruj.TabStop = False
                JKDGV_Header_DGV_Filtruj.BringToFront()
                AddHandler JKDGV_Header_DGV_Filtruj.Click, AddressOf JKDGV_Header_DGV_Filtruj_Click
                AddHandler JKDGV_Header_DGV_Filtruj.Paint, AddressOf JKDGV_Header_DGV_Filtruj_Paint
                Me.Controls.Add(JKDGV_Header_DGV_Filtruj)
                JKDGV_Header_DGV_WyczyscAllFiltr.Name = "DGV_WyczyscAllFiltr"
                JKDGV_Header_DGV_WyczyscAllFiltr.Visible = True
                JKDGV_Header_DGV_WyczyscAllFiltr.FlatStyle = FlatStyle.Flat
                JKDGV_Header_DGV_WyczyscAllFiltr.FlatAppearance.BorderSize = 0
                JKDGV_Header_DGV_WyczyscAllFiltr.TabStop = False
                JKDGV_Header_DGV_WyczyscAllFiltr.BringToFront()
                AddHandler JKDGV_Header_DGV_WyczyscAllFiltr.Click, AddressOf JKDGV_Header_DGV_WyczyscAllFiltr_Click
                AddHandler JKDGV_Header_DGV_WyczyscAllFiltr.Paint, AddressOf JKDGV_Header_DGV_WyczyscAllFiltr_Paint
                Me.Controls.Add(JKDGV_Header_DGV_WyczyscAllFiltr)
            End If

            JK_Dodaj_Handler_MouseEnter_Leave(Me)

            If JKDGV_Header__parentDGV.ColumnHeadersVisible = True Then
                ' The header height is rounded down to a whole number of rows, and one more row is
                ' added for the filter row. With row height 22 and header height 50: 50\22 = 2, so
                ' the headers get 44 and the control gets 66.
                Me.Height = RowTemplate.Height + (ColumnHeadersHeight \ RowTemplate.Height) * RowTemplate.Height
                Me.ColumnHeadersHeight = (ColumnHeadersHeight \ RowTemplate.Height) * RowTemplate.Height
            Else
                Me.Height = RowTemplate.Height
            End If
            ' The parent's header band is given the same height as this control.
            JKDGV_Header__parentDGV.ColumnHeadersHeight = Me.Height

            Me.Show()

        End Sub


        Private Sub JKDGV_Header_DGV_Filtruj_Paint(sender As Button, e As System.Windows.Forms.PaintEventArgs)

        End Sub

        Private Sub JKDGV_Header_DGV_WyczyscAllFiltr_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles JKDGV_Header_DGV_WyczyscAllFiltr.Paint

        End Sub

        ''' <summary>
        ''' Builds the mirror column for one parent column if it does not already exist, so repeated
        ''' calls for the same name only toggle the two flags. The flags are set at the start and
        ''' restored at the end, around the work.
        ''' </summary>
        Private Sub JKDGV_Header_SetColumns(_ColumnName As String)
            If JKDGV_Header__parentDGV.Columns.Count > 0 Then
                JKDGV_Header__killAddColumns = False
                _Blokada_Zapisu_DGV_Columns_Width = True


                Dim Column As DataGridViewColumn

                Column = JKDGV_Header__parentDGV.Columns(_ColumnName)

                If Columns.Contains(Column.Name & "_JKDGV_Header") = False Then
                    Dim cWidth As New DataGridViewTextBoxColumn
                    Dim Wartosc As Object
                    Dim k As Kolumna_Class


                    cWidth.Name = Column.Name & "_JKDGV_Header"
                    cWidth.DataPropertyName = ""
                    ' The checkbox column is fixed at 24 pixels, cannot be resized, sits at
                    ' display position 0 and is frozen. Every other column copies its size,
                    ' position, freezing and visibility from the parent column.
                    If cWidth.Name = "Column_CheckBox_JKDGV_Header" Then
                        cWidth.Resizable = DataGridViewTriState.False
                        cWidth.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter

                        cWidth.Width = 24
                        cWidth.HeaderText = " " & vbCrLf & " "
                        cWidth.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        cWidth.DisplayIndex = 0
                        cWidth.Frozen = True
                    Else
                        cWidth.Resizable = Column.Resizable

                        cWidth.DefaultCellStyle.BackColor = Color.LightGray
                        cWidth.DefaultCellStyle.SelectionBackColor = Color.SandyBrown
                        cWidth.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        cWidth.Width = Column.Width
                        k = JKDGV_Header_Kolumna_Oddaj_KolumnaClass_ByDataColumnName(JKDGV_Header__Kolumny, Column.Name)
                        ' Header text comes from the matching Kolumna_Class when it has one,
                        ' otherwise from the parent column.
                        If IsNothing(k.ColumnHeaderText) = False Then
                            cWidth.HeaderText = k.ColumnHeaderText
                        Else
                            cWidth.HeaderText = Column.HeaderText
                        End If

                        cWidth.AutoSizeMode = Column.AutoSizeMode
                        cWidth.DisplayIndex = Column.DisplayIndex
                        cWidth.Frozen = Column.Frozen
                    End If


                    cWidth.DefaultCellStyle.ApplyStyle(cWidth.DefaultCellStyle)
                    cWidth.Visible = Column.Visible
                    Columns.Add(cWidth)
                    ' FillWeight is assigned after the column is added.
                    cWidth.FillWeight = Column.FillWeight
                    ' The single filter row is created when the first mirror column arrives. Later
                    ' columns reuse it.
                    If RowCount = 0 Then
                        Rows.Add()
                    End If
                    ' The filter key uses "." separators: form.grid.WierszFiltrowanie.column. A
                    ' stored value becomes a String array split on commas. Otherwise the Tag is an
                    ' Object array holding Rodzaj_Filtrowania.Zawiera and False, so code reading
                    ' the Tag can meet either array type.
                    Wartosc = Rejestr_OdczytajPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".WierszFiltrowanie." & cWidth.Name.Replace("_JKDGV_Header", ""), False)
                    If IsNothing(Wartosc) = False AndAlso Wartosc.ToString.Trim <> "" Then
                        Rows(0).Cells(cWidth.Index).Tag = Wartosc.ToString.Split(",")
                    Else
                        Rows(0).Cells(cWidth.Index).Tag = New Object() {Rodzaj_Filtrowania.Zawiera, False}
                    End If

                End If
                _Blokada_Zapisu_DGV_Columns_Width = False
                JKDGV_Header__killAddColumns = True
            End If
        End Sub
        ''' <summary>
        ''' Applies the width saved under form#grid#column#ColumnWidth, or falls back to cWidth when
        ''' nothing is saved. Width is assigned only when it differs.
        ''' _Kolumna_Blokada_Podczas_Odczytu_Width stays True for the duration, and the catch block
        ''' clears it again before showing the error.
        ''' </summary>
        Private Sub JKDGV_Header_Kolumna_Width_Ustaw(_Column_Name As String, cWidth As Integer)
            Try
                Dim Value As String

                Me._Kolumna_Blokada_Podczas_Odczytu_Width = True
                Value = Rejestr_OdczytajPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name & "#" & JKDGV_Header__parentDGV.Name & "#" & _Column_Name & "#" & "ColumnWidth", False)
                If IsNothing(Value) = False AndAlso Value.Trim <> "" Then
                    If Columns(_Column_Name & "_JKDGV_Header").Width <> CDbl(Value) Then
                        Columns(_Column_Name & "_JKDGV_Header").Width = CInt(Value)
                    End If
                Else
                    If Columns(_Column_Name & "_JKDGV_Header").Width <> cWidth Then
                        Columns(_Column_Name & "_JKDGV_Header").Width = cWidth
                    End If
                End If
                Me._Kolumna_Blokada_Podczas_Odczytu_Width = False
            Catch ex As Exception
                Me._Kolumna_Blokada_Podczas_Odczytu_Width = False
                MsgBox("Błąd!" & vbCrLf & ex.Message)
            End Try
        End Sub
        Private Sub JKDGV_Header_Kolumna_Visible_Ustaw(_Column_Name As String, _DomyslnieWidoczna As Boolean)
            MsgBox("JKDGV_Header_Kolumna_Visible_Ustaw")

        End Sub


        ''' <summary>
        ''' Editing, removing or adding parent rows can show or hide the parent's vertical
        ''' scrollbar, so each of these handlers recomputes this control's width.
        ''' </summary>
        Private Sub JKDGV_Header_ParentValChanged(sender As Object, e As DataGridViewCellEventArgs) Handles JKDGV_Header__parentDGV.CellEndEdit
            JKDGV_Header_CheckParentVScrollBar()
        End Sub
        Private Sub JKDGV_Header_ParentValChanged(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles JKDGV_Header__parentDGV.RowsRemoved
            JKDGV_Header_CheckParentVScrollBar()
        End Sub
        Private Sub JKDGV_Header_OnParentRowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles JKDGV_Header__parentDGV.RowsAdded
            JKDGV_Header_CheckParentVScrollBar()
        End Sub

        ''' <summary>
        ''' A right click on a parent cell shows the cell context menu at the cursor, if one is
        ''' assigned. The menu's Tag carries {button, row index, column index} for its item
        ''' handlers. A row index of -1, the header row, takes the message branch instead.
        ''' </summary>
        Private Sub JKDGV_Header_DGV_parentDGV_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles JKDGV_Header__parentDGV.CellMouseClick
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If e.RowIndex = -1 Then
                    MsgBox("coś poszło nie tak...")
                Else
                    If Not IsNothing(Header_ContextMenuStrip_Cells) Then
                        '///pokazywanie ContextMenu
                        Header_ContextMenuStrip_Cells.Tag = {e.Button, e.RowIndex, e.ColumnIndex}
                        Header_ContextMenuStrip_Cells.Show(Windows.Forms.Cursor.Position)
                    End If

                End If

            End If
        End Sub

        ''' <summary>
        ''' After mirroring the new column, if the parent's columns no longer fit, the parent is
        ''' grown and then shrunk by one pixel. Setting Size twice makes it go through a resize pass
        ''' with its new content.
        ''' </summary>
        Private Sub JKDGV_Header_ResetColumns(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles JKDGV_Header__parentDGV.ColumnAdded
            JKDGV_Header_SetColumns(e.Column.Name)
            If JKDGV_Header_ColumnsOverflow() = True Then
                JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width + 1, JKDGV_Header__parentDGV.Size.Height + 1)
                JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width - 1, JKDGV_Header__parentDGV.Size.Height - 1)
            End If
        End Sub
        ''' <summary>
        ''' The kill flag is False only while the mirror column named parent name + "_JKDGV_Header"
        ''' is being removed.
        ''' </summary>
        Private Sub JKDGV_Header_RemoveColumns(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles JKDGV_Header__parentDGV.ColumnRemoved
            JKDGV_Header__killRemoveColumns = False
            If Columns.Contains(e.Column.Name & "_JKDGV_Header") Then
                Columns.Remove(e.Column.Name & "_JKDGV_Header")
            End If
            JKDGV_Header__killRemoveColumns = True


        End Sub
        ''' <summary>
        ''' Copying the parent's horizontal offset keeps the header columns aligned above the
        ''' parent's columns while it scrolls.
        ''' </summary>
        Private Sub JKDGV_Header_ScrollMe(ByVal sender As Object, ByVal e As System.EventArgs) Handles JKDGV_Header__parentDGV.Scroll
            Me.HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
        End Sub
        Private Sub JKDGV_Header_ChangeName(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles JKDGV_Header__parentDGV.ColumnNameChanged
        End Sub

        ''' <summary>
        ''' When the parent's vertical scrollbar is visible, this control becomes wider than the
        ''' parent by the scrollbar's width. Otherwise both have the same width.
        ''' </summary>
        Private Sub JKDGV_Header_CheckParentVScrollBar()
            Dim ScrollBar As VScrollBar
            ScrollBar = JKDGV_Header__parentDGV.Controls.OfType(Of VScrollBar)().SingleOrDefault
            If ScrollBar.Visible = True Then
                Me.Width = JKDGV_Header__parentDGV.Width + ScrollBar.Width
            Else
                Me.Width = JKDGV_Header__parentDGV.Width
            End If

        End Sub
        ''' <summary>
        ''' The offset is copied only while the parent's horizontal scrollbar is visible.
        ''' </summary>
        Private Sub JKDGV_Header_CheckParentHScrollBar()
            Dim ScrollBar As HScrollBar
            ScrollBar = JKDGV_Header__parentDGV.Controls.OfType(Of HScrollBar)().SingleOrDefault
            If ScrollBar.Visible = True Then
                Me.HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
            End If

        End Sub
        ''' <summary>
        ''' Adds a plain column for each parent column, using the parent's name and header text
        ''' without the "_JKDGV_Header" suffix.
        ''' </summary>
        Private Sub JKDGV_Header_SyncBaseColumns()

            MsgBox("SyncBaseColumns")
            Dim column As DataGridViewColumn
            For Each column In JKDGV_Header__parentDGV.Columns
                Me.Columns.Add(column.Name, column.HeaderText)
            Next
        End Sub
        ''' <summary>
        ''' Adds up the widths of every parent column, plus the row-header width when row headers
        ''' are shown, and compares the total with the parent's client width. For example, 100 + 150
        ''' + 40 = 290 against 280 gives True. When the total does not exceed the client width, the
        ''' function falls through and returns the default False.
        ''' </summary>
        Private Function JKDGV_Header_ColumnsOverflow() As Boolean
            Dim W As Integer = 0
            For Each Column As DataGridViewColumn In JKDGV_Header__parentDGV.Columns
                W = W + Column.Width
            Next
            If JKDGV_Header__parentDGV.RowHeadersVisible = True Then
                W = W + JKDGV_Header__parentDGV.RowHeadersWidth
            End If

            If W > JKDGV_Header__parentDGV.ClientSize.Width Then
                Return True
            End If
        End Function



#End Region

    End Class
End Class
