Option Strict Off
Imports System.Data.OleDb
Public Class JK_Form_Mapowanie
    ''' <summary>
    ''' Raised while code fills or resets controls, so that selection and text handlers return early
    ''' or skip marking unsaved changes; it starts True so that events fired before Form_Load
    ''' finishes are ignored.
    ''' </summary>
    Private _load As Boolean = True
    Private Czy_Byla_Edycja_Danych As Boolean = False
    ''' <summary>
    ''' Unsaved-changes flag. Most edit handlers set it only when _load is False, and Zapisz_Dane,
    ''' Button_Cofnij_Zmiany and the symbol-switch prompt clear it; while it is set, closing the
    ''' form or switching symbols asks whether to save.
    ''' </summary>
    Private _Czy_sa_dane_do_zapisania As Boolean = False
    ''' <summary>
    ''' Set by the caller before the form is shown; Inne selects the reserved-symbol mode, and any
    ''' other value works with user-named symbols.
    ''' </summary>
    Public _Form_Mapowanie_Format As JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format
    ''' <summary>
    ''' Only read when _Form_Mapowanie_Format is Inne; it picks which reserved symbol (#__JM__,
    ''' #__Formy_Platnosci__ or #__pozostale__) is loaded and saved.
    ''' </summary>
    Public _Form_Mapowanie_Format_Inne As JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format_Inne
    ''' <summary>
    ''' Caller-supplied source values for the left grid, each written as value^second part;
    ''' WczytajDane reads the part after ^ by index, so every entry needs a ^.
    ''' </summary>
    Public dane_DGV_Lewe As List(Of String)
    ''' <summary>
    ''' Caller-supplied target values; WczytajDane adds each one that is missing from DGV_Prawe as
    ''' an unmapped "** BRAK **" row, comparing after trimming and upper-casing.
    ''' </summary>
    Public dane_DGV_Prawe() As String
    ''' <summary>
    ''' Column header texts applied to the grids in Form_Load, so the caller can replace them before
    ''' the form loads.
    ''' </summary>
    Public DGV_Prawe_WLewa_HeaderText As String = "mapowane..."
    Public DGV_Prawe_WPrawa_HeaderText As String = "zamapowane..."
    Public DGV_Lewe_Wartosc_HeaderText As String = "do mapowania..."
    ''' <summary>
    ''' Workbook connection opened when an XLS/XLSX file is loaded, then used by the sheet combo to
    ''' read the chosen sheet's columns. It is disposed after that read, before another file is
    ''' opened, and when the form closes.
    ''' </summary>
    Private pom_excelConnection As OleDbConnection
    ''' <summary>
    ''' Text put back into the custom separator box when the separator combo switches to an option
    ''' past the first two; it is initialised to an empty string.
    ''' </summary>
    Private pom_TextBox_Separator_Kolumn_CSV As String = ""
    ''' <summary>
    ''' Latch for TextBox_Symbol_Mapowania_TextChanged: the file-type, encoding and load controls
    ''' are enabled and defaulted only on the first change to a non-blank symbol, and the latch
    ''' resets when the symbol box is emptied.
    ''' </summary>
    Private pom_TextBox_Symbol_Mapowania_TextChanged As Boolean = False

    ''' <summary>
    ''' Snapshot of the symbol combo's text and selected ID, taken at load and after each selection
    ''' change. Zapisz_Dane's edit branch and the duplicate-symbol check read this snapshot rather
    ''' than the live combo, which may already show another symbol.
    ''' </summary>
    Private Current_ComboBox_Symbol_Mapowania_Text As String = ""
    Private Current_ComboBox_Symbol_Mapowania_Value As Int32 = -99999
    ''' <summary>
    ''' True after Button_New_Symbol_Mapowania, so that WczytajDane skips reading stored pairs and
    ''' Zapisz_Dane inserts a new header instead of updating one; selecting a symbol or pressing an
    ''' edit button sets it back to False.
    ''' </summary>
    Private Czy_New_Symbol As Boolean = False
    ''' <summary>
    ''' Releases any open workbook connection first. If changes are pending, it asks whether to save
    ''' and runs Zapisz_Dane on Tak; after Button_Zapisz the flag is already cleared, so no prompt
    ''' appears.
    ''' </summary>
    Private Sub JK_Form_Mapowanie_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.pom_excelConnection IsNot Nothing Then Me.pom_excelConnection.Dispose()
        If _Czy_sa_dane_do_zapisania Then
            Dim W_Komunikat_Return As Integer = FenmeRia.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Pytanie, "", "||Czy zapisać zmiany?", "Tak", JK_Funkcje_Graficzne._Button_Ikona.ICO_Zapisz, "Nie", JK_Funkcje_Graficzne._Button_Ikona.ICO_Zamknij, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            If W_Komunikat_Return = Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_Ok Then Zapisz_Dane()
        End If
    End Sub

    ''' <summary>
    ''' Lays out the form and binds the symbol list for the current format. It then lowers _load and
    ''' selects a symbol, so that ComboBox_Symbol_Mapowania_SelectedIndexChanged loads its settings
    ''' and pairs; Button_Cofnij_Zmiany calls this method again in Inne mode to start over.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.SS_Gorny.Visible = True
        Me.SS_Dolny.Visible = False
        Call JK_Stop("JK_Form_Mapowanie.vb Load")

        ' A failed table check is reported to the user, but loading continues.
        If JK_Mapowanie_Sprawdz_Tabele(False, True) = False Then
            FenmeRia.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Problem z tabelami dla mapowań!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End If

        TableLayoutPanel1.RowStyles.Item(0).SizeType = SizeType.AutoSize
        TableLayoutPanel1.RowStyles.Item(1).SizeType = SizeType.AutoSize
        TableLayoutPanel1.RowStyles.Item(2).SizeType = SizeType.AutoSize
        TableLayoutPanel1.RowStyles.Item(3).SizeType = SizeType.AutoSize

        Me.DGV_Prawe.Columns("DGV_Prawe_WLewa").HeaderText = Me.DGV_Prawe_WLewa_HeaderText
        Me.DGV_Prawe.Columns("DGV_Prawe_WPrawa").HeaderText = Me.DGV_Prawe_WPrawa_HeaderText
        Me.DGV_Lewe.Columns("DGV_Lewe_Wartosc").HeaderText = Me.DGV_Lewe_Wartosc_HeaderText

        Me.Panel_New_Wartosc_Mapowania.Visible = False
        Me.Button_Cofnij_Zmiany.Visible = False
        Me.Button_Mapuj.Visible = False
        Me.Button_Mapuj_Usun.Visible = False
        ' The editing side of the split stays collapsed until one of the edit buttons or the
        ' new-symbol button opens it.
        Me.SplitContainer1.Panel1Collapsed = True

        ' Inne mode lists every symbol of this database acronym and application, while other
        ' formats hide the reserved ones.
        Select Case Me._Form_Mapowanie_Format
            Case JK_Form_Mapowanie_Format.Inne
                Me.ComboBox_Symbol_Mapowania.DataSource = Tabela_Select("*",
                                                                         "dbo.JK_Mapowania",
                                                                         "JK_Mapowania_Akronim_Bazy = '" & _Serwer_Baza_Akronim & "'" &
                                                                         " and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' ",
                                                                         "JK_Mapowania_Symbol",
                                                                         JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                                                         0)
                Me.Button_Edit_Symbol_Mapowania_Inne.Visible = True
                Me.Panel_Symbol.Visible = False
                Me.Panel_TXT.Visible = False
                Me.Panel_CFG.Visible = False

            Case Else
                ' In a SQL LIKE pattern _ matches any single character, so '#__%' excludes every
                ' symbol that starts with # and has at least three characters, which covers the
                ' reserved #__...__ symbols used by Inne mode.
                Me.ComboBox_Symbol_Mapowania.DataSource = Tabela_Select("*",
                                                                         "dbo.JK_Mapowania",
                                                                         "JK_Mapowania_Akronim_Bazy = '" & _Serwer_Baza_Akronim & "'" &
                                                                         " and  JK_Mapowania_Symbol not like '#__%'" &
                                                                         " and  JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' ",
                                                                         "JK_Mapowania_Symbol",
                                                                         JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                                                         0)
                Me.Panel_Symbol.Visible = True
                Me.Panel_TXT.Visible = False
                Me.Panel_CFG.Visible = False

        End Select

        ' The combo displays the symbol and returns the record ID as SelectedValue. The index is
        ' cleared so that nothing is loaded while _load is still True.
        Me.ComboBox_Symbol_Mapowania.DisplayMember = "JK_Mapowania_Symbol"
        Me.ComboBox_Symbol_Mapowania.ValueMember = "JK_Mapowania_ID"
        Me.ComboBox_Symbol_Mapowania.SelectedIndex = -1

        ' _load must be lowered before the selection below, otherwise the selection handler would
        ' return early and load nothing.
        Me._load = False
        If Me._Form_Mapowanie_Format <> JK_Form_Mapowanie_Format.Inne Then
            If Me.ComboBox_Symbol_Mapowania.Visible Then
                If Me.ComboBox_Symbol_Mapowania.Items.Count > 0 Then Me.ComboBox_Symbol_Mapowania.SelectedIndex = 0
            End If
            ' Opens the editing side at once when the loaded symbol leaves source values waiting
            ' to be mapped.
            If Me.DGV_Lewe.RowCount > 0 Then Me.Button_Edit_Symbol_Mapowania.PerformClick()
        Else

            ' When the reserved symbol is listed, setting Text selects it, which raises
            ' SelectedIndexChanged and loads its pairs.
            Select Case Me._Form_Mapowanie_Format_Inne
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format_Inne.Formy_Platnosci
                    Me.ComboBox_Symbol_Mapowania.Text = "#__Formy_Platnosci__"
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format_Inne.JM
                    Me.ComboBox_Symbol_Mapowania.Text = "#__JM__"
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format_Inne.pozostale
                    Me.ComboBox_Symbol_Mapowania.Text = "#__pozostale__"
            End Select

            If Me.DGV_Lewe.RowCount > 0 Then Me.Button_Edit_Symbol_Mapowania_Inne.PerformClick()
        End If


        ' Takes the first snapshot used by Zapisz_Dane. With no selection, SelectedValue is
        ' Nothing, which converts to 0 under Option Strict Off.
        Me.Current_ComboBox_Symbol_Mapowania_Text = Me.ComboBox_Symbol_Mapowania.Text
        Me.Current_ComboBox_Symbol_Mapowania_Value = Me.ComboBox_Symbol_Mapowania.SelectedValue
    End Sub

    ''' <summary>
    ''' A typed value and a selected left row are alternative sources for Button_Mapuj, so focusing
    ''' the box drops the left selection.
    ''' </summary>
    Private Sub TextBox1_GotFocus(sender As Object, e As EventArgs) Handles TextBox_NewValue.GotFocus
        Me.DGV_Lewe.ClearSelection()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_NewValue.TextChanged
        ' Only typing by the user updates the button; when code clears the box while it lacks
        ' focus, Button_Mapuj keeps the state the caller gave it.
        If Me.TextBox_NewValue.Focused Then
            If Me.TextBox_NewValue.Text <> "" And Me.DGV_Prawe.SelectedRows.Count > 0 Then
                Me.Button_Mapuj.Enabled = True
            Else
                Me.Button_Mapuj.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' A left row picked by the user replaces any typed value, and Button_Mapuj is enabled only
    ''' when a target row is selected as well. Selection changes caused by reloads or by code
    ''' removing rows are ignored through _load and the focus test.
    ''' </summary>
    Private Sub DGV_Lewe_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGV_Lewe.SelectionChanged
        If Me._load Then Exit Sub
        If Me.DGV_Lewe.Focused Then
            If Me.DGV_Lewe.SelectedRows.Count > 0 Then Me.TextBox_NewValue.Text = ""
            If Me.DGV_Lewe.SelectedRows.Count > 0 And Me.DGV_Prawe.SelectedRows.Count > 0 Then
                Me.Button_Mapuj.Enabled = True
            Else
                Me.Button_Mapuj.Enabled = False
            End If
        End If
    End Sub

    Private Sub DGV_Prawe_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGV_Prawe.SelectionChanged
        ' Both buttons are disabled first, so every selection change, including those made while
        ' _load is True, starts from a clean state.
        Me.Button_Mapuj_Usun.Enabled = False
        Me.Button_Mapuj.Enabled = False

        If Me._load Then Exit Sub

        If Me.DGV_Prawe.SelectedRows.Count > 0 Then
            ' Unmapping is offered only for a row that holds a source value; "** BRAK **" rows,
            ' compared case-insensitively, have nothing to unmap.
            If IsNothing(Me.DGV_Prawe.SelectedRows(0).Cells("DGV_Prawe_WLewa").Value) = False Then
                If Me.DGV_Prawe.SelectedRows(0).Cells("DGV_Prawe_WLewa").Value.ToString.ToUpper <> "** BRAK **".ToUpper Then Me.Button_Mapuj_Usun.Enabled = True
            End If

        End If


        ' Mapping needs a target row plus either a typed value or a selected left row. This block
        ' only enables the button, because the disable at the top already covers the other cases.
        If Me.DGV_Prawe.Focused Then
            If (Me.TextBox_NewValue.Text <> "" Or Me.DGV_Lewe.SelectedRows.Count > 0) And Me.DGV_Prawe.SelectedRows.Count > 0 Then
                Me.Button_Mapuj.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves, then closes with DialogResult.OK; Zapisz_Dane clears the unsaved flag, so FormClosing
    ''' does not prompt again.
    ''' </summary>
    Private Sub Button_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zapisz.Click

        Zapisz_Dane()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Assigns a source value, taken from the selected left row or otherwise from the typed text,
    ''' to the target of the selected right row. The right rows are scanned in order, and the first
    ''' row that either already holds that source value or is an unmapped row of the same target
    ''' decides the outcome: the first case warns and adds nothing, the second fills the
    ''' placeholder. If neither is found, a new row with the same target is added and flagged as
    ''' extra, so one target can collect several source values.
    ''' </summary>
    Private Sub Button_Mapuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Mapuj.Click
        If Me._load = False Then
            Me._Czy_sa_dane_do_zapisania = True
            Me.Button_Zapisz.Enabled = True
        End If

        Dim dodaj As Boolean = True

        ' Left-row branch: the source value keeps the case it has in the left grid.
        If Me.DGV_Prawe.SelectedRows.Count > 0 And Me.DGV_Lewe.SelectedRows.Count > 0 Then
            Dim pom_WPrawa As String = Me.DGV_Prawe.SelectedRows(0).Cells("DGV_Prawe_WPrawa").Value

            For Each DGVR As DataGridViewRow In Me.DGV_Prawe.Rows
                ' A source value that is already mapped to any target is refused with a message.
                If DGVR.Cells("DGV_Prawe_WLewa").Value = Me.DGV_Lewe.SelectedRows(0).Cells("DGV_Lewe_Wartosc").Value Then
                    FenmeRia.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Wartość jest już zamapowana!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    dodaj = False
                    Exit For
                ElseIf pom_WPrawa = DGVR.Cells("DGV_Prawe_WPrawa").Value And DGVR.Cells("DGV_Prawe_WLewa").Value.ToString.ToUpper = "** BRAK **".ToUpper Then
                    DGVR.Cells("DGV_Prawe_WLewa").Value = Me.DGV_Lewe.SelectedRows(0).Cells("DGV_Lewe_Wartosc").Value

                    Me.DGV_Lewe.Rows.RemoveAt(Me.DGV_Lewe.SelectedRows(0).Index) 'usuwamy wiersz z DGV_Lewe

                    dodaj = False
                    Exit For
                End If
            Next

            If dodaj = True Then
                ' Example: target KG already holds SZTUKI, and mapping source PCS to KG adds a
                ' second KG row flagged Dodane with a plus icon, which Button_Mapuj_Usun later
                ' deletes rather than resetting to "** BRAK **".
                Dim nr As Int32 = Me.DGV_Prawe.Rows.Add(1)
                Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_WPrawa").Value = pom_WPrawa
                Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_WLewa").Value = Me.DGV_Lewe.SelectedRows(0).Cells("DGV_Lewe_Wartosc").Value
                Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_Dodane").Value = True
                Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_Image").Value = My.Resources.PLUS_16x16
                Me.DGV_Lewe.Rows.RemoveAt(Me.DGV_Lewe.SelectedRows(0).Index) 'usuwamy wiersz z DGV_Lewe
            End If

        ElseIf Me.DGV_Prawe.SelectedRows.Count > 0 And Me.TextBox_NewValue.Text.Trim <> "" Then

            Dim pom_WPrawa As String = Me.DGV_Prawe.SelectedRows(0).Cells("DGV_Prawe_WPrawa").Value

            For Each DGVR As DataGridViewRow In Me.DGV_Prawe.Rows
                If DGVR.Cells("DGV_Prawe_WLewa").Value = Me.TextBox_NewValue.Text.Trim.ToUpper Then
                    FenmeRia.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Wartość jest już zamapowana!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    dodaj = False
                    Exit For
                ElseIf pom_WPrawa = DGVR.Cells("DGV_Prawe_WPrawa").Value And DGVR.Cells("DGV_Prawe_WLewa").Value.ToString.ToUpper = "** BRAK **".ToUpper Then
                    DGVR.Cells("DGV_Prawe_WLewa").Value = Me.TextBox_NewValue.Text.Trim.ToUpper
                    ' A left row with the same text, compared trimmed and case-insensitively, is
                    ' removed as well, so the typed value no longer waits there to be mapped.
                    For Each DGVR_Lewe As DataGridViewRow In DGV_Lewe.Rows
                        If DGVR_Lewe.Cells("DGV_Lewe_Wartosc").Value.ToString.Trim.ToUpper = Me.TextBox_NewValue.Text.Trim.ToUpper Then
                            DGV_Lewe.Rows.RemoveAt(DGVR_Lewe.Index)
                            Exit For
                        End If
                    Next

                    dodaj = False
                    Exit For
                End If
            Next

            If dodaj = True Then
                Dim nr As Int32 = Me.DGV_Prawe.Rows.Add(1)
                Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_WPrawa").Value = pom_WPrawa
                Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_WLewa").Value = Me.TextBox_NewValue.Text.Trim.ToUpper
                Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_Dodane").Value = True
                Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_Image").Value = My.Resources.PLUS_16x16

                For Each DGVR_Lewe As DataGridViewRow In DGV_Lewe.Rows
                    If DGVR_Lewe.Cells("DGV_Lewe_Wartosc").Value.ToString.Trim.ToUpper = Me.TextBox_NewValue.Text.Trim.ToUpper Then
                        DGV_Lewe.Rows.RemoveAt(DGVR_Lewe.Index)
                        Exit For
                    End If
                Next

            End If

        End If

        ' The descending sort that follows decides the final order of the right grid.
        Me.DGV_Prawe.Sort(Me.DGV_Prawe.Columns("DGV_Prawe_WLewa"), System.ComponentModel.ListSortDirection.Ascending)
        Me.DGV_Prawe.Sort(Me.DGV_Prawe.Columns("DGV_Prawe_WLewa"), System.ComponentModel.ListSortDirection.Descending)

        ' Selections and typed text are cleared so that the next mapping starts fresh and
        ' Button_Mapuj stays off until both sides are chosen again.
        Me.DGV_Prawe.ClearSelection()
        Me.DGV_Lewe.ClearSelection()
        Me.TextBox_NewValue.Text = ""
        Me.Button_Mapuj.Enabled = False

    End Sub

    ''' <summary>
    ''' Returns the selected row's source value to the left grid. It needs a selected right row,
    ''' which DGV_Prawe_SelectionChanged ensures by enabling this button only while a mapped row is
    ''' selected.
    ''' </summary>
    Private Sub Button_Mapuj_Usun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Mapuj_Usun.Click
        If Me._load = False Then
            Me._Czy_sa_dane_do_zapisania = True
            Me.Button_Zapisz.Enabled = True
        End If

        ' Extra rows added by Button_Mapuj (Dodane True) are deleted outright, while rows that
        ' came from stored or caller-supplied targets stay and revert to "** BRAK **". An empty
        ' Dodane cell compares as False under Option Strict Off and takes the second path.
        If Me.DGV_Prawe.SelectedRows(0).Cells("DGV_Prawe_Dodane").Value = True Then
            Dim nr As Int32 = Me.DGV_Lewe.Rows.Add(1)
            Me.DGV_Lewe.Rows(nr).Cells("DGV_Lewe_Wartosc").Value = Me.DGV_Prawe.SelectedRows(0).Cells("DGV_Prawe_WLewa").Value
            Me.DGV_Prawe.Rows.RemoveAt(Me.DGV_Prawe.SelectedRows(0).Index) 'usuwamy wiersz z DGV_Prawe
        Else
            Dim nr As Int32 = Me.DGV_Lewe.Rows.Add(1)
            Me.DGV_Lewe.Rows(nr).Cells("DGV_Lewe_Wartosc").Value = Me.DGV_Prawe.SelectedRows(0).Cells("DGV_Prawe_WLewa").Value
            Me.DGV_Prawe.SelectedRows(0).Cells("DGV_Prawe_WLewa").Value = "** BRAK **"
        End If

        Me.DGV_Prawe.ClearSelection()
        Me.DGV_Lewe.ClearSelection()
        Me.TextBox_NewValue.Text = ""
        Me.Button_Mapuj.Enabled = False
    End Sub

    ''' <summary>
    ''' Each of the four Paint handlers here draws a black line along the top edge of its control,
    ''' as wide as SplitContainer1.
    ''' </summary>
    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel_Symbol.Paint
        e.Graphics.DrawLine(Pens.Black, 0, 0, Me.SplitContainer1.Width, 0)
    End Sub

    Private Sub Panel_XLS_Paint(sender As Object, e As PaintEventArgs) Handles Panel_CFG.Paint
        e.Graphics.DrawLine(Pens.Black, 0, 0, Me.SplitContainer1.Width, 0)
    End Sub

    Private Sub SplitContainer1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint
        e.Graphics.DrawLine(Pens.Black, 0, 0, Me.SplitContainer1.Width, 0)
    End Sub

    Private Sub Panel_TXT_Paint(sender As Object, e As PaintEventArgs) Handles Panel_TXT.Paint
        e.Graphics.DrawLine(Pens.Black, 0, 0, Me.SplitContainer1.Width, 0)
    End Sub

    ''' <summary>
    ''' Lets the user pick a file of the type chosen in ComboBox_Typ_Pliku and turns its header into
    ''' source values. For XLS/XLSX it only opens the workbook and lists its sheets, and the columns
    ''' are read once a sheet is picked. For CSV/TXT it reads the first line, names the columns and
    ''' hands them to WczytajDane. Both grids are emptied first, so stored pairs come back only
    ''' through WczytajDane.
    ''' </summary>
    Private Sub Button_WczytajPlik_Click(sender As Object, e As EventArgs) Handles Button_WczytajPlik.Click
        If Me._load = False Then
            Me._Czy_sa_dane_do_zapisania = True
            Me.Button_Zapisz.Enabled = True
        End If

        Me.TextBox_NewValue.Text = ""

        Me.DGV_Lewe.DataSource = Nothing
        Me.DGV_Lewe.Rows.Clear()
        Me.DGV_Prawe.DataSource = Nothing
        Me.DGV_Prawe.Rows.Clear()
        Try
            Dim ofd As New OpenFileDialog
            Dim cnnStr As String = ""

            ' Matches the combo text case-insensitively; a type that matches no case opens an
            ' unfiltered dialog and then loads nothing.
            Select Case Me.ComboBox_Typ_Pliku.Text.ToUpper
                Case "plik XLS / XLSX".ToUpper
                    ofd.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
                    ofd.FileName = "*.xlsx"

                Case "plik CSV".ToUpper
                    ofd.Filter = "plik CSV|*.csv"
                    ofd.FileName = "*.csv"

                Case "plik TXT".ToUpper
                    ofd.Filter = "plik TXT|*.txt"
                    ofd.FileName = "*.txt"

            End Select


            Dim cs As String = ""

            ' Only UTF-8 adds a CharacterSet property to the Excel connection string; any other
            ' encoding leaves it out.
            Select Case Me.ComboBox_Kodowanie_Znakow.Text.ToUpper
                Case "UTF-8".ToUpper
                    cs = "CharacterSet=65001"
            End Select

            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    Select Case Me.ComboBox_Typ_Pliku.Text.ToUpper
                        Case "plik XLS / XLSX".ToUpper
                            ' HDR=YES makes the first sheet row supply the column names, which is
                            ' why ComboBox_Typ_Pliku forces the headers box on for this type.
                            cnnStr = "Provider=Microsoft.ACE.OLEDB.12.0;" & "Data Source=" & ofd.FileName & ";Extended Properties='Excel 12.0;HDR=YES;" & cs & "';"
                            ' Any previously opened workbook connection is released before the new
                            ' one replaces it.
                            If Me.pom_excelConnection IsNot Nothing Then Me.pom_excelConnection.Dispose()
                            Me.pom_excelConnection = New OleDbConnection(cnnStr)
                            Me.pom_excelConnection.Open()
                            Dim sheetNames As New DataTable

                            ' Lists the workbook's tables, one row each, with the names in
                            ' TABLE_NAME used as the sheet combo's display text.
                            sheetNames = Me.pom_excelConnection.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                            ' Binding under _load stops the sheet handler from reading a sheet
                            ' now; the user's later choice triggers that read.
                            _load = True
                            Me.ComboBox_Arkusz_XLS.DataSource = sheetNames
                            Me.ComboBox_Arkusz_XLS.DisplayMember = "TABLE_NAME"
                            Me.ComboBox_Arkusz_XLS.SelectedIndex = -1
                            Me.ComboBox_Arkusz_XLS.Enabled = True
                            _load = False


                        Case "plik CSV".ToUpper, "plik TXT".ToUpper

                            Dim pom_dane_XLS_CSV As New DataTable
                            ' Windows 1250 maps to Encoding.Default and UTF-8 to UTF8. The
                            ' StreamReader also follows a byte-order mark when the file has one.
                            Dim cod As Text.Encoding = System.Text.Encoding.Default


                            Select Case Me.ComboBox_Kodowanie_Znakow.Text


                                Case "Windows 1250"
                                    cod = System.Text.Encoding.Default
                                Case "UTF-8"
                                    cod = System.Text.Encoding.UTF8
                            End Select


                            Using sr As New IO.StreamReader(ofd.FileName, cod, True)
                                ' An empty file adds nothing and leaves both grids empty.
                                If Not sr.EndOfStream Then
                                    Dim HeaderInfo As String = sr.ReadLine()
                                    ' Only this first line is read, split on the separator text
                                    ' held in TextBox_Separator_Kolumn_CSV.
                                    Dim headers() As String = HeaderInfo.Split(Me.TextBox_Separator_Kolumn_CSV.Text.Trim)
                                    Dim w As DataRow
                                    Dim col As New DataColumn
                                    ' With headers, each field becomes a column name. Without
                                    ' them, columns are named col#001, col#002 and so on, and the
                                    ' line itself becomes the first data row.
                                    If Me.CheckBox_Naglowki_kolumn.Checked Then
                                        For Each header In headers
                                            Dim pom_dc As DataColumn

                                            If header.Trim <> "" Then
                                                ' Surrounding double quotes are stripped, so "Kwota"
                                                ' becomes Kwota.
                                                If Mid(header, 1, 1) = """" And Mid(header, header.Length, 1) = """" Then
                                                    header = Mid(header, 2)
                                                    header = Mid(header, 1, header.Length - 1)
                                                End If
                                                If header.Trim = "" Then header = "Brak_Nazwy"
                                                ' Repeated names get a two-digit suffix. For the
                                                ' line Kwota;Kwota;; with separator ; the columns
                                                ' become Kwota, Kwota#01, Brak_Nazwy and
                                                ' Brak_Nazwy#01.
                                                If pom_dane_XLS_CSV.Columns.Contains(header) Then
                                                    Dim i As Int32 = 1
                                                    Do While pom_dane_XLS_CSV.Columns.Contains(header & "#" & Format(i, "00"))
                                                        i += 1
                                                    Loop
                                                    header = header & "#" & Format(i, "00")
                                                End If

                                            Else
                                                ' A blank field gets the name Brak_Nazwy, numbered
                                                ' like any other repeat.
                                                header = "Brak_Nazwy"

                                                If pom_dane_XLS_CSV.Columns.Contains(header) Then
                                                    Dim i As Int32 = 1
                                                    Do While pom_dane_XLS_CSV.Columns.Contains(header & "#" & Format(i, "00"))
                                                        i += 1
                                                    Loop
                                                    header = header & "#" & Format(i, "00")
                                                End If

                                            End If

                                            pom_dc = New DataColumn(header, GetType(String))
                                            pom_dane_XLS_CSV.Columns.Add(pom_dc)
                                        Next
                                    Else

                                        ' Example: a three-field line gives the columns col#001,
                                        ' col#002 and col#003.
                                        For i = 1 To headers.Length
                                            Dim pom_dc As DataColumn
                                            pom_dc = New DataColumn("col#" & Format(i, "000"), GetType(String))
                                            pom_dane_XLS_CSV.Columns.Add(pom_dc)
                                        Next

                                        w = pom_dane_XLS_CSV.NewRow

                                        For i = 1 To headers.Length
                                            w("col#" & Format(i, "000")) = headers(i - 1)
                                        Next
                                        pom_dane_XLS_CSV.Rows.Add(w)

                                    End If


                                    ' Each column name gets the suffix ^xxx, giving the
                                    ' value^second part form that WczytajDane splits.
                                    Dim lista As New List(Of String)
                                    For Each tc As DataColumn In pom_dane_XLS_CSV.Columns
                                        lista.Add(tc.ColumnName & "^" & "xxx")
                                    Next
                                    Dim pom_tablica(2) As String
                                    pom_tablica(0) = "Wartosc netto"
                                    pom_tablica(1) = "Wartość VAT"
                                    pom_tablica(2) = "Stawka VAT"
                                    Call WczytajDane(lista, Me.dane_DGV_Prawe)

                                End If
                                sr.Close()
                                sr.Dispose()
                            End Using

                            ' Sheet selection applies only to workbooks, so the sheet combo is
                            ' cleared and disabled under _load without running its handler.
                            _load = True
                            Me.ComboBox_Arkusz_XLS.SelectedIndex = -1
                            Me.ComboBox_Arkusz_XLS.Enabled = False
                            _load = False

                    End Select
                Catch ex As Exception
                    ' Errors while opening or reading the chosen file are shown with their
                    ' message, and the grids stay empty.
                    FenmeRia.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                End Try
            End If
        Catch ex As Exception
            FenmeRia.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", "Sprawdź czy jest wybrany prawidłowy Typ pliku!|||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the column names of the picked sheet and passes them to WczytajDane as source values;
    ''' choosing a sheet also counts as an unsaved change.
    ''' </summary>
    Private Sub ComboBox_Arkusz_XLS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Arkusz_XLS.SelectedIndexChanged
        If Me._load Then Exit Sub
        If Me._load = False Then
            Me._Czy_sa_dane_do_zapisania = True
            Me.Button_Zapisz.Enabled = True
        End If

        Me.DGV_Lewe.DataSource = Nothing
        Me.DGV_Lewe.Rows.Clear()
        Me.DGV_Prawe.DataSource = Nothing
        Me.DGV_Prawe.Rows.Clear()
        ' Clearing the sheet selection leaves both grids empty.
        If Me.ComboBox_Arkusz_XLS.SelectedIndex = -1 Then Exit Sub

        Dim SQL_Text As String = ""

        Try

            ' The sheet name is bracketed as a table name. TOP 1 is enough because only the column
            ' names of the result are used.
            SQL_Text = "SELECT TOP 1 * FROM [" & Me.ComboBox_Arkusz_XLS.Text.Trim & "] "

            Dim cmd As New OleDbCommand(SQL_Text, Me.pom_excelConnection)
            Dim da As New OleDbDataAdapter(cmd)

            Dim dt As New DataTable

            da.Fill(dt)
            da.Dispose()
            cmd.Dispose()
            ' The workbook connection is closed and disposed once the columns are known;
            ' Button_WczytajPlik_Click opens a new one when a file is loaded again.
            Me.pom_excelConnection.Close()
            Me.pom_excelConnection.Dispose()

            Dim lista As New List(Of String)
            For Each tc As DataColumn In dt.Columns
                lista.Add(tc.ColumnName & "^" & "xxx")
            Next
            Call WczytajDane(lista, Me.dane_DGV_Prawe)

        Catch ex As Exception
            ' The error message includes the query text, so the user can see which sheet name
            ' failed.
            FenmeRia.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", "Zapytanie SQL:|" & SQL_Text & "||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Starts a new symbol. Czy_New_Symbol makes the next save an insert, the editing side opens
    ''' with the file settings panel, and both grids are emptied. Emptying the symbol box, through
    ''' its TextChanged handler, disables the file controls until a symbol is typed.
    ''' </summary>
    Private Sub Button_New_Symbol_Mapowania_XLS_Click(sender As Object, e As EventArgs) Handles Button_New_Symbol_Mapowania.Click

        Czy_New_Symbol = True
        Me.SplitContainer1.Panel1Collapsed = False
        Me.TextBox_Symbol_Mapowania.Text = ""
        Me.Panel_New_Wartosc_Mapowania.Visible = True
        Me.Button_Cofnij_Zmiany.Visible = True
        Me.Button_Mapuj.Visible = True
        Me.Button_Mapuj_Usun.Visible = True
        Me.DGV_Prawe.DataSource = Nothing
        Me.DGV_Prawe.Rows.Clear()
        Me.DGV_Lewe.DataSource = Nothing
        Me.DGV_Lewe.Rows.Clear()
        Me.Panel_CFG.Visible = True

    End Sub

    ''' <summary>
    ''' Runs when the user or code changes the selected symbol, unless _load is raised. Pending
    ''' changes are offered for saving first, then the symbol's stored file settings are copied into
    ''' the controls and WczytajDane rebuilds both grids. The mapping buttons stay hidden until an
    ''' edit button is pressed.
    ''' </summary>
    Private Sub ComboBox_Symbol_Mapowania_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Symbol_Mapowania.SelectedIndexChanged
        If Me._load Then Exit Sub

        ' The prompt runs before the snapshot below is updated, so Zapisz_Dane still writes to the
        ' previously selected record, using grids that still show its pairs. The flag is cleared
        ' whichever answer is chosen.
        If _Czy_sa_dane_do_zapisania Then
            Dim W_Komunikat_Return As Integer = FenmeRia.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Pytanie, "", "||Czy zapisać zmiany?", "Tak", JK_Funkcje_Graficzne._Button_Ikona.ICO_Zapisz, "Nie", JK_Funkcje_Graficzne._Button_Ikona.ICO_Zamknij, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            If W_Komunikat_Return = Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_Ok Then Zapisz_Dane()
            _Czy_sa_dane_do_zapisania = False
            Button_Zapisz.Enabled = False
        End If

        Me.Current_ComboBox_Symbol_Mapowania_Text = Me.ComboBox_Symbol_Mapowania.Text
        Me.Current_ComboBox_Symbol_Mapowania_Value = Me.ComboBox_Symbol_Mapowania.SelectedValue

        Me.Czy_New_Symbol = False
        Me.Panel_New_Wartosc_Mapowania.Visible = False
        Me.Button_Mapuj.Visible = False
        Me.Button_Mapuj_Usun.Visible = False

        If Me.ComboBox_Symbol_Mapowania.SelectedIndex <> -1 Then
            ' _load stays raised while the controls are filled so their handlers do not mark the
            ' form as changed; WczytajDane lowers it when it finishes.
            _load = True
            'wczytaj dane z tabel
            'tabela JK_Mapowania
            Me.TextBox_Symbol_Mapowania.Text = Me.ComboBox_Symbol_Mapowania.Text
            Dim dane_JK_Mapowania As DataTable = Tabela_Select("*",
                                                               "dbo.JK_Mapowania",
                                                               "JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "'" &
                                                               " and JK_Mapowania_Symbol = '" & Me.ComboBox_Symbol_Mapowania.Text.Trim.Replace("'", "''") & "' ",
                                                               "",
                                                               JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                                               0)
            If dane_JK_Mapowania.Rows.Count > 0 Then
                ' The type is set before the separator because
                ' ComboBox_Typ_Pliku_SelectedIndexChanged resets the separator to its first option
                ' for CSV/TXT. The stored separator then replaces that default.
                Me.ComboBox_Typ_Pliku.Text = dane_JK_Mapowania.Rows.Item(0).Item("JK_Mapowania_Format")
                Me.ComboBox_Kodowanie_Znakow.Text = dane_JK_Mapowania.Rows.Item(0).Item("JK_Mapowania_KodowanieZnakow")

                ' A stored ; or , selects its named option, and any other character selects the
                ' custom option. The box is filled after the combo because the combo's handler
                ' overwrites the box.
                Select Case dane_JK_Mapowania.Rows.Item(0).Item("JK_Mapowania_Separator").ToString.Trim
                    Case ""
                        Me.ComboBox_Separator_Kolumn_CSV.SelectedIndex = -1
                        Me.TextBox_Separator_Kolumn_CSV.Text = ""

                    Case ";"
                        Me.ComboBox_Separator_Kolumn_CSV.Text = "średnik"
                        Me.TextBox_Separator_Kolumn_CSV.Text = ";"

                    Case ","
                        Me.ComboBox_Separator_Kolumn_CSV.Text = "przecinek"
                        Me.TextBox_Separator_Kolumn_CSV.Text = ","

                    Case Else
                        Me.ComboBox_Separator_Kolumn_CSV.Text = "inny znak"
                        Me.TextBox_Separator_Kolumn_CSV.Text = dane_JK_Mapowania.Rows.Item(0).Item("JK_Mapowania_Separator").ToString.Trim
                End Select


                ' A stored sheet name replaces the sheet list with that single item, so it can be
                ' shown without opening the workbook.
                If dane_JK_Mapowania.Rows.Item(0).Item("JK_Mapowania_Nazwa_Arkusza").ToString.Trim <> "" Then
                    Me.ComboBox_Arkusz_XLS.DataSource = Nothing
                    Me.ComboBox_Arkusz_XLS.Items.Add(dane_JK_Mapowania.Rows.Item(0).Item("JK_Mapowania_Nazwa_Arkusza"))
                    Me.ComboBox_Arkusz_XLS.Text = dane_JK_Mapowania.Rows.Item(0).Item("JK_Mapowania_Nazwa_Arkusza")
                Else
                    Me.ComboBox_Arkusz_XLS.SelectedIndex = -1
                End If

                'tabela JK_Mapowania_Elem
                Call WczytajDane(Me.dane_DGV_Lewe, Me.dane_DGV_Prawe)
            End If


            ' Editing is offered only while a symbol is selected.
            Me.Button_Edit_Symbol_Mapowania.Enabled = True
        Else
            Me.Button_Edit_Symbol_Mapowania.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds both grids. The right grid gets the stored pairs of the selected symbol, unless a
    ''' new symbol is being created, followed by every caller-supplied target not yet present as a
    ''' "** BRAK **" row. The left grid then gets each source value that appears on the right
    ''' neither as a mapped source nor as a target. It runs with _load raised and lowers it at the
    ''' end.
    ''' </summary>
    Private Sub WczytajDane(_dane_Lewe As List(Of String), _dane_Prawe() As String)
        _load = True
        Me.DGV_Prawe.DataSource = Nothing
        Me.DGV_Prawe.Rows.Clear()
        ' The record is looked up by symbol text and application, not by the combo's ID, and its
        ' first matching row is used.
        If Czy_New_Symbol = False Then
            'tabela JK_Mapowania
            Dim dane_JK_Mapowania As DataTable = Tabela_Select("*",
                                                               "dbo.JK_Mapowania",
                                                               "JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "'" &
                                                               " and JK_Mapowania_Symbol = '" & Me.ComboBox_Symbol_Mapowania.Text.Trim.Replace("'", "''") & "' ",
                                                               "",
                                                               JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                                               0)
            If dane_JK_Mapowania.Rows.Count > 0 Then
                'tabela JK_Mapowania_Elem
                Dim dane_JK_Mapowania_Elem As DataTable = Tabela_Select("*", "dbo.JK_Mapowania_Elem",
                                                                        " JK_MapowaniaID = " & dane_JK_Mapowania.Rows.Item(0).Item("JK_Mapowania_ID"),
                                                                        "",
                                                                        JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                                                        0)

                ' Stored values are trimmed and upper-cased, and any casing of ** BRAK ** is
                ' normalised to the exact placeholder that the other handlers compare against.
                For Each w As DataRow In dane_JK_Mapowania_Elem.Rows
                    Dim ii As Int32 = Me.DGV_Prawe.Rows.Add(1)
                    Me.DGV_Prawe.Rows(ii).Cells("DGV_Prawe_WPrawa").Value = w.Item("JK_Mapowania_WartoscPrawa").ToString.Trim.ToUpper
                    Me.DGV_Prawe.Rows(ii).Cells("DGV_Prawe_WLewa").Value = w.Item("JK_Mapowania_WartoscLewa").ToString.Trim.ToUpper
                    If Me.DGV_Prawe.Rows(ii).Cells("DGV_Prawe_WLewa").Value.ToString.ToUpper = "** BRAK **".ToUpper Then
                        Me.DGV_Prawe.Rows(ii).Cells("DGV_Prawe_WLewa").Value = "** BRAK **"

                    End If
                    ' Rows stored as extra get back the Dodane flag and the plus icon, so that
                    ' unmapping deletes them instead of resetting them.
                    If w.Item("JK_Mapowania_Dodatkowe") = True Then
                        Me.DGV_Prawe.Rows(ii).Cells("DGV_Prawe_Dodane").Value = True
                        Me.DGV_Prawe.Rows(ii).Cells("DGV_Prawe_Image").Value = My.Resources.PLUS_16x16
                    End If

                Next

            End If
        End If
        ' Example: the stored pairs hold target SZT and the caller passes szt and kg; SZT is
        ' already present, so only KG is added, unmapped.
        If IsNothing(_dane_Prawe) = False Then
            For Each s As String In _dane_Prawe
                Dim dodaj As Boolean = True
                For Each DGVR As DataGridViewRow In Me.DGV_Prawe.Rows
                    If DGVR.Cells("DGV_Prawe_WPrawa").Value = s.Trim.ToUpper Then
                        dodaj = False
                        Exit For
                    End If
                Next
                If dodaj = True Then
                    Dim nr As Int32 = Me.DGV_Prawe.Rows.Add(1)
                    Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_WPrawa").Value = s.Trim.ToUpper
                    Me.DGV_Prawe.Rows(nr).Cells("DGV_Prawe_WLewa").Value = "** BRAK **"
                End If
            Next
        End If

        Me.DGV_Prawe.ClearSelection()

        Me.DGV_Lewe.Rows.Clear()
        If IsNothing(_dane_Lewe) = False Then
            For Each s As String In _dane_Lewe
                Dim dodaj As Boolean = True
                Dim dodaj2 As Boolean = False
                ' A source value is skipped when it already appears as a mapped source or as a
                ' target, compared trimmed and case-insensitively, or when its part after ^ equals
                ' a target. Entries from files carry ^xxx, so for them this last test only matches
                ' a target named XXX.
                For Each DGVR As DataGridViewRow In Me.DGV_Prawe.Rows

                    If DGVR.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper = s.Split("^")(0).Trim.ToUpper Then dodaj = False
                    If DGVR.Cells("DGV_Prawe_WPrawa").Value.ToString.Trim.ToUpper = s.Split("^")(0).Trim.ToUpper Then dodaj = False
                    If DGVR.Cells("DGV_Prawe_WLewa").Value.ToString.Trim.ToUpper = s.Split("^")(0).Trim.ToUpper Or DGVR.Cells("DGV_Prawe_WPrawa").Value.ToString.Trim.ToUpper = s.Split("^")(1).Trim.ToUpper Then
                        dodaj2 = True
                    End If
                Next
                If dodaj2 = True Then dodaj = False
                If dodaj = True Then
                    Dim nr As Int32 = Me.DGV_Lewe.Rows.Add(1)
                    ' Only the part before ^ is shown, in its original case.
                    Me.DGV_Lewe.Rows(nr).Cells("DGV_Lewe_Wartosc").Value = s.Split("^")(0)

                End If
            Next
            ' The left grid is sorted by value, and the right grid ends up sorted descending by
            ' mapped source.
            Me.DGV_Lewe.Sort(Me.DGV_Lewe.Columns("DGV_Lewe_Wartosc"), System.ComponentModel.ListSortDirection.Ascending)
            Me.DGV_Prawe.Sort(Me.DGV_Prawe.Columns("DGV_Prawe_WLewa"), System.ComponentModel.ListSortDirection.Ascending)
            Me.DGV_Prawe.Sort(Me.DGV_Prawe.Columns("DGV_Prawe_WLewa"), System.ComponentModel.ListSortDirection.Descending)
        End If
        _load = False
    End Sub

    ''' <summary>
    ''' Turns the separator choice into TextBox_Separator_Kolumn_CSV, whose text is what file
    ''' loading splits on and what Zapisz_Dane stores. No selection gives an empty separator, and
    ''' the first two options give ; and , respectively. Any later option unlocks the box for a
    ''' custom character, and the label mirrors the separator for the fixed options.
    ''' </summary>
    Private Sub ComboBox_Separator_Kolumn_CSV_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Separator_Kolumn_CSV.SelectedIndexChanged
        If Me._load = False Then
            Me._Czy_sa_dane_do_zapisania = True
            Me.Button_Zapisz.Enabled = True
        End If

        Select Case Me.ComboBox_Separator_Kolumn_CSV.SelectedIndex
            Case -1
                Me.TextBox_Separator_Kolumn_CSV.Enabled = False
                Me.TextBox_Separator_Kolumn_CSV.Visible = False
                Me.TextBox_Separator_Kolumn_CSV.Text = ""
                Me.Label_Separator.Text = Me.TextBox_Separator_Kolumn_CSV.Text
            Case 0
                Me.TextBox_Separator_Kolumn_CSV.Enabled = False
                Me.TextBox_Separator_Kolumn_CSV.Visible = False
                Me.TextBox_Separator_Kolumn_CSV.Text = ";"
                Me.Label_Separator.Text = Me.TextBox_Separator_Kolumn_CSV.Text
            Case 1
                Me.TextBox_Separator_Kolumn_CSV.Enabled = False
                Me.TextBox_Separator_Kolumn_CSV.Visible = False
                Me.TextBox_Separator_Kolumn_CSV.Text = ","
                Me.Label_Separator.Text = Me.TextBox_Separator_Kolumn_CSV.Text
            Case Else
                Me.TextBox_Separator_Kolumn_CSV.Enabled = True
                Me.TextBox_Separator_Kolumn_CSV.Visible = True
                Me.TextBox_Separator_Kolumn_CSV.Text = Me.pom_TextBox_Separator_Kolumn_CSV

        End Select
    End Sub

    ''' <summary>
    ''' Writes the current settings and every right-grid row, including "** BRAK **" rows, to the
    ''' database. A new symbol inserts a header record and its element rows; otherwise every element
    ''' row of the target record is deleted and reinserted, so the grid fully replaces what was
    ''' stored. Afterwards the unsaved flag is cleared and the symbol list is rebound.
    ''' </summary>
    Private Sub Zapisz_Dane()

        If Me.Czy_New_Symbol Then
            'Czy_New_Symbol
            Dim pom_excelConnection_DataGridView1_Columns As String = "JK_Mapowania_Aplikacja, " &
                                                          "JK_Mapowania_Symbol, " &
                                                          "JK_Mapowania_Format, " &
                                                          "JK_Mapowania_KodowanieZnakow, " &
                                                          "JK_Mapowania_Separator, " &
                                                          "JK_Mapowania_Nazwa_Arkusza, " &
                                                          "JK_Mapowania_Akronim_Bazy"
            Dim pom_excelConnection_DataGridView1_Values As String = ""

            pom_excelConnection_DataGridView1_Values &= "'" & My.Application.Info.AssemblyName & "', "
            pom_excelConnection_DataGridView1_Values &= "'" & Me.TextBox_Symbol_Mapowania.Text.Trim.Replace("'", "''") & "', "
            pom_excelConnection_DataGridView1_Values &= " '" & Me.ComboBox_Typ_Pliku.Text.Trim & "', "
            pom_excelConnection_DataGridView1_Values &= " '" & Me.ComboBox_Kodowanie_Znakow.Text.Trim & "', "
            pom_excelConnection_DataGridView1_Values &= " '" & Me.TextBox_Separator_Kolumn_CSV.Text.Trim.Replace("'", "''") & "', "
            pom_excelConnection_DataGridView1_Values &= " '" & Me.ComboBox_Arkusz_XLS.Text.Trim.Replace("'", "''") & "', "
            pom_excelConnection_DataGridView1_Values &= " '" & Module_JK_Tabele._Serwer_Baza_Akronim & "' "

            ' The result of Tabela_Insert is used as the new record's ID for the element rows
            ' below.
            Dim id As Integer = Tabela_Insert("dbo.JK_Mapowania",
                                              pom_excelConnection_DataGridView1_Columns,
                                              pom_excelConnection_DataGridView1_Values,
                                              "JK_Mapowania_ID",
                                              "JK_Mapowania_ID",
                                              JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                              0)

            Dim pom_excelConnection_DataGridView2_Columns As String = " JK_MapowaniaID, JK_Mapowania_WartoscLewa, JK_Mapowania_WartoscPrawa, JK_Mapowania_Dodatkowe"
            Dim pom_excelConnection_DataGridView2_Values As String
            For Each DGVR As DataGridViewRow In Me.DGV_Prawe.Rows
                ' Dodane is written as 1 when True, and as 0 when False or empty; single quotes in
                ' the values are doubled inside the SQL literals.
                pom_excelConnection_DataGridView2_Values = id & ",'" & Replace(CStr(DGVR.Cells("DGV_Prawe_WLewa").Value), "'", "''") & "','" & Replace(CStr(DGVR.Cells("DGV_Prawe_WPrawa").Value), "'", "''") & "'," & IIf(DGVR.Cells("DGV_Prawe_Dodane").Value = True, 1, 0)
                Tabela_WykonajPolecenie("insert into dbo.JK_Mapowania_Elem (" & pom_excelConnection_DataGridView2_Columns & ") values (" & pom_excelConnection_DataGridView2_Values & ")", JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF, 0)
            Next
        Else
            'edycja
            Dim pom_set_excelConnection_DataGridView1_Values As String = ""
            ' Uses the snapshot taken at selection time, so a save prompted by switching symbols
            ' updates the record that was being edited.
            pom_set_excelConnection_DataGridView1_Values &= "JK_Mapowania_Symbol = '" & Me.Current_ComboBox_Symbol_Mapowania_Text.Trim.Replace("'", "''") & "', "
            pom_set_excelConnection_DataGridView1_Values &= " JK_Mapowania_Format = '" & Me.ComboBox_Typ_Pliku.Text.Trim & "', "
            pom_set_excelConnection_DataGridView1_Values &= " JK_Mapowania_KodowanieZnakow = '" & Me.ComboBox_Kodowanie_Znakow.Text.Trim & "', "
            pom_set_excelConnection_DataGridView1_Values &= " JK_Mapowania_Separator = '" & Me.TextBox_Separator_Kolumn_CSV.Text.Trim.Replace("'", "''") & "', "
            pom_set_excelConnection_DataGridView1_Values &= " JK_Mapowania_Nazwa_Arkusza = '" & Me.ComboBox_Arkusz_XLS.Text.Trim.Replace("'", "''") & "', "
            pom_set_excelConnection_DataGridView1_Values &= " JK_Mapowania_Akronim_Bazy = '" & Module_JK_Tabele._Serwer_Baza_Akronim & "' "

            Dim id As Integer = -99999
            ' Named symbols are updated through the snapshot ID, and the symbol text also comes
            ' from the snapshot.
            If Me._Form_Mapowanie_Format <> JK_Form_Mapowanie_Format.Inne Then
                id = Me.Current_ComboBox_Symbol_Mapowania_Value
                Tabela_WykonajPolecenie("update dbo.JK_Mapowania set " & pom_set_excelConnection_DataGridView1_Values & " where JK_Mapowania_ID = " & id, JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF, 0)
            Else
                ' Inne mode finds its reserved record by symbol. An existing record keeps its
                ' header and only its element rows are replaced; a missing record is inserted with
                ' the reserved symbol and the subtype name in the format column.
                Dim pom_excelConnection_DataGridView1_Columns As String = "JK_Mapowania_Aplikacja , " &
                                                                          "JK_Mapowania_Symbol, " &
                                                                          "JK_Mapowania_Format, " &
                                                                          "JK_Mapowania_KodowanieZnakow, " &
                                                                          "JK_Mapowania_Separator, " &
                                                                          "JK_Mapowania_Nazwa_Arkusza, " &
                                                                          "JK_Mapowania_Akronim_Bazy"
                Dim pom_excelConnection_DataGridView1_Values As String = ""
                pom_excelConnection_DataGridView1_Values &= "'" & My.Application.Info.AssemblyName & "', "

                Dim Current_ComboBox_Symbol_Mapowania_Text As String = ""
                Select Case Me._Form_Mapowanie_Format_Inne
                    Case JK_Form_Mapowanie_Format_Inne.JM
                        pom_excelConnection_DataGridView1_Values &= "'#__JM__', "
                        pom_excelConnection_DataGridView1_Values &= "'JM', "
                        Current_ComboBox_Symbol_Mapowania_Text = "#__JM__"
                    Case JK_Form_Mapowanie_Format_Inne.Formy_Platnosci
                        pom_excelConnection_DataGridView1_Values &= "'#__Formy_Platnosci__', "
                        pom_excelConnection_DataGridView1_Values &= "'Formy_Platnosci', "
                        Current_ComboBox_Symbol_Mapowania_Text = "#__Formy_Platnosci__"
                    Case JK_Form_Mapowanie_Format_Inne.pozostale
                        pom_excelConnection_DataGridView1_Values &= "'#__pozostale__', "
                        pom_excelConnection_DataGridView1_Values &= "'pozostale', "
                        Current_ComboBox_Symbol_Mapowania_Text = "#__pozostale__"
                End Select
                pom_excelConnection_DataGridView1_Values &= " '" & Me.ComboBox_Kodowanie_Znakow.Text.Trim & "', "
                pom_excelConnection_DataGridView1_Values &= " '" & Me.TextBox_Separator_Kolumn_CSV.Text.Trim.Replace("'", "''") & "', "
                pom_excelConnection_DataGridView1_Values &= " '" & Me.ComboBox_Arkusz_XLS.Text.Trim.Replace("'", "''") & "', "
                pom_excelConnection_DataGridView1_Values &= " '" & Module_JK_Tabele._Serwer_Baza_Akronim & "' "

                Dim dane_JK_Mapowania As DataTable = Tabela_Select("*",
                                                        "dbo.JK_Mapowania",
                                                        "JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "'" &
                                                        " and JK_Mapowania_Symbol = '" & Current_ComboBox_Symbol_Mapowania_Text & "' ",
                                                        "",
                                                        JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                                        0)
                If dane_JK_Mapowania.Rows.Count > 0 Then
                    'update
                    id = dane_JK_Mapowania.Rows.Item(0).Item("JK_Mapowania_ID")
                Else
                    'insert
                    id = Tabela_Insert("dbo.JK_Mapowania",
                                       pom_excelConnection_DataGridView1_Columns,
                                       pom_excelConnection_DataGridView1_Values,
                                       "JK_Mapowania_ID",
                                       "JK_Mapowania_ID",
                                       JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                       0)
                End If


            End If
            ' All stored pairs of the record are deleted before reinsertion, so pairs removed in
            ' the grid disappear from the table as well.
            Tabela_WykonajPolecenie("delete from dbo.JK_Mapowania_Elem where JK_MapowaniaID = " & id, JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF, 0)

            Dim pom_excelConnection_DataGridView2_Columns As String = " JK_MapowaniaID, JK_Mapowania_WartoscLewa, JK_Mapowania_WartoscPrawa, JK_Mapowania_Dodatkowe"
            Dim pom_excelConnection_DataGridView2_Values As String
            For Each DGVR As DataGridViewRow In Me.DGV_Prawe.Rows
                pom_excelConnection_DataGridView2_Values = id & ",'" & Replace(CStr(DGVR.Cells("DGV_Prawe_WLewa").Value), "'", "''") & "','" & Replace(CStr(DGVR.Cells("DGV_Prawe_WPrawa").Value), "'", "''") & "'," & IIf(DGVR.Cells("DGV_Prawe_Dodane").Value = True, 1, 0)
                Tabela_WykonajPolecenie("insert into dbo.JK_Mapowania_Elem (" & pom_excelConnection_DataGridView2_Columns & ") values (" & pom_excelConnection_DataGridView2_Values & ")", JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF, 0)
            Next

        End If

        _Czy_sa_dane_do_zapisania = False
        Me.Button_Zapisz.Enabled = False

        ' Rebinding under _load picks up a newly inserted symbol without running the selection
        ' handler.
        Me._load = True
        Select Case Me._Form_Mapowanie_Format
            Case JK_Form_Mapowanie_Format.Inne
                Me.ComboBox_Symbol_Mapowania.DataSource = Tabela_Select("*",
                                                                         "dbo.JK_Mapowania",
                                                                         "JK_Mapowania_Akronim_Bazy = '" & _Serwer_Baza_Akronim & "'" &
                                                                         " and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' ",
                                                                         "JK_Mapowania_Symbol",
                                                                         JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                                                         0)

            Case Else
                Me.ComboBox_Symbol_Mapowania.DataSource = Tabela_Select("*",
                                                                         "dbo.JK_Mapowania",
                                                                         "JK_Mapowania_Akronim_Bazy = '" & _Serwer_Baza_Akronim & "'" &
                                                                         " and  JK_Mapowania_Symbol not like '#__%'" &
                                                                         " and  JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' ",
                                                                         "JK_Mapowania_Symbol",
                                                                         JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                                                         0)

        End Select

        Me._load = False

    End Sub


    ''' <summary>
    ''' Enables the settings that fit the chosen type, and every branch also empties the sheet list.
    ''' XLS/XLSX disables the separator, the headers box and the two radio buttons, and forces
    ''' headers on to match HDR=YES. CSV/TXT enables them, selects the first separator option and
    ''' clears the headers box. Any other text clears the separator.
    ''' </summary>
    Private Sub ComboBox_Typ_Pliku_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Typ_Pliku.SelectedIndexChanged

        If Me._load = False Then
            Me._Czy_sa_dane_do_zapisania = True
            Me.Button_Zapisz.Enabled = True
        End If


        Select Case Me.ComboBox_Typ_Pliku.Text.ToUpper
            Case "plik XLS / XLSX".ToUpper
                Me.ComboBox_Arkusz_XLS.DataSource = Nothing
                Me.ComboBox_Arkusz_XLS.Enabled = False
                Me.ComboBox_Separator_Kolumn_CSV.SelectedIndex = -1
                Me.ComboBox_Separator_Kolumn_CSV.Enabled = False
                Me.CheckBox_Naglowki_kolumn.Enabled = False
                Me.RadioButton_Dziesietne_Kropka.Enabled = False
                Me.RadioButton2.Enabled = False

                Me.CheckBox_Naglowki_kolumn.Checked = True


            Case "plik CSV".ToUpper, "plik TXT".ToUpper
                Me.ComboBox_Arkusz_XLS.DataSource = Nothing
                Me.ComboBox_Arkusz_XLS.Enabled = False
                Me.ComboBox_Separator_Kolumn_CSV.Enabled = True
                Me.ComboBox_Separator_Kolumn_CSV.SelectedIndex = 0
                Me.CheckBox_Naglowki_kolumn.Enabled = True
                Me.RadioButton_Dziesietne_Kropka.Enabled = True
                Me.RadioButton2.Enabled = True
                Me.CheckBox_Naglowki_kolumn.Checked = False

            Case Else
                Me.ComboBox_Arkusz_XLS.DataSource = Nothing
                Me.ComboBox_Separator_Kolumn_CSV.SelectedIndex = -1
                Me.ComboBox_Separator_Kolumn_CSV.Enabled = False
                Me.CheckBox_Naglowki_kolumn.Enabled = True
                Me.RadioButton_Dziesietne_Kropka.Enabled = True
                Me.RadioButton2.Enabled = True
                Me.CheckBox_Naglowki_kolumn.Checked = False
        End Select

    End Sub

    ''' <summary>
    ''' Warns when another record of this application uses the typed symbol. Focus
    ''' is returned to the box while the warning shows.
    ''' </summary>
    Private Sub TextBox_Symbol_Mapowania_LostFocus(sender As Object, e As EventArgs) Handles TextBox_Symbol_Mapowania.LostFocus
        ' The duplicate test covers every record of this application, whatever its database
        ' acronym. The record being edited is excluded by its ID, and while a new symbol is being
        ' created -99999 is passed instead.
        If Me._load Then Exit Sub

        Dim dane_JK_Mapowania As DataTable = Tabela_Select("JK_Mapowania_Symbol",
                                                           "dbo.JK_Mapowania",
                                                           "JK_Mapowania_Symbol = '" & Me.TextBox_Symbol_Mapowania.Text.Trim.Replace("'", "''") & "' and JK_Mapowania_ID <> " & IIf(Me.Czy_New_Symbol, -99999, Me.Current_ComboBox_Symbol_Mapowania_Value) &
                                                               " and JK_Mapowania_Aplikacja = '" & My.Application.Info.AssemblyName & "' ",
                                                           "",
                                                           JK_Form_Mapowanie_Module._JK_Form_Mapowanie_Tabela_w_KNF,
                                                           0)

        If dane_JK_Mapowania.Rows.Count > 0 Then
            Me.PictureBox_Error_TextBox_Symbol_Mapowania.Visible = True
            Me.ToolTip1.SetToolTip(Me.PictureBox_Error_TextBox_Symbol_Mapowania, "Symboj jest już w użyciu, wprowadź inny.")
            Me.ToolTip1.IsBalloon = True
            Me.ToolTip1.Show("Symboj jest już w użyciu, wprowadź inny.", Me.PictureBox_Error_TextBox_Symbol_Mapowania, 5000)

            Me.TextBox_Symbol_Mapowania.Focus()
        Else
            Me.PictureBox_Error_TextBox_Symbol_Mapowania.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Marks unsaved changes for user edits and enables the file controls once a symbol exists.
    ''' </summary>
    Private Sub TextBox_Symbol_Mapowania_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Symbol_Mapowania.TextChanged
        If Me._load = False Then
            Me._Czy_sa_dane_do_zapisania = True
            Me.Button_Zapisz.Enabled = True
        End If

        ' Typing the first character enables the file-type, encoding and load controls and picks
        ' their first items if none is chosen, and further typing changes nothing. Emptying the
        ' box resets and disables them and rearms the latch.
        If Me.TextBox_Symbol_Mapowania.Text.Trim <> "" Then
            If Me.pom_TextBox_Symbol_Mapowania_TextChanged = False Then
                Me.ComboBox_Typ_Pliku.Enabled = True
                If Me.ComboBox_Typ_Pliku.SelectedIndex = -1 Then Me.ComboBox_Typ_Pliku.SelectedIndex = 0
                Me.ComboBox_Kodowanie_Znakow.Enabled = True
                If Me.ComboBox_Kodowanie_Znakow.SelectedIndex = -1 Then Me.ComboBox_Kodowanie_Znakow.SelectedIndex = 0
                Me.Button_WczytajPlik.Enabled = True
                Me.pom_TextBox_Symbol_Mapowania_TextChanged = True
            End If
        Else
            Me.pom_TextBox_Symbol_Mapowania_TextChanged = False
            Me.ComboBox_Typ_Pliku.SelectedIndex = -1
            Me.ComboBox_Typ_Pliku.Enabled = False
            Me.ComboBox_Kodowanie_Znakow.SelectedIndex = -1
            Me.ComboBox_Kodowanie_Znakow.Enabled = False
            Me.Button_WczytajPlik.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Discards unsaved edits by collapsing the editing side and reloading the data from the
    ''' database.
    ''' </summary>
    Private Sub Button_Cofnij_Zmiany_Click(sender As Object, e As EventArgs) Handles Button_Cofnij_Zmiany.Click
        Me.SplitContainer1.Panel1Collapsed = True
        Me.Panel_CFG.Visible = False
        Me._Czy_sa_dane_do_zapisania = False
        Me.Button_Zapisz.Enabled = False
        Me.Button_Cofnij_Zmiany.Visible = False
        Me.Button_Mapuj.Visible = False
        Me.Button_Mapuj_Usun.Visible = False
        Me.Panel_New_Wartosc_Mapowania.Visible = False


        If Me._Form_Mapowanie_Format <> JK_Form_Mapowanie_Format.Inne Then
            ' Setting -1 and then the old index makes SelectedIndexChanged run twice, the second
            ' time reloading the symbol, because assigning the same index once would not raise the
            ' event. The flag is cleared above, so neither run prompts to save.
            Dim ii As Integer = Me.ComboBox_Symbol_Mapowania.SelectedIndex
            Me.ComboBox_Symbol_Mapowania.SelectedIndex = -1
            Me.ComboBox_Symbol_Mapowania.SelectedIndex = ii
        Else
            ' Inne mode has no user selection to restore, so the whole load runs again.
            Me.Form_Load(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Opens the editing side for the selected symbol, including the file settings panel;
    ''' Czy_New_Symbol is cleared so that a save updates that record.
    ''' </summary>
    Private Sub Button_Edit_Symbol_Mapowania_Click(sender As Object, e As EventArgs) Handles Button_Edit_Symbol_Mapowania.Click
        Me.Czy_New_Symbol = False
        Me.SplitContainer1.Panel1Collapsed = False
        Me.Panel_New_Wartosc_Mapowania.Visible = True
        Me.Button_Cofnij_Zmiany.Visible = True
        Me.Button_Mapuj.Visible = True
        Me.Button_Mapuj_Usun.Visible = True
        Me.Panel_CFG.Visible = True
    End Sub

    ''' <summary>
    ''' Encoding changes count as unsaved only when made by the user, not while _load is raised.
    ''' </summary>
    Private Sub ComboBox_Kodowanie_Znakow_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Kodowanie_Znakow.SelectedIndexChanged
        If Me._load = False Then
            Me._Czy_sa_dane_do_zapisania = True
            Me.Button_Zapisz.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Separator text changes count as unsaved only outside _load, so loading a stored separator
    ''' does not trigger a save prompt.
    ''' </summary>
    Private Sub TextBox_Separator_Kolumn_CSV_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Separator_Kolumn_CSV.TextChanged
        If Me._load = False Then
            Me._Czy_sa_dane_do_zapisania = True
            Me.Button_Zapisz.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Inne counterpart of the edit button. It opens the mapping controls without the file settings
    ''' panel, clears both selections so Button_Mapuj stays off until a pair is chosen, and hides
    ''' itself.
    ''' </summary>
    Private Sub Button_Edit_Symbol_Mapowania_Inne_Click(sender As Object, e As EventArgs) Handles Button_Edit_Symbol_Mapowania_Inne.Click
        Me.Czy_New_Symbol = False
        Me.SplitContainer1.Panel1Collapsed = False
        Me.Panel_New_Wartosc_Mapowania.Visible = True
        Me.Button_Cofnij_Zmiany.Visible = True
        Me.Button_Mapuj.Visible = True
        Me.Button_Mapuj_Usun.Visible = True

        Me.DGV_Prawe.ClearSelection()
        Me.DGV_Lewe.ClearSelection()
        Me.Button_Edit_Symbol_Mapowania_Inne.Visible = False
    End Sub


End Class
