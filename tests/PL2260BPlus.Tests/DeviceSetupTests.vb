' Section B of the jobs: device and format setup, through the main window's own handlers.
Public Class DeviceSetupTests

    ' Connected to a fresh stand-in as model 212 (no CL1 logic module).
    Private Shared Function Connect() As frmMainMenu
        Return UI.Connect(UI.Line(97), "No")
    End Function

    ' Drives frmDevSelect as a user does: makers and newest version (the file's last row counts),
    ' maker, part, a row marked "*" refused, the parts with the same Fam/Pin, then Select Device
    ' and Close.
    <Fact>
    Public Sub B1_SelectDevice_ListsPartsAndCopiesChoiceToMainMenu()
        UI.Run(Sub()
                   File.AppendAllText("212Mem.csv", "12,Zeta,Mem,ZT27C010,EPROM,DIP32,0079/0040,0,V5.9,,32" & vbCrLf)
                   Dim f = UI.Main()
                   Dim parts = 0, others = 0, makers As String = "", version As String = ""
                   UI.Answer(New Action(Of Form)(Sub(d)
                                                     Dim s = DirectCast(d, frmDevSelect)
                                                     makers = String.Join(" ", s.lstCompany.Items.Cast(Of String))
                                                     version = s.lblVersion.Text
                                                     s.lstCompany.SelectedItem = "Intel"
                                                     parts = s.lstPartNumber.Items.Count
                                                     s.lstPartNumber.SelectedIndex = 3 ' 2764A, *PLCC32
                                                     UI.Fire(s.btnOK, "OnClick")
                                                     s.lstPartNumber.SelectedIndex = 2
                                                     UI.Fire(s.btnShowOthers, "OnClick")
                                                     others = s.lstOthers.Items.Count
                                                     UI.Fire(s.btnOK, "OnClick")
                                                 End Sub))
                   UI.Fire(f.btnSelectDev, "OnClick")
                   Assert.EndsWith("Intel Zeta", makers)
                   Assert.Equal("Ver: 5.9", version)
                   Assert.Equal(5, parts)
                   Assert.True(UI.Said("Can not select this device."))
                   Assert.Equal(2, others)
                   Assert.Equal({"Intel", "2764A", "DIP28", "0079/0033", "V4.8"},
                                {f.txtCompany.Text, f.txtPartNumber.Text, f.txtPackage.Text, f.txtFam_Pin.Text, f.txtVer.Text})
               End Sub)
    End Sub

    ' On a PSX500/1000 the version limit hides newer rows (the chosen row is mapped back past
    ' them) and Show Device Notes looks the row's footnote up in PSX500-FN.str.
    <Fact>
    Public Sub B1_SelectDevice_VersionLimitAndDeviceNotes()
        UI.Run(Sub()
                   Dim f = UI.PickModel("PSX500/1000")
                   Dim listed As New List(Of String)
                   UI.Answer(New Action(Of Form)(Sub(d)
                                                     Dim s = DirectCast(d, frmDevSelect)
                                                     s.txtVer.Text = "4.0"
                                                     s.chkVer.Checked = True
                                                     s.chkShowDevNotes.Checked = True
                                                     s.lstCompany.SelectedItem = "Intel"
                                                     listed.AddRange(s.lstPartNumber.Items.Cast(Of String))
                                                     s.lstPartNumber.SelectedIndex = 1
                                                     UI.Fire(s.btnOK, "OnClick")
                                                 End Sub))
                   UI.Fire(f.btnSelectDev, "OnClick")
                   Assert.Equal({"2732A", "2764A", "27128A"}, listed.Select(Function(x) x.Split(","c)(0)))
                   Assert.Equal("V4.0 Notes:A", f.txtVer.Text)
                   Assert.True(PL2260B_Plus.My.MyProject.Forms.frmDeviceNotes.Visible)
                   Assert.Contains("Package not supported by this adapter set", PL2260B_Plus.My.MyProject.Forms.frmDeviceNotes.txtNotes.Text)
               End Sub)
    End Sub

    ' Clicking the adapter box takes the selected part's adapter (past the rows the version limit
    ' hides); a double-click lists that adapter's parts of every maker, and the chosen row is copied.
    ' Reopened: the box cleared and filled by a click, picking another maker lists the adapter's
    ' parts too; the parts with the chosen one's Fam/Pin are shown and the chosen row is copied.
    <Fact>
    Public Sub B1_SelectDevice_ByAdapter()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim listed = 0, others = 0
                   UI.Answer(New Action(Of Form)(Sub(d)
                                                     Dim s = DirectCast(d, frmDevSelect)
                                                     s.txtVer.Text = "4.9"
                                                     s.chkVer.Checked = True
                                                     s.lstCompany.SelectedItem = "AMD"
                                                     s.lstPartNumber.SelectedIndex = 0 ' AM27C256, PLCC32
                                                     UI.Fire(s.txtModule, "OnClick")
                                                     UI.Fire(s.txtModule, "OnDoubleClick")
                                                     listed = s.lstPartNumber.Items.Count
                                                     s.lstPartNumber.SelectedIndex = 1 ' Atmel, AT28C64, PLCC32
                                                     UI.Fire(s.btnOK, "OnClick")
                                                 End Sub), New Action(Of Form)(Sub(d)
                                                     Dim s = DirectCast(d, frmDevSelect)
                                                     UI.Fire(s.btnClrTxtModule, "OnClick")
                                                     s.lstCompany.SelectedItem = "AMD"
                                                     s.lstPartNumber.SelectedIndex = 0
                                                     UI.Fire(s.txtModule, "OnClick")
                                                     s.lstCompany.SelectedItem = "Atmel"
                                                     s.lstPartNumber.SelectedIndex = 1 ' Atmel, AT28C64, PLCC32
                                                     UI.Fire(s.btnShowOthers, "OnClick")
                                                     others = s.lstOthers.Items.Count ' DIP28 and PLCC32
                                                     UI.Fire(s.btnOK, "OnClick")
                                                 End Sub))
                   UI.Fire(f.btnSelectDev, "OnClick")
                   Assert.Equal(2, listed)
                   Assert.Equal({"Atmel", "AT28C64", "PLCC32", "ADP-PLCC32"},
                                {f.txtCompany.Text, f.txtPartNumber.Text, f.txtPackage.Text, f.txtAdapter.Text})
                   f.txtCompany.Text = ""
                   UI.Fire(f.btnSelectDev, "OnClick")
                   Assert.Equal({"Atmel", "AT28C64", "PLCC32", "ADP-PLCC32"},
                                {f.txtCompany.Text, f.txtPartNumber.Text, f.txtPackage.Text, f.txtAdapter.Text})
                   Assert.Equal(2, others)
               End Sub)
    End Sub

    ' Find P/N in the selected programmer's list, with the wall chart's array size; a double-click
    ' on a row copies it to the main menu.
    <Fact>
    Public Sub B2_FindDevice_FindsPartAndDoubleClickCopiesIt()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim rows = 0, size = ""
                   UI.Answer(New Action(Of Form)(Sub(d)
                                                     Dim s = DirectCast(d, frmFindDevice)
                                                     s.txtICPN.Text = "2764"
                                                     UI.Fire(s.btnFindPN, "OnClick")
                                                     rows = s.lstDevices.Items.Count
                                                     size = s.txtArraySize.Text
                                                     s.lstDevices.SelectedIndex = 0
                                                     UI.Fire(s.lstDevices, "OnDoubleClick")
                                                 End Sub))
                   UI.Fire(f.btnFindDevice, "OnClick")
                   Assert.Equal(2, rows)
                   Assert.Equal("2764A: 8192x8 / 2000", size)
                   Assert.Equal({"Intel", "2764A", "DIP28", "0079/0033", "V4.8"},
                                {f.txtCompany.Text, f.txtPartNumber.Text, f.txtPackage.Text, f.txtFam_Pin.Text, f.txtVer.Text})
               End Sub)
    End Sub

    ' A module search reads every programmer's list; the wall chart's size search and Save List
    ' write the found rows under their heading; a version that is no number is refused once.
    <Fact>
    Public Sub B2_FindDevice_ModuleAllListsAndWallChartSizeSaved()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim modules = 0, saved = Path.Combine(UI.Dir, "size.txt")
                   UI.Answer(New Action(Of Form)(Sub(d)
                                                     Dim s = DirectCast(d, frmFindDevice)
                                                     s.txtModule.Text = "ADP-PLCC32"
                                                     UI.Fire(s.btnFindModule, "OnClick")
                                                     modules = s.lstDevices.Items.Count
                                                     s.txtSizeArray.Text = "8192*8"
                                                     UI.Fire(s.btnFindArray, "OnClick")
                                                     UI.Fire(s.btnSaveList, "OnClick")
                                                     s.txtVer.Text = "x"
                                                     UI.Fire(s.btnFindModule, "OnClick")
                                                     s.Close()
                                                 End Sub), saved, "OK")
                   UI.Fire(f.btnFindDevice, "OnClick")
                   Assert.Equal(1, UI.Seen.Where(Function(s) s.Contains("Version must be numeric only!")).Count())
                   Assert.True(modules > 20)
                   Dim lines = File.ReadAllLines(saved)
                   Assert.StartsWith("Mfg,", lines(0))
                   Assert.Equal({"Atmel", "Intel", "Generic"}, lines.Skip(1).Select(Function(l) l.Split(" "c)(0)))
                   Assert.True(UI.Said("File saved !"))
               End Sub)
    End Sub

    ' Memory devices see every format but JEDEC; the main menu's format is preselected; the record
    ' length is checked when the box is left.
    <Fact>
    Public Sub B3_IOFormat_ListsFormatsForModelAndSetsChoice()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim count = "", preselected = ""
                   UI.Answer(New Action(Of Form)(Sub(d)
                                                     Dim s = DirectCast(d, frmIOFormat)
                                                     count = s.txtNumbFormats.Text
                                                     preselected = s.lstIOFormat.Text
                                                     s.mtxtRecLength.Text = "300"
                                                     UI.Fire(s.mtxtRecLength, "OnLostFocus")
                                                     s.lstIOFormat.SelectedIndex = s.lstIOFormat.FindString("87,")
                                                     UI.Fire(s.btnOK, "OnClick")
                                                 End Sub))
                   UI.Fire(f.btnIOFormat, "OnClick")
                   Assert.Equal("10", count)
                   Assert.Equal("16, Absolute Binary * !, n/a", preselected)
                   Assert.True(UI.Said("Must be less than 253"))
                   Assert.Equal("87, Motorola EXORmacs", f.txtIOFormat.Text)
               End Sub)
    End Sub

    ' Address boxes take hex digits only; the security fuse needs OK; short and long read are a
    ' pair.
    <Fact>
    Public Sub B5_AddressAndOptionEntry()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim g As New KeyPressEventArgs("g"c), a As New KeyPressEventArgs("a"c)
                   UI.Fire(f.txtStartRAMAddr, "OnKeyPress", g)
                   UI.Fire(f.txtIO_Offset, "OnKeyPress", a)
                   Assert.True(g.Handled)
                   Assert.False(a.Handled)
                   UI.Answer("Cancel", "OK")
                   f.chkSecFuse.Checked = True
                   Assert.False(f.chkSecFuse.Checked)
                   f.chkSecFuse.Checked = True
                   Assert.True(f.chkSecFuse.Checked)
                   Assert.True(UI.Said("Caution! This will enable the Security Fuse."))
                   f.chkLRead.Checked = True
                   Assert.False(f.chkSRead.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub B6_ClearIC_EmptiesDeviceFields()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   For Each t In {f.txtCompany, f.txtPartNumber, f.txtPackage, f.txtFam_Pin, f.txtVer, f.txtAdapter}
                       t.Text = "x"
                   Next
                   UI.Fire(f.btnClrIC, "OnClick")
                   Assert.All({f.txtCompany, f.txtPartNumber, f.txtPackage, f.txtFam_Pin, f.txtVer, f.txtAdapter},
                              Sub(t) Assert.Equal("", t.Text))
               End Sub)
    End Sub

    ' Enter in the ID box lists the parts with that electronic ID from the three ID files; with no
    ' ID, the IDs of parts like the main menu's P/N.
    <Fact>
    Public Sub B7_ElectronicID_ByIdAndByPartNumber()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim list = PL2260B_Plus.My.MyProject.Forms.frmDevice_ID_Search.lstChipID
                   f.txtDevID.Text = "8908"
                   UI.Fire(f.txtDevID, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Dim byId = list.Items.Cast(Of String).Where(Function(s) s.StartsWith("8908 - Intel")).ToList()
                   Assert.Equal(4, byId.Count)
                   Assert.Contains(byId, Function(s) s.Contains("- 2764A-2 ") AndAlso s.EndsWith("- 0079/0033"))
                   f.txtDevID.Text = ""
                   f.txtPartNumber.Text = "AM27C512"
                   UI.Fire(f.txtDevID, "OnDoubleClick")
                   Assert.Equal(3, list.Items.Cast(Of String).Count(Function(s) s.StartsWith("AM27C512   - AMD") AndAlso s.EndsWith("- 0191")))
                   ' A missing ID file is reported and skipped; a long P/N and maker are listed.
                   File.Delete("GQ-4X-Ver6_38_ChipID.csv")
                   File.AppendAllText("212-V5.3-Mem-upload.csv", "9,Advanced Micro Devices,AM27C512-150DC,0079/0036,0191" & vbCrLf)
                   f.txtPartNumber.Text = "AM27C512-150DC"
                   UI.Fire(f.txtDevID, "OnDoubleClick")
                   Assert.Contains("AM27C512-150DC - Advanced Micro Devices - AM27C512-1 - 0191", list.Items.Cast(Of String))
                   f.txtDevID.Text = "8908"
                   UI.Fire(f.txtDevID, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal(2, UI.Seen.Where(Function(s) s.Contains("Error reading IC part numbers File: GQ-4X-Ver6_38_ChipID.csv")).Count())
               End Sub)
    End Sub

    ' A typed Fam/Pin code is sent; a block size that differs from the device's is kept or, on No,
    ' replaced by the full device size.
    <Fact>
    Public Sub B4_SendFamPin_FillsWordSizeAndOffersFullBlock()
        UI.Run(Sub()
                   Dim f = Connect()
                   f.txtFam_Pin.Text = "0099/0040"
                   f.txtBlockSize.Text = "1000"
                   UI.Answer("No")
                   UI.Fire(f.btnSendFamPin, "OnClick")
                   Assert.True(UI.Said("Block Size?"))
                   Assert.Equal("10000", f.txtBlockSize.Text)
                   Assert.Equal("16 / Low", f.txtWordSize.Text)
               End Sub)
    End Sub

End Class
