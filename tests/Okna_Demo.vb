Imports FenmeRia

''' <summary>
''' Test helper: while the program runs as DEMO, JK_Czy_Demo_DLL shows the author window (JK_Form_Autor)
''' modally on its first call and on every 17th call after, so any call may bring it up first, even inside
''' another window's Load. The user closes it whenever it is on top, and only then acts in the window the
''' test waits for.
''' </summary>
Public Module Okna_Demo

    ''' <summary>
    ''' Like Okna.Gdy_Otwarte: waits for the first visible form of type T that no dialog covers (ShowDialog
    ''' disables the windows under it) and runs akcja on it, closing the demo window first whenever it is
    ''' open. With akcja Nothing it only closes demo windows until the limit. Call it before the code that
    ''' opens the windows.
    ''' </summary>
    Public Sub Gdy_Otwarte_Za_Demo(Of T As Form)(akcja As Action(Of T), Optional limit_ms As Integer = 20000)
        Dim start As Date = Now
        Dim Zamknieto As Date = Date.MinValue
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                Dim Autor As JK_Form_Autor = Otwarte().OfType(Of JK_Form_Autor)().FirstOrDefault(Function(a) a.Visible)
                Dim Okno As T = Otwarte().OfType(Of T)().FirstOrDefault(Function(o) o.Visible AndAlso o.Enabled)
                If Autor IsNot Nothing Then
                    Okna.Kliknij(Autor, "Button1")
                    Zamknieto = Now
                ElseIf akcja IsNot Nothing AndAlso Okno IsNot Nothing AndAlso (Now - Zamknieto).TotalMilliseconds > 300 Then
                    ' Not at once: the demo window's own loop may still run a tick while the window under it
                    ' is in its Load.
                    tmr.Stop() : tmr.Dispose()
                    akcja(Okno)
                    Return
                End If
                If (Now - start).TotalMilliseconds > limit_ms Then tmr.Stop() : tmr.Dispose()
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>Closes the demo window whenever the code under test shows it, up to the limit.</summary>
    Public Sub Zamknij_Okno_Demo(Optional limit_ms As Integer = 20000)
        Gdy_Otwarte_Za_Demo(Of JK_Form_Autor)(Nothing, limit_ms)
    End Sub

    ''' <summary>
    ''' The open windows. Mono lists a form in Application.OpenForms only once it has been activated, which a
    ''' dialog opened inside another window's Load under Xvfb never is; Mono's Form keeps its open dialogs in
    ''' the internal list modal_dialogs as well.
    ''' </summary>
    Public Function Otwarte() As IEnumerable(Of Form)
        Dim Pole As Reflection.FieldInfo = GetType(Form).GetField("modal_dialogs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim Dialogi As IList = If(IsNothing(Pole), Nothing, TryCast(Pole.GetValue(Nothing), IList))
        Return Application.OpenForms.Cast(Of Form)().Concat(If(Dialogi, New ArrayList).Cast(Of Form)()).Distinct().ToList()
    End Function

End Module
