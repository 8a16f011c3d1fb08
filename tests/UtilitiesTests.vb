Imports FenmeRia

Public Class UtilitiesTests

    <Fact>
    Public Sub GZip_round_trip_gives_back_the_text()
        Dim text As String = "Zażółć gęślą jaźń " & New String("x"c, 5000)
        Dim packed As Byte() = JK_GZip.CompressGZip(text)
        Assert.True(packed.Length < text.Length)
        Assert.Equal(text, System.Text.Encoding.Unicode.GetString(JK_GZip.DecompressGZip(packed)))
    End Sub

    <Fact>
    Public Sub GZip_rejects_data_that_is_not_gzip()
        Assert.ThrowsAny(Of Exception)(Function() JK_GZip.DecompressGZip(New Byte() {1, 2, 3, 4, 5}))
    End Sub

End Class
