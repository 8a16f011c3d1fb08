''' <summary>
''' Test helper for windows the program opens from inside other windows. Under Mono (Xvfb, no window
''' manager) a dialog shown from within another dialog is not always activated, and only activated forms
''' stand in Application.OpenForms; Mono's Form keeps every shown dialog in its internal list
''' modal_dialogs as well. A window that pumps messages in its own Load (DoEvents, a look-up with a wait
''' window) is visible while still loading, and closing a form inside its Load disposes it under Mono:
''' a user acts in a window once it has loaded and no dialog covers it.
''' </summary>
Public Module Okna_Wczytane

    ''' <summary>
    ''' Like Okna.Gdy_Otwarte: waits (on the message loop) for the first visible form of type T that has
    ''' loaded and that no dialog covers (ShowDialog disables the windows under it), then runs akcja on it.
    ''' </summary>
    Public Sub Gdy_Wczytane(Of T As Form)(akcja As Action(Of T), Optional limit_ms As Integer = 20000, Optional Jakie As Func(Of T, Boolean) = Nothing)
        Dim start As Date = Now
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                Dim Okno As T = Otwarte().OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso f.Enabled AndAlso Wczytane(f) AndAlso (Jakie Is Nothing OrElse Jakie(f)))
                If Okno IsNot Nothing OrElse (Now - start).TotalMilliseconds > limit_ms Then
                    tmr.Stop()
                    tmr.Dispose()
                    If Okno IsNot Nothing Then akcja(Okno)
                End If
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Like Okna.Zamykaj_Okno_Demo, also for the demo window (JK_Form_Autor) shown inside another
    ''' dialog: until the result is disposed, closes it as a user would whenever it shows.
    ''' </summary>
    Public Function Zamykaj_Okno_Demo() As IDisposable
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                For Each f As FenmeRia.JK_Form_Autor In Otwarte().OfType(Of FenmeRia.JK_Form_Autor)()
                    If f.Visible AndAlso f.Enabled Then Okna.Kliknij(f, "Button1")
                Next
            End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>
    ''' Like Okna.Wybierz_Sciezke, for a file dialog (under Mono a CommonDialog form) opened from another
    ''' window: once the dialog has loaded, types the path and presses Save / Open / OK.
    ''' </summary>
    Public Sub Wybierz_Sciezke(sciezka As String, Optional limit_ms As Integer = 20000)
        Gdy_Wczytane(Of Form)(
            Sub(f)
                For Each c As Control In f.Controls
                    If c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then c.Text = sciezka
                Next
                f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK" OrElse b.Text = "Open" OrElse b.Text = "Save").PerformClick()
            End Sub, limit_ms, Function(f) f.GetType().Name = "DialogForm")
    End Sub

    ''' <summary>The open windows: Application.OpenForms and, under Mono, its list of shown dialogs.</summary>
    Public Function Otwarte() As List(Of Form)
        Dim Pole As Reflection.FieldInfo = GetType(Form).GetField("modal_dialogs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim Dialogi As IList = If(IsNothing(Pole), Nothing, TryCast(Pole.GetValue(Nothing), IList))
        Return Application.OpenForms.Cast(Of Form)().Concat(If(Dialogi, New ArrayList).Cast(Of Form)()).Distinct().ToList()
    End Function

    ''' <summary>Mono's Form keeps this in its internal IsLoaded (set after Load); elsewhere it counts as loaded.</summary>
    Private Function Wczytane(f As Form) As Boolean
        Dim Wlasciwosc As Reflection.PropertyInfo = GetType(Form).GetProperty("IsLoaded", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return IsNothing(Wlasciwosc) OrElse CBool(Wlasciwosc.GetValue(f))
    End Function

End Module
