' Section C of the jobs: programmer operations on model 212 with a memory device (Intel 2764A,
' 8K x 8, blank = FF), through the main window's own handlers, against a freshly powered
' programmer stand-in on its virtual serial line (its RAM starts as 00, the chip in its socket blank).
Public Class OperationTests

    ' Connects to a fresh stand-in as a user does: Fam/Pin code, port, Establish/Test Connection,
    ' Send Fam/Pin.
    Private Shared Function Connect() As frmMainMenu
        UI.Main().txtFam_Pin.Text = "0079/0033"
        Dim f = UI.Connect(UI.Line(98))
        UI.Fire(f.btnSendFamPin, "OnClick")
        Assert.Equal("2000", f.txtBlockSize.Text)
        UI.Seen.Clear()
        Return f
    End Function

    ' Fill (00) and Clear (FF) end with the checksum, a 16-bit sum over the block; the checksum
    ' button alone sums the block the user set.
    <Fact>
    Public Sub C10_C2_ClearAndFillRam_ChecksumShowsTheNewSum()
        UI.Run(Sub()
                   Dim f = Connect()
                   UI.Fire(f.btnClrRAM, "OnClick")
                   Assert.Equal("E000", f.txtRAMCS.Text)
                   UI.Fire(f.btnFillRAM, "OnClick")
                   Assert.Equal("0000", f.txtRAMCS.Text)
                   UI.Fire(f.btnClrRAM, "OnClick")
                   f.txtBlockSize.Text = "1000"
                   UI.Answer("Yes")
                   UI.Fire(f.btnChkSum, "OnClick")
                   Assert.Equal("F000", f.txtRAMCS.Text)
               End Sub)
    End Sub

    ' A blank chip passes blank check and illegal-bit test but does not verify against RAM of 00;
    ' Error Codes then gives that failure's code and text, and after a passing command no error.
    <Fact>
    Public Sub C5_C6_C7_C12_BlankChip_AndTheErrorCode()
        UI.Run(Sub()
                   Dim f = Connect()
                   UI.Fire(f.btnBlankCheck, "OnClick")
                   Assert.Equal("OK", f.txtBlankCheck.Text)
                   UI.Fire(f.btnIllegalBitTest, "OnClick")
                   Assert.Equal("OK", f.txtIllegalBitTest.Text)
                   UI.Fire(f.btnVerDev, "OnClick")
                   Assert.Equal("FAIL", f.txtVerifyDev.Text)
                   Assert.True(UI.Said("Error Definition: Error: 24"), String.Join(" | ", UI.Seen))
                   UI.Seen.Clear()
                   UI.Fire(f.btnErrorCodes, "OnClick")
                   Assert.Equal({"Error Definition: Error: 24" & ChrW(13) & ChrW(10) & "Verify failed."}, UI.Seen.Select(Function(s) s.Substring(0, 43)))
                   UI.Fire(f.btnBlankCheck, "OnClick")
                   UI.Fire(f.btnErrorCodes, "OnClick")
                   Assert.True(UI.Said("NO Errors reported by Programmer."))
               End Sub)
    End Sub

    ' Program burns RAM (00) into the chip and verifies; the chip is then no longer blank, RAM of
    ' FF cannot be burnt over it, and reading the chip back brings its 00s into RAM.
    <Fact>
    Public Sub C9_C1_ProgramThenReadTheChipBack()
        UI.Run(Sub()
                   Dim f = Connect()
                   UI.Fire(f.btnProgDev, "OnClick")
                   Assert.True(UI.Said("Device successfully Programmed and Verified with RAM data!"), String.Join(" | ", UI.Seen))
                   Assert.Equal("OK", f.txtVerifyDev.Text)
                   UI.Fire(f.btnBlankCheck, "OnClick")
                   Assert.Equal("FAIL", f.txtBlankCheck.Text)
                   UI.Fire(f.btnClrRAM, "OnClick")
                   UI.Fire(f.btnIllegalBitTest, "OnClick")
                   Assert.Equal("FAIL", f.txtIllegalBitTest.Text)
                   UI.Fire(f.btnLoadDevice, "OnClick")
                   Assert.Equal("0000", f.txtRAMCS.Text)
                   UI.Fire(f.btnVerDev, "OnClick")
                   Assert.Equal("OK", f.txtVerifyDev.Text)
               End Sub)
    End Sub

    ' Repeat burns and verifies until the chip verifies; while the burn fails (here FF cannot be
    ' burnt over the chip's 00s) it counts the failed passes until the user clears Repeat.
    <Fact>
    Public Sub C9_Repeat_StopsOnVerifyOrCountsFailedBurnsUntilCleared()
        UI.Run(Sub()
                   Dim f = Connect()
                   f.chkRepeat.Checked = True
                   UI.Fire(f.btnProgDev, "OnClick")
                   Assert.True(UI.Said("Total time (min)="), String.Join(" | ", UI.Seen))
                   Assert.Equal("", f.txtRptCnt.Text)
                   UI.Fire(f.btnClrRAM, "OnClick")
                   UI.Answer("OK", "OK", "OK", New Action(Of Form)(Sub(d)
                                                                       f.chkRepeat.Checked = False
                                                                       d.Close()
                                                                   End Sub))
                   UI.Fire(f.btnProgDev, "OnClick")
                   Assert.Equal("2", f.txtRptCnt.Text)
                   Assert.Equal("?", f.txtVerifyDev.Text)
               End Sub)
    End Sub

    ' LogicPak burns through its terminal menu, starting with E1]; a programmer that never shows
    ' the COMMAND prompt after it times out after the Serial Monitor's seconds, and No abandons
    ' the burn.
    <Fact>
    Public Sub C9_LogicPak_NoPromptAfterE1_TimesOut()
        UI.Run(Sub()
                   Dim port = UI.Line(98)
                   Dim f = UI.PickModel("LogicPak")
                   f.txtFam_Pin.Text = "0019/0030"
                   UI.Connect(port)
                   UI.Fire(f.btnSendFamPin, "OnClick")
                   UI.Fire(f.btnViewCOMM, "OnClick")
                   PL2260B_Plus.My.MyProject.Forms.frmSerMon.mtxtSerReadTimeout.Text = "003"
                   UI.Seen.Clear()
                   UI.Answer("No")
                   UI.Fire(f.btnProgDev, "OnClick")
                   Assert.Equal({"Extend Wait Period?", "Program IC Device"}, UI.Seen.Select(Function(s) s.Substring(0, s.IndexOf(":"c))))
                   Assert.True(UI.Said("Did not successfully program Device!"), String.Join(" | ", UI.Seen))
               End Sub, 60)
    End Sub

    ' The electronic ID read from the chip goes to the ID box and opens the cross-reference.
    <Fact>
    Public Sub C8_DeviceID_ThenCrossReference()
        UI.Run(Sub()
                   Dim f = Connect()
                   UI.Fire(f.btnDevID, "OnClick")
                   Assert.Equal("8908", f.txtDevID.Text)
                   Assert.Contains(PL2260B_Plus.My.MyProject.Forms.frmDevice_ID_Search.lstChipID.Items.Cast(Of String),
                                   Function(s) s.StartsWith("8908 - Intel") AndAlso s.Contains("2764A"))
               End Sub)
    End Sub

End Class
