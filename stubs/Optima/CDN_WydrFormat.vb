' Stand-in for Comarch Optima's COM objects CDN.WydrFormat (a print run), CDN.ZmiennaDyn (a
' print's dynamic variable) and CDNLib.Dictionary (the variables handed to the print); there is no
' COM here. Optima's print formats can't run here: Wykonaj writes to PlikDocelowy a one-page PDF
' with the print's source and ID, its filter, the printed object's text and the variables.
Imports System.Runtime.InteropServices

Namespace CDN

    <ProgId("CDN.ZmiennaDyn")>
    Public Class ZmiennaDyn
        Public Property Nazwa As String = ""
        Public Property Wartosc As Object
    End Class

    <ProgId("CDN.WydrFormat")>
    Public Class WydrFormat
        Public Property OptimaObjectTypeInfo As Object
        Public Property DokumentTyp As Integer
        Public Property DokumentID As Integer
        Public Property WatekID As Integer
        Public Property FiltrTPS As String = ""
        Public Property FiltrSQL As String = ""
        Public Property ZrodloID As Integer
        Public Property ID As Integer
        Public Property Sortowanie As String = ""
        Public Property IloscKopii As Integer = 1
        ''' <summary>4: a file.</summary>
        Public Property Urzadzenie As Integer
        ''' <summary>2: PDF.</summary>
        Public Property FormatPlikuDocelowego As Integer
        Public Property PlikDocelowy As String = ""
        ''' <summary>Queries the print runs to refresh its data (kept, listed on the page).</summary>
        Public ReadOnly Zapytania As New List(Of String)

        Public Sub DodajZapytanieAktualizacjiDanychRecordsetu(Zapytanie As String)
            Zapytania.Add(Zapytanie)
        End Sub

        Public Sub Wykonaj(Zmienne As Object)
            If Urzadzenie <> 4 OrElse FormatPlikuDocelowego <> 2 Then Throw New COMException("Stand-in prints only to a PDF file (Urzadzenie 4, FormatPlikuDocelowego 2).")
            If PlikDocelowy.Trim = "" Then Throw New COMException("Nie podano pliku docelowego wydruku.")
            Dim Wiersze As New List(Of String) From {"Wydruk " & ZrodloID & "/" & ID & "  kopii: " & IloscKopii, "Filtr: " & FiltrTPS}
            If OptimaObjectTypeInfo IsNot Nothing Then Wiersze.AddRange(DirectCast(OptimaObjectTypeInfo, Obiekt_Optimy).Opis().Split(CChar(vbLf)))
            For Each Zapytanie In Zapytania
                Wiersze.Add("Zapytanie: " & Zapytanie)
            Next
            For Each Para In DirectCast(Zmienne, CDNLib.Dictionary).Zmienne
                Dim Zmienna = TryCast(Para.Value, ZmiennaDyn)
                Wiersze.Add(Para.Key & " = " & CStr(If(Zmienna Is Nothing, Para.Value, Zmienna.Wartosc)))
            Next
            Zapisz_PDF(PlikDocelowy, Wiersze)
        End Sub

        Private Shared Sub Zapisz_PDF(Plik As String, Wiersze As List(Of String))
            Dim Kodowanie = System.Text.Encoding.GetEncoding("ISO-8859-1")
            Dim Tresc As New System.Text.StringBuilder("BT /F1 10 Tf 40 800 Td 14 TL")
            For Each Wiersz In Wiersze
                Tresc.Append(" (" & Wiersz.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*")
            Next
            Tresc.Append(" ET")
            Dim Obiekty() As String = {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Contents 4 0 R /Resources << /Font << /F1 5 0 R >> >> >>",
                "<< /Length " & Kodowanie.GetByteCount(Tresc.ToString) & " >>" & vbLf & "stream" & vbLf & Tresc.ToString & vbLf & "endstream",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"}
            Dim Pdf As New System.Text.StringBuilder("%PDF-1.4" & vbLf)
            Dim Pozycje As New List(Of Integer)
            For i = 0 To Obiekty.Length - 1
                Pozycje.Add(Kodowanie.GetByteCount(Pdf.ToString))
                Pdf.Append((i + 1) & " 0 obj" & vbLf & Obiekty(i) & vbLf & "endobj" & vbLf)
            Next
            Dim Xref As Integer = Kodowanie.GetByteCount(Pdf.ToString)
            Pdf.Append("xref" & vbLf & "0 " & (Obiekty.Length + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each Pozycja In Pozycje
                Pdf.Append(Pozycja.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            Pdf.Append("trailer" & vbLf & "<< /Size " & (Obiekty.Length + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & Xref & vbLf & "%%EOF" & vbLf)
            System.IO.File.WriteAllBytes(Plik, Kodowanie.GetBytes(Pdf.ToString))
        End Sub
    End Class

End Namespace

Namespace CDNLib

    ''' <summary>Variables for a print: Add under a name already there replaces the earlier value.</summary>
    <ProgId("CDNLib.Dictionary")>
    Public Class Dictionary
        Friend ReadOnly Zmienne As New System.Collections.Generic.Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(Klucz As String, Wartosc As Object)
            Zmienne(Klucz) = Wartosc
        End Sub
    End Class

End Namespace
