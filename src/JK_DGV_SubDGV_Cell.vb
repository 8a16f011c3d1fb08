''' <summary>
''' A grid cell that shows its text and lays a read-only child grid over it. The child grid is
''' filled by a SQL query built from the DataSource_ settings and a value taken from the same row of
''' the parent grid. The child grid is created with the cell and configured in the constructor. On
''' the first paint of each row and column it is named, loaded through Ustaw__DataGridView, sized to
''' the cell and added to the parent grid's controls, and later paints find it by name and leave it
''' alone. A click starts editing with JK_DGV_SubDGV_EditingControl, and the cell's value is an
''' Integer that starts at 0 for new rows.
''' </summary>
Friend Class JK_DGV_SubDGV_Cell
    Inherits DataGridViewTextBoxCell

    Protected __DataSource_AutoGenerateColumns As Boolean = True
    Public Property DataSource_AutoGenerateColumns() As Boolean
        Get
            Return __DataSource_AutoGenerateColumns
        End Get
        Set(ByVal value As Boolean)
            __DataSource_AutoGenerateColumns = value
        End Set
    End Property

    Protected __DataSource_CzyKonfiguracja As Boolean = False
    Public Property DataSource_CzyKonfiguracja() As Boolean
        Get
            Return __DataSource_CzyKonfiguracja
        End Get
        Set(ByVal value As Boolean)
            __DataSource_CzyKonfiguracja = value
        End Set
    End Property

    Protected __DataSource_OrderBy As String = ""
    Public Property DataSource_OrderBy() As String
        Get
            Return __DataSource_OrderBy
        End Get
        Set(ByVal value As String)
            __DataSource_OrderBy = value
        End Set
    End Property

    Protected __DataSource_Select As String = ""
    Public Property DataSource_Select() As String
        Get
            Return __DataSource_Select
        End Get
        Set(ByVal value As String)
            __DataSource_Select = value
        End Set
    End Property

    Protected __DataSource_Where As String = ""
    Public Property DataSource_Where() As String
        Get
            Return __DataSource_Where
        End Get
        Set(ByVal value As String)
            __DataSource_Where = value
        End Set
    End Property


    Protected __DataSource_Where_KolumnaParametruSQL As String = ""
    Public Property DataSource_Where_KolumnaParametruSQL() As String
        Get
            Return __DataSource_Where_KolumnaParametruSQL
        End Get
        Set(ByVal value As String)
            __DataSource_Where_KolumnaParametruSQL = value
        End Set
    End Property

    Protected __DataSource_Where_KolumnaParametruDGV As String = ""
    Public Property DataSource_Where_KolumnaParametruDGV() As String
        Get
            Return __DataSource_Where_KolumnaParametruDGV
        End Get
        Set(ByVal value As String)
            __DataSource_Where_KolumnaParametruDGV = value
        End Set
    End Property


    Protected __DataSource_From As String = ""
    Public Property DataSource_From() As String
        Get
            Return __DataSource_From
        End Get
        Set(ByVal value As String)
            __DataSource_From = value
        End Set
    End Property


    ''' <summary>
    ''' Each cell instance owns one child grid from this initializer. The property can replace it,
    ''' and Paint adds whichever grid is held here to the parent grid.
    ''' </summary>
    Dim __DataGridView As New DataGridView
    Public Property local_DataGridView() As DataGridView
        Get
            Return __DataGridView
        End Get
        Set(ByVal value As DataGridView)
            __DataGridView = value
        End Set
    End Property


    ''' <summary>
    ''' Reloads the child grid for the given row by rebuilding and running the query in
    ''' Ustaw__DataGridView.
    ''' </summary>
    Public Sub OdswiezDane(ByVal rowIndex As Integer, ByVal colIndex As Integer)
        Call Ustaw__DataGridView(rowIndex)
    End Sub

    Private Sub Ustaw__DataGridView(ByVal rowIndex As Integer)
        ' The filter text starts empty and stays empty when neither the parameter pair nor
        ' DataSource_Where is set. In that case Tabela_Select receives an empty filter.
        Dim myWhere As String = ""
        ' Example: SQL column IdFaktury and the parent row's value O'Brien in the grid column
        ' named by KolumnaParametruDGV give ( cast ( IdFaktury as nvarchar(max) ) = 'O''Brien' ).
        ' Only the value has its quotes doubled. The column name is inserted as given.
        If __DataSource_Where_KolumnaParametruSQL.Trim <> "" And __DataSource_Where_KolumnaParametruDGV.Trim <> "" Then
            myWhere = " ( cast ( " & __DataSource_Where_KolumnaParametruSQL & " as nvarchar(max) ) = '" & (Me.DataGridView.Rows(rowIndex).Cells(__DataSource_Where_KolumnaParametruDGV).Value & "").ToString.Replace("'", "''") & "' ) "
        End If

        ' DataSource_Where is wrapped in parentheses and joined with "and" after the parameter
        ' clause. With a parameter clause P and the filter Aktywny = 1, the text becomes P and (
        ' Aktywny = 1 ); without P it is just ( Aktywny = 1 ).
        If __DataSource_Where.Trim <> "" Then
            If myWhere.Trim <> "" Then
                myWhere = myWhere & " and ( " & __DataSource_Where & " ) "
            Else
                myWhere = myWhere & " ( " & __DataSource_Where & " ) "
            End If
        End If

        ' No query runs unless both the column list and the FROM text are non-blank. Otherwise the
        ' child grid keeps whatever it showed before.
        If __DataSource_Select.Trim <> "" And __DataSource_From.Trim <> "" Then
            Dim myDataTable As DataTable = Tabela_Select(__DataSource_Select, __DataSource_From, myWhere, __DataSource_OrderBy, __DataSource_CzyKonfiguracja, 0)

            ' Column generation is switched on at every load, whatever
            ' DataSource_AutoGenerateColumns holds. As a result, the child grid's columns follow
            ' the columns of the returned table.
            __DataGridView.AutoGenerateColumns = True
            __DataGridView.DataSource = myDataTable

            __DataGridView.Refresh()

            oo()

        End If
    End Sub


    Public Sub New()
        MyBase.New()

        ' The child grid starts hidden and read-only, with no row headers and no adding or
        ' deleting of rows. EditProgrammatically means only code can open its cells for editing,
        ' so users can browse and resize but not change the data.
        __DataGridView.Visible = False

        __DataGridView.BorderStyle = BorderStyle.None
        __DataGridView.ColumnHeadersVisible = True
        __DataGridView.RowHeadersVisible = False
        __DataGridView.AllowUserToResizeColumns = True
        __DataGridView.AllowUserToResizeRows = True
        __DataGridView.AllowUserToAddRows = False
        __DataGridView.AllowUserToDeleteRows = False
        __DataGridView.EditMode = DataGridViewEditMode.EditProgrammatically
        __DataGridView.ReadOnly = True

    End Sub

    Protected Overrides Sub Paint(graphics As System.Drawing.Graphics, clipBounds As System.Drawing.Rectangle, cellBounds As System.Drawing.Rectangle, rowIndex As Integer, elementState As System.Windows.Forms.DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As System.Windows.Forms.DataGridViewCellStyle, advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, paintParts As System.Windows.Forms.DataGridViewPaintParts)

        ' The base paints everything except the text. The text is drawn below in the style's fore
        ' colour and the parent grid's font, shifted 16 pixels right and centred vertically.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts And Not DataGridViewPaintParts.ContentForeground)

        Dim panRect As Rectangle = cellBounds
        panRect.X = panRect.X + 16
        panRect.Width = panRect.Width - 16

        Using sf As New StringFormat()
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = StringAlignment.Near

            Using br As New SolidBrush(cellStyle.ForeColor)
                graphics.DrawString(CStr(formattedValue), Me.DataGridView.Font, br, panRect, sf)
            End Using
        End Using

        If Not IsNothing(Me.DataGridView) Then

            ' The control name SubDGV_<row>_<column> serves as a marker. The first paint of the
            ' cell at row 2, column 5 creates SubDGV_2_5, and later paints of that position find
            ' the key and skip loading and adding.
            If Me.DataGridView.Controls.ContainsKey("SubDGV_" & rowIndex & "_" & Me.ColumnIndex) = False Then
                __DataGridView.Name = "SubDGV_" & rowIndex & "_" & Me.ColumnIndex
                JK_Funkcje_DGV_Set_Default_Colors(__DataGridView)
                __DataGridView.AutoGenerateColumns = __DataSource_AutoGenerateColumns

                Call OdswiezDane(rowIndex, Me.ColumnIndex)

                ' Placed in the cell as CellPainting places it on later paints: one pixel less than
                ' the cell on each axis.
                __DataGridView.Bounds = New Rectangle(cellBounds.X, cellBounds.Y, cellBounds.Width - 1, cellBounds.Height - 1)
                Me.DataGridView.Controls.Add(__DataGridView)
                __DataGridView.Visible = True

            End If
        End If

    End Sub

    Protected Overrides Sub OnClick(e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' The clicked cell is made current before BeginEdit, so the edit opens on this cell.
        ' Passing False keeps the editing control from selecting all its content.
        Me.DataGridView.CurrentCell = Me.DataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        Me.DataGridView.BeginEdit(False)
    End Sub
    Public Overrides Function Clone() As Object

        Try

            ' Only the query settings are copied. local_DataGridView is not copied, so the clone
            ' keeps the child grid from its own initializer.
            Dim dataGridViewCell As JK_DGV_SubDGV_Cell = CType(MyBase.Clone(), JK_DGV_SubDGV_Cell)
            dataGridViewCell.DataSource_AutoGenerateColumns = Me.DataSource_AutoGenerateColumns
            dataGridViewCell.DataSource_CzyKonfiguracja = Me.DataSource_CzyKonfiguracja
            dataGridViewCell.DataSource_OrderBy = Me.DataSource_OrderBy
            dataGridViewCell.DataSource_Select = Me.DataSource_Select
            dataGridViewCell.DataSource_Where = Me.DataSource_Where
            dataGridViewCell.DataSource_From = Me.DataSource_From
            dataGridViewCell.DataSource_Where_KolumnaParametruSQL = Me.DataSource_Where_KolumnaParametruSQL
            dataGridViewCell.DataSource_Where_KolumnaParametruDGV = Me.DataSource_Where_KolumnaParametruDGV
            Return dataGridViewCell

        Catch ex As Exception
            oo()
        End Try

        Return Nothing

    End Function

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        oo()

        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The cast holds because EditType names JK_DGV_SubDGV_EditingControl, so the grid's
        ' editing control is of that type.
        Dim ctl As JK_DGV_SubDGV_EditingControl = CType(Me.DataGridView.EditingControl, JK_DGV_SubDGV_EditingControl)
        ctl.EditMode = -1

        If IsNothing(initialFormattedValue) Then
            initialFormattedValue = "0"
        End If


    End Sub

    Public Overrides ReadOnly Property EditType() As Type

        Get

            oo()

            Return GetType(JK_DGV_SubDGV_EditingControl)

        End Get

    End Property

    Public Overrides ReadOnly Property ValueType() As Type

        Get

            ' The value is an Integer and new rows start at 0, while Paint still draws the
            ' formatted value as text through CStr.
            Return GetType(Integer)

        End Get

    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object

        Get

            Return 0

        End Get

    End Property

End Class
