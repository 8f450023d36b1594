''' <summary>
''' Drives the main window's file tools end to end through their own handlers: the format check and
''' its checksums, CRC32 lookup, the translate screen and its converters, split and combine,
''' interleave, byte swap, error-code lookup, number helpers and the data-file box. Each test writes
''' its input files first, then reads the tool's output files or the messages said back. The
''' expected names from split, combine and interleave end in the hex byte sum of the bytes written,
''' so a name checks the contents too. Xlate is shared by the translate test and runs one conversion
''' for each opening of the screen.
''' </summary>
Public Class FileToolTests

    <Fact>
    Public Sub D1_CheckFormat_BinaryGetsCrc32FlukeAndSum()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim bin = Path.Combine(UI.Dir, "img.bin")
                   ' Bytes 0 to 255 once each: their sum is 32640, or 7F80 hex, shown as 0000
                   ' 7F80, and 0x29058C73 is the standard CRC-32 of this sequence.
                   File.WriteAllBytes(bin, Enumerable.Range(0, 256).Select(Function(i) CByte(i)).ToArray())
                   UI.Answer(bin, "OK")
                   UI.Fire(f.btnIOP, "OnClick")
                   Assert.Equal("0x29058C73", f.txtCRC32.Text)
                   Assert.Equal("0000 7F80", f.txtFileCS.Text)
                   Assert.Equal("0596", f.txtFlukeSig.Text)
                   ' Text formats, each sized as a 2708 (1024 bytes): what the format check says.
                   Dim said = Function(text As String) As String
                                  Dim p = Path.Combine(UI.Dir, "fmt.txt")
                                  File.WriteAllText(p, text)
                                  UI.Seen.Clear() : UI.Answer(p)
                                  UI.Fire(f.btnIOP, "OnClick")
                                  Return String.Join(" | ", UI.Seen)
                              End Function
                   Dim times = Function(s As String, n As Integer) String.Concat(Enumerable.Repeat(s, n))
                   ' 128 copies of the same 18-character record between the S0000 start and the *
                   ' end; the second pass puts a line feed first, which must not stop the match.
                   Dim fairbug = "S0000" & times("X01020304050607080", 128) & "*"
                   For Each fb In {fairbug, vbLf & fairbug}
                       Assert.Contains("Likely Fairchild Fairbug [80]", said(fb))
                   Next
                   ' Sixteen rows of sixteen 55 bytes make 256 bytes per block; two blocks under
                   ' $A0000 and $A0100, framed by STX and ETX characters, must be taken as
                   ' ASCII-Hex Space and not as ASCII-Octal.
                   Dim hexRows = times(times("55 ", 16) & vbCrLf, 16)
                   Dim t = said(ChrW(2) & "$A0000," & vbCrLf & hexRows & "$A0100," & vbCrLf & hexRows & ChrW(3))
                   Assert.Contains("Likely ASCII-Hex Space [50]", t)
                   Assert.DoesNotContain("ASCII-Octal", t)
                   ' 1024 lines, each a four-digit address and one byte as eight binary digits, so
                   ' the block size found is 1024.
                   t = said(String.Concat(Enumerable.Range(0, 1024).Select(Function(a) a.ToString("0000") & " 01010101" & vbCrLf)))
                   Assert.Contains("SPECT-NOSTX [13]" & vbCrLf & "Block Size is [Dec]1024", t)
                   ' 32 data records of 32 bytes of 55 at addresses 0 to 3E0 (31 x 32) give 1024
                   ' bytes, followed by one closing record.
                   t = said(String.Concat(Enumerable.Range(0, 32).Select(Function(r) "%4E600800000" & (r * 32).ToString("X3") & times("55", 32) & vbCrLf)) & "%0E800800000000" & vbCrLf)
                   Assert.Contains("Extended Tektronix Hex [94]" & vbCrLf & "Block Size is [Dec]1024", t)
                   ' Two leading bytes, FF and 00, ahead of 1024 bytes of AA make 1026 bytes in
                   ' all for the size check.
                   File.WriteAllBytes(bin, {CByte(255), CByte(0)}.Concat(Enumerable.Repeat(CByte(&HAA), 1024)).ToArray())
                   UI.Seen.Clear() : UI.Answer(bin)
                   UI.Fire(f.btnIOP, "OnClick")
                   Assert.True(UI.Said("[11]: Size of a 2708"), String.Join(" | ", UI.Seen))
                   ' The Stag3000 Binary Rubout sum is 127 less.
                   File.WriteAllBytes(bin, Enumerable.Range(0, 256).Select(Function(i) CByte(i)).ToArray())
                   ' With Binary Rubout chosen, the same 0 to 255 file sums to 7F80 - 127 = 7F01.
                   f.txtIOFormat.Text = "D, Binary Rubout"
                   UI.Answer(bin)
                   UI.Fire(f.btnIOP, "OnClick")
                   Assert.Equal("0000 7F01", f.txtFileCS.Text)
               End Sub)
    End Sub

    ' By CRC (8 digits as typed, found in the second half; 0x form, not found in the first) and by
    ' title (matches run across both files; no match); then About CRC32.
    <Fact>
    Public Sub D2_CrcLookup_ByCrcAndByTitle()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   ' Sets title or CRC search, types the text, clicks CRC Chk and returns what the
                   ' CRC32 window shows.
                   Dim result = Function(text As String, title As Boolean) As String
                                    f.chkTitle.Checked = title : f.txtCRC32.Text = text
                                    UI.Fire(f.btnCRC_Chk, "OnClick")
                                    Return PL2260B_Plus.My.MyProject.Forms.frmCRC32.txtCRC32.Text
                                End Function
                   Assert.Contains("Source: crc32Mame-2nd-Half.txt", result("b83afff4", False))
                   Assert.Contains("1: " & "2708.c5".PadLeft(17) & " ; Blank ROM image", result("b83afff4", False))
                   Assert.Contains("Match Not Found", result("0x0D968559", False))
                   ' The lower-case title still matches the Moon Raider rows; row 3 also shows its
                   ' CRC after the title padded to 29.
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
                   ' 300 bytes of i*7 And 255 for i from 1, so values wrap past 255 (37*7 = 259
                   ' gives 3) and no stretch is a plain count.
                   Dim data = Enumerable.Range(1, 300).Select(Function(i) CByte(i * 7 And 255)).ToArray()
                   File.WriteAllBytes(bin, data)
                   For Each t In {"10", "81", "83", "87"}
                       Dim copy = Path.Combine(UI.Dir, "img." & t), back = Path.Combine(UI.Dir, "back" & t & ".bin")
                       ' Each type is made from binary (16), then the copy is turned back into
                       ' binary with Check Source on; the 87 copy is read as source type 82, and
                       ' the round trip must give the original bytes.
                       Xlate(bin, "16", t, copy, False)
                       Xlate(copy, If(t = "87", "82", t), "16", back, True)
                       Assert.Equal(data, File.ReadAllBytes(back))
                   Next
                   Assert.True(UI.Said("Intel Intellec 8/MDS [83]"), String.Join(" | ", UI.Seen))
                   ' Motorola sources: the copy after a leading CR LF, and 32-bit records ending in S7.
                   Dim src = Path.Combine(UI.Dir, "crlf.87"), s3 = Path.Combine(UI.Dir, "s3.87")
                   ' A CR LF put before the Motorola copy must be skipped when it is read as type
                   ' 82.
                   File.WriteAllBytes(src, {CByte(13), CByte(10)}.Concat(File.ReadAllBytes(Path.Combine(UI.Dir, "img.87"))).ToArray())
                   Xlate(src, "82", "16", src & ".bin", False)
                   Assert.Equal(data, File.ReadAllBytes(src & ".bin"))
                   ' Builds one S-record: the count is the data length plus one for the checksum,
                   ' which is the one's complement of the low byte of count plus data. For S7 with
                   ' four zero bytes: count 5, sum 5, Not 5 And 255 = FA, giving S70500000000FA.
                   Dim rec = Function(kind As String, b As Byte()) kind & (b.Length + 1).ToString("X2") & String.Concat(b.Select(Function(x) x.ToString("X2"))) &
                                 ((Not (b.Length + 1 + b.Sum(Function(x) CInt(x)))) And 255).ToString("X2") & vbCrLf
                   ' Ten S3 records of 30 bytes each, at four-byte addresses r*30, cover all 300
                   ' bytes between the S0 header and the S7 record.
                   File.WriteAllText(s3, rec("S0", {0, 0, &H48, &H44, &H52}) &
                                     String.Concat(Enumerable.Range(0, 10).Select(Function(r) rec("S3", New Byte() {0, 0, r * 30 \ 256, r * 30 Mod 256}.Concat(data.Skip(r * 30).Take(30)).ToArray()))) &
                                     rec("S7", {0, 0, 0, 0}))
                   Xlate(s3, "82", "16", s3 & ".bin", False)
                   Assert.Equal(data, File.ReadAllBytes(s3 & ".bin"))
                   ' Binary to Extended Tektronix for a Stag3000 load: an image shorter than one line.
                   Dim tek7 = Function(b As Byte()) Text.Encoding.ASCII.GetString(CType(PL2260B_Plus.ModConvFmts.ConvertD_TO_7(b), Byte()))
                   ' Five bytes fit on one line: the count 11 hex (17) covers every character
                   ' after the percent sign, that is two count, one type, two checksum, address
                   ' length 1, address 0 and ten data digits.
                   Dim tek = tek7({1, 2, 3, 4, 5})
                   Assert.StartsWith("%11618100102030405", tek)
                   Assert.EndsWith("%0A81640000" & vbCrLf, tek)
                   ' A one-byte image, and lines of over 64 KB with 5-digit addresses, each line whole before the next.
                   Assert.Equal("%096111001%0A81640000" & vbCrLf, tek7({1}))
                   ' New Byte(65536) holds 65537 bytes, so addresses need five digits; the first
                   ' line has 26 zero bytes (52 digits) at address 00000, its count 3F (63) is
                   ' 2+1+2+1+5+52, and the next line must start right after it.
                   Assert.StartsWith("%3F61D500000" & New String("0"c, 52) & "%3F6", tek7(New Byte(65536) {}))
                   ' Binary to Motorola over 16 MB: S3 records, ended by the whole S7 record.
                   Dim big = CType(PL2260B_Plus.ModConvFmts.Convert16_TO_87(New Byte(16777216) {}), Byte())
                   Assert.Equal("S70500000000FA" & vbCrLf, Text.Encoding.ASCII.GetString(big, big.Length - 16, 16))
                   ' Closed by its close box instead of Exit: Chk File Frmt asks for its file and checks it.
                   UI.Answer(New Action(Of Form)(Sub(x) x.Close()))
                   UI.Fire(UI.Main().btnXlateFile, "OnClick")
                   UI.Seen.Clear() : UI.Answer(bin, "OK")
                   UI.Fire(UI.Main().btnIOP, "OnClick")
                   Assert.True(UI.Said("Select File to Load") AndAlso UI.Said("File: img.bin"), String.Join(" | ", UI.Seen))
               End Sub)
    End Sub

    ' Drives the translate screen: the source dropped on it, types picked, Convert, Save Copy; Exit
    ' hands back a working main window, and each opening starts empty.
    Private Sub Xlate(src As String, srcType As String, copyType As String, dest As String, check As Boolean)
        ' Holds the source box text as the screen opens; it must be empty every time, even after
        ' an earlier conversion.
        Dim before As String = Nothing
        UI.Answer(New Action(Of Form)(
                  Sub(x)
                      Dim c = Function(name As String) UI.AllControls(x).First(Function(k) k.Name = name)
                      before = c("txtSourceFile").Text
                      ' A drag of plain text comes first, then a file drop; the source must come
                      ' from the file drop.
                      UI.Fire(x, "OnDragEnter", New DragEventArgs(New DataObject(DataFormats.Text, "text"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                      UI.Fire(x, "OnDragEnter", New DragEventArgs(New DataObject(DataFormats.FileDrop, {src}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                      ' The radio buttons are found by name from the type codes, such as rbSrc16
                      ' and rbCopy87.
                      DirectCast(c("rbSrc" & srcType), RadioButton).Checked = True
                      DirectCast(c("rbCopy" & copyType), RadioButton).Checked = True
                      UI.Fire(c("btnConvert"), "OnClick")
                      UI.Fire(c("btnSaveCopy"), "OnClick")
                      If check Then UI.Fire(c("btnChkSrc"), "OnClick")
                      UI.Fire(c("btnExit"), "OnClick")
                  End Sub), dest)
        UI.Fire(UI.Main().btnXlateFile, "OnClick")
        Assert.Equal("", before)
        ' After Exit the main window must be enabled again.
        Assert.True(UI.Main().Enabled)
    End Sub

    <Fact>
    Public Sub D4_SplitInTwoAndCombineBack()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim bin = Path.Combine(UI.Dir, "rom.bin")
                   ' Bytes 0 to 63: the halves sum to 496 (1F0) and 1520 (5F0), which the split
                   ' names carry, and the combined 2016 gives 7E0.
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
                   ' An odd length, with the I/O extensions list missing: the error is said, then
                   ' the dialog opens.
                   File.Delete(Path.Combine(UI.Dir, "IOExtensions.csv"))
                   Dim odd = Path.Combine(UI.Dir, "odd.bin")
                   ' Five bytes split as 2 then 3; their sums, 3 and 12, give the endings _3 and
                   ' _C.
                   File.WriteAllBytes(odd, {1, 2, 3, 4, 5})
                   UI.Answer("OK", odd, "OK")
                   UI.Fire(s.btnSplitFile, "OnClick")
                   Assert.True(UI.Said("Error reading IO Format File"))
                   Assert.Equal({1, 2}, File.ReadAllBytes(Path.Combine(UI.Dir, "odd_a_3.bin")).Select(Function(x) CInt(x)))
                   Assert.Equal({3, 4, 5}, File.ReadAllBytes(Path.Combine(UI.Dir, "odd_b_C.bin")).Select(Function(x) CInt(x)))
               End Sub)
    End Sub

    <Fact>
    Public Sub D5_Interleave_BothOrdersWritten()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim a = Path.Combine(UI.Dir, "ev.bin"), b = Path.Combine(UI.Dir, "od.bin")
                   ' The output alternates the first file's bytes with the second's; 1+2+10+20 hex
                   ' = 33 ends the names of both orders.
                   File.WriteAllBytes(a, {1, 2}) : File.WriteAllBytes(b, {&H10, &H20})
                   UI.Answer("OK", a, b, "OK")
                   UI.Fire(f.btnMergeFiles, "OnClick")
                   Assert.Equal({1, &H10, 2, &H20}, File.ReadAllBytes(Path.Combine(UI.Dir, "ev+od--33.bin")).Select(Function(x) CInt(x)))
                   Assert.Equal({&H10, 1, &H20, 2}, File.ReadAllBytes(Path.Combine(UI.Dir, "od+ev--33.bin")).Select(Function(x) CInt(x)))
                   ' A shorter second file, continued at the length warning: the shorter length is merged.
                   Dim c = Path.Combine(UI.Dir, "sh.bin")
                   ' With one byte in the second file, only one pair is merged: 1 and 30, sum 31.
                   File.WriteAllBytes(c, {&H30})
                   UI.Answer("OK", a, c, "Yes", "OK")
                   UI.Fire(f.btnMergeFiles, "OnClick")
                   Assert.Equal({1, &H30}, File.ReadAllBytes(Path.Combine(UI.Dir, "ev+sh--31.bin")).Select(Function(x) CInt(x)))
               End Sub)
    End Sub

    <Fact>
    Public Sub D6_ByteSwap_WritesRevCopy()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim src = Path.Combine(UI.Dir, "w.bin")
                   ' Bytes are swapped in pairs; the odd last byte 5 stays where it is.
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
                   ' Code 24 is found and its text said; 99 is reported as unknown.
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
                   ' LogicDevice is shared module state, so each step sets it, and the test ends
                   ' with it False.
                   PL2260B_Plus.Module2260.LogicDevice = False
                   ' Block size 2000 hex is 8192 bytes; with a Low programmed state each byte
                   ' reads FF, and 8192 x FF = 1FE000, whose low 16 bits are E000.
                   f.txtWordSize.Text = "8 / Low" : f.txtBlockSize.Text = "2000"
                   UI.Fire(f.txtBlockSize, "OnDoubleClick")
                   Dim c = PL2260B_Plus.My.MyProject.Forms.frmConversion
                   Assert.Equal({"2000", "8192", "E000"}, {c.txtHex.Text, c.txtDec.Text, c.txtChkSm.Text})
                   ' A logic device's fuse count is decimal; a typed hex letter ends the number.
                   PL2260B_Plus.Module2260.LogicDevice = True
                   f.txtBlockSize.Text = "2A"
                   UI.Fire(f.txtBlockSize, "OnDoubleClick")
                   Assert.Equal("3", c.txtHex.Text)
                   PL2260B_Plus.Module2260.LogicDevice = False
                   ' Each double-click toggles a byte count: 4096 decimal becomes 0x1000, and 0xFF
                   ' becomes 255.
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
                   ' Drag enter alone, with no drop, fills the data-file box.
                   UI.Fire(f, "OnDragEnter", New DragEventArgs(New DataObject(DataFormats.FileDrop, {bin}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                   Assert.Equal(bin, f.txtDataFile.Text)
                   UI.Answer(bin)
                   ' The picked path also lands in Module2260.strFileName.
                   UI.Fire(f.txtDataFile, "OnDoubleClick")
                   Assert.True(UI.Said("Select File to Open"))
                   Assert.Equal(bin, PL2260B_Plus.Module2260.strFileName)
               End Sub)
    End Sub

End Class
