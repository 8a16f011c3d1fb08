''' <summary>
''' A user control that wraps an inner TextBox with a PictureBox icon, a ToolTip and a
''' copy/cut/paste context menu. KeyDown filters keystrokes according to Typ_TextBox. Each inner
''' text change or loss of focus copies the text into _CurrentText through the guarded Text setter
''' and then runs WalidujDane, which shows or hides the icon. Validated_OK reports the negation of
''' that icon's visibility. The _InitializeComponent flag keeps validation off until the constructor
''' has finished. Inner TextBox events, and several of the control's own events, are raised again as
''' the Event_* events.
''' </summary>
Public Class JK_TextBox

    ''' <summary>
    ''' The values are spaced in groups of ten, and only TextBox_KeyDown reads them. Dowolny_Tekst
    ''' and Text_Typ_Email fall through the Select there, so they apply no key filtering.
    ''' </summary>
    Public Enum Typ_TextBox_ENUM
        Dowolny_Tekst = 0
        Liczba_Bez_Przecinka = 10
        Liczba_Bez_Przecinka_Dodatnia = 11
        Liczby_Z_Przecinkiem = 20
        Liczby_Z_Przecinkiem_Dodatnia = 21
        Text_Typ_Email = 30
    End Enum

    '--------------------------------------------------------------------------
    '----------------------- ZDARZENIA KONTROLKI ------------------------------
    '--------------------------------------------------------------------------
    Public Event Event_ValueChanged(ByVal e As EventArgs)
    ''' <summary>
    ''' This event is raised both by the public TextBox_TextChanged method and by every TextChanged
    ''' of the inner TextBox.
    ''' </summary>
    Public Event Event_TextBox_TextChanged(ByVal e As EventArgs)
    Public Event Event_TextBox_Validating(ByVal e As EventArgs)
    Public Event Event_TextBox_LostFocus(ByVal e As EventArgs)
    ''' <summary>
    ''' Unlike the other events, this one also passes the control itself as the sender.
    ''' </summary>
    Public Event LostFocus_TextBox(sender As Object, e As EventArgs)
    '--------------------------------------------------------------------------

    '--------------------------------------------------------------------------
    '----------------------- WŁAŚCIWOŚCI DOTYCZĄCE TYPU -----------------------
    '--------------------------------------------------------------------------
    Private _Typ_TextBox As Typ_TextBox_ENUM
    ''' <summary>
    ''' The setter only stores the value. TextBox_KeyDown reads it to choose a key filter, while
    ''' WalidujDane checks the separate _Text_Typ_Email flag instead.
    ''' </summary>
    Public Property Typ_TextBox As Typ_TextBox_ENUM
        Get
            Return _Typ_TextBox
        End Get
        Set(value As Typ_TextBox_ENUM)
            _Typ_TextBox = value
        End Set
    End Property
    '--------------------------------------------------------------------------
    Public Sub TextBox_TextChanged(e As EventArgs)
        RaiseEvent Event_TextBox_TextChanged(e) 'zdarzenie
    End Sub

    ''' <summary>
    ''' Reading Validated_OK re-runs WalidujDane, so this call revalidates the current text before
    ''' returning the result.
    ''' </summary>
    Protected Friend Function Waliduj() As Boolean
        Return Me.Validated_OK
    End Function


    ''' <summary>
    ''' The getter has a side effect: WalidujDane may show or hide the icon before the negation is
    ''' returned. While _InitializeComponent is still True, it just returns the stored flag.
    ''' </summary>
    Public ReadOnly Property Validated_OK() As Boolean 'do zablokowania zapisu formularza
        Get
            WalidujDane()
            Return Not Validated_PictureBox_Visible
        End Get
    End Property

    Private _Text_Typ_Email As Boolean = False
    ''' <summary>
    ''' Setting True also switches Typ_TextBox to Text_Typ_Email. Setting False leaves Typ_TextBox
    ''' unchanged. The check on the email address depends on this flag, not on Typ_TextBox.
    ''' </summary>
    Public Property Text_Typ_Email As Boolean
        Get
            Return _Text_Typ_Email
        End Get
        Set(value As Boolean)
            _Text_Typ_Email = value
            If value Then
                Typ_TextBox = Typ_TextBox_ENUM.Text_Typ_Email
            End If
        End Set
    End Property

    Private _Czy_Wartosc_Wymagana As Boolean = False
    ''' <summary>
    ''' The setter only stores the value. It takes effect on the next WalidujDane run, which happens
    ''' on a text change, on loss of focus, or when Validated_OK is read.
    ''' </summary>
    Public Property Czy_Wartosc_Wymagana As Boolean
        Get
            Return _Czy_Wartosc_Wymagana
        End Get
        Set(value As Boolean)
            '---------------------------------------------------
            _Czy_Wartosc_Wymagana = value
            '---------------------------------------------------
        End Set
    End Property

    Private _Czy_ReadOnly As Boolean = False
    ''' <summary>
    ''' Switching this on clears the required flag and sets black text on a Gainsboro background.
    ''' Switching it off only restores the TextBox.ReadOnly state, and the colours stay as they are.
    ''' </summary>
    Public Property Czy_ReadOnly As Boolean
        Get
            Return _Czy_ReadOnly
        End Get
        Set(value As Boolean)
            '---------------------------------------------------
            _Czy_ReadOnly = value
            TextBox.ReadOnly = value
            If _Czy_ReadOnly Then
                ' Clearing the flag drops the empty-text check in WalidujDane for this field. The
                ' icon itself is not recomputed until WalidujDane next runs.
                Czy_Wartosc_Wymagana = False
                Text_ForeColor = Color.Black 'aby tekst nie był szary
                TextBox.BackColor = Color.Gainsboro
            End If
            '---------------------------------------------------
        End Set
    End Property


    Private _Validated_PictureBox_Visible As Boolean = False
    ''' <summary>
    ''' True means the value failed validation. The setter shows the icon to match, and Validated_OK
    ''' returns the opposite.
    ''' </summary>
    Public Property Validated_PictureBox_Visible As Boolean
        Get
            Return _Validated_PictureBox_Visible
        End Get
        Set(value As Boolean)
            _Validated_PictureBox_Visible = value 'True - nie jest wypełnione - Validated_OK false
            PictureBox.Visible = value
        End Set
    End Property


#Region "TEXT Właściwości"
    ''' <summary>
    ''' Reentrancy guard shared by the Text and CurrentText setters.
    ''' </summary>
    Private czy_TextChange As Boolean = False
    Private _CurrentText As String = ""

    ''' <summary>
    ''' The getter returns the cached _CurrentText, not TextBox.Text. The two stay in step because
    ''' the inner TextChanged and LostFocus handlers write back through this setter.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return _CurrentText
        End Get
        Set(ByVal value As String)
            ' Writing TextBox.Text fires the inner TextChanged, and its handler assigns Me.Text
            ' again. That nested set leaves here because the guard is True, so the value is
            ' written only once.
            If czy_TextChange Then Exit Property 'aby pominąć ewentualne pętle
            czy_TextChange = True
            _CurrentText = value
            TextBox.Text = value
            Me.WalidujDane()
            czy_TextChange = False
        End Set
    End Property

    ''' <summary>
    ''' Same body as Text. Both setters write the same field under the same guard.
    ''' </summary>
    Public Property CurrentText As String
        Get
            Return _CurrentText
        End Get
        Set(ByVal value As String)
            If czy_TextChange Then Exit Property 'aby pominąć ewentualne pętle
            czy_TextChange = True
            _CurrentText = value
            TextBox.Text = value
            Me.WalidujDane()
            czy_TextChange = False
        End Set
    End Property

    Private _Text_ForeColor As Color
    ''' <summary>
    ''' _Text_ForeColor starts as Color.Empty. The constructor pushes that value to the inner
    ''' TextBox until a colour is set.
    ''' </summary>
    Public Property Text_ForeColor() As Color
        Get
            Return _Text_ForeColor
        End Get
        Set(ByVal value As Color)
            _Text_ForeColor = value
            TextBox.ForeColor = value
        End Set
    End Property

    Private _Text_FontSize As Integer = 12
    ''' <summary>
    ''' A new Font is built from the current family name and the given size. The constructor does
    ''' not call this setter, so the default of 12 reaches the TextBox only after an explicit set.
    ''' </summary>
    Public Property Text_FontSize() As Integer
        Get
            Return _Text_FontSize
        End Get
        Set(ByVal value As Integer)
            _Text_FontSize = value
            TextBox.Font = New Drawing.Font(TextBox.Font.Name, value)
        End Set
    End Property
#End Region


    '--------------------------------------------------------------------------
    '----------------------- ZDARZENIE TextBox_FontChanged --------------------
    '--------------------------------------------------------------------------
    Private Sub TextBox_FontChanged(sender As Object, e As EventArgs) Handles TextBox.FontChanged

    End Sub
    '--------------------------------------------------------------------------


    '--------------------------------------------------------------------------
    '----------------------- ZDARZENIE TextBox_TextChanged --------------------
    '--------------------------------------------------------------------------
    Private Sub RaiseTextChangedEvents(sender As Object, e As EventArgs) Handles TextBox.TextChanged
        ' Every inner text change raises both events, one after the other.
        RaiseEvent Event_TextBox_TextChanged(e) 'zdarzenie
        RaiseEvent Event_ValueChanged(e)
    End Sub
    '--------------------------------------------------------------------------


    '--------------------------------------------------------------------------
    '----------------------- ZDARZENIE TextBox_Validating ---------------------
    '--------------------------------------------------------------------------
    Private Sub pTextBox_Validating(sender As Object, e As EventArgs) Handles TextBox.Validating, MyBase.Validating
        ' This handler is attached to both the inner TextBox and the control itself, so it fires
        ' once for each of those sources.
        RaiseEvent Event_TextBox_Validating(e) 'zdarzenie
    End Sub
    '--------------------------------------------------------------------------

    '--------------------------------------------------------------------------
    '----------------------- ZDARZENIE TextBox_LostFocus ---------------------
    '--------------------------------------------------------------------------
    Private Sub pTextBox_LostFocus(sender As Object, e As EventArgs) Handles TextBox.LostFocus, MyBase.LostFocus
        ' Like Validating, this fires for the inner TextBox and for the control itself, and raises
        ' both the argument-only event and the sender-carrying event.
        RaiseEvent Event_TextBox_LostFocus(e) 'zdarzenie
        RaiseEvent LostFocus_TextBox(Me, e)
    End Sub
    '--------------------------------------------------------------------------


    Private _CustomFormat As String = ""
    Public Property CustomFormat() As String
        Get
            Return _CustomFormat
        End Get
        Set(ByVal value As String)
            _CustomFormat = value
        End Set
    End Property


    Private _MultiLine As Boolean = False
    ''' <summary>
    ''' The scroll bar choice reads _ScrollBars_Horizontal at the moment this is set. For example,
    ''' setting ScrollBars_Horizontal to True after MultiLine is already True keeps Vertical until
    ''' MultiLine is assigned again.
    ''' </summary>
    Public Property MultiLine() As Boolean
        Get
            Return _MultiLine
        End Get
        Set(ByVal value As Boolean)
            _MultiLine = value
            TextBox.Multiline = _MultiLine
            If _MultiLine Then
                TextBox.AcceptsReturn = True
                If _ScrollBars_Horizontal Then
                    TextBox.ScrollBars = ScrollBars.Both
                Else
                    TextBox.ScrollBars = ScrollBars.Vertical
                End If
            Else
                TextBox.AcceptsReturn = False
                TextBox.ScrollBars = ScrollBars.None
            End If
        End Set
    End Property

    Private _ScrollBars_Horizontal As Boolean = False
    ''' <summary>
    ''' The setter only stores the value. It is applied on the next MultiLine set.
    ''' </summary>
    Public Property ScrollBars_Horizontal() As Boolean
        Get
            Return _ScrollBars_Horizontal
        End Get
        Set(ByVal value As Boolean)
            _ScrollBars_Horizontal = value
        End Set
    End Property

    Private _Pokaz_Ramke As Boolean = False
    ''' <summary>
    ''' Me_Paint reads this value. The setter does not call Invalidate, so the border appears or
    ''' disappears on the next repaint.
    ''' </summary>
    Public WriteOnly Property Pokaz_Ramke() As Boolean
        Set(ByVal value As Boolean)
            _Pokaz_Ramke = value
        End Set
    End Property

    Private _TextBox_TextAlign As HorizontalAlignment
    ''' <summary>
    ''' Only Left, Center and Right are accepted. Any other integer cast to HorizontalAlignment is
    ''' stored and applied as Left.
    ''' </summary>
    Public Property TextBox_TextAlign() As HorizontalAlignment
        Get
            Return _TextBox_TextAlign
        End Get
        Set(ByVal value As HorizontalAlignment)
            If value = HorizontalAlignment.Center Or value = HorizontalAlignment.Left Or value = HorizontalAlignment.Right Then
                _TextBox_TextAlign = value
                TextBox.TextAlign = value
            Else
                _TextBox_TextAlign = HorizontalAlignment.Left
                TextBox.TextAlign = HorizontalAlignment.Left
            End If
        End Set
    End Property


    Private _ToolTip_Ikona As String
    Public Property ToolTip_Ikona() As String
        Get
            Return _ToolTip_Ikona
        End Get
        Set(ByVal value As String)
            _ToolTip_Ikona = value
            ' The tooltip is attached to the validation icon, so it shows only while the icon is
            ' visible.
            ToolTip1.SetToolTip(PictureBox, value)
        End Set
    End Property
    Private _ToolTip_TextBox As String
    Public Property ToolTip_TextBox() As String
        Get
            Return _ToolTip_TextBox
        End Get
        Set(ByVal value As String)
            _ToolTip_TextBox = value
            ToolTip1.SetToolTip(TextBox, value)
        End Set
    End Property


    ''' <summary>
    ''' True only for the ten numeric keypad digit keys. The top-row digits are handled by
    ''' IsNumeric(Chr(KeyValue)) in TextBox_KeyDown.
    ''' </summary>
    Private Function czy_numpad(ByVal _KeyCode As Keys) As Boolean
        Select Case _KeyCode
            Case Keys.NumPad0, Keys.NumPad1, Keys.NumPad2, Keys.NumPad3, Keys.NumPad4, Keys.NumPad5, Keys.NumPad6, Keys.NumPad7, Keys.NumPad8, Keys.NumPad9
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Backspace, Delete, Home, End and the left and right arrows pass every filter, because they
    ''' are checked before any type rule.
    ''' </summary>
    Private Function czy_inne_dozwolone(ByVal _KeyCode As Keys) As Boolean
        Select Case _KeyCode
            Case Keys.Back, Keys.Left, Keys.Right, Keys.End, Keys.Home, Keys.Delete
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Rejected keys get both SuppressKeyPress and Handled, so no character reaches the TextBox.
    ''' Text inserted by TSMI_Wklej through TextBox.Paste does not pass through this filter.
    ''' </summary>
    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox.KeyDown
        If czy_inne_dozwolone(e.KeyCode) Then Exit Sub

        Select Case Typ_TextBox
            Case Typ_TextBox_ENUM.Liczba_Bez_Przecinka
                ' Top-row digit keys have KeyValue 48–57, which Chr turns into "0"–"9". A minus
                ' key is accepted only while the trimmed text is empty, whatever the caret
                ' position: "" then "-" is kept, but "12" then "-" is suppressed.
                If (IsNumeric(Chr(e.KeyValue)) Or czy_numpad(e.KeyCode) Or ((e.KeyCode = Keys.OemMinus Or e.KeyCode = Keys.Subtract) And sender.text.ToString.Trim = "")) Then
                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                End If
            Case Typ_TextBox_ENUM.Liczba_Bez_Przecinka_Dodatnia
                ' Uses the same test as above, but any OemMinus or Subtract key is rejected by the
                ' trailing conditions.
                If ((IsNumeric(Chr(e.KeyValue)) Or czy_numpad(e.KeyCode) Or ((e.KeyCode = Keys.OemMinus Or e.KeyCode = Keys.Subtract) And sender.text.ToString.Trim = "")) And e.KeyCode <> Keys.OemMinus And e.KeyCode <> Keys.Subtract) Then
                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                End If

            Case Typ_TextBox_ENUM.Liczby_Z_Przecinkiem
                ' A separator key (numpad Decimal, comma or period) is accepted only if the text,
                ' with "-" removed, is non-blank and holds neither "," nor ".". So "-" then "," is
                ' suppressed, "-3" then "," is kept, and "3,5" then "." is suppressed.
                If IsNumeric(Chr(e.KeyValue)) Or czy_numpad(e.KeyCode) Or ((e.KeyCode = Keys.OemMinus Or e.KeyCode = Keys.Subtract) And sender.text.ToString.Trim = "") Or ((e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.Oemcomma Or e.KeyCode = Keys.OemPeriod) And sender.text.ToString().Replace("-", "").Trim <> "" And InStr(sender.text, ",") = 0 And InStr(sender.text, ".") = 0) Then

                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                End If
            Case Typ_TextBox_ENUM.Liczby_Z_Przecinkiem_Dodatnia
                ' The positive variant: digits and a single separator are allowed, but the minus
                ' keys are excluded by the final conditions.
                If ((IsNumeric(Chr(e.KeyValue)) Or czy_numpad(e.KeyCode) Or ((e.KeyCode = Keys.OemMinus Or e.KeyCode = Keys.Subtract) And sender.text.ToString.Trim = "") Or ((e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.Oemcomma Or e.KeyCode = Keys.OemPeriod) And sender.text.ToString().Replace("-", "").Trim <> "" And InStr(sender.text, ",") = 0 And InStr(sender.text, ".") = 0)) And e.KeyCode <> Keys.OemMinus And e.KeyCode <> Keys.Subtract) Then

                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                End If
            Case Typ_TextBox_ENUM.Text_Typ_Email

        End Select
    End Sub
    ''' <summary>
    ''' The constructor pushes each backing field's default through its setter so the inner controls
    ''' match. While _InitializeComponent is True, WalidujDane returns at once, so no icon is shown
    ''' yet.
    ''' </summary>
    Public Sub New()

        ' ten wywując jest wymagany przez projektanta.
        InitializeComponent()
        ' Dodaj wszelkie inicjowanie po wywołaniu funkcji InitializeComponent().
        AddHandler TextBox.TextChanged, AddressOf TextBox_TextChanged
        Me.CustomFormat = _CustomFormat
        Me.MultiLine = _MultiLine
        Me.ScrollBars_Horizontal = _ScrollBars_Horizontal
        ' _Text_Typ_Email is False at this point, so Typ_TextBox keeps its default of
        ' Dowolny_Tekst (0).
        Me.Text_Typ_Email = _Text_Typ_Email
        Me.Czy_Wartosc_Wymagana = _Czy_Wartosc_Wymagana
        Me.Pokaz_Ramke = _Pokaz_Ramke
        Me.TextBox_TextAlign = _TextBox_TextAlign
        Me.Text_ForeColor = _Text_ForeColor
        Me.Pokaz_Ramke = _Pokaz_Ramke
        ' Runs the same enter/leave pair as the mouse handlers, with Nothing as the event
        ' arguments.
        JK_Funkcje_Graficzne.JK_MouseEnter(Panel1, Nothing)
        JK_Funkcje_Graficzne.JK_MouseLeave(Panel1, Nothing)
        ' _InitializeComponent is still True here, so this Waliduj call leaves the icon unchanged.
        If Czy_Wartosc_Wymagana Then Waliduj()
        ' From here on, text changes, loss of focus and Validated_OK reads all run validation.
        Me._InitializeComponent = False
    End Sub

    Private Sub TextBox_BackColorChanged(sender As Object, e As EventArgs) Handles TextBox.BackColorChanged
        ' Keeps the icon background equal to the text box background, including the Gainsboro set
        ' by Czy_ReadOnly.
        PictureBox.BackColor = TextBox.BackColor
    End Sub

    Private Sub Panel1_MouseEnter(sender As Object, e As EventArgs) Handles Panel1.MouseEnter, TextBox.MouseEnter, PictureBox.MouseEnter
        JK_Funkcje_Graficzne.JK_MouseEnter(Panel1, e)
    End Sub
    Private Sub Panel1_MouseLeave(sender As Object, e As EventArgs) Handles Panel1.MouseLeave, TextBox.MouseLeave, PictureBox.MouseLeave
        JK_Funkcje_Graficzne.JK_MouseLeave(Panel1, e)
    End Sub

    Private Sub Me_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If _Pokaz_Ramke Then
            Dim kolorik = Color.FromArgb(192, 192, 255)
            Dim pioro = New Pen(kolorik, 1)

            ' The width and height are reduced by one because a 1-pixel pen drawing a rectangle
            ' covers Width+1 by Height+1 pixels. This keeps the right and bottom edges inside the
            ' control.
            e.Graphics.DrawRectangle(pioro, 0, 0, Me.Width - 1, Me.Height - 1)
            pioro.Dispose()
        End If
    End Sub

    Private Sub TextBox_LostFocus(sender As Object, e As EventArgs) Handles TextBox.LostFocus
        ' Copies the typed text into _CurrentText through the guarded setter, which also runs
        ' WalidujDane.
        Me.Text = TextBox.Text
        Me.Text = TextBox.Text
        WalidujDane()
    End Sub

    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles TextBox.TextChanged
        ' When this runs inside a Text set, the guard makes the assignment a no-op, but
        ' WalidujDane below still runs.
        Me.Text = TextBox.Text
        Me.Text = TextBox.Text
        WalidujDane()
    End Sub

    ''' <summary>
    ''' Stays True until the end of the constructor and blocks WalidujDane during designer
    ''' initialisation.
    ''' </summary>
    Private _InitializeComponent As Boolean = True
    ''' <summary>
    ''' Decides icon visibility from TextBox.Text trimmed, not from _CurrentText. Required and blank
    ''' shows the icon. With the email flag set and non-blank text, the icon shows when
    ''' JK_Poczta_Sprawdz_eMail returns False. Every other case hides it. For example, not required,
    ''' email flag set and text "" hides the icon.
    ''' </summary>
    Private Sub WalidujDane()
        If _InitializeComponent Then Exit Sub
        If _Czy_Wartosc_Wymagana Then
            If TextBox.Text.Trim = "" Then
                Validated_PictureBox_Visible = True
                Exit Sub
            Else
                If _Text_Typ_Email = True Then
                    Validated_PictureBox_Visible = Not JK_Poczta_Sprawdz_eMail(TextBox.Text.Trim, False)
                Else
                    Validated_PictureBox_Visible = False
                End If
            End If
        Else
            If _Text_Typ_Email And TextBox.Text.Trim <> "" Then
                Validated_PictureBox_Visible = Not JK_Poczta_Sprawdz_eMail(TextBox.Text.Trim, False)
            Else
                Validated_PictureBox_Visible = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the paste, copy and cut labels each time the menu opens. Each preview is trimmed
    ''' and cut to 20 characters with "..." appended.
    ''' </summary>
    Private Sub Menu_Opening(sender As ContextMenuStrip, e As System.ComponentModel.CancelEventArgs) Handles Menu.Opening

        Dim zrodloTextBox = CType(sender.SourceControl, System.Windows.Forms.TextBox)
        If Clipboard.ContainsText Then
            TSMI_Wklej.Enabled = True
            ' A 26-letter clipboard text shows its first 20 letters followed by "...". A text of
            ' 20 characters or fewer is shown whole.
            TSMI_Wklej.Text = "Wklej: " & IIf(Clipboard.GetText.Trim.Length > 20, Mid(Clipboard.GetText.Trim, 1, 20) & "...", Clipboard.GetText.Trim)
        Else
            TSMI_Wklej.Enabled = False
            TSMI_Wklej.Text = "Wklej"
        End If

        ' Copy is enabled for any non-blank text. With a selection, Copy and Cut preview the
        ' selection and Cut is enabled. With no selection, Copy previews the whole text and Cut is
        ' disabled.
        If TextBox.Text.Trim.Length > 0 Then
            TSMI_Kopiuj.Enabled = True
            If TextBox.SelectedText.Trim <> "" Then TSMI_Kopiuj.Text = "Kopiuj: " & IIf(TextBox.SelectedText.Trim.Length > 20, Mid(TextBox.SelectedText.Trim, 1, 20) & "...", TextBox.SelectedText.Trim)
            If TextBox.SelectedText.Trim <> "" Then TSMI_Wytnij.Text = "Wytnij: " & IIf(TextBox.SelectedText.Trim.Length > 20, Mid(TextBox.SelectedText.Trim, 1, 20) & "...", TextBox.SelectedText.Trim)
            If TextBox.SelectedText.Trim <> "" Then
                TSMI_Wytnij.Enabled = True
            Else
                TSMI_Kopiuj.Text = "Kopiuj: " & IIf(TextBox.Text.Trim.Length > 20, Mid(TextBox.Text.Trim, 1, 20) & "...", TextBox.Text.Trim)
                TSMI_Wytnij.Text = "Wytnij"
                TSMI_Wytnij.Enabled = False
            End If
        Else
            TSMI_Kopiuj.Enabled = False
            TSMI_Kopiuj.Text = "Kopiuj"
            TSMI_Wytnij.Enabled = False
            TSMI_Wytnij.Text = "Wytnij"
        End If

    End Sub

    ''' <summary>
    ''' Copies the trimmed selection, or the trimmed whole text when nothing is selected, so
    ''' surrounding spaces are never copied.
    ''' </summary>
    Private Sub TSMI_Kopiuj_Click(sender As Object, e As EventArgs) Handles TSMI_Kopiuj.Click
        If TextBox.SelectedText.Trim <> "" Then
            Clipboard.SetText(TextBox.SelectedText.Trim)
        Else
            Clipboard.SetText(TextBox.Text.Trim)
        End If
    End Sub

    ''' <summary>
    ''' Inserts the clipboard text at the caret, outside the KeyDown filter. The resulting
    ''' TextChanged then revalidates.
    ''' </summary>
    Private Sub TSMI_Wklej_Click(sender As Object, e As EventArgs) Handles TSMI_Wklej.Click
        TextBox.Paste()
    End Sub

    ''' <summary>
    ''' Removes the selection into the clipboard, and the resulting TextChanged revalidates the
    ''' remaining text.
    ''' </summary>
    Private Sub TSMI_Wytnij_Click(sender As Object, e As EventArgs) Handles TSMI_Wytnij.Click
        TextBox.Cut()
    End Sub


End Class
