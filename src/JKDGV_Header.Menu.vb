Partial Public Class JKDGV_Class
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView

#Region " Menu kontekstowe filtrowania i kolumn (przeniesione ze starszej klasy JKDGV) "

        ''' <summary>
        ''' Menu rodzaju filtrowania komórki wiersza filtrów. Pozycje są rozpoznawane po Name w
        ''' Header_ContextMenuStrip_Filtrowanie_Click; Tag niesie rodzaj filtrowania.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Filtrowanie_InitializeComponent()
            Me.Header_ContextMenuStrip_Filtrowanie = New System.Windows.Forms.ContextMenuStrip(New System.ComponentModel.Container())
            Me.Header_TSMI_WyczyscFiltrKolumny = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Rowne = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_NieRowne = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_JestWieksze = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_JestMniejsze = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Puste = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_NiePuste = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Zawiera = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_NieZawiera = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_ZaczynaSieOd = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_KonczySieNa = New System.Windows.Forms.ToolStripMenuItem
            ' Colour filtering has no menu entry yet; the item exists so CellPainting can read its
            ' (empty) list of colours.
            Me.Header_TSMI_FiltrowanieKolorami = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_ContextMenuStrip_Filtrowanie.SuspendLayout()
            '
            'ContextMenuStrip_Filtrowanie
            '
            Me.Header_ContextMenuStrip_Filtrowanie.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Header_TSMI_WyczyscFiltrKolumny,
                    New System.Windows.Forms.ToolStripSeparator,
                    Me.Header_TSMI_Rowne,
                    Me.Header_TSMI_NieRowne,
                    Me.Header_TSMI_JestWieksze,
                    Me.Header_TSMI_JestMniejsze,
                    Me.Header_TSMI_Zawiera,
                    Me.Header_TSMI_NieZawiera,
                    Me.Header_TSMI_ZaczynaSieOd,
                    Me.Header_TSMI_KonczySieNa,
                    New System.Windows.Forms.ToolStripSeparator,
                    Me.Header_TSMI_Puste,
                    Me.Header_TSMI_NiePuste})
            Me.Header_ContextMenuStrip_Filtrowanie.Name = "ContextMenuStrip_Filtrowanie"
            Me.Header_ContextMenuStrip_Filtrowanie.Size = New System.Drawing.Size(187, 224)
            '
            'Header_TSMI_WyczyscFiltrKolumny
            '
            Me.Header_TSMI_WyczyscFiltrKolumny.Image = Global.FenmeRia.My.Resources.Resources.Filtruj_Kasuj16x116
            Me.Header_TSMI_WyczyscFiltrKolumny.Name = "TSMI_WyczyscFiltrKolumny"
            Me.Header_TSMI_WyczyscFiltrKolumny.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_WyczyscFiltrKolumny.Text = "wyczyść filtr kolumny"
            '
            'Header_TSMI_Rowne
            '
            Me.Header_TSMI_Rowne.Image = Global.FenmeRia.My.Resources.Resources.RownaSie_16x16
            Me.Header_TSMI_Rowne.Name = "TSMI_Rowne"
            Me.Header_TSMI_Rowne.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Rowne.Text = "jest równe"
            Me.Header_TSMI_Rowne.Tag = JK_Hydra.Rodzaj_Filtrowania.Rowne
            '
            'Header_TSMI_NieRowne
            '
            Me.Header_TSMI_NieRowne.Image = Global.FenmeRia.My.Resources.Resources.NieRowne_16x16
            Me.Header_TSMI_NieRowne.Name = "TSMI_NieRowne"
            Me.Header_TSMI_NieRowne.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_NieRowne.Text = "nie jest równe"
            Me.Header_TSMI_NieRowne.Tag = JK_Hydra.Rodzaj_Filtrowania.NieRowne
            '
            'Header_TSMI_JestWieksze
            '
            Me.Header_TSMI_JestWieksze.Image = Global.FenmeRia.My.Resources.Resources.WiekszeRowne_16x16
            Me.Header_TSMI_JestWieksze.Name = "TSMI_JestWieksze"
            Me.Header_TSMI_JestWieksze.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_JestWieksze.Text = "jest większe lub równe"
            Me.Header_TSMI_JestWieksze.Tag = JK_Hydra.Rodzaj_Filtrowania.JestWieksze
            '
            'Header_TSMI_JestMniejsze
            '
            Me.Header_TSMI_JestMniejsze.Image = Global.FenmeRia.My.Resources.Resources.MniejszeRowne_16x16
            Me.Header_TSMI_JestMniejsze.Name = "TSMI_JestMniejsze"
            Me.Header_TSMI_JestMniejsze.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_JestMniejsze.Text = "jest mniejsze lub równe"
            Me.Header_TSMI_JestMniejsze.Tag = JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
            '
            'Header_TSMI_Puste
            '
            Me.Header_TSMI_Puste.Image = Global.FenmeRia.My.Resources.Resources.Litera_P_16x16
            Me.Header_TSMI_Puste.Name = "TSMI_Puste"
            Me.Header_TSMI_Puste.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Puste.Text = "jest puste"
            Me.Header_TSMI_Puste.Tag = JK_Hydra.Rodzaj_Filtrowania.Puste
            '
            'Header_TSMI_NiePuste
            '
            Me.Header_TSMI_NiePuste.Image = Global.FenmeRia.My.Resources.Resources.Litera_nieP_16x16
            Me.Header_TSMI_NiePuste.Name = "TSMI_NiePuste"
            Me.Header_TSMI_NiePuste.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_NiePuste.Text = "nie jest puste"
            Me.Header_TSMI_NiePuste.Tag = JK_Hydra.Rodzaj_Filtrowania.NiePuste
            '
            'Header_TSMI_Zawiera
            '
            Me.Header_TSMI_Zawiera.Image = Global.FenmeRia.My.Resources.Resources.Zawiera_16x16
            Me.Header_TSMI_Zawiera.Name = "TSMI_Zawiera"
            Me.Header_TSMI_Zawiera.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Zawiera.Text = "zawiera"
            Me.Header_TSMI_Zawiera.Tag = JK_Hydra.Rodzaj_Filtrowania.Zawiera
            '
            'Header_TSMI_NieZawiera
            '
            Me.Header_TSMI_NieZawiera.Image = Global.FenmeRia.My.Resources.Resources.NieZawiera_16x16
            Me.Header_TSMI_NieZawiera.Name = "TSMI_NieZawiera"
            Me.Header_TSMI_NieZawiera.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_NieZawiera.Text = "nie zawiera"
            Me.Header_TSMI_NieZawiera.Tag = JK_Hydra.Rodzaj_Filtrowania.NieZawiera
            '
            'Header_TSMI_ZaczynaSieOd
            '
            Me.Header_TSMI_ZaczynaSieOd.Image = Global.FenmeRia.My.Resources.Resources.ZaczynaSieOd_16x16
            Me.Header_TSMI_ZaczynaSieOd.Name = "TSMI_ZaczynaSieOd"
            Me.Header_TSMI_ZaczynaSieOd.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_ZaczynaSieOd.Text = "zaczyna się od"
            Me.Header_TSMI_ZaczynaSieOd.Tag = JK_Hydra.Rodzaj_Filtrowania.ZaczynaSieOd
            '
            'Header_TSMI_KonczySieNa
            '
            Me.Header_TSMI_KonczySieNa.Image = Global.FenmeRia.My.Resources.Resources.KonczySieNa_16x16
            Me.Header_TSMI_KonczySieNa.Name = "TSMI_KonczySieNa"
            Me.Header_TSMI_KonczySieNa.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_KonczySieNa.Text = "kończy się na"
            Me.Header_TSMI_KonczySieNa.Tag = JK_Hydra.Rodzaj_Filtrowania.KonczySieNa
            Me.Header_ContextMenuStrip_Filtrowanie.ResumeLayout(False)

        End Sub

        ''' <summary>
        ''' Przed pokazaniem menu zaznacza rodzaj filtrowania klikniętej komórki. Menu nie otwiera
        ''' się nad kolumną zaznaczania ani nad kolumną, która nie jest tekstowa.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Filtrowanie_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Header_ContextMenuStrip_Filtrowanie.Opening
            Dim ID() As Integer = DirectCast(Header_ContextMenuStrip_Filtrowanie.Tag, Integer())
            If ID(1) < 0 OrElse ID(2) < 0 Then
                e.Cancel = True
                Exit Sub
            End If

            Dim pNazwa As String = Columns(ID(2)).Name.Replace("_JKDGV_Header", "")
            If Columns(ID(2)).Name = "Column_CheckBox_JKDGV_Header" OrElse
                (JKDGV_Header__Kolumny.ContainsKey(pNazwa) AndAlso JKDGV_Header__Kolumny.Oddaj_Kolumne(pNazwa).DGV_Typ_Kolumny <> DGV_Typ_Kolumny_Enum._Text) Then
                e.Cancel = True
                Exit Sub
            End If

            Dim pCell As DataGridViewCell = Rows(ID(1)).Cells(ID(2))
            If IsNothing(pCell.Tag) Then pCell.Tag = New Object() {JK_Hydra.Rodzaj_Filtrowania.Zawiera, False, Nothing}

            ' The menu is shared by every filter cell, so all ticks are cleared first.
            For Each pItem As ToolStripItem In Header_ContextMenuStrip_Filtrowanie.Items
                If TypeOf pItem Is ToolStripMenuItem Then
                    Dim pMenuItem As ToolStripMenuItem = pItem
                    ' Tag(0) may come back from the registry as text, e.g. "2" for Rowne.
                    pMenuItem.Checked = Not IsNothing(pMenuItem.Tag) AndAlso CInt(pMenuItem.Tag) = CInt(pCell.Tag(0))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Zapisuje wybrany rodzaj filtrowania w Tag(0) komórki i w rejestrze (klucz
        ''' Forma.Siatka.WierszFiltrowanie.Kolumna = "rodzaj,flaga", ten sam, który odczytuje
        ''' JKDGV_Header_SetColumns), przerysowuje komórkę i przy autoszukaniu od razu filtruje.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Filtrowanie_Click(sender As Object, e As EventArgs) Handles _
            Header_TSMI_Rowne.Click, Header_TSMI_NieRowne.Click, Header_TSMI_JestWieksze.Click, Header_TSMI_JestMniejsze.Click,
            Header_TSMI_Puste.Click, Header_TSMI_NiePuste.Click, Header_TSMI_Zawiera.Click, Header_TSMI_NieZawiera.Click,
            Header_TSMI_ZaczynaSieOd.Click, Header_TSMI_KonczySieNa.Click, Header_TSMI_WyczyscFiltrKolumny.Click

            Dim ID() As Integer = DirectCast(Header_ContextMenuStrip_Filtrowanie.Tag, Integer())
            Dim pCell As DataGridViewCell = Rows(ID(1)).Cells(ID(2))
            If IsNothing(pCell.Tag) Then pCell.Tag = New Object() {JK_Hydra.Rodzaj_Filtrowania.Zawiera, False, Nothing}
            ' A Tag restored from the registry is a String array, so it is copied into an Object array
            ' before the enum value goes in.
            Dim pTag() As Object = CType(pCell.Tag, Array).Cast(Of Object).ToArray()

            Dim pMenuItem As ToolStripMenuItem = sender
            If pMenuItem Is Header_TSMI_WyczyscFiltrKolumny Then
                ' Clearing drops only the value and keeps the kind.
                pCell.Value = Nothing
            Else
                pTag(0) = CType(pMenuItem.Tag, JK_Hydra.Rodzaj_Filtrowania)
                ' Puste and NiePuste take no operand, so any value typed in the cell is dropped.
                If pMenuItem Is Header_TSMI_Puste OrElse pMenuItem Is Header_TSMI_NiePuste Then pCell.Value = Nothing
            End If
            pCell.Tag = pTag

            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".WierszFiltrowanie." & Columns(ID(2)).Name.Replace("_JKDGV_Header", ""),
                                           CInt(pTag(0)) & "," & IIf(CBool(pTag(1)), "1", "0"), False)

            InvalidateCell(pCell)

            If Not IsNothing(JKDGV_Header__Filtruj_CheckBox_Autoszukanie) AndAlso JKDGV_Header__Filtruj_CheckBox_Autoszukanie.Checked Then Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
        End Sub

        ''' <summary>
        ''' Przycisk filtrowania nad kolumną zaznaczania: filtruje według wiersza filtrów.
        ''' </summary>
        Private Sub DataGridView_FiltrowanieMenu(sender As Object, e As EventArgs)
            Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
        End Sub

        ''' <summary>
        ''' Menu kolumn nagłówka: ukrycie klikniętej kolumny, pokazanie jednej z ukrytych, wszystkich
        ''' albo domyślnych.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Kolumny_InitializeComponent()
            Me.Header_ContextMenuStrip_Kolumny = New System.Windows.Forms.ContextMenuStrip(New System.ComponentModel.Container())
            Me.Header_TSMI_Kolumny_Ukryj = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Kolumny_Pokaz = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Kolumny_Pokaz_All = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne = New System.Windows.Forms.ToolStripMenuItem()
            '
            'ContextMenuStrip_Kolumny
            '
            Me.Header_ContextMenuStrip_Kolumny.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Header_TSMI_Kolumny_Ukryj, Me.Header_TSMI_Kolumny_Pokaz, Me.Header_TSMI_Kolumny_Pokaz_All, Me.Header_TSMI_Kolumny_Pokaz_Domyslne})
            Me.Header_ContextMenuStrip_Kolumny.Name = "ContextMenuStrip_Kolumny"
            Me.Header_ContextMenuStrip_Kolumny.Size = New System.Drawing.Size(187, 224)
            '
            'Header_TSMI_Kolumny_Ukryj
            '
            Me.Header_TSMI_Kolumny_Ukryj.Image = Global.FenmeRia.My.Resources.Resources.Kolumna_Minus_16x16
            Me.Header_TSMI_Kolumny_Ukryj.Name = "TSMI_Kolumny_Ukryj"
            Me.Header_TSMI_Kolumny_Ukryj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Kolumny_Ukryj.Text = "ukryj kolumnę"
            '
            'Header_TSMI_Kolumny_Pokaz
            '
            Me.Header_TSMI_Kolumny_Pokaz.Image = Global.FenmeRia.My.Resources.Resources.Kolumna_Plus_16x16
            Me.Header_TSMI_Kolumny_Pokaz.Name = "TSMI_Kolumny_Pokaz"
            Me.Header_TSMI_Kolumny_Pokaz.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Kolumny_Pokaz.Text = "pokaż kolumnę"
            '
            'Header_TSMI_Kolumny_Pokaz_All
            '
            Me.Header_TSMI_Kolumny_Pokaz_All.Image = Global.FenmeRia.My.Resources.Resources.Kolumna_Wiele_16x16
            Me.Header_TSMI_Kolumny_Pokaz_All.Name = "TSMI_Kolumny_Pokaz_All"
            Me.Header_TSMI_Kolumny_Pokaz_All.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Kolumny_Pokaz_All.Text = "pokaż wszystkie kolumny"
            '
            'Header_TSMI_Kolumny_Pokaz_Domyslne
            '
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne.Image = Global.FenmeRia.My.Resources.Resources.Kolumna_Wiele_16x16
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne.Name = "TSMI_Kolumny_Pokaz_Domyslne"
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne.Text = "pokaż domyślne kolumny"
            Me.Header_ContextMenuStrip_Kolumny.ResumeLayout(False)

        End Sub

        ''' <summary>
        ''' Buduje podmenu ukrytych kolumn. Ostatniej widocznej kolumny nie można ukryć.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Kolumny_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Header_ContextMenuStrip_Kolumny.Opening
            Dim ID() As Integer = DirectCast(Header_ContextMenuStrip_Kolumny.Tag, Integer())
            If ID(2) < 0 OrElse Columns(ID(2)).Name = "Column_CheckBox_JKDGV_Header" Then
                e.Cancel = True
                Exit Sub
            End If

            Dim pIleWidocznych As Integer = 0
            For Each pKolumna As DataGridViewColumn In Columns
                If pKolumna.Visible Then pIleWidocznych += 1
            Next
            If pIleWidocznych > 1 Then
                Header_TSMI_Kolumny_Ukryj.Text = "ukryj kolumnę: " & Columns(ID(2)).HeaderText
                Header_TSMI_Kolumny_Ukryj.Enabled = True
            Else
                Header_TSMI_Kolumny_Ukryj.Text = "NIE można ukryć ostatniej kolumny!"
                Header_TSMI_Kolumny_Ukryj.Enabled = False
            End If

            Header_TSMI_Kolumny_Pokaz.DropDownItems.Clear()
            For Each pKolumna As DataGridViewColumn In JKDGV_Header__parentDGV.Columns
                If pKolumna.Visible OrElse pKolumna.Name = "Column_CheckBox" OrElse Not Columns.Contains(pKolumna.Name & "_JKDGV_Header") Then Continue For
                If JKDGV_Header__Kolumny.ContainsKey(pKolumna.Name) AndAlso JKDGV_Header__Kolumny.Oddaj_Kolumne(pKolumna.Name).DGV_Zablokuj_Pokazanie_Kolumny Then Continue For
                Dim pMenuItem As New ToolStripMenuItem With {.Text = Columns(pKolumna.Name & "_JKDGV_Header").HeaderText, .Name = pKolumna.Name, .Image = My.Resources.Kolumna_Plus_16x16}
                AddHandler pMenuItem.Click, Sub(s As Object, ev As EventArgs) Pokaz_Kolumne(CType(s, ToolStripMenuItem).Name)
                Header_TSMI_Kolumny_Pokaz.DropDownItems.Add(pMenuItem)
            Next
            Header_TSMI_Kolumny_Pokaz.Enabled = Header_TSMI_Kolumny_Pokaz.DropDownItems.Count > 0
        End Sub

        Private Sub Header_ContextMenuStrip_Kolumny_Click(sender As Object, e As EventArgs) Handles Header_TSMI_Kolumny_Ukryj.Click, Header_TSMI_Kolumny_Pokaz_All.Click, Header_TSMI_Kolumny_Pokaz_Domyslne.Click
            Dim ID() As Integer = DirectCast(Header_ContextMenuStrip_Kolumny.Tag, Integer())
            If sender Is Header_TSMI_Kolumny_Ukryj Then
                Ukryj_Kolumne(Columns(ID(2)).Name.Replace("_JKDGV_Header", ""))
            ElseIf sender Is Header_TSMI_Kolumny_Pokaz_All Then
                For Each pKolumna As DataGridViewColumn In JKDGV_Header__parentDGV.Columns
                    If pKolumna.Name = "Column_CheckBox" Then Continue For
                    If JKDGV_Header__Kolumny.ContainsKey(pKolumna.Name) AndAlso JKDGV_Header__Kolumny.Oddaj_Kolumne(pKolumna.Name).DGV_Zablokuj_Pokazanie_Kolumny Then Continue For
                    Pokaz_Kolumne(pKolumna.Name)
                Next
            ElseIf sender Is Header_TSMI_Kolumny_Pokaz_Domyslne Then
                Pokaz_Domyslne_Kolumny()
            End If
        End Sub

        ''' <summary>
        ''' Ustawia widoczność kolumny jednocześnie w siatce, w nagłówku (nazwa + "_JKDGV_Header") i w
        ''' wierszu sum (nazwa + "_JKDGV_Footer"). Widoczność zapisuje JKDGV_Class przy zamknięciu okna.
        ''' </summary>
        Private Sub Ustaw_Widocznosc_Kolumny(ByVal _Kolumna_Name As String, ByVal _Widoczna As Boolean)
            If Not JKDGV_Header__parentDGV.Columns.Contains(_Kolumna_Name) Then Exit Sub
            JKDGV_Header__parentDGV.Columns(_Kolumna_Name).Visible = _Widoczna
            If Columns.Contains(_Kolumna_Name & "_JKDGV_Header") Then
                Columns(_Kolumna_Name & "_JKDGV_Header").Visible = _Widoczna
                ' A hidden column keeps no filter value.
                If Not _Widoczna AndAlso Rows.Count > 0 Then Rows(0).Cells(_Kolumna_Name & "_JKDGV_Header").Value = Nothing
            End If
            Dim pFooter As DataGridView = TryCast(JKDGV_Header__parentDGV.Controls(JKDGV_Header__parentDGV.Name & "JKDGV_Footer"), DataGridView)
            If Not IsNothing(pFooter) AndAlso pFooter.Columns.Contains(_Kolumna_Name & "_JKDGV_Footer") Then pFooter.Columns(_Kolumna_Name & "_JKDGV_Footer").Visible = _Widoczna
        End Sub

        Public Sub Ukryj_Kolumne(ByVal _Kolumna_Name As String)
            Ustaw_Widocznosc_Kolumny(_Kolumna_Name, False)
        End Sub

        Public Sub Pokaz_Kolumne(ByVal _Kolumna_Name As String)
            Ustaw_Widocznosc_Kolumny(_Kolumna_Name, True)
        End Sub

        ''' <summary>
        ''' Przywraca widoczność z definicji kolumn (DGV_DomyslnieWidoczna). Kolumna zaznaczania i
        ''' kolumny bez definicji zostają jak są; kolumna zablokowana pozostaje ukryta.
        ''' </summary>
        Public Sub Pokaz_Domyslne_Kolumny()
            For Each pKolumna As DataGridViewColumn In JKDGV_Header__parentDGV.Columns
                If pKolumna.Name = "Column_CheckBox" OrElse Not JKDGV_Header__Kolumny.ContainsKey(pKolumna.Name) Then Continue For
                Dim pDefinicja As Kolumny_Class.Kolumna_Class = JKDGV_Header__Kolumny.Oddaj_Kolumne(pKolumna.Name)
                Ustaw_Widocznosc_Kolumny(pKolumna.Name, pDefinicja.DGV_DomyslnieWidoczna AndAlso Not pDefinicja.DGV_Zablokuj_Pokazanie_Kolumny)
            Next
        End Sub

        ''' <summary>
        ''' Prawy przycisk: na nagłówku kolumny menu kolumn, na wierszu filtrów menu filtrowania.
        ''' Lewy przycisk na wierszu filtrów otwiera edycję wartości filtru.
        ''' </summary>
        Private Sub JKDGV_Header_DGV_ME_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseClick
            If e.Button = MouseButtons.Right Then
                If e.RowIndex = -1 Then
                    If Not IsNothing(Header_ContextMenuStrip_Kolumny) Then
                        Header_ContextMenuStrip_Kolumny.Tag = New Integer() {CInt(e.Button), e.RowIndex, e.ColumnIndex}
                        Header_ContextMenuStrip_Kolumny.Show(Cursor.Position)
                    End If
                ElseIf Not IsNothing(Header_ContextMenuStrip_Filtrowanie) Then
                    Header_ContextMenuStrip_Filtrowanie.Tag = New Integer() {CInt(e.Button), e.RowIndex, e.ColumnIndex}
                    Header_ContextMenuStrip_Filtrowanie.Show(Cursor.Position)
                End If
            ElseIf e.Button = MouseButtons.Left AndAlso e.RowIndex > -1 Then
                Me.BeginEdit(False)
            End If
        End Sub

        ''' <summary>
        ''' Szerokość kolumny nagłówka przechodzi na kolumnę siatki o tej samej nazwie bez
        ''' "_JKDGV_Header".
        ''' </summary>
        Private Sub JKDGV_Header_Me_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs)
            If Columns.Count < 1 Then Exit Sub
            If JKDGV_Header__parentDGV.Columns.Count < 1 Then Exit Sub
            Dim pNazwa As String = e.Column.Name.Replace("_JKDGV_Header", "")
            If JKDGV_Header__parentDGV.Columns.Contains(pNazwa) Then JKDGV_Header__parentDGV.Columns(pNazwa).Width = e.Column.Width
            HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
        End Sub

        ''' <summary>
        ''' Przestawienie kolumny nagłówka przestawia kolumnę siatki; pierwsza i ostatnia pozycja
        ''' nie są przenoszone.
        ''' </summary>
        Private Sub JKDGV_Header_ColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs)
            Dim pNazwa As String = e.Column.Name.Replace("_JKDGV_Header", "")
            If JKDGV_Header__parentDGV.Columns.Contains(pNazwa) Then
                Try
                    If e.Column.DisplayIndex < Me.Columns.Count - 1 And e.Column.DisplayIndex > 0 Then
                        JKDGV_Header__parentDGV.Columns(pNazwa).DisplayIndex = e.Column.DisplayIndex
                    End If
                Catch ex As Exception
                    Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Header_ColumnDisplayIndexChanged) (kolumna: " & e.Column.Name & " na: " & e.Column.DisplayIndex & ")  => " & ex.Message, False, "")
                End Try
            Else
                Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Header_ColumnDisplayIndexChanged) => Brak kolumny: " & pNazwa, False, "")
            End If

            Dim HorizontalScrollingOffset_pom As Integer = JKDGV_Header__parentDGV.HorizontalScrollingOffset
            HorizontalScrollingOffset = 0
            HorizontalScrollingOffset = HorizontalScrollingOffset_pom
        End Sub

#End Region

    End Class

End Class
