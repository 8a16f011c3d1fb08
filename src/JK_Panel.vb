''' <summary>
''' A collapsible panel control that shows a caption, a grid, up to eight buttons and a checkbox,
''' and passes grid, button and checkbox events on to the object stored in JK_Panel_Wolajacy through
''' late-bound calls. The collapse button's Tag holds the state: 1 means expanded, and collapsing
''' sets the height to 20. When expanded, the height is the larger of JK_Panel_Height and 31 plus 40
''' per button. Paint copies the public fields into the label, flag visibility and grid width. Each
''' forwarded call catches every exception, so a parent without a matching method is ignored.
''' </summary>
Public Class JK_Panel

    Public JK_Panel_Text As String = ""
    Public JK_Panel_Button_Visibled As Boolean = True
    ''' <summary>
    ''' Also sets the minimum expanded height. VisibleChanged hides the flow panel children from
    ''' this index through 7, so the panel needs eight children.
    ''' </summary>
    Public JK_Panel_Buttons_Count As Integer = 1
    Public JK_Panel_Height As Integer = 1
    Public JK_Panel_Wolajacy As Object '----Tu się przypisuje klase nadrzędną, żeby przekazywać do niej komunikaty ---- np 'JK_Panel_Wolajacy = formularz_nadrzędny'
    ''' <summary>
    ''' While True, checkbox changes are not forwarded to the parent.
    ''' </summary>
    Public JK_Panel_Shown As Boolean = True
    Public JK_Panel_Button_Zwin_Rozwin_Visible As Boolean = True
    Public JK_Panel_CheckBox_Visible As Boolean = True

    Private Sub JK_Panel_Button_Zwin_Rozwin_Click(sender As Object, e As EventArgs) Handles JK_Panel_Button_Zwin_Rozwin.Click
        If JK_Panel_Button_Zwin_Rozwin.Tag = 1 Then
            JK_Panel_Button_Zwin_Rozwin.Tag = 0
            Me.Height = 20
            JK_Panel_CheckBox.Visible = False
            JK_Panel_Button_Zwin_Rozwin.Image = My.Resources.Rozwin_16x16
        Else
            JK_Panel_Button_Zwin_Rozwin.Tag = 1
            ' For example, with 2 buttons the minimum is 31+80=111, so a requested 100 gives 111
            ' and a requested 150 stays 150.
            If JK_Panel_Height < (31 + JK_Panel_Buttons_Count * 40) Then
                Me.Height = 31 + JK_Panel_Buttons_Count * 40
            Else
                Me.Height = JK_Panel_Height
            End If
            JK_Panel_CheckBox.Visible = True
            JK_Panel_Button_Zwin_Rozwin.Image = My.Resources.Zwin_16x16
        End If

        ' Repainting runs Paint, which ANDs the checkbox with JK_Panel_CheckBox_Visible, so a
        ' checkbox hidden by that flag stays hidden after expanding.
        Me.Refresh()
    End Sub

    Private Sub JK_Panel_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        JK_Panel_Label.Text = JK_Panel_Text
        JK_Panel_Button_Zwin_Rozwin.Visible = JK_Panel_Button_Zwin_Rozwin_Visible
        JK_Panel_CheckBox.Visible = JK_Panel_CheckBox_Visible And JK_Panel_Button_Zwin_Rozwin.Tag = 1

        If JK_Panel_Buttons_Count = 0 Then
            FlowLayoutPanel1.Visible = False
            ' With no buttons the grid spans the control minus 5 pixels; otherwise it stops at the
            ' button panel's left edge.
            DataGridView.Width = Me.Width - 5
        Else
            FlowLayoutPanel1.Visible = True
            DataGridView.Width = FlowLayoutPanel1.Left - DataGridView.Left
        End If

    End Sub

    Private Sub JK_Panel_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Reapplies the same height rule as the toggle, so a collapsed panel stays 20 high when
        ' shown again.
        If JK_Panel_Button_Zwin_Rozwin.Tag <> 1 Then
            Me.Height = 20
        ElseIf JK_Panel_Height < (31 + JK_Panel_Buttons_Count * 40) Then
            Me.Height = 31 + JK_Panel_Buttons_Count * 40
        Else
            Me.Height = JK_Panel_Height
        End If
        ' For example, with a count of 3 the children at indices 3 to 7 are hidden; a count of 8
        ' or more hides none.
        For i = JK_Panel_Buttons_Count To 7
            FlowLayoutPanel1.Controls(i).Visible = False
        Next
    End Sub

    Private Sub JK_Panel_CheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles JK_Panel_CheckBox.CheckedChanged
        If JK_Panel_Shown Then Exit Sub
        Try
            JK_Panel_Wolajacy.JK_Panel_CheckBox_CheckedChanged(sender, e)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' All eight buttons share this handler, so the parent must tell them apart by sender.
    ''' </summary>
    Private Sub JK_Panel_Button_Klik(sender As Object, e As EventArgs) Handles JK_Panel_Button1.Click, JK_Panel_Button2.Click, JK_Panel_Button3.Click, JK_Panel_Button4.Click, JK_Panel_Button5.Click, JK_Panel_Button6.Click, JK_Panel_Button7.Click, JK_Panel_Button8.Click
        Try
            JK_Panel_Wolajacy.JK_Panel_Button_Klik(sender, e)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clicks on the header row are skipped. A writable checkbox cell flips on any click in the
    ''' cell, not only on its box. The clicked column's header turns orange and all others go back
    ''' to LightSteelBlue.
    ''' </summary>
    Private Sub JK_Panel_DataGridView_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView.CellClick
        'Wstawianie True False Checkboxa
        If e.RowIndex > -1 Then

            'Checkbox ma być zmieniany zaraz z komórką?
            If e.ColumnIndex > -1 AndAlso (TypeOf DataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex) _
                Is DataGridViewCheckBoxCell And Not DataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly) Then
                ' Switch checkbox state
                DataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = _
                    Not DataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            End If

            'zmiana koloru nagłowka kolumny
            '-------------------------------
            For Each Col As DataGridViewColumn In DataGridView.Columns

                If Col.Index = e.ColumnIndex Then
                    Col.HeaderCell.Style.BackColor = Color.FromArgb(255, 192, 128)
                Else
                    Col.HeaderCell.Style.BackColor = Color.LightSteelBlue
                End If
                Col.HeaderCell.Style.ApplyStyle(Col.HeaderCell.Style)
            Next
            '-------------------------------

        End If
    End Sub

    Private Sub JK_Panel_DataGridView_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView.RowEnter
        Try
            JK_Panel_Wolajacy.JK_Panel_DataGridView_RowEnter(sender, e)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub JK_Panel_DataGridView_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView.SelectionChanged
        Try
            JK_Panel_Wolajacy.JK_Panel_DataGridView_SelectionChanged(sender, e)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub JK_Panel_DataGridView_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DataGridView.RowsAdded
        Try
            JK_Panel_Wolajacy.JK_Panel_DataGridView_RowsAdded(sender, e)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub JK_Panel_DataGridView_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView.DataError
        ' Stops the grid from rethrowing errors about cell values it cannot format or parse.
        e.ThrowException = False
    End Sub

    Private Sub JK_Panel_DataGridView_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView.CellContentClick

    End Sub
End Class
