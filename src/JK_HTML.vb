''' <summary>
''' Podgląd i edycja treści HTML w przeglądarce WebBrowser1 (tekst dokumentu: WebBrowser1.DocumentText).
''' Pod Mono przeglądarka działa tylko tam, gdzie Mono ma silnik przeglądarki.
''' </summary>
Public Class JK_HTML
    Sub New()
        InitializeComponent()
    End Sub
End Class
