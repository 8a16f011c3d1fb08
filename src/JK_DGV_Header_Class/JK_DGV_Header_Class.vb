' Provides a DataGridView column whose cells draw an icon and text from per-cell settings, and a
' column collection that ignores add, insert and remove calls unless a flag is set first. Each
' cell's Tag picks an entry in the owning column's property list and switches icon and text on or
' off. Paint reads that entry's position code and icon through the owning column. The collection's
' CalledByHeader flag lets exactly one gated call through and that call resets it, so the flag
' must be set again before every change.
#Region "Header for JK_DataGridView"
Option Explicit On
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace JK_DGV_Header_Class
#Region "Tworzenie naglowka"
''' <summary>
''' to jest odziedziczona klasa z DataGridViewColumn
''' </summary>
''' <remarks></remarks>
Public Class JK_DataGridViewColumn_TextBox_with_ICO
    Inherits DataGridViewColumn
    Public Property IconList As New List(Of JK_Hydra.JK_Grid_Typ_Kolumny_IconList1)
    Public IconIndex As Integer = 0
    Public ShownText As Boolean = True
    Public ShownIcon As Boolean = True
    Public IconAlign As IconAlignEnum = IconAlignEnum.Left
    ''' <summary>
    ''' Paint indexes this list with each cell's Tag(0); an entry supplies the position code
    ''' Ikona_Polozenie and the Icon drawn in the cell.
    ''' </summary>
    Property Kolumna_CellsProperty As New List(Of JK_Hydra.JK_DataGridViewColumn_TextBox_with_ICO_Kolumna_CellProperty)
    Enum IconAlignEnum
        Left
        Right
    End Enum
    Public Sub New()
        'wykorzystaj sabklase jako contener do przetrzymania indxow
        CellTemplate = New JK_DataGridViewCell_TextBox_with_ICO
        Me.ReadOnly = True
    End Sub
End Class

''' <summary>
''' in this class I drow value od col type txt_with_ico
''' </summary>
''' <remarks></remarks>
Public Class JK_DataGridViewCell_TextBox_with_ICO
    Inherits DataGridViewTextBoxCell
    Protected Overrides Sub Paint( _
            ByVal graphics As System.Drawing.Graphics, _
            ByVal clipBounds As System.Drawing.Rectangle, _
            ByVal cellBounds As System.Drawing.Rectangle, _
            ByVal rowIndex As Integer, _
            ByVal cellState As DataGridViewElementStates, _
            ByVal value As Object, _
            ByVal formattedValue As Object, _
            ByVal errorText As String, _
            ByVal cellStyle As DataGridViewCellStyle, _
            ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
            ByVal paintParts As DataGridViewPaintParts)

        ' The base class paints background, borders and selection with an empty formatted value,
        ' so its own text never overlaps the text drawn below.
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, _
                     value, "", errorText, cellStyle, advancedBorderStyle, paintParts)

        Dim _ownerCol As JK_DataGridViewColumn_TextBox_with_ICO
        ' The cell must sit in a JK_DataGridViewColumn_TextBox_with_ICO, because the code below
        ' reads members that only that column has.
        _ownerCol = OwningColumn

        Dim _Labels_Text_BEgin_Point As Integer = 0
        Dim _ICO_Align As JK_DataGridViewColumn_TextBox_with_ICO.IconAlignEnum = JK_DataGridViewColumn_TextBox_with_ICO.IconAlignEnum.Left

        Dim _iIconWidth As Integer = 0
        ' With no Tag, only the base painting remains, so the cell shows no text at all.
        If Not IsNothing(Me.Tag) Then
            Dim _isShow_ICO As Boolean = True
            Dim _isShow_Lables As Boolean = True

            'from tag
            Dim _IkonaIndex As Icon = Nothing
            With _ownerCol
                ' Codes: "00" shows both with the icon on the left, "10" moves the icon right,
                ' "01" hides the icon, "11" hides the text; any other code keeps the defaults of
                ' left and both shown.
                Select Case .Kolumna_CellsProperty(Me.Tag(0)).Ikona_Polozenie
                    Case "00" : 'lewa 
                    Case "10" : _ICO_Align = JK_DataGridViewColumn_TextBox_with_ICO.IconAlignEnum.Right
                    Case "01" : _isShow_ICO = False
                    Case "11" : _isShow_Lables = False
                End Select

                _IkonaIndex = .Kolumna_CellsProperty(Me.Tag(0)).Ikona_Icon

                ' Tag(1) must also equal 1 for the icon, and Tag(2) for the text, so Tag needs at
                ' least three elements.
                If _isShow_ICO And Me.Tag(1) = 1 Then
                    If _ICO_Align = JK_DataGridViewColumn_TextBox_with_ICO.IconAlignEnum.Left Then
                        graphics.DrawIcon(_IkonaIndex, cellBounds.X + 2, cellBounds.Y)
                    Else
                        ' Example: X=100, width 80 and an icon 16 wide draw the icon at
                        ' 100+80-16-2=162, 2 pixels in from the right edge.
                        graphics.DrawIcon(_IkonaIndex, cellBounds.X + cellBounds.Width - _IkonaIndex.Width - 2, cellBounds.Y)
                    End If
                    ' The width is set only when the icon is drawn, so the text shifts or shrinks
                    ' only then.
                    _iIconWidth = _IkonaIndex.Width
                End If
                'rysuj tescie ala lables nie ala icons
                If _isShow_Lables And Me.Tag(2) = 1 Then
                    ' Font and colours come from the column's inherited style, not from the
                    ' cellStyle argument.
                    Dim _myFont As Font = .InheritedStyle.Font

                    If Not IsNothing(value) Then

                        Dim _myForeColor As Color = .InheritedStyle.ForeColor
                        If (cellState And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected Then _myForeColor = .InheritedStyle.SelectionForeColor

                        Using _myBrush As New SolidBrush(_myForeColor)
                        If _ICO_Align = JK_DataGridViewColumn_TextBox_with_ICO.IconAlignEnum.Left Then
                            ' Example: X=100 and an icon 16 wide start the text at 118, at the top
                            ' of the cell because the begin offset stays 0.
                            graphics.DrawString(CStr(value), _
                                _myFont, _myBrush, _
                                cellBounds.X + _iIconWidth + 2, _
                                cellBounds.Y + _Labels_Text_BEgin_Point)
                        Else
                            Dim rf As New RectangleF
                            rf.X = cellBounds.X
                            rf.Y = cellBounds.Y
                            rf.Height = cellBounds.Height
                            ' Example: width 80 minus 16 minus 2 gives 62, so the text wraps or
                            ' clips before it reaches the right-hand icon.
                            rf.Width = cellBounds.Width - _iIconWidth - 2
                            graphics.DrawString(CStr(value), _
                                _myFont, _myBrush, rf)

                        End If
                        End Using
                    End If
                End If
            End With
        End If
    End Sub


End Class

Public Class JK_DGV_Header_Class_ColumnCollection
    Inherits DataGridViewColumnCollection
    ''' <summary>
    ''' A one-shot switch: the next gated call runs and clears it, and any call after that is
    ''' refused.
    ''' </summary>
    Public Property CalledByHeader As Boolean = False
    Private _parent As DataGridView
    Public Sub New(ByRef dgv As DataGridView)
        MyBase.New(dgv)
        Me._parent = dgv
    End Sub

    ' cannot be added
    Public Overrides Function Add( _
        ByVal columnName As String, _
        ByVal headerText As String) As Integer
        If Me.CalledByHeader Then
            Me.CalledByHeader = False
            Return MyBase.Add(columnName, headerText)
        End If
        ' Without the flag, nothing is added and -1 is returned in place of an index.
        Return -1
    End Function

    ' cannot be added
    Public Overrides Function Add( _
        ByVal dataGridViewColumn As DataGridViewColumn) As Integer
        If Me.CalledByHeader Then
            Me.CalledByHeader = False
            Return MyBase.Add(dataGridViewColumn)
        End If
        Return -1
    End Function

    ' cannot be added
    Public Overrides Sub AddRange(ByVal ParamArray dataGridViewColumns As DataGridViewColumn())
        ' Without the flag, the range is dropped with no return value and no error.
        If Me.CalledByHeader Then
            Me.CalledByHeader = False
            MyBase.AddRange(dataGridViewColumns)
        End If
    End Sub

    ''' <summary>
    ''' Clear is not gated, ignores the flag and leaves it as it was.
    ''' </summary>
    Public Overrides Sub Clear()
        MyBase.Clear()
    End Sub

    ' cannot be inserted
    Public Overrides Sub Insert(
            ByVal columnIndex As Integer, _
            ByVal dataGridViewColumn As DataGridViewColumn)
        If Me.CalledByHeader Then
            Me.CalledByHeader = False
            MyBase.Insert(columnIndex, dataGridViewColumn)
        End If
    End Sub

    ' cannot be removed
    Public Overrides Sub Remove(ByVal columnName As String)
        If Me.CalledByHeader Then
            Me.CalledByHeader = False
            MyBase.Remove(columnName)
        End If
    End Sub


    ' cannot be removed
    Public Overrides Sub Remove(ByVal dataGridViewColumn As DataGridViewColumn)
        If Me.CalledByHeader Then
            Me.CalledByHeader = False
            MyBase.Remove(dataGridViewColumn)
        End If
    End Sub

    ' cannot be removed
    Public Overrides Sub RemoveAt(ByVal index As Integer)
        If Me.CalledByHeader Then
            Me.CalledByHeader = False
            MyBase.RemoveAt(index)
        End If
    End Sub
End Class




#End Region
End Namespace

#End Region
