' Shows one invoice, filled from an RTF template resource, in a read-only rich text box, and lets
' the user print, email and zoom it. The caller sets pFaktura, TypFaktury and pFaktura_Zapisana
' before the form loads. Load fills the template through Dekoduj_Dane_Do_Wzoru. The print button
' first saves the invoice through Zapisz_Fakture when it has not been saved yet, which may replace
' the invoice number in the shown text, and then prints an RTF copy written to the temp folder.
' Only the first item of Pozycje is used anywhere.
Imports System.Xml.XPath
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.JK_Funkcje_Rysowanie
Imports FenmeRia.JK_Serwer


Public Class JK_Form_Faktura
    Inherits FenmeRia.Form_Pusta


    ''' <summary>
    ''' Created in code and added to the layout in Load; this is the box whose content is saved to
    ''' the temp file and printed.
    ''' </summary>
    Dim pp1 As JK_RichTextBox5 = New JK_RichTextBox5
    ''' <summary>
    ''' Set by the caller before showing; Load and both builders read it directly, so it and its
    ''' first item must be filled.
    ''' </summary>
    Public pFaktura As JK_Struktury.Dokument_HA_Class
    ''' <summary>
    ''' When True at load, the form opens in print-only mode and no save is sent.
    ''' </summary>
    Public pFaktura_Zapisana As Boolean = False
    Public TypFaktury As JK_Komunikacja._TypFaktury

    ''' <summary>
    ''' Per-instance copy of the template; Dekoduj_Dane_Do_Wzoru replaces placeholders in this field
    ''' itself, so a second call would find none left.
    ''' </summary>
    Dim pFaktura_wzor As String = My.Resources.Faktura_wzor

    Private Sub JK_Form_Faktura_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Any close that did not come through printing (window X, Zamknij) reports No, so the
        ' caller sees OK only after a print.
        If Me.DialogResult <> DialogResult.OK Then Me.DialogResult = DialogResult.No
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Gorny.Visible = True
        SS_Dolny.Visible = False
        Me.Icon = JK_Ikona_Programu
        TSSL_Autor.Image = JK_Ikona_Programu.ToBitmap
        Button_Drukuj.Text = "Zapisz i wydrukuj"
        ' Combined save-and-print icon; the caption set here is also the flag tested in
        ' Button_Drukuj_Click.
        Button_Drukuj.Image = JK_Polacz_Image(My.Resources.ZAPISZ_OK_16x16, 1, 1, 16, 16, My.Resources.DRUKUJ, 16, 16, 16, 16, JK_Img_Struc.Size.Wielkosc_Image_32x32)
        If pFaktura_Zapisana = True Then
            Button_Drukuj.Text = "Drukuj"
            Button_Drukuj.Image = My.Resources.DRUKUJ
            Button_Zamknij.Text = "Zamknij"
        End If
        pp1.Name = "RTF_Faktura"
        pp1.Dock = System.Windows.Forms.DockStyle.Fill
        pp1.Visible = True
        ' The template is filled once here, before the box is added to the panel.
        pp1.Rtf = Dekoduj_Dane_Do_Wzoru()
        pp1.BorderStyle = System.Windows.Forms.BorderStyle.None
        pp1.ReadOnly = True
        pp1.BackColor = Color.White
        TableLayoutPanel1.Controls.Add(pp1)
        RichTextBox1.Visible = False
        Me.Focus()
    End Sub

    Private Sub Button_Drukuj_Click(sender As Object, e As EventArgs) Handles Button_Drukuj.Click
        JK_Stop("Button_Drukuj_Click")
        Dim ss As String
        ' Whether to save is decided by the caption, not by pFaktura_Zapisana, so changing this
        ' text in one place only would skip or repeat the save.
        If Button_Drukuj.Text = "Zapisz i wydrukuj" Then
            ss = Zapisz_Fakture(TypFaktury)
        End If
        ' Fixed file name in the temp folder, so each print or email overwrites the previous copy.
        pp1.SaveFile(JK_LastChar(My.Computer.FileSystem.SpecialDirectories.Temp, "\") & "JK_Faktura.rtf", RichTextBoxStreamType.RichText)
        FenmeRia.JK_Drukuj.Drukuj_Plik_With_Dialog(My.Computer.FileSystem.SpecialDirectories.Temp, "JK_Faktura.rtf")
        Button_Drukuj.Image = My.Resources.DRUKUJ
        Button_Drukuj.Text = "Drukuj"
        Button_Zamknij.Text = "Zamknij"
        ' OK tells the caller the invoice was printed, and saved if it needed saving.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Function Zapisz_Fakture(_TypFaktury As JK_Komunikacja._TypFaktury) As String

        Zapisz_Fakture = ""
        Dim ss As String = ""
        Dim _numer_faktury As String = ""
        Dim sss As String
        Dim sssPartner() As String

        ' JSON is built by string concatenation; every value, numbers included, is written as a
        ' quoted string.
        ss = "{""Zapis_Faktury"":"""", "
        ss = ss & """AFakt_Typ"":""" & _TypFaktury & """, "
        ss = ss & """AFakt_NumerPelny"":""" & pFaktura.NumerPelny & """, "
        ss = ss & """AFakt_Data"":""" & Format(pFaktura.Data_Dokumentu, "yyyy-MM-dd") & """, "
        ' CR is dropped and LF becomes a space, so a two-line name "A" CR LF "B" is sent as "A B".
        ss = ss & """AFakt_PodNazwa"":""" & pFaktura.Platnik.Nazwa.Replace(vbCr, "").Replace(vbLf, " ") & """, "
        ss = ss & """AFakt_PodNIP"":""" & pFaktura.Platnik.Nip & """, "
        ss = ss & """AFakt_PodKodP"":""" & pFaktura.Platnik.Adres.KodPocztowy & """, "
        ss = ss & """AFakt_PodMiasto"":""" & pFaktura.Platnik.Adres.Miasto & """, "
        ss = ss & """AFakt_PodUlica"":""" & pFaktura.Platnik.Adres.Ulica & """, "
        ss = ss & """AFakt_PodNrDomu"":""" & pFaktura.Platnik.Adres.NrDomu & """, "
        ss = ss & """AFakt_PodNrLokalu"":""" & pFaktura.Platnik.Adres.NrLokalu & """, "
        ss = ss & """AFakt_PodeMail"":""" & pFaktura.Platnik.Adres.Email & """, "

        If pFaktura.Opis.Trim <> "" Then
            ' The parts of Opis around the marker "email:" are sent as partner NIP and, when a
            ' second part exists, partner email; an empty Opis sends both as empty strings.
            sssPartner = JK_Split(pFaktura.Opis, "email:", StringSplitOptions.RemoveEmptyEntries)
            ss = ss & """AFakt_PartnerNip"":""" & sssPartner(0) & """, "
            If sssPartner.Length > 1 Then
                ss = ss & """AFakt_PartnereMail"":""" & sssPartner(1) & """, "
            Else
                ss = ss & """AFakt_PartnereMail"":""""" & ", "
            End If
        Else
            ss = ss & """AFakt_PartnerNip"":"""", "
            ss = ss & """AFakt_PartnereMail"":"""", "
        End If

        ss = ss & """AFakt_PozNazwa"":""" & pFaktura.Pozycje(0).Nazwa & """, "
        ' Comma decimal separators from the current culture are turned into dots.
        ss = ss & """AFakt_PozCena"":""" & pFaktura.Pozycje(0).CenaT.ToString.Replace(",", ".") & """, "
        ss = ss & """AFakt_PozSVat"":""" & pFaktura.Pozycje(0).StawkaVAT.ToString.Replace(",", ".") & """, "
        ' VAT is the net price times the rate over 100, rounded to 2 places away from zero, e.g.
        ' 100 at 23 gives 23.00.
        ss = ss & """AFakt_PozVat"":""" & (Math.Round(pFaktura.Pozycje(0).CenaT * (pFaktura.Pozycje(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)).ToString.Replace(",", ".") & """, "
        ' Gross is net plus the rounded VAT (100 + 23.00 = 123.00), the same formula used for the
        ' printed template, so sent and printed amounts agree.
        ss = ss & """AFakt_PozWartosc"":""" & (pFaktura.Pozycje(0).CenaT + (Math.Round(pFaktura.Pozycje(0).CenaT * (pFaktura.Pozycje(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero))).ToString.Replace(",", ".") & """, "
        ss = ss & """AFakt_Aplikacja"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Aplikacja").Wartosc & """, "
        ss = ss & """AFakt_LicNazwa"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Firma").Wartosc & """, "
        ss = ss & """AFakt_LicNIP"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("NIP").Wartosc & """, "
        ss = ss & """AFakt_LicWersja"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Wersja").Wartosc & """, "
        ss = ss & """AFakt_LicAsysta"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Asysta").Wartosc & """"
        ss = ss & "}"

        _numer_faktury = pFaktura.NumerPelny
        ' The server reply is either an error text or the invoice number it assigned.
        sss = JK_Komunikacja.JK_Komunikacja_ZapiszFakture(ss, PayNow_Module.Signature_Key, PayNow_Module.Api_Key)
        ' Only these two error texts count as failure; any other reply is taken as the new invoice
        ' number.
        If sss.ToUpper <> "The operation has timed out".ToUpper And
            sss.ToUpper <> "Unable to connect to the remote server".ToUpper Then
            ' Swaps the provisional number for the server number in the shown RTF and in pFaktura
            ' before printing.
            pp1.Rtf = pp1.Rtf.Replace(pFaktura.NumerPelny, sss)
            pFaktura.NumerPelny = sss
            _numer_faktury = sss
        End If

        ' On timeout or no connection this returns the original number, unchanged.
        Zapisz_Fakture = _numer_faktury

    End Function

    Private Function Dekoduj_Dane_Do_Wzoru() As String

        Dekoduj_Dane_Do_Wzoru = ""

        pFaktura_wzor = pFaktura_wzor.Replace("@@NumerPelny@@", pFaktura.NumerPelny)
        pFaktura_wzor = pFaktura_wzor.Replace("@@DataDok@@", Format(pFaktura.Data_Dokumentu, "yyyy-MM-dd"))
        pFaktura_wzor = pFaktura_wzor.Replace("@@PodNazwa@@", pFaktura.Platnik.Nazwa)
        ' Builds "street house / flat": "Polna", "5", "2" gives "Polna 5 / 2"; without a house
        ' number it gives "Polna 2".
        pFaktura_wzor = pFaktura_wzor.Replace("@@PodUlica@@", pFaktura.Platnik.Adres.Ulica.Trim & " " &
                                              IIf(pFaktura.Platnik.Adres.NrDomu.Trim <> "", pFaktura.Platnik.Adres.NrDomu.Trim, "") &
                                              IIf(pFaktura.Platnik.Adres.NrLokalu.Trim <> "", IIf(pFaktura.Platnik.Adres.NrDomu.Trim <> "", " / ", "") & pFaktura.Platnik.Adres.NrLokalu.Trim, ""))
        pFaktura_wzor = pFaktura_wzor.Replace("@@PodKodP@@", pFaktura.Platnik.Adres.KodPocztowy.Trim)
        pFaktura_wzor = pFaktura_wzor.Replace("@@PodMiasto@@", pFaktura.Platnik.Adres.Miasto.Trim)
        ' Country prefix is glued to the NIP, e.g. "PL" and "1234567890" give "PL1234567890".
        pFaktura_wzor = pFaktura_wzor.Replace("@@PodNIP@@", pFaktura.Platnik.Nip_Kraj.Trim & pFaktura.Platnik.Nip.Trim)
        pFaktura_wzor = pFaktura_wzor.Replace("@@CzyPartner@@", pFaktura.Opis)
        pFaktura_wzor = pFaktura_wzor.Replace("@@Pozycja@@", pFaktura.Pozycje(0).Nazwa)
        ' The second item placeholder is blanked because only the first item is printed.
        pFaktura_wzor = pFaktura_wzor.Replace("@@Pozycja1@@", "")

        ' Amounts use the current culture's decimal separator.
        pFaktura_wzor = pFaktura_wzor.Replace("@@Cena@@", Format(pFaktura.Pozycje(0).CenaT, "# ##0.00"))
        pFaktura_wzor = pFaktura_wzor.Replace("@@VAT@@", Format(Math.Round(pFaktura.Pozycje(0).CenaT * (pFaktura.Pozycje(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero), "# ##0.00"))
        pFaktura_wzor = pFaktura_wzor.Replace("@@Brutto@@", Format(pFaktura.Pozycje(0).CenaT + (Math.Round(pFaktura.Pozycje(0).CenaT * (pFaktura.Pozycje(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)), "# ##0.00"))

        pFaktura_wzor = pFaktura_wzor.Replace("@@Aplikacja@@", CStr(pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Aplikacja").Wartosc))
        pFaktura_wzor = pFaktura_wzor.Replace("@@Firma@@", CStr(pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Firma").Wartosc))
        pFaktura_wzor = pFaktura_wzor.Replace("@@NIP@@", CStr(pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("NIP").Wartosc))
        pFaktura_wzor = pFaktura_wzor.Replace("@@Wersja@@", CStr(pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Wersja").Wartosc))
        pFaktura_wzor = pFaktura_wzor.Replace("@@Asysta@@", CStr(pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Asysta").Wartosc))

        pFaktura_wzor = pFaktura_wzor.Replace("@@Termin@@", Format(pFaktura.Termin, "yyyy-MM-dd"))
        ' Gross amount in Polish words, in PLN.
        pFaktura_wzor = pFaktura_wzor.Replace("@@Slownie@@", JK_Slownie(pFaktura.Pozycje(0).CenaT + (Math.Round(pFaktura.Pozycje(0).CenaT * (pFaktura.Pozycje(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)), "PLN", JK_Slownie_Jezyk.PL))

        ' The number's prefix before the first "/" picks the column: "FPF/12" puts the gross into
        ' BruttoP and 0,00 into BruttoZ; any other prefix does the reverse.
        If pFaktura.NumerPelny.Split("/"c)(0) = "FPF" Then
            pFaktura_wzor = pFaktura_wzor.Replace("@@BruttoZ@@", "0,00")
            pFaktura_wzor = pFaktura_wzor.Replace("@@BruttoP@@", Format(pFaktura.Pozycje(0).CenaT + (Math.Round(pFaktura.Pozycje(0).CenaT * (pFaktura.Pozycje(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)), "# ##0.00"))
        Else
            pFaktura_wzor = pFaktura_wzor.Replace("@@BruttoZ@@", Format(pFaktura.Pozycje(0).CenaT + (Math.Round(pFaktura.Pozycje(0).CenaT * (pFaktura.Pozycje(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)), "# ##0.00"))
            pFaktura_wzor = pFaktura_wzor.Replace("@@BruttoP@@", "0,00")

        End If

        Dekoduj_Dane_Do_Wzoru = pFaktura_wzor


    End Function

    ''' <summary>
    ''' Konstruktor formularza.
    ''' </summary>
    Sub New()

        ' To wywołanie jest wymagane przez projektanta.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Button_ZoomIn.Image = JK_Polacz_Image(My.Resources.LUPA, 5, 5, 28, 28, My.Resources.PLUS_16x16, 0, 0, 16, 16, JK_Img_Struc.Size.Wielkosc_Image_32x32)
        ' Zoom buttons get the magnifier icon with a plus or minus overlay.
        Button_ZoomOut.Image = JK_Polacz_Image(My.Resources.LUPA, 5, 5, 28, 28, My.Resources.Minus_16x16, 0, 0, 16, 16, JK_Img_Struc.Size.Wielkosc_Image_32x32)

    End Sub


    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
        ' Closing without printing reports No, and nothing is saved.
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub

    Private Sub Button_WyslijEmail_Click(sender As Object, e As EventArgs) Handles Button_WyslijEmail.Click

        ' Writes the current invoice to the temp file, then copies RichTextBox1 to the clipboard.
        pp1.SaveFile(JK_LastChar(My.Computer.FileSystem.SpecialDirectories.Temp, "\") & "JK_Faktura.rtf", RichTextBoxStreamType.RichText)
        RichTextBox1.SelectAll()
        RichTextBox1.Copy()
        Try
            Dim ssData1 As Object = Clipboard.ContainsData(DataFormats.Rtf)
            Dim ssData2 As Object = Clipboard.GetData(DataFormats.Bitmap)
            ' oo() runs whether or not reading the clipboard throws, so a clipboard error does not
            ' stop it.
            oo()
        Catch ex As Exception
            oo()
        End Try

    End Sub

    Private Sub Button_ZoomIn_Click(sender As Object, e As EventArgs) Handles Button_ZoomIn.Click
        ' Each click adds 0.1; there is no upper limit here.
        pp1.ZoomFactor += 0.1
    End Sub

    Private Sub Button_ZoomOut_Click(sender As Object, e As EventArgs) Handles Button_ZoomOut.Click
        ' Shrinks only from 0.2 or more, so the factor stays near 0.1 or above.
        If pp1.ZoomFactor >= 0.2 Then pp1.ZoomFactor -= 0.1
    End Sub
End Class
