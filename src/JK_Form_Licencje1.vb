''' <summary>
''' On load, the form adds two custom checkbox-and-label columns to the grid, binds the grid to rows
''' read from cdn.Towary through Tabela_Select, and then calls B00_Dodaj_Opis. Because
''' B00_Dodaj_Opis sits on both the success and failure paths, it runs even when building the
''' columns or loading the data throws.
''' </summary>
Public Class JK_Form_Licencje1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With auto-generation off, the grid shows only the two columns added below, even though
        ' the table has more fields.
        DGV_Licencje.AutoGenerateColumns = False


        Try
            Dim dgvcolumnCheckBox_Text1 As New JK_DGV_Column_CheckBox_Text
            dgvcolumnCheckBox_Text1.CheckBox_Align = JK_CheckBox.CheckBox_Align_Enum.Right
            dgvcolumnCheckBox_Text1.Label_Text_Align = ContentAlignment.MiddleCenter
            ' Each column has two bindings: DataPropertyName gives one field, and
            ' Label_Text_DataPropertyName names a second field for the label.
            dgvcolumnCheckBox_Text1.Label_Text_DataPropertyName = "Twr_Kod"
            dgvcolumnCheckBox_Text1.DataPropertyName = "Twr_Produkt"
            dgvcolumnCheckBox_Text1.HeaderText = "Twr_Produkt"
            dgvcolumnCheckBox_Text1.ReadOnly = False
            DGV_Licencje.Columns.Add(dgvcolumnCheckBox_Text1)

            Dim dgvcolumnCheckBox_Text2 As New JK_DGV_Column_CheckBox_Text
            dgvcolumnCheckBox_Text2.CheckBox_Align = JK_CheckBox.CheckBox_Align_Enum.Left
            dgvcolumnCheckBox_Text2.Label_Text_Align = ContentAlignment.BottomRight
            dgvcolumnCheckBox_Text2.Label_Text_DataPropertyName = "Twr_Nazwa"
            dgvcolumnCheckBox_Text2.DataPropertyName = "Twr_Typ"
            dgvcolumnCheckBox_Text2.HeaderText = "Twr_Typ"
            dgvcolumnCheckBox_Text2.ReadOnly = False
            DGV_Licencje.Columns.Add(dgvcolumnCheckBox_Text2)

            Dim dt As DataTable = Tabela_Select("top(1000) *", "cdn.Towary", "", "", False, 0)

            DGV_Licencje.DataSource = dt

            B00_Dodaj_Opis()
        Catch ex As Exception
            B00_Dodaj_Opis()

            ' A failure is logged with its exception message instead of being rethrown, so the
            ' form still opens.
            Form_Status_Dodaj_Opis_Debug("#CJK_Form_Licencje1 => Form1_Load() " & ex.Message, False, "", False)

        End Try


    End Sub

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        MsgBox("XXXXX")
    End Sub

    Private Sub DGV_Licencje_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Licencje.CellContentClick

    End Sub

    Private Sub DGV_Licencje_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DGV_Licencje.CellPainting

    End Sub
End Class
