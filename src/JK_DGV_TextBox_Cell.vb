' A text-box grid cell that carries format, multiline, e-mail and required-value settings, copies
' them in Clone, and passes them to its editing control when editing starts. Validation is done on
' demand: reading Validated_OK runs WalidujDane and reports the inverse of the flag it sets.
' WalidujDane sets Validated_PictureBox_Visible from the required flag, the stored text and, for
' e-mail cells, JK_Poczta_Sprawdz_eMail. Painting suppresses the grid's standard error icon and
' draws a 16 by 16 custom icon chosen by keywords in the error text, except in grids whose names
' contain _Header or _Footer.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Public Class JK_DGV_TextBox_Cell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Despite its name, True here means validation failed; Validated_OK returns the opposite.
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
    ReadOnly Property Validated_OK As Boolean
        Get
            ' The result is recomputed on every read, so it reflects the current TextBox_Text and
            ' flags rather than an earlier result.
            WalidujDane()
            Return Not Validated_PictureBox_Visible
        End Get
    End Property
    Private _Czy_Wartosc_Wymagana As Boolean = False
    Public Property Czy_Wartosc_Wymagana() As Boolean
        Get
            Return _Czy_Wartosc_Wymagana
        End Get
        Set(ByVal value As Boolean)
            _Czy_Wartosc_Wymagana = value
        End Set
    End Property
    Private _Czy_ReadOnly As Boolean
    Public Property Czy_ReadOnly() As Boolean
        Get
            Return _Czy_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            _Czy_ReadOnly = value
            ' A read-only cell cannot be required and is coloured black. Turning read-only off
            ' later leaves both of these values as they are.
            If _Czy_ReadOnly = True Then
                Czy_Wartosc_Wymagana = False
                TextBox_ForeColor = Color.Black
            End If
        End Set
    End Property
    Private _CustomFormat As String = ""
    Public Property CustomFormat As String
        Get
            Return _CustomFormat
        End Get
        Set(value As String)
            _CustomFormat = value
        End Set
    End Property
    Private _MultiLine As Boolean = False
    Public Property MultiLine As Boolean
        Get
            Return _MultiLine
        End Get
        Set(value As Boolean)
            _MultiLine = value
        End Set
    End Property
    Private _ScrollBars_Horizontal As Boolean = False
    Public Property ScrollBars_Horizontal As Boolean
        Get
            Return _ScrollBars_Horizontal
        End Get
        Set(value As Boolean)
            _ScrollBars_Horizontal = value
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
    Private _Pokaz_Ramke As Boolean = False
    Public WriteOnly Property Pokaz_Ramke As Boolean
        Set(value As Boolean)
            _Pokaz_Ramke = value
        End Set
    End Property
    Private _TextBox_ForeColor As Color
    Public Property TextBox_ForeColor() As Color
        Get
            Return _TextBox_ForeColor
        End Get
        Set(ByVal value As Color)
            _TextBox_ForeColor = value
        End Set
    End Property
    Private _TextBox_TextAlign As HorizontalAlignment
    Public Property TextBox_TextAlign() As HorizontalAlignment
        Get
            Return _TextBox_TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            _TextBox_TextAlign = Value
        End Set
    End Property

    Private _TextBox_Text As String
    Public Property TextBox_Text() As String
        Get
            Return _TextBox_Text
        End Get
        Set(ByVal value As String)
            _TextBox_Text = value
        End Set
    End Property

    ''' <summary>
    ''' This is set to False at the end of New. While it is True, WalidujDane leaves the validation
    ''' flag untouched.
    ''' </summary>
    Private _InitializeComponent As Boolean = True
    Public Sub New()
        MyBase.New()

        ' Each setting is assigned its own field default, so a new cell starts with every flag
        ' False, an empty CustomFormat, Color.Empty and a TextBox_Text of Nothing. Going through
        ' the setters runs Czy_ReadOnly's side effect, which does nothing for False.
        CustomFormat = _CustomFormat
        MultiLine = _MultiLine
        ScrollBars_Horizontal = _ScrollBars_Horizontal
        Text_Typ_Email = _Text_Typ_Email
        Czy_Wartosc_Wymagana = _Czy_Wartosc_Wymagana
        Czy_ReadOnly = _Czy_ReadOnly
        Pokaz_Ramke = _Pokaz_Ramke
        TextBox_ForeColor = _TextBox_ForeColor
        Validated_PictureBox_Visible = _Validated_PictureBox_Visible
        TextBox_TextAlign = _TextBox_TextAlign
        TextBox_Text = _TextBox_Text

        _InitializeComponent = False
    End Sub

    Private Sub WalidujDane()
        If _InitializeComponent = True Then Exit Sub
        ' For a required cell, empty or whitespace text fails. Otherwise, an e-mail cell fails
        ' when JK_Poczta_Sprawdz_eMail returns False, and any other text passes.
        If _Czy_Wartosc_Wymagana = True Then
            If String.IsNullOrWhiteSpace(_TextBox_Text) Then
                Validated_PictureBox_Visible = True
                Exit Sub
            Else
                If _Text_Typ_Email = True Then 'tylko gdy Czy_Wartosc_Wymagana jest true
                    Validated_PictureBox_Visible = Not JK_Poczta_Sprawdz_eMail(_TextBox_Text, False)
                    Exit Sub
                Else
                    Validated_PictureBox_Visible = False
                    Exit Sub
                End If
            End If
        Else
            ' For an optional cell, only non-blank e-mail text is checked. An empty optional
            ' e-mail field passes, while non-blank text fails whenever the checker returns False.
            If _Text_Typ_Email = True AndAlso Not String.IsNullOrWhiteSpace(_TextBox_Text) Then
                Validated_PictureBox_Visible = Not JK_Poczta_Sprawdz_eMail(_TextBox_Text, False)
                Exit Sub
            Else
                Validated_PictureBox_Visible = False
                Exit Sub
            End If
        End If

    End Sub
    Public Overrides Function Clone() As Object
        ' MyBase.Clone creates an instance of this cell's own type, so the cast holds. The custom
        ' settings are copied by hand. Pokaz_Ramke and the validation flag are not copied, so the
        ' clone keeps its defaults for them.
        Dim dataGridViewCell As JK_DGV_TextBox_Cell = CType(MyBase.Clone(), JK_DGV_TextBox_Cell)
        dataGridViewCell.CustomFormat = CustomFormat
        dataGridViewCell.MultiLine = MultiLine
        dataGridViewCell.ScrollBars_Horizontal = ScrollBars_Horizontal
        dataGridViewCell.Text_Typ_Email = Text_Typ_Email
        dataGridViewCell.Czy_Wartosc_Wymagana = Czy_Wartosc_Wymagana
        ' Czy_ReadOnly is copied after the required flag, so a read-only source yields a clone
        ' with the required flag cleared. The colour copy on the next line then replaces the Black
        ' that this setter applies.
        dataGridViewCell.Czy_ReadOnly = Czy_ReadOnly
        dataGridViewCell.TextBox_ForeColor = TextBox_ForeColor
        dataGridViewCell.TextBox_TextAlign = TextBox_TextAlign
        dataGridViewCell.TextBox_Text = TextBox_Text
        Return dataGridViewCell
    End Function
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer,
        ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The grid creates the editing control from EditType, so DirectCast succeeds as long as
        ' EditType returns JK_DGV_TextBox_Cell_EditingControl.
        Dim ctl As JK_DGV_TextBox_Cell_EditingControl = DirectCast(DataGridView.EditingControl, JK_DGV_TextBox_Cell_EditingControl)


        ' Whitespace-only values become an empty string; for example, "   " starts editing as "".
        If initialFormattedValue.ToString.Trim = "" Then initialFormattedValue = ""

        ctl.CustomFormat = CustomFormat
        ctl.MultiLine = MultiLine
        ctl.ScrollBars_Horizontal = ScrollBars_Horizontal
        ctl.Text_Typ_Email = Text_Typ_Email
        ctl.Czy_Wartosc_Wymagana = Czy_Wartosc_Wymagana
        ctl.Czy_ReadOnly = Czy_ReadOnly
        ctl.Text_ForeColor = TextBox_ForeColor
        ctl.TextBox_TextAlign = TextBox_TextAlign
        ctl.CurrentText = CType(initialFormattedValue, String)

    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' Zwróć typ Cell editing control, który z JK_DGV_TextBox_Cell_EditingControl
            Return GetType(JK_DGV_TextBox_Cell_EditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property [ValueType]() As Type
        Get
            ' Zwróć typ wartości dla komórki datagrid
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' New rows start with an empty string rather than Nothing, which matches the String ValueType.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return ""
        End Get
    End Property

    Protected Overloads Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        ' Only the ErrorIcon bit is cleared, so the base class still draws the background, content
        ' and borders.
        paintParts = paintParts And Not DataGridViewPaintParts.ErrorIcon

        ' With the bit cleared, the base class draws no standard icon, and the custom icon is
        ' drawn below.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState,
            value, formattedValue, errorText, cellStyle, advancedBorderStyle,
            paintParts)

        If Not String.IsNullOrEmpty(errorText) Then
            ' The icon position comes from the full cellBounds, so the icon sits at the cell's
            ' top-right corner whatever the cell padding.
            Dim iconBounds As Rectangle = ComputeErrorIconBounds(cellBounds)
            PaintErrorIcon(graphics, clipBounds, iconBounds, errorText)
        End If
    End Sub



    Protected Overloads Overrides Sub PaintErrorIcon(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal errorIconBounds As Rectangle, ByVal errorText As String)

        ' InStr returns 0 when the text is absent, so icons are drawn only when the grid's name
        ' contains neither _Header nor _Footer.
        If InStr(Me.DataGridView.Name, "_Header") = 0 AndAlso InStr(Me.DataGridView.Name, "_Footer") = 0 Then
            ' Only two error texts produce an icon. Text containing Uzupełnij pole! draws
            ' Uwaga_16x16, text containing Zapisz dane! draws a combined image, and any other text
            ' draws nothing.
            If InStr(errorText, "Uzupełnij pole!") <> 0 Then
                Using uwaga As Image = My.Resources.Uwaga_16x16
                    graphics.DrawImage(uwaga, errorIconBounds)
                End Using
            ElseIf InStr(errorText, "Zapisz dane!") <> 0 Then
                ' Each My.Resources access creates a new Image, so disposing all three at the end
                ' of the block, including the combined image built from ZAPISZ_OK_16x16 and
                ' Piorun_16x16, frees every bitmap made here.
                Using zapisz As Image = My.Resources.ZAPISZ_OK_16x16, piorun As Image = My.Resources.Piorun_16x16,
                    polaczony As Image = JK_Funkcje_Graficzne.JK_Polacz_Image(zapisz, 1, 1, 16, 16, piorun, 1, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
                    graphics.DrawImage(polaczony, errorIconBounds)
                End Using
            End If
        End If
    End Sub

    Private Function ComputeErrorIconBounds(
        ByVal cellValueBounds As Rectangle) As Rectangle
        Dim IconBounds_Width = 16
        Dim IconBounds_Height = 16

        ' The cell needs at least 19 pixels in each direction. For example, a cell 18 pixels wide
        ' returns Rectangle.Empty.
        If cellValueBounds.Width < 3 + IconBounds_Width OrElse
            cellValueBounds.Height < 3 + IconBounds_Height Then
            Return Rectangle.Empty
        End If

        ' Example: cell bounds X=100, Y=50 and width 80 give Right=180. The icon then spans x from
        ' 160 to 176 and y from 51 to 67, leaving 4 pixels at the right edge.
        Dim ErrorIconBounds As New Rectangle(
            cellValueBounds.Right - 4 - IconBounds_Width, cellValueBounds.Y + 1, IconBounds_Width, IconBounds_Height)
        Return ErrorIconBounds
    End Function
End Class
