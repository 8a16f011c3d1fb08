' Provides shared WinForms graphics helpers: hover colouring for buttons and similar controls,
' owner-drawn ComboBoxes that turn pink when their text matches no item, a lazily built ImageList,
' image compositing onto blank canvases, size-driven image shrinking, greyscale conversion and
' conversions between images, byte arrays, streams and icons. The hover handlers share the three
' background images declared at the top and decide what to restore by checking whether the current
' background is that exact enter image. The Dodaj routines walk a control tree recursively and
' attach handlers, and the Usun routines detach them. The ComboBox colouring reads its on/off
' setting once and keeps it in a module-level nullable flag.
Imports System.Drawing.Imaging
Imports FenmeRia.JK_Funkcje_Graficzne
Imports System.Drawing.Drawing2D
Imports System.IO


Public Module JK_Funkcje_Graficzne

    ''' <summary>
    ''' Shared backgrounds for the hover handlers. JK_MouseLeave compares a control's
    ''' BackgroundImage against KolorEnter by instance, so these fields must keep the same Image
    ''' objects while handlers are attached.
    ''' </summary>
    Public JK_Funkcje_Graficzne_KolorLeave As Image = My.Resources.Grad_niebieski_Jasny2
    Public JK_Funkcje_Graficzne_KolorEnter As Image = My.Resources.Pomaranczowy
    Public JK_Funkcje_Graficzne_KolorChecked As Image = My.Resources.Czerwony


    Private Declare Function memcpy Lib "msvcrt.dll" (dest As Byte, src As Byte, count As UInteger) As IntPtr
    ''' <summary>
    ''' Used by BitmapToIcon to free the native icon handle that Bitmap.GetHicon allocates.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Late-bound through Object, so it works for any sender that exposes BackgroundImage,
    ''' including ToolStripButton, which is not a Control.
    ''' </summary>
    Public Sub JK_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.BackgroundImage = JK_Funkcje_Graficzne_KolorEnter
    End Sub

    ''' <summary>
    ''' Restores the background per sender type. Labels are left alone. Panels, ToolStripButtons and
    ''' CheckBoxes are reset only if they still show the enter image, so a background set elsewhere
    ''' in the meantime survives the mouse leaving.
    ''' </summary>
    Public Sub JK_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is Button Then
            sender.BackgroundImage = JK_Funkcje_Graficzne_KolorLeave
        ElseIf TypeOf sender Is Panel Then
            ' Equals here matches only the same Image instance that JK_MouseEnter assigned.
            If Equals(sender.BackgroundImage, JK_Funkcje_Graficzne_KolorEnter) Then
                sender.BackgroundImage = JK_Funkcje_Graficzne_KolorLeave
            End If
        ElseIf TypeOf sender Is Label Then
            Exit Sub
        ElseIf TypeOf sender Is RadioButton Then
            ' A checked RadioButton keeps the Checked colour after the mouse leaves, so the
            ' selection stays visible.
            Dim rb As RadioButton = sender
            If rb.Checked Then
                sender.BackgroundImage = JK_Funkcje_Graficzne_KolorChecked
            Else
                sender.BackgroundImage = JK_Funkcje_Graficzne_KolorLeave
            End If
        ElseIf TypeOf sender Is ToolStripButton Then
            If Equals(sender.BackgroundImage, JK_Funkcje_Graficzne_KolorEnter) Then
                sender.BackgroundImage = JK_Funkcje_Graficzne_KolorLeave
            End If
        ElseIf TypeOf sender Is CheckBox Then
            ' A normal-looking CheckBox had no background before hover, so it goes back to
            ' Nothing. A button-style one returns to the leave image.
            If sender.Appearance = Appearance.Normal Then
                If Equals(sender.BackgroundImage, JK_Funkcje_Graficzne_KolorEnter) Then
                    sender.BackgroundImage = Nothing
                End If
            Else
                If Equals(sender.BackgroundImage, JK_Funkcje_Graficzne_KolorEnter) Then
                    sender.BackgroundImage = JK_Funkcje_Graficzne_KolorLeave
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' ToolStripButton is not a Control, so JK_Dodaj_Handler_MouseEnter_Leave cannot reach it
    ''' through Controls and it needs this separate entry point.
    ''' </summary>
    Public Sub JK_Dodaj_Handler_MouseEnter_Leave_ToolStripButton(_Control As ToolStripButton)
        AddHandler _Control.MouseEnter, AddressOf JK_MouseEnter
        AddHandler _Control.MouseLeave, AddressOf JK_MouseLeave
    End Sub


    ''' <summary>
    ''' Detaches exactly the delegates added by the method above. Removing a handler that was never
    ''' added is a no-op.
    ''' </summary>
    Public Sub JK_Usun_Handler_MouseEnter_Leave_ToolStripButton(_Control As ToolStripButton)
        RemoveHandler _Control.MouseEnter, AddressOf JK_MouseEnter
        RemoveHandler _Control.MouseLeave, AddressOf JK_MouseLeave
    End Sub

    ''' <summary>
    ''' Builds an Icon from a bitmap. The native handle from GetHicon is wrapped, cloned into an
    ''' independent Icon, and the handle is then destroyed so that no GDI handle is kept.
    ''' </summary>
    Public Function BitmapToIcon(img As Bitmap, makeTransparent As Boolean, colorToMakeTransparent As Color) As Icon
        ' MakeTransparent changes the caller's bitmap in place, not a copy.
        If makeTransparent Then img.MakeTransparent(colorToMakeTransparent)
        Dim hIcon As IntPtr = img.GetHicon()
        Dim ico As Icon = Icon.FromHandle(hIcon)
        ' The clone lets the returned Icon outlive both the disposed wrapper and the destroyed
        ' handle.
        Dim result As Icon = CType(ico.Clone(), Icon)
        ico.Dispose()
        Try
            ' On platforms without user32 the P/Invoke throws one of the caught exceptions, and
            ' the clone is still returned.
            DestroyIcon(hIcon)
        Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
            ' No user32 (Mono): its handle is not a Windows icon handle.
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Encodes the image in the Icon format. On any failure it calls oo() and returns Nothing, so
    ''' callers must handle a missing array.
    ''' </summary>
    Public Function JK_Image_To_Byte(_Image As Image) As Byte()

        Try
            Dim ms As New MemoryStream()

            _Image.Save(ms, Imaging.ImageFormat.Icon)
            JK_Image_To_Byte = ms.ToArray
        Catch ex As Exception
            oo()
            JK_Image_To_Byte = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Walks every descendant of _Control, but not _Control itself, and attaches the shared hover
    ''' handlers. Buttons and CheckBoxes are also switched to a flat style with a 1-pixel
    ''' (192,192,255) border. Labels get nothing.
    ''' </summary>
    Public Sub JK_Dodaj_Handler_MouseEnter_Leave(_Control As Control)

        For Each Control_i As Control In _Control.Controls


            If TypeOf Control_i Is Label Then

            ElseIf TypeOf Control_i Is JK_RB Then
                ' A JK_RB gets handlers unconditionally, unlike the RadioButton branch below,
                ' which requires Appearance.Button.
                Dim rb As JK_RB = Control_i
                AddHandler Control_i.MouseEnter, AddressOf JK_MouseEnter
                AddHandler Control_i.MouseLeave, AddressOf JK_MouseLeave
            ElseIf TypeOf Control_i Is RadioButton Then
                Dim rb As RadioButton = Control_i
                If rb.Appearance = Appearance.Button Then
                    AddHandler Control_i.MouseEnter, AddressOf JK_MouseEnter
                    AddHandler Control_i.MouseLeave, AddressOf JK_MouseLeave
                End If
            ElseIf TypeOf Control_i Is CheckBox Then
                Dim chb As CheckBox = Control_i
                ' The flat style is set before hover, so BackgroundImage changes show without the
                ' default 3D rendering.
                chb.FlatStyle = FlatStyle.Flat
                chb.FlatAppearance.BorderColor = Color.FromArgb(192, 192, 255)
                chb.FlatAppearance.BorderSize = 1
                AddHandler Control_i.MouseEnter, AddressOf JK_MouseEnter
                AddHandler Control_i.MouseLeave, AddressOf JK_MouseLeave
            ElseIf TypeOf Control_i Is Button Then
                Dim btn As Button = Control_i
                btn.FlatStyle = FlatStyle.Flat
                btn.FlatAppearance.BorderColor = Color.FromArgb(192, 192, 255)
                btn.FlatAppearance.BorderSize = 1
                AddHandler Control_i.MouseEnter, AddressOf JK_MouseEnter
                AddHandler Control_i.MouseLeave, AddressOf JK_MouseLeave
            End If

            ' Recursion is what reaches controls nested inside panels, group boxes and similar
            ' containers.
            If Control_i.Controls.Count > 0 Then
                JK_Dodaj_Handler_MouseEnter_Leave(Control_i)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Detaches the hover handlers from this one control only, with no recursion into children.
    ''' Only Buttons and button-style RadioButtons are handled. Labels and other types are ignored.
    ''' </summary>
    Public Sub JK_Usun_Handler_MouseEnter_Leave(_Control As Control)
        If TypeOf _Control Is Button Or TypeOf _Control Is RadioButton Or TypeOf _Control Is Label Then
            If TypeOf _Control Is Label Then
                Exit Sub
            ElseIf TypeOf _Control Is RadioButton Then
                Dim rb As RadioButton = _Control
                If rb.Appearance = Appearance.Button Then
                    RemoveHandler _Control.MouseEnter, AddressOf JK_MouseEnter
                    RemoveHandler _Control.MouseLeave, AddressOf JK_MouseLeave
                End If
            Else
                RemoveHandler _Control.MouseEnter, AddressOf JK_MouseEnter
                RemoveHandler _Control.MouseLeave, AddressOf JK_MouseLeave
            End If
        End If
    End Sub

#Region "OWNER DRAW"

    ''' <summary>
    ''' Three states: Nothing means the setting has not been read yet, and True disables ComboBox
    ''' colouring for the rest of the process.
    ''' </summary>
    Private Wylacz_AutoCompleteMode_Kolorowanie_ComboBox As Boolean? = Nothing

    ''' <summary>
    ''' Makes ComboBoxes owner-drawn and, when they use AutoCompleteMode, attaches the pink/white
    ''' match-colouring handlers. It covers _Control itself, its direct children, and through
    ''' recursion every nested ComboBox.
    ''' </summary>
    Public Sub JK_Dodaj_Handler_Kolorowanie_ComboBox(ByRef _Control As Control)
        ' The setting is read only on the first call. Its trimmed, upper-cased value must equal
        ' "TAK" to disable the feature. The default passed is "Nie", which gives False.
        If IsNothing(Wylacz_AutoCompleteMode_Kolorowanie_ComboBox) Then
            Wylacz_AutoCompleteMode_Kolorowanie_ComboBox = (Rejestr_Odczytaj_DopiszJezeliNieMa("Wyłącz AutoCompleteMode oraz Kolorowanie ComboBox", "Nie").ToString.Trim.ToUpper = "TAK")
        End If

        ' Once the flag is True, no ComboBox in the tree gets owner draw or colouring.
        If Wylacz_AutoCompleteMode_Kolorowanie_ComboBox Then
            Exit Sub
        End If


        ' This branch handles the case where the control passed in is itself a ComboBox rather
        ' than a container.
        If TypeOf _Control Is ComboBox Then
            Dim cb As ComboBox = _Control

            cb.FlatStyle = FlatStyle.Flat
            cb.DrawMode = DrawMode.OwnerDrawFixed
            AddHandler cb.DrawItem, AddressOf JK_ComboBox_DrawItem
            ' The match-colouring handlers are attached only to ComboBoxes with autocomplete.
            ' Others get owner drawing alone.
            If cb.AutoCompleteMode <> AutoCompleteMode.None Then

                AddHandler cb.SelectedIndexChanged, AddressOf JK_ComboBox_SelectedIndexChanged
                AddHandler cb.TextChanged, AddressOf JK_ComboBox_TextChanged
                AddHandler cb.TextUpdate, AddressOf JK_ComboBox_TextUpdate
                AddHandler cb.LostFocus, AddressOf JK_ComboBox_LostFocus
            End If

        End If

        ' The direct-children loop repeats the ComboBox setup above. The recursive call then
        ' treats each container child as a new root.
        For Each Control_i As Control In _Control.Controls
            If TypeOf Control_i Is ComboBox Then

                Dim cb As ComboBox = Control_i
                cb.FlatStyle = FlatStyle.Flat
                cb.DrawMode = DrawMode.OwnerDrawFixed
                AddHandler cb.DrawItem, AddressOf JK_ComboBox_DrawItem
                If cb.AutoCompleteMode <> AutoCompleteMode.None Then

                    AddHandler cb.SelectedIndexChanged, AddressOf JK_ComboBox_SelectedIndexChanged
                    AddHandler cb.TextChanged, AddressOf JK_ComboBox_TextChanged
                    AddHandler cb.TextUpdate, AddressOf JK_ComboBox_TextUpdate
                    AddHandler cb.LostFocus, AddressOf JK_ComboBox_LostFocus
                End If


            End If

            ' The recursive call passes a child, and that child is also checked as a root ComboBox
            ' there.
            If Control_i.Controls.Count > 0 Then
                JK_Dodaj_Handler_Kolorowanie_ComboBox(Control_i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Colours only bound ComboBoxes, meaning those with a non-empty DisplayMember. No
    ''' SelectedValue gives pink, and a selection gives white. Unbound ComboBoxes keep their colour.
    ''' </summary>
    Private Sub JK_ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not IsNothing(sender.DisplayMember) Then
            If sender.DisplayMember.ToString.Trim <> "" Then
                ' SelectedValue is Nothing when no item is selected or when the selected item
                ' lacks a ValueMember value.
                If IsNothing(sender.SelectedValue) Then
                    sender.BackColor = Color.LightPink
                    Exit Sub
                Else
                    sender.BackColor = Color.White
                    Exit Sub
                End If
            Else

            End If
        Else

        End If

    End Sub

    ''' <summary>
    ''' Starts pink and turns white on the first item whose display text equals the typed text,
    ''' ignoring case. Example: typing "abc" matches a row whose DisplayMember column holds "ABC".
    ''' Items other than DataRowView or JK_ComboBox_Item_From_Array_Class never match.
    ''' </summary>
    Private Sub JK_ComboBox_TextChanged(sender As Object, e As EventArgs)
        If Not IsNothing(sender.DisplayMember) Then
            If sender.DisplayMember.ToString.Trim <> "" Then
                ' Pink is set first, so an empty Items list or no match leaves the box pink.
                sender.BackColor = Color.LightPink
                If Not IsNothing(sender.Items) Then
                    If sender.Items.Count > 0 Then
                        For Each k In sender.Items
                            If TypeOf k Is DataRowView Then
                                Dim row As DataRowView = k
                                ' For DataRowView items the DisplayMember names a column of the
                                ' row. Its ToString is compared after upper-casing both sides.
                                If row.Item(sender.DisplayMember).ToString.ToUpper = sender.Text.ToUpper Then
                                    sender.BackColor = Color.White
                                    Exit For
                                End If
                            ElseIf TypeOf k Is JK_ComboBox_Item_From_Array_Class Then
                                Dim Element As JK_ComboBox_Item_From_Array_Class = k
                                ' For array items the Description field is compared instead of the
                                ' DisplayMember.
                                If Element.Description.ToUpper = sender.Text.ToUpper Then
                                    sender.BackColor = Color.White
                                    Exit For
                                End If
                            End If

                        Next
                    End If

                End If

            Else

            End If
        Else

        End If

    End Sub

    ''' <summary>
    ''' Repeats the TextChanged check on TextUpdate, which fires on user typing before the text is
    ''' committed.
    ''' </summary>
    Private Sub JK_ComboBox_TextUpdate(sender As Object, e As EventArgs)
        If Not IsNothing(sender.DisplayMember) Then
            If sender.DisplayMember.ToString.Trim <> "" Then
                sender.BackColor = Color.LightPink
                If Not IsNothing(sender.Items) Then
                    If sender.Items.Count > 0 Then
                        For Each k In sender.Items
                            If TypeOf k Is DataRowView Then
                                Dim row As DataRowView = k
                                If row.Item(sender.DisplayMember).ToString.ToUpper = sender.Text.ToUpper Then
                                    sender.BackColor = Color.White
                                    Exit For
                                End If
                            ElseIf TypeOf k Is JK_ComboBox_Item_From_Array_Class Then
                                Dim Element As JK_ComboBox_Item_From_Array_Class = k
                                If Element.Description.ToUpper = sender.Text.ToUpper Then
                                    sender.BackColor = Color.White
                                    Exit For
                                End If
                            End If

                        Next
                    End If

                End If

            Else

            End If
        Else

        End If


    End Sub

    ''' <summary>
    ''' Repeats the same match check when focus leaves, so the final colour reflects the text left
    ''' in the box.
    ''' </summary>
    Private Sub JK_ComboBox_LostFocus(sender As Object, e As EventArgs)
        If Not IsNothing(sender.DisplayMember) Then
            If sender.DisplayMember.ToString.Trim <> "" Then
                sender.BackColor = Color.LightPink
                If Not IsNothing(sender.Items) Then
                    If sender.Items.Count > 0 Then
                        For Each k In sender.Items
                            If TypeOf k Is DataRowView Then
                                Dim row As DataRowView = k
                                If row.Item(sender.DisplayMember).ToString.ToUpper = sender.Text.ToUpper Then
                                    sender.BackColor = Color.White
                                    Exit For
                                End If
                            ElseIf TypeOf k Is JK_ComboBox_Item_From_Array_Class Then
                                Dim Element As JK_ComboBox_Item_From_Array_Class = k
                                If Element.Description.ToUpper = sender.Text.ToUpper Then
                                    sender.BackColor = Color.White
                                    Exit For
                                End If
                            End If

                        Next
                    End If

                End If

            Else

            End If
        Else

        End If


    End Sub

    ''' <summary>
    ''' Owner-draw handler for DrawMode.OwnerDrawFixed. It paints the background by state, then
    ''' draws the item text. A ";" in the text splits it into two columns.
    ''' </summary>
    Private Sub JK_ComboBox_DrawItem(sender As ComboBox, e As DrawItemEventArgs)


        ' DrawItem can fire with Index -1, for example for an empty edit area, and Items(-1) would
        ' throw.
        If e.Index < 0 Then Exit Sub 'can happen with the current implementation.
        Dim rect As RectangleF = e.Bounds
        Dim t As String
        ' The background depends on state: disabled gives grey, selected in the open list gives
        ' green, selected in the closed box gets a dotted frame, and anything else is white.
        If Not sender.Enabled Then
            e.Graphics.FillRectangle(Brushes.LightGray, rect)
        ElseIf (e.State And DrawItemState.Selected And CInt(sender.DroppedDown)) <> 0 Then
            e.Graphics.FillRectangle(Brushes.LightGreen, rect)
        ElseIf (e.State And DrawItemState.Selected And CInt(Not sender.DroppedDown)) <> 0 Then
            Using pen1 As New Pen(Color.Black, 1.0F)
            pen1.DashStyle = Drawing2D.DashStyle.Dot
            e.Graphics.DrawRectangle(pen1, New Rectangle(CInt(rect.X), CInt(rect.Y), CInt(rect.Width - 1), CInt(rect.Height - 1)))
            End Using

        Else
            e.Graphics.FillRectangle(Brushes.White, rect)
        End If

        t = ""
        ' With a DataTable source the text is read from the DisplayMember column of the bound row.
        ' Otherwise GetItemText applies the normal formatting.
        If TypeOf (sender.DataSource) Is DataTable Then
            Dim row As DataRowView = CType(sender.Items(e.Index), DataRowView)
            t = row.Item(sender.DisplayMember).ToString
        Else
            t = sender.GetItemText((sender.Items(e.Index)))
        End If


        Dim b As Brush = Brushes.Black
        ' Example: "ABC;Firma" draws "ABC" at the left and "Firma" further right. Text without ";"
        ' draws as a single column.
        Dim tt() = t.Split(";")

        e.Graphics.DrawString(tt(0), sender.Font, b, rect.X, rect.Y)
        If tt.Length > 1 Then
            ' The second column starts 10 pixels plus the shared acronym width from the left edge,
            ' so rows line up as columns.
            e.Graphics.DrawString(tt(1), sender.Font, b, rect.X + 10 + JK_Wielofirmowosc_Module.Control_ComboBox_Bazy_Wielofirmowosc_Akronim_Width, rect.Y)
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Returns True only when both images are non-null, have equal dimensions and have identical
    ''' pixel colours at every position. It stops at the first difference.
    ''' </summary>
    Public Function Porownaj_Image(Image1 As Image, Image2 As Image) As Boolean

        ' Or evaluates both sides, which is harmless here because IsNothing has no side effects.
        If IsNothing(Image1) Or IsNothing(Image2) Then
            Return False
        End If

        Dim bmpA As Bitmap = Image1
        Dim bmpB As Bitmap = Image2

        If bmpA.Width <> bmpB.Width OrElse bmpA.Height <> bmpB.Height Then
            Return False
        End If

        For x As Integer = 0 To bmpA.Width - 1
            For y As Integer = 0 To bmpB.Height - 1
                ' GetPixel compares full ARGB, so images that differ only in alpha count as
                ' different.
                If Not bmpA.GetPixel(x, y) = bmpB.GetPixel(x, y) Then
                    Return False
                End If
            Next
        Next

        Porownaj_Image = True

    End Function

    ''' <summary>
    ''' Backing field for JK_ImageList. It is built on first access and then reused.
    ''' </summary>
    Private _JK_ImageList As ImageList

    ''' <summary>
    ''' Builds the ImageList once, adding one resource per _TN_Image value, keyed by the enum name.
    ''' Callers can then select images by key, for example ImageKey = _TN_Image.OK.ToString.
    ''' </summary>
    Public ReadOnly Property JK_ImageList As ImageList
        Get
            If IsNothing(_JK_ImageList) Then
                _JK_ImageList = New ImageList()
                ' The loop follows the enum's declaration order, so image indexes follow that
                ' order minus any value that is skipped.
                Dim Lista As List(Of _TN_Image) = [Enum].GetValues(GetType(_TN_Image)).Cast(Of _TN_Image)().ToList()
                For Each Element As _TN_Image In Lista
                    Select Case Element.ToString.ToUpper
                        Case "Drukowanie".ToUpper
                            _JK_ImageList.Images.Add("Drukowanie", My.Resources.DRUKUJ_16x16)
                        Case "Dzwonek".ToUpper
                            _JK_ImageList.Images.Add("Dzwonek", My.Resources.DZWONEK_32x32)
                        Case "Klodka".ToUpper
                            _JK_ImageList.Images.Add("Klodka", My.Resources.KLODKA_32X32)
                        Case "Klucze".ToUpper
                            _JK_ImageList.Images.Add("Klucze", My.Resources.KLUCZE_win_16X16)
                        Case "Koperta".ToUpper
                            _JK_ImageList.Images.Add("Koperta", My.Resources.koperta_zamknieta_16x16x32bit)
                        Case "Kosz".ToUpper
                            _JK_ImageList.Images.Add("Kosz", My.Resources.KOSZ16x16)
                        Case "Lupa".ToUpper
                            _JK_ImageList.Images.Add("Lupa", My.Resources.LUPA_16x16)
                        Case "OK".ToUpper
                            _JK_ImageList.Images.Add("OK", My.Resources.OK_16x16)
                        Case "Piorun".ToUpper
                            _JK_ImageList.Images.Add("Piorun", My.Resources.Piorun_16x16)
                        Case "Pytanie".ToUpper
                            _JK_ImageList.Images.Add("Pytanie", My.Resources.Pytanie)
                        Case "Plus".ToUpper
                            _JK_ImageList.Images.Add("Plus", My.Resources.PLUS_16x16)
                        Case "Zapisz".ToUpper
                            _JK_ImageList.Images.Add("Zapisz", My.Resources.ZAPISZ_OK_16x16)
                        Case "Uwaga".ToUpper
                            _JK_ImageList.Images.Add("Uwaga", My.Resources.Uwaga)
                        Case "Meta_Czerwona".ToUpper
                            _JK_ImageList.Images.Add("Meta_Czerwona", My.Resources.META_CZERWONA_16x16)
                        Case "Meta_Zielona".ToUpper
                            _JK_ImageList.Images.Add("Meta_Zielona", My.Resources.META_ZIELONA_16x16)
                        Case "Flaga_Zielona".ToUpper
                            _JK_ImageList.Images.Add("Flaga_Zielona", My.Resources.FLAGA_ZIELONA_16x16)
                        Case "Flaga_Czerwona".ToUpper
                            _JK_ImageList.Images.Add("Flaga_Czerwona", My.Resources.FLAGA_CZERWONA_16x16)
                        Case "Stopy1".ToUpper
                            _JK_ImageList.Images.Add("Stopy1", My.Resources.STOPY_16x16)
                        Case "Stopy2".ToUpper
                            _JK_ImageList.Images.Add("Stopy2", My.Resources.STOPY2_16x16)
                        Case "Informacja".ToUpper
                            _JK_ImageList.Images.Add("Informacja", My.Resources.Informacja)
                        Case "Puste".ToUpper
                            _JK_ImageList.Images.Add("Puste", My.Resources.Puste_16x16)
                        ' An enum value with no matching Case reaches here, calls oo() and adds no
                        ' image.
                        Case Else
                            oo()
                    End Select
                Next
            End If
            Return _JK_ImageList
        End Get
    End Property

    ''' <summary>
    ''' Names of the images in JK_ImageList. Each name is used as its key.
    ''' </summary>
    Public Enum _TN_Image
        Puste
        OK
        Drukowanie
        Dzwonek
        Klodka
        Klucze
        Koperta
        Kosz
        Lupa
        Piorun
        Plus
        Zapisz
        Flaga_Zielona
        Flaga_Czerwona
        Stopy1
        Stopy2
        Pytanie
        Informacja
        Meta_Zielona
        Meta_Czerwona
        Uwaga
        Pieniadze
    End Enum

    Public Enum _Tlo
        Bialy
        Czerwony
        Pomaranczowy
        Zielony
        Niebieski
        Rozowy
        Szary
    End Enum


    Public Enum _Button_Ikona
        ICO_OK = 1
        ICO_Zamknij = 21
        ICO_Zapisz = 11
        ICO_Cofnij = 22
        ICO_Dodaj = 10
        ICO_Brak = 0
    End Enum

    Public Enum _Ikona
        ICO_Informacja = 17
        ICO_Uwaga = 20
        ICO_Pytanie = 16
        ICO_Brak = 0
    End Enum

    ''' <summary>
    ''' Draws each entry of _Tab_IMG.TabOfIMG, in array order, at its own position and size onto a
    ''' blank canvas chosen by _Wielkosc. Later entries paint over earlier ones.
    ''' </summary>
    Public Function JK_Polacz_Wiele_Image(_Tab_IMG As JK_Img_Struc, _Wielkosc As JK_Img_Struc.Size) As Image

        ' Every branch of the Select below replaces this bitmap, so the final canvas size comes
        ' from the chosen Puste resource. For example, Wielkosc_Image_32x64 selects Puste_32x64.
        Dim Foto As Image = New Bitmap(_Wielkosc, _Wielkosc)

        Select Case _Wielkosc
            Case JK_Img_Struc.Size.Wielkosc_Image_32x32
                Foto = My.Resources.Puste_32x32
            Case JK_Img_Struc.Size.Wielkosc_Image_16x16
                Foto = My.Resources.Puste_16x16
            Case JK_Img_Struc.Size.Wielkosc_Image_32x64
                Foto = My.Resources.Puste_32x64
            Case JK_Img_Struc.Size.Wielkosc_Image_16x32
                Foto = My.Resources.Puste_16x32
            Case Else
                Foto = My.Resources.Puste_16x16
        End Select

        Dim G As Graphics = Graphics.FromImage(Foto)

        ' TabOfIMG is Nothing if Dodaj_IMG was never called, and For Each over Nothing throws.
        For Each IMG As JK_Img_Struc.Img In _Tab_IMG.TabOfIMG
            G.DrawImage(IMG.zb, IMG.X, IMG.Y, IMG.Width, IMG.Height)
        Next
        G.Dispose()

        Return Foto

    End Function

    ''' <summary>
    ''' Same compositing as the overload above, but it takes the Img array directly.
    ''' </summary>
    Public Function JK_Polacz_Wiele_Image(TabOfIMG As JK_Img_Struc.Img(), _Wielkosc As JK_Img_Struc.Size) As Image

        Dim Foto As Image = New Bitmap(_Wielkosc, _Wielkosc)

        Select Case _Wielkosc
            Case JK_Img_Struc.Size.Wielkosc_Image_32x32
                Foto = My.Resources.Puste_32x32
            Case JK_Img_Struc.Size.Wielkosc_Image_16x16
                Foto = My.Resources.Puste_16x16
            Case JK_Img_Struc.Size.Wielkosc_Image_32x64
                Foto = My.Resources.Puste_32x64
            Case JK_Img_Struc.Size.Wielkosc_Image_16x32
                Foto = My.Resources.Puste_16x32
            Case Else
                Foto = My.Resources.Puste_16x16
        End Select

        Dim G As Graphics = Graphics.FromImage(Foto)

        For Each IMG As JK_Img_Struc.Img In TabOfIMG
            G.DrawImage(IMG.zb, IMG.X, IMG.Y, IMG.Width, IMG.Height)
        Next
        G.Dispose()

        Return Foto

    End Function

    ''' <summary>
    ''' Two-image version of the compositing above: the first image is drawn, then the second on top
    ''' of it.
    ''' </summary>
    Public Function JK_Polacz_Image(_1_img As Image, _1_x As Integer, _1_y As Integer, _1_width As Integer, _1_height As Integer,
                                    _2_img As Image, _2_x As Integer, _2_y As Integer, _2_width As Integer, _2_height As Integer,
                                    _Wielkosc As JK_Img_Struc.Size) As Image

        Dim Foto As Image = New Bitmap(_Wielkosc, _Wielkosc)

        Select Case _Wielkosc
            Case JK_Img_Struc.Size.Wielkosc_Image_32x32
                Foto = My.Resources.Puste_32x32
            Case JK_Img_Struc.Size.Wielkosc_Image_16x16
                Foto = My.Resources.Puste_16x16
            Case JK_Img_Struc.Size.Wielkosc_Image_32x64
                Foto = My.Resources.Puste_32x64
            Case JK_Img_Struc.Size.Wielkosc_Image_16x32
                Foto = My.Resources.Puste_16x32
            Case Else
                Foto = My.Resources.Puste_16x16
        End Select


        Dim G As Graphics = Graphics.FromImage(Foto)

        ' Each image is stretched to the given width and height, not clipped.
        G.DrawImage(_1_img, _1_x, _1_y, _1_width, _1_height)
        G.DrawImage(_2_img, _2_x, _2_y, _2_width, _2_height)
        G.Dispose()

        Return Foto

    End Function
    Public Enum JK_Image_Resize_Typ_Pliku_Enum
        PNG = 1
        JPG = 2
    End Enum

    ''' <summary>
    ''' Repeatedly shrinks the photo file and re-encodes it as PNG or JPEG until the encoded size is
    ''' at most Rozmiar_Docelowy_Bytes, then returns an image decoded from that last encoding. Any
    ''' exception gives Nothing.
    ''' </summary>
    Public Function JK_Image_Resize(Rozmiar_Docelowy_Bytes As Integer, Pomniejszaj_o_procent As Double, Plik_Zdjecia As String, Rozmiar_Poczatowy_Bytes As Integer, _typ As JK_Image_Resize_Typ_Pliku_Enum) As Image
        Try

            JK_Redukuj_Pamiec()

            ' ImageTemp is the current working size. It starts as a full copy of the file and is
            ' replaced on every pass.
            Dim ImageTemp As Image = Image.FromFile(Plik_Zdjecia)
            JK_Redukuj_Pamiec()

            ' ImageSRC stays at full size, so each pass resamples from the original instead of
            ' from a previous reduction.
            Dim ImageSRC As Image = Image.FromFile(Plik_Zdjecia)
            JK_Redukuj_Pamiec()

            Form_Status_Dodaj_Opis("Przetwarzam plik " & Plik_Zdjecia & " ...", False, "", False, False)

            Dim _oldlength As Integer = 0

            Dim MStream As New MemoryStream
            Try
                Dim Petla_i As Integer = 0

                ' Each pass picks a scale factor from how far the last encoded size is from the
                ' target, resizes, encodes into a fresh stream, and stops once the size fits.
                Do
                    Petla_i += 1
                    ' Petla_i reaches 6 on every sixth pass, then DoEvents runs and the counter
                    ' resets, which keeps the UI responsive during long loops.
                    If Petla_i > 5 Then
                        Application.DoEvents()
                        Petla_i = 0
                    End If


                    MStream = New MemoryStream

                    ' Target as a percentage of the last size, using the starting size on the
                    ' first pass. Example: target 50000 and start 2000000 give 2.5, so the 15%
                    ' branch applies. Start 400000 gives 12.5, so the 30% branch applies.
                    Dim Mniej_niz_X_procy = Rozmiar_Docelowy_Bytes * 100 / IIf(_oldlength = 0, Rozmiar_Poczatowy_Bytes, _oldlength)

                    Dim ImagePrev As Image = ImageTemp
                    ' Dimensions scale from ImageTemp's current size, so reductions compound. A
                    ' 4000-pixel width goes to 600 at 15%, and the next pass at 30% gives 180.
                    If Mniej_niz_X_procy < 5 Then
                        ImageTemp = JK_Image_Resize(ImageSRC, ImageTemp.Width * 0.15, ImageTemp.Height * 0.15)
                    ElseIf Mniej_niz_X_procy >= 5 AndAlso Mniej_niz_X_procy < 25 Then
                        ImageTemp = JK_Image_Resize(ImageSRC, ImageTemp.Width * 0.3, ImageTemp.Height * 0.3)
                    Else
                        ' For sizes already near the target, the caller's factor is used. For
                        ' example, 0.9 trims 10% per pass.
                        ImageTemp = JK_Image_Resize(ImageSRC, ImageTemp.Width * Pomniejszaj_o_procent, ImageTemp.Height * Pomniejszaj_o_procent)
                    End If
                    ' The previous working image is disposed only after the new one has been made
                    ' from ImageSRC.
                    ImagePrev.Dispose()

                    If _typ = JK_Image_Resize_Typ_Pliku_Enum.PNG Then
                        ImageTemp.Save(MStream, ImageFormat.Png)
                    Else
                        ImageTemp.Save(MStream, ImageFormat.Jpeg)
                        _typ = JK_Image_Resize_Typ_Pliku_Enum.JPG
                    End If

                    ' The encoded length drives the percentage on the next pass.
                    _oldlength = MStream.Length

                    ' The loop can end only here.
                    If MStream.Length <= Rozmiar_Docelowy_Bytes Then
                        Exit Do
                    End If

                Loop While (True = True)


                ' Decodes from the stream that was just written, so the result does not depend on
                ' ImageTemp, which the Finally disposes.
                Return Image.FromStream(MStream)

            Catch ex As Exception
                Return Nothing
            Finally
                ' The Finally runs on both return paths and releases both file-based images.
                If ImageTemp IsNot Nothing Then ImageTemp.Dispose()
                ImageSRC.Dispose()
            End Try

        Catch ex As Exception
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Scales the image to fit within new_size_x by new_size_y while keeping its aspect ratio,
    ''' using bicubic interpolation. On error it reports a status message and returns Nothing.
    ''' </summary>
    Private Function JK_Image_Resize(ByVal imgToResize As Image, ByVal new_size_x As Integer, ByVal new_size_y As Integer) As Bitmap

        Try

            Dim sourceWidth As Integer = imgToResize.Width
            Dim sourceHeight As Integer = imgToResize.Height

            Dim V As Integer = imgToResize.VerticalResolution
            Dim H As Integer = imgToResize.HorizontalResolution

            Dim nPercentW As Single = 0F
            Dim nPercentH As Single = 0.0F
            Dim nPercent As Single = 0.0F

            ' Integer / gives a floating result here, so the ratios are fractions.
            nPercentW = new_size_x / sourceWidth
            nPercentH = new_size_y / sourceHeight

            ' The smaller ratio wins, so both dimensions fit. Example: 4000x3000 into 600x600
            ' gives ratios 0.15 and 0.2, so 0.15 is used and the result is 600x450.
            If nPercentH < nPercentW Then
                nPercent = nPercentH
            Else
                nPercent = nPercentW
            End If

            ' Fix truncates, so 4000 * 0.15 gives exactly 600, and a fractional result loses its
            ' remainder.
            Dim destWidth As Integer = CInt(Fix(sourceWidth * nPercent))
            Dim destHeight As Integer = CInt(Fix(sourceHeight * nPercent))

            Dim b As New Bitmap(destWidth, destHeight)

            JK_Redukuj_Pamiec()

            Dim g As Graphics = Graphics.FromImage(b)

            JK_Redukuj_Pamiec()

            g.InterpolationMode = InterpolationMode.HighQualityBicubic

            JK_Redukuj_Pamiec()

            ' Drawing 4 pixels wider and taller than the bitmap pushes the lightened edge of the
            ' bicubic filter past the borders.
            g.DrawImage(imgToResize, 0, 0, destWidth + 4, destHeight + 4)
            g.Dispose()

            JK_Redukuj_Pamiec()

            JK_Image_Resize = b

        Catch ex As Exception

            ' The "#C" prefix is part of the text passed to Form_Status_Dodaj_Opis.
            Form_Status_Dodaj_Opis("#CBłąd zmiany wielkości obrazu (funkcja Resize)." & vbNewLine & vbNewLine & ex.Message, False, "", False, False)
            JK_Image_Resize = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns a new bitmap in which each pixel is the integer mean of R, G and B. Example:
    ''' (200,100,30) becomes 110 on all three channels. Output pixels are opaque, so source alpha is
    ''' discarded.
    ''' </summary>
    Public Function JK_Image_Color_2_Grey(_Image As Image) As Image


        Dim Image1_Grey As New Bitmap(_Image)
        For ix As Integer = 0 To _Image.Width - 1
            For iy As Integer = 0 To _Image.Height - 1
                ' CInt before adding avoids Byte overflow, since three channels can sum up to 765.
                Dim gray As Integer = (CInt(Image1_Grey.GetPixel(ix, iy).R) + CInt(Image1_Grey.GetPixel(ix, iy).G) + CInt(Image1_Grey.GetPixel(ix, iy).B)) \ 3
                Image1_Grey.SetPixel(ix, iy, Color.FromArgb(gray, gray, gray))
            Next
        Next

        Return Image1_Grey


    End Function

    ''' <summary>
    ''' Compares two images by their PNG encodings, byte for byte, after calling JK_Stop.
    ''' </summary>
    Public Function JK_Image_Compare(_Image1 As Image, _Image2 As Image) As Boolean
        JK_Stop("JK_Image_Compare")
        ' SequenceEqual also returns False when the encodings differ in length.
        Return JK_Image_To_Byte_Array(_Image1).SequenceEqual(JK_Image_To_Byte_Array(_Image2))
    End Function


    ''' <summary>
    ''' PNG keeps pixels lossless, so equal arrays mean equal encoded content.
    ''' </summary>
    Public Function JK_Image_To_Byte_Array(_Image As Image) As Byte()
        Dim aMemStream As New IO.MemoryStream()

        _Image.Save(aMemStream, Imaging.ImageFormat.Png)

        Return aMemStream.ToArray()
    End Function


    ''' <summary>
    ''' The MemoryStream is not disposed because an image created from a stream reads from that
    ''' stream during its lifetime.
    ''' </summary>
    Public Function JK_Byte_Array_To_Image(_Image_Byte_Array As Byte()) As Image
        Dim aMemStream As New IO.MemoryStream(_Image_Byte_Array)

        Return Image.FromStream(aMemStream)
    End Function

    ''' <summary>
    ''' Encodes as JPEG and returns the stream rewound to position 0, so the caller can read or
    ''' upload it from the start. The caller owns and must dispose it.
    ''' </summary>
    Public Function JK_ImageToStream(ByVal _image As Image) As Stream
        Dim ms As New MemoryStream
        _image.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
        ms.Seek(0, SeekOrigin.Begin)
        Return ms
    End Function
    ''' <summary>
    ''' A list of images with positions, built with Dodaj_IMG and consumed by JK_Polacz_Wiele_Image.
    ''' Since this is a Structure, Dodaj_IMG changes the instance it is called on, so call it on a
    ''' variable rather than a copy.
    ''' </summary>
    Public Structure JK_Img_Struc

        Public TabOfIMG As Img()

        ''' <summary>
        ''' Grows TabOfIMG by one element and stores Img at the end. The first call creates a
        ''' one-element array.
        ''' </summary>
        Public Sub Dodaj_IMG(Img As Img)
            Try
                If IsNothing(TabOfIMG) Then
                    ReDim Preserve TabOfIMG(0)
                Else
                    ' ReDim takes an upper bound, so passing the current Length adds exactly one
                    ' slot. A length of 3 becomes 4, and the new element is at index 3.
                    ReDim Preserve TabOfIMG(TabOfIMG.Length)
                End If

                TabOfIMG(TabOfIMG.Length - 1) = Img


            Catch ex As Exception
                oo()
            End Try

        End Sub

        ''' <summary>
        ''' One layer to draw: the image, where to place it, and the size to stretch it to on the
        ''' canvas.
        ''' </summary>
        Public Structure Img
            Public zb As Image
            Public X As Integer
            Public Y As Integer
            Public Width As Integer
            Public Height As Integer
        End Structure

        ''' <summary>
        ''' Canvas choices for the compositing functions. Each value selects the Puste resource of
        ''' the matching size.
        ''' </summary>
        Public Enum Size
            Wielkosc_Image_32x32 = 32
            Wielkosc_Image_16x16 = 16
            Wielkosc_Image_32x64 = 3264
            Wielkosc_Image_16x32 = 1632
        End Enum

    End Structure

    ''' <summary>
    ''' Turns on double buffering for any control, first by a late-bound public set and then through
    ''' reflection on the protected DoubleBuffered property. Failures at either step call oo()
    ''' instead of throwing.
    ''' </summary>
    Public Sub JK_DoubleBuffered(_Formant As Object)
        Try

            Try
                ' This fails for controls whose DoubleBuffered is not public, which is most of
                ' them. The reflection path below covers those.
                _Formant.DoubleBuffered = True
            Catch ex As Exception
                oo()
            End Try

            Dim formantType As Type = _Formant.[GetType]()
            ' If no such property is found, pi is Nothing, SetValue throws, and the outer Catch
            ' handles it.
            Dim pi As Reflection.PropertyInfo = formantType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            pi.SetValue(_Formant, True, Nothing)
        Catch ex As Exception
            oo()
        End Try

    End Sub

End Module
