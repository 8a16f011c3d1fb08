''' <summary>
''' A grid cell that keeps the settings of a checkbox-list editor and passes them on: the data
''' source, display and value members, drop-down width, current selections, text colour and font.
''' Clone copies these settings into each new cell. InitializeEditingControl copies them into the
''' grid's editing control whenever editing starts, so a setting changed on a cell takes effect at
''' its next edit. The stored value is text, and new rows start empty. Painting draws an ordinary
''' text cell but replaces the standard error glyph with a 16x16 bitmap chosen from the error text.
''' </summary>
Public Class JK_DGV_CheckBoxList_Cell
    Inherits DataGridViewTextBoxCell

    Private _Czy_ReadOnly As Boolean = False
    Public Property Czy_ReadOnly() As Boolean
        Get
            Return _Czy_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            _Czy_ReadOnly = value
        End Set
    End Property


    Private _DisplayMember As String
    Public Property DisplayMember() As String
        Get
            Return _DisplayMember
        End Get
        Set(ByVal value As String)
            _DisplayMember = value
        End Set
    End Property

    Private _ValueMember As String
    Public Property ValueMember() As String
        Get
            Return _ValueMember
        End Get
        Set(ByVal value As String)
            _ValueMember = value
        End Set
    End Property

    Private _DataSource As Object
    Public Property DataSource() As Object
        Get
            Return _DataSource
        End Get
        Set(ByVal value As Object)
            _DataSource = value
        End Set
    End Property

    Private _DropDownWidth As Integer
    Public Property DropDownWidth() As Integer
        Get
            Return _DropDownWidth
        End Get
        Set(ByVal value As Integer)
            ' Zero or a negative value is stored as 1, so -5 and 0 both become 1 and the width is
            ' never below 1.
            If Not value > 0 Then value = 1
            _DropDownWidth = value
        End Set
    End Property


    Private _AktualneZaznaczone_ByDisplajText As List(Of String)
    Public Property AktualneZaznaczone_ByDisplajText() As List(Of String)
        Get
            Return _AktualneZaznaczone_ByDisplajText
        End Get
        Set(ByVal value As List(Of String))
            _AktualneZaznaczone_ByDisplajText = value
        End Set
    End Property

    Private _AktualneZaznaczone_ByIndex As List(Of Integer)
    Public Property AktualneZaznaczone_ByIndex() As List(Of Integer)
        Get
            Return _AktualneZaznaczone_ByIndex
        End Get
        Set(ByVal value As List(Of Integer))
            _AktualneZaznaczone_ByIndex = value
        End Set
    End Property

    Private _Text_ForeColor As Color
    Public Property Text_ForeColor() As Color
        Get
            Return _Text_ForeColor
        End Get
        Set(ByVal value As Color)
            _Text_ForeColor = value
        End Set
    End Property

    Private _Text_Font As Font
    Public Property Text_Font() As Font
        Get
            Return _Text_Font
        End Get
        Set(ByVal value As Font)
            _Text_Font = value
        End Set
    End Property

    Private _InitializeComponent As Boolean = True
    ''' <summary>
    ''' Each field is written back through its own property, so setter rules apply to the defaults.
    ''' DropDownWidth starts at 0 and leaves the constructor as 1, while the lists stay Nothing.
    ''' </summary>
    Public Sub New()

        Me.Czy_ReadOnly = _Czy_ReadOnly
        Me.DisplayMember = _DisplayMember
        Me.ValueMember = _ValueMember
        Me.DataSource = _DataSource
        Me.DropDownWidth = _DropDownWidth

        Me.AktualneZaznaczone_ByDisplajText = _AktualneZaznaczone_ByDisplajText
        Me.AktualneZaznaczone_ByIndex = _AktualneZaznaczone_ByIndex

        Me.Text_ForeColor = _Text_ForeColor
        Me.Text_Font = _Text_Font

        _InitializeComponent = False
    End Sub


    Public Overrides Function Clone() As Object

        ' The base clone produces a cell of this type. The assignments below copy references only,
        ' so the clone shares this cell's selection lists, data source and Font objects, and a
        ' change made through either list is seen by both cells.
        Dim dataGridViewCell As JK_DGV_CheckBoxList_Cell = CType(MyBase.Clone(), JK_DGV_CheckBoxList_Cell)

        dataGridViewCell.Czy_ReadOnly = Me.Czy_ReadOnly
        dataGridViewCell.DisplayMember = Me.DisplayMember
        dataGridViewCell.ValueMember = Me.ValueMember
        dataGridViewCell.DataSource = Me.DataSource
        dataGridViewCell.DropDownWidth = Me.DropDownWidth

        dataGridViewCell.AktualneZaznaczone_ByDisplajText = Me.AktualneZaznaczone_ByDisplajText
        dataGridViewCell.AktualneZaznaczone_ByIndex = Me.AktualneZaznaczone_ByIndex

        dataGridViewCell.Text_ForeColor = Me.Text_ForeColor
        dataGridViewCell.Text_Font = Me.Text_Font

        Return dataGridViewCell

    End Function

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)

        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ' EditType names JK_DGV_CheckBoxList_Cell_EditingControl, so the grid's editing control is
        ' of that type and the cast holds. The same control may serve different cells, which is
        ' why every setting is copied again on each call.
        Dim ctl As JK_DGV_CheckBoxList_Cell_EditingControl = CType(Me.DataGridView.EditingControl, JK_DGV_CheckBoxList_Cell_EditingControl)

        If initialFormattedValue.ToString().Trim() = "" Then
            initialFormattedValue = ""
        End If

        ctl.Czy_ReadOnly = Me.Czy_ReadOnly
        ctl.DisplayMember = Me.DisplayMember
        ctl.ValueMember = Me.ValueMember
        ctl.DataSource = Me.DataSource
        ctl.DropDownWidth = Me.DropDownWidth

        ctl.AktualneZaznaczone_ByDisplajText = Me.AktualneZaznaczone_ByDisplajText
        ctl.AktualneZaznaczone_ByIndex = Me.AktualneZaznaczone_ByIndex

        ctl.Text_ForeColor = Me.Text_ForeColor
        ctl.Text_Font = Me.Text_Font

    End Sub

    Public Overrides ReadOnly Property EditType() As Type

        Get

            Return GetType(JK_DGV_CheckBoxList_Cell_EditingControl)

        End Get

    End Property

    Public Overrides ReadOnly Property ValueType() As Type

        Get

            ' Values are stored and parsed as text, and DefaultNewRowValue gives a new row an
            ' empty string rather than Nothing.
            Return GetType(String)

        End Get

    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object

        Get

            Return ""

        End Get

    End Property


    ''' <summary>
    ''' The ErrorIcon flag is removed for the base call, so only the icon chosen in
    ''' PaintErrorIcon is drawn.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer,
            ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String,
            ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

        ' First paint the borders and background of the cell.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts And Not DataGridViewPaintParts.ErrorIcon)

        'Jesli jakis blad
        If Not String.IsNullOrEmpty(errorText) Then
            Dim iconBounds As Rectangle = Me.ComputeErrorIconBounds(cellBounds)
            PaintErrorIcon(graphics, clipBounds, iconBounds, errorText)
        End If

    End Sub

    Protected Overrides Sub PaintErrorIcon(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal errorIconBounds As System.Drawing.Rectangle, ByVal errorText As String)
        ' The icon is suppressed when the grid's name contains _Header or _Footer. InStr returns 0
        ' when the text is absent, so any nonzero result means a match.
        Dim Ikona As Boolean = True
        If InStr(Me.DataGridView.Name, "_Header") <> 0 Or InStr(Me.DataGridView.Name, "_Footer") <> 0 Then
            Ikona = False
        End If

        If Ikona Then
            ' The icon is chosen by text inside the message. A message containing "Uzupełnij
            ' pole!" gets the warning bitmap, and one containing "Zapisz dane!" gets a combined
            ' picture. Any other message shows no icon at all, because Paint has already removed
            ' the standard one.
            If InStr(errorText, "Uzupełnij pole!") <> 0 Then
                Using uwaga As Bitmap = My.Resources.Uwaga_16x16
                    graphics.DrawImage(uwaga, errorIconBounds)
                End Using
            ElseIf InStr(errorText, "Zapisz dane!") <> 0 Then
                ' Both 16x16 resource bitmaps go to JK_Polacz_Image, and the image it returns is
                ' drawn. The Using block disposes all three images once drawing ends.
                Using zapisz As Bitmap = My.Resources.ZAPISZ_OK_16x16, piorun As Bitmap = My.Resources.Piorun_16x16, polaczony As Image = JK_Polacz_Image(zapisz, 1, 1, 16, 16, piorun, 1, 1, 16, 16, JK_Img_Struc.Size.Wielkosc_Image_16x16)
                    graphics.DrawImage(polaczony, errorIconBounds)
                End Using
            End If
        End If


    End Sub
    Private Function ComputeErrorIconBounds(ByVal cellValueBounds As Rectangle) As Rectangle

        ' The icon sits 4 pixels in from the right edge and 1 pixel below the top. For a cell at
        ' X=100, Y=20 that is 80 wide and 22 high, Right is 180, so the icon covers X 160 to 176
        ' and Y 21 to 37.
        Dim errorIconWidth As Integer = 16
        Dim errorIconHeight As Integer = 16

        ' A cell narrower or lower than 19 pixels (16 plus 3) gets Rectangle.Empty, so an
        ' 18-pixel-wide cell receives an empty icon area.
        If cellValueBounds.Width < (3 + errorIconWidth) OrElse cellValueBounds.Height < (3 + errorIconHeight) Then
            Return Rectangle.Empty
        End If

        Dim ccwidths = cellValueBounds
        Return New Rectangle(ccwidths.Right - 4 - errorIconWidth, ccwidths.Y + 1, errorIconWidth, errorIconHeight)

    End Function

End Class
