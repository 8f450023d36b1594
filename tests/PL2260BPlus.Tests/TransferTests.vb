' Transfers between the PC and the programmer's RAM (jobs C3, C4, C14) on model 212, through
' the main window's own handlers, against a freshly powered programmer stand-in on its virtual
' serial line (stubs/line.sh; the test process needs LD_PRELOAD of stubs/bin/ptymodem.so).
Public Class TransferTests

    ' Starts the line and connects as a user does: port, Establish/Test Connection (answering the
    ' CL1 logic-module question), Fam/Pin code, Send Fam/Pin.
    Private Function Connect(famPin As String, Optional logic As Boolean = False) As frmMainMenu
        Dim f = UI.Connect(UI.Line(89), If(logic, "Yes", "No"))
        f.txtFam_Pin.Text = famPin
        UI.Fire(f.btnSendFamPin, "OnClick")
        UI.Seen.Clear()
        Return f
    End Function

    ' Best single proof: a binary goes out as a format-10 frame, its sums fill in and the RAM
    ' checksum that follows agrees; Create File reads RAM back (format 10 for 16) to the same bytes.
    <Fact>
    Public Sub C3_C4_BinaryFile_LoadedChecksumAgrees_SavedBackByteForByte()
        UI.Run(Sub()
                   Dim f = Connect("0079/0033")
                   Dim img = Enumerable.Range(0, &H2000).Select(Function(i) CByte((i * 7 + (i >> 8)) And 255)).ToArray()
                   Dim src = Path.Combine(UI.Dir, "img.bin"), dst = Path.Combine(UI.Dir, "ram.bin")
                   File.WriteAllBytes(src, img)
                   UI.Answer("Cancel") ' a cancelled file dialog leaves the Data File field at C:\
                   UI.Fire(f.btnLoadFile, "OnClick")
                   f.chkSameFile.Checked = True ' "Load same file again" with C:\ in Data File: the dialog still comes up
                   UI.Answer(src)
                   UI.Fire(f.btnLoadFile, "OnClick")
                   Assert.Equal(src, f.txtDataFile.Text)
                   Assert.Equal("8192", f.txtFileBytes.Text)
                   Assert.Equal(img.Sum(Function(b) CInt(b)).ToString("X8").Insert(4, " "), f.txtFileCS.Text)
                   Assert.Equal("0x6F8AE152", f.txtCRC32.Text)
                   Assert.Equal("BD38", f.txtFlukeSig.Text)
                   Assert.Equal(f.txtFileCS.Text.Substring(5), f.txtRAMCS.Text)
                   UI.Answer("=U1", dst)
                   UI.Fire(f.btnCreateFile, "OnClick")
                   Assert.Equal(img, File.ReadAllBytes(dst))
                   Assert.Equal("8257", f.txtBytesFromRam.Text) ' the frame and 50 end nulls, less "> CR LF"
                   ' The saved file (now the Data File) cut to its first half: RAM's sum over the block still
                   ' counts the second half, and the warning says so
                   File.WriteAllBytes(dst, img.Take(&H1000).ToArray())
                   UI.Fire(f.btnLoadFile, "OnClick")
                   Assert.True(UI.Said("CAUTION: File and RAM Checksums do not agree!"), String.Join(" | ", UI.Seen))
               End Sub)
    End Sub

    ' A JEDEC file goes out as it is (212 sends no format command); the programmer's fuse checksum
    ' agrees with the file's C field; Create File as format 91 gets the same fuse map back as JEDEC.
    <Fact>
    Public Sub C3_C4_JedecFile_FuseChecksumAgrees_SavedBackAsJedec()
        UI.Run(Sub()
                   Dim f = Connect("0019/0030", logic:=True)
                   f.txtIOFormat.Text = "91, JEDEC - Full"
                   Dim jed = Chr(2) & "*" & vbCrLf & "PAL16L8 test" & vbCrLf & "QP20*" & vbCrLf & "QF2048*" & vbCrLf & "F0*" & vbCrLf &
                             "L0000 11110000111100001111000011110000*" & vbCrLf & "L0032 01010101010101010101010101010101*" & vbCrLf &
                             "L2016 11111111000000001111111100000000*" & vbCrLf & "C04E2*" & vbCrLf & Chr(3) & "1F8A"
                   Dim src = Path.Combine(UI.Dir, "pal.jed"), dst = Path.Combine(UI.Dir, "back.jed")
                   File.WriteAllText(src, jed)
                   UI.Answer(src)
                   UI.Fire(f.btnLoadFile, "OnClick")
                   Assert.Equal("04E2", f.txtFileCS.Text)
                   Assert.Equal("04E2", f.txtRAMCS.Text)
                   UI.Answer("=", dst)
                   UI.Fire(f.btnCreateFile, "OnClick")
                   Dim back = File.ReadAllText(dst)
                   Assert.Contains("L00000 11110000111100001111000011110000*", back)
                   Assert.Contains("L02016 11111111000000001111111100000000*", back)
                   Assert.Contains("C04E2*", back)
                   ' The same with LF line ends: CRs go in before sending; a cancelled save leaves the file as it was
                   File.WriteAllText(src, jed.Replace(vbCrLf, vbLf))
                   UI.Answer(src, "Yes", "Yes", "Cancel", "Cancel") ' correct the transmission checksum, save, no IC name, cancel
                   UI.Fire(f.btnLoadFile, "OnClick")
                   Assert.Equal("04E2", f.txtRAMCS.Text)
                   Assert.Equal(jed.Replace(vbCrLf, vbLf), File.ReadAllText(src))
               End Sub)
    End Sub

    ' Upload: the command (40] by default) gets the programmer's device list, saved as it came
    ' (.txt) and then as a CSV of index, maker, part, Fam/Pin and ID; another command gets RAM.
    <Fact>
    Public Sub C14_Upload_DeviceListSavedAsTxtAndCsv()
        UI.Run(Sub()
                   Dim f = Connect("0079/0033")
                   f.chkNoFile.Checked = True ' Create File for the sums of RAM (8 KB of nulls) only hands the port back
                   UI.Fire(f.btnCreateFile, "OnClick")
                   Assert.Equal("0000 0000", f.txtFileCS.Text)
                   Dim txt = Path.Combine(UI.Dir, "list.txt")
                   UI.Answer("OK", "=40]", "OK", txt, "Yes")
                   UI.Fire(f.btnUpload, "OnClick")
                   Dim lines = File.ReadAllLines(txt)
                   Assert.Equal(New FileInfo(txt).Length.ToString(), f.txtBytesFromRam.Text)
                   Dim csv = File.ReadAllLines(Path.ChangeExtension(txt, "csv"))
                   Assert.Equal("Index, Mfg, PN, Fam/Pin,ID", csv(0))
                   Assert.Contains("3, Intel,2764A,0079/0033,""8908""", csv)
                   Assert.Equal(Val(lines(0)), csv.Count(Function(l) l <> "") - 1)
                   ' RAM as S-records of one byte each (087A, 1M, 4000; say only ">"), O: over 200 KB in
                   ' 4 KB reads for over 20 s, all saved
                   Dim srec = Path.Combine(UI.Dir, "ram.txt")
                   For Each c In {"087A", "1M", "4000;"}
                       UI.Answer("OK", "=" & c, "OK")
                       UI.Fire(f.btnUpload, "OnClick")
                   Next
                   UI.Answer("OK", "=O", "OK", srec, "No")
                   UI.Fire(f.btnUpload, "OnClick")
                   Assert.Equal({"S1043FFF00BD", "S9030000FC", ">"}, File.ReadAllLines(srec).Skip(&H4000))
               End Sub)
    End Sub


    ' View/Edit RAM: a page of the RAM is read (format 10), the next page shown; an edit goes back
    ' with Save Blk and is there when the page is read again; Restore undoes an unsaved edit;
    ' Copy Hex and Copy ASCII put address-led rows on the clipboard; Exit, and it opens afresh.
    <Fact>
    Public Sub C11_HexEdit_PageEditSaveReadBackRestoreCopy()
        UI.Run(Sub()
                   Dim f = Connect("0079/0033")
                   Dim hex As String = "", ascii As String = "", reread As String = "", restored As String = "", stayed As String = "", pasted As String = ""
                   Dim edit As Action(Of Form) = Nothing
                   edit = Sub(d)
                                                     Dim h = DirectCast(d, frmHexEdit)
                                                     Dim t = h.rtbHexTbl
                                                     ' the form shows while its Load still reads the first page
                                                     If Not h.rtbAddr.Text.StartsWith("00000x") Then UI.Answer(edit) : Return
                                                     UI.Fire(h.btnNext, "OnClick")
                                                     ' the first byte of a row typed as the keyboard does (WM_CHAR), the next one pasted
                                                     t.Select(0, 0)
                                                     For Each k In "5c"
                                                         Dim m = Message.Create(t.Handle, &H102, New IntPtr(AscW(k)), IntPtr.Zero)
                                                         t.GetType().GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t, {m})
                                                     Next
                                                     t.Select(3, 2) : t.SelectedText = "42"
                                                     UI.Answer("No") ' First asks about the unsaved edits; No stays on the page
                                                     UI.Fire(h.btnFirst, "OnClick")
                                                     stayed = h.rtbAddr.Text.Substring(0, 6) & t.Text.Substring(0, 5) & h.btnSave.Enabled
                                                     UI.Fire(h.btnSave, "OnClick")
                                                     UI.Fire(h.btnBack, "OnClick")
                                                     UI.Fire(h.btnNext, "OnClick")
                                                     reread = t.Text.Substring(0, 8)
                                                     t.Select(0, 2) : t.SelectedText = "FF"
                                                     UI.Fire(h.btnRestore, "OnClick")
                                                     restored = t.Text.Substring(0, 8)
                                                     UI.Fire(h.btnCopyHex, "OnClick")
                                                     hex = Clipboard.GetText()
                                                     UI.Fire(h.btnCopyASCII, "OnClick")
                                                     ascii = Clipboard.GetText()
                                                     ' Paste from the menu at the table's start; text that is not hex is refused
                                                     Clipboard.SetText("A5") : t.Select(0, 0) : h.PasteToolStripMenuItem.PerformClick()
                                                     Clipboard.SetText("ZZ") : t.Select(3, 0) : h.PasteToolStripMenuItem.PerformClick()
                                                     pasted = t.Text.Substring(0, 8)
                                                     UI.Answer("Yes") ' ignore the restored, unsaved page
                                                     UI.Fire(h.btnExit, "OnClick")
                                                 End Sub
                   UI.Answer(edit)
                   UI.Fire(f.btnViewRAM, "OnClick")
                   ' Exit hands back a working main window; the next opening starts anew at page 0.
                   Assert.True(f.Enabled)
                   Dim again As Action(Of Form) = Nothing, page As String = ""
                   again = Sub(d)
                               Dim h = DirectCast(d, frmHexEdit)
                               If h.rtbAddr.Text = "012345" Then UI.Answer(again) : Return ' the designer's text until Load reads
                               page = h.rtbAddr.Text.Substring(0, 6) & h.btnSave.Enabled
                               UI.Fire(h.btnExit, "OnClick")
                           End Sub
                   UI.Answer(again)
                   UI.Fire(f.btnViewRAM, "OnClick")
                   Assert.Equal("00000xFalse", page)
                   Assert.True(UI.Said("Proceed to different block without saving"))
                   Assert.Equal("00010x5C 42True", stayed)
                   Assert.Equal("A5 42 00", pasted)
                   Assert.Equal("5C 42 00", reread)
                   Assert.Equal("5C 42 00", restored)
                   Assert.StartsWith("00010x" & vbTab & "5C" & vbTab & "42" & vbTab & "00", hex)
                   Assert.StartsWith("00010x" & vbTab & "\B", ascii)
               End Sub)
    End Sub

    ' Block sizes that are not 256 bytes: a device of 0x980 bytes ends in a 384-byte block that is
    ' read whole, and First then shows 256 bytes again; the 512-byte view copies 32 rows; a
    ' 16-byte device is one row. A programmer that stops answering, then a line that is gone: Save
    ' says so, keeps the edit unsaved and frees the port; View RAM closes after the first command's
    ' time-out.
    <Fact>
    Public Sub C11_HexEdit_OtherBlockSizes_ProgrammerNotAnswering()
        UI.Run(Sub()
                   Dim f = Connect("0079/0033")
                   ' opens View RAM, waits for the first page, does the steps and exits
                   Dim view As Action(Of Action(Of frmHexEdit)) =
                       Sub(steps)
                           Dim a As Action(Of Form) = Nothing
                           a = Sub(d)
                                   Dim h = DirectCast(d, frmHexEdit)
                                   If Not h.rtbAddr.Text.StartsWith("00000x") Then UI.Answer(a) : Return
                                   steps(h)
                                   UI.Fire(h.btnExit, "OnClick")
                               End Sub
                           UI.Answer(a)
                           UI.Fire(f.btnViewRAM, "OnClick")
                       End Sub
                   Dim rows As New List(Of Integer), kept As String = "", hex As String() = Nothing, one As String = ""
                   f.txtBlockSize.Text = "980"
                   view(Sub(h)
                            UI.Fire(h.btnLast, "OnClick")
                            rows.Add(h.rtbAddr.Lines.Length)
                            h.rtbHexTbl.Select(&H170 * 3, 2) : h.rtbHexTbl.SelectedText = "A5" ' byte 0x970, in the last 128
                            UI.Fire(h.btnSave, "OnClick")
                            UI.Fire(h.btnFirst, "OnClick")
                            rows.Add(h.rtbAddr.Lines.Length)
                            UI.Fire(h.btnLast, "OnClick")
                            kept = h.rtbHexTbl.Text.Substring(&H170 * 3, 2)
                        End Sub)
                   Assert.Equal({24, 16}, rows)
                   Assert.Equal("A5", kept)
                   f.txtBlockSize.Text = "2000" : f.rb512.Checked = True
                   view(Sub(h)
                            UI.Fire(h.btnCopyHex, "OnClick")
                            hex = Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.None)
                        End Sub)
                   Assert.Equal(32, hex.Length)
                   Assert.StartsWith("0001Fx" & vbTab, hex(31))
                   f.txtBlockSize.Text = "10"
                   view(Sub(h) one = h.rtbAddr.Text & " " & h.rtbHexTbl.TextLength)
                   Assert.Equal("00000x 48", one)
                   Dim saved = "", sh = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/line.sh"))
                   Dim pause As Action(Of String) = Sub(sig) Diagnostics.Process.Start("kill", sig & " " & File.ReadAllText("/tmp/pl2260-line89/programmer.pid").Trim()).WaitForExit()
                   UI.Fire(f.btnViewCOMM, "OnClick") : PL2260B_Plus.My.MyProject.Forms.frmSerMon.mtxtSerReadTimeout.Text = "002"
                   view(Sub(h)
                            h.rtbHexTbl.Select(0, 2) : h.rtbHexTbl.SelectedText = "A5"
                            pause("-STOP")
                            Try
                                UI.Fire(h.btnSave, "OnClick")
                            Finally
                                pause("-CONT")
                            End Try
                            saved = h.btnSave.Enabled & " " & f.SerialPort1.IsOpen
                            Diagnostics.Process.Start("bash", sh & " stop 89").WaitForExit()
                            UI.Fire(h.btnSave, "OnClick") ' the line is gone: the port does not open
                            saved &= " " & h.btnSave.Enabled
                            UI.Answer("Yes") ' leave the unsaved page
                        End Sub)
                   Assert.Equal(2, UI.Seen.Where(Function(x) x.Contains("Failed sending data to Programmer")).Count())
                   Assert.Equal("True False True", saved)
                   UI.Line(89)
                   Dim no As Action(Of Form) = Nothing
                   no = Sub(d)
                            If TypeOf d Is frmHexEdit Then UI.Answer(no) : Return ' the editor shows while its Load waits
                            UI.Fire(UI.AllControls(d).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "No"), "OnClick")
                        End Sub
                   UI.Seen.Clear()
                   pause("-STOP")
                   Try
                       UI.Answer(no) ' do not extend the wait
                       UI.Fire(f.btnViewRAM, "OnClick")
                   Finally
                       pause("-CONT")
                   End Try
                   Assert.Equal(1, UI.Seen.Where(Function(x) Not x.StartsWith("View / Edit RAM")).Count())
                   Assert.True(UI.Said("Timeout seconds exceeded"))
               End Sub)
    End Sub

End Class
