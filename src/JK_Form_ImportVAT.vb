' Shows the JK_ImportVAT import applications found in the registry as radio-button controls, marks
' each one with its support status and version, and sets up the grid whose columns are defined in
' the constructor. On load, Laduj_Dostepne_Aplikacje builds the list first.
' Sprawdz_Dostepne_Formaty_Dla_Bazy_Klienta then walks the controls that the first method added,
' so this order is required. The marking runs again whenever the company database selection
' changes. At run time, Zmiana_Formatu uses the marking: choosing a red entry disables
' Button_Wczytaj and clears the choice.
Imports System.IO

Public Class JK_Form_ImportVAT
    Private x As JKDGV_Class
    Public Sub New()

        ' To wywołanie jest wymagane przez konstruktor.
        InitializeComponent()

        ' Dodaj dowolne zainicjowanie po wywołaniu elementu InitializeComponent().
        MsgBox("dokończyć !!!!")
        Dim DGV_Kolumny As New JKDGV_Class.Kolumny_Class
        ' Each column maps a data column alias to a header text. The date column is shown as
        ' yyyy-MM-dd, and Netto, VAT and Brutto use the N2 format for two decimals. Only
        ' Kontrahent wraps its text.
        DGV_Kolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = True, .SQL_DataColumn_Alias = "NumerPelny", .DGV_ColumnHeaderText = "Nr.dokumentu", .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum._Text, .DGV_WrapMode = False})
        DGV_Kolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = True, .SQL_DataColumn_Alias = "DataDok", .DGV_ColumnHeaderText = "Data", .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum._Text, .DGV_WrapMode = False, .DGV_Display_Format = "yyyy-MM-dd"})
        DGV_Kolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = True, .SQL_DataColumn_Alias = "NIP", .DGV_ColumnHeaderText = "NIP", .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum._Text, .DGV_WrapMode = False})
        DGV_Kolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = True, .SQL_DataColumn_Alias = "Kontrahent", .DGV_ColumnHeaderText = "Kontrahent", .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum._Text, .DGV_WrapMode = True})
        DGV_Kolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = True, .SQL_DataColumn_Alias = "Netto", .DGV_ColumnHeaderText = "Netto", .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum._Text, .DGV_WrapMode = False, .DGV_Display_Format = "N2"})
        DGV_Kolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = True, .SQL_DataColumn_Alias = "VAT", .DGV_ColumnHeaderText = "VAT", .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum._Text, .DGV_WrapMode = False, .DGV_Display_Format = "N2"})
        DGV_Kolumny.AddNew(New JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = True, .SQL_DataColumn_Alias = "Brutto", .DGV_ColumnHeaderText = "Brutto", .DGV_Typ_Kolumny = JKDGV_Class.DGV_Typ_Kolumny_Enum._Text, .DGV_WrapMode = False, .DGV_Display_Format = "N2"})
        ' The grid helper binds DGV to these columns, the filter buttons, the filter text box and
        ' the refresh button, and takes a local DataTable as its data source. It is stored in x so
        ' the form keeps a reference to it.
        x = New JKDGV_Class(DGV, DGV_Kolumny, Nothing, Button_Towary_Filtruj, Button_Towary_FiltrujKasuj, TextBox_Filtruj, Nothing, Button_Odswiez, True, Nothing, Nothing, Nothing, Nothing, Nothing, JKDGV_Class.DataSource_Type_Enum.LocalDataTable, Nothing, Nothing, Nothing, Nothing, False, -1, Nothing, Nothing)

    End Sub

    Private Sub JK_Form_ImportVAT_Load(sender As Object, e As EventArgs) Handles Me.Load
        JK_Stop("JK_Form_ImportVAT_Load")

        _Licencja_Wersja = _Licencja_Wersja
        _Czy_Wersja_Demo = _Czy_Wersja_Demo
        SS_Dolny.Visible = True
        SS_Gorny.Visible = True
        JK_OPT_Wielofirmowosc(Me, False)
        ' Must run before Sprawdz_Dostepne_Formaty_Dla_Bazy_Klienta, because that method only
        ' inspects the JK_RB controls already placed in FlowLayoutPanel_Co_Importowac.
        Laduj_Dostepne_Aplikacje()
        Sprawdz_Dostepne_Formaty_Dla_Bazy_Klienta()

    End Sub

    Private Sub CheckBox_Pomijaj_Bez_Nipu_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Pomijaj_Bez_Nipu.CheckedChanged
        ' The grouping option is only available while records without a NIP are not being skipped.
        CheckBox_Grupuj_Bez_Nipu.Enabled = Not CheckBox_Pomijaj_Bez_Nipu.Checked
    End Sub

    Private Sub CheckBox_Grupuj_Bez_Nipu_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Grupuj_Bez_Nipu.CheckedChanged

    End Sub

    Private Sub DateTimePicker_DataDok_Od_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker_DataDok_Od.ValueChanged

    End Sub

    Private Sub DateTimePicker_DataDok_Do_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker_DataDok_Do.ValueChanged

    End Sub

    Private Sub ComboBox_Rejestr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Rejestr.SelectedIndexChanged

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click

    End Sub

    Private Sub Button_Wczytaj_Click(sender As Object, e As EventArgs) Handles Button_Wczytaj.Click

    End Sub



    Private Sub ComboBox_Bazy_Wielofirmowosc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Bazy_Wielofirmowosc.SelectedIndexChanged
        ' Marks the existing application controls again. Each run appends further lines to RB_Text
        ' rather than replacing them.
        Sprawdz_Dostepne_Formaty_Dla_Bazy_Klienta()
    End Sub

    Private Sub Sprawdz_Dostepne_Formaty_Dla_Bazy_Klienta()
        Dim _NIP As String = _Licencja_NIP
        Dim _Asysta As String = _Licencja_Asysta
        Dim _Data_Licencji As String = _Licencja_Data_Licencji
        Dim _Wersja As String = _Licencja_Wersja

        ' Only JK_RB children are processed; any other control type in the panel is ignored.
        For Each O As Control In FlowLayoutPanel_Co_Importowac.Controls

            If TypeOf O Is JK_RB Then

                Dim Kontrolka As JK_RB = O

                'sprawdzam licencje w rejestrze
                Dim Wersja As String = ""
                Dim Asysta As String = ""
                ' If the registry read fails, Wersja stays empty and the error goes to the shared
                ' handler, so the loop continues with the next control.
                Try
                    Wersja = Rejestr_Odczytaj_Aplikacja("Wersja", Kontrolka.RB_Text)

                Catch ex As Exception
                    Module_JK_Funkcje.Opcje_Obsluga_Bledow()
                End Try
                ' On failure Asysta also stays empty, and the checks below then run on the empty
                ' string.
                Try
                    Asysta = Przetlumacz_Licencje_Aplikacja_Structure(Kontrolka.RB_Text)._Licencja_Asysta
                Catch ex As Exception
                    Module_JK_Funkcje.Opcje_Obsluga_Bledow()
                End Try

                'sprawdzam asystę...
                If Asysta.ToUpper = "Asysta wygasła!".ToUpper Then
                    Kontrolka.RB_Text += vbCr & Asysta
                    Kontrolka.RB_ForeColor = Color.Red
                    Kontrolka.Font = New Font(Kontrolka.Font.Name, Kontrolka.Font.Size, FontStyle.Bold)
                ElseIf Asysta < Format(Now, "yyyy-MM-dd") And Asysta.ToUpper <> "DEMO" Then
                    Kontrolka.RB_Text += vbCr & "asysta: " & Asysta
                    Kontrolka.RB_ForeColor = Color.Red
                    Kontrolka.Font = New Font(Kontrolka.Font.Name, Kontrolka.Font.Size, FontStyle.Bold)
                ElseIf Asysta.ToUpper = "DEMO" Then
                    Kontrolka.RB_Text += vbCr & "DEMO"
                    Kontrolka.RB_ForeColor = Color.Green
                    Kontrolka.Font = New Font(Kontrolka.Font.Name, Kontrolka.Font.Size, FontStyle.Regular)
                Else
                    Kontrolka.RB_ForeColor = Color.Green
                    Kontrolka.Font = New Font(Kontrolka.Font.Name, Kontrolka.Font.Size, FontStyle.Regular)
                End If

                'sprawdzam wersje 
                If JK_Module_Optima.Sprawdz_Wersje_Optimy(Wersja, False, False) = False Then
                    Kontrolka.RB_Text += vbCr & "zła wersja: " & Wersja
                    Kontrolka.RB_ForeColor = Color.Red
                    Kontrolka.Font = New Font(Kontrolka.Font.Name, Kontrolka.Font.Size, FontStyle.Bold)
                End If

            End If

        Next

    End Sub

    Private Sub Laduj_Dostepne_Aplikacje()
        ' Layout is suspended and the panel hidden while it is cleared and refilled, so it is not
        ' redrawn after each added control.
        FlowLayoutPanel_Co_Importowac.SuspendLayout()
        FlowLayoutPanel_Co_Importowac.Visible = False
        FlowLayoutPanel_Co_Importowac.Controls.Clear()

        JK_Stop("Laduj_Dostepne_Aplikacje")

        Dim Tablica_Aplikacje As String()
        Tablica_Aplikacje = {}

        Tablica_Aplikacje = Rejestr_Oddaj_Aplikacje()

        Dim Licznik_Dla_Aplikacji = 1 'zmienna wykorzystywana przy tworzenie kontrolek i dodwaniu do COLLECTION
        'Dla Elementow Tablicy Wykonaj:
        For Each P_Aplikacja As String In Tablica_Aplikacje

            'sprawdź Gdzie znajduje plik:
            If InStr(P_Aplikacja.ToUpper, "JK_ImportVAT".ToUpper) > 0 Then

                'sprawdzam czy aplikacja jest już rejestrach
                Dim Sciezka As String = Rejestr_Odczytaj_Aplikacja("Ścieżka do programu", P_Aplikacja)
                ' Entries with no stored path, or whose executable named after the entry is not
                ' found there, get no control.
                If Sciezka = "" Or File.Exists(JK_LastChar(Sciezka, "\") & P_Aplikacja & ".exe") = False Then
                    'nie pokazuj nieistniejącej aplikacji
                Else
                    Dim Kontrolka As New JK_RB

                    'Dodaj_Kontrolke:
                    Kontrolka.Name = "p_JK_RB_Formant_" & Licznik_Dla_Aplikacji

                    Kontrolka.RadioButton1.Name = "p_JK_RB_RadioButton_" & Licznik_Dla_Aplikacji
                    Kontrolka.Visible = True
                    Kontrolka.RadioButton1.Text = P_Aplikacja

                    ' Each radio button routes its CheckedChanged event through Zmiana_Formatu,
                    ' which enables or disables Button_Wczytaj.
                    AddHandler Kontrolka.RadioButton1.CheckedChanged, AddressOf Zmiana_Formatu

                    FlowLayoutPanel_Co_Importowac.Controls.Add(Kontrolka)
                End If
                ' The counter advances for every matching entry, including skipped ones, so the
                ' numbers in control names can have gaps.
                Licznik_Dla_Aplikacji = Licznik_Dla_Aplikacji + 1
                ' Integer and floating division agree only on multiples of ten: 20\10 = 2 = 20/10,
                ' but 15\10 = 1 against 1.5. So pending UI messages are processed once every tenth
                ' entry.
                If Licznik_Dla_Aplikacji \ 10 = Licznik_Dla_Aplikacji / 10 Then Application.DoEvents()
            End If
        Next

        JK_Dodaj_Handler_MouseEnter_Leave(FlowLayoutPanel_Co_Importowac)

        FlowLayoutPanel_Co_Importowac.ResumeLayout()
        FlowLayoutPanel_Co_Importowac.Visible = True
    End Sub

    Private Sub Zmiana_Formatu(sender As Object, e As EventArgs)
        'Blokuje przycisk wczytania pliku, jeżeli wybrano niewłaściwy format
        If TypeOf sender Is RadioButton Then

            Dim RadioButton As RadioButton = sender
            ' Ignores the unchecking event, including the one raised when this handler itself
            ' clears Checked below.
            If RadioButton.Checked = False Then Exit Sub
            ' A red radio button is treated as an unusable format: loading is disabled and the
            ' selection is cleared. Any other selection enables Button_Wczytaj again.
            If RadioButton.ForeColor = Color.Red Then
                Button_Wczytaj.Enabled = False
                RadioButton.Checked = False
            Else
                Button_Wczytaj.Enabled = True
            End If

        End If
    End Sub

    Private Sub TextBox_Filtruj_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Filtruj.TextChanged

    End Sub
End Class
