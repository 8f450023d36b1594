' The UniFamily models (UniSite, 2900, 3900, AutoSite; jobs C15, C16 and device use) through the
' main window's own handlers, against a freshly powered programmer stand-in on its virtual serial
' line (stubs/line.sh, /dev/ttyUSB88), which answers as one UniSite.
Public Class UniFamilyTests

    ' A fresh stand-in; picks UniSite in frmModel and connects as a user does.
    Private Function Connect() As frmMainMenu
        Dim port = UI.Line(88)
        Dim f = UI.PickModel("UniSite")
        UI.Connect(port)
        UI.Seen.Clear()
        Return f
    End Function

    ' 0A] names the type, 01] gives the modules, the RAM size from its 64 KB banks and the adapter
    ' code, named from UniFamily-Adapts.csv.
    <Fact>
    Public Sub C15_SystemConfig_ShowsTypeModulesRamAndAdapter()
        UI.Run(Sub()
                   Dim f = Connect()
                   UI.Fire(f.btnUSiteSystCfg, "OnClick")
                   Dim c = PL2260B_Plus.My.MyProject.Forms.frmSysConf
                   Assert.True(c.Visible, String.Join(" | ", UI.Seen))
                   Assert.Equal("UniSite", c.txtPrgmType.Text)
                   Assert.Equal("Site 48 V03", c.txtPSMMod.Text)
                   Assert.Equal("01: DIP 600-mil ZIF socket", c.txtSocketAdap.Text)
                   Assert.Equal("128kB / 20000Hex", f.txtRAMSize.Text)
               End Sub)
    End Sub

    ' A device chosen by maker and part (listed after a part that fills two rows, which is listed
    ' once; the parts with its Fam/Pin shown) goes out as 33], 34], R; Clear RAM ends with the 2F]
    ' checksum and the electronic ID comes by 203]; with no company, Copy Device to RAM aborts.
    <Fact>
    Public Sub SelectDevice_ByCompanyAndPart_ChecksumAndId()
        UI.Run(Sub()
                   Dim rows = File.ReadAllLines("UniFamily-Mem.csv").ToList()
                   rows.Insert(6, "5,Intel,Mem,2716,EPROM,PLCC32,PLCC32 Adap,0079/0023,8.6,1,32,7")
                   File.WriteAllLines("UniFamily-Mem.csv", rows)
                   Dim f = Connect()
                   Dim others As New List(Of String)
                   UI.Answer(New Action(Of Form)(Sub(d)
                                                     Dim s = DirectCast(d, frmDevSelect)
                                                     s.lstCompany.SelectedItem = "Intel"
                                                     s.lstPartNumber.SelectedItem = s.lstPartNumber.Items.Cast(Of String).First(Function(x) x.StartsWith("2764A,"))
                                                     UI.Fire(s.btnShowOthers, "OnClick")
                                                     others.AddRange(s.lstOthers.Items.Cast(Of String))
                                                     UI.Fire(s.btnOK, "OnClick")
                                                 End Sub))
                   UI.Fire(f.btnSelectDev, "OnClick")
                   Assert.Equal({"Intel"}, others.Select(Function(x) x.Split(","c)(0)))
                   Assert.Contains("0079/0033", others(0))
                   Assert.Equal("2764A", f.txtPartNumber.Text)
                   Assert.Equal("28", f.txtFam_Pin.Text)
                   Assert.Equal("2000", f.txtBlockSize.Text)
                   Assert.Equal("8 / Low", f.txtWordSize.Text)
                   UI.Fire(f.btnClrRAM, "OnClick")
                   Assert.Equal("E000", f.txtRAMCS.Text)
                   Assert.StartsWith("2F]cr", PL2260B_Plus.My.MyProject.Forms.frmSerMon.rtbSend.Text)
                   UI.Fire(f.btnDevID, "OnClick")
                   Assert.Equal("8908", f.txtDevID.Text)
                   Assert.StartsWith("203]cr", PL2260B_Plus.My.MyProject.Forms.frmSerMon.rtbSend.Text)
                   f.txtCompany.Text = ""
                   UI.Answer("Yes")
                   UI.Fire(f.btnLoadDevice, "OnClick")
                   Assert.True(UI.Said("Company or P/N not found!"))
                   Assert.Equal("8908", f.txtDevID.Text) ' not read: the copy resets it to "DevID"
               End Sub)
    End Sub

    ' 63] restarts the programmer; with Auto Poll ticked the program finds it again and connects.
    <Fact>
    Public Sub C16_Reboot_AutoPollConnectsAgain()
        UI.Run(Sub()
                   Dim f = Connect()
                   f.chkAutoPoll.Checked = True
                   UI.Fire(f.btnUsiteReboot, "OnClick")
                   Assert.True(UI.Said("Programmer connection successful!"), String.Join(" | ", UI.Seen))
                   Assert.Contains("63]cr", PL2260B_Plus.My.MyProject.Forms.frmSerMon.rtbSend.Text)
               End Sub)
    End Sub

End Class
