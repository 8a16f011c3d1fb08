Imports System.Windows.Forms.PictureBox
''' <summary>
''' Panel wyświetlający listę zdjęć
''' </summary>
''' <remarks></remarks>
Public Class JK_OPT_Image_Panel
    ''' <summary>
    ''' ' Init
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'Inicjalizacja tej klasy - To ma być klasa dziedziczona po UserControl - czyli to odpowiednik formy ale wstawimy ją na kontrolkę
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This starts as True so the ValueChanged raised by the designer's Value = 20 does not resize
    ''' anything or save the zoom.
    ''' </summary>
    Dim _Load As Boolean = True

    ''' <summary>
    ''' Czyszczenie panelu
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WyczyscPanel()
        'Usunięcie reszty po zmianie KAT_ID lub coś tam jeszcze lub jeżeli zwykły reset wypełniającego panel przyciskami
        For i As Integer = FlowLayoutPanel_Zdjecia.Controls.Count - 1 To 0 Step -1
            Dim c As Control = FlowLayoutPanel_Zdjecia.Controls(i)
            If TypeOf c Is JK_PictureBox Then
                Dim pbx As JK_PictureBox = CType(c, JK_PictureBox)
                If pbx.PictureBox.Image IsNot Nothing Then pbx.PictureBox.Image.Dispose()
            End If
            c.Dispose()
        Next
        FlowLayoutPanel_Zdjecia.Controls.Clear()
    End Sub
    ''' <summary>
    ''' Wypełnienie panelu
    ''' </summary>
    ''' <param name="czy_form_load"></param>
    ''' <remarks></remarks>
    Public Sub WypelnijPanel(ByVal czy_form_load As Boolean, ByVal _DeaID() As Integer, ByVal _TwrID As Integer)
        _Load = czy_form_load

        ' With czy_form_load True, the call only records the flag. The panel keeps its contents
        ' and the zoom handler stays inactive.
        If _Load = True Then Exit Sub 'Wychodzę z funkcji bez wykonywania kolejnych kroków
        'Wyczyszczenie panelu
        WyczyscPanel()

        ' The panel was cleared above, so the ValueChanged raised here only saves the value back.
        ' The value must lie within Minimum 20 and Maximum, or setting it throws.
        HScrollBar_Zdjecia.Value = CInt(Rejestr_Odczytaj_DopiszJezeliNieMa("Ustawienie powiększenia podglądu zdjęć", "20").ToString.Trim) 'Odświeżam jeżeli się zmieni zoom

        'Tworzenie PictureBoxów 
        Dim DT_ As DataTable = Tabela_Select("DAB_Wartosc, DAB_NazwaPliku", _
                                             "CDN.DaneBinarne " & _
                                             "INNER JOIN CDN.TwrAtrybuty ON CDN.DaneBinarne.DAB_DABID = CDN.TwrAtrybuty.TwA_DABID", _
                                             "(TwA_DeAId in (" & String.Join(",", _DeaID.ToArray) & ") ) AND (TwA_TwrId = " & _TwrID & ")", "", False, 0)

        'Samo dodawanie
        For Each Row As DataRow In DT_.Rows
            ' The picture size is the zoom value times 5. For example, the minimum of 20 gives
            ' 100x100 px. With the default Maximum 100 and LargeChange 10, dragging stops at 91,
            ' which gives 455 px.
            Dim pb As New JK_PictureBox With {.Width = HScrollBar_Zdjecia.Value * 5,
                                            .Height = HScrollBar_Zdjecia.Value * 5}
            pb.PictureBox_SizeMode = PictureBoxSizeMode.Zoom

            pb.PictureBox_Image = JK_Byte_Array_To_Image(CType(Row("DAB_Wartosc"), Byte()))
            pb.Label_Text = CType(Row("DAB_NazwaPliku"), String)

            'Dodaję zdarzenia
            AddHandler pb.PictureBox.Click, AddressOf Kopiuj_Zdjecie_Do_Schowka

            FlowLayoutPanel_Zdjecia.Controls.Add(pb)
        Next
    End Sub

    ''' <summary>
    ''' Skalowanie podglądanego obrazka
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HScrollBar_Zdjecia_ValueChanged(sender As Object, e As EventArgs) Handles HScrollBar_Zdjecia.ValueChanged
        ' The picture sizes are left unchanged while _Load is True.
        If _Load = True Then Exit Sub 'Wychodzę z funkcji bez wykonywania kolejnych kroków

        'Na chwile ścinąm controlkę
        HScrollBar_Zdjecia.Enabled = False
        ' The scrollbar is disabled first because DoEvents below lets queued input run, and a
        ' further ValueChanged must not start while the loop resizes.
        FlowLayoutPanel_Zdjecia.Visible = False 'Na chwilę ścinam ten obszar - coś zacina w tym
        FlowLayoutPanel_Zdjecia.SuspendLayout()
        Application.DoEvents()

        'Przeliczam pictureboxy
        For Each PBBB As Control In FlowLayoutPanel_Zdjecia.Controls
            ' Only JK_PictureBox controls are resized, and any other control in the panel keeps
            ' its size.
            If TypeOf PBBB Is JK_PictureBox Then
                PBBB.Width = HScrollBar_Zdjecia.Value * 5
                PBBB.Height = HScrollBar_Zdjecia.Value * 5
            End If
        Next

        FlowLayoutPanel_Zdjecia.ResumeLayout()
        FlowLayoutPanel_Zdjecia.Visible = True
        Application.DoEvents()
        HScrollBar_Zdjecia.Enabled = True
        'Rejestry
        Rejestr_Zapisz("Ustawienie powiększenia podglądu zdjęć", HScrollBar_Zdjecia.Value.ToString, False)

    End Sub

    ''' <summary>
    ''' Kopiuj zdjęcie do schowka
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Kopiuj_Zdjecie_Do_Schowka(sender As Object, e As EventArgs)
        ' The sender is the inner PictureBox of a JK_PictureBox, and its image is read through
        ' late binding.
        Clipboard.SetImage(sender.image)
    End Sub

End Class
