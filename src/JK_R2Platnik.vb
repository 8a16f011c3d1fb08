' Lets the user pick an R2Platnik .dat file, reads it as XML and turns it into a Dokumenty_PK
' collection that the caller gets back. Each child of every Dekrety element becomes one
' Dokument_PK. Its header tags fill the document's fields, and each child of its Elementy tag
' becomes one Pozycja_PK line. The form's save button is disabled while loading and enabled only
' when the whole file parses. A progress indicator is centred on the form and hidden afterwards.
Imports System
Imports System.Xml

Public Module JK_R2Platnik

    Public Function Wczytaj_PK_R2Platnik_DAT(_Form As Object) As JK_Struktury.Dokumenty_PK
        ' The form is late-bound, so it must expose a Button_Zapisz member or this call fails at
        ' run time; the button stays disabled on cancel or on any parse error.
        _Form.Button_Zapisz.Enabled = False

        Dim _OpenFileDialog As New System.Windows.Forms.OpenFileDialog
        Dim _Progres As New JK_Progress

        ' Wyszukiwanie pliku odpowiedniego typu
        _OpenFileDialog.Filter = "R2Platnik (*.dat)|*.dat"
        ' The pattern is preset as the file name so that a cancelled dialog leaves it unchanged,
        ' which the check below uses to detect cancellation.
        _OpenFileDialog.FileName = "*.dat"

        _OpenFileDialog.ShowDialog()
        _Form.Refresh()

        ' Sprawdzanie pliku PK
        Dim _Dokumenty_PK As New JK_Struktury.Dokumenty_PK

        ' A cancelled dialog skips all parsing and returns an empty collection.
        If Not _OpenFileDialog.FileName = "*.dat" Then

            Call JK_Progres_Pokaz_Center_Form(_Form, _Progres)

            Try

                Dim _PK_Plik_DAT_Document As New XmlDocument()
                ' With no resolver, external DTDs or entities referenced by the file are not
                ' fetched.
                _PK_Plik_DAT_Document.XmlResolver = Nothing

                _PK_Plik_DAT_Document.Load(_OpenFileDialog.FileName)

                ' Dekrety elements are found at any depth; every child element under each one is
                ' treated as a separate accounting document.
                For Each _Dekrety As XmlElement In _PK_Plik_DAT_Document.GetElementsByTagName("Dekrety")
                    For Each _PK_Dokument_Plik_DAT As XmlElement In _Dekrety.ChildNodes


                        Dim _Dokument_PK As New JK_Struktury.Dokumenty_PK.Dokument_PK

                        ' Each child node is cast to XmlElement, so a comment or other non-element
                        ' node here throws and ends parsing in the Catch block.
                        For Each _PK_Plik_DAT_PK As XmlElement In _PK_Dokument_Plik_DAT.ChildNodes
                            Select Case _PK_Plik_DAT_PK.Name

                                ' Tags with empty cases, and tags not listed at all, are read but
                                ' ignored.
                                Case "OkresObrachunkowy_Rok"

                                Case "DeN_Dziennik"
                                    _Dokument_PK.Dziennik = _PK_Plik_DAT_PK.InnerText

                                Case "DeN_DataDok"
                                    _Dokument_PK.DataKs = _PK_Plik_DAT_PK.InnerText

                                Case "DeN_DataWys"
                                    _Dokument_PK.DataWys = _PK_Plik_DAT_PK.InnerText

                                Case "DeN_DataOpe"
                                    _Dokument_PK.DataOpe = _PK_Plik_DAT_PK.InnerText

                                Case "DeN_Dokument"
                                    _Dokument_PK.Dokument = _PK_Plik_DAT_PK.InnerText

                                Case "DeN_Kategoria"
                                    _Dokument_PK.Kategoria_Opis = _PK_Plik_DAT_PK.InnerText

                                ' Each child of Elementy becomes one position, filled from its own
                                ' DeE_ tags and added to the document in file order.
                                Case "Elementy"
                                    For Each _PK_Element As XmlElement In _PK_Plik_DAT_PK.ChildNodes
                                        Dim _M_Pozycja_PK As New JK_Struktury.Dokumenty_PK.Dokument_PK.Pozycja_PK

                                        For Each _PK_Element_Operator As XmlElement In _PK_Element.ChildNodes
                                            Select Case _PK_Element_Operator.Name

                                                Case "DeE_DataWys"
                                                    _M_Pozycja_PK.DataWys = _PK_Element_Operator.InnerText()

                                                Case "DeE_DataOpe"
                                                    _M_Pozycja_PK.DataOpe = _PK_Element_Operator.InnerText()

                                                Case "DeE_Dokument"
                                                    _M_Pozycja_PK.Dokument = _PK_Element_Operator.InnerText()

                                                Case "DeE_DataKur"

                                                Case "DeE_Kwota"
                                                    ' The decimal point is swapped for a comma, so
                                                    ' "1234.50" is stored as "1234,50"; no other number
                                                    ' formatting is applied.
                                                    _M_Pozycja_PK.Kwota = _PK_Element_Operator.InnerText.Replace(".", ",")

                                                Case "DeE_KwotaWal"

                                                Case "DeE_Waluta"

                                                Case "DeE_FPlSymbol"
                                                    _M_Pozycja_PK.Platnosc_Forma = _PK_Element_Operator.InnerText

                                                Case "DeE_KursL"

                                                Case "DeE_KursM"

                                                Case "DeE_KontoWn"
                                                    _M_Pozycja_PK.KontoWN = _PK_Element_Operator.InnerText

                                                Case "DeE_KontoMa"
                                                    _M_Pozycja_PK.KontoMA = _PK_Element_Operator.InnerText

                                                Case "DeE_Kategoria"
                                                    _M_Pozycja_PK.Kategoria_Opis = _PK_Element_Operator.InnerText
                                            End Select

                                        Next

                                        _Dokument_PK.AddNew_Pozycja_PK(_M_Pozycja_PK)
                                    Next
                            End Select
                        Next
                        ' The document is added after all its tags are read, even if none matched,
                        ' so an empty child still yields an empty document.
                        _Dokumenty_PK.AddNew_Dokument_PK(_Dokument_PK)
                    Next
                Next
                ' Reached only when the whole file parsed without an exception.
                _Form.Button_Zapisz.Enabled = True

            Catch myException As Exception
                ' On error, documents already added stay in the returned collection while the save
                ' button stays disabled.
                Call JK_Progres_Ukryj(_Progres)
                Call JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", myException.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            End Try

            ' Runs on both paths, so after an error the progress indicator is hidden a second
            ' time.
            Call JK_Progres_Ukryj(_Progres)
        End If

        ' The same collection is returned in every case: empty on cancel, partial on error, full
        ' on success.
        Wczytaj_PK_R2Platnik_DAT = _Dokumenty_PK

    End Function

End Module
