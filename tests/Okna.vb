''' <summary>
''' Test helper: does what a user would do in a modal window that the code under test opens.
''' </summary>
Public Module Okna

    ''' <summary>
    ''' Waits (on the calling thread's message loop) for the first open form of type T, then runs
    ''' the user's action on it. Call it before the code that opens the window.
    ''' </summary>
    Public Sub Gdy_Otwarte(Of T As Form)(akcja As Action(Of T), Optional limit_ms As Integer = 20000)
        Dim start As Date = Now
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is T AndAlso f.Visible AndAlso Na_Wierzchu(f) Then
                        tmr.Stop()
                        tmr.Dispose()
                        akcja(DirectCast(f, T))
                        Return
                    End If
                Next
                If (Now - start).TotalMilliseconds > limit_ms Then tmr.Stop() : tmr.Dispose()
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>True when no modal window was opened after f (a user acts on the window in front).</summary>
    Private Function Na_Wierzchu(f As Form) As Boolean
        Return Not Application.OpenForms.Cast(Of Form)().SkipWhile(Function(o) o IsNot f).Skip(1).Any(Function(o) o.Visible AndAlso o.Modal)
    End Function

    ''' <summary>
    ''' Until the result is disposed, closes the demo window (JK_Form_Autor) as a user would whenever
    ''' the code under test shows it.
    ''' </summary>
    Public Function Zamykaj_Okno_Demo() As IDisposable
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                For Each f As FenmeRia.JK_Form_Autor In Application.OpenForms.OfType(Of FenmeRia.JK_Form_Autor)().ToList()
                    If f.Visible AndAlso Na_Wierzchu(f) Then Kliknij(f, "Button1")
                Next
            End Sub
        tmr.Start()
        Return tmr
    End Function
    ''' <summary>Closes the demo window (JK_Form_Autor) as a user would, if the code under test shows it.</summary>
    Public Sub Zamknij_Okno_Demo()
        Gdy_Otwarte(Of FenmeRia.JK_Form_Autor)(Sub(o)
                                                   Kliknij(o, "Button1")
                                                   Zamknij_Okno_Demo()
                                               End Sub)
    End Sub

    ''' <summary>
    ''' Bounds a test: when the time runs out, every window still open is closed, so a ShowDialog the
    ''' test could not finish returns (and the test fails) instead of hanging. Dispose stops it.
    ''' </summary>
    Public Function Bezpiecznik(Optional limit_ms As Integer = 15000) As IDisposable
        Dim tmr As New Timer With {.Interval = limit_ms}
        AddHandler tmr.Tick,
            Sub()
                tmr.Stop()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                    f.Close()
                Next
            End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>
    ''' Until the result is disposed, runs the user's action once on every window of type T that
    ''' opens (for windows that may come any number of times, such as the demo reminder).
    ''' </summary>
    Public Function Zawsze_Gdy_Otwarte(Of T As Form)(akcja As Action(Of T)) As IDisposable
        Dim zrobione As New HashSet(Of Form)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                Dim otwarte As List(Of T)
                Try
                    otwarte = Application.OpenForms.OfType(Of T)().ToList()
                Catch ex As InvalidOperationException
                    Return ' a window opened meanwhile: next tick
                End Try
                For Each f As T In otwarte
                    If f.Visible AndAlso zrobione.Add(f) Then akcja(f)
                Next
            End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>Clicks the button (or tool strip item) of that name on the form, as a user would.</summary>
    Public Sub Kliknij(f As Form, nazwa As String)
        Dim c As Control() = f.Controls.Find(nazwa, True)
        If c.Length > 0 Then
            CObj(c(0)).PerformClick()
            Return
        End If
        For Each t As ToolStrip In f.Controls.OfType(Of ToolStrip)()
            For Each i As ToolStripItem In t.Items
                If i.Name = nazwa Then i.PerformClick() : Return
            Next
        Next
        Throw New ArgumentException("No control " & nazwa & " on " & f.Name)
    End Sub

    ''' <summary>
    ''' In the folder or file dialog that the code under test opens (under Mono a CommonDialog form),
    ''' chooses the path and presses OK / Open, as a user would. Call it before the code that opens it.
    ''' </summary>
    Public Sub Wybierz_Sciezke(sciezka As String, Optional limit_ms As Integer = 20000)
        Dim start As Date = Now
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                Dim okna As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(o) o.Visible).ToList()
                Dim dialog_okno As Form = okna.FirstOrDefault(Function(o) o.GetType().Name = "DialogForm")
                If dialog_okno Is Nothing Then
                    If (Now - start).TotalMilliseconds > limit_ms Then tmr.Stop() : tmr.Dispose()
                    Return
                End If
                ' Mono's file dialog warns (in its own message box) when the folder it remembers,
                ' such as ~/Desktop, does not exist: OK on the warning, then pick the path again.
                Dim ostrzezenie As Form = okna.FirstOrDefault(Function(o) o.GetType().Name = "MessageBoxForm")
                If ostrzezenie IsNot Nothing Then ostrzezenie.Close() : Return
                Dim dialog As Object = dialog_okno.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog_okno)
                If TypeOf dialog Is FolderBrowserDialog Then CType(dialog, FolderBrowserDialog).SelectedPath = sciezka
                ' In a file dialog, go to the file's folder first, as a user would.
                Dim widok As Control = dialog_okno.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.GetType().Name = "MWFFileView")
                If widok IsNot Nothing Then
                    widok.GetType().GetMethod("ChangeDirectory", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance,
                                              Nothing, {GetType(Object), GetType(String)}, Nothing).Invoke(widok, {Nothing, IO.Path.GetDirectoryName(sciezka)})
                End If
                For Each c As Control In dialog_okno.Controls
                    If c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then c.Text = sciezka
                Next
                For Each c As Control In dialog_okno.Controls
                    If TypeOf c Is Button AndAlso (c.Text = "OK" OrElse c.Text = "Open" OrElse c.Text = "Save") Then
                        CType(c, Button).PerformClick()
                        ' Accepted: stop now, so this wait cannot act on a later dialog.
                        If dialog_okno.DialogResult <> DialogResult.None Then tmr.Stop() : tmr.Dispose()
                        Return
                    End If
                Next
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' While the returned object lives, clicks the named button on every window of type T that opens:
    ''' for windows that may or may not appear during the code under test (the DEMO notice
    ''' JK_Form_Autor, shown on the first and then every 17th call of a demo-checked function).
    ''' Dispose it at the end of the test.
    ''' </summary>
    Public Function Zamykaj_Zawsze(Of T As Form)(przycisk As String) As IDisposable
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If TypeOf f Is T AndAlso f.Visible Then Kliknij(f, przycisk)
                Next
            End Sub
        tmr.Start()
        Return tmr
    End Function

End Module
