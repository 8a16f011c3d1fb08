' Keeps a list of grid column descriptions (Kolumna_Class structures) and lets callers find an
' entry by alias, SELECT text or Index field, test whether an alias exists, and change an entry's
' settings. Some of those settings (read-only, display format, null value) are also copied onto
' the matching DataGridView column. UcinaczPaska hooks the grid's vertical scroll bar window and
' forces its height to the client height minus 44 pixels while Windows positions it. JKDGV_Footer
' is a second grid with one row that mirrors the parent's columns, restores each column's summing
' mode from the registry and starts summing where one is stored. Lookups create an empty Kolumny
' list when none exists, while Zmien_Parametry_Kolumny does nothing until the list exists.
Imports System.Runtime.InteropServices

Partial Public Class JKDGV_Class
    Inherits UserControl

    Partial Public Class Kolumny_Class

        ''' <summary>
        ''' Podstawowa funkcja BIBLIOTEKI WYKORZYSTYWANE We WSZYSTKICH FUNKCJACH !!!!
        ''' </summary>
        ''' <param name="SQL_DataColumn_Alias"></param>
        ''' <returns></returns>
        Public Function Oddaj_Kolumne_By_SQL_DataColumn_Alias(ByVal SQL_DataColumn_Alias As String) As Kolumna_Class
            ' Creating the list here means a lookup on a control with no columns returns the empty
            ' default instead of failing. It also leaves Kolumny non-Nothing, so
            ' Zmien_Parametry_Kolumny will no longer skip its work.
            If IsNothing(Kolumny) Then
                Kolumny = New List(Of Kolumna_Class)
            End If
            Try
                ' Find returns the first entry whose trimmed, upper-cased alias or SELECT text
                ' equals the trimmed, upper-cased argument, so " cena " matches an alias "Cena" or
                ' a SELECT text "CENA". A blank alias does not stop a match on the SELECT text.
                ' Kolumna_Class is a structure, so when nothing matches the result is a default
                ' structure with every field Nothing, False or 0, not Nothing.
                Return Kolumny.Find(Function(x) (Not IsNothing(x.SQL_DataColumn_Alias) AndAlso x.SQL_DataColumn_Alias.Trim <> "" AndAlso
                                                 x.SQL_DataColumn_Alias.Trim.ToUpper = SQL_DataColumn_Alias.Trim.ToUpper) OrElse
                                                 (Not IsNothing(x.SQL_DataColumn_Select) AndAlso x.SQL_DataColumn_Select.Trim <> "" AndAlso
                                                 x.SQL_DataColumn_Select.Trim.ToUpper = SQL_DataColumn_Alias.Trim.ToUpper))
            Catch ex As Exception
                bbKomunikat_Error()
            End Try

        End Function
        ''' <summary>
        ''' Gives the position in Kolumny instead of a copy, so a caller can write an edited
        ''' structure back into that slot.
        ''' </summary>
        Public Function Oddaj_Kolumne_By_SQL_DataColumn_Alias_ret_Index(ByVal SQL_DataColumn_Alias As String) As Integer
            If IsNothing(Kolumny) Then
                Kolumny = New List(Of Kolumna_Class)
            End If
            Try
                ' Uses the same test as the lookup above, but FindIndex gives the list position,
                ' or -1 when no entry matches.
                Return Kolumny.FindIndex(Function(x) (Not IsNothing(x.SQL_DataColumn_Alias) AndAlso x.SQL_DataColumn_Alias.Trim <> "" AndAlso
                                                x.SQL_DataColumn_Alias.Trim.ToUpper = SQL_DataColumn_Alias.Trim.ToUpper) OrElse
                                                (Not IsNothing(x.SQL_DataColumn_Select) AndAlso x.SQL_DataColumn_Select.Trim <> "" AndAlso
                                                x.SQL_DataColumn_Select.Trim.ToUpper = SQL_DataColumn_Alias.Trim.ToUpper))
            Catch ex As Exception
                bbKomunikat_Error()
            End Try

        End Function
        ''' <summary>
        ''' Aktualizuje Kolumny()
        ''' </summary>
        ''' <param name="Column_Alias"></param>
        ''' <param name="_DGV_DomyslnieWidoczna"></param>
        ''' <param name="_DGV_WrapMode"></param>
        ''' <param name="_DGV_TylkoDoOdczytu"></param>
        ''' <param name="_DGV_Display_Format"></param>
        ''' <param name="_SQL_DataColumn_Select"></param>
        ''' <param name="_DGV_ColumnHeaderText"></param>
        ''' <param name="_DGV_DefaultCellStyle_NullValue"></param>
        ''' <param name="_DGV_Zablokuj_Pokazanie_Kolumny"></param>
        ''' <param name="_DGV_Typ_Kolumny"></param>
        ''' <param name="_SQL_DataColumn_Typ_Danych"></param>
        Public Sub Zmien_Parametry_Kolumny(ByVal _DGV As DataGridView, ByVal Column_Alias As String,
                                    Optional _DGV_DomyslnieWidoczna As Boolean? = Nothing,
                                    Optional _DGV_WrapMode As Boolean? = Nothing,
                                    Optional _DGV_TylkoDoOdczytu As Boolean? = Nothing,
                                    Optional _DGV_Display_Format As String = Nothing,
                                    Optional _SQL_DataColumn_Select As String = Nothing,
                                    Optional _DGV_ColumnHeaderText As String = Nothing,
                                    Optional _DGV_DefaultCellStyle_NullValue As Object = Nothing,
                                    Optional _DGV_Zablokuj_Pokazanie_Kolumny As Boolean? = Nothing,
                                    Optional _DGV_Typ_Kolumny As DGV_Typ_Kolumny_Enum? = Nothing,
                                    Optional _SQL_DataColumn_Typ_Danych As Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum? = Nothing)
            ' When Kolumny is Nothing the call changes nothing and shows no message.
            If IsNothing(Kolumny) = False Then
                Try

                    ' An alias that matches nothing gives -1, so Kolumny(Index) throws, the
                    ' message box shows the alias with the exception text, and no setting is
                    ' changed.
                    Dim Index As Integer = Oddaj_Kolumne_By_SQL_DataColumn_Alias_ret_Index(Column_Alias)
                    ' t is a copy of the structure, so every edit below touches only t until it is
                    ' stored back at the end.
                    Dim t As Kolumna_Class = Kolumny(Index)
                    ' An optional argument left as Nothing keeps the stored value. The read-only,
                    ' display-format and null-value settings are also pushed to the grid column;
                    ' the others only change the stored description.
                    If Not IsNothing(_SQL_DataColumn_Select) Then
                        t.SQL_DataColumn_Select = _SQL_DataColumn_Select
                    End If
                    If Not IsNothing(_DGV_ColumnHeaderText) Then
                        t.DGV_ColumnHeaderText = _DGV_ColumnHeaderText
                    End If
                    If Not IsNothing(_DGV_Typ_Kolumny) Then
                        t.DGV_Typ_Kolumny = _DGV_Typ_Kolumny.Value
                    End If
                    If Not IsNothing(_SQL_DataColumn_Typ_Danych) Then
                        t.SQL_DataColumn_Typ_Danych = _SQL_DataColumn_Typ_Danych.Value
                    End If
                    If Not IsNothing(_DGV_DomyslnieWidoczna) Then
                        t.DGV_DomyslnieWidoczna = _DGV_DomyslnieWidoczna.Value
                    End If
                    If Not IsNothing(_DGV_WrapMode) Then
                        t.DGV_WrapMode = _DGV_WrapMode.Value
                    End If
                    If Not IsNothing(_DGV_TylkoDoOdczytu) Then
                        t.DGV_TylkoDoOdczytu = _DGV_TylkoDoOdczytu.Value
                        ' The grid column is found by the alias when one is set, otherwise by the
                        ' SELECT text; a name the grid does not hold throws and ends in the message box.
                        _DGV.Columns(If(Not IsNothing(t.SQL_DataColumn_Alias) AndAlso t.SQL_DataColumn_Alias.Trim <> "", t.SQL_DataColumn_Alias, t.SQL_DataColumn_Select)).ReadOnly = _DGV_TylkoDoOdczytu.Value
                    End If
                    ' The grid column that gets the format is found by the alias when it is not
                    ' blank, otherwise by the SELECT text.
                    If Not IsNothing(_DGV_Display_Format) Then
                        t.DGV_Display_Format = _DGV_Display_Format
                        If Not IsNothing(Kolumny(Index).SQL_DataColumn_Alias) AndAlso
                             Kolumny(Index).SQL_DataColumn_Alias.Trim <> "" Then
                            _DGV.Columns(t.SQL_DataColumn_Alias).DefaultCellStyle.Format = _DGV_Display_Format
                        Else
                            _DGV.Columns(t.SQL_DataColumn_Select).DefaultCellStyle.Format = _DGV_Display_Format
                        End If
                        _DGV.Columns(If(Not IsNothing(t.SQL_DataColumn_Alias) AndAlso t.SQL_DataColumn_Alias.Trim <> "", t.SQL_DataColumn_Alias, t.SQL_DataColumn_Select)).DefaultCellStyle.ApplyStyle(_DGV.Columns(If(Not IsNothing(t.SQL_DataColumn_Alias) AndAlso t.SQL_DataColumn_Alias.Trim <> "", t.SQL_DataColumn_Alias, t.SQL_DataColumn_Select)).DefaultCellStyle)

                        ' The decimal places are the length of the part after the dot, so "0.000"
                        ' gives 3 and "#,##0.00" gives 2. Only a _NumericUpDown column with a dot
                        ' in its format gets a non-zero value; any other new format resets it to
                        ' 0.
                        If t.DGV_Typ_Kolumny = DGV_Typ_Kolumny_Enum._NumericUpDown And
                            InStr(_DGV_Display_Format, ".") > 0 Then
                            t._NumericUpDown_DecimalPlaces = _DGV_Display_Format.Split("."c)(1).Trim.Length
                        Else
                            t._NumericUpDown_DecimalPlaces = 0

                        End If
                    End If
                    ' Unlike the two settings above, this one finds the grid column only by the
                    ' alias.
                    If Not IsNothing(_DGV_DefaultCellStyle_NullValue) Then
                        _DGV.Columns(t.SQL_DataColumn_Alias).DefaultCellStyle.NullValue =
                                    _DGV_DefaultCellStyle_NullValue
                        _DGV.Columns(t.SQL_DataColumn_Alias).DefaultCellStyle.ApplyStyle(
                                    _DGV.Columns(t.SQL_DataColumn_Alias).DefaultCellStyle)
                    End If
                    If Not IsNothing(_DGV_Zablokuj_Pokazanie_Kolumny) Then
                        If t.DGV_Zablokuj_Pokazanie_Kolumny <> _DGV_Zablokuj_Pokazanie_Kolumny.Value Then
                            t.DGV_Zablokuj_Pokazanie_Kolumny = _DGV_Zablokuj_Pokazanie_Kolumny.Value
                        End If
                    End If
                    ' Stores the edited copy back at the same position. Without this line every
                    ' change to t is lost, while the grid changes made above would still stay.
                    Kolumny(Index) = t

                Catch ex As Exception
                    MsgBox("Błąd! (Zmien_Parametry_Kolumny) [" & Column_Alias & "] " & ex.Message)
                End Try
            End If
        End Sub
        ''' <summary>
        ''' funkcja Oddający Kolumna_Class na podstawie wartości Column_Alias 
        ''' </summary>
        ''' <param name="Column_Alias"></param>
        ''' <returns></returns>
        Public Function Oddaj_Kolumne(ByVal Column_Alias As String) As Kolumna_Class
            Dim _Kolumna_Class As New Kolumna_Class
            If Not IsNothing(Kolumny) Then

                Try
                    ' Compares only the alias, not the SELECT text. Entries with a Nothing alias
                    ' are skipped. With no match, on
                    ' error, or with no list, the caller gets an empty Kolumna_Class.
                    _Kolumna_Class = Kolumny.Find(Function(p) Not IsNothing(p.SQL_DataColumn_Alias) AndAlso p.SQL_DataColumn_Alias.Trim.ToUpper = Column_Alias.Trim.ToUpper)

                    Return _Kolumna_Class
                Catch ex As Exception
                    MsgBox("Oddaj_Kolumne(Column_Alias as string)")
                End Try


            End If

        End Function
        ''' <summary>
        ''' funkcja Oddający Kolumna_Class na podstawie wartości Column_Index
        ''' </summary>
        ''' <param name="Column_Index"></param>
        ''' <returns></returns>
        Public Function Oddaj_Kolumne(ByVal Column_Index As Integer) As Kolumna_Class
            ' Matches the structure's Index field, not its position in the list, so Column_Index 3
            ' finds the entry whose Index is 3 wherever it sits. With no match the result is a
            ' default structure whose Index is 0. With no list the function ends without a Return
            ' and also gives a default structure.
            Dim _Kolumna_Class As New Kolumna_Class
            If Not IsNothing(Kolumny) Then

                Try
                    _Kolumna_Class = Kolumny.Find(Function(p) p.Index = Column_Index)

                    Return _Kolumna_Class
                Catch ex As Exception
                    MsgBox("Oddaj_Kolumne(Column_Index as integer)")
                End Try


            End If

        End Function
        ''' <summary>
        ''' Sprawdza czy Column_Alias istnieje w Kolumny()
        ''' </summary>
        ''' <param name="Column_Alias"></param>
        ''' <returns></returns>
        Public Function ContainsKey(ByVal Column_Alias As String) As Boolean
            ' Stays False when Kolumny is Nothing and when no alias matches. It also stays False
            ' when Column_Alias is Nothing, because Trim then throws and the message box is shown.
            Dim Ret As Boolean = False
            If Not IsNothing(Kolumny) Then
                Try
                    ' Only the alias is compared. Entries with a Nothing alias are
                    ' skipped.
                    Column_Alias = Column_Alias.Trim.ToUpper
                    ' The argument is normalised once before the loop, and the loop stops at the
                    ' first match.
                    For i = 0 To Kolumny.Count - 1
                        If Not IsNothing(Kolumny(i).SQL_DataColumn_Alias) AndAlso Kolumny(i).SQL_DataColumn_Alias.Trim.ToUpper = Column_Alias Then
                            Ret = True
                            Exit For
                        End If
                    Next

                Catch ex As Exception
                    MsgBox("ContainsKey(Column_Alias As String)")
                End Try
            End If
            Return Ret

        End Function


        ''' <summary>
        ''' Being a structure, each read from Kolumny or assignment copies every field, so a change
        ''' must be stored back into the list. The List fields hold references, so all copies of an
        ''' entry share the same lists. The debugger shows each entry by its alias.
        ''' </summary>
        <DebuggerDisplay("{SQL_DataColumn_Alias}")>
        Public Structure Kolumna_Class

            ''' <summary>
            ''' Oddaj_Kolumne(Integer) searches this field. It is stored per entry and is not the
            ''' list position; nothing here sets it.
            ''' </summary>
            Public Index As Integer

            Public Enum SQL_DataColumn_Typ_Danych_Enum

                Typ_String
                Typ_AutoIncrement
                Typ_Integer
                Typ_Decimal
                Typ_DataTime
                Typ_Image
                Typ_Bit
                Typ_XML
            End Enum

            ''' <summary>
            ''' Rodzaj danych kolumny w oknie konfiguracji kolumn (Form_JK_DGV_Kolumny_Cfg), w kolejności
            ''' pozycji listy wyboru: od niego zależy, które grupy ustawień są dostępne.
            ''' </summary>
            Public Enum Type_of_Data
                ''' <summary>
                ''' The values are fixed because they stand for positions in the selection list, so
                ''' reordering or inserting members shifts which item each value means.
                ''' </summary>
                BOOL_CheckBox = 0
                BOOL_Image = 1
                Lista_Values_From_SQL = 2
                Lista_Values_From_Values_List = 3
                Tekst_Bez_Szukania = 4
                Tekst_Ze_Szukaniem = 5
                Liczba_Naturalna = 6
                Liczba_Rzeczywista = 7
                Data = 8
                Data_Czas = 9
                SQL_Image = 10
                Ukryta = 11
            End Enum

            Public SQL_DataColumn_Typ_Danych As SQL_DataColumn_Typ_Danych_Enum
            Public SQL_DataColumn_Alias As String
            ''' <summary>
            ''' The fallback key: lookups, and the choice of grid column in Zmien_Parametry_Kolumny,
            ''' use it when the alias is blank.
            ''' </summary>
            Public SQL_DataColumn_Select As String
            Public SQL_DataColumn_Name_for_Insert_Update As String
            Public SQL_DataColumn_Not_allow_Null As Boolean
            Public SQL_DataColumn_Wielkosc_Pola As Integer
            Public DGV_ColumnHeaderText As String
            Public DGV_WrapMode As Boolean
            Public DGV_CellAlignment As DataGridViewContentAlignment
            Public DGV_Display_Format As String
            Public DGV_Display_Font_Color_Warunek As String
            Public DGV_Typ_Kolumny As DGV_Typ_Kolumny_Enum
            Public DGV_DomyslnieWidoczna As Boolean
            Public DGV_Czy_Wartosc_Jest_Wymagana As Boolean
            Public DGV_TylkoDoOdczytu As Boolean
            Public DGV_ToolTipText As String
            Public DGV_KolumnaUzytkownika As Boolean
            Public DGV_Zablokuj_Pokazanie_Kolumny As Boolean
            Public _CheckBox_Label_Text_DisplayDataColumnSQL As String
            Public _NumericUpDown_Minimum As Integer
            Public _NumericUpDown_Maximum As Integer
            ''' <summary>
            ''' Zmien_Parametry_Kolumny recalculates this from the display format each time it is
            ''' given a new format.
            ''' </summary>
            Public _NumericUpDown_DecimalPlaces As Integer
            Public _ComboBox_DataColumnSQL As String
            Public _ComboBox_DisplayDataColumnSQL As String
            Public _ComboBox_ValueDataColumnSQL As String
            Public _ComboBox_DisplayDataValues As List(Of String)

            Public _SubDGV_Select As String
            Public _SubDGV_From As String
            Public _SubDGV_Where As String
            Public _SubDGV_OrderBy As String
            Public _SubDGV_CzyKonfiguracja As Boolean
            Public _SubDGV_AutoGenerateColumns As Boolean
            Public _SubDGV_Where_KolumnaParametruSQL As String
            Public _SubDGV_Where_KolumnaParametruDGV As String


            Public Warunki_Kolorowanie_Cel As List(Of Warunki_Kolorowanie_Cel_Class)


        End Structure
    End Class
    ''' <summary>
    ''' ToString returns Name, so a list control with no DisplayMember shows Name while Value stays
    ''' with the item.
    ''' </summary>
    Public Class ListItem
        Public Property Name As String
        Public Property Value As String

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
    ''' <summary>
    ''' Subclasses the window of the parent grid's vertical scroll bar to control its height.
    ''' </summary>
    Private Class UcinaczPaska
        Inherits NativeWindow
        Private _parentDGV As DataGridView
        Public Sub New(ByVal parentDGV As DataGridView)
            _parentDGV = parentDGV
            ' Only the first VScrollBar among the grid's child controls is hooked. If there is
            ' none, no handle is assigned and WndProc never sees a message.
            Dim SBV = _parentDGV.Controls.OfType(Of VScrollBar)().FirstOrDefault
            If SBV IsNot Nothing Then
                AssignHandle(SBV.Handle)
            End If
        End Sub
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

            ' &H46 is WM_WINDOWPOSCHANGING, sent before a window is moved or sized; its LParam
            ' points to a WINDOWPOS that the receiver may edit.
            If m.Msg = &H46 Then
                Dim wp = DirectCast(Runtime.InteropServices.Marshal.PtrToStructure(m.LParam, GetType(WINDOWPOS)), WINDOWPOS)
                ' The target is a top 24 pixels below the client top and a height of the client
                ' height minus 44, so a client height of 300 gives cy 256. The check compares both
                ' y and cy, but only cy is rewritten.
                Dim vTop As Integer = _parentDGV.ClientRectangle.Top + 24
                Dim vHeight As Integer = _parentDGV.ClientRectangle.Height - 22 - 22
                If wp.y <> vTop OrElse wp.cy <> vHeight Then
                    wp.cy = vHeight
                    ' Writes into the memory the message points to, so the new height is what
                    ' MyBase.WndProc passes on. False is passed because WINDOWPOS holds no
                    ' references to release.
                    Runtime.InteropServices.Marshal.StructureToPtr(wp, m.LParam, False)
                End If
            End If
            ' Every message, changed or not, goes on to the default handling.
            MyBase.WndProc(m)
        End Sub
        ''' <summary>
        ''' Sequential layout keeps the fields in the order of the Win32 WINDOWPOS, so
        ''' PtrToStructure and StructureToPtr map them correctly; the fields must not be reordered.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Private Structure WINDOWPOS
            Public hwnd As IntPtr
            Public hwndInsertAfter As IntPtr
            Public x As Integer
            Public y As Integer
            Public cx As Integer
            Public cy As Integer
            Public flags As Integer
        End Structure
    End Class
    Partial Public Class JKDGV_Footer
        Inherits DataGridView

        ''' <summary>
        ''' The grid whose columns this footer mirrors. It is declared WithEvents so its events can
        ''' be handled.
        ''' </summary>
        Private WithEvents JKDGV_Footer__parentDGV As DataGridView
        Private JKDGV_Footer__Zaznaczone_Wiersze As JK_Dictionary_DataGridViewRow
        ''' <summary>
        ''' Holds the parent's index of "Column_CheckBox" once the footer column for it has been
        ''' created.
        ''' </summary>
        Private JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex As Integer

        ''' <summary>
        ''' Context menu of the sum row, whose items choose how a footer cell sums its column, copy
        ''' a sum or clear the sums.
        ''' </summary>
        Friend WithEvents JKDGV_Footer_ContextMenuStrip_WierszSum As ContextMenuStrip
        Friend WithEvents JKDGV_Footer_TSMI_WierszSum_Minimum As ToolStripMenuItem
        Friend WithEvents JKDGV_Footer_TSMI_WierszSum_Licznik As ToolStripMenuItem
        Friend WithEvents JKDGV_Footer_TSMI_WierszSum_Maksimum As ToolStripMenuItem
        Friend WithEvents JKDGV_Footer_TSMI_WierszSum_Suma As ToolStripMenuItem
        Friend WithEvents JKDGV_Footer_TSMI_WierszSum_Zaznaczone As ToolStripMenuItem
        Friend WithEvents JKDGV_Footer_TSMI_WierszSum_Brak As ToolStripMenuItem
        Friend WithEvents JKDGV_Footer_TSMI_WierszSum_KopiujSume As ToolStripMenuItem
        Friend WithEvents JKDGV_Footer_TSMI_WierszSum_KasujSumy As ToolStripMenuItem


#Region "Funkcja ustawia podstawowe parametry DGV i ustawia rysowanie sumy na formaterze"
        ''' <summary>
        ''' Creates the footer column for one parent column, if it is not there yet, and restores
        ''' that column's summing mode.
        ''' </summary>
        Private Sub JKDGV_Footer_SetColumns(ByVal _ColumnName As String)

            ' Summing is resumed on every call, even when the parent grid has no columns.
            Wstrzymaj_Sumowanie_JKDGV_Class = False
            If JKDGV_Footer__parentDGV.Columns.Count > 0 Then
                ' This flag is False while a column is being added and is set back to True at the
                ' end, but only when the parent has columns.
                JKDGV_Footer__killAddColumns = False
                ' Set to True here and not reset by this method.
                JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = True
                Dim ParentColumn = JKDGV_Footer__parentDGV.Columns(_ColumnName)

                ' The name check makes repeated calls for the same column do nothing beyond the
                ' flags above, so the method can be called for every parent column more than once.
                If Not Me.Columns.Contains(ParentColumn.Name & "_JKDGV_Footer") Then
                    Dim Nowa_Kolumna_JKDGV_Footer As New DataGridViewTextBoxColumn

                    Nowa_Kolumna_JKDGV_Footer.Name = ParentColumn.Name & "_JKDGV_Footer"
                    Nowa_Kolumna_JKDGV_Footer.DataPropertyName = ""
                    Nowa_Kolumna_JKDGV_Footer.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    Nowa_Kolumna_JKDGV_Footer.Resizable = DataGridViewTriState.False

                    Nowa_Kolumna_JKDGV_Footer.HeaderText = " " & vbCrLf & " "
                    ' The checkbox column gets a fixed 24 pixels, is frozen and is shown first.
                    ' Every other column copies the parent's width, auto-size mode, display order
                    ' and frozen state. All columns copy the parent's visibility.
                    If ParentColumn.Name = "Column_CheckBox" Then

                        Nowa_Kolumna_JKDGV_Footer.Width = 24
                        Nowa_Kolumna_JKDGV_Footer.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        Nowa_Kolumna_JKDGV_Footer.DisplayIndex = 0
                        Nowa_Kolumna_JKDGV_Footer.Frozen = True
                        JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex = ParentColumn.Index
                    Else

                        Nowa_Kolumna_JKDGV_Footer.DefaultCellStyle.BackColor = Color.LightGray
                        Nowa_Kolumna_JKDGV_Footer.DefaultCellStyle.SelectionBackColor = Color.SandyBrown
                        Nowa_Kolumna_JKDGV_Footer.Width = ParentColumn.Width
                        Nowa_Kolumna_JKDGV_Footer.AutoSizeMode = ParentColumn.AutoSizeMode
                        Nowa_Kolumna_JKDGV_Footer.DisplayIndex = ParentColumn.DisplayIndex
                        Nowa_Kolumna_JKDGV_Footer.Frozen = ParentColumn.Frozen

                    End If

                    Nowa_Kolumna_JKDGV_Footer.ReadOnly = True
                    Nowa_Kolumna_JKDGV_Footer.DefaultCellStyle.ApplyStyle(Nowa_Kolumna_JKDGV_Footer.DefaultCellStyle)
                    Nowa_Kolumna_JKDGV_Footer.Visible = ParentColumn.Visible


                    Columns.Add(Nowa_Kolumna_JKDGV_Footer)
                    If Nowa_Kolumna_JKDGV_Footer.Name = "Column_CheckBox_JKDGV_Footer" Then
                        JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex = JKDGV_Footer__parentDGV.Columns("Column_CheckBox").Index
                    End If
                    ' Copying the fill weight lets Fill-mode footer columns keep the same
                    ' proportions as the parent's columns.
                    Nowa_Kolumna_JKDGV_Footer.FillWeight = ParentColumn.FillWeight

                    ' The footer holds a single row, which must exist before the Tag of its cells
                    ' can be set below.
                    If Me.RowCount = 0 Then
                        Me.Rows.Add()
                    End If

                    If Nowa_Kolumna_JKDGV_Footer.Visible Then
                        ' Only visible columns read the registry. The key joins the top-level form
                        ' name, the parent grid name, "WierszSum" and the footer column name, for
                        ' example "Form1.DGV1.WierszSum.Cena_JKDGV_Footer".
                        Dim _wartosc_Rejestru = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum" & "." & Nowa_Kolumna_JKDGV_Footer.Name, False)
                        If Not IsNothing(_wartosc_Rejestru) AndAlso _wartosc_Rejestru.ToString.Trim <> "" Then

                            ' A stored value is split on commas and kept as a String array. Hidden
                            ' columns and columns with nothing stored get an Object array of Brak
                            ' and False, so code reading the Tag sees either shape.
                            Me.Rows(0).Cells(Nowa_Kolumna_JKDGV_Footer.Index).Tag = _wartosc_Rejestru.ToString.Split(","c)
                            ' A first part equal to Brak means no summing. Any other kind adds the
                            ' parent column to JKDGV_Footer__columnsToSum and computes its sum at
                            ' once.
                            If _wartosc_Rejestru.ToString.Split(","c)(0) = JK_Hydra.Rodzaj_Sumowania.Brak Then

                            Else
                                JKDGV_Footer__columnsToSum.Add(ParentColumn.Name)
                                JKDGV_Footer_SumujKolumny(ParentColumn.Name)
                            End If
                        Else
                            Me.Rows(0).Cells(Nowa_Kolumna_JKDGV_Footer.Index).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                        End If
                    Else
                        Me.Rows(0).Cells(Nowa_Kolumna_JKDGV_Footer.Index).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                    End If


                End If
                JKDGV_Footer__killAddColumns = True
            End If

        End Sub
#End Region

    End Class
End Class
