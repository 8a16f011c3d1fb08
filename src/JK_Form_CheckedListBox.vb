' Shows a dialog with a CheckedListBox whose checked entries are stored as one "~"-joined value in
' a CFG parameter. Item_Read_From_CFG records the database acronym and parameter name, reads the
' stored value and checks each name in the list. zapisz writes the currently checked items back
' under that same parameter. _Byly_Zmiany records edits made after Load; closing the form asks
' whether to save them, while the OK button saves directly. Item_Read_From_CFG must run before any
' save so that the parameter name is set.
Imports FenmeRia.JK_CFG
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.JK_Struktury.MyApp_CFG_Parametry_Class
Imports FenmeRia.Module_Komunikat


Public Class JK_Form_CheckedListBox
    ''' <summary>
    ''' When True, zapisz returns at once and the caller stores the checked items itself;
    ''' DialogResult is still set to OK.
    ''' </summary>
    Public WlasneZapisywanieDanych As Boolean = False

    ''' <summary>
    ''' Read in Load; in the constructor the status label is created while this is still "", so the
    ''' text must be set before the form loads.
    ''' </summary>
    Public Form_Text As String = ""
    Public Pokaz_Przycisk_OK As Boolean = False
    Private _Byly_Zmiany As Boolean = False
    ''' <summary>
    ''' True until Load finishes. Each change marker assigns Not _Load rather than setting True, so
    ''' filling the list before the form is shown leaves _Byly_Zmiany False.
    ''' </summary>
    Private _Load As Boolean = True
    ''' <summary>
    ''' Set by Item_Read_From_CFG and used by zapisz as the CFG key, so reading and saving use the
    ''' same parameter.
    ''' </summary>
    Private __Parametr As String = Nothing
    Private __Baza As String = ""

    Public Sub New()
        Me.InitializeComponent()
        SS_Dolny.Visible = False
        Me.TSSLabel_NazwaOkna.Visible = False

        ' This label takes the remaining strip width through Spring and forwards MouseDown to
        ' TSSLabel_MouseDown.
        Dim NazwaFormy As New System.Windows.Forms.ToolStripStatusLabel
        NazwaFormy.Name = "TSS_Form_Text"
        NazwaFormy.Text = Form_Text
        NazwaFormy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        NazwaFormy.Spring = True
        AddHandler NazwaFormy.MouseDown, AddressOf TSSLabel_MouseDown

        ' Inserted just before TSSLabel_NazwaOkna, which is found by its Name; Load later looks
        ' this label up by the key "TSS_Form_Text".
        Me.SS_Gorny.Items.Insert(SS_Gorny.Items.IndexOfKey(TSSLabel_NazwaOkna.Name), NazwaFormy)

        Me.TSSL_Minimize.Visible = False
        Me.TSSL_Maximize.Visible = False

        ' Defaults to Cancel, so closing with Esc or the close box reports Cancel unless a save
        ' path sets OK.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub JK_Form_CheckedListBox_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Choosing "Nie zapisuj" leaves DialogResult unchanged and the changes unsaved.
        If _Byly_Zmiany = True Then
            If JK_Komunikat(_Tlo.Szary,
                            _Ikona.ICO_Pytanie,
                            "",
                            "||Wprowadzono zmiany, czy zapisać je?",
                            "Zapisz",
                            _Button_Ikona.ICO_Brak,
                            "Nie zapisuj",
                            _Button_Ikona.ICO_Brak,
                            True,
                            -1,
                            System.Windows.Forms.DialogResult.OK,
                            -1,
                            "",
                            _Button_Ikona.ICO_Brak,
                            Nothing) =
                          Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_Ok Then

                ' The save happens inside FormClosing, so the values are written before the form
                ' goes away.
                zapisz()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

        End If

    End Sub

    Private Sub JK_Form_CheckedListBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TSMI_ZaplacZaAplikacje.Visible = False
        TSSL_ZaplacZaAplikacje.Visible = False
        If Me.Form_Text.Trim <> "" Then
            SS_Gorny.Items("TSS_Form_Text").Text = Me.Form_Text
        End If

        Button_OK.Visible = Pokaz_Przycisk_OK

        ' From here on, list changes made by the user or by code mark the form as changed.
        _Load = False

    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' On a modal form, setting DialogResult below closes it, and FormClosing then sees no
        ' pending changes.
        zapisz()
        ' Saved now, so FormClosing does not ask about these changes again.
        _Byly_Zmiany = False
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub JK_Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Cancel is set first, but FormClosing can still ask to save and switch the result to
            ' OK.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            e.SuppressKeyPress = True
        End If
    End Sub

    Public Sub Item_Clear()
        _Byly_Zmiany = Not _Load
        Me.CheckedListBox.Items.Clear()
    End Sub

    ''' <summary>
    ''' Returns the index given by Items.Add, which callers can pass to Item_SetChecked.
    ''' </summary>
    Public Function Item_Add(_Item As Object, ByVal _Checked As Boolean) As Int32
        _Byly_Zmiany = Not _Load

        Return Me.CheckedListBox.Items.Add(_Item, _Checked)
    End Function


    'Zawiera tylko zaznaczone (checked) na liście
    Public Function Item_GetChecked() As _Item_Class()
        ' Starts empty, so with nothing checked a zero-length array is returned rather than
        ' Nothing. Each checked item grows the array by one: at length 2, ReDim (2) gives 3 slots
        ' and the item goes to index 2.
        Dim _Lista() As _Item_Class = {}
        For Each _Itm In Me.CheckedListBox.CheckedItems
            Dim _Tmp As New _Item_Class
            _Tmp._Items = _Itm
            _Tmp._Checked = True

            If IsNothing(_Lista) Then
                ReDim Preserve _Lista(0)
            Else
                ReDim Preserve _Lista(_Lista.Length)
            End If
            _Lista(_Lista.Length - 1) = _Tmp
        Next
        Return _Lista
    End Function


    Public Sub Item_SetChecked(_Index As Int32, _Checked As Boolean)
        _Byly_Zmiany = Not _Load
        Me.CheckedListBox.SetItemChecked(_Index, _Checked)

    End Sub

    Public Sub Item_AddRange(_Items() As _Item_Class)
        _Byly_Zmiany = Not _Load

        ' Each item is added unchecked and then checked through Item_SetChecked, so the ItemCheck
        ' handler also runs.
        For Each _Poz As _Item_Class In _Items

            Dim _Index As Int32 = Me.CheckedListBox.Items.Add(_Poz._Items)

            Item_SetChecked(_Index, _Poz._Checked)
        Next
    End Sub

    ''' <summary>
    ''' Loads the stored names and returns them in the order read. If the list is empty, each name
    ''' is added checked. Otherwise, names already present are checked and missing ones are appended
    ''' checked, while items not named in the CFG keep their state.
    ''' </summary>
    Public Function Item_Read_From_CFG(ByVal _Baza_Akronim As String,
                                 ByVal _Parametr As String,
                                 ByVal _Parametr_Typ As JK_CFG.JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum) As List(Of String)

        __Baza = _Baza_Akronim
        __Parametr = _Parametr

        ' Reads the rows of this parameter for the given database as a CheckBoxList entry.
        Dim Lista_ComboBox As ArrayList = FenmeRia.JK_CFG.JK_CFG_Odczytaj_ArrayList(_Parametr,
                                                                                            _Baza_Akronim,
                                                                                            _Parametr_Typ,
                                                                                            MyApp_CFG_Parametry_Enum_Typ.CheckBoxList,
                                                                                            "My.Application.Info.AssemblyName",
                                                                                            "My.User.Name",
                                                                                            "My.Computer.Name",
                                                                                            "Podstawowy",
                                                                                            "")

        Dim Lista_Return As New List(Of String)

        If Me.CheckedListBox.Items.Count = 0 Then

            For Each _Line In Lista_ComboBox
                ' Each item of the list is {CFG_Parametr, CFG_Wartosc}; the value holds the names
                ' joined by "~". For example, "A~B" gives the items A and B, "" gives none.
                Dim _Wartosci() As String = _Line(1).ToString.Split({"~"c}, StringSplitOptions.RemoveEmptyEntries)
                For Each _Wartosc In _Wartosci
                    Lista_Return.Add(_Wartosc)

                    Dim _Item As New _Item_Class With {._Items = _Wartosc, ._Checked = True}
                    Dim _Index As Int32 = Me.CheckedListBox.Items.Add(_Item._Items)
                    Me.Item_SetChecked(_Index, _Item._Checked)
                Next
            Next


        Else

            For Each _Line As Object In Lista_ComboBox
                Dim _Wartosci() As String = _Line(1).ToString.Split({"~"c}, StringSplitOptions.RemoveEmptyEntries)

                For Each _Wartosc As Object In _Wartosci
                    ' Contains compares with Equals, so a name matches only an equal item; an item
                    ' added as another object type does not match, and the name is appended as a
                    ' new string item.
                    If Me.CheckedListBox.Items.Contains(_Wartosc) Then
                        For t As Int32 = 0 To Me.CheckedListBox.Items.Count - 1
                            If Me.CheckedListBox.Items(t) = _Wartosc Then
                                Lista_Return.Add(_Wartosc)
                                ' Only sets items checked; nothing read from the CFG unchecks an
                                ' item.
                                Item_SetChecked(t, True)
                                Exit For
                            End If
                        Next
                    Else
                        Dim _Item As New _Item_Class With {._Items = _Wartosc, ._Checked = True}
                        Lista_Return.Add(_Wartosc)

                        Dim _Index As Int32 = Me.CheckedListBox.Items.Add(_Item._Items)
                        Item_SetChecked(_Index, _Item._Checked)

                    End If

                Next

            Next

        End If

        Return Lista_Return

    End Function

    Private Sub zapisz()
        If WlasneZapisywanieDanych = True Then Exit Sub


        Dim _Line_Wartosc As String = ""
        ' Items read from the CFG are strings, those a caller adds may be ListItems (ToString gives Name).
        Dim Item As Object
        For Each Item In Me.CheckedListBox.CheckedItems
            ' With A and B checked this builds "~A~B", and Mid from position 2 gives "A~B". With
            ' nothing checked the empty string is saved. A name containing "~" would read back as
            ' two names.
            _Line_Wartosc = _Line_Wartosc & "~" & Item.ToString

        Next
        If _Line_Wartosc <> "" Then
            _Line_Wartosc = Mid(_Line_Wartosc, 2)
        End If

        ' Uses __Baza and __Parametr recorded by Item_Read_From_CFG; before that call __Parametr
        ' is Nothing.
        JK_CFG_Zapisz(__Parametr,
                      _Line_Wartosc,
                      __Baza,
                      Nothing,
                      Nothing,
                      Nothing,
                      Nothing,
                      Nothing,
                      Nothing,
                      MyApp_CFG_Parametry_Enum_Typ.CheckBoxList,
                      Nothing,
                      Nothing)

        Module_JK_Funkcje.oo()

    End Sub

    ''' <summary>
    ''' Pairs an item with its check state; used as input to Item_AddRange and as output of
    ''' Item_GetChecked.
    ''' </summary>
    Public Structure _Item_Class
        Public _Items As Object
        Public _Checked As Boolean
    End Structure

    ''' <summary>
    ''' ItemCheck fires for SetItemChecked calls as well as for clicks, so code that checks items
    ''' after Load also counts as a change.
    ''' </summary>
    Private Sub CheckedListBox_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox.ItemCheck
        _Byly_Zmiany = Not _Load

    End Sub

    Private Sub CheckedListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CheckedListBox.SelectedIndexChanged

    End Sub

End Class
