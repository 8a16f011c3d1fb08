' Holds a growable in-memory array of Faktura_KSeF_Class items inside a structure, with append,
' lookup by GUID and clearing.
Partial Public Class JK_Struktury
#Region "Dokumenty_KSeF"
    Partial Public Class JK_Dokumenty_KSeF_Class
        Structure Dokumenty_KSeF_Class


            Public Dokumenty_KSeF As Faktura_KSeF_Class()
            ''' <summary>
            ''' Grows the array by one slot per call with ReDim Preserve, copying it each time; as a
            ''' structure method, it changes only the instance it is called on.
            ''' </summary>
            Public Sub AddNew(_Faktura As Faktura_KSeF_Class)
                If IsNothing(Dokumenty_KSeF) Then
                    ReDim Preserve Dokumenty_KSeF(0)
                Else
                    ReDim Preserve Dokumenty_KSeF(Dokumenty_KSeF.Length)
                End If
                Dokumenty_KSeF(Dokumenty_KSeF.Length - 1) = _Faktura
            End Sub

            ''' <summary>
            ''' Linear search returning the first item whose GUID matches, or Nothing.
            ''' </summary>
            Public Function Oddaj_By_JK_Guid(_JK_Guid As Guid) As Faktura_KSeF_Class
                If IsNothing(Dokumenty_KSeF) = False Then
                    For Each _Faktura In Dokumenty_KSeF
                        If _Faktura.GUID = _JK_Guid Then
                            Return _Faktura
                        End If
                    Next
                End If
                Return Nothing
            End Function

            Public Sub WyczyscListeDokumentow()
                Dokumenty_KSeF = Nothing
                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
            End Sub

        End Structure
    End Class
#End Region

End Class
