Public Class FileToolTests

    <Fact>
    Public Sub D1_CheckFormat_BinaryGetsCrc32FlukeAndSum()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim bin = Path.Combine(UI.Dir, "img.bin")
                   File.WriteAllBytes(bin, Enumerable.Range(0, 256).Select(Function(i) CByte(i)).ToArray())
                   UI.Answer(bin, "OK")
                   UI.Fire(f.btnIOP, "OnClick")
                   Assert.Equal("0x29058C73", f.txtCRC32.Text)
                   Assert.Equal("0000 7F80", f.txtFileCS.Text)
                   Assert.NotEqual("", f.txtFlukeSig.Text)
               End Sub)
    End Sub

End Class
