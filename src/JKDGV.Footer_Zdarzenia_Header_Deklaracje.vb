' Declares two DataGridView subclasses nested in JKDGV: a footer grid whose first row shows a
' per-column summary picture and opens a context menu when clicked, and a header grid whose
' fields, menu items and events are declared here. The footer tracks the parent grid in
' JKDGV_Footer__parentDGV: after either grid is sorted, it clears its selection and copies the
' parent's horizontal scroll offset. Each summary cell's Tag holds {summary kind, Boolean}, and
' painting creates it when missing. Two lock flags guard the footer's columns, and once the
' control is on a form, columns added while locked are removed and columns removed while locked
' are put back.
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Linq
Imports System.Data
Imports System.ComponentModel
Imports System.Collections.Generic
Imports FenmeRia.JK_Hydra

Partial Public Class JKDGV
    Inherits System.Windows.Forms.UserControl

#Region "JKDGV_Footer"
    Partial Public Class JKDGV_Footer
        Inherits DataGridView

#Region "Metody"
#Region "Wydarzenia"
#Region "Form"
#End Region

#Region "DataGridView"
        ''' <summary>
        ''' Only the first row is custom-painted. Cells in other rows and the row-header cell
        ''' (ColumnIndex -1) are left to default painting, and so is the first cell while the
        ''' checkbox-column flag is on. Background and content are drawn first, and the summary
        ''' picture is then drawn 2 px in from the cell's top-left corner.
        ''' </summary>
        Private Sub JKDGV_Footer_CellPainting(sender As DataGridView, e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting

            'jeśli wiersz jest pierwszy, a kolumna zawiera przycisk/checkbox 'zaznacz cały wiersz'
            If e.RowIndex = 0 And e.ColumnIndex = 0 And JKDGV_Footer__Pokaz_Column_CheckBox Then
                ' Leaving without setting Handled lets the grid paint this cell normally.
                Exit Sub
            End If

            'Jeśli tylko wiersz jest pierwszy...
            If e.RowIndex = 0 And e.ColumnIndex > -1 Then

                '...podkolorowuje wiersz
                e.PaintBackground(e.ClipBounds, True)
                ' Content is painted before the picture, so the picture lands on top of any cell
                ' text.
                e.PaintContent(e.ClipBounds)

                '...rysuje ikonke sumy
                If IsNothing(sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag) = True Then sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = New Object() {Rodzaj_Sumowania.Brak, False}

                Dim mIcon As Icon
                Dim xIcon As Image
                ' This flag selects one of two picture sets. When it is False, Icon objects are
                ' drawn with DrawIcon, and when it is True, Image objects are drawn with
                ' DrawImage. In both sets Tag(0) chooses the picture, and any kind other than the
                ' five listed gets the last fallback picture.
                If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then

                    'Dobieranie odpowiednio ikonki sumy
                    Select Case sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag(0)
                        Case Rodzaj_Sumowania.Brak : mIcon = CType(pom_Icon_Puste_16x16, Icon)
                        Case Rodzaj_Sumowania.Minimum : mIcon = CType(pom_Icon_Min_16x16, Icon)
                        Case Rodzaj_Sumowania.Licznik : mIcon = CType(pom_Icon_Licznik_16x16, Icon)
                        Case Rodzaj_Sumowania.Maksimum : mIcon = CType(pom_Icon_Max_16x16, Icon)
                        Case Rodzaj_Sumowania.Suma : mIcon = CType(pom_Icon_SUMA_16x16, Icon)
                        Case Else : mIcon = CType(pom_Icon_STOPY_16x16, Icon)
                    End Select

                    'Rysowanie sumy
                    If IsNothing(mIcon) = False Then e.Graphics.DrawIcon(mIcon, e.CellBounds.X + 2, e.CellBounds.Y + 2)
                Else
                    'Dobieranie odpowiednio ikonki sumy
                    Select Case sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag(0)
                        Case Rodzaj_Sumowania.Brak : xIcon = CType(pRodzaj_Sumowania_Brak, Image)
                        Case Rodzaj_Sumowania.Minimum : xIcon = CType(pRodzaj_Sumowania_Minimum, Image)
                        Case Rodzaj_Sumowania.Licznik : xIcon = CType(pRodzaj_Sumowania_Licznik, Image)
                        Case Rodzaj_Sumowania.Maksimum : xIcon = CType(pRodzaj_Sumowania_Maksimum, Image)
                        Case Rodzaj_Sumowania.Suma : xIcon = CType(pRodzaj_Sumowania_Suma, Image)
                        Case Else : xIcon = CType(pRodzaj_Sumowania_STOPY, Image)
                    End Select

                    'Rysowanie sumy
                    If IsNothing(xIcon) = False Then e.Graphics.DrawImage(xIcon, e.CellBounds.X + 2, e.CellBounds.Y + 2)
                End If
                ' Marks the cell as painted so the grid's default painting does not draw over the
                ' picture.
                e.Handled = True
            End If

        End Sub
        ''' <summary>
        ''' Clears the selection when focus is lost, so no footer cell stays highlighted once the
        ''' user moves elsewhere.
        ''' </summary>
        Private Sub JKDGV_Footer_DGV_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
            'Na utratę focusu odznacza zaznaczone komórki
            Me.ClearSelection()
        End Sub
        ''' <summary>
        ''' Handles Sorted from both the parent grid and the footer itself. Copying the parent's
        ''' offset keeps the footer scrolled to the same horizontal position as the parent grid.
        ''' </summary>
        Private Sub JKDGV_Footer_DGV_Sorted(sender As DataGridView, e As EventArgs) Handles JKDGV_Footer__parentDGV.Sorted, Me.Sorted
            'Schowanie komórek 
            Me.ClearSelection()
            Me.HorizontalScrollingOffset = JKDGV_Footer__parentDGV.HorizontalScrollingOffset
        End Sub
        Private Sub JKDGV_Footer_DGV_ME_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseClick

            'Odznacza wszystkie komórki DataGridView
            Me.ClearSelection()

            ' -9999 never equals a column index, so when the checkbox column is absent, no column
            ' is excluded below.
            Dim pomIndexColumnSelection As Integer = -9999
            '-► sprawdza, czy column CheckBox zaznaczania całego wiersza jest widoczny
            If Me.Columns.Contains(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer") Then
                ' The footer's copy of the checkbox column carries the configured name plus the
                ' "_JKDGV_Footer" suffix.
                pomIndexColumnSelection = Me.Columns(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer").Index
            End If


            ' Header clicks have RowIndex -1 and fail this test. For example, a click at row 0,
            ' column 3 with the checkbox column at index 0 passes and opens the menu.
            If e.RowIndex = 0 And pomIndexColumnSelection <> e.ColumnIndex Then '-► wyklucza kolumnę zaznaczania 'całego wiersza'
                ' The menu's Tag receives the mouse button as its integer value, followed by the
                ' row and column indexes, so the clicked cell can be read from the menu. For
                ' example, a right click at row 0, column 3 stores {CInt(MouseButtons.Right), 0,
                ' 3}.
                Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Tag = New Integer() {CInt(e.Button), e.RowIndex, e.ColumnIndex}
                Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Show(Cursor.Position) 'Wyświetlam menu kontekstowe
            End If

        End Sub
#End Region
#End Region

#Region "Właściwości i zdarzenia przesłonięte"
        ''' <summary>
        ''' Holds the footer to a single row. If an add leaves more than one row, the last row is
        ''' removed and RowsAdded is not raised. For example, adding to a one-row footer gives
        ''' RowCount 2, and RemoveAt(1) brings it back to 1.
        ''' </summary>
        Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)
            If RowCount > 1 Then
                Me.Rows.RemoveAt(Me.Rows.Count - 1)
            Else
                MyBase.OnRowsAdded(e)
            End If
        End Sub
        ''' <summary>
        ''' While the add lock is set, new columns are rejected, but only once the control sits on a
        ''' form. Before that, FindForm returns Nothing, so the column stays but the base
        ''' ColumnAdded event is still not raised.
        ''' </summary>
        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
            If Me.JKDGV_Footer__killAddColumns = False Then
                MyBase.OnColumnAdded(e)
            Else

                'Sprawdza czy Formularz już istnieje
                Dim MyForm As Form = Me.FindForm
                If IsNothing(MyForm) = False Then
                    Me.Columns.Remove(e.Column)
                End If

            End If
        End Sub
        ''' <summary>
        ''' While the remove lock is set and the control is on a form, a removed column is inserted
        ''' back. Without a form, the removal stands and the base event is not raised.
        ''' </summary>
        Protected Overrides Sub OnColumnRemoved(e As DataGridViewColumnEventArgs)
            If Me.JKDGV_Footer__killRemoveColumns = False Then
                MyBase.OnColumnRemoved(e)
            Else
                'Sprawdza czy Formularz już istnieje
                Dim MyForm As Form = Me.FindForm
                If IsNothing(MyForm) = False Then
                    ' The removed column's own index is gone; a footer column stands at its parent
                    ' column's index. The add lock is lifted, or OnColumnAdded removes it again.
                    Dim pomKolumna As DataGridViewColumn = Me.JKDGV_Footer__parentDGV.Columns(e.Column.Name.Replace("_JKDGV_Footer", ""))
                    Me.JKDGV_Footer__killAddColumns = False
                    ' For example, "Cena_JKDGV_Footer" looks up "Cena" in the parent. If that
                    ' column has index 5 and the footer now holds 3 columns, the column goes back
                    ' at index 3. If the parent has no such column, the lookup yields Nothing and
                    ' the column is appended at the end.
                    Me.Columns.Insert(If(IsNothing(pomKolumna), Me.Columns.Count, Math.Min(pomKolumna.Index, Me.Columns.Count)), e.Column)
                    Me.JKDGV_Footer__killAddColumns = True
                End If
            End If
        End Sub
#End Region

#End Region

#Region "Właściwości"

#End Region

#Region "Właściwości przesłonięte"

        ''' <summary>
        ''' DataGridView: Gets or sets which JKDGV_Footer control edges are docked to its parent control and determines how the JKDGV control is resized with its parent.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Overrides Property Dock() As DockStyle
            Get
                ' Behaves exactly like the base property; only the attributes differ, hiding Dock
                ' from the designer's property grid and from IntelliSense.
                Return MyBase.Dock
            End Get
            Set(value As DockStyle)
                MyBase.Dock = value
            End Set
        End Property
        ''' <summary>
        ''' DataGridView: Gets or sets a value indicating whether row headers are displayed.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Property RowHeadersVisible() As Boolean
            Get
                ' Shadows, not Overrides, so code that holds the footer through a
                ' DataGridView-typed reference reaches the base property directly.
                Return MyBase.RowHeadersVisible
            End Get
            Set(value As Boolean)
                MyBase.RowHeadersVisible = value
            End Set
        End Property
        ''' <summary>
        ''' DataGridView: Gets or sets a value indicating whether column headers are displayed.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
        Public Shadows Property ColumnHeadersVisible() As Boolean
            Get
                Return MyBase.ColumnHeadersVisible
            End Get
            Set(value As Boolean)
                MyBase.ColumnHeadersVisible = value
            End Set
        End Property
        ''' <summary>
        ''' DataGridView: Gets or sets a value indicating whether the possibility of reordering columns with the mouse is enabled.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
        Public Shadows Property AllowUserToOrderColumns() As Boolean
            Get
                ' Always reports False and discards the assigned value. Because the property
                ' shadows the base one, assigning it through a DataGridView-typed reference still
                ' changes the base grid's setting.
                Return False
            End Get
            Set(value As Boolean)

            End Set
        End Property
        ''' <summary>
        ''' DataGridView: Gets or sets a value indicating whether the user can drag column edges to resize rows.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Property AllowUserToResizeColumns() As Boolean
            Get
                ' Fixed at False with an ignored setter, subject to the same Shadows caveat as the
                ' column-ordering property.
                Return False
            End Get
            Set(value As Boolean)

            End Set
        End Property
        ''' <summary>
        ''' DataGridView: Gets or sets a value indicating whether the user can drag row edges to resize rows.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never), Browsable(False)> _
        Public Shadows Property AllowUserToResizeRows() As Boolean
            Get
                ' Fixed at False with an ignored setter; a DataGridView-typed reference still
                ' reaches the base property.
                Return False
            End Get
            Set(value As Boolean)

            End Set
        End Property

#End Region

#Region "Komponenty"

#End Region

#Region "Dane"
#End Region

    End Class 'Koniec klasy dziedziczonej JKDGV_Footer
#End Region

#Region "Jakieś zapiski"
#End Region

#Region "JKDGV_Header"
    ''' <summary>
    ''' Klasa dziedzicząca DataGridView
    ''' </summary>
    Partial Public Class JKDGV_Header
        Inherits DataGridView

#Region "Właściwości Deklaracje"
        ''' <summary>
        ''' Declared without initializers, so these reference fields are Nothing until assigned
        ''' elsewhere in the class.
        ''' </summary>
        Private JKDGV_Header__LokalneZrodloDanych As DataTable
        Private JKDGV_Header__Zaznaczone_Wiersze As JK_Dictionary_DataGridViewRow

        Private JKDGV_Header__DataSource_Type As DataSource_Type_Enum
        ''' <summary>
        ''' Like every Boolean field here, this starts as False until the class assigns it.
        ''' </summary>
        Private JKDGV_Header__killParentRowAddedEvent As Boolean

        Private JKDGV_Header__killAddColumns As Boolean
        Private JKDGV_Header__killRemoveColumns As Boolean
        ''' <summary>
        ''' Protected Friend makes these strings reachable from the whole assembly and from
        ''' subclasses, not only from this class. They start as Nothing.
        ''' </summary>
        Protected Friend JKDGV_Header__DataSource_From As String
        Protected Friend JKDGV_Header__DataSource_Where As String
        Protected Friend JKDGV_Header__DataSource_OrderBy As String

        Protected Friend JKDGV_Header__DataSource_Czy_Konfiguracja As Boolean

        ''' <summary>
        ''' Starts at 0 until assigned.
        ''' </summary>
        Private JKDGV_Header__nTopRows As Int32

#End Region

#Region "Właściwości Implementacje"
        Private JKDGV_Header__Filtruj_TextBox_Filtr As String
        Private JKDGV_Header__Pokaz_Column_CheckBox As Boolean
#End Region

#Region "Komponenty"

#End Region

        Private JKDGV_Header__czy_parentDGV_ColumnHeadersHeightChanged As Boolean


        ''' <summary>
        ''' Unlike the private local table, this one is Protected Friend, so code elsewhere in the
        ''' assembly can read and replace it.
        ''' </summary>
        Protected Friend JKDGV_Header__PubliczneZrodloDanych As DataTable
        '-► Lista kolumn, które mają być widoczne...
        Private JKDGV_Header__Lista_Kolumn_Do_Pokazania As List(Of String)

        Protected Friend _Kolumna_Blokada_Podczas_Odczytu_Width As Boolean

#Region "Menu kontekstowe"
        ''' <summary>
        ''' WithEvents lets methods in this partial class attach to these menus and items through
        ''' Handles clauses. Assigning a new instance to one of these fields moves those handlers to
        ''' the new object automatically.
        ''' </summary>
        Friend WithEvents Header_ContextMenuStrip_Filtrowanie As Windows.Forms.ContextMenuStrip
        Friend WithEvents Header_TSMI_Rowne As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_NieRowne As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_JestWieksze As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_JestMniejsze As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_Puste As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_NiePuste As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_Zawiera As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_NieZawiera As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_ZaczynaSieOd As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_KonczySieNa As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_WyczyscFiltrKolumny As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_Kolumny_Pokaz_All As Windows.Forms.ToolStripMenuItem
        Friend WithEvents Header_TSMI_Kolumny_Pokaz_Domyslne As Windows.Forms.ToolStripMenuItem
#End Region

#Region "Zdarzenia"
        ''' <summary>
        ''' In VB only this class can raise these events. Subscribers attach with AddHandler or a
        ''' Handles clause, using the signature of each event's delegate type.
        ''' </summary>
        Public Event Sumuj As SumujEventHandler
        Public Event ZaznaczWierszeZapamietaj As ZaznaczWierszeZapamietajEventHandler
        Public Event ZaznaczWiersze As ZaznaczWierszeEventHandler
#End Region

    End Class

#End Region

End Class
