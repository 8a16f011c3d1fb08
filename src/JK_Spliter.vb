' Gives each SplitContainer on a form a 10-pixel splitter with a drawn grip, and remembers its
' position under a key built from the top-level control's name and the container's name. The
' public entry point walks the control tree recursively. For each container it attaches a Paint
' handler chosen by orientation and a shared SplitterMoved handler, then applies the stored
' distance if it fits. A module-wide flag stays True during that first walk, so distance changes
' made while restoring are not written back. After the flag is cleared, moves in a focused
' container are saved, and other moves put the stored value back.
Imports System.Windows.Forms
Public Module JK_Spliter
    ''' <summary>
    ''' Suppresses the SplitterMoved handler. It starts True and is set False when the first setup
    ''' walk ends, and nothing in this module sets it back to True.
    ''' </summary>
    Private _load As Boolean = True
    ''' <summary>
    ''' Call this once the form's controls exist. The flag is cleared only after the whole tree has
    ''' been handled, so the handler ignores every distance change made while restoring.
    ''' </summary>
    Sub JK_Spliters_Ustawienia_Początkowe(_form As Object)
        JK_Spliters_UstawieniaPoczątkowe1(_form)
        _load = False
    End Sub
    Private Sub JK_Spliters_UstawieniaPoczątkowe1(_form As Object)
        ' _form is Object, so Controls is late bound and any Form or Control can be passed.
        For Each m As Control In _form.Controls
            If TypeOf m Is SplitContainer Then
                JK_Spliter_UstawieniaPoczątkowe(m)
            End If
            ' Recursion reaches containers nested in panels or other controls, including those
            ' inside another SplitContainer's two panels.
            If m.HasChildren Then JK_Spliters_UstawieniaPoczątkowe1(m)
        Next
    End Sub
    Private Sub JK_Spliter_UstawieniaPoczątkowe(_SplitContainer As SplitContainer)
        ' The paint handlers draw at offsets +3 to +7 from SplitterDistance, with the centre line
        ' at +5, which fits inside this 10-pixel band.
        _SplitContainer.SplitterWidth = 10
        If _SplitContainer.Orientation = Orientation.Vertical Then
            ' Handlers are attached before the Try, so they stay attached even if reading or
            ' applying the stored value fails.
            AddHandler _SplitContainer.Paint, AddressOf JK_Spliter_SplitContainer_Vertical
            AddHandler _SplitContainer.SplitterMoved, AddressOf JK_Spliter_SplitContainer_SplitterMoved
            Try
                ' Key example: a form named Main and a container named scMain give
                ' Formatka_Main_SplitContainer_scMain. The current distance is passed as the third
                ' argument.
                Dim m As Integer = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia okien", "Formatka_" & IIf(Not IsNothing(_SplitContainer.TopLevelControl), _SplitContainer.TopLevelControl.Name, "") & "_" & "SplitContainer" & "_" & _SplitContainer.Name, _SplitContainer.SplitterDistance.ToString)
                ' A stored value is applied only inside the panel limits. For example, Width 300
                ' and Panel2MinSize 25 give an upper bound of 270, so a stored 280 is ignored.
                If m >= _SplitContainer.Panel1MinSize And m <= _SplitContainer.Width - _SplitContainer.Panel2MinSize - 5 Then
                    _SplitContainer.SplitterDistance = m
                Else
                    m = (_SplitContainer.Width - _SplitContainer.Panel2MinSize - 5 - _SplitContainer.Panel1MinSize) \ 2
                End If
            Catch s As Exception
                ' A failure while reading or applying the value leaves the designer distance in
                ' place and is not rethrown.
                Exit Sub
            End Try
        Else
            ' Mirrors the vertical branch, but the limits use Height instead of Width.
            AddHandler _SplitContainer.Paint, AddressOf JK_Spliter_SplitContainer_Horizontal
            AddHandler _SplitContainer.SplitterMoved, AddressOf JK_Spliter_SplitContainer_SplitterMoved
            Try
                Dim m As Integer = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia okien", "Formatka_" & IIf(Not IsNothing(_SplitContainer.TopLevelControl), _SplitContainer.TopLevelControl.Name, "") & "_" & "SplitContainer" & "_" & _SplitContainer.Name, _SplitContainer.SplitterDistance.ToString)
                If m >= _SplitContainer.Panel1MinSize And m <= _SplitContainer.Height - _SplitContainer.Panel2MinSize - 5 Then
                    _SplitContainer.SplitterDistance = m
                Else
                    m = (_SplitContainer.Height - _SplitContainer.Panel2MinSize - 5 - _SplitContainer.Panel1MinSize) \ 2
                End If
            Catch ex As Exception
                Exit Sub
            End Try
        End If
    End Sub
    Private Sub JK_Spliter_SplitContainer_SplitterMoved(sender As SplitContainer, e As SplitterEventArgs)
        If _load Then Exit Sub
        ' Nothing is saved or restored while a panel is collapsed or the splitter is fixed, which
        ' are the same cases in which no grip is painted.
        If Not sender.Panel1Collapsed And Not sender.Panel2Collapsed And Not sender.IsSplitterFixed Then
            ' A focused container is treated as a user move, and its new distance is stored.
            If sender.ContainsFocus Then
                JK_Rejestry.Rejestr_ZapiszPath("Ustawienia okien", "Formatka_" & IIf(Not IsNothing(sender.TopLevelControl), sender.TopLevelControl.Name, "") & "_" & "SplitContainer" & "_" & sender.Name, sender.SplitterDistance.ToString, False)
            Else
                ' The move came from something other than a focused container, so the stored value
                ' is read back and reapplied.
                Dim m As Integer = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia okien", "Formatka_" & IIf(Not IsNothing(sender.TopLevelControl), sender.TopLevelControl.Name, "") & "_" & "SplitContainer" & "_" & sender.Name, sender.SplitterDistance.ToString)
                If sender.Orientation = Orientation.Vertical Then
                    ' Clamp example: Width 400, Panel2MinSize 25 and SplitterWidth 10 give a
                    ' maximum of 365, so a stored 380 becomes 365.
                    If m > sender.Width - sender.Panel2MinSize - sender.SplitterWidth Then m = sender.Width - sender.Panel2MinSize - sender.SplitterWidth
                Else
                    If m > sender.Height - sender.Panel2MinSize - sender.SplitterWidth Then m = sender.Height - sender.Panel2MinSize - sender.SplitterWidth
                End If
                ' Setting SplitterDistance can raise SplitterMoved again, and this check ends such
                ' a call once the distance already matches.
                If sender.SplitterDistance.Equals(m) Then Exit Sub
                sender.SplitterDistance = m
            End If
        End If
    End Sub
    ''' <summary>
    ''' Paints a grip on a horizontal splitter: a line at SplitterDistance + 5 across the width,
    ''' with a 30-pixel gap at the centre holding three small shapes. Example with Width 200 and
    ''' SplitterDistance 100: the line runs from x 0 to 85 at y 105, then come shapes over x 86 to
    ''' 95, 97 to 103 and 105 to 114, and the line resumes from x 115 to 200.
    ''' </summary>
    Private Sub JK_Spliter_SplitContainer_Horizontal(ByVal s As SplitContainer, ByVal e As PaintEventArgs)
        If Not (s.Panel1Collapsed Or s.Panel2Collapsed Or s.IsSplitterFixed) Then
            Dim c As System.Drawing.Pen
            If s.Enabled Then
                ' Pens from System.Drawing.Pens are shared stock pens, so they are not disposed
                ' here.
                c = System.Drawing.Pens.Black
            Else
                c = System.Drawing.Pens.Gray
            End If
            ' Rows widen from 2 to 10 pixels going down, so this shape points up.
            e.Graphics.DrawLine(c, s.Width \ 2 - 10, s.SplitterDistance + 3, s.Width \ 2 - 9, s.SplitterDistance + 3)
            e.Graphics.DrawLine(c, s.Width \ 2 - 11, s.SplitterDistance + 4, s.Width \ 2 - 8, s.SplitterDistance + 4)
            e.Graphics.DrawLine(c, s.Width \ 2 - 12, s.SplitterDistance + 5, s.Width \ 2 - 7, s.SplitterDistance + 5)
            e.Graphics.DrawLine(c, s.Width \ 2 - 13, s.SplitterDistance + 6, s.Width \ 2 - 6, s.SplitterDistance + 6)
            e.Graphics.DrawLine(c, s.Width \ 2 - 14, s.SplitterDistance + 7, s.Width \ 2 - 5, s.SplitterDistance + 7)
            e.Graphics.DrawLine(c, 0, s.SplitterDistance + 5, s.Width \ 2 - 15, s.SplitterDistance + 5)

            ' Row widths of 3, 5, 7, 5 and 3 pixels form a diamond centred on Width \ 2.
            e.Graphics.DrawLine(c, s.Width \ 2 - 1, s.SplitterDistance + 3, s.Width \ 2 + 1, s.SplitterDistance + 3)
            e.Graphics.DrawLine(c, s.Width \ 2 - 2, s.SplitterDistance + 4, s.Width \ 2 + 2, s.SplitterDistance + 4)
            e.Graphics.DrawLine(c, s.Width \ 2 - 3, s.SplitterDistance + 5, s.Width \ 2 + 3, s.SplitterDistance + 5)
            e.Graphics.DrawLine(c, s.Width \ 2 - 2, s.SplitterDistance + 6, s.Width \ 2 + 2, s.SplitterDistance + 6)
            e.Graphics.DrawLine(c, s.Width \ 2 - 1, s.SplitterDistance + 7, s.Width \ 2 + 1, s.SplitterDistance + 7)
            e.Graphics.DrawLine(c, s.Width \ 2 + 15, s.SplitterDistance + 5, s.Width, s.SplitterDistance + 5)

            ' Rows narrow from 10 to 2 pixels going down, so this shape points down.
            e.Graphics.DrawLine(c, s.Width \ 2 + 5, s.SplitterDistance + 3, s.Width \ 2 + 14, s.SplitterDistance + 3)
            e.Graphics.DrawLine(c, s.Width \ 2 + 6, s.SplitterDistance + 4, s.Width \ 2 + 13, s.SplitterDistance + 4)
            e.Graphics.DrawLine(c, s.Width \ 2 + 7, s.SplitterDistance + 5, s.Width \ 2 + 12, s.SplitterDistance + 5)
            e.Graphics.DrawLine(c, s.Width \ 2 + 8, s.SplitterDistance + 6, s.Width \ 2 + 11, s.SplitterDistance + 6)
            e.Graphics.DrawLine(c, s.Width \ 2 + 9, s.SplitterDistance + 7, s.Width \ 2 + 10, s.SplitterDistance + 7)
        End If
    End Sub
    ''' <summary>
    ''' Draws the same grip turned for a vertical splitter: x and y swap, and the line runs down
    ''' column SplitterDistance + 5 with the gap at Height \ 2.
    ''' </summary>
    Private Sub JK_Spliter_SplitContainer_Vertical(ByVal s As SplitContainer, ByVal e As PaintEventArgs)
        If Not (s.Panel1Collapsed Or s.Panel2Collapsed Or s.IsSplitterFixed) Then
            Dim c As System.Drawing.Pen
            If s.Enabled Then
                c = System.Drawing.Pens.Black
            Else
                c = System.Drawing.Pens.Gray
            End If
            ' Columns shrink from 10 pixels at +3 to 2 pixels at +7, so this shape points right.
            e.Graphics.DrawLine(c, s.SplitterDistance + 3, s.Height \ 2 - 14, s.SplitterDistance + 3, s.Height \ 2 - 5)
            e.Graphics.DrawLine(c, s.SplitterDistance + 4, s.Height \ 2 - 13, s.SplitterDistance + 4, s.Height \ 2 - 6)
            e.Graphics.DrawLine(c, s.SplitterDistance + 5, s.Height \ 2 - 12, s.SplitterDistance + 5, s.Height \ 2 - 7)
            e.Graphics.DrawLine(c, s.SplitterDistance + 6, s.Height \ 2 - 11, s.SplitterDistance + 6, s.Height \ 2 - 8)
            e.Graphics.DrawLine(c, s.SplitterDistance + 7, s.Height \ 2 - 10, s.SplitterDistance + 7, s.Height \ 2 - 9)
            e.Graphics.DrawLine(c, s.SplitterDistance + 5, 0, s.SplitterDistance + 5, s.Height \ 2 - 15)

            ' Column heights of 3, 5, 7, 5 and 3 pixels form a diamond centred on Height \ 2.
            e.Graphics.DrawLine(c, s.SplitterDistance + 3, s.Height \ 2 - 1, s.SplitterDistance + 3, s.Height \ 2 + 1)
            e.Graphics.DrawLine(c, s.SplitterDistance + 4, s.Height \ 2 - 2, s.SplitterDistance + 4, s.Height \ 2 + 2)
            e.Graphics.DrawLine(c, s.SplitterDistance + 5, s.Height \ 2 - 3, s.SplitterDistance + 5, s.Height \ 2 + 3)
            e.Graphics.DrawLine(c, s.SplitterDistance + 6, s.Height \ 2 - 2, s.SplitterDistance + 6, s.Height \ 2 + 2)
            e.Graphics.DrawLine(c, s.SplitterDistance + 7, s.Height \ 2 - 1, s.SplitterDistance + 7, s.Height \ 2 + 1)
            e.Graphics.DrawLine(c, s.SplitterDistance + 5, s.Height \ 2 + 15, s.SplitterDistance + 5, s.Height)

            ' Columns grow from 2 to 10 pixels, with end points given high to low, so this shape
            ' points left.
            e.Graphics.DrawLine(c, s.SplitterDistance + 3, s.Height \ 2 + 10, s.SplitterDistance + 3, s.Height \ 2 + 9)
            e.Graphics.DrawLine(c, s.SplitterDistance + 4, s.Height \ 2 + 11, s.SplitterDistance + 4, s.Height \ 2 + 8)
            e.Graphics.DrawLine(c, s.SplitterDistance + 5, s.Height \ 2 + 12, s.SplitterDistance + 5, s.Height \ 2 + 7)
            e.Graphics.DrawLine(c, s.SplitterDistance + 6, s.Height \ 2 + 13, s.SplitterDistance + 6, s.Height \ 2 + 6)
            e.Graphics.DrawLine(c, s.SplitterDistance + 7, s.Height \ 2 + 14, s.SplitterDistance + 7, s.Height \ 2 + 5)
        End If
    End Sub
End Module
