' Wraps a DataGridView together with separate header and footer grids, and keeps the three in
' step. Each column's visibility and header width are read from stored settings, using a key built
' from the top-level control name, the grid name and the column name. Data-source properties keep
' their values locally, and the Where and OrderBy setters also forward them to _Header. Filtering
' is driven from the header. The user picks which column aliases the filter uses in a checked-list
' dialog, and the choice is stored as a "~"-joined string. Ticked rows live in
' _zaznaczone_Wiersze, whose dictionary backs every getter here that returns ticked rows or GUIDs.
Imports System.Windows.Forms

Partial Public Class JKDGV_Class
    Inherits UserControl

#Region "Zmienne"

    ''' <summary>
    ''' The main grid; its TopLevelControl.Name and Name form the first parts of every settings key
    ''' used below, so the grid must already be placed on a form.
    ''' </summary>
    Private Property _LocalDGV As DataGridView
    ''' <summary>
    ''' Footer columns are found by the grid column name plus the suffix "_JKDGV_Footer".
    ''' </summary>
    Protected Friend Property _Footer As JKDGV_Footer
    ''' <summary>
    ''' Header columns are found by the grid column name plus the suffix "_JKDGV_Header", and
    ''' filtering and refreshes are delegated to this object.
    ''' </summary>
    Protected Friend Property _Header As JKDGV_Header


    ''' <summary>
    ''' Reads the stored visibility setting and applies it to the matching column in the grid,
    ''' header and footer. The default passed with the read is "1" or "0", taken from
    ''' _Pokaz_Column_CheckBox for the checkbox column and from the column's DGV_DomyslnieWidoczna
    ''' otherwise. Any exception, such as a missing column or a null TopLevelControl, is caught and
    ''' reported through Form_Status_Dodaj_Opis_Debug.
    ''' </summary>
    Private Sub JKDGV_Kolumna_Visible_Ustaw(_Column_Name As String)
        Try
            Dim _KanalDGV As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(_Column_Name.ToUpper)
            ' Key example: form "FrmA", grid "Dgv1", column "Nazwa" gives
            ' "FrmA#Dgv1#Nazwa#ColumnVisible".
            Dim Kolumna_Vis As String = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV",
                                                                          _LocalDGV.TopLevelControl.Name + "#" + _LocalDGV.Name + "#" & _Column_Name & "#ColumnVisible",
                                                                          IIf(_Column_Name = "Column_CheckBox", IIf(_Pokaz_Column_CheckBox, "1", "0"), IIf(_KanalDGV.DGV_DomyslnieWidoczna, "1", "0")))

            ' The checkbox column ignores the stored value and always follows
            ' _Pokaz_Column_CheckBox.
            If _Column_Name = "Column_CheckBox" Then
                _LocalDGV.Columns.Item(_Column_Name).Visible = _Pokaz_Column_CheckBox
                _Header.Columns.Item(_Column_Name + "_JKDGV_Header").Visible = _Pokaz_Column_CheckBox
                _Footer.Columns.Item(_Column_Name + "_JKDGV_Footer").Visible = _Pokaz_Column_CheckBox
            Else
                ' Only the exact string "1" shows the column; any other stored value, including
                ' "true", hides it in all three grids.
                _LocalDGV.Columns.Item(_Column_Name).Visible = IIf(Kolumna_Vis = "1", True, False)
                _Header.Columns.Item(_Column_Name + "_JKDGV_Header").Visible = IIf(Kolumna_Vis = "1", True, False)
                _Footer.Columns.Item(_Column_Name + "_JKDGV_Footer").Visible = IIf(Kolumna_Vis = "1", True, False)

            End If

        Catch ex As Exception
            Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Visible_Ustaw) " + ex.Message, False, "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Same as JKDGV_Kolumna_Visible_Ustaw, but for non-checkbox columns the header and footer
    ''' columns are addressed by position, so _Column_Index must match their column order. The main
    ''' grid column is still found by name. Errors are reported under the same method name as the
    ''' other overload.
    ''' </summary>
    Private Sub JKDGV_Kolumna_Visible_Ustaw1(_Column_Index As Integer, _Column_Name As String)
        Try
            Dim _KanalDGV As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(_Column_Name.ToUpper)
            Dim Kolumna_Vis As String = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV",
                                                _LocalDGV.TopLevelControl.Name + "#" + _LocalDGV.Name + "#" & _Column_Name & "#ColumnVisible",
                                                        IIf(_Column_Name = "Column_CheckBox", IIf(_Pokaz_Column_CheckBox, "1", "0"), IIf(_KanalDGV.DGV_DomyslnieWidoczna, "1", "0")))

            If _Column_Name = "Column_CheckBox" Then
                _LocalDGV.Columns.Item(_Column_Name).Visible = _Pokaz_Column_CheckBox
                _Header.Columns.Item(_Column_Name + "_JKDGV_Header").Visible = _Pokaz_Column_CheckBox
                _Footer.Columns.Item(_Column_Name + "_JKDGV_Footer").Visible = _Pokaz_Column_CheckBox
            Else
                _LocalDGV.Columns.Item(_Column_Name).Visible = IIf(Kolumna_Vis = "1", True, False)
                _Header.Columns.Item(_Column_Index).Visible = IIf(Kolumna_Vis = "1", True, False)
                _Footer.Columns.Item(_Column_Index).Visible = IIf(Kolumna_Vis = "1", True, False)
            End If

        Catch ex As Exception
            Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Visible_Ustaw) " + ex.Message, False, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Restores only the header column width, from a stored setting read without a default. The
    ''' header index is looked up from the column name first.
    ''' </summary>
    Private Sub JKDGV_Kolumna_Width_Ustaw(_Column_Name As String)
        Try
            Dim _Column_Index As Integer = _Header.Columns.Item(_Column_Name & "_JKDGV_Header").Index
            Dim Kolumna_Width As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV",
                                                _LocalDGV.TopLevelControl.Name + "#" + _LocalDGV.Name + "#" & _Column_Name & "#ColumnWidth", False)

            ' A null or blank stored width leaves the current width unchanged. A non-numeric
            ' string fails the implicit Integer conversion and goes to the Catch block.
            If Not IsNothing(Kolumna_Width) Then
                If Kolumna_Width.Trim <> "" Then _Header.Columns.Item(_Column_Index).Width = Kolumna_Width
            End If

        Catch ex As Exception
            Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Width_Ustaw) " + ex.Message, False, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Index-based overload of JKDGV_Kolumna_Width_Ustaw; _Column_Index must be a valid header
    ''' column position.
    ''' </summary>
    Private Sub JKDGV_Kolumna_Width_Ustaw1(_Column_Index As Integer, _Column_Name As String)
        Try
            Dim Kolumna_Width As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV",
                                                _LocalDGV.TopLevelControl.Name + "#" + _LocalDGV.Name + "#" & _Column_Name & "#ColumnWidth", False)

            If Not IsNothing(Kolumna_Width) Then
                If Kolumna_Width.Trim <> "" Then _Header.Columns.Item(_Column_Index).Width = Kolumna_Width
            End If

        Catch ex As Exception
            Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Width_Ustaw) " + ex.Message, False, "", False)
        End Try
    End Sub


    Private Property DataSource_Type() As DataSource_Type_Enum
        Get
            Return _DataSource_Type
        End Get
        Set(ByVal value As DataSource_Type_Enum)
            _DataSource_Type = value


        End Set
    End Property


    ''' <summary>
    ''' Shared, so one row limit applies to every instance of the control.
    ''' </summary>
    Protected Friend Shared Property DataSource_Select_nTopRows As Integer
        Get
            Return _nTopRows
        End Get
        Set(ByVal value As Integer)
            If Not IsNothing(value) Then
                _nTopRows = value
            End If
        End Set
    End Property

    Public Property DataSource_From As String
        Get
            Return _DataSource_From
        End Get
        Set(ByVal value As String)
            ' A null assignment is ignored and the previous FROM text is kept.
            If Not IsNothing(value) Then
                _DataSource_From = value
            End If
        End Set
    End Property

    Public Property DataSource_Where As String
        Get
            Return _DataSource_Where
        End Get
        Set(ByVal value As String)
            ' A null assignment is ignored. Otherwise the value is stored locally first, so a
            ' failure while forwarding it to _Header does not undo it.
            If Not IsNothing(value) Then
                _DataSource_Where = value
                Try
                    If Not IsNothing(_Header) Then _Header.JKDGV_Header__DataSource_Where = _DataSource_Where
                Catch ex As Exception
                    oo()
                End Try
            End If
        End Set
    End Property

    Public Property DataSource_OrderBy As String
        Get
            Return _DataSource_OrderBy
        End Get
        Set(ByVal value As String)
            ' Same rule as DataSource_Where: null is ignored, the value is stored, then it is
            ' forwarded to _Header when the header exists.
            If Not IsNothing(value) Then
                _DataSource_OrderBy = value
                Try
                    If Not IsNothing(_Header) Then _Header.JKDGV_Header__DataSource_OrderBy = _DataSource_OrderBy
                Catch ex As Exception
                    oo()
                End Try
            End If
        End Set
    End Property

    Private Property DataSource_Czy_Konfiguracja As Boolean
        Get
            Return _Czy_Konfiguracja
        End Get
        Set(ByVal value As Boolean)
            If Not IsNothing(value) Then
                _Czy_Konfiguracja = value
            End If
        End Set
    End Property


#End Region
    ''' <summary>
    ''' Registers a control in _zaznaczone_Wiersze.Lista_Of_Object_For_Change_Enabled; that list is
    ''' processed at the end of Ustaw_Zaznaczone_Wiersze_By_GUID.
    ''' </summary>
    Public Sub Dodaj_Control_Do_EnabledAfterCheck(_Control As Control)
        _zaznaczone_Wiersze.Lista_Of_Object_For_Change_Enabled.Add(_Control)
    End Sub

    Private Sub ClearCheckedRows()
        _zaznaczone_Wiersze.ClearItem()
    End Sub

    ''' <summary>
    ''' Key is a grid row index. The row's DataBoundItem is used late-bound, so it must expose Row,
    ''' with a Column_ID_AutoIncrement field.
    ''' </summary>
    Public Sub AddCheckedRows(Key As Integer)
        If _LocalDGV.Columns.Contains("GUID") Then
            _zaznaczone_Wiersze.AddItem(Key, _LocalDGV.Rows(Key).DataBoundItem.Row.Item("Column_ID_AutoIncrement"), _LocalDGV.Rows(Key).DataBoundItem.Row.Item("GUID"), True)
        Else
            ' With no GUID column a new random GUID is stored, so Oddaj_Zaznaczone_Wiersze_By_GUID
            ' then returns values that match no data row.
            _zaznaczone_Wiersze.AddItem(Key, _LocalDGV.Rows(Key).DataBoundItem.Row.Item("Column_ID_AutoIncrement"), System.Guid.NewGuid, True)
        End If

    End Sub

    ''' <summary>
    ''' Refreshes through the header. Passing True resets _Header.czy_bylo_Ustaw_kolumnyDGV first,
    ''' so the header sets up the grid columns again. A non-null object is remembered in
    ''' _Przekazany_Obiekt_Struktury; the object, even when Nothing, and podstaw_Nothing are then
    ''' passed to the header refresh.
    ''' </summary>
    Public Sub Odswiez_DGV(wymus_pobranie_z_obiektu As Boolean,
                           Optional ByRef _Obiekt_Danych As Object = Nothing,
                           Optional podstaw_Nothing As Boolean = False)

        If wymus_pobranie_z_obiektu Then _Header.czy_bylo_Ustaw_kolumnyDGV = False

        If Not IsNothing(_Obiekt_Danych) Then
            _Przekazany_Obiekt_Struktury = _Obiekt_Danych
        End If

        _Header.Odswiez_LokalneZrodloDanych(_Obiekt_Danych, podstaw_Nothing)

    End Sub

    ''' <summary>
    ''' Clears header filtering, then refreshes with Nie_Zmieniaj so the clear and the reload happen
    ''' together.
    ''' </summary>
    Public Sub Usun_Filtry_DGV()
        _Header.Wyczysc_Filtrowanie(False)

        _Header.Odswiez(JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
    End Sub

    Private Sub Filtruj_TextBox_TextChanged(sender As Object, e As EventArgs)
        Dim FiltrujTextBox As TextBox = CType(sender, TextBox)

        ' Whitespace-only text counts as empty, so both buttons are disabled for it.
        If Not IsNothing(_Filtruj_Button_Kasuj) Then _Filtruj_Button_Kasuj.Enabled = Not (FiltrujTextBox.Text.Trim = "")
        If Not IsNothing(_Filtruj_Button) Then _Filtruj_Button.Enabled = Not (FiltrujTextBox.Text.Trim = "")

    End Sub

    ''' <summary>
    ''' A right click opens a dialog for choosing which column aliases the text filter uses. The
    ''' list leaves out the checkbox column, the ID column and columns with
    ''' DGV_Zablokuj_Pokazanie_Kolumny set. Each item shows the header text, or the alias when the
    ''' header text is blank, and its value is always the alias.
    ''' </summary>
    Private Sub Filtruj_Button_MouseClick(sender As Object, e As MouseEventArgs)

        If e.Button = MouseButtons.Right Then
            Dim Form_CheckedListBox As New JK_Form_CheckedListBox

            With Form_CheckedListBox
                .Form_Text = "Wybór pól do filtrowania"

                For Each Kanal As Kolumny_Class.Kolumna_Class In _Kolumny_New.Kolumny
                    If Kanal.DGV_ColumnHeaderText <> "Column_CheckBox" And Kanal.DGV_ColumnHeaderText <> "Column_ID_AutoIncrement" And Not Kanal.DGV_Zablokuj_Pokazanie_Kolumny Then
                        If IsNothing(Kanal.DGV_ColumnHeaderText) OrElse Kanal.DGV_ColumnHeaderText.Trim = "" Then
                            ' Each alias is matched between "~" separators, so the alias "Nr" does
                            ' not start ticked when the saved string is "~Nr_Dok".
                            .CheckedListBox.Items.Add(New ListItem With {.Name = Kanal.SQL_DataColumn_Alias, .Value = Kanal.SQL_DataColumn_Alias}, ("~" & Filtruj_TextBox_Filtr & "~").Contains("~" & Kanal.SQL_DataColumn_Alias & "~"))
                        Else
                            .CheckedListBox.Items.Add(New ListItem With {.Name = Kanal.DGV_ColumnHeaderText, .Value = Kanal.SQL_DataColumn_Alias}, ("~" & Filtruj_TextBox_Filtr & "~").Contains("~" & Kanal.SQL_DataColumn_Alias & "~"))
                        End If
                    End If
                Next

                ' Sorting reorders the items, so the exact-match pass below looks items up again
                ' by their displayed text.
                .CheckedListBox.Sorted = True

                If (Filtruj_TextBox_Filtr.Trim <> "") Then
                    Dim spl As String() = Filtruj_TextBox_Filtr.Trim.Split("~")
                    For Each itm As String In spl
                        ' FindStringExact matches the display text, so this extra pass only ticks
                        ' items whose label equals a stored alias.
                        Dim idx As Integer = .CheckedListBox.FindStringExact(itm)
                        If idx > -1 Then
                            .CheckedListBox.SetItemChecked(idx, True)
                        End If
                    Next
                End If

                .ShowDialog()

            End With

            ' The stored string is rebuilt from the checked items in sorted display order.
            ' Example: ticking "Data" and "Nr" gives "~Data~Nr", with a leading separator.
            Dim Kolumny As String = ""
            For Each wiersz As ListItem In Form_CheckedListBox.CheckedListBox.CheckedItems
                Kolumny = Kolumny & "~" & wiersz.Value
            Next

            ' Saved however the dialog was closed. This key uses "." separators, e.g.
            ' "FrmA.Dgv1.Filtrowanie".
            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name + "." + _LocalDGV.Name + ".Filtrowanie", Kolumny, False)
            Filtruj_TextBox_Filtr = Kolumny
            Form_CheckedListBox.Dispose()
        End If
    End Sub

    Private Sub Filtruj_TextBox_MouseClick(sender As Object, e As MouseEventArgs)

        ' Ctrl+left click on the filter text box opens the same dialog. Here the alias is also
        ' used as the label when the header text equals the alias.
        If e.Button = MouseButtons.Left AndAlso My.Computer.Keyboard.CtrlKeyDown Then
            Dim Form_CheckedListBox As New JK_Form_CheckedListBox

            With Form_CheckedListBox
                .Form_Text = "Wybór pól do filtrowania"

                For Each Kanal As Kolumny_Class.Kolumna_Class In _Kolumny_New.Kolumny
                    If Kanal.DGV_ColumnHeaderText <> "Column_CheckBox" And Kanal.DGV_ColumnHeaderText <> "Column_ID_AutoIncrement" And Not Kanal.DGV_Zablokuj_Pokazanie_Kolumny Then
                        If IsNothing(Kanal.DGV_ColumnHeaderText) OrElse (Kanal.DGV_ColumnHeaderText.Trim = "" Or Kanal.SQL_DataColumn_Alias = Kanal.DGV_ColumnHeaderText) Then
                            .CheckedListBox.Items.Add(New ListItem With {.Name = Kanal.SQL_DataColumn_Alias, .Value = Kanal.SQL_DataColumn_Alias}, ("~" & Filtruj_TextBox_Filtr & "~").Contains("~" & Kanal.SQL_DataColumn_Alias & "~"))
                        Else
                            .CheckedListBox.Items.Add(New ListItem With {.Name = Kanal.DGV_ColumnHeaderText, .Value = Kanal.SQL_DataColumn_Alias}, ("~" & Filtruj_TextBox_Filtr & "~").Contains("~" & Kanal.SQL_DataColumn_Alias & "~"))
                        End If
                    End If
                Next

                .CheckedListBox.Sorted = True

                If (Filtruj_TextBox_Filtr.Trim <> "") Then
                    Dim spl As String() = Filtruj_TextBox_Filtr.Trim.Split("~")
                    For Each itm As String In spl
                        Dim idx As Integer = .CheckedListBox.FindStringExact(itm)
                        If idx > -1 Then
                            .CheckedListBox.SetItemChecked(idx, True)
                        End If
                    Next
                End If

                .ShowDialog()

            End With

            Dim Kolumny As String = ""
            For Each wiersz As ListItem In Form_CheckedListBox.CheckedListBox.CheckedItems
                Kolumny = Kolumny & "~" & wiersz.Value
            Next

            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name + "." + _LocalDGV.Name + ".Filtrowanie", Kolumny, False)
            Filtruj_TextBox_Filtr = Kolumny
            Form_CheckedListBox.Dispose()
        Else
        End If
    End Sub

    Private Sub Filtruj_TextBox_KeyDown(sender As Object, e As KeyEventArgs)
        ' Enter reapplies the header filter without changing row ticks.
        If (e.KeyCode = Keys.Enter) Or (e.KeyCode = Keys.Enter) Then
            _Header.Odswiez(JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
        End If
    End Sub

    ''' <summary>
    ''' The dictionary is keyed by the row index given to AddItem.
    ''' </summary>
    Public Function Oddaj_Zaznaczone_Wiersze() As Dictionary(Of Integer, JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class)
        Return GetZaznaczone_Wiersze().GetChecked_Dictionary
    End Function

    ''' <summary>
    ''' Reads tick state straight from the bound DataTable, not from _zaznaczone_Wiersze, and
    ''' returns the Koluma_Alias value of each ticked row in table order. It throws if DataSource is
    ''' not a DataTable. DataTable.Rows covers rows hidden by a view filter as well.
    ''' </summary>
    Public Function Oddaj_Zaznaczone_Wiersze(Koluma_Alias As String) As List(Of Object)
        Dim Wiersze_Obj As New List(Of Object)

        Dim DataTable As DataTable = CType(_LocalDGV.DataSource, DataTable)
        For Each Wiersz As DataRow In DataTable.Rows
            If Wiersz.Item("Column_CheckBox") = True Then
                Wiersze_Obj.Add(Wiersz.Item(Koluma_Alias))
            End If
        Next

        Return Wiersze_Obj
    End Function

    ''' <summary>
    ''' Returns the GUID stored for each entry in the ticked-rows dictionary, in its enumeration
    ''' order.
    ''' </summary>
    Public Function Oddaj_Zaznaczone_Wiersze_By_GUID() As List(Of Guid)

        Dim Wiersze_Obj As New List(Of Guid)

        For Each itm As KeyValuePair(Of Integer, JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class) In GetZaznaczone_Wiersze.GetChecked_Dictionary

            Wiersze_Obj.Add(itm.Value.Column_Guid_Value)

        Next

        Return Wiersze_Obj

    End Function


    Public Function GetChecked_Dictionary() As Dictionary(Of Integer, JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class)
        Return GetZaznaczone_Wiersze.GetChecked_Dictionary
    End Function


    Private Function GetZaznaczone_Wiersze() As JK_Dictionary_DataGridViewRow
        Return _zaznaczone_Wiersze
    End Function

    ''' <summary>
    ''' Rebuilds pZaznaczoneWiersze from the auto-increment IDs of ticked rows. When the checkbox
    ''' column is hidden, the list is left empty.
    ''' </summary>
    Private Sub Zapamietaj_Zaznaczone_Wiersze()
        pZaznaczoneWiersze.Clear()

        If _Pokaz_Column_CheckBox Then
            For Each pListItm As KeyValuePair(Of Integer, JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class) In GetChecked_Dictionary()

                pZaznaczoneWiersze.Add(pListItm.Value.Column_ID_AutoIncrement_Value)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless the checkbox column is shown. Otherwise it clears the selection, walks
    ''' every grid row, and reads GUID from the bound data row, so the data must contain a GUID
    ''' field. Matching rows are ticked and added with their row index and ID.
    ''' </summary>
    Public Sub Ustaw_Zaznaczone_Wiersze_By_GUID(wiersze As List(Of Guid))
        If _Pokaz_Column_CheckBox Then

            _zaznaczone_Wiersze.ClearItem()
            ' Rows whose GUID is not in the list are unticked in the grid, matching the
            ' cleared collection.
            For Each dr As DataGridViewRow In _LocalDGV.Rows

                If wiersze.Contains(dr.DataBoundItem.Row.Item("GUID")) Then
                    dr.Cells("Column_CheckBox").Value = True
                    dr.Cells("Column_CheckBox").Value = True

                    If _LocalDGV.Columns.Contains("GUID") Then
                        _zaznaczone_Wiersze.AddItem(dr.Index, dr.DataBoundItem.Row.Item("Column_ID_AutoIncrement"), dr.DataBoundItem.Row.Item("GUID"), False)
                    Else
                        _zaznaczone_Wiersze.AddItem(dr.Index, dr.DataBoundItem.Row.Item("Column_ID_AutoIncrement"), dr.DataBoundItem.Row.Item("GUID"), False)
                    End If

                Else
                    dr.Cells("Column_CheckBox").Value = False
                End If

            Next
            ' Runs only after the selection has been rebuilt, so the registered controls see the
            ' final set of ticked rows.
            _zaznaczone_Wiersze.Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
        End If
    End Sub

End Class
