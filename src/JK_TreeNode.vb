' A user control that shows a tree as one column of label rows inside a scrolling FlowLayoutPanel.
' Wypelnij walks a Help_TreeNode_Class hierarchy and adds one Node_Class row per entry to the
' panel, in depth-first order, each with a PictureBox icon. It also links the rows through
' ChildNodes lists, so the panel order is flat while the hierarchy lives in ChildNodes under the
' root _Node. Expanding and collapsing only toggle row Visible flags and icons, and selection is a
' per-row flag found by walking down from _Node. The inner panel filters wheel messages
' application-wide so the list scrolls whenever the pointer is over it.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class JK_TreeNode

    ''' <summary>
    ''' One row of the tree. The label draws the text, and ChildNodes carries the hierarchy that the
    ''' panel's flat control list does not have.
    ''' </summary>
    Public Class Node_Class
        Inherits Label

        Private _Node_Expand As Boolean
        Private _Node_Poziom As Boolean

        Public Node_Selected As Boolean


        Public Node_DodatkwaIkona As Image
        ''' <summary>
        ''' Stays Nothing until the first child is added or counted, so every walker in this control
        ''' checks IsNothing before looping.
        ''' </summary>
        Public ChildNodes As List(Of Node_Class)

        Public Property Node_Expand As Boolean
            Get
                Return _Node_Expand
            End Get
            Set(value As Boolean)
                _Node_Expand = value
            End Set
        End Property
        Public Property Node_Poziom As Boolean
            Get
                Return _Node_Poziom
            End Get
            Set(value As Boolean)
                _Node_Poziom = value
            End Set
        End Property

        Public Sub ChildNode_AddNew(ChildNode As Node_Class)
            If IsNothing(ChildNodes) Then ChildNodes = New List(Of Node_Class)
            ChildNodes.Add(ChildNode)
        End Sub
        ''' <summary>
        ''' Counting also creates the list, so after the first count ChildNodes is never Nothing.
        ''' </summary>
        Public Function ChildNode_Count() As Integer
            If IsNothing(ChildNodes) Then ChildNodes = New List(Of Node_Class)
            Return ChildNodes.Count
        End Function

    End Class

    Public Event Node_Click(node As Node_Class, e As MouseEventArgs)
    Public Event Node_DoubleClick(node As Node_Class, e As MouseEventArgs)
    Public Event Node_KeyDown(node As Node_Class, e As KeyEventArgs)

    ''' <summary>
    ''' Indexes the panel's flat list, so index 0 is the first row created in depth-first order, not
    ''' necessarily a top-level sibling.
    ''' </summary>
    Public Function Node_GetNode(index As Integer) As Node_Class
        Return CType(Fl1.Controls(index), Node_Class)
    End Function
    Public Function Node_GetSelected() As Node_Class
        Return Node_GetSelected1(_Node)
    End Function
    ''' <summary>
    ''' Pre-order search from the given node, returning the first row whose flag is set, or Nothing
    ''' when none is.
    ''' </summary>
    Private Function Node_GetSelected1(pNode As Node_Class) As Node_Class
        If pNode.Node_Selected Then
            Return pNode
        Else
            If Not IsNothing(pNode.ChildNodes) Then
                For Each pChild As Node_Class In pNode.ChildNodes
                    Dim pFound As Node_Class = Node_GetSelected1(pChild)
                    If Not IsNothing(pFound) Then Return pFound
                Next
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Invisible root that is never added to the panel. Its children are the wrappers made in
    ''' Wypelnij, and each wrapper's child is the real top-level row.
    ''' </summary>
    Private _Node As Node_Class = New Node_Class
    Private _load As Boolean = True
    Private WithEvents Fl1 As JK_TreeNode_Class = New JK_TreeNode_Class
    ''' <summary>
    ''' Running counter passed ByRef into Wypelnij1, so row names stay unique across repeated fills,
    ''' including after Node_ClearAll.
    ''' </summary>
    Private licz As Integer = 0
    Private _Node_Wysuniecie As Integer = 24

    Private Class JK_TreeNode_Class
        Inherits FlowLayoutPanel
        Implements IMessageFilter


        Public _Node_Show_Scroll_Bar As Boolean = True

#Region "JK_Scroll_Bar"
        Private Const WM_PAINT As Integer = &HF
        Private Const WM_ERASEBKGND As Integer = &H14
        Private Const WM_NCCALCSIZE As Integer = &H83
        Private Const WM_LBUTTONDOWN As Integer = &H201
        Private Const WM_MOUSEWHEEL As Integer = &H20A
        Private Const WM_MOUSEHWHEEL As Integer = &H20E
        Private Const SB_SHOW_VERT As Integer = 1  'Pokazuje lub ukrywa pionowy pasek przewijania okna
        Private Const SB_SHOW_HORZ As Integer = 0  'Pokazuje lub ukrywa poziomy pasek przewijania okna
        Private Const SB_SHOW_BOTH As Integer = 3  'Wyświetla lub ukrywa pionowy lub poziomy pasek przewijania okna

        'Show or hide a window’s standard scroll bar.
        <DllImport("user32.dll", EntryPoint:="ShowScrollBar", SetLastError:=True)>
        Private Shared Function ShowScrollBar(hWnd As IntPtr, wBar As Integer, bShow As Boolean) As Boolean
        End Function

        <DllImport("user32.dll", CharSet:=CharSet.Unicode, EntryPoint:="SendMessage", SetLastError:=True)>
        Private Shared Function SendMessage(hWnd As IntPtr, ByVal uMsg As UInt32, wParam As IntPtr, lParam As IntPtr) As Int32
        End Function

        <DllImport("user32.dll")>
        Friend Shared Function GetForegroundWindow() As IntPtr
        End Function
        <DllImport("user32.dll")>
        Friend Shared Function WindowFromPoint(point As Point) As IntPtr
        End Function
        <DllImport("user32.dll")>
        Friend Shared Function ChildWindowFromPoint(hWndParent As IntPtr, point As Point) As IntPtr
        End Function
#End Region
        ''' <summary>
        ''' Selectable and UserMouse let the panel take focus and handle mouse input itself.
        ''' </summary>
        Protected Friend Sub New()
            MyBase.New()
            MyBase.SetStyle(ControlStyles.Selectable Or ControlStyles.UserMouse, True)
        End Sub
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            ' The filter is application-wide, so it is added only once a handle exists and removed
            ' in OnHandleDestroyed. Otherwise it would keep receiving messages for a destroyed
            ' panel.
            Application.AddMessageFilter(Me)
            Me.VerticalScroll.LargeChange = 60
            ' Sets the small scroll step to 20, the value of this constant.
            Me.VerticalScroll.SmallChange = WM_ERASEBKGND
            Me.HorizontalScroll.LargeChange = 60
            Me.HorizontalScroll.SmallChange = WM_ERASEBKGND
        End Sub
        Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
            Application.RemoveMessageFilter(Me)
            MyBase.OnHandleDestroyed(e)
        End Sub
        Protected Overrides Sub WndProc(ByRef m As Message)
            ' Base processing runs first, and the scroll bar state is set again afterwards,
            ' because AutoScroll layout can show both bars again during paint or non-client size
            ' changes.
            MyBase.WndProc(m)

            Select Case m.Msg
                Case WM_PAINT, WM_ERASEBKGND, WM_NCCALCSIZE
                    If Me.DesignMode OrElse Not Me.AutoScroll Then Exit Sub

                    'Show or hide a window’s standard scroll bar.
                    ShowScrollBar(Me.Handle, SB_SHOW_VERT, _Node_Show_Scroll_Bar)
                    ShowScrollBar(Me.Handle, SB_SHOW_HORZ, False)

                Case WM_MOUSEWHEEL
                    'Show or hide a window’s standard scroll bar.
                    ShowScrollBar(Me.Handle, SB_SHOW_VERT, _Node_Show_Scroll_Bar)
                    ShowScrollBar(Me.Handle, SB_SHOW_HORZ, False)

            End Select
        End Sub
        ''' <summary>
        ''' Runs for every queued message in the application, before the target window sees it.
        ''' </summary>
        Private Function System_Windows_Forms_IMessageFilter_PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage

            Select Case m.Msg
                Case WM_MOUSEWHEEL, WM_MOUSEHWHEEL
                    If Me.DesignMode OrElse Not Me.AutoScroll Then Exit Function

                    ' Wheel input passes through untouched when the content fits the client area,
                    ' so nested or other scrollable controls still get it.
                    If Me.VerticalScroll.Maximum > Me.ClientSize.Height Then
                        'Checks whether the mouse is over the panel.
                        If Me.RectangleToScreen(Me.ClientRectangle).Contains(MousePosition) Then
                            ' Messages over a child row are re-sent to the panel itself as a
                            ' vertical wheel message, horizontal wheel included. SendMessage calls
                            ' the window procedure directly without going through this filter, so
                            ' it does not loop. Returning True drops the original message.
                            SendMessage(Me.Handle, WM_MOUSEWHEEL, m.WParam, m.LParam)
                            Return True
                        End If
                    End If

                ' This branch never consumes the click. Every path returns False.
                Case WM_LBUTTONDOWN
                    If Me.RectangleToScreen(Me.ClientRectangle).Contains(MousePosition) Then    'Checks whether the mouse is over the panel.
                        Dim pt = MousePosition
                        If GetForegroundWindow() <> Me.TopLevelControl.Handle Then Return False
                    End If
                    Return False
            End Select

            Return False
        End Function

    End Class

    ''' <summary>
    ''' Only stored on the panel. It takes effect the next time the panel handles a paint or wheel
    ''' message.
    ''' </summary>
    Public Property Node_Show_Scroll_Bar() As Boolean
        Get
            Return Fl1._Node_Show_Scroll_Bar
        End Get
        Set(value As Boolean)
            Fl1._Node_Show_Scroll_Bar = value
        End Set
    End Property
    Public Property Node_Wysuniecie() As Integer
        Get
            Return _Node_Wysuniecie
        End Get
        Set(value As Integer)
            _Node_Wysuniecie = value
        End Set
    End Property
    ''' <summary>
    ''' Clears the flag on every node whose Name differs from the clicked one and invalidates each
    ''' node so borders repaint. This relies on the unique names built with the counter.
    ''' </summary>
    Private Sub Selected_Node(CurNode As Node_Class, Node As Node_Class)
        If IsNothing(Node) Then Node = _Node
        If CurNode.Name <> Node.Name Then Node.Node_Selected = False
        Node.Invalidate()


        If Not IsNothing(Node.ChildNodes) Then
            For Each pChild As Node_Class In Node.ChildNodes
                Selected_Node(CurNode, pChild)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shows the node and its hidden direct children, marking those children collapsed, but does
    ''' not descend further. So Node_RozwinAll reveals only the top-level rows.
    ''' </summary>
    Public Sub Node_Rozwin(Optional pChild As Node_Class = Nothing)
        If IsNothing(pChild) Then pChild = _Node
        If Not pChild.Visible Then pChild.Visible = True
        pChild.Node_Expand = True
        Ustaw_Image(pChild)
        If Not IsNothing(pChild.ChildNodes) Then
            For Each p As Node_Class In pChild.ChildNodes
                If Not p.Visible Then
                    p.Visible = True
                    p.Node_Expand = False
                    Ustaw_Image(p)
                End If
            Next
        End If
    End Sub
    Public Sub Node_ClearAll()
        Fl1.SuspendLayout()
        _Node = New Node_Class
        ' Goes backwards because disposing a control removes it from Controls, which would shift
        ' later indexes during a forward loop. The icons go with their parent labels.
        For i As Integer = Fl1.Controls.Count - 1 To 0 Step -1
            Fl1.Controls(i).Dispose()
        Next

        Fl1.ResumeLayout(True)
    End Sub
    Public Sub Node_RozwinAll()
        Fl1.SuspendLayout()
        _Node.Node_Expand = True
        Ustaw_Image(_Node)
        If Not IsNothing(_Node.ChildNodes) Then
            For Each pChild As Node_Class In _Node.ChildNodes
                Node_Rozwin(pChild)
            Next
        End If
        Fl1.ResumeLayout(True)
    End Sub
    ''' <summary>
    ''' Hides the node and, recursively, all its descendants. Node_Expand is reset only where
    ''' Node_Poziom is True.
    ''' </summary>
    Public Sub Node_Zwin(Optional pChild As Node_Class = Nothing)
        If IsNothing(pChild) Then pChild = _Node
        If pChild.Visible Then pChild.Visible = False
        If pChild.Node_Poziom Then pChild.Node_Expand = False
        Ustaw_Image(pChild)
        If Not IsNothing(pChild.ChildNodes) Then
            For Each p As Node_Class In pChild.ChildNodes
                Node_Zwin(p)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Because the root's children are wrappers, this hides every row, the top-level ones included.
    ''' </summary>
    Public Sub Node_ZwinAll()
        Fl1.SuspendLayout()
        _Node.Node_Expand = False
        Ustaw_Image(_Node)
        If Not IsNothing(_Node.ChildNodes) Then
            For Each pChild As Node_Class In _Node.ChildNodes
                Node_Zwin(pChild)
            Next
        End If


        Fl1.ResumeLayout(True)
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Top-down with no wrapping keeps the rows in a single column, and AutoScroll provides the
        ' vertical bar handled in the inner class.
        Fl1.AutoScroll = True
        Fl1.BackColor = Color.White
        Fl1.FlowDirection = FlowDirection.TopDown
        Fl1.Name = "fl1"
        Fl1.TabIndex = 0
        Fl1.WrapContents = False
        Me.Controls.Add(Fl1)
        Fl1.Dock = DockStyle.Fill
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub JK_TreeNode_Load(sender As Object, e As EventArgs) Handles Me.Load
        JK_DoubleBuffered(Fl1)
        _load = False

    End Sub

    ''' <summary>
    ''' Appends to whatever is already in the tree, so call Node_ClearAll first to replace the
    ''' content. Every row comes out hidden, and only the unparented wrapper is marked visible, so
    ''' rows appear after Node_RozwinAll or Node_Rozwin.
    ''' </summary>
    Public Sub Wypelnij(pN As JK_Struktury.Help_TreeNode_Class)
        _load = True

        Fl1.SuspendLayout()
        For Each p As JK_Struktury.Help_TreeNode_Class In pN.Nodes
            Dim p1 As New Node_Class
            Wypelnij1(p1, p, licz)
            p1.Visible = True
            _Node.ChildNode_AddNew(p1)
        Next
        _load = False

        Fl1.ResumeLayout(True)
        Fl1.Invalidate()
        JK_Redukuj_Pamiec()
    End Sub
    ''' <summary>
    ''' Creates one row, links it to the parent, adds it to the panel right after the parent's row,
    ''' and then recurses into the entry's own Nodes. This gives depth-first order.
    ''' </summary>
    Private Sub Wypelnij1(_Parent_Node As Node_Class, pN As JK_Struktury.Help_TreeNode_Class, ByRef licz As Integer)

        licz += 1

        Dim pN1 As New Node_Class

        pN1.UseCompatibleTextRendering = False

        ' Negative width offset that accounts for indent, padding and icon space. For example,
        ' with Poziom 2 and Node_Wysuniecie 24 it is -10-(48+3+24) = -85, so a 400-pixel panel
        ' gives a 315-pixel row.
        Dim margin As Integer = -10 - (IIf(IsNothing(pN.Poziom), 0, pN.Poziom) * Node_Wysuniecie + 3 + 24)

        ' The lambda reads Fl1.Width at every paint, while margin stays fixed, so rows resize to
        ' the panel after a repaint.
        AddHandler pN1.Paint, Sub(sender, e) pN1_Paint(pN1, "#" & IIf(pN.Name.Trim <> "", pN.Name & vbNewLine, "") & IIf(IsNothing(pN.Opis), "brak opisu", pN.Opis) & "#", e, margin, Fl1.Width)
        AddHandler pN1.Click, AddressOf pN1_Click
        AddHandler pN1.MouseDoubleClick, AddressOf pN1_MouseDoubleClick
        AddHandler pN1.KeyDown, AddressOf pN1_KeyDown

        pN1.AutoSize = False
        pN1.Name = "JK_Node_" & pN.Name & "_" & licz
        pN1.Padding = New Padding(24, 3, 3, 3)
        ' The same Poziom value also drives the left margin on the next assigned line: 2 × 24 + 3
        ' = 51 pixels in the example above.
        pN1.Node_Poziom = pN.Poziom <> 0
        pN1.Node_Expand = False

        pN1.Margin = New Padding(IIf(IsNothing(pN.Poziom), 0, pN.Poziom) * Node_Wysuniecie + 3, 3, 3, 3)
        pN1.TextAlign = ContentAlignment.MiddleLeft
        pN1.Text = "#" & IIf(pN.Name.Trim <> "", pN.Name & vbNewLine, "") & IIf(IsNothing(pN.Opis), "brak opisu", pN.Opis) & "#"
        pN1.BackColor = Color.GhostWhite

        _Parent_Node.ChildNode_AddNew(pN1)
        Fl1.Controls.Add(pN1)
        ' Initial height for the wrapped text at the row width, plus 20. This needs the row in the
        ' panel first and is replaced during paint.
        pN1.Height = TextRenderer.MeasureText(pN1.Text, pN1.Font, New Size(Fl1.Width + margin, Integer.MaxValue)).Height + 20


        Dim pN_Ikona As New PictureBox
        pN_Ikona.Name = pN1.Name & "_Image"
        pN_Ikona.Image = My.Resources.Tree_Plus_16x16
        pN_Ikona.SizeMode = PictureBoxSizeMode.CenterImage
        pN_Ikona.Visible = True
        pN_Ikona.Left = 1
        pN_Ikona.Top = 1
        ' Fits inside the 24-pixel left padding, leaving the text area clear.
        pN_Ikona.Width = 24 - 3
        pN_Ikona.Height = pN1.Height
        pN1.Controls.Add(pN_Ikona)

        ' Clicking the icon toggles the parent label; a double-click toggles it once. It raises
        ' Node_DoubleClick, not Node_Click, and does not change the selection.
        AddHandler pN_Ikona.Click, Sub(sender, e) pN1_MouseDoubleClick(sender.parent, e)
        AddHandler pN_Ikona.MouseDoubleClick, Sub(sender, e) RaiseEvent Node_DoubleClick(sender.parent, e)

        ' New rows start hidden. Expanding their parent makes them visible.
        pN1.Visible = False
        For Each p As JK_Struktury.Help_TreeNode_Class In pN.Nodes
            Wypelnij1(pN1, p, licz)
        Next
    End Sub
    ''' <summary>
    ''' Resizes the row to the current panel width and wrapped text height on every paint, then
    ''' draws the border: two orange-red rectangles when selected, one green-yellow one otherwise.
    ''' </summary>
    Private Sub pN1_Paint(pN As Node_Class, _Text As String, e As PaintEventArgs, _TextWidth As Integer, fl1_Width As Integer)

        pN.Width = fl1_Width + _TextWidth

        Dim _Rec As SizeF = e.Graphics.MeasureString(_Text, pN.Font, fl1_Width + _TextWidth)
        pN.Height = _Rec.Height + 20

        If pN.Node_Selected Then
            e.Graphics.DrawRectangle(Pens.OrangeRed, pN.Padding.Left - 1, 1, (fl1_Width + _TextWidth) - 1 - 10 - 14, (_Rec.Height + 20) - 4)
            e.Graphics.DrawRectangle(Pens.OrangeRed, pN.Padding.Left - 2, 0, (fl1_Width + _TextWidth) - 10 - 15, (_Rec.Height + 20) - 2)
        Else
            e.Graphics.DrawRectangle(Pens.GreenYellow, pN.Padding.Left - 2, 0, (fl1_Width + _TextWidth) - 10 - 13, (_Rec.Height + 20) - 1)
        End If

        Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding Or TextFormatFlags.EndEllipsis
        Dim rec As New Rectangle(pN.Padding.Left + 2 + 10, 0, fl1_Width + _TextWidth - 2 - 10 - 2, (_Rec.Height + 20) - 2)

        Dim pN_Ikona = pN.Controls(pN.Name & "_Image")
        ' Keeps the icon as tall as the row so the centred plus or minus image stays vertically
        ' centred.
        If Not IsNothing(pN_Ikona) Then pN_Ikona.Height = pN.Height
    End Sub
    Private Sub pN1_Click(sender As Node_Class, e As EventArgs)
        Fl1.SuspendLayout()
        ' Sets the flag before Selected_Node runs, since that walk clears the flag on every other
        ' node.
        sender.Node_Selected = True
        Selected_Node(sender, Nothing)

        Fl1.ResumeLayout(True)
        RaiseEvent Node_Click(sender, e)

    End Sub
    ''' <summary>
    ''' Finds the icon by the name given in Wypelnij1. The root and the wrappers have no icon and
    ''' are skipped.
    ''' </summary>
    Private Sub Ustaw_Image(pNode As Node_Class)
        Dim pPic = DirectCast(pNode.Controls(pNode.Name & "_Image"), PictureBox)
        If Not IsNothing(pPic) Then
            If pNode.ChildNode_Count > 0 Then
                If pNode.Node_Expand Then
                    pPic.Image = My.Resources.Tree_Minus_16x16
                Else
                    pPic.Image = My.Resources.Tree_Plus_16x16
                End If
            Else
                pPic.Image = My.Resources.Puste_16x16
            End If
        End If
    End Sub
    ''' <summary>
    ''' Collapsing hides every descendant through Node_Zwin, while expanding shows only direct
    ''' children. Grandchildren stay hidden until their own row is expanded. Rows without children
    ''' only raise the event.
    ''' </summary>
    Private Sub pN1_MouseDoubleClick(sender As Node_Class, e As MouseEventArgs)
        Fl1.SuspendLayout()

        If sender.ChildNode_Count > 0 Then
            If sender.Node_Expand Then
                sender.Node_Expand = False
                Ustaw_Image(sender)
                If Not IsNothing(sender.ChildNodes) Then
                    For Each pChild As Node_Class In sender.ChildNodes
                        Node_Zwin(pChild)
                    Next
                End If
            Else
                sender.Node_Expand = True
                Ustaw_Image(sender)
                If Not IsNothing(sender.ChildNodes) Then
                    For Each pChild As Node_Class In sender.ChildNodes
                        pChild.Visible = True
                    Next
                End If
            End If
        End If

        Fl1.ResumeLayout(True)

        RaiseEvent Node_DoubleClick(sender, e)
    End Sub
    Private Sub pN1_KeyDown(sender As Node_Class, e As System.Windows.Forms.KeyEventArgs)
        oo()
        RaiseEvent Node_KeyDown(sender, e)

    End Sub

    Private Sub JK_TreeNode_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Raises the event with Node_GetSelected, which is Nothing when no row is selected.
        RaiseEvent Node_KeyDown(Node_GetSelected(), e)

    End Sub
End Class
