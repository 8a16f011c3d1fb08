' Keeps a main grid, a header grid and a footer grid in step, and tracks which rows are checked.
' Column visibility and width are read from stored settings under "Ustawienia DGV" and applied by
' column name or index. The From, Where and OrderBy properties hold the query text, and Where and
' OrderBy are also copied to _Header, which runs the refreshes. Checked rows live in
' _zaznaczone_Wiersze, keyed by grid row index. The filter-field dialogs save their choice as a
' "~"-separated list of column aliases, both to settings and to Filtruj_TextBox_Filtr.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

Partial Public Class JKDGV_Class
  Inherits UserControl

  ''' <summary>
  ''' The visibility methods find header and footer columns by the main grid's column name plus the
  ''' suffix "_JKDGV_Header" or "_JKDGV_Footer".
  ''' </summary>
  Protected Friend WithEvents _Footer As JKDGV_Footer
  Protected Friend WithEvents _Header As JKDGV_Header

  ''' <summary>
  ''' The delete, delete-checked, duplicate and edit buttons are enabled only while some cell, row
  ''' or column is selected. Each button is checked for Nothing, so any of them may be absent.
  ''' </summary>
  Private Sub _LocalDGV_SelectionChanged(sender As Object, e As EventArgs) Handles _LocalDGV.SelectionChanged
    Dim SelectBoSelectedCells_Count = _LocalDGV.SelectedCells.Count
    Dim SelectBoSelectedRows_Count = _LocalDGV.SelectedRows.Count
    Dim SelectBoSelectedColumns_Count = _LocalDGV.SelectedColumns.Count

    ' All three counts at zero means nothing is selected, and -1 then marks that there is no
    ' current row height. Otherwise the height of the row holding the first selected cell is
    ' stored.
    If SelectBoSelectedCells_Count <= 0 AndAlso SelectBoSelectedRows_Count <= 0 AndAlso SelectBoSelectedColumns_Count <= 0 Then
      _LastCurrentEditRowHeight = -1
      If Not IsNothing(_Kasuj_Button) Then _Kasuj_Button.Enabled = False
      If Not IsNothing(_Kasuj_Zaznaczone_Button) Then _Kasuj_Zaznaczone_Button.Enabled = False
      If Not IsNothing(_Duplikuj_Button) Then _Duplikuj_Button.Enabled = False
      If Not IsNothing(_Edytuj_Button) Then _Edytuj_Button.Enabled = False

    Else
      ' Tutaj jest obsługany wszystko jeżeli jest wiersz aktywny
      _LastCurrentEditRowHeight = _LocalDGV.Rows(_LocalDGV.SelectedCells.Item(0).RowIndex).Height

      If Not IsNothing(_Kasuj_Button) Then _Kasuj_Button.Enabled = True
      If Not IsNothing(_Kasuj_Zaznaczone_Button) Then _Kasuj_Zaznaczone_Button.Enabled = True
      If Not IsNothing(_Duplikuj_Button) Then _Duplikuj_Button.Enabled = True
      If Not IsNothing(_Edytuj_Button) Then _Edytuj_Button.Enabled = True

    End If
  End Sub

  ''' <summary>
  ''' Reads the stored visibility flag and applies it to the same column in the grid, header and
  ''' footer. If no value is stored, a default is written first.
  ''' </summary>
  Private Sub JKDGV_Kolumna_Visible_Ustaw(_Column_Name As String)

    Try
      Dim MojaKolumna As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(_Column_Name.ToUpper)

      ' The key is "<top-level control>#<grid>#<column>#ColumnVisible", with the column name kept
      ' as passed; it is upper-cased only for the Oddaj_Kolumne lookup. Example: form Form1, grid
      ' DGV1, column Nazwa gives "Form1#DGV1#Nazwa#ColumnVisible". The default is "1" or "0",
      ' taken from _Pokaz_Column_CheckBox for the checkbox column and from DGV_DomyslnieWidoczna
      ' for any other column.
      Dim KolumnaVisible As String = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & _Column_Name & "#ColumnVisible", IIf(_Column_Name = "Column_CheckBox", IIf(_Pokaz_Column_CheckBox = True, "1", "0"), IIf(MojaKolumna.DGV_DomyslnieWidoczna = True, "1", "0")))
      ' The checkbox column ignores the stored value and always follows _Pokaz_Column_CheckBox.
      If _Column_Name = "Column_CheckBox" Then
        _LocalDGV.Columns(_Column_Name).Visible = _Pokaz_Column_CheckBox
        _Header.Columns(_Column_Name & "_JKDGV_Header").Visible = _Pokaz_Column_CheckBox
        _Footer.Columns(_Column_Name & "_JKDGV_Footer").Visible = _Pokaz_Column_CheckBox
      Else
        ' Only the exact string "1" shows the column; any other stored text hides it.
        _LocalDGV.Columns(_Column_Name).Visible = IIf(KolumnaVisible = "1", True, False)
        _Header.Columns(_Column_Name & "_JKDGV_Header").Visible = IIf(KolumnaVisible = "1", True, False)
        _Footer.Columns(_Column_Name & "_JKDGV_Footer").Visible = IIf(KolumnaVisible = "1", True, False)
      End If

    Catch ex As Exception
      ' Errors, such as a missing header or footer column, are logged and not rethrown. Any
      ' assignments after the failing one are skipped.
      Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Visible_Ustaw) " & ex.Message, False, "", False)
    End Try

  End Sub

  ''' <summary>
  ''' Same as the name-based version, except that header and footer columns outside the checkbox
  ''' case are addressed by _Column_Index. Their positions must match that index.
  ''' </summary>
  Private Sub JKDGV_Kolumna_Visible_Ustaw1(_Column_Index As Integer, _Column_Name As String)

    Try
      Dim MojaKolumna As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(_Column_Name.ToUpper)

      Dim KolumnaVisible As String = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & _Column_Name & "#ColumnVisible", IIf(_Column_Name = "Column_CheckBox", IIf(_Pokaz_Column_CheckBox = True, "1", "0"), IIf(MojaKolumna.DGV_DomyslnieWidoczna = True, "1", "0")))
      If _Column_Name = "Column_CheckBox" Then

        _LocalDGV.Columns(_Column_Name).Visible = _Pokaz_Column_CheckBox
        _Header.Columns(_Column_Name & "_JKDGV_Header").Visible = _Pokaz_Column_CheckBox
        _Footer.Columns(_Column_Name & "_JKDGV_Footer").Visible = _Pokaz_Column_CheckBox

      Else
        _LocalDGV.Columns(_Column_Name).Visible = IIf(KolumnaVisible = "1", True, False)
        _Header.Columns(_Column_Index).Visible = IIf(KolumnaVisible = "1", True, False)
        _Footer.Columns(_Column_Index).Visible = IIf(KolumnaVisible = "1", True, False)
      End If

    Catch ex As Exception
      Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Visible_Ustaw) " & ex.Message, False, "", False)
    End Try

  End Sub

  ''' <summary>
  ''' Applies a stored width to the header column only. Nothing is written when the key is missing,
  ''' and an empty value is ignored.
  ''' </summary>
  Private Sub JKDGV_Kolumna_Width_Ustaw(_Column_Name As String)

    Try
      ' Despite its name, this holds the header column's index, not a width.
      Dim Kolumna_Width_Aktualna_Wartosc As Integer = _Header.Columns(_Column_Name & "_JKDGV_Header").Index
      Dim KolumnaWidth As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & _Column_Name & "#ColumnWidth", False)

      If IsNothing(KolumnaWidth) = False AndAlso KolumnaWidth.Trim <> "" Then
        ' The stored string is converted to Integer implicitly, so non-numeric text throws and is
        ' logged by the Catch.
        _Header.Columns(Kolumna_Width_Aktualna_Wartosc).Width = KolumnaWidth
      End If

    Catch ex As Exception
      Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Width_Ustaw) " & ex.Message, False, "", False)
    End Try

  End Sub

  ''' <summary>
  ''' Index-based version of the width method; _Column_Name is used only to build the settings key.
  ''' </summary>
  Private Sub JKDGV_Kolumna_Width_Ustaw1(_Column_Index As Integer, _Column_Name As String)

    Try
      Dim KolumnaWidth As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & _Column_Name & "#ColumnWidth", False)

      If IsNothing(KolumnaWidth) = False AndAlso KolumnaWidth.Trim <> "" Then
        _Header.Columns(_Column_Index).Width = KolumnaWidth
      End If

    Catch ex As Exception
      Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Width_Ustaw) " & ex.Message, False, "", False)
    End Try

  End Sub

  Private Property DataSource_Type As DataSource_Type_Enum
    Get
      Return _DataSource_Type
    End Get
    Set(value As DataSource_Type_Enum)
      _DataSource_Type = value
    End Set
  End Property

  ''' <summary>
  ''' The property is Shared, so the top-N row count is one value for all instances.
  ''' </summary>
  Protected Friend Shared Property DataSource_Select_nTopRows As Integer
    Get
      Return _nTopRows
    End Get
    Set(value As Integer)
      If IsNothing(value) = False Then _nTopRows = value
    End Set
  End Property

  ''' <summary>
  ''' Assigning Nothing is ignored and the previous text is kept.
  ''' </summary>
  Public Property DataSource_From As String
    Get
      Return _DataSource_From
    End Get
    Set(value As String)
      If IsNothing(value) = False Then
        _DataSource_From = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Besides storing the text, it is forwarded to the header when one exists, because the header
  ''' performs the filtered refresh. Errors during forwarding go to oo().
  ''' </summary>
  Public Property DataSource_Where As String
    Get
      Return _DataSource_Where
    End Get
    Set(value As String)
      If IsNothing(value) = False Then
        _DataSource_Where = value
        Try

          If IsNothing(_Header) = False Then
            _Header.JKDGV_Header__DataSource_Where = _DataSource_Where
          End If
        Catch ex As Exception
          oo()
        End Try
      End If
    End Set
  End Property

  ''' <summary>
  ''' Same pattern as DataSource_Where: a non-Nothing value is stored and copied to the header.
  ''' </summary>
  Public Property DataSource_OrderBy As String
    Get
      Return _DataSource_OrderBy
    End Get
    Set(value As String)
      If IsNothing(value) = False Then
        _DataSource_OrderBy = value
        Try
          If IsNothing(_Header) = False Then
            _Header.JKDGV_Header__DataSource_OrderBy = _DataSource_OrderBy
          End If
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
    Set(value As Boolean)
      If IsNothing(value) = False Then _Czy_Konfiguracja = value
    End Set
  End Property

  ''' <summary>
  ''' Registers a control whose Enabled state is updated by the checked-rows collection, as
  ''' Ustaw_Zaznaczone_Wiersze_By_GUID triggers after rebuilding it.
  ''' </summary>
  Public Sub Dodaj_Control_Do_EnabledAfterCheck(_Control As Control)
    _zaznaczone_Wiersze.Lista_Of_Object_For_Change_Enabled.Add(_Control)
  End Sub

  Private Sub ClearCheckedRows()
    _zaznaczone_Wiersze.ClearItem()
  End Sub

  ''' <summary>
  ''' Key is the grid row index. The ID comes late-bound from the row's bound DataRow. When the grid
  ''' has no GUID column, a fresh random Guid is stored, so such rows never match GUID-based
  ''' lookups.
  ''' </summary>
  Public Sub AddCheckedRows(Key As Integer)
    If _LocalDGV.Columns.Contains("GUID") Then
      _zaznaczone_Wiersze.AddItem(Key, _LocalDGV.Rows(Key).DataBoundItem.Row.Item("Column_ID_AutoIncrement"), _LocalDGV.Rows(Key).DataBoundItem.Row.Item("GUID"), True)
    Else
      _zaznaczone_Wiersze.AddItem(Key, _LocalDGV.Rows(Key).DataBoundItem.Row.Item("Column_ID_AutoIncrement"), Guid.NewGuid, True)
    End If
  End Sub

  ''' <summary>
  ''' When wymus_pobranie_z_obiektu is True, the header's column-setup flag is reset so it redoes
  ''' the column setup. A non-Nothing data object replaces the stored one before the header reloads,
  ''' then colour filtering rescans all columns.
  ''' </summary>
  Public Sub Odswiez_DGV(wymus_pobranie_z_obiektu As Boolean, Optional ByRef _Obiekt_Danych As Object = Nothing, Optional podstaw_Nothing As Boolean = False)
    If wymus_pobranie_z_obiektu = True Then
      _Header.czy_bylo_Ustaw_kolumnyDGV = False
    End If

    If IsNothing(_Obiekt_Danych) = False Then _Przekazany_Obiekt_Struktury = _Obiekt_Danych
    _Header.Odswiez_LokalneZrodloDanych(_Obiekt_Danych, podstaw_Nothing)

    Filtrowanie_po_Kolorach_SkanujWszystkieKoloryWszystkichKolumnWtle()
  End Sub

  ''' <summary>
  ''' Clears all header filters first, then refreshes without changing any checkboxes.
  ''' </summary>
  Public Sub Usun_Filtry_DGV()
    _Header.Wyczysc_Filtrowanie(False)
    _Header.Odswiez(JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
  End Sub

  ''' <summary>
  ''' Both filter buttons are enabled only while the text is non-blank after trimming.
  ''' </summary>
  Private Sub Filtruj_TextBox_TextChanged(sender As Object, e As EventArgs)
    Dim TextBox = DirectCast(sender, TextBox)

    If IsNothing(_Filtruj_Button_Kasuj) = False Then
      _Filtruj_Button_Kasuj.Enabled = TextBox.Text.Trim <> ""
    End If
    If IsNothing(_Filtruj_Button) = False Then
      _Filtruj_Button.Enabled = TextBox.Text.Trim <> ""
    End If


  End Sub

  ''' <summary>
  ''' A right click opens a list of filterable columns, excluding the checkbox column, the ID column
  ''' and columns blocked from display. Each item shows the header text, or the alias when that is
  ''' blank, and always carries the alias as its value.
  ''' </summary>
  Private Sub Filtruj_Button_MouseClick(sender As Object, e As MouseEventArgs)
    If e.Button = MouseButtons.Right Then
      Dim Okno_CheckBox_Filtr = New JK_Form_CheckedListBox With {
        .Form_Text = "Wybór pól do filtrowania"
      }

      For Each Kolumna As Kolumny_Class.Kolumna_Class In _Kolumny_New.Kolumny
        If Kolumna.DGV_ColumnHeaderText <> "Column_CheckBox" And Kolumna.DGV_ColumnHeaderText <> "Column_ID_AutoIncrement" And Kolumna.DGV_Zablokuj_Pokazanie_Kolumny = False Then

          ' Initial checks use the "~"-joined list. Example: with Filtruj_TextBox_Filtr =
          ' "~NAZWA~MIASTO", the test looks in "~NAZWA~MIASTO~", which contains "~NAZWA~", so the
          ' NAZWA item starts checked.
          If IsNothing(Kolumna.DGV_ColumnHeaderText) = True OrElse Kolumna.DGV_ColumnHeaderText.Trim = "" Then
            Okno_CheckBox_Filtr.CheckedListBox.Items.Add(New ListItem With {
              .Name = Kolumna.SQL_DataColumn_Alias,
              .Value = Kolumna.SQL_DataColumn_Alias
            }, (Filtruj_TextBox_Filtr & "~").Contains("~" & Kolumna.SQL_DataColumn_Alias & "~"))
          Else

            Okno_CheckBox_Filtr.CheckedListBox.Items.Add(New ListItem With {
              .Name = Kolumna.DGV_ColumnHeaderText,
              .Value = Kolumna.SQL_DataColumn_Alias
            }, (Filtruj_TextBox_Filtr & "~").Contains("~" & Kolumna.SQL_DataColumn_Alias & "~"))

          End If

        End If
      Next
      Okno_CheckBox_Filtr.CheckedListBox.Sorted = True

      ' A second pass checks items whose displayed text exactly equals a stored entry. The leading
      ' "~" yields an empty first element, which FindStringExact then looks up.
      If Filtruj_TextBox_Filtr.Trim <> "" Then
        For Each item In Filtruj_TextBox_Filtr.Trim.Split(CChar("~"))
          Dim Index As Integer = Okno_CheckBox_Filtr.CheckedListBox.FindStringExact(item)
          If Index > -1 Then
            Okno_CheckBox_Filtr.CheckedListBox.SetItemChecked(Index, True)

          End If
        Next
      End If


      ' The result is read after the dialog closes without looking at how it was closed, so the
      ' current checks are always saved.
      Okno_CheckBox_Filtr.ShowDialog()

      ' Builds "~ALIAS1~ALIAS2" from the checked items, in list order; with nothing checked the
      ' result is an empty string.
      Dim Filtr = ""
      For Each Item As ListItem In Okno_CheckBox_Filtr.CheckedListBox.CheckedItems
        Filtr &= "~" & Item.Value
      Next
      Okno_CheckBox_Filtr.Dispose()
      ' This key uses "." separators, unlike the "#" of the column settings: "<top-level
      ' control>.<grid>.Filtrowanie".
      JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Filtrowanie", Filtr, False)
      Filtruj_TextBox_Filtr = Filtr

    End If
  End Sub

  ''' <summary>
  ''' Ctrl with a left click opens the same field-choice dialog as a right click on the filter
  ''' button. Here an item whose header text equals its alias is also labelled by the alias.
  ''' </summary>
  Private Sub Filtruj_TextBox_MouseClick(sender As Object, e As MouseEventArgs)
    If e.Button = MouseButtons.Left AndAlso My.Computer.Keyboard.CtrlKeyDown = True Then

      Dim Okno_CheckBox_Filtr As New JK_Form_CheckedListBox With {
        .Form_Text = "Wybór pól do filtrowania"
      }

      For Each Kolumna As Kolumny_Class.Kolumna_Class In _Kolumny_New.Kolumny
        If Kolumna.DGV_ColumnHeaderText <> "Column_CheckBox" And Kolumna.DGV_ColumnHeaderText <> "Column_ID_AutoIncrement" And Kolumna.DGV_Zablokuj_Pokazanie_Kolumny = False Then

          If IsNothing(Kolumna.DGV_ColumnHeaderText) = True OrElse (Kolumna.DGV_ColumnHeaderText.Trim = "" Or Kolumna.SQL_DataColumn_Alias = Kolumna.DGV_ColumnHeaderText) Then
            Okno_CheckBox_Filtr.CheckedListBox.Items.Add(New ListItem With {
              .Name = Kolumna.SQL_DataColumn_Alias,
              .Value = Kolumna.SQL_DataColumn_Alias
            }, (Filtruj_TextBox_Filtr & "~").Contains("~" & Kolumna.SQL_DataColumn_Alias & "~"))

          Else

            Okno_CheckBox_Filtr.CheckedListBox.Items.Add(New ListItem With {
              .Name = Kolumna.DGV_ColumnHeaderText,
              .Value = Kolumna.SQL_DataColumn_Alias
            }, (Filtruj_TextBox_Filtr & "~").Contains("~" & Kolumna.SQL_DataColumn_Alias & "~"))

          End If
        End If
      Next
      Okno_CheckBox_Filtr.CheckedListBox.Sorted = True

      If Filtruj_TextBox_Filtr.Trim <> "" Then
        For Each item In Filtruj_TextBox_Filtr.Trim.Split(CChar("~"))
          Dim Index As Integer = Okno_CheckBox_Filtr.CheckedListBox.FindStringExact(item)
          If Index > -1 Then
            Okno_CheckBox_Filtr.CheckedListBox.SetItemChecked(Index, True)

          End If
        Next
      End If

      Okno_CheckBox_Filtr.ShowDialog()

      Dim Filtr = ""
      For Each Item As ListItem In Okno_CheckBox_Filtr.CheckedListBox.CheckedItems
        Filtr &= "~" & Item.Value
      Next
      Okno_CheckBox_Filtr.Dispose()
      JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Filtrowanie", Filtr, False)
      Filtruj_TextBox_Filtr = Filtr

    End If


  End Sub

  ''' <summary>
  ''' Enter reruns the header refresh without changing checkboxes; Keys.Enter and Keys.Return are
  ''' the same key code.
  ''' </summary>
  Private Sub Filtruj_TextBox_KeyDown(sender As Object, e As KeyEventArgs)
    If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
      _Header.Odswiez(JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
    End If
  End Sub

  ''' <summary>
  ''' Returns the checked-rows dictionary keyed by grid row index.
  ''' </summary>
  Public Function Oddaj_Zaznaczone_Wiersze() As Dictionary(Of Integer, JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class)
    Return GetZaznaczone_Wiersze.GetChecked_Dictionary
  End Function

  ''' <summary>
  ''' Scans the bound DataTable itself rather than the grid rows, so it requires a DataTable data
  ''' source. It returns the given column's value for every row whose Column_CheckBox is True.
  ''' </summary>
  Public Function Oddaj_Zaznaczone_Wiersze(Koluma_Alias As String) As List(Of Object)
    Dim Rezultat As New List(Of Object)
    For Each dr As DataRow In CType(_LocalDGV.DataSource, DataTable).Rows
      If dr.Item("Column_CheckBox") = True Then
        Rezultat.Add(dr.Item(Koluma_Alias))
      End If

    Next
    Return Rezultat
  End Function

  ''' <summary>
  ''' Collects the stored GUIDs in the dictionary's enumeration order.
  ''' </summary>
  Public Function Oddaj_Zaznaczone_Wiersze_By_GUID() As List(Of Guid)

    Dim Rezultat As New List(Of Guid)
    For Each item In GetZaznaczone_Wiersze.GetChecked_Dictionary
      Rezultat.Add(item.Value.Column_Guid_Value)
    Next
    Return Rezultat
  End Function

  Public Function GetChecked_Dictionary() As Dictionary(Of Integer, JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class)
    Return GetZaznaczone_Wiersze.GetChecked_Dictionary
  End Function

  Private Function GetZaznaczone_Wiersze() As JK_Dictionary_DataGridViewRow
    Return _zaznaczone_Wiersze
  End Function

  ''' <summary>
  ''' Snapshots the checked rows' auto-increment IDs into pZaznaczoneWiersze. The list stays empty
  ''' while the checkbox column is hidden.
  ''' </summary>
  Private Sub Zapamietaj_Zaznaczone_Wiersze()
    pZaznaczoneWiersze.Clear()
    If _Pokaz_Column_CheckBox = True Then

      For Each item In GetChecked_Dictionary
        pZaznaczoneWiersze.Add(item.Value.Column_ID_AutoIncrement_Value)
      Next
    End If
  End Sub

  ''' <summary>
  ''' Works only when the checkbox column is shown. It rebuilds the checked set from a GUID list,
  ''' checks matching rows, unchecks all others, then updates the registered controls and calls
  ''' JK_Redukuj_Pamiec.
  ''' </summary>
  Public Sub Ustaw_Zaznaczone_Wiersze_By_GUID(wiersze As List(Of Guid))
    If _Pokaz_Column_CheckBox = True Then
      _zaznaczone_Wiersze.ClearItem()

      For Each row As DataGridViewRow In _LocalDGV.Rows
        ' Reads GUID from the bound DataRow, so the bound table must contain a GUID column even
        ' when the grid shows none.
        If wiersze.Contains(row.DataBoundItem.Row.Item("GUID")) Then
          row.Cells("Column_CheckBox").Value = True
          row.Cells("Column_CheckBox").Value = True
          If _LocalDGV.Columns.Contains("GUID") Then
            _zaznaczone_Wiersze.AddItem(row.Index, row.DataBoundItem.Row.Item("Column_ID_AutoIncrement"), row.DataBoundItem.Row.Item("GUID"), False)
          Else
            _zaznaczone_Wiersze.AddItem(row.Index, row.DataBoundItem.Row.Item("Column_ID_AutoIncrement"), row.DataBoundItem.Row.Item("GUID"), False)
          End If


        Else
          ' Non-matching rows are unchecked in the grid and are not in the rebuilt dictionary,
          ' because it was cleared above.
          row.Cells("Column_CheckBox").Value = False
        End If
      Next
      ' Runs once after the loop, so the registered controls see the final checked set.
      _zaznaczone_Wiersze.Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()

      JK_Redukuj_Pamiec()
    End If


  End Sub

End Class
