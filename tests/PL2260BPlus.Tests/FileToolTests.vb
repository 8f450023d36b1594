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
                   Assert.Equal("0596", f.txtFlukeSig.Text)
               End Sub)
    End Sub

    ' By CRC (8 digits as typed, found in the second half; 0x form, not found in the first) and by
    ' title (matches run across both files; no match); then About CRC32.
    <Fact>
    Public Sub D2_CrcLookup_ByCrcAndByTitle()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim result = Function(text As String, title As Boolean) As String
                                    f.chkTitle.Checked = title : f.txtCRC32.Text = text
                                    UI.Fire(f.btnCRC_Chk, "OnClick")
                                    Return PL2260B_Plus.My.MyProject.Forms.frmCRC32.txtCRC32.Text
                                End Function
                   Assert.Contains("Source: crc32Mame-2nd-Half.txt", result("b83afff4", False))
                   Assert.Contains("1: " & "2708.c5".PadLeft(17) & " ; Blank ROM image", result("b83afff4", False))
                   Assert.Contains("Match Not Found", result("0x0D968559", False))
                   Dim t = result("moon raider", True)
                   Assert.Contains("1: " & "prg0.bin".PadLeft(17) & " ; Moon Raider", t)
                   Assert.Contains("3: " & "prg1.bin".PadLeft(17) & " ; " & "Moon Raider".PadRight(29) & " ; 0xc2a0f913", t)
                   Assert.Contains("Match Not Found", result("Pac-Man", True))
                   UI.Fire(f.btnAboutCRC32, "OnClick")
                   Assert.True(UI.Said("About CRC32"))
               End Sub)
    End Sub

    ' Binary to each copy type and back to binary on the translate screen; each copy's own format
    ' is recognised by Check Source Type.
    <Fact>
    Public Sub D3_Translate_EachCopyTypeAndBack()
        UI.Run(Sub()
                   Dim bin = Path.Combine(UI.Dir, "img.bin")
                   Dim data = Enumerable.Range(1, 300).Select(Function(i) CByte(i * 7 And 255)).ToArray()
                   File.WriteAllBytes(bin, data)
                   For Each t In {"10", "81", "83", "87"}
                       Dim copy = Path.Combine(UI.Dir, "img." & t), back = Path.Combine(UI.Dir, "back" & t & ".bin")
                       Xlate(bin, "16", t, copy, False)
                       Xlate(copy, If(t = "87", "82", t), "16", back, True)
                       Assert.Equal(data, File.ReadAllBytes(back))
                   Next
                   Assert.True(UI.Said("Intel Intellec 8/MDS [83]"), String.Join(" | ", UI.Seen))
               End Sub)
    End Sub

    ' Drives the translate screen: the source dropped on it, types picked, Convert, Save Copy; Exit
    ' hands back a working main window, and each opening starts empty.
    Private Sub Xlate(src As String, srcType As String, copyType As String, dest As String, check As Boolean)
        Dim before As String = Nothing
        UI.Answer(New Action(Of Form)(
                  Sub(x)
                      Dim c = Function(name As String) UI.AllControls(x).First(Function(k) k.Name = name)
                      before = c("txtSourceFile").Text
                      UI.Fire(x, "OnDragEnter", New DragEventArgs(New DataObject(DataFormats.FileDrop, {src}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                      DirectCast(c("rbSrc" & srcType), RadioButton).Checked = True
                      DirectCast(c("rbCopy" & copyType), RadioButton).Checked = True
                      UI.Fire(c("btnConvert"), "OnClick")
                      UI.Fire(c("btnSaveCopy"), "OnClick")
                      If check Then UI.Fire(c("btnChkSrc"), "OnClick")
                      UI.Fire(c("btnExit"), "OnClick")
                  End Sub), dest)
        UI.Fire(UI.Main().btnXlateFile, "OnClick")
        Assert.Equal("", before)
        Assert.True(UI.Main().Enabled)
    End Sub

    <Fact>
    Public Sub D4_SplitInTwoAndCombineBack()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim bin = Path.Combine(UI.Dir, "rom.bin")
                   Dim data = Enumerable.Range(0, 64).Select(Function(i) CByte(i)).ToArray()
                   File.WriteAllBytes(bin, data)
                   UI.Fire(f.btnTip, "OnClick")
                   Dim s = PL2260B_Plus.My.MyProject.Forms.frmSplitImage
                   UI.Answer(bin, "OK")
                   UI.Fire(s.btnSplitFile, "OnClick")
                   Dim a = Path.Combine(UI.Dir, "rom_a_1F0.bin"), b = Path.Combine(UI.Dir, "rom_b_5F0.bin")
                   Assert.Equal(data.Take(32), File.ReadAllBytes(a))
                   Assert.Equal(data.Skip(32), File.ReadAllBytes(b))
                   UI.Answer(a, b, "OK")
                   UI.Fire(s.btnCombineFiles, "OnClick")
                   Assert.Equal(data, File.ReadAllBytes(Path.Combine(UI.Dir, "CombinedFile_7E0.bin")))
               End Sub)
    End Sub

    <Fact>
    Public Sub D5_Interleave_BothOrdersWritten()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim a = Path.Combine(UI.Dir, "ev.bin"), b = Path.Combine(UI.Dir, "od.bin")
                   File.WriteAllBytes(a, {1, 2}) : File.WriteAllBytes(b, {&H10, &H20})
                   UI.Answer("OK", a, b, "OK")
                   UI.Fire(f.btnMergeFiles, "OnClick")
                   Assert.Equal({1, &H10, 2, &H20}, File.ReadAllBytes(Path.Combine(UI.Dir, "ev+od--33.bin")).Select(Function(x) CInt(x)))
                   Assert.Equal({&H10, 1, &H20, 2}, File.ReadAllBytes(Path.Combine(UI.Dir, "od+ev--33.bin")).Select(Function(x) CInt(x)))
               End Sub)
    End Sub

    <Fact>
    Public Sub D6_ByteSwap_WritesRevCopy()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim src = Path.Combine(UI.Dir, "w.bin")
                   File.WriteAllBytes(src, {1, 2, 3, 4, 5})
                   UI.Answer("OK", src, "OK")
                   UI.Fire(f.btnEndian, "OnClick")
                   Assert.Equal({2, 1, 4, 3, 5}, File.ReadAllBytes(Path.Combine(UI.Dir, "w_REV.bin")).Select(Function(x) CInt(x)))
               End Sub)
    End Sub

    <Fact>
    Public Sub D7_ErrorCodeByHand_FoundAndUnknown()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   For Each code In {"24", "99"}
                       f.txtError.Text = code
                       UI.Fire(f.txtError, "OnKeyDown", New KeyEventArgs(Keys.Return))
                   Next
                   Assert.True(UI.Said("Error: 24" & vbCrLf & "Verify failed." & vbCrLf & "The device data differ from RAM."), String.Join(" | ", UI.Seen))
                   Assert.True(UI.Said("Error unknown: Error: 99"))
               End Sub)
    End Sub

    ' Block size double-click fills the calculator (FF-blank checksum for a Low programmed state);
    ' the byte counts toggle decimal / hex.
    <Fact>
    Public Sub D8_NumberHelpers()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   PL2260B_Plus.Module2260.LogicDevice = False
                   f.txtWordSize.Text = "8 / Low" : f.txtBlockSize.Text = "2000"
                   UI.Fire(f.txtBlockSize, "OnDoubleClick")
                   Dim c = PL2260B_Plus.My.MyProject.Forms.frmConversion
                   Assert.Equal({"2000", "8192", "E000"}, {c.txtHex.Text, c.txtDec.Text, c.txtChkSm.Text})
                   f.txtFileBytes.Text = "4096" : f.txtBytesFromRam.Text = "0xFF"
                   UI.Fire(f.txtFileBytes, "OnDoubleClick") : UI.Fire(f.txtBytesFromRam, "OnDoubleClick")
                   Assert.Equal({"0x1000", "255"}, {f.txtFileBytes.Text, f.txtBytesFromRam.Text})
               End Sub)
    End Sub

    ' A file dragged over the form fills the data-file field; double-click picks a file to open.
    <Fact>
    Public Sub D9_DataFile_DropAndDoubleClick()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim bin = Path.Combine(UI.Dir, "drop.bin")
                   File.WriteAllBytes(bin, {1})
                   UI.Fire(f, "OnDragEnter", New DragEventArgs(New DataObject(DataFormats.FileDrop, {bin}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                   Assert.Equal(bin, f.txtDataFile.Text)
                   UI.Answer(bin)
                   UI.Fire(f.txtDataFile, "OnDoubleClick")
                   Assert.True(UI.Said("Select File to Open"))
                   Assert.Equal(bin, PL2260B_Plus.Module2260.strFileName)
               End Sub)
    End Sub

End Class
