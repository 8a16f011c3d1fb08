' Draws extra buttons into a form's title bar and checks whether non-client mouse messages land on
' them. JK_TitleBarButton_DrawButton works out each button's rectangle from its number and the
' form's caption buttons, stores it back into the ByRef structure, and paints through the window
' device context. JK_TitleBarButton_Button_Click then tests a message's point against that stored
' rectangle, so drawing must happen before hit-testing. The WM_NC constants are the non-client
' message IDs a form's message handling can match to decide when to redraw or test a click.
Imports System.Runtime.InteropServices

Public Module Module_JK_TitleBarButton

    Public Structure JK_Title_Button
        Public _Wolajacy As Form
        Public TitleBarButtonRectangle As Rectangle
        Public Enabled As Boolean
        Public _Ikona As Image
        Public _Button_Nr As Integer
        Public _Tekst As String
        ''' <summary>
        ''' Held as Object, so the shown code places no constraint on what it holds.
        ''' </summary>
        Public _Wolajacy_Wykonaj As Object
    End Structure

    Public Const WM_NCPAINT = &H85
    Public Const WM_NCMOUSEMOVE = &HA0
    Public Const WM_NCLBUTTONDOWN = &HA1
    Public Const WM_NCLBUTTONUP = &HA2
    Public Const WM_NCLBUTTONDBLCLK = &HA3
    Public Const WM_NCACTIVATE = &H86
    Public Const WM_NCMOUSELEAVE = &H2A2

    <DllImport("user32.dll", EntryPoint:="GetWindowDC")>
    Private Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="ReleaseDC")>
    Private Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    Public Sub JK_TitleBarButton_DrawButton(ByRef _JK_Title_Button As JK_Title_Button)
        ' Find the rectangle of each button.
        _JK_Title_Button.TitleBarButtonRectangle.Y = 6
        ' Buttons are 21 pixels square, and the 23-pixel step used below leaves a 2-pixel gap
        ' between neighbours.
        _JK_Title_Button.TitleBarButtonRectangle.Width = 21
        _JK_Title_Button.TitleBarButtonRectangle.Height = 21
        If _JK_Title_Button._Wolajacy.ControlBox = True Then
            ' Counts leftward from the right edge, 23 pixels per button number; if neither
            ' minimize nor maximize is shown, their two slots are reclaimed. For example, with
            ' form width 400 and all boxes shown, button 1 gets X 304 and button 2 gets 281; with
            ' minimize and maximize hidden, button 1 gets 350.
            _JK_Title_Button.TitleBarButtonRectangle.X = _JK_Title_Button._Wolajacy.Width - ((_JK_Title_Button._Button_Nr - 1) * 23 + 96 - IIf((_JK_Title_Button._Wolajacy.MaximizeBox = False And _JK_Title_Button._Wolajacy.MinimizeBox = False), 23 + 23, 0))
        Else
            ' With no control box, three slots are reclaimed, so button 1 on a 400-pixel form gets
            ' X 373.
            _JK_Title_Button.TitleBarButtonRectangle.X = _JK_Title_Button._Wolajacy.Width - ((_JK_Title_Button._Button_Nr - 1) * 23 + 96 - 23 - 23 - 23)
        End If

        ' Get a graphics object.
        Dim rGraf As Graphics
        ' The window DC covers the whole window including the title bar, with its origin at the
        ' window's top-left corner, not the client area.
        Dim hdc As IntPtr = GetWindowDC(_JK_Title_Button._Wolajacy.Handle)
        rGraf = Graphics.FromHdc(hdc)

        ' Make a StringFormat object to center the text.
        Dim sf As New StringFormat()
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center
        sf.FormatFlags = StringFormatFlags.NoWrap
        sf.Trimming = StringTrimming.EllipsisCharacter

        ' Draw the button.
        If (Application.RenderWithVisualStyles) Then
            Dim renderer As New System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Button.PushButton.Normal)
            renderer.DrawBackground(rGraf, _JK_Title_Button.TitleBarButtonRectangle)
        End If

        rGraf.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        rGraf.DrawImage(My.Resources.TitleButton_Niebieski_Pusty_24x24, _JK_Title_Button.TitleBarButtonRectangle.Left, _JK_Title_Button.TitleBarButtonRectangle.Top, _JK_Title_Button.TitleBarButtonRectangle.Width, _JK_Title_Button.TitleBarButtonRectangle.Height)
        ' _Ikona must be set, since Graphics.DrawImage throws on a null image; it is inset 2
        ' pixels on each side, giving 17 by 17 inside the 21-pixel button.
        rGraf.DrawImage(_JK_Title_Button._Ikona, _JK_Title_Button.TitleBarButtonRectangle.Left + 2, _JK_Title_Button.TitleBarButtonRectangle.Top + 2, _JK_Title_Button.TitleBarButtonRectangle.Width - 4, _JK_Title_Button.TitleBarButtonRectangle.Height - 4)
        rGraf.DrawString(_JK_Title_Button._Tekst, _JK_Title_Button._Wolajacy.Font, Brushes.Black, _JK_Title_Button.TitleBarButtonRectangle, sf)

        ' Dispose objects.
        rGraf.Dispose()
        ' The Graphics object is disposed first because it was built on this DC; releasing the DC
        ' first would leave it holding a released handle.
        ReleaseDC(_JK_Title_Button._Wolajacy.Handle, hdc)
        sf.Dispose()
    End Sub

    Public Function JK_TitleBarButton_Button_Click(ByRef _JK_Title_Button As JK_Title_Button, ByRef m As System.Windows.Forms.Message) As Boolean
        ' Relies on the rectangle stored by the last DrawButton call; a structure that was never
        ' drawn has an empty rectangle and never reports a hit.
        Return _JK_Title_Button.TitleBarButtonRectangle.Contains(JK_TitleBarButton_GetNonClientPoint(m.LParam, _JK_Title_Button._Wolajacy))
    End Function

    Public Function JK_TitleBarButton_GetNonClientPoint(ByVal lParam As Int32, _Wolajacy As Form) As Point
        ' Make a point from lParam converted from screen
        ' to client coordinates.
        Dim pnt As New Point((lParam << 16) >> 16, lParam >> 16)
        ' Subtracting the form's location gives a point relative to the window's top-left corner,
        ' the same origin the drawing DC uses.
        pnt = pnt - _Wolajacy.Location
        Return pnt
    End Function

End Module
