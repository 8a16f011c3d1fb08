''' <summary>
''' Komórka kolumny JK_DGV_Column_ProgressBar: wartość liczbowa rysowana jako pasek postępu z
''' procentem. Zakres leży między Mimimum a Maximum (w dowolnej kolejności), np. wartość 25 przy
''' zakresie 0..100 wypełnia ćwierć komórki i pokazuje "25 %".
''' </summary>
Public Class JK_DGV_Column_ProgressBar_Cell
    Inherits DataGridViewTextBoxCell

    Public Property Maximum As Integer = 100
    Public Property Mimimum As Integer = 0

    Public Overrides Function Clone() As Object
        Dim pCell As JK_DGV_Column_ProgressBar_Cell = CType(MyBase.Clone(), JK_DGV_Column_ProgressBar_Cell)
        pCell.Maximum = Me.Maximum
        pCell.Mimimum = Me.Mimimum
        Return pCell
    End Function

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(Integer)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Część zakresu, którą wypełnia wartość: 0 do 1. Wartość pusta lub nieliczbowa daje 0.
    ''' </summary>
    Public Function Oddaj_Wypelnienie(ByVal _Value As Object) As Double
        Dim pOd As Integer = Math.Min(Mimimum, Maximum)
        Dim pDo As Integer = Math.Max(Mimimum, Maximum)
        Dim pWartosc As Double
        If IsNothing(_Value) OrElse IsDBNull(_Value) OrElse Not Double.TryParse(_Value.ToString, pWartosc) Then Return 0
        If pDo = pOd Then Return IIf(pWartosc >= pDo, 1.0, 0.0)
        Return Math.Max(0.0, Math.Min(1.0, (pWartosc - pOd) / (pDo - pOd)))
    End Function

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
        ' Tło, ramka i zaznaczenie jak w zwykłej komórce; treść rysuje pasek.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts And Not DataGridViewPaintParts.ContentForeground)

        Dim pWypelnienie As Double = Oddaj_Wypelnienie(value)
        Dim pPasek As New Rectangle(cellBounds.X + 2, cellBounds.Y + 2, cellBounds.Width - 5, cellBounds.Height - 5)
        If pPasek.Width <= 0 OrElse pPasek.Height <= 0 Then Exit Sub

        Dim pWypelnione As New Rectangle(pPasek.X, pPasek.Y, CInt(pPasek.Width * pWypelnienie), pPasek.Height)
        If pWypelnione.Width > 0 Then
            Using pPedzel As New SolidBrush(Color.FromArgb(120, 190, 120))
                graphics.FillRectangle(pPedzel, pWypelnione)
            End Using
        End If
        graphics.DrawRectangle(Pens.Gray, pPasek)

        Dim pTekst As String = CInt(pWypelnienie * 100) & " %"
        Using pFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            Using pPedzelTekstu As New SolidBrush(cellStyle.ForeColor)
                graphics.DrawString(pTekst, cellStyle.Font, pPedzelTekstu, pPasek, pFormat)
            End Using
        End Using
    End Sub
End Class
