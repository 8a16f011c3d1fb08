' Hides the named entry of the header's cell context menu, then hides the earlier of any two
' separators left next to each other among the still-available entries; errors go to oo().
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.Xml.Serialization

Partial Public Class JKDGV_Class
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView

        Public Sub Ukryj_Menu_Cells(_Menu_Name As String)
            Try
                Header_ContextMenuStrip_Cells.Items.Item(_Menu_Name).Available = False
                ' Walking from the last index down stores available names in reverse menu order,
                ' so coll(0) is the bottom-most entry.
                Dim max = Header_ContextMenuStrip_Cells.Items.Count - 1
                Dim coll As New ArrayList
                For MX = max To 0 Step -1
                    If Header_ContextMenuStrip_Cells.Items.Item(MX).Available = True Then
                        coll.Add(Header_ContextMenuStrip_Cells.Items.Item(MX).Name)
                    End If

                Next


                ' coll is not rebuilt while hiding, so adjacent separators A, B, C lose A, then B,
                ' keeping C.
                For SY = coll.Count - 1 To 1 Step -1
                    Try
                        ' Dropping the final character matches names like ToolStripSeparator3; an
                        ' empty name makes Mid's length -1, which throws into the inner Catch.
                        If SY > 0 AndAlso Mid(coll.Item(SY), 1, Len(coll.Item(SY)) - 1) = "ToolStripSeparator" And
                             Mid(coll.Item(SY - 1), 1, Len(coll.Item(SY - 1)) - 1) = "ToolStripSeparator" Then
                            Header_ContextMenuStrip_Cells.Items.Item(coll.Item(SY)).Available = False
                        End If

                    Catch ex As Exception
                        oo()

                    End Try

                Next

            Catch ex As Exception
                oo()
            End Try
        End Sub


    End Class

End Class
