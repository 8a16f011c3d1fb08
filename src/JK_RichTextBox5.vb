' Turns a RichTextBox into one whose window is created from the RichEdit50W class in msftedit.dll,
' loading that library once per process on the first CreateParams read. After that it rebuilds the
' scroll bar bits from ScrollBars and WordWrap and adjusts the border bits.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Public Class JK_RichTextBox5
    Inherits RichTextBox

#Region " DllImports "
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto,
               SetLastError:=True)>
    Private Shared Function LoadLibrary(ByVal path As String) As IntPtr
    End Function
#End Region

    ''' <summary>
    ''' Shared by all instances, it stays zero until a load succeeds, so a failed load is tried
    ''' again on the next read.
    ''' </summary>
    Private Shared moduleHandle As IntPtr

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            If moduleHandle = IntPtr.Zero Then
                Try
                    moduleHandle = LoadLibrary("msftedit.dll")
                Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
                    ' No Windows loader (Mono): the platform's own RichTextBox is used as it is.
                    Return MyBase.CreateParams
                End Try
                ' LoadLibrary returns zero when it fails, and the test against 32 catches that
                ' case.
                If moduleHandle.ToInt64() < 32 Then
                    Throw New Win32Exception(Marshal.GetLastWin32Error,
                                    "Could not load Msftedit.dll")
                End If
            End If

            Dim cp = MyBase.CreateParams
            ' The load above must come first, since this class name exists only once msftedit.dll
            ' has registered it.
            cp.ClassName = "RichEdit50W"

            If Me.Multiline Then
                ' The horizontal bit is added only when WordWrap is off. For example,
                ' ForcedHorizontal (17) passes this test and, through its 16 bit, also adds
                ' &H2000.
                If ((ScrollBars And RichTextBoxScrollBars.Horizontal) = RichTextBoxScrollBars.Horizontal) AndAlso Not WordWrap Then
                    cp.Style = cp.Style Or &H100000
                    If (ScrollBars And 16) = 16 Then
                        cp.Style = cp.Style Or &H2000
                    End If
                End If
                If ((ScrollBars And RichTextBoxScrollBars.Vertical) = RichTextBoxScrollBars.Vertical) Then
                    cp.Style = cp.Style Or &H200000
                    If (ScrollBars And 16) = 16 Then
                        cp.Style = cp.Style Or &H2000
                    End If
                End If
            End If
            ' For FixedSingle, the &H800000 style bit is cleared and the &H200 extended bit is set
            ' instead.
            If BorderStyle.FixedSingle = Me.BorderStyle Then
                If (cp.Style And (&H800000)) <> 0 Then
                    cp.Style = cp.Style And &HFF7FFFFF
                    cp.ExStyle = cp.ExStyle Or &H200
                End If
            End If

            Return cp

        End Get
    End Property

End Class
