Option Explicit On
Imports System.Windows.Forms.DataGridViewColumn
Imports VS = System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.DataGridView
''' <summary>
''' JK_DGV_Column_CheckBox_Text <BR/>
''' Typ kolumny "CheckBox" <BR/>
''' Z tekstem <BR/>
''' Chodzi o to aby tekst był sterowany w tej kolumnie a nie w komórce <BR/>
''' </summary>
''' <remarks></remarks>
Public Class JK_DGV_Column_CheckBox_Text
    Inherits DataGridViewColumn

#Region "Zmienne publiczne"
    ''' <summary>
    ''' Text - Tekst do wyswietlenia - label
    ''' </summary>
    ''' <remarks></remarks>
    Dim __Text As String = ""
    ''' <summary>
    ''' Setting Text writes the caption into CellTemplate as well. DataGridView builds new cells by
    ''' cloning the template, so rows added afterwards get it through Clone.
    ''' </summary>
    Public Shadows Property Text As String
        Get
            Return __Text
        End Get
        Set(value As String)
            Form_Status_Dodaj_Opis_Debug("Class JK_DGV_Column_CheckBox_Text => Text (SET): " & value, False, "", False)
            __Text = value
            ' This CType relies on the CellTemplate setter below, which rejects Nothing and any
            ' template that is not this cell type or a type derived from it.
            Dim Komorka As JK_DGV_CheckBox_Text_Cell = CType(CellTemplate, JK_DGV_CheckBox_Text_Cell)
            Komorka.Label_Text = value
        End Set
    End Property

    ''' <summary>
    ''' Label_Text_DataPropertyName <BR/> 
    ''' Tekst pobierany z kolumny DataTable <BR/> 
    ''' DataView (DataTable) DataSource <BR/> 
    ''' </summary>
    ''' <remarks></remarks>
    Dim __Label_Text_DataPropertyName As String = ""
    ''' <summary>
    ''' When this is not blank, Paint and InitializeEditingControl take the caption from this
    ''' DataTable column instead of Text.
    ''' </summary>
    Public Shadows Property Label_Text_DataPropertyName As String
        Get
            Return __Label_Text_DataPropertyName
        End Get
        Set(value As String)
            __Label_Text_DataPropertyName = value
            Dim Komorka As JK_DGV_CheckBox_Text_Cell = CType(CellTemplate, JK_DGV_CheckBox_Text_Cell)
            Komorka.Label_Text_DataPropertyName = value
        End Set
    End Property

    ''' <summary>
    ''' Label_Text_Align - Ustawienie aligmentu label text <BR/> 
    ''' </summary>
    ''' <remarks></remarks>
    Dim __Label_Text_Align As ContentAlignment = ContentAlignment.MiddleLeft
    Public Shadows Property Label_Text_Align As ContentAlignment
        Get
            Return __Label_Text_Align
        End Get
        Set(value As ContentAlignment)
            __Label_Text_Align = value
            Dim Komorka As JK_DGV_CheckBox_Text_Cell = CType(CellTemplate, JK_DGV_CheckBox_Text_Cell)
            Komorka.Label_Text_Align = value
        End Set
    End Property

    ''' <summary>
    ''' Ustawienie aligmentu CheckBoxa <BR/>
    ''' </summary>
    ''' <remarks></remarks>
    Dim __CheckBox_Align As JK_CheckBox.CheckBox_Align_Enum = JK_CheckBox.CheckBox_Align_Enum.Left
    Public Shadows Property CheckBox_Align As JK_CheckBox.CheckBox_Align_Enum
        Get
            Return __CheckBox_Align
        End Get
        Set(value As JK_CheckBox.CheckBox_Align_Enum)
            __CheckBox_Align = value
            Dim Komorka As JK_DGV_CheckBox_Text_Cell = CType(CellTemplate, JK_DGV_CheckBox_Text_Cell)
            Komorka.CheckBox_Align = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The template is handed to the base constructor first, so the CType calls below and in
        ' the property setters always find a JK_DGV_CheckBox_Text_Cell.
        MyBase.New(New JK_DGV_CheckBox_Text_Cell())
        Dim Komorka As JK_DGV_CheckBox_Text_Cell = CType(CellTemplate, JK_DGV_CheckBox_Text_Cell)
        ' These copy the column defaults into the template: empty text, no data column, MiddleLeft
        ' text and Left box.
        Komorka.Label_Text_DataPropertyName = Me.Label_Text_DataPropertyName
        Komorka.Label_Text_Align = Me.Label_Text_Align
        Komorka.CheckBox_Align = Me.CheckBox_Align
        Komorka.Label_Text = Me.Text
    End Sub

    ''' <summary>
    ''' Sprawdzam czy <see cref="JK_DGV_CheckBox_Text_Cell"></see> jest podczas próby inicjalizacji komórki
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing throws, and so does any template that is not this cell type or a type
            ' derived from it.
            If value Is Nothing OrElse Not GetType(JK_DGV_CheckBox_Text_Cell).IsAssignableFrom(value.GetType()) Then
                Throw New InvalidCastException("Must be an Boolean")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class

#Region "Komórka tekstowa zawierająca pole wyboru"
''' <summary>
''' This cell draws its own 16x16 tick image and caption instead of the standard check glyph.
''' </summary>
Class JK_DGV_CheckBox_Text_Cell
    Inherits DataGridViewCheckBoxCell

    ''' <summary>
    ''' Właściwości komórki
    ''' </summary>
    ''' <remarks></remarks>
#Region "Właściwości komórki"
    ''' <summary>
    ''' Label_Text - Tekst do wyswietlenia<BR/>
    ''' Jako zmienna 
    ''' </summary>
    ''' <remarks></remarks>
    Dim _Label_Text As String = ""
    Public Property Label_Text() As String
        Get
            Return _Label_Text
        End Get
        Set(ByVal value As String)
            _Label_Text = value
        End Set
    End Property

    ''' <summary>
    ''' Label_Text_DataPropertyName <BR/>
    ''' Tekst pobierany z kolumny DataTable <BR/>
    ''' DataView (DataTable) DataSource <BR/>
    ''' </summary>
    ''' <remarks></remarks>
    Dim _Label_Text_DataPropertyName As String = ""
    Dim pDataTableColumn_Index As Integer
    Public Property Label_Text_DataPropertyName() As String
        Get
            Return _Label_Text_DataPropertyName
        End Get
        Set(ByVal value As String)
            _Label_Text_DataPropertyName = value
            If Not IsNothing(DataGridView) Then
                ' The lookup runs only once the cell belongs to a grid. The grid's DataSource must
                ' then be a DataTable, or CType throws. A column name the table lacks makes
                ' Columns.Item return Nothing, and .Ordinal then throws.
                pDataTableColumn_Index = CType(DataGridView.DataSource, DataTable).DefaultView.Table.Columns.Item(_Label_Text_DataPropertyName).Ordinal
            End If
        End Set
    End Property
    ''' <summary>
    ''' Label_Text_Align - Ustawienie aligmentu label text<BR/>
    ''' Jako zmienna 
    ''' </summary>
    ''' <remarks></remarks>
    Dim _Label_Text_Align As ContentAlignment
    Public Property Label_Text_Align() As ContentAlignment
        Get
            Return _Label_Text_Align
        End Get
        Set(ByVal value As ContentAlignment)
            _Label_Text_Align = value

        End Set
    End Property

    ''' <summary>
    ''' Ustawienie aligmentu CheckBoxa<BR/>
    ''' Jako zmienna 
    ''' </summary>
    ''' <remarks></remarks>
    Dim _CheckBox_Align As JK_CheckBox.CheckBox_Align_Enum = JK_CheckBox.CheckBox_Align_Enum.Left
    Public Property CheckBox_Align() As JK_CheckBox.CheckBox_Align_Enum
        Get
            Return _CheckBox_Align
        End Get
        Set(ByVal value As JK_CheckBox.CheckBox_Align_Enum)
            _CheckBox_Align = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Paint <BR/>
    ''' Przerysowanie komórki
    ''' </summary>
    ''' <param name="graphics"></param>
    ''' <param name="clipBounds"></param>
    ''' <param name="cellBounds"></param>
    ''' <param name="rowIndex"></param>
    ''' <param name="elementState"></param>
    ''' <param name="value"></param>
    ''' <param name="formattedValue"></param>
    ''' <param name="errorText"></param>
    ''' <param name="cellStyle"></param>
    ''' <param name="advancedBorderStyle"></param>
    ''' <param name="paintParts"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        '---Najpierw rysuję puste tło komórki - sterowana jest sama komórka
        'Lecz ponieważ ustawiam label_text w innym miejscu to go w tej komórce nie rysuiemy - inaczej dwa labele
        paintParts = DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground
        ' Content foreground is left out here, so the base class does not draw its own check glyph
        ' under the image drawn below.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

        '---Najpierw rysuję CheckBox - zależnie od tego czy jest prawda czy fałsz---
        Dim rtCB As Rectangle = cellBounds
        ' This centres a 16 px box vertically using integer division. For example, a height of 22
        ' gives 22 \ 2 - 8 = 3, so the box spans Y+3 to Y+19.
        rtCB.Y = cellBounds.Y + (cellBounds.Height \ 2 - 8)
        ' X is kept at cellBounds.X and CheckBox_Align is not read here, so the box is always
        ' drawn at the left edge.
        rtCB.Width = 16
        rtCB.Height = 16

        ' Only a value equal to 1, or a true Boolean (also as the text "True" the editor writes
        ' back to a text column), draws the checked image. Anything else, including the 0 from
        ' DefaultNewRowValue and a null, draws the unchecked one.
        If If(Boolean.TryParse(Convert.ToString(value), Nothing), CBool(value), Not IsDBNull(value) AndAlso value = 1) Then
            Using pObraz As Bitmap = My.Resources.Resources.CheckBox_Checked_16x16
                graphics.DrawImage(pObraz, rtCB)
            End Using
        Else
            Using pObraz As Bitmap = My.Resources.Resources.CheckBox_UnChecked_16x16
                graphics.DrawImage(pObraz, rtCB)
            End Using
        End If

        '---Rysuję Tekst---

        Dim rtt_CB_Text As Rectangle = cellBounds
        ' The caption starts right after the 16 px box. For example, a cell 100 px wide leaves 84
        ' px of text area starting at X+16.
        rtt_CB_Text.X = rtt_CB_Text.X + 16 'Zostawiamy miejsce na CheckBoxa
        rtt_CB_Text.Width = rtt_CB_Text.Width - 16 'Zostawiamy miejsce na CheckBoxa

        'Sprawdzam czy jest text
        Dim CB_Label_Text As String = Label_Text
        If Not IsNothing(DataGridView) Then
            If Not Label_Text_DataPropertyName.Trim = "" Then
                ' rowIndex is used as an index into the table's DefaultView, so the grid rows must
                ' be in the same order as that view.
                Dim pDataTableIndex As Integer = CType(DataGridView.DataSource, DataTable).DefaultView.Table.Columns.Item(Label_Text_DataPropertyName).Ordinal
                If rowIndex < CType(DataGridView.DataSource, DataTable).DefaultView.Count Then
                    CB_Label_Text = Convert.ToString(CType(DataGridView.DataSource, DataTable).DefaultView.Item(rowIndex).Row.ItemArray(pDataTableIndex))
                End If
            End If
        End If

        '---Rysuję Tekst---
        Dim LabelText_StringFormat As New StringFormat()

        ' The vertical part of ContentAlignment maps to LineAlignment and the horizontal part to
        ' Alignment. Top/Left is Near, Middle/Center is Center, Bottom/Right is Far. All nine
        ' values are covered.
        Select Case Label_Text_Align
            Case ContentAlignment.BottomCenter
                LabelText_StringFormat.LineAlignment = StringAlignment.Far
                LabelText_StringFormat.Alignment = StringAlignment.Center
            Case ContentAlignment.BottomLeft
                LabelText_StringFormat.LineAlignment = StringAlignment.Far
                LabelText_StringFormat.Alignment = StringAlignment.Near
            Case ContentAlignment.BottomRight
                LabelText_StringFormat.LineAlignment = StringAlignment.Far
                LabelText_StringFormat.Alignment = StringAlignment.Far
            Case ContentAlignment.MiddleCenter
                LabelText_StringFormat.LineAlignment = StringAlignment.Center
                LabelText_StringFormat.Alignment = StringAlignment.Center
            Case ContentAlignment.MiddleLeft
                LabelText_StringFormat.LineAlignment = StringAlignment.Center
                LabelText_StringFormat.Alignment = StringAlignment.Near
            Case ContentAlignment.MiddleRight
                LabelText_StringFormat.LineAlignment = StringAlignment.Center
                LabelText_StringFormat.Alignment = StringAlignment.Far
            Case ContentAlignment.TopCenter
                LabelText_StringFormat.LineAlignment = StringAlignment.Near
                LabelText_StringFormat.Alignment = StringAlignment.Center
            Case ContentAlignment.TopLeft
                LabelText_StringFormat.LineAlignment = StringAlignment.Near
                LabelText_StringFormat.Alignment = StringAlignment.Near
            Case ContentAlignment.TopRight
                LabelText_StringFormat.LineAlignment = StringAlignment.Near
                LabelText_StringFormat.Alignment = StringAlignment.Far
        End Select

        'Rysuję tekst
        Using pLabelBrush As New System.Drawing.SolidBrush(cellStyle.ForeColor)
            graphics.DrawString(CB_Label_Text, DataGridView.Font, pLabelBrush, rtt_CB_Text, LabelText_StringFormat)
        End Using
        LabelText_StringFormat.Dispose()
    End Sub

    ''' <summary>
    ''' This makes the clicked cell current and starts editing, so a single click opens the editing
    ''' control. False means the content is not selected.
    ''' </summary>
    Protected Overrides Sub OnClick(e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim comboBox1 As Windows.Forms.DataGridViewCell
        comboBox1 = DataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        DataGridView.CurrentCell = comboBox1
        DataGridView.BeginEdit(False)
    End Sub
    'Kopiowanie komórki
    Public Overrides Function Clone() As Object
        ' Rows get their cells by cloning the template, so every custom property must be copied
        ' here or new rows lose it. The clone has no DataGridView yet, so the ordinal lookup in
        ' Label_Text_DataPropertyName is skipped.
        Dim dataGridViewCell1 As JK_DGV_CheckBox_Text_Cell = CType(MyBase.Clone, JK_DGV_CheckBox_Text_Cell)
        dataGridViewCell1.CheckBox_Align = Me.CheckBox_Align
        dataGridViewCell1.Label_Text_Align = Me.Label_Text_Align
        dataGridViewCell1.Label_Text_DataPropertyName = Me.Label_Text_DataPropertyName
        dataGridViewCell1.Label_Text = Me.Label_Text
        Return dataGridViewCell1
    End Function

    ''' <summary>
    ''' Inicjalizuj obiekt edycji CheckBox <see cref="JK_DGV_CheckBox_Text_EditingControl"></see><BR/>
    ''' Najpierw inicjalizuję kontrolkę edycji datagrid view<BR/>
    ''' Ustawiam stan aktywacji datagrid view na edit Mode aby wejść podczas zdarzenia cell Click w stan edycji<BR/>
    ''' W następnej kolejności ustalam wartość komórki aby się ustawiła prawidłowo<BR/>
    ''' </summary>
    ''' <param name="rowIndex"></param>
    ''' <param name="initialFormattedValue"></param>
    ''' <param name="dataGridViewCellStyle"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' The base call runs first so the grid has created and attached the control named by
        ' EditType before it is cast below.
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        Dim ctl As JK_DGV_CheckBox_Text_EditingControl
        ctl = CType(DataGridView.EditingControl, JK_DGV_CheckBox_Text_EditingControl)
        ctl.EditMode = True 'Ustawiam żeby wszedł w tryb edycji wg metody
        If IsNothing(initialFormattedValue) Then
            initialFormattedValue = "0"
        End If
        ctl.CheckBox_Align = Me.CheckBox_Align
        ctl.Label_Text_Align = Me.Label_Text_Align
        ctl.Label_Text_DataPropertyName = Me.Label_Text_DataPropertyName
        If Not IsNothing(DataGridView) Then
            If Not Label_Text_DataPropertyName.Trim = "" Then
                Dim pDataTableIndex As Integer = CType(DataGridView.DataSource, DataTable).DefaultView.Table.Columns.Item(Label_Text_DataPropertyName).Ordinal
                ' This overwrites this cell's own Label_Text with the caption from the row, and
                ' that value is then passed on to the control.
                If rowIndex < CType(DataGridView.DataSource, DataTable).DefaultView.Count Then
                    Label_Text = Convert.ToString(CType(DataGridView.DataSource, DataTable).DefaultView.Item(rowIndex).Row.ItemArray(pDataTableIndex))
                End If
            End If
        End If
        ctl.Label_Text = Me.Label_Text

        'Potem ustawiam Value
        ctl.Checked = CBool(IIf(Not IsDBNull(Value) AndAlso CBool(Value), True, False)) 'Jeżeli jest checked
    End Sub

#Region "Właściwości komórki w trybie edycji"
    ''' <summary>
    ''' Ten typ edytora jest powiązany z tą dataGridViewCell.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' The grid creates this control type for editing, and InitializeEditingControl casts
            ' EditingControl to it.
            Return GetType(JK_DGV_CheckBox_Text_EditingControl)
        End Get
    End Property

    ''' <summary>
    ''' Zwraca domyślną wartość nowego wiersza
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Form_Status_Dodaj_Opis_Debug(" Public Overrides ReadOnly Property DefaultNewRowValue() As Object", False, "", False)
            ' A new row starts at 0, which Paint shows as unchecked.
            Return 0
        End Get
    End Property
#End Region

End Class

#End Region

#Region "Kontrolka wyświetlająca CheckBoxa w CheckyBoxanycha DataGridView"
Class JK_DGV_CheckBox_Text_EditingControl
    Inherits JK_CheckBox
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' Zainicjalizuj JK_CheckBox_EditingControl
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Me.Label_Text_Align = Me.Label_Text_Align
        Me.Label_Text = Me.Label_Text
        Me.CheckBox_Align = Me.CheckBox_Align
        Me.Label_Text_DataPropertyName = Me.Label_Text_DataPropertyName

        'Dodaję zdarzenie
        AddHandler ValueChanged, AddressOf OnValueChanged1
    End Sub

#Region "Propsy z interfejsu"
    ''' <summary>
    ''' Get Set
    ''' </summary>
    ''' <remarks></remarks>
    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Form_Status_Dodaj_Opis_Debug("Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue", False, "", False)
            ' The formatted value is the string "1" or "0", not a Boolean.
            Return IIf(Checked, "1", "0") ' CheckState
        End Get
        Set(ByVal value As Object)
            Form_Status_Dodaj_Opis_Debug("Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue", False, "", False)
            ' Any value that CBool reads as true, such as "1", True or a nonzero number, checks
            ' the box.
            Checked = CBool(IIf(CBool(value), "1", "0"))
        End Set
    End Property

    Public Function _
        GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) _
        As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' Unlike the property above, this returns a Boolean. The grid calls it when committing the
        ' edit.
        Return Checked 'ta funkcja odczytuje wartość kontrolki
    End Function

    Public Sub _
        ApplyCellStyleToEditingControl( _
        ByVal dataGridViewCellStyle As DataGridViewCellStyle) _
        Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl

        ' Ustaw właściwości wyglądu controlki - te właściwości na interfejsie zależą od tego co tu ustawimy - wyświetlą się 
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
        Me.CheckBox_Align = Me.CheckBox_Align
        Me.Label_Text = Me.Label_Text
    End Sub


    Private rowIndexNum As Integer

    Public _
        Property EditingControlRowIndex() As Integer _
        Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public _
        Function EditingControlWantsInputKey( _
        ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) _
        As Boolean _
        Implements IDataGridViewEditingControl.EditingControlWantsInputKey

        ' Masking with KeyCode drops the modifier keys, so Shift+Space also stays with the
        ' control. Space and Return are always kept so they can toggle the box. Other keys go to
        ' the grid whenever it wants them.
        Select Case key And Keys.KeyCode
            Case Keys.Space, Keys.Return
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select

    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
        Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    Public ReadOnly Property _
        RepositionEditingControlOnValueChange() As Boolean _
        Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange

        Get
            ' The control's size does not depend on its value, so the grid never needs to
            ' reposition it.
            Return False
        End Get
    End Property

    Private dataGridViewControl As DataGridView
    Public Property _
        EditingControlDataGridView() As DataGridView _
        Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Private valueIsChanged As Boolean = False
    Public Property _
        EditingControlValueChanged() As Boolean _
        Implements IDataGridViewEditingControl.EditingControlValueChanged

        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
        Get
            Form_Status_Dodaj_Opis_Debug("Public ReadOnly Property EditingControlCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor", False, "", False)
            Return MyBase.Cursor
        End Get
    End Property
#End Region

#Region "Zdarzenia controlki edycji"
    ''' <summary>
    ''' The cell is marked dirty here so the grid knows it holds an uncommitted value. Without this
    ''' the grid would not commit the new checked state.
    ''' </summary>
    Public Sub OnValueChanged1(ByVal e As EventArgs)
        valueIsChanged = True
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        OnValueChanged11(e)
    End Sub
#End Region
End Class

#End Region
