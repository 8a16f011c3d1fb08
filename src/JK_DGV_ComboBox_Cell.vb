''' <summary>
''' A DataGridView text cell that keeps combo-box settings (data source, display and value members,
''' autocomplete and drop-down options) together with a required-value and e-mail check, and hands
''' all of them to a JK_DGV_ComboBox_Cell_EditingControl when editing begins. Setting CurrentText
''' looks up the matching item in DataSource to fill SelectedValue and SelectedIndex, then runs
''' WalidujDane, which sets Validated_PictureBox_Visible. Validated_OK reruns that check and reports
''' its inverse. Clone copies every setting, because the grid builds new cells by cloning a template
''' cell. GetFormattedValue turns a stored value into its display text, and Paint replaces the
''' standard error icon with images chosen by the error text.
''' </summary>
Public Class JK_DGV_ComboBox_Cell
    Inherits DataGridViewTextBoxCell


    ''' <summary>
    ''' Set only by WalidujDane outside construction; True means the current text failed the
    ''' required or e-mail check.
    ''' </summary>
    Private _Validated_PictureBox_Visible As Boolean = False
    Public Property Validated_PictureBox_Visible As Boolean
        Get
            Return _Validated_PictureBox_Visible
        End Get
        Set(value As Boolean)
            _Validated_PictureBox_Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this reruns WalidujDane, so the result follows the current text and flags rather
    ''' than a stale flag; True means no problem was found.
    ''' </summary>
    Public ReadOnly Property Validated_OK As Boolean
        Get
            WalidujDane()
            Return Not Validated_PictureBox_Visible
        End Get
    End Property

    Private _Czy_Wartosc_Wymagana As Boolean = False
    Public Property Czy_Wartosc_Wymagana As Boolean
        Get
            Return _Czy_Wartosc_Wymagana
        End Get
        Set(value As Boolean)
            _Czy_Wartosc_Wymagana = value
        End Set
    End Property

    Private _Czy_ReadOnly As Boolean = False
    Public Property Czy_ReadOnly As Boolean
        Get
            Return _Czy_ReadOnly
        End Get
        Set(value As Boolean)
            _Czy_ReadOnly = value
            ' A read-only cell is never required. Setting this back to False does not restore
            ' Czy_Wartosc_Wymagana, and setting Czy_Wartosc_Wymagana afterwards would make the
            ' cell required again, so Clone and InitializeEditingControl assign Czy_ReadOnly after
            ' it.
            If _Czy_ReadOnly = True Then Czy_Wartosc_Wymagana = False
        End Set
    End Property

    Private _Text_Typ_Email As Boolean = False
    Public Property Text_Typ_Email As Boolean
        Get
            Return _Text_Typ_Email
        End Get
        Set(value As Boolean)
            _Text_Typ_Email = value
        End Set
    End Property

    'comboBox
    Private _DisplayMember As String

    Public Property DisplayMember As String
        Get
            Return _DisplayMember
        End Get
        Set(ByVal value As String)
            _DisplayMember = value
        End Set
    End Property

    Private _ValueMember As String

    Public Property ValueMember As String
        Get
            Return _ValueMember
        End Get
        Set(ByVal value As String)
            _ValueMember = value
        End Set
    End Property

    Private _DataSource As Object
    Public Property DataSource As Object
        Get
            Return _DataSource
        End Get
        Set(ByVal value As Object)
            _DataSource = value
        End Set
    End Property

    Private _AutoCompleteCustomSource As AutoCompleteStringCollection

    Public Property AutoCompleteCustomSource As AutoCompleteStringCollection
        Get
            Return _AutoCompleteCustomSource
        End Get
        Set(ByVal value As AutoCompleteStringCollection)
            _AutoCompleteCustomSource = value
        End Set
    End Property

    Private _AutoCompleteMode As AutoCompleteMode = AutoCompleteMode.Suggest

    Public Property AutoCompleteMode As AutoCompleteMode
        Get
            Return _AutoCompleteMode
        End Get
        Set(ByVal value As AutoCompleteMode)
            _AutoCompleteMode = value
        End Set
    End Property

    Private _AutoCompleteSource As AutoCompleteSource = AutoCompleteSource.ListItems

    Public Property AutoCompleteSource As AutoCompleteSource
        Get
            Return _AutoCompleteSource
        End Get
        Set(ByVal value As AutoCompleteSource)
            ' 0 is not a defined AutoCompleteSource member, so it is stored as None (128) instead.
            If value <> 0 Then
                _AutoCompleteSource = value
            Else
                _AutoCompleteSource = AutoCompleteSource.None
            End If
        End Set
    End Property

    Private _DropDownStyle As ComboBoxStyle = ComboBoxStyle.DropDown

    Public Property DropDownStyle As ComboBoxStyle
        Get
            Return _DropDownStyle
        End Get
        Set(ByVal value As ComboBoxStyle)
            _DropDownStyle = value
        End Set
    End Property

    Private _DropDownWidth As Integer

    Public Property DropDownWidth As Integer
        Get
            Return _DropDownWidth
        End Get
        Set(ByVal value As Integer)
            ' Widths of zero or below are stored as 1; for example -5 becomes 1, and the field's
            ' default 0 also becomes 1 when the constructor assigns it.
            If value <= 0 Then
                value = 1
            End If

            _DropDownWidth = value
        End Set
    End Property

    Private _DroppedDown As Boolean

    Public Property DroppedDown As Boolean
        Get
            Return _DroppedDown
        End Get
        Set(ByVal value As Boolean)
            _DroppedDown = value
        End Set
    End Property

    ''' <summary>
    ''' -1 means no item matched; CurrentText resets to this before each lookup.
    ''' </summary>
    Private _SelectedIndex As Integer = -1

    Public Property SelectedIndex As Integer
        Get
            Return _SelectedIndex
        End Get
        Set(ByVal value As Integer)
            _SelectedIndex = value
        End Set
    End Property

    Private _SelectedValue As Object

    Public Property SelectedValue As Object
        Get
            Return _SelectedValue
        End Get
        Set(ByVal value As Object)
            _SelectedValue = value
        End Set
    End Property

    ''' <summary>
    ''' Re-entrancy guard for the CurrentText setter.
    ''' </summary>
    Private czy_TextChange As Boolean = False
    Private _CurrentText As String
    Public Property CurrentText As String
        Get
            Return _CurrentText
        End Get
        Set(ByVal value As String)
            ' A nested set while one is running is ignored. Finally clears the guard even if the
            ' lookup throws.
            If czy_TextChange = True Then Return
            czy_TextChange = True
            Try

            If IsNothing(value) Then
                value = ""
            End If

            ' Reset before the search, so a text with no match leaves SelectedValue Nothing and
            ' SelectedIndex -1.
            _SelectedValue = Nothing
            _SelectedIndex = -1

            If IsNothing(DataSource) = False Then
                If TypeOf DataSource Is DataTable Then
                    ' Late-bound access on the Object-typed DataSource. The first row whose
                    ' DisplayMember column equals the text wins; for example, with display texts
                    ' "A" and "B" and text "B", SelectedIndex becomes 1 and SelectedValue becomes
                    ' that row's ValueMember column.
                    With DataSource

                        For i As Integer = 0 To .Rows.Count - 1

                            If .Rows(i).Item(_DisplayMember) = value Then
                                _SelectedValue = .Rows(i).Item(_ValueMember)
                                _SelectedIndex = i
                                Exit For
                            End If
                        Next
                    End With

                ElseIf TypeOf DataSource Is DataRow() Then
                    ' SelectedIndex here is the position in the array, not in any table the rows
                    ' came from.
                    Dim tmp As DataRow() = DataSource
                    For i As Integer = 0 To tmp.Length - 1
                        If tmp(i)(_DisplayMember) = value Then
                            _SelectedValue = tmp(i)(_ValueMember)
                            _SelectedIndex = i
                            Exit For
                        End If
                    Next

                ElseIf TypeOf DataSource Is List(Of JK_ComboBox_Item_From_Array_Class) Then

                    ' Items are matched on Description and give Value, so DisplayMember and
                    ' ValueMember are not used for this source type.
                    Dim tmp As List(Of JK_ComboBox_Item_From_Array_Class) = DataSource

                    For i = 0 To tmp.Count - 1

                        If tmp(i).Description = value Then
                            _SelectedValue = tmp(i).Value
                            _SelectedIndex = i
                            Exit For
                        End If

                    Next
                End If
            End If

            ' Stored only after the lookup, so WalidujDane validates the new text.
            _CurrentText = value
            WalidujDane()
            Finally
                czy_TextChange = False
            End Try
        End Set
    End Property

    Private _Text_ForeColor As Color

    Public Property Text_ForeColor As Color
        Get
            Return _Text_ForeColor
        End Get
        Set(value As Color)
            _Text_ForeColor = value
        End Set
    End Property

    Private _Text_Font As Font

    Public Property Text_Font As Font
        Get
            Return _Text_Font
        End Get
        Set(value As Font)
            _Text_Font = value
        End Set
    End Property


    ''' <summary>
    ''' True while the constructor runs, so WalidujDane exits early and does not call Trim on a text
    ''' that is still Nothing.
    ''' </summary>
    Private _InitializeComponent As Boolean = True
    ''' <summary>
    ''' Each field is assigned to its own property so that the setter rules also apply to the
    ''' defaults.
    ''' </summary>
    Public Sub New()
        Text_Font = _Text_Font

        DisplayMember = _DisplayMember
        ValueMember = _ValueMember
        DataSource = _DataSource

        AutoCompleteCustomSource = _AutoCompleteCustomSource
        AutoCompleteSource = _AutoCompleteSource
        AutoCompleteMode = _AutoCompleteMode
        DropDownStyle = _DropDownStyle
        DropDownWidth = _DropDownWidth
        DroppedDown = _DroppedDown
        SelectedIndex = _SelectedIndex
        SelectedValue = _SelectedValue
        Text_ForeColor = _Text_ForeColor

        Text_Typ_Email = _Text_Typ_Email
        Czy_Wartosc_Wymagana = _Czy_Wartosc_Wymagana
        Czy_ReadOnly = _Czy_ReadOnly
        ' _CurrentText is Nothing at this point, so the setter turns it into "", which later Trim
        ' calls in WalidujDane need.
        CurrentText = _CurrentText

        _InitializeComponent = False
    End Sub
    ''' <summary>
    ''' Outcome: required and blank (after Trim) gives True; otherwise, when Text_Typ_Email is set
    ''' and the text is non-blank, the flag is the negation of JK_Poczta_Sprawdz_eMail(text, False);
    ''' every other case gives False. For example, not required, e-mail type and text "   " gives
    ''' False.
    ''' </summary>
    Private Sub WalidujDane()

        If _InitializeComponent = True Then Exit Sub

        If _Czy_Wartosc_Wymagana = True Then
            If _CurrentText.Trim = "" Then
                Validated_PictureBox_Visible = True
            Else
                If _Text_Typ_Email = True Then
                    Validated_PictureBox_Visible = Not JK_Poczta_Sprawdz_eMail(_CurrentText, False)
                Else
                    Validated_PictureBox_Visible = False
                End If
            End If
        Else
            If _Text_Typ_Email = True And _CurrentText.Trim <> "" Then
                Validated_PictureBox_Visible = Not JK_Poczta_Sprawdz_eMail(_CurrentText, False)
            Else
                Validated_PictureBox_Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' MyBase.Clone copies the base cell state, and every custom setting is then copied through its
    ''' setter. The clone refers to the same DataSource, font and autocomplete collection objects.
    ''' CurrentText goes last so its lookup uses the copied source and members, and its validation
    ''' uses the copied flags.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim dc As JK_DGV_ComboBox_Cell = CType(MyBase.Clone, JK_DGV_ComboBox_Cell)

        dc.Text_Font = Text_Font

        dc.DisplayMember = DisplayMember
        dc.ValueMember = ValueMember
        dc.DataSource = DataSource
        dc.AutoCompleteCustomSource = AutoCompleteCustomSource
        dc.AutoCompleteSource = AutoCompleteSource
        dc.AutoCompleteMode = AutoCompleteMode
        dc.DropDownStyle = DropDownStyle
        dc.DropDownWidth = DropDownWidth
        dc.DroppedDown = DroppedDown
        dc.SelectedIndex = SelectedIndex
        dc.SelectedValue = SelectedValue
        dc.Text_ForeColor = Text_ForeColor


        dc.Text_Typ_Email = Text_Typ_Email
        dc.Czy_Wartosc_Wymagana = Czy_Wartosc_Wymagana
        dc.Czy_ReadOnly = Czy_ReadOnly
        dc.CurrentText = CurrentText

        Return dc
    End Function

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object,
        ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        ' Set the value of the editing control to the current cell value.
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ' EditType returns this control type, so the grid's editing control is expected to be one;
        ' the CType throws if it is not.
        Dim ctl As JK_DGV_ComboBox_Cell_EditingControl =
          CType(DataGridView.EditingControl, JK_DGV_ComboBox_Cell_EditingControl)

        ' Whitespace-only text reaches the editor as "".
        If initialFormattedValue.ToString.Trim = "" Then
            initialFormattedValue = ""
        End If

        ctl.Text_Font = Text_Font

        ctl.DisplayMember = DisplayMember
        ctl.ValueMember = ValueMember
        ctl.DataSource = DataSource

        ctl.AutoCompleteCustomSource = AutoCompleteCustomSource
        ctl.AutoCompleteSource = AutoCompleteSource
        ctl.AutoCompleteMode = AutoCompleteMode
        ctl.DropDownStyle = DropDownStyle
        ctl.DropDownWidth = DropDownWidth
        ctl.DroppedDown = DroppedDown
        ctl.SelectedIndex = SelectedIndex
        ctl.SelectedValue = SelectedValue
        ctl.Text_ForeColor = Text_ForeColor

        ctl.Text_Typ_Email = Text_Typ_Email
        ctl.Czy_Wartosc_Wymagana = Czy_Wartosc_Wymagana
        ctl.Czy_ReadOnly = Czy_ReadOnly
        ' Assigned last, for the same reason as in Clone. The editor starts from the formatted
        ' display text, not the stored value.
        ctl.CurrentText = initialFormattedValue

    End Sub

    ''' <summary>
    ''' A value equal to the ValueMember of an item of DataSource is shown as that item's
    ''' DisplayMember text; any other value (e.g. a text the editor wrote back) is shown as it is.
    ''' </summary>
    Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As System.ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
        ' An IListSource such as a DataTable is read through GetList, whose rows expose their
        ' columns as properties; a plain IList such as a List(Of T) is used directly.
        Dim pLista As IList = If(TypeOf DataSource Is System.ComponentModel.IListSource, CType(DataSource, System.ComponentModel.IListSource).GetList, TryCast(DataSource, IList))
        If pLista IsNot Nothing AndAlso Not String.IsNullOrEmpty(ValueMember) AndAlso Not String.IsNullOrEmpty(DisplayMember) Then
            For Each pPozycja In pLista
                Dim pPola = System.ComponentModel.TypeDescriptor.GetProperties(pPozycja)
                ' Both members must exist on the item, and Object.Equals needs matching types: an
                ' Integer 5 does not equal a Long 5. For example, a stored 5 and an item whose
                ' ValueMember is 5 and DisplayMember is "Red" give "Red". The first match wins.
                If pPola(ValueMember) IsNot Nothing AndAlso pPola(DisplayMember) IsNot Nothing AndAlso Object.Equals(pPola(ValueMember).GetValue(pPozycja), value) Then
                    value = pPola(DisplayMember).GetValue(pPozycja)
                    Exit For
                End If
            Next
        End If
        ' The base class formats whatever value remains, either the substituted display text or
        ' the original value.
        Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
    End Function

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' Return the type of the editing contol that JK_DGV_ComboBox_Cell uses.
            Return GetType(JK_DGV_ComboBox_Cell_EditingControl)
        End Get
    End Property

    ''' <summary>
    ''' The cell's value is handled as String, which matches DefaultNewRowValue below.
    ''' </summary>
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' Return the type of the value that JK_DGV_ComboBox_Cell contains.
            Return GetType(String)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' Use an empty string as the default value.
            Return ("")
        End Get
    End Property

    ''' <summary>
    ''' ErrorIcon is removed from paintParts so the base class skips its standard icon; the custom
    ''' one is drawn afterwards in the bounds computed below.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        ' Draw the cell, excluding the error icon.
        paintParts = paintParts And Not DataGridViewPaintParts.ErrorIcon
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

        ' Draw the error icon if appropriate.
        If Not String.IsNullOrEmpty(errorText) Then
            ' Empty bounds are returned when the cell is too small, in which case DrawImage draws
            ' nothing visible.
            Dim iconBounds As Rectangle = ComputeErrorIconBounds(cellBounds)
            PaintErrorIcon(graphics, clipBounds, iconBounds, errorText)
        End If
    End Sub

    Protected Overrides Sub PaintErrorIcon(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal errorIconBounds As Rectangle, ByVal errorText As String)

        ' InStr returns 0 when the text is absent, so grids whose Name contains "_Header" or
        ' "_Footer" never get an icon.
        If InStr(DataGridView.Name, "_Header") = 0 AndAlso InStr(DataGridView.Name, "_Footer") = 0 Then

            ' The image is chosen by the text the error contains. Any other non-empty error text
            ' draws nothing, even though the cell still has an error.
            If InStr(errorText, "Uzupełnij pole!") <> 0 Then
                Using ikona As Bitmap = My.Resources.Resources.Uwaga_16x16
                    graphics.DrawImage(ikona, errorIconBounds)
                End Using
            ElseIf InStr(errorText, "Zapisz dane!") <> 0 Then
                ' Two 16x16 resource images are combined by JK_Polacz_Image into one image. All
                ' three are disposed by Using after drawing.
                Using zapisz As Bitmap = My.Resources.Resources.ZAPISZ_OK_16x16, piorun As Bitmap = My.Resources.Resources.Piorun_16x16, polaczony As Image = JK_Polacz_Image(zapisz, 1, 1, 16, 16, piorun, 1, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
                    graphics.DrawImage(polaczony, errorIconBounds)
                End Using

            End If
        End If

    End Sub


    ''' <summary>
    ''' The icon is placed at the top right corner of the cell. For a 100x22 cell at X 0, Y 10: the
    ''' icon box is 19x19, which fits, so the icon goes at X 100-4-16 = 80, Y 11, size 16x16.
    ''' </summary>
    Private Function ComputeErrorIconBounds(ByVal cellValueBounds As Rectangle) As Rectangle
        Dim iconPadding As Integer = 3
        Dim iconBoxPaddingWidth As Integer = 4
        Dim iconBoxPaddingHeight As Integer = 1

        Dim iconWidth As Integer = 16
        Dim iconHeight As Integer = 16

        Dim iconBoxWidth As Integer = iconWidth + iconPadding
        Dim iconBoxHeight As Integer = iconHeight + iconPadding

        ' A cell narrower or shorter than 19 pixels (16 plus padding 3) gets no icon.
        If cellValueBounds.Width < iconBoxWidth OrElse cellValueBounds.Height < iconBoxHeight Then
            Return Rectangle.Empty
        End If

        Dim iconBounds As New Rectangle(
          cellValueBounds.Right - iconBoxPaddingWidth - iconWidth,
          cellValueBounds.Y + iconBoxPaddingHeight,
          iconWidth,
          iconHeight)

        Return iconBounds
    End Function

End Class
