' Grid cell that holds HTML as a String and is edited in a JK_DGV_HTML_Cell_EditingControl, whose
' WebBrowser1 receives the formatted value. Painting replaces the grid's standard error icon.
' Paint suppresses the standard icon, computes a 16-pixel box near the cell's top-right corner and
' passes it to PaintErrorIcon, which picks a bitmap by the error text.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Public Class JK_DGV_HTML_Cell
    Inherits DataGridViewTextBoxCell
    Private _InitializeComponent As Boolean = True
    Public Sub New()
        _InitializeComponent = False
    End Sub
    Public Overrides Function Clone() As Object
        ' The base clone creates an instance of the same runtime type, so this cast holds.
        Return CType(MyBase.Clone(), JK_DGV_HTML_Cell)
    End Function
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' EditType makes the grid create this control type, so the cast matches.
        Dim ctl As JK_DGV_HTML_Cell_EditingControl = DirectCast(DataGridView.EditingControl, JK_DGV_HTML_Cell_EditingControl)
        ' Text that is empty or only whitespace becomes "", so the browser starts without a
        ' document.
        If initialFormattedValue.ToString.Trim = "" Then initialFormattedValue = ""
        ctl.WebBrowser1.DocumentText = initialFormattedValue
    End Sub
    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(JK_DGV_HTML_Cell_EditingControl)
        End Get
    End Property
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(String)
        End Get
    End Property
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' New rows start with "" rather than Nothing, which matches the String value type.
            Return ""
        End Get
    End Property
    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        ' Clearing the ErrorIcon flag stops the base from drawing its own icon. The custom icon is
        ' drawn below, and only when errorText is non-empty.
        paintParts = paintParts And Not DataGridViewPaintParts.ErrorIcon
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        If Not String.IsNullOrEmpty(errorText) Then
            Dim iconBounds As Rectangle = ComputeErrorIconBounds(cellBounds)
            PaintErrorIcon(graphics, clipBounds, iconBounds, errorText)
        End If
    End Sub
    Protected Overrides Sub PaintErrorIcon(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal errorIconBounds As Rectangle, ByVal errorText As String)
        ' InStr returns 0 when the text is absent, so icons appear only in grids whose name
        ' contains neither "_Header" nor "_Footer".
        If InStr(DataGridView.Name, "_Header") = 0 AndAlso InStr(DataGridView.Name, "_Footer") = 0 Then
            ' Error text that contains neither marker string gets no icon.
            If InStr(errorText, "Uzupełnij pole!") <> 0 Then
                Using uwaga As Bitmap = My.Resources.Uwaga_16x16
                    graphics.DrawImage(uwaga, errorIconBounds)
                End Using
            ElseIf InStr(errorText, "Zapisz dane!") <> 0 Then
                Using zapisz As Bitmap = My.Resources.ZAPISZ_OK_16x16, piorun As Bitmap = My.Resources.Piorun_16x16
                    ' Both bitmaps go to JK_Polacz_Image and the image it returns is drawn; the
                    ' Using blocks dispose all three.
                    Using composite As Image = JK_Funkcje_Graficzne.JK_Polacz_Image(zapisz, 1, 1, 16, 16, piorun, 1, 1, 16, 16, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
                        graphics.DrawImage(composite, errorIconBounds)
                    End Using
                End Using
            End If
        End If
    End Sub
    Private Function ComputeErrorIconBounds(ByVal cellValueBounds As Rectangle) As Rectangle
        Dim iconSize As Integer = 16
        Dim iconSize_plus_frame As Integer = 16

        ' A width or height below 19 returns Rectangle.Empty; for example, a cell 100 wide and 18
        ' high gets Empty.
        If cellValueBounds.Width < 3 + iconSize_plus_frame OrElse cellValueBounds.Height < 3 + iconSize_plus_frame Then
            Return Rectangle.Empty
        End If
        ' Calculate the coordinates of the error icon based on the coordinates of the cell's value area.
        Dim iconBounds As Rectangle = New Rectangle(cellValueBounds.Right - 4 - iconSize, cellValueBounds.Y + 1, iconSize, iconSize_plus_frame)


        ' Example: cell bounds X=0, Y=10, width 100, height 22 give a 16-by-16 box at X=80, Y=11,
        ' which is 4 pixels in from the right edge and 1 pixel below the top.
        Return iconBounds
    End Function
End Class
