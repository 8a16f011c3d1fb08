' Wraps a CheckedListBox with OK and close buttons and records in a shared flag whether the list
' was changed through its public methods. Callers fill the list with Item_Add, Item_AddRange or
' Item_Read_From_CFG and read the ticked entries back with Item_GetChecked. Every mutating method
' sets the flag, including the checks applied during loading. OK and Enter run zapisz, while close
' and Escape ask whether to save only when the flag is set.
Imports System.Windows.Forms
Imports FenmeRia.JK_Struktury
Imports FenmeRia.Module_JK_Funkcje
Imports FenmeRia.JK_CFG
Imports FenmeRia.Module_Komunikat
Imports FenmeRia.JK_Funkcje_Graficzne

Public Class JK_CheckBoxList_OK_Zamknij

  ''' <summary>
  ''' Set by every mutating method and read by the close handler to decide whether to prompt.
  ''' </summary>
  Private _Byly_Zmiany As Boolean = False

  ''' <summary>
  ''' Pairs a list entry with its tick state when passing entries in or out of the control.
  ''' </summary>
  Public Structure _Item_Class
    Public _Items As Object
    Public _Checked As Boolean
  End Structure

  Public Sub Item_Clear()
    _Byly_Zmiany = True
    CheckedListBox.Items.Clear()
  End Sub

  Public Function Item_Add(_Item As Object, _Checked As Boolean) As Integer
    _Byly_Zmiany = True
    Return CheckedListBox.Items.Add(_Item, _Checked)
  End Function

  ''' <summary>
  ''' Grows the array by one per ticked item, so three ticked entries give length 0, 1, 2, 3 and
  ''' fill indexes 0 to 2. An empty selection returns an empty array, not Nothing.
  ''' </summary>
  Public Function Item_GetChecked() As _Item_Class()
    Dim _Dane() As _Item_Class = {}
    For Each _Temp In CheckedListBox.CheckedItems

      Dim _Dana As New _Item_Class With {._Items = _Temp, ._Checked = True}

      If IsNothing(_Dane) Then
        ReDim Preserve _Dane(0)
      Else
        ReDim Preserve _Dane(_Dane.Length)
      End If

      _Dane(_Dane.Length - 1) = _Dana
    Next
    Return _Dane
  End Function

  Public Sub Item_SetChecked(_Index As Integer, _Checked As Boolean)
    _Byly_Zmiany = True
    CheckedListBox.SetItemChecked(_Index, _Checked)
  End Sub

  ''' <summary>
  ''' Each entry is added unticked and then ticked through Item_SetChecked, which also sets the
  ''' change flag.
  ''' </summary>
  Public Sub Item_AddRange(_Items() As _Item_Class)
    _Byly_Zmiany = True
    Dim _Index As Integer
    For Each _Item In _Items
      _Index = CheckedListBox.Items.Add(_Item._Items)
      Item_SetChecked(_Index, _Item._Checked)
    Next
  End Sub

  Public Sub Item_Read_From_CFG(_Baza_Akronim As String, _Parametr As String, _Parametr_Typ As JK_CFG_Parametr_Odczytaj_Wartosci_ParametrTyp_Enum)
    JK_Stop("Item_Read_From_CFG")

    Dim _Dane_From_CFG As ArrayList = JK_CFG_Odczytaj_ArrayList(_Parametr, _Baza_Akronim, _Parametr_Typ,
                                                                JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.CheckBoxList,
                                                                "My.Application.Info.AssemblyName", "My.User.Name", "My.Computer.Name", "Podstawowy", "")

    Dim _Index As Integer
    Dim _Item As _Item_Class
    ' On an empty list, every configured text is added ticked. Otherwise matching entries are
    ' ticked and missing ones appended. For example, a list of A and B read against a config of B
    ' and C ticks B, appends C ticked and leaves A as it was.
    If CheckedListBox.Items.Count = 0 Then

      For Each _Tekst As String In _Dane_From_CFG
        _Item = New _Item_Class With {._Items = _Tekst, ._Checked = True}
        _Index = CheckedListBox.Items.Add(_Item._Items)
        Item_SetChecked(_Index, _Item._Checked)
      Next

    Else
      For Each _Tekst As String In _Dane_From_CFG

        ' Contains and IndexOf compare by equality, so a string entry matches an equal configured
        ' text.
        If CheckedListBox.Items.Contains(_Tekst) Then
          _Index = CheckedListBox.Items.IndexOf(_Tekst)
          Item_SetChecked(_Index, True)
        Else
          _Item = New _Item_Class With {._Items = _Tekst, ._Checked = True}
          _Index = CheckedListBox.Items.Add(_Item._Items)
          Item_SetChecked(_Index, _Item._Checked)
        End If
      Next
    End If
  End Sub

  Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
    zapisz()
  End Sub

  Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
    If _Byly_Zmiany Then
      If JK_Komunikat(_Tlo.Szary, _Ikona.ICO_Pytanie, "", "||Wprowadzono zmiany, czy zapisać je?", "Zapisz",
                      _Button_Ikona.ICO_Brak, "Nie zapisuj", _Button_Ikona.ICO_Brak, True, -1,
                      DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing) = JK_Komunikat_DialogResult_Enum.Button_Ok Then
        zapisz()
      End If
    End If
  End Sub

  Private Sub JK_CheckBoxList_OK_Zamknij_Load(sender As Object, e As EventArgs) Handles MyBase.Load
  End Sub

  Private Sub CheckedListBox_KeyDown(sender As Object, e As KeyEventArgs) Handles CheckedListBox.KeyDown
    ' Handled stops the key from being processed further after the button click is simulated.
    If e.KeyCode = Keys.Escape Then
      Button_Zamknij.PerformClick()
      e.Handled = True
    ElseIf e.KeyCode = Keys.Return Or e.KeyCode = Keys.Enter Then
      Button_OK.PerformClick()
      e.Handled = True
    End If
  End Sub

  Private Sub zapisz()
    JK_Stop("Zapisz")
    Dim _Dane_Tekst As String = ""

    ' Builds one string from every entry, ticked or not. For example, A ticked and B unticked give
    ' "~ATrue~BFalse".
    For Each _Item_temp As Object In CheckedListBox.Items
      Dim _Item As New _Item_Class With {._Items = _Item_temp, ._Checked = CheckedListBox.CheckedItems.Contains(_Item_temp)}

      _Dane_Tekst = _Dane_Tekst & "~" & _Item._Items & _Item._Checked
    Next

    oo()
  End Sub

End Class
