''' <summary>
''' Keeps the image compression options on this form in step with a configuration store, holding one
''' text entry per control keyed by the control's Name. The constructor seeds the store when it
''' holds fewer than two entries with the form's name prefix. Load then reads the entries back into
''' the controls, and each change handler writes the new value through ZapiszParametr. The shared
''' _load flag stays True until Load finishes, so the change events raised while Load fills the
''' controls do not write those same values straight back.
''' </summary>
Public Class JK_Form_KomprsjaZdjec

    ''' <summary>
    ''' Set to False only at the end of Load, and every change handler returns early while it is
    ''' True.
    ''' </summary>
    Private _load As Boolean = True

    Sub New()
        InitializeComponent()

        ' Matches every stored text entry whose name begins with the form's prefix; here the
        ' result is used only to decide whether seeding is needed.
        Dim ListaParametrowArrayList As ArrayList = JK_CFG.JK_CFG_Odczytaj_ArrayList("JK_Form_KomprsjaZdjec_", "", JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Zaczyna_Sie_Od, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, "My.Application.Info.AssemblyName", "My.User.Name", "My.Computer.Name", "Podstawowy", "0")

        ' Fewer than two entries means the store has not been seeded, e.g. 0 entries on a first
        ' run or 1 leftover entry; both cases write the whole initial set, overwriting any entry
        ' already there.
        If ListaParametrowArrayList.Count < 2 Then

            ' Each key is the control's Name, so renaming a control in the designer orphans its
            ' stored value and the matching Case in Load.
            ZapiszParametr(JK_Form_KomprsjaZdjec_, IIf(Me.JK_Form_KomprsjaZdjec_.Checked = True, "1", "0"), "0")
            ' Each radio pair is seeded with one member at "1" and the other at "0", so Load
            ' restores exactly one selection per pair.
            ZapiszParametr(JK_Form_KomprsjaZdjec_Wymiary, "1", "0")
            ZapiszParametr(JK_Form_KomprsjaZdjec_Waga, "0", "0")

            ZapiszParametr(JK_Form_KomprsjaZdjec_ObaWymiary, "1", "0")
            ZapiszParametr(JK_Form_KomprsjaZdjec_JedenWymiar, "0", "0")
            ' NumericUpDown values are Decimal and the TextBox holds a String; both come from the
            ' designer's initial state and are converted to text on the way into ZapiszParametr.
            ZapiszParametr(JK_Form_KomprsjaZdjec_Szerokosc, Me.JK_Form_KomprsjaZdjec_Szerokosc.Value, "190000")
            ZapiszParametr(JK_Form_KomprsjaZdjec_Wysokosc, Me.JK_Form_KomprsjaZdjec_Wysokosc.Value, "190000")

            ZapiszParametr(JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe, "1", "0")
            ZapiszParametr(JK_Form_KomprsjaZdjec_JedenWymiarDocelowe, "0", "0")

            ZapiszParametr(JK_Form_KomprsjaZdjec_WielkoscwBajtach, Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.Value, "190000")
            ZapiszParametr(JK_Form_KomprsjaZdjec_Postep_Kompresji, Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.Value, "5")
            ZapiszParametr(JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku, Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Text, "")

        End If
    End Sub
    Private Sub JK_Form_KomprsjaZdjec_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.SS_Dolny.Visible = False

        ' Reads the entries again, including any the constructor has just written, so seeded
        ' values reach the controls too.
        Dim ListaParametrowArrayList As ArrayList = JK_CFG.JK_CFG_Odczytaj_ArrayList("JK_Form_KomprsjaZdjec_", "", JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum.Like_Zaczyna_Sie_Od, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, "My.Application.Info.AssemblyName", "My.User.Name", "My.Computer.Name", "Podstawowy", "0")

        ' Teraz możesz uzyskać dostęp do danych w pętli foreach
        For Each item As Object() In ListaParametrowArrayList
            ' Each item is an object array whose first element is the entry name and second its
            ' text value; names with no Case here are ignored.
            Select Case item(0)
                ' Only the exact text "1" checks a control; "0", empty or any other text unchecks
                ' it. Setting a radio button also unchecks its partner and raises both change
                ' events, which is why _load must still be True here.
                Case "JK_Form_KomprsjaZdjec_" : JK_Form_KomprsjaZdjec_.Checked = CBool(IIf(item(1) = "1", True, False))
                Case "JK_Form_KomprsjaZdjec_Wymiary" : JK_Form_KomprsjaZdjec_Wymiary.Checked = CBool(IIf(item(1) = "1", True, False))
                Case "JK_Form_KomprsjaZdjec_Waga" : JK_Form_KomprsjaZdjec_Waga.Checked = CBool(IIf(item(1) = "1", True, False))
                Case "JK_Form_KomprsjaZdjec_ObaWymiary" : JK_Form_KomprsjaZdjec_ObaWymiary.Checked = CBool(IIf(item(1) = "1", True, False))
                Case "JK_Form_KomprsjaZdjec_JedenWymiar" : JK_Form_KomprsjaZdjec_JedenWymiar.Checked = CBool(IIf(item(1) = "1", True, False))
                ' The text is converted implicitly to Decimal; a value outside the control's
                ' Minimum..Maximum range makes the NumericUpDown throw
                ' ArgumentOutOfRangeException.
                Case "JK_Form_KomprsjaZdjec_Szerokosc" : JK_Form_KomprsjaZdjec_Szerokosc.Value = item(1)
                Case "JK_Form_KomprsjaZdjec_Wysokosc" : JK_Form_KomprsjaZdjec_Wysokosc.Value = item(1)
                Case "JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe" : JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.Checked = CBool(IIf(item(1) = "1", True, False))
                Case "JK_Form_KomprsjaZdjec_JedenWymiarDocelowe" : JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.Checked = CBool(IIf(item(1) = "1", True, False))
                Case "JK_Form_KomprsjaZdjec_WielkoscwBajtach" : JK_Form_KomprsjaZdjec_WielkoscwBajtach.Value = item(1)
                Case "JK_Form_KomprsjaZdjec_Postep_Kompresji" : JK_Form_KomprsjaZdjec_Postep_Kompresji.Value = item(1)
                Case "JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku" : JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Text = item(1)
            End Select
        Next

        ' From here on, every user change is saved immediately.
        _load = False
    End Sub

    Private Sub CheckBox_Automatycznie_KompresujZdjecia_CheckedChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_.CheckedChanged
        If _load = True Then Exit Sub
        ' Stores the checkbox state as "1" or "0", the same encoding Load decodes.
        ZapiszParametr(JK_Form_KomprsjaZdjec_, IIf(Me.JK_Form_KomprsjaZdjec_.Checked = True, "1", "0"), "0")
    End Sub
    Private Sub RadioButton_Wymiary_CheckedChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_Wymiary.CheckedChanged
        If _load = True Then Exit Sub
        ' Checking one radio button raises CheckedChanged on both buttons of the pair; only the
        ' newly checked one passes this test and writes both entries, so each switch saves the
        ' pair once.
        If Me.JK_Form_KomprsjaZdjec_Wymiary.Checked = True Then
            ZapiszParametr(JK_Form_KomprsjaZdjec_Wymiary, "1", "1")
            ZapiszParametr(JK_Form_KomprsjaZdjec_Waga, "0", "0")
        End If
    End Sub
    Private Sub RadioButton_Waga_CheckedChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_Waga.CheckedChanged
        If _load = True Then Exit Sub
        If Me.JK_Form_KomprsjaZdjec_Waga.Checked = True Then
            ZapiszParametr(JK_Form_KomprsjaZdjec_Waga, "1", "0")
            ZapiszParametr(JK_Form_KomprsjaZdjec_Wymiary, "0", "1")
        End If
    End Sub
    Private Sub RadioButton_ObaWymiary_CheckedChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_ObaWymiary.CheckedChanged
        If _load = True Then Exit Sub
        If Me.JK_Form_KomprsjaZdjec_ObaWymiary.Checked = True Then
            ZapiszParametr(JK_Form_KomprsjaZdjec_ObaWymiary, "1", "1")
            ZapiszParametr(JK_Form_KomprsjaZdjec_JedenWymiar, "0", "0")
        End If
    End Sub
    Private Sub RadioButton_JedenWymiar_CheckedChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_JedenWymiar.CheckedChanged
        If _load = True Then Exit Sub
        If Me.JK_Form_KomprsjaZdjec_JedenWymiar.Checked = True Then
            ZapiszParametr(JK_Form_KomprsjaZdjec_JedenWymiar, "1", "0")
            ZapiszParametr(JK_Form_KomprsjaZdjec_ObaWymiary, "0", "1")
        End If
    End Sub
    ''' <summary>
    ''' Fires for arrow clicks and typed values alike, so each step is written to the store at once.
    ''' </summary>
    Private Sub NumericUpDown_Szerokosc_ValueChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_Szerokosc.ValueChanged
        If _load = True Then Exit Sub
        ZapiszParametr(JK_Form_KomprsjaZdjec_Szerokosc, Me.JK_Form_KomprsjaZdjec_Szerokosc.Value, "190000")
    End Sub
    Private Sub NumericUpDown_Wysokosc_ValueChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_Wysokosc.ValueChanged
        If _load = True Then Exit Sub
        ZapiszParametr(JK_Form_KomprsjaZdjec_Wysokosc, Me.JK_Form_KomprsjaZdjec_Wysokosc.Value, "190000")
    End Sub


    ''' <summary>
    ''' The target-size pair follows the same pattern as the source-size pair above and is stored
    ''' independently of it.
    ''' </summary>
    Private Sub RadioButton_ObaWymiaryDocelowe_CheckedChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.CheckedChanged
        If _load = True Then Exit Sub
        If Me.JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe.Checked = True Then
            ZapiszParametr(JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe, "1", "1")
            ZapiszParametr(JK_Form_KomprsjaZdjec_JedenWymiarDocelowe, "0", "0")
        End If
    End Sub
    Private Sub RadioButton_JedenWymiarDocelowe_CheckedChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.CheckedChanged
        If _load = True Then Exit Sub
        If Me.JK_Form_KomprsjaZdjec_JedenWymiarDocelowe.Checked = True Then
            ZapiszParametr(JK_Form_KomprsjaZdjec_JedenWymiarDocelowe, "1", "0")
            ZapiszParametr(JK_Form_KomprsjaZdjec_ObaWymiaryDocelowe, "0", "1")
        End If
    End Sub
    Private Sub NumericUpDown_WielkoscwBajtach_ValueChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_WielkoscwBajtach.ValueChanged
        If _load = True Then Exit Sub
        ZapiszParametr(JK_Form_KomprsjaZdjec_WielkoscwBajtach, Me.JK_Form_KomprsjaZdjec_WielkoscwBajtach.Value, "190000")
    End Sub
    Private Sub NumericUpDown_Postep_Kompresji_ValueChanged(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_Postep_Kompresji.ValueChanged
        If _load = True Then Exit Sub
        ZapiszParametr(JK_Form_KomprsjaZdjec_Postep_Kompresji, Me.JK_Form_KomprsjaZdjec_Postep_Kompresji.Value, "5")
    End Sub
    ''' <summary>
    ''' Saved when focus leaves the box rather than on every keystroke, so a typed prefix is not
    ''' stored until focus moves away.
    ''' </summary>
    Private Sub TextBox_Przedrostek_Nazy_Pliku_LostFocus(sender As Object, e As EventArgs) Handles JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.LostFocus
        If _load = True Then Exit Sub
        ZapiszParametr(JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku, Me.JK_Form_KomprsjaZdjec_Przedrostek_Nazy_Pliku.Text, "")
    End Sub
    ''' <summary>
    ''' Writes the value under _Control.Name as a text-type entry, passing every other configuration
    ''' argument as empty or Nothing.
    ''' </summary>
    Private Sub ZapiszParametr(ByVal _Control As Control, ByVal _Wartosc As String, ByVal _DomyslnaWartosc As String)
        JK_CFG.JK_CFG_Zapisz(_Control.Name, _Wartosc, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, Nothing, Nothing)
    End Sub
End Class
