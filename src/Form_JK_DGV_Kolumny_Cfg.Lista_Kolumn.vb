' Edits a column list handed in by the caller. Form_Load puts one row per column in the left grid,
' with the column object in the row's Tag, and fills the language grid and both type combo boxes.
' Saving first checks the alias against the other columns, then runs the form-wide required-field
' check, then writes the editor fields into the list and the row's Tag. Adding appends to both the
' list and the grid, while deleting removes grid rows only. Escape closes the form and Ctrl+Enter
' triggers the save button.
Partial Public Class Form_JK_DGV_Kolumny_Cfg
    Inherits Form_Pusta

    Public WithEvents Button_Cofnij_Zmiany As Button
    Public WithEvents DGV_Kolumny As DataGridView

    ''' <summary>
    ''' Stays True until the last step of Form_Load, so it is True only while the window is filling
    ''' its controls.
    ''' </summary>
    Dim _Load As Boolean = True
    Dim _FontName As String = "Microsoft Sans Serif"
    ''' <summary>
    ''' Cleared by Zapisz_Kolumne after each save.
    ''' </summary>
    Dim _czy_Byly_Zmiany As Boolean = False

    ''' <summary>
    ''' Replaced in the constructor by the caller's list, and every add and save below works on that
    ''' object.
    ''' </summary>
    Private _Lista_Kolumn As New JKDGV_Class.Kolumny_Class
    Public Sub New(ByVal Lista_Kolumn As JKDGV_Class.Kolumny_Class)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _Lista_Kolumn = Lista_Kolumn

    End Sub

    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyData = Keys.Control + Keys.Enter Then
            Button_Zapisz.PerformClick()
        End If

    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        JK_Funkcje_Graficzne.JK_Usun_Handler_MouseEnter_Leave(Button_KolorLiter)
        Button_KolorLiter.ForeColor = Color.Black
        Button_KolorLiter.BackColor = Color.White
        JK_Funkcje_Graficzne.JK_Usun_Handler_MouseEnter_Leave(Button_KolorTla)
        Button_KolorTla.ForeColor = Color.Black
        Button_KolorTla.BackColor = Color.White

        ' Both combo boxes are filled from enums, and Zapisz_Kolumne reads their SelectedValue
        ' back with CInt.
        Call Ustaw_DataSource_ComboBox_From_Enum(ComboBox_SQL_DataColumn_Typ_Danych, New JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum)
        Call Ustaw_DataSource_ComboBox_From_Enum(ComboBox_DGV_Typ_Kolumny, New JKDGV_Class.DGV_Typ_Kolumny_Enum)

        Dim index As Integer
        For Each ss In _Lista_Kolumn.Kolumny
            ' Rows.Add(1) adds one empty row and returns its index. The Tag keeps the column
            ' object so that save and delete can find it from the row.
            index = DGV_Kolumny.Rows.Add(1)
            DGV_Kolumny.Rows(index).Cells("DGV_Kolumna").Value = ss.DGV_ColumnHeaderText
            DGV_Kolumny.Rows(index).Tag = ss

        Next

        ' One row per interface language (code, name, empty caption), so a caption can be typed.
        For Each pJezyk As JK_Jezyk_Interfejsu_Enum In [Enum].GetValues(GetType(JK_Jezyk_Interfejsu_Enum))
            DGV_Jezyk_Opcje.Rows.Add(CInt(pJezyk), pJezyk.ToString, "", "")
        Next

        _Load = False
    End Sub

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click

        If IsNothing(JK_TextBox_SQL_DataColumn_Alias.Text) = False Then
            For Each ss As JKDGV_Class.Kolumny_Class.Kolumna_Class In _Lista_Kolumn.Kolumny
                oo()

                ' Aliases are compared trimmed and case-insensitively, so " Kwota" clashes with
                ' "KWOTA ". The column whose Index equals the label is skipped, because it is the
                ' one being edited. The first clash shows the text box's warning picture and stops
                ' the loop.
                If (IsNothing(ss.SQL_DataColumn_Alias) = False AndAlso ss.SQL_DataColumn_Alias.Trim.ToUpper = JK_TextBox_SQL_DataColumn_Alias.Text.Trim.ToUpper) = True And ss.Index <> Label_Kolumna_Index.Text Then
                    JK_TextBox_SQL_DataColumn_Alias.Validated_PictureBox_Visible = True
                    ' Processes pending window messages so the warning picture is drawn before the
                    ' checks below run.
                    Application.DoEvents()
                    Exit For
                End If
                oo()
            Next
        End If

        ' If the form-wide check fails, a red message asks the user to fill the fields marked with
        ' an exclamation mark, and nothing is written.
        If sprawdz_czy_mozna_zapisac(Me, True) = False Then
            Call JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Uzupełnij brakujące pola oznaczone wykrzyknikiem!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            Exit Sub
        End If

        Zapisz_Kolumne()

    End Sub

    Private Sub Button_Dodaj_Click(sender As Object, e As EventArgs) Handles Button_Dodaj.Click
        ' A new user column with the first typed caption goes to the end of the caller's list (AddNew
        ' numbers it) and to the list here; selecting its row loads it into the editor like the others.
        Dim o As New JKDGV_Class.Kolumny_Class.Kolumna_Class With {.SQL_DataColumn_Alias = "", .DGV_DomyslnieWidoczna = True, .DGV_KolumnaUzytkownika = True}
        ' Appending "" turns empty cells into text. If every caption is blank, First throws and no
        ' column is added.
        o.DGV_ColumnHeaderText = DGV_Jezyk_Opcje.Rows.Cast(Of DataGridViewRow).Select(Function(w) CStr(w.Cells("DGV_Jezyk_Opcje_Wartosc").Value & "")).First(Function(t) t.Trim <> "")
        _Lista_Kolumn.AddNew(o)
        o = _Lista_Kolumn.Kolumny(_Lista_Kolumn.Kolumny.Count - 1)
        Dim pWiersz As Integer = DGV_Kolumny.Rows.Add(1)
        DGV_Kolumny.Rows(pWiersz).Cells("DGV_Kolumna").Value = o.DGV_ColumnHeaderText
        DGV_Kolumny.Rows(pWiersz).Tag = o
        DGV_Kolumny.CurrentCell = DGV_Kolumny.Rows(pWiersz).Cells("DGV_Kolumna")
    End Sub

    Private Sub Button_Usun_Click(sender As Object, e As EventArgs) Handles Button_Usun.Click
        If DGV_Kolumny.SelectedCells.Count > 0 Then
            Dim row = DGV_Kolumny.Rows(DGV_Kolumny.SelectedCells(0).RowIndex)
            Dim DGV_Kolumna As JKDGV_Class.Kolumny_Class.Kolumna_Class = row.Tag
            ' Only user columns can be removed, and only from the grid; _Lista_Kolumn keeps the
            ' column.
            If DGV_Kolumna.DGV_KolumnaUzytkownika = True Then DGV_Kolumny.Rows.RemoveAt(DGV_Kolumny.SelectedCells(0).RowIndex)
        End If

        ' Recomputed after a removal so the button is disabled once nothing is selected.
        Button_Usun.Enabled = DGV_Kolumny.SelectedCells.Count > 0

    End Sub

    Private Sub DGV_Kolumny_KeyDown(sender As Object, e As KeyEventArgs) Handles DGV_Kolumny.KeyDown

    End Sub

    ''' <summary>
    ''' Zapisuje pola edytora do definicji kolumny, którą pokazuje okno: do listy kolumn przekazanej
    ''' w konstruktorze (tę samą listę czyta siatka) i do Tag wiersza listy. Pusty numer kolumny
    ''' oznacza nową kolumnę, dopisaną na końcu listy z kolejnym numerem.
    ''' </summary>
    Private Sub Zapisz_Kolumne()
        ' An empty label means a new column. If the number in the label matches no column Index,
        ' pNowa is also set, so label "3" with no column 3 appends a new column.
        Dim pNowa As Boolean = Label_Kolumna_Index.Text.Trim = ""
        ' This fresh object is kept only for a new column; for an existing one, o becomes the
        ' list's own entry.
        Dim o As New JKDGV_Class.Kolumny_Class.Kolumna_Class
        Dim pPozycja As Integer = -1
        If Not pNowa Then
            pPozycja = _Lista_Kolumn.Kolumny.FindIndex(Function(k) k.Index = CInt(Label_Kolumna_Index.Text))
            If pPozycja > -1 Then o = _Lista_Kolumn.Kolumny(pPozycja) Else pNowa = True
        End If

        o.SQL_DataColumn_Typ_Danych = CInt(ComboBox_SQL_DataColumn_Typ_Danych.SelectedValue)
        o.SQL_DataColumn_Select = JK_TextBox_ZawartoscKolumnySQL.Text
        o.SQL_DataColumn_Alias = JK_TextBox_SQL_DataColumn_Alias.Text
        o.SQL_DataColumn_Name_for_Insert_Update = JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Text
        o.SQL_DataColumn_Not_allow_Null = CheckBox_SQL_DataColumn_Not_allow_Null.Checked
        o.SQL_DataColumn_Wielkosc_Pola = CInt(JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Value)
        o.DGV_Typ_Kolumny = CInt(ComboBox_DGV_Typ_Kolumny.SelectedValue)
        o.DGV_ColumnHeaderText = JK_TextBox_DGV_ColumnHeaderText.Text
        o.DGV_Display_Format = JK_TextBox_DGV_Display_Format.Text
        o.DGV_ToolTipText = JK_TextBox_DGV_ToolTipText.Text
        o.DGV_DomyslnieWidoczna = CheckBox_Kolumna_Widoczna.Checked
        o.DGV_KolumnaUzytkownika = CheckBox_DGV_KolumnaUzytkownika.Checked
        o.DGV_WrapMode = CheckBox_DGV_WrapMode.Checked
        o.DGV_TylkoDoOdczytu = CheckBox_DGV_TylkoDoOdczytu.Checked
        o.DGV_Czy_Wartosc_Jest_Wymagana = CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.Checked

        Dim pWiersz As Integer
        If pNowa Then
            ' AddNew gives the column the next free number.
            _Lista_Kolumn.AddNew(o)
            o = _Lista_Kolumn.Kolumny(_Lista_Kolumn.Kolumny.Count - 1)
            pWiersz = DGV_Kolumny.Rows.Add(1)
        Else
            _Lista_Kolumn.Kolumny(pPozycja) = o
            ' Finds the grid row by the Index of the column in its Tag. First throws if no row
            ' carries that Index.
            pWiersz = DGV_Kolumny.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.Tag, JKDGV_Class.Kolumny_Class.Kolumna_Class).Index = o.Index).Index
        End If
        DGV_Kolumny.Rows(pWiersz).Cells("DGV_Kolumna").Value = o.DGV_ColumnHeaderText
        DGV_Kolumny.Rows(pWiersz).Tag = o
        ' Storing the number makes a second save update this column instead of appending it again.
        Label_Kolumna_Index.Text = o.Index

        ' Clears the change flag and re-enables the column list after the save.
        _czy_Byly_Zmiany = False
        GroupBox_Lista_Kolumn.Enabled = True
    End Sub

End Class
