' Builds a tab strip from radio buttons in a flow panel, each paired with a content panel stored
' in a shared list whose index is the page index. The designer's RadioButton and Panel become page
' 0 and act as templates for pages added later. RadioButton_Click is the single place that matches
' the panels to the checked button: it shows and lays out the checked page's panel, hides the
' others and swaps the button images. Page selection and hiding call it after changing Checked.
Imports FenmeRia.JK_Funkcje_Graficzne

Public Class JK_TabControl

    ''' <summary>
    ''' Used both as the border thickness and, doubled, as the overlap between the tab strip and the
    ''' page panel.
    ''' </summary>
    Private JK_TabControl_Border_Width As Integer = 1
    ''' <summary>
    ''' Has no initializer, so it holds Color.Empty until the caller sets it.
    ''' </summary>
    Public JK_TabControl_Border_Color As Color

    Public JK_TabControl_Page_Border_Color As Color = Color.Blue

    ''' <summary>
    ''' Position in this list is the page index used by the public methods; entry 0 is added on
    ''' Load.
    ''' </summary>
    Public JK_TabControl_TabPages As New List(Of _TabControl)

    ''' <summary>
    ''' Pairs a tab button with its content panel; both fields are references, so changing them
    ''' through a copy of the structure still affects the controls.
    ''' </summary>
    Public Structure _TabControl
        Public RadioButton As RadioButton
        Public Panel As Panel
    End Structure

    ''' <summary>
    ''' Detaches the JK_MouseEnter and JK_MouseLeave handlers from the template button before it is
    ''' registered as page 0.
    ''' </summary>
    Private Sub JK_TabControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        RemoveHandler RadioButton.MouseEnter, AddressOf JK_MouseEnter
        RemoveHandler RadioButton.MouseLeave, AddressOf JK_MouseLeave

        JK_TabControl_TabPages.Add(New _TabControl With {.RadioButton = RadioButton,
                                                         .Panel = Panel})
    End Sub

    ''' <summary>
    ''' Hiding the checked page first checks the first other visible, unchecked page and shows its
    ''' panel. If there is none, the page stays visible.
    ''' </summary>
    Public Sub JK_TabControl_Page_Visibled(_TabIndex As Integer, _Visibled As Boolean)
        ' Showing a page only makes its button visible; its panel stays hidden until the page is
        ' selected.
        If _Visibled = True Then
            JK_TabControl_TabPages(_TabIndex).RadioButton.Visible = True
        Else
            ' An unchecked page's panel is already hidden by RadioButton_Click, so only its button
            ' needs hiding.
            If JK_TabControl_TabPages(_TabIndex).RadioButton.Checked = True Then
                For Each TabPage In JK_TabControl_TabPages
                    If TabPage.RadioButton.Visible = True And TabPage.RadioButton.Checked = False Then
                        TabPage.RadioButton.Checked = True
                        RadioButton_Click(TabPage.RadioButton, EventArgs.Empty)
                        JK_TabControl_TabPages(_TabIndex).RadioButton.Visible = False
                        Return
                    End If
                Next
            Else
                JK_TabControl_TabPages(_TabIndex).RadioButton.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' All buttons share FlowLayoutPanel, so checking one unchecks the rest. Panels follow Checked
    ''' only in RadioButton_Click, which is called here too.
    ''' </summary>
    Public Sub JK_TabControl_Page_Select(_TabIndex As Integer)
        JK_TabControl_TabPages(_TabIndex).RadioButton.Checked = True
        RadioButton_Click(JK_TabControl_TabPages(_TabIndex).RadioButton, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Adds a page styled like the template button and sized like the template panel, and returns
    ''' its index. After Load the list holds 1 entry, so the first call returns 1.
    ''' </summary>
    Public Function JK_TabControl_Page_Add(_Tekst As String) As Integer

        'RadioButton

        Dim _RadioButton As New RadioButton
        _RadioButton.FlatStyle = RadioButton.FlatStyle
        _RadioButton.Appearance = RadioButton.Appearance
        _RadioButton.FlatAppearance.BorderColor = RadioButton.FlatAppearance.BorderColor
        _RadioButton.FlatAppearance.BorderSize = RadioButton.FlatAppearance.BorderSize
        _RadioButton.BackgroundImage = RadioButton.BackgroundImage
        _RadioButton.BackgroundImageLayout = RadioButton.BackgroundImageLayout
        _RadioButton.Margin = RadioButton.Margin
        _RadioButton.AutoSize = RadioButton.AutoSize


        _RadioButton.Visible = True
        _RadioButton.Enabled = True
        _RadioButton.Text = _Tekst

        ' Template events are wired with Handles; added pages get the same handlers here, so
        ' clicks on any button run the one layout routine.
        AddHandler _RadioButton.Paint, AddressOf RadioButton_Paint
        AddHandler _RadioButton.Click, AddressOf RadioButton_Click

        'Panel
        Dim _Panel As New Panel
        _Panel.Top = Panel.Top
        _Panel.Left = Panel.Left
        _Panel.Width = Panel.Width
        _Panel.Height = Panel.Height
        _Panel.BackColor = Panel.BackColor
        ' Starts hidden; it is shown and resized only when its button is checked and
        ' RadioButton_Click runs.
        _Panel.Visible = False

        AddHandler _Panel.Paint, AddressOf Panel_Paint

        JK_TabControl_TabPages.Add(New _TabControl With {.RadioButton = _RadioButton,
                                                         .Panel = _Panel})

        ' Names use the count after adding, so the page at index 1 gets the suffix 2.
        _RadioButton.Name = "_RadioButton_" & JK_TabControl_TabPages.Count
        _Panel.Name = "_Panel_" & JK_TabControl_TabPages.Count

        FlowLayoutPanel.Controls.Add(_RadioButton)
        Controls.Add(_Panel)

        Me.Refresh()
        Return JK_TabControl_TabPages.Count - 1
    End Function

    Private Sub JK_TabControl_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        If IsNothing(JK_TabControl_Border_Color) = False Then
            Dim _Kolor As Color = JK_TabControl_Border_Color
            Dim _Width As Integer = JK_TabControl_Border_Width
            ControlPaint.DrawBorder(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), _Kolor, _Width, ButtonBorderStyle.Solid, _Kolor, _Width, ButtonBorderStyle.Solid, _Kolor, _Width, ButtonBorderStyle.Solid, _Kolor, _Width, ButtonBorderStyle.Solid)
        End If

        ' The strip's position is reset on every repaint, keeping a 6-pixel margin on the top,
        ' left and right as the control is resized.
        FlowLayoutPanel.Left = 6
        FlowLayoutPanel.Top = 6
        FlowLayoutPanel.Width = Me.Width - FlowLayoutPanel.Left - 6
        ' The strip is one template button high, so added buttons that wrap onto a second row are
        ' clipped.
        FlowLayoutPanel.Height = RadioButton.Height

    End Sub

    ''' <summary>
    ''' Draws a border inside the client area of whichever panel raised the event; added panels
    ''' reach it through AddHandler.
    ''' </summary>
    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs) Handles Panel.Paint

        If IsNothing(JK_TabControl_Page_Border_Color) = False Then
            Dim _Kolor As Color = JK_TabControl_Page_Border_Color
            Dim _Width As Integer = JK_TabControl_Border_Width
            ControlPaint.DrawBorder(e.Graphics, DirectCast(sender, Panel).ClientRectangle, _Kolor, _Width, ButtonBorderStyle.Solid, _Kolor, _Width, ButtonBorderStyle.Solid, _Kolor, _Width, ButtonBorderStyle.Solid, _Kolor, _Width, ButtonBorderStyle.Solid)
        End If

    End Sub

    ''' <summary>
    ''' WinForms sets Checked on a radio button before raising Click, so the clicked button is
    ''' already the checked one when this loop runs.
    ''' </summary>
    Private Sub RadioButton_Click(sender As Object, e As EventArgs) Handles RadioButton.Click

        For Each _TabControl In JK_TabControl_TabPages
            If _TabControl.RadioButton.Checked = True Then
                _TabControl.RadioButton.BackgroundImage = My.Resources.Pomaranczowy
                _TabControl.Panel.Visible = True
                ' The panel starts twice the border width above the strip's bottom edge,
                ' overlapping it. With Top 6 and Height 24 that is 6 + 24 - 1 - 1 = 28.
                _TabControl.Panel.Top = FlowLayoutPanel.Top + FlowLayoutPanel.Height - JK_TabControl_Border_Width - JK_TabControl_Border_Width
                _TabControl.Panel.Left = FlowLayoutPanel.Left
                _TabControl.Panel.Width = FlowLayoutPanel.Width
                ' Leaves a 6-pixel bottom margin measured from the strip's bottom. In a 200-pixel
                ' control this is 200 - 6 - 24 - 6 = 164, so the panel ends at 192.
                _TabControl.Panel.Height = Me.Height - FlowLayoutPanel.Top - FlowLayoutPanel.Height - 6

            Else
                _TabControl.RadioButton.BackgroundImage = My.Resources.Grad_niebieski_Jasny2
                _TabControl.Panel.Visible = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Draws the page border color around each tab button, so buttons and panels share one outline
    ''' color.
    ''' </summary>
    Private Sub RadioButton_Paint(sender As Object, e As PaintEventArgs) Handles RadioButton.Paint

        If IsNothing(JK_TabControl_Page_Border_Color) = False Then
            Dim _Kolor As Color = JK_TabControl_Page_Border_Color
            Dim _Width As Integer = JK_TabControl_Border_Width
            ControlPaint.DrawBorder(e.Graphics, DirectCast(sender, RadioButton).ClientRectangle, _Kolor, _Width, ButtonBorderStyle.Solid, _Kolor, _Width, ButtonBorderStyle.Solid, _Kolor, _Width, ButtonBorderStyle.Solid, _Kolor, _Width, ButtonBorderStyle.Solid)
        End If

    End Sub

End Class
