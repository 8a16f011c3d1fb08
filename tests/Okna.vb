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
                    If TypeOf f Is T AndAlso f.Visible Then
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

End Module
