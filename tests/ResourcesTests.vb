Imports FenmeRia

Public Class ResourcesTests

    <Fact>
    Public Sub My_Resources_load_bitmap_icon_sound_and_rtf_strings()
        Assert.Equal(New Size(16, 16), Global.FenmeRia.My.Resources.Resources.DRUKUJ.Size)
        Assert.Equal(16, Global.FenmeRia.My.Resources.Resources.ZENTEZO_IC_16x161.ToBitmap().Width)
        Dim riff(3) As Byte
        Global.FenmeRia.My.Resources.Resources.Rozpoczynam.Read(riff, 0, 4)
        Assert.Equal("RIFF", System.Text.Encoding.ASCII.GetString(riff))
        Using rtb As New RichTextBox
            rtb.Rtf = Global.FenmeRia.My.Resources.Resources.Faktura_wzor
            Assert.Contains("Faktura @@NumerPelny@@", rtb.Text)
            Assert.Contains("Do zapłaty: @@BruttoP@@ PLN", rtb.Text)
            rtb.Rtf = Global.FenmeRia.My.Resources.Resources.JK_Umowa_Licencyjna1
            Assert.Contains("Umowa licencyjna", rtb.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Form_designer_reads_its_own_resources()
        ' InitializeComponent reads $this.Icon from FenmeRia.JK_Progress.resources.
        Using f As New JK_Progress
            Assert.Equal(16, f.Icon.Width)
        End Using
    End Sub

End Class
