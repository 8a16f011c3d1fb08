''' <summary>
''' Opens the help window without blocking the caller, after filling its text box from the same
''' assembly-named RTF file the form's own Load handler reads.
''' </summary>
Public Module Module_Form_Pomoc_flat

    Public Sub Pokaz_Pomoc_flat(_Plik_Pomocy As String)

        JK_Czy_Demo_DLL("Pokaz_Pomoc")

        Dim JK_Pomoc As New JK_Form_Pomoc

        If FileIO.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_Pomoc.rtf") = True Then
            JK_Pomoc.RichTextBox1.LoadFile(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_Pomoc.rtf")
        Else
            JK_Pomoc.RichTextBox1.Text = JK_Jezyk_Interfejsu_Oddaj("Brak pliku pomocy!" & vbCrLf & vbCrLf &
            "Brakujący plik : " & My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_Pomoc.rtf")
        End If

        JK_Pomoc.RichTextBox1.Refresh()
        ' Show raises the form's Load event, which loads the same file again, so the text shown is
        ' the same either way.
        JK_Pomoc.Show()

    End Sub

End Module
