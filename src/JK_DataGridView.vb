' Supplies custom DataGridView parts: a column whose cells draw a 16-pixel checkbox image beside a
' label, an editing control built on JK_CheckBox for those cells, and a numeric text cell, plus
' enums and a structure describing JKDGV columns and data sources. The column keeps its settings
' in fields and pushes each one into its CellTemplate. The grid copies that template into every
' row cell through Clone. When painted, a cell reads its label from the same row of the grid's
' DataSource, which the code casts to DataTable and indexes through its DefaultView. A click
' starts editing: InitializeEditingControl copies the cell's settings and value into the editing
' control, and that control's ValueChanged handler marks the grid's current cell dirty.
Imports ADODB

Partial Public Class JKDGV
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView

#Region "DataBound Events"
        ''' <summary>
        ''' The three delegate types take no parameters and return nothing, so any handler bound to
        ''' them gets no event data.
        ''' </summary>
        Public Delegate Sub SumujEventHandler()
        Public Delegate Sub ZaznaczWierszeEventHandler()
        Public Delegate Sub ZaznaczWierszeZapamietajEventHandler()
#End Region

    End Class

    ''' <summary>
    ''' The members have explicit numbers: 0 and 1 for the table kinds, then steps of ten for the
    ''' structure kinds. Anything that stores or compares these numbers depends on them staying
    ''' fixed.
    ''' </summary>
    Public Enum DataSource_Type_Enum
        SQLDataTable = 0
        LocalDataTable = 1
        JK_Struktury_Podmioty = 10
        JK_Struktury_Dokumenty_HA = 20
        JK_Struktury_Dokumenty_VAT = 30
        JK_Struktury_Dokumenty_PK = 40
    End Enum

    ''' <summary>
    ''' This is a Structure despite its name, so assigning or passing a Kolumna_Class copies all ten
    ''' fields, and changing a copy leaves the original as it was.
    ''' </summary>
    Public Structure Kolumna_Class
        Public DataColumnName As String
        Public DataColumnSQL As String
        Public ColumnHeaderText As String
        Public WrapMode As Boolean
        Public CellAlignment As DataGridViewContentAlignment
        Public Format As String
        Public Typ As JKDGV.Typ_Kolumny
        Public DomyslnieWidoczna As Boolean
        Public KolumnaUzytkownika As Boolean
        Public TylkoDoOdczytu As Boolean
    End Structure

    ''' <summary>
    ''' This is the kind of column held in Kolumna_Class.Typ.
    ''' </summary>
    Public Enum Typ_Kolumny
        Text = 0
        CheckBox = 1
        Image = 2
    End Enum

End Class

Namespace JK_DGV_Column_CheckBox_Text_Namespace
    ''' <summary>
    ''' All four settings are kept twice: in this column's own fields and in its CellTemplate. Each
    ''' setter writes both.
    ''' </summary>
    Public Class JK_DGV_Column_CheckBox_Text
        Inherits DataGridViewColumn
        ''' <summary>
        ''' Visual Basic runs field initializers after MyBase.New, so by the time these lines run
        ''' the fields hold "", MiddleLeft, Left and "". Those defaults are copied into the new
        ''' template. At this point the template has no DataGridView, so the cell skips its column
        ''' lookup.
        ''' </summary>
        Public Sub New()
            MyBase.New(New JK_DGV_Column_CheckBox_Text_Cell())
            CType(Me.CellTemplate, JK_DGV_Column_CheckBox_Text_Cell).Label_Text_DataPropertyName = Label_Text_DataPropertyName
            CType(Me.CellTemplate, JK_DGV_Column_CheckBox_Text_Cell).Label_Text_Align = Label_Text_Align
            CType(Me.CellTemplate, JK_DGV_Column_CheckBox_Text_Cell).CheckBox_Align = CheckBox_Align
            CType(Me.CellTemplate, JK_DGV_Column_CheckBox_Text_Cell).Label_Text = Text

        End Sub
        Dim __Text As String = ""
        ''' <summary>
        ''' Changing Text updates the template only. Cells the grid has already cloned from the
        ''' template keep the label they had.
        ''' </summary>
        Public Property Text As String
            Get
                Return __Text
            End Get
            Set(value As String)
                Form_Status_Dodaj_Opis_Debug("Class JK_DGV_Column_CheckBox_Text => Text (SET): " & value)

                __Text = value
                Dim c As JK_DGV_Column_CheckBox_Text_Cell = CType((Me.CellTemplate), JK_DGV_Column_CheckBox_Text_Cell)
                c.Label_Text = value
            End Set
        End Property

        Dim __Label_Text_DataPropertyName As String = ""
        Public Property Label_Text_DataPropertyName As String
            Get
                Return __Label_Text_DataPropertyName
            End Get
            Set(value As String)
                __Label_Text_DataPropertyName = value
                Dim cell As JK_DGV_Column_CheckBox_Text_Cell = CType((Me.CellTemplate), JK_DGV_Column_CheckBox_Text_Cell)
                cell.Label_Text_DataPropertyName = value
            End Set
        End Property

        Dim __Label_Text_Align As ContentAlignment = ContentAlignment.MiddleLeft
        Public Property Label_Text_Align As ContentAlignment
            Get
                Return __Label_Text_Align
            End Get
            Set(value As ContentAlignment)
                __Label_Text_Align = value
                Dim c As JK_DGV_Column_CheckBox_Text_Cell = CType((Me.CellTemplate), JK_DGV_Column_CheckBox_Text_Cell)
                c.Label_Text_Align = value
            End Set
        End Property

        Dim __CheckBox_Align As JK_CheckBox.CheckBox_Align_Enum = JK_CheckBox.CheckBox_Align_Enum.Left
        Public Property CheckBox_Align As JK_CheckBox.CheckBox_Align_Enum
            Get
                Return __CheckBox_Align
            End Get
            Set(value As JK_CheckBox.CheckBox_Align_Enum)
                __CheckBox_Align = value
                Dim c As JK_DGV_Column_CheckBox_Text_Cell = CType((Me.CellTemplate), JK_DGV_Column_CheckBox_Text_Cell)
                c.CheckBox_Align = value
            End Set
        End Property


        ''' <summary>
        ''' Nothing is accepted as a template. Any cell that is not a
        ''' JK_DGV_Column_CheckBox_Text_Cell, or a type derived from it, throws
        ''' InvalidCastException. This is what lets the property setters above cast CellTemplate
        ''' with CType.
        ''' </summary>
        Public Overrides Property CellTemplate As System.Windows.Forms.DataGridViewCell

            Set(ByVal value As DataGridViewCell)
                If (Not (value) Is Nothing) _
                        AndAlso (Not GetType(JK_DGV_Column_CheckBox_Text_Cell).IsAssignableFrom(value.GetType())) Then
                    Throw New InvalidCastException("Must be an Boolean")
                End If
                MyBase.CellTemplate = value
            End Set
            Get
                Return MyBase.CellTemplate
            End Get
        End Property


    End Class

    ''' <summary>
    ''' This is a checkbox cell whose value is drawn as one of two images. Its label comes from
    ''' another column of the bound DataTable, with Label_Text used as the fallback.
    ''' </summary>
    Friend Class JK_DGV_Column_CheckBox_Text_Cell
        Inherits DataGridViewCheckBoxCell


        Dim _Label_Text As String = ""
        Public Property Label_Text As String
            Get
                Return Me._Label_Text
            End Get
            Set(value As String)
                Me._Label_Text = value
            End Set
        End Property


        Dim _Label_Text_DataPropertyName As String = ""

        ''' <summary>
        ''' Only the Label_Text_DataPropertyName setter assigns this field. Paint and
        ''' InitializeEditingControl look up the column ordinal again themselves.
        ''' </summary>
        Dim pDataTableColumn_Index As Integer
        Public Property Label_Text_DataPropertyName As String
            Get
                Return Me._Label_Text_DataPropertyName
            End Get
            Set(ByVal value As String)
                Me._Label_Text_DataPropertyName = value
                ' The lookup runs only once the cell belongs to a grid. The DataTable's Columns
                ' indexer returns Nothing for an unknown name, so a name missing from the bound
                ' table makes .Ordinal throw.
                If Not IsNothing(DataGridView) Then
                    pDataTableColumn_Index = CType(DataGridView.DataSource, DataTable).DefaultView.Table.Columns(Me._Label_Text_DataPropertyName).Ordinal
                End If
            End Set
        End Property


        ''' <summary>
        ''' This field has no initializer, so it starts at 0. That value matches no Case in Paint,
        ''' which leaves the StringFormat at its Near/Near defaults. Cells made from the column get
        ''' MiddleLeft through the template and Clone.
        ''' </summary>
        Dim _Label_Text_Align As ContentAlignment

        Public Property Label_Text_Align As ContentAlignment
            Get
                Return Me._Label_Text_Align
            End Get
            Set(ByVal value As ContentAlignment)
                Me._Label_Text_Align = value
            End Set
        End Property

        Dim _CheckBox_Align As JK_CheckBox.CheckBox_Align_Enum = JK_CheckBox.CheckBox_Align_Enum.Left
        Public Property CheckBox_Align As JK_CheckBox.CheckBox_Align_Enum
            Get
                Return Me._CheckBox_Align
            End Get
            Set(ByVal value As JK_CheckBox.CheckBox_Align_Enum)
                Me._CheckBox_Align = value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' DBNull becomes an empty string. Any other value goes through the VB CType string
        ''' conversion, so a numeric 5 gives "5".
        ''' </summary>
        Private Shared Function Label_Value_Text(ByVal pValue As Object) As String
            If IsDBNull(pValue) Then Return ""
            Return CType(pValue, String)
        End Function


        ''' <summary>
        ''' Override the Paint method to draw the checkbox near the left border.
        ''' Then draw the text in the remaining space to the right.
        ''' </summary>
        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics,
                ByVal clipBounds As System.Drawing.Rectangle,
                ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer,
                ByVal elementState As DataGridViewElementStates, ByVal value As Object,
                ByVal formattedValue As Object, ByVal errorText As String,
                ByVal cellStyle As DataGridViewCellStyle,
                ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                ByVal paintParts As DataGridViewPaintParts)

            ' Paint the base content first.
            paintParts = DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground
            ' paintParts is overwritten just above, so the base draws only the background, border,
            ' focus and selection background. It never draws its own checkbox glyph or formatted
            ' value, whatever parts the grid asked for. The image and text below take their place.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState,
                value, formattedValue, errorText, cellStyle,
                advancedBorderStyle, (paintParts))

            ' Calculate the area in which to draw the checkbox.
            Dim checkBoxArea As New Rectangle(cellBounds.Location, cellBounds.Size)
            ' Integer division centres the 16-pixel image vertically. For example, with Y=100 and
            ' Height=22, 22\2=11 and 11-8=3, so the image spans rows 103 to 119. It always sits at
            ' the cell's left edge, because CheckBox_Align is not read here.
            checkBoxArea.Y = cellBounds.Y + ((cellBounds.Height \ 2) - 8)
            checkBoxArea.Width = 16
            checkBoxArea.Height = 16

            ' Only a stored value equal to 1, or a Boolean true, draws the checked image. 0,
            ' Nothing and a null draw the unchecked one.
            If If(TypeOf value Is Boolean, CBool(value), Not IsDBNull(value) AndAlso value = 1) Then
                graphics.DrawImage(My.Resources.CheckBox_Checked_16x16, checkBoxArea)
            Else
                graphics.DrawImage(My.Resources.CheckBox_UnChecked_16x16, checkBoxArea)
            End If

            ' Calculate the area in which to draw the text.
            Dim textArea As New Rectangle(cellBounds.Location, cellBounds.Size)
            ' The text area starts right after the image, with no gap, and its right edge stays at
            ' the cell's right edge.
            textArea.X += 16
            textArea.Width -= 16
            ' Label_Text is used only while the cell has no grid or its row is outside the
            ' DefaultView. Otherwise it is replaced by
            ' that row's value from the Label_Text_DataPropertyName column.
            Dim CB_Label_Text As String = Label_Text
            Dim pDataGridViewColumn_Index_DataProperty As Integer
            ' Grid rows are indexed as DefaultView rows, so rowIndex must be below
            ' DefaultView.Count. A row at or beyond that count, such as the new-row placeholder,
            ' keeps the Label_Text fallback.
            If Not IsNothing(DataGridView) AndAlso rowIndex < CType(DataGridView.DataSource, DataTable).DefaultView.Count Then
                ' DefaultView.Table is the bound DataTable itself. If the label column name is not
                ' in it, Columns returns Nothing and this line throws.
                pDataGridViewColumn_Index_DataProperty = CType(DataGridView.DataSource, DataTable).DefaultView.Table.Columns(Me.Label_Text_DataPropertyName).Ordinal
                ' ItemArray builds a fresh array of every field in the row on each paint. Only the
                ' entry at the label column's ordinal is used.
                CB_Label_Text = Label_Value_Text(CType(DataGridView.DataSource, DataTable).DefaultView(rowIndex).Row.ItemArray(pDataGridViewColumn_Index_DataProperty))
            End If


            Dim pStringForamt As New StringFormat()
            ' Top, Middle and Bottom set LineAlignment to Near, Center or Far. Left, Center and
            ' Right set Alignment the same way. For example, MiddleLeft centres the label
            ' vertically and starts it at the left.
            Select Case Label_Text_Align
                Case ContentAlignment.BottomCenter
                    pStringForamt.LineAlignment = StringAlignment.Far
                    pStringForamt.Alignment = StringAlignment.Center
                Case ContentAlignment.BottomLeft
                    pStringForamt.LineAlignment = StringAlignment.Far
                    pStringForamt.Alignment = StringAlignment.Near
                Case ContentAlignment.BottomRight
                    pStringForamt.LineAlignment = StringAlignment.Far
                    pStringForamt.Alignment = StringAlignment.Far
                Case ContentAlignment.MiddleCenter
                    pStringForamt.LineAlignment = StringAlignment.Center
                    pStringForamt.Alignment = StringAlignment.Center
                Case ContentAlignment.MiddleLeft
                    pStringForamt.LineAlignment = StringAlignment.Center
                    pStringForamt.Alignment = StringAlignment.Near
                Case ContentAlignment.MiddleRight
                    pStringForamt.LineAlignment = StringAlignment.Center
                    pStringForamt.Alignment = StringAlignment.Far
                Case ContentAlignment.TopCenter
                    pStringForamt.LineAlignment = StringAlignment.Near
                    pStringForamt.Alignment = StringAlignment.Center
                Case ContentAlignment.TopLeft
                    pStringForamt.LineAlignment = StringAlignment.Near
                    pStringForamt.Alignment = StringAlignment.Near
                Case ContentAlignment.TopRight
                    pStringForamt.LineAlignment = StringAlignment.Near
                    pStringForamt.Alignment = StringAlignment.Far
            End Select

            ' The colour comes from cellStyle, but the font comes from the grid's own Font, not
            ' cellStyle.Font.
            Using pBrush As New SolidBrush(cellStyle.ForeColor)
                graphics.DrawString(CB_Label_Text, Me.DataGridView.Font, pBrush,
                    textArea, pStringForamt)
            End Using
            ' The StringFormat is not inside a Using block, so it is disposed here after drawing.
            pStringForamt.Dispose()
        End Sub

        ''' <summary>
        ''' Handles mouse click event on the cell.
        ''' When a mouse click is detected, the cell becomes current and enters edit mode.
        ''' </summary>
        Protected Overrides Sub OnClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
            ' MyBase.OnClick is not called. Every click makes this cell current and calls
            ' BeginEdit(True). The grid then creates the EditType control and calls
            ' InitializeEditingControl.
            Dim currentCell As DataGridViewCell = Me.DataGridView.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
            Me.DataGridView.CurrentCell = currentCell
            Me.DataGridView.BeginEdit(True)
        End Sub


        ''' <summary>
        ''' Handles the base class clone method.
        ''' </summary>
        Public Overrides Function Clone() As Object
            ' The grid builds row cells by cloning the template, and the base Clone does not know
            ' these four fields. Any setting left out here would reset to its default in new
            ' cells. The clone has no grid yet, so setting Label_Text_DataPropertyName skips the
            ' ordinal lookup.
            Dim cell As JK_DGV_Column_CheckBox_Text_Cell = CType(MyBase.Clone(), JK_DGV_Column_CheckBox_Text_Cell)
            cell.CheckBox_Align = Me.CheckBox_Align
            cell.Label_Text_Align = Me.Label_Text_Align
            cell.Label_Text_DataPropertyName = Me.Label_Text_DataPropertyName
            cell.Label_Text = Me.Label_Text
            Return cell
        End Function


        ''' <summary>
        ''' Handles the base class InitializeEditingControl event.
        ''' </summary>
        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer,
                ByVal initialFormattedValue As Object,
                ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

            ' Get the Editing Control
            Dim ctl As JK_DGV_Column_CheckBox_Text_EditingControl = DirectCast(DataGridView.EditingControl, JK_DGV_Column_CheckBox_Text_EditingControl)

            ' EditMode is a JK_CheckBox member. The NUD cell also sets it on its own editing
            ' control.
            ctl.EditMode = True

            If (IsNothing(initialFormattedValue)) Then
                initialFormattedValue = "0"
            End If

            ' Pass the cell settings to the editing control.
            ctl.CheckBox_Align = CheckBox_Align
            ctl.Label_Text_Align = Label_Text_Align
            ctl.Label_Text_DataPropertyName = Label_Text_DataPropertyName

            ' This does the same lookup as Paint, but with no check against DefaultView.Count, so
            ' rowIndex must name a row inside the view. The text it reads is also stored in this
            ' cell's own Label_Text, which becomes its fallback when painting.
            If Not IsNothing(DataGridView) Then
                Dim pDataTableColumn_Index As Integer = CType(DataGridView.DataSource, DataTable).DefaultView.Table.Columns(Label_Text_DataPropertyName).Ordinal
                Label_Text = Label_Value_Text(CType(DataGridView.DataSource, DataTable).DefaultView(rowIndex).Row.ItemArray(pDataTableColumn_Index))
            End If

            ctl.Label_Text = Label_Text
            ' The cell value is converted to Boolean, so True or any non-zero number checks the
            ' control, and 0 or False clears it.
            ctl.Checked = IIf(Me.Value, True, False)
        End Sub

        ''' <summary>
        ''' Returns the type of the editing control.
        ''' </summary>
        Public Overrides ReadOnly Property EditType() As Type
            Get
                ' Return the type of the editing contol that JK_DGV_Column_CheckBox_Text uses.
                Return GetType(JK_DGV_Column_CheckBox_Text_EditingControl)
            End Get
        End Property


        ''' <summary>
        ''' Returns the default value to display for this cell type.
        ''' </summary>
        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Form_Status_Dodaj_Opis_Debug(" Public Overrides ReadOnly Property DefaultNewRowValue() As Object")
                ' The new-row default is an Integer 0, matching the 0/1 storage that Paint draws
                ' as unchecked. Every read of this property also writes a debug line.
                Return 0
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The grid hosts this JK_CheckBox while a checkbox-text cell is being edited. It reports the
    ''' checked state back as "1"/"0" or as a Boolean, depending on which interface member is
    ''' called.
    ''' </summary>
    Friend Class JK_DGV_Column_CheckBox_Text_EditingControl
        Inherits JK_CheckBox
        Implements IDataGridViewEditingControl
        Private dataGridViewControl As DataGridView
        Private valueIsChanged As Boolean = False ' Determines whether the value has changed.
        Private rowIndexNum As Integer 'Stores the Index Number of the Row that contains this Cell

        Public Sub New()
            MyBase.New()

            ' Each property is assigned its own current value, so its setter runs once with that
            ' value.
            Me.Label_Text_Align = Me.Label_Text_Align
            Me.Label_Text = Me.Label_Text
            Me.CheckBox_Align = Me.CheckBox_Align

            Me.Label_Text_DataPropertyName = Me.Label_Text_DataPropertyName

            ' Removing the handler before adding it keeps OnValueChanged1 attached only once.
            ' Removing a handler that was never attached does nothing.
            RemoveHandler ValueChanged, AddressOf OnValueChanged1
            AddHandler ValueChanged, AddressOf OnValueChanged1
        End Sub


        ' Implements the IDataGridViewEditingControl.EditingControlFormattedValue 
        ' property.
        Public Property EditingControlFormattedValue() As Object _
            Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get

                Form_Status_Dodaj_Opis_Debug("Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue")
                ' The formatted value is the string "1" or "0", while
                ' GetEditingControlFormattedValue below returns a Boolean.
                Return IIf(Me.Checked, "1", "0")
            End Get
            Set(ByVal value As Object)
                Form_Status_Dodaj_Opis_Debug("Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue")
                ' The incoming value picks "1" or "0", and that string is then converted to
                ' Boolean for Checked. For example, True becomes "1" and then Checked=True, while
                ' 0 becomes "0" and then False.
                Me.Checked = IIf(value, "1", "0")
            End Set
        End Property

        ' Implements the 
        ' IDataGridViewEditingControl.GetEditingControlFormattedValue method.
        Public Function GetEditingControlFormattedValue(
        ByVal context As DataGridViewDataErrorContexts) _
        As Object _
        Implements IDataGridViewEditingControl.GetEditingControlFormattedValue

            ' The grid reads this Boolean back when it commits the edit, not the "1"/"0" string of
            ' EditingControlFormattedValue.
            Return Me.Checked

        End Function


        ' Implements the 
        ' IDataGridViewEditingControl.ApplyCellStyleToEditingControl method.
        Public Sub ApplyCellStyleToEditingControl(
            ByVal dataGridViewCellStyle As DataGridViewCellStyle) _
            Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl


            ' The font and colours come from the cell style the grid passes in for the cell being
            ' edited.
            Me.Font = dataGridViewCellStyle.Font

            Me.ForeColor = dataGridViewCellStyle.ForeColor
            Me.BackColor = dataGridViewCellStyle.BackColor


            ' These properties are assigned their own values again so their setters run after the
            ' style change.
            Me.CheckBox_Align = Me.CheckBox_Align
            Me.Label_Text = Me.Label_Text
        End Sub


        ' Implements the IDataGridViewEditingControl.EditingControlRowIndex 
        ' property.
        Public Property EditingControlRowIndex() As Integer _
            Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return rowIndexNum
            End Get
            Set(ByVal value As Integer)
                rowIndexNum = value
            End Set
        End Property


        ' Implements the IDataGridViewEditingControl.EditingControlWantsInputKey 
        ' method.
        Public Function EditingControlWantsInputKey(
            ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) _
            As Boolean Implements IDataGridViewEditingControl. _
            EditingControlWantsInputKey

            ' Let the control handle the keys listed.
            Select Case key And Keys.KeyCode
                ' Keys.Enter and Keys.Return share one value. Masking with KeyCode drops modifier
                ' keys, so Shift+Space is kept as well. For any other key, such as Tab while the
                ' grid wants it, the result is False and the grid handles the key.
                Case Keys.Space, Keys.Enter, Keys.Return
                    Return True
                Case Else
                    Return Not dataGridViewWantsInputKey
            End Select
        End Function


        ' Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit 
        ' method.
        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
            Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

            ' No preparation needs to be done.
        End Sub


        ' Implements the IDataGridViewEditingControl.RepositionEditingControlOnValueChange 
        ' property.
        Public ReadOnly Property RepositionEditingControlOnValueChange() _
            As Boolean Implements _
            IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                ' The control keeps its place and size when its value changes.
                Return False
            End Get
        End Property


        ' Implements the IDataGridViewEditingControl.EditingControlDataGridView 
        ' property.
        Public Property EditingControlDataGridView() As DataGridView _
            Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                ' The grid sets this reference before editing. OnValueChanged1 depends on it being
                ' set.
                Return dataGridViewControl
            End Get
            Set(ByVal value As DataGridView)
                dataGridViewControl = value
            End Set
        End Property


        ' Implements the IDataGridViewEditingControl.EditingControlValueChanged 
        ' property.
        Public Property EditingControlValueChanged() As Boolean _
            Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                ' OnValueChanged1 sets this flag to True, and the grid clears it through the
                ' setter after it commits.
                Return valueIsChanged
            End Get
            Set(ByVal value As Boolean)
                valueIsChanged = value
            End Set
        End Property


        ' Implements the IDataGridViewEditingControl.EditingControlCursor property.
        Public ReadOnly Property EditingPanelCursor() As Cursor _
            Implements IDataGridViewEditingControl.EditingPanelCursor

            Get
                Form_Status_Dodaj_Opis_Debug("Public ReadOnly Property EditingControlCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor")
                ' Every read writes a debug line, then returns the control's own cursor.
                Return MyBase.Cursor
            End Get
        End Property


        ' Handles the CheckBox_ValueChanged event.
        Public Sub OnValueChanged1(e As System.EventArgs)

            ' Notify the DataGridView that the contents of the cbtControl have changed.
            valueIsChanged = True
            ' This tells the grid the current cell has an uncommitted change, so the grid will ask
            ' for the editing control's value when the edit ends.
            EditingControlDataGridView.NotifyCurrentCellDirty(True)
            Me.OnValueChanged11(e)
        End Sub

    End Class
End Namespace

''' <summary>
''' This is a text cell whose value type is Double. It is edited with JK_DGV_NUD_Cell_EditingControl
''' and passes its range and precision to that control on each edit.
''' </summary>
Public Class NUD_Cell
    Inherits DataGridViewTextBoxCell

    Property MyCoolNewProperty As String

    ''' <summary>
    ''' Minimum, Maximum and DecimalPlaces all default to 0 and are handed unchanged to the editing
    ''' control in InitializeEditingControl.
    ''' </summary>
    Public Property Minimum As Integer = 0
    Public Property Maximum As Integer = 0
    Public Property DecimalPlaces As Integer = 0

    Public Overrides Function Clone() As Object
        ' The grid clones the template into each row, so all four custom properties are copied
        ' here. Otherwise new cells would fall back to the defaults.
        Dim dataGridViewCell As NUD_Cell = CType(MyBase.Clone(), NUD_Cell)
        dataGridViewCell.Minimum = Me.Minimum
        dataGridViewCell.Maximum = Me.Maximum
        dataGridViewCell.DecimalPlaces = Me.DecimalPlaces
        dataGridViewCell.MyCoolNewProperty = Me.MyCoolNewProperty
        Return dataGridViewCell
    End Function

    Public Overloads Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, _
            ByVal initialFormattedValue As Object, _
            ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ' DirectCast succeeds only while EditType gives the control type, because the grid creates
        ' its editing control from EditType.
        Dim editingControl As JK_DGV_NUD_Cell_EditingControl = DirectCast(DataGridView.EditingControl, JK_DGV_NUD_Cell_EditingControl)
        editingControl.EditMode = True
        ' ToString is called on initialFormattedValue, so it must not be Nothing. A blank or
        ' all-space value becomes 0.
        If initialFormattedValue.ToString.Trim = "" Then initialFormattedValue = 0
        editingControl.Minimum = Minimum
        editingControl.Maximum = Maximum
        editingControl.DecimalPlaces = DecimalPlaces
        ' Non-breaking spaces, ChrW(160), are removed and dots become commas before the text
        ' reaches Value. For example, "1" & ChrW(160) & "234.5" becomes "1234,5".
        editingControl.Value = initialFormattedValue.ToString.Replace(ChrW(160), "").Replace(".", ",")
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(JK_DGV_NUD_Cell_EditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' With Double as the value type, values the grid parses for this cell become Double.
            ' DefaultNewRowValue below still returns an Integer 0.
            Return GetType(Double)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return 0
        End Get
    End Property

End Class
