' Defines a footer grid for the JKDGV user control that sits under a parent DataGridView and holds
' one row of per-column summary cells. The constructor stores the parent grid and shared row
' dictionary, applies base settings and builds the context menu. JKDGV_Footer_SetColumns then adds
' a matching footer column for a parent column. It reads that column's summary setting from the
' registry into the footer cell's Tag. Columns whose stored kind is nonzero are added to the sum
' list and summed at once.
Imports System.Drawing.Drawing2D
Imports FenmeRia.JK_Hydra

Partial Public Class JKDGV
    Inherits UserControl


    Partial Public Class JKDGV_Footer
        Inherits DataGridView

        ''' <summary>
        ''' Parent grid whose columns the footer mirrors; WithEvents lets Handles clauses bind to
        ''' its events.
        ''' </summary>
        Private WithEvents JKDGV_Footer__parentDGV As DataGridView
        Private JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked As Boolean = False
        ''' <summary>
        ''' Set False only while JKDGV_Footer_SetColumns adds a column, and restored to True at its
        ''' end.
        ''' </summary>
        Private JKDGV_Footer__killAddColumns As Boolean = True
        Private JKDGV_Footer__killRemoveColumns As Boolean = True
        ''' <summary>
        ''' Same dictionary object the caller passes in, so the footer and its owner share one set
        ''' of entries.
        ''' </summary>
        Private JKDGV_Footer__Zaznaczone_Wiersze As JK_Dictionary_DataGridViewRow
        Private JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName As String = "Column_CheckBox"

        Private JKDGV_Footer__Pokaz_Column_CheckBox As Boolean = True


        ''' <summary>
        ''' Holds parent column names, not footer column names, for columns whose stored summary
        ''' kind is nonzero.
        ''' </summary>
        Private JKDGV_Footer__columnsToSum As New List(Of String)


        ''' <summary>
        ''' Each resource bitmap is wrapped as an Icon through its HICON handle.
        ''' </summary>
        Private pom_Icon_Puste_16x16 = Icon.FromHandle(My.Resources.Puste_16x16.GetHicon)

        Private pom_Icon_Min_16x16 = Icon.FromHandle(My.Resources.Min_16x16.GetHicon)
        Private pom_Icon_Licznik_16x16 = Icon.FromHandle(My.Resources.Licznik_16x16.GetHicon)

        Private pom_Icon_Max_16x16 = Icon.FromHandle(My.Resources.Max_16x16.GetHicon)

        Private pom_Icon_SUMA_16x16 = Icon.FromHandle(My.Resources.SUMA_16x16.GetHicon)
        Private pom_Icon_STOPY_16x16 = Icon.FromHandle(My.Resources.STOPY_16x16.GetHicon)

        Private pRodzaj_Sumowania_Brak = My.Resources.Puste_16x16
        ''' <summary>
        ''' Each image combines a 16x16 resource with CheckBox_Checked_16x16 through
        ''' JK_Polacz_Image, passing 0,0,16,16 for the first image and 8,8,10,10 for the second;
        ''' Brak and STOPY use plain resources.
        ''' </summary>
        Private pRodzaj_Sumowania_Minimum = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Min_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Private pRodzaj_Sumowania_Licznik = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Licznik_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Private pRodzaj_Sumowania_Maksimum = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Max_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Private pRodzaj_Sumowania_Suma = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.SUMA_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Private pRodzaj_Sumowania_STOPY = My.Resources.STOPY_16x16

        ''' <summary>
        ''' The parent is stored before Name is set because Name is built from it: a parent named
        ''' "DGV1" gives "DGV1JKDGV_Footer". The Boolean is copied into a field, so later changes to
        ''' the caller's variable are not seen.
        ''' </summary>
        Public Sub New(ByRef JKDGV_Footer_parentDGV As DataGridView, ByRef JKDGV_Footer_Zaznaczone_Wiersze As JK_Dictionary_DataGridViewRow, ByRef JKDGV_Footer_Pokaz_Column_CheckBox As Boolean)
            MyBase.New()

            InitLayout()

            JKDGV_Footer__parentDGV = JKDGV_Footer_parentDGV
            Name = JKDGV_Footer__parentDGV.Name & "JKDGV_Footer"
            JKDGV_Footer__Zaznaczone_Wiersze = JKDGV_Footer_Zaznaczone_Wiersze
            JKDGV_Footer__Pokaz_Column_CheckBox = JKDGV_Footer_Pokaz_Column_CheckBox

            JKDGV_Footer_SetBaseProperties()

            JKDGV_Footer_ContextMenuStrip_WierszSum_InitializeComponent()

        End Sub

        ''' <summary>
        ''' _ColumnName must name an existing parent column, since its properties are read without a
        ''' check. Nothing happens while the parent has no columns.
        ''' </summary>
        Private Sub JKDGV_Footer_SetColumns(ByVal _ColumnName As String)
            If JKDGV_Footer__parentDGV.Columns.Count > 0 Then
                JKDGV_Footer__killAddColumns = False

                ' This method sets the shared width-save flag and leaves it True.
                JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = True

                Dim JKDGV_Footer_Column As DataGridViewColumn = JKDGV_Footer__parentDGV.Columns(_ColumnName)

                ' Footer columns are named after the parent column plus a suffix, e.g. "Kwota"
                ' gives "Kwota_JKDGV_Footer". The check makes repeat calls for the same column add
                ' nothing.
                If Me.Columns.Contains(JKDGV_Footer_Column.Name & "_JKDGV_Footer") = False Then
                    Dim JKDGV_Column As New DataGridViewTextBoxColumn() With {.Name = JKDGV_Footer_Column.Name & "_JKDGV_Footer", .DataPropertyName = ""}
                    JKDGV_Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    JKDGV_Column.Resizable = DataGridViewTriState.[False]
                    JKDGV_Column.HeaderText = " " & vbNewLine & " "
                    ' The checkbox column gets a fixed 24-pixel frozen slot at display index 0.
                    ' Every other column copies width, auto-size mode, position and freezing from
                    ' its parent column, so the two grids line up.
                    If JKDGV_Column.Name = "Column_CheckBox_JKDGV_Footer" Then
                        JKDGV_Column.Width = 24
                        JKDGV_Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        JKDGV_Column.DisplayIndex = 0
                        JKDGV_Column.Frozen = True
                    Else
                        JKDGV_Column.DefaultCellStyle.BackColor = Color.LightGray
                        JKDGV_Column.DefaultCellStyle.SelectionBackColor = Color.SandyBrown
                        JKDGV_Column.Width = JKDGV_Footer_Column.Width
                        JKDGV_Column.AutoSizeMode = JKDGV_Footer_Column.AutoSizeMode
                        JKDGV_Column.DisplayIndex = JKDGV_Footer_Column.DisplayIndex
                        JKDGV_Column.Frozen = JKDGV_Footer_Column.Frozen
                    End If
                    JKDGV_Column.ReadOnly = True
                    JKDGV_Column.DefaultCellStyle.ApplyStyle(JKDGV_Column.DefaultCellStyle)
                    JKDGV_Column.Visible = JKDGV_Footer_Column.Visible

                    Me.Columns.Add(JKDGV_Column)

                    JKDGV_Column.FillWeight = JKDGV_Footer_Column.FillWeight

                    ' The footer keeps a single row, which must exist before the Tag of Rows(0) is
                    ' written below.
                    If RowCount = 0 Then Rows.Add()

                    If JKDGV_Column.Visible = True Then
                        ' The registry value name joins form, grid and footer column, e.g.
                        ' "Form1.DGV1.WierszSum.Kwota_JKDGV_Footer" under "Ustawienia DGV".
                        Dim pret_RodzajSumowania As Object = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & JKDGV_Column.Name, False)
                        If IsNothing(pret_RodzajSumowania) = False AndAlso pret_RodzajSumowania.ToString.Trim <> "" Then


                            ' Stored text such as "1,True" becomes the string array {"1","True"}.
                            ' The defaults below store {Rodzaj_Sumowania.Brak, False} instead, so
                            ' Tag element types differ by source.
                            Me.Rows(0).Cells(JKDGV_Column.Index).Tag = pret_RodzajSumowania.ToString.Split(","c)

                            ' A first part of "0" leaves the column unsummed. A non-numeric first
                            ' part makes CDbl throw an InvalidCastException.
                            If CDbl(pret_RodzajSumowania.ToString.Split(","c)(0)) <> 0 Then
                                JKDGV_Footer__columnsToSum.Add(JKDGV_Footer_Column.Name)

                                JKDGV_Footer_SumujKolumne(JKDGV_Footer_Column.Name)

                            End If
                        Else
                            Me.Rows(0).Cells(JKDGV_Column.Index).Tag = New Object() {Rodzaj_Sumowania.Brak, False}

                        End If
                    Else
                        Me.Rows(0).Cells(JKDGV_Column.Index).Tag = New Object() {Rodzaj_Sumowania.Brak, False}
                    End If

                End If
                JKDGV_Footer__killAddColumns = True
            End If
        End Sub


#Region "JKDGV_Footer_ContextMenuStrip_WierszSum"


        ''' <summary>
        ''' These menu items are created by
        ''' JKDGV_Footer_ContextMenuStrip_WierszSum_InitializeComponent, which the constructor
        ''' calls.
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

#End Region


    End Class




End Class
