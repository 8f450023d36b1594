' Section A of the jobs: session and connection, through the main window's own handlers.
Public Class SessionTests

    ' The programmer stand-in's line, started once for these tests.
    Private Shared Port As String
    Private Shared Function Line() As String
        If Port Is Nothing Then Port = UI.Line(96)
        Return Port
    End Function

    ' Establish/Test Connection on the stand-in's port as model 212 (no CL1 logic module).
    Private Shared Function Connect() As frmMainMenu
        Return UI.Connect(Line(), "No")
    End Function

    <Fact>
    Public Sub A1_SelectProgrammer_FillsModelAndConfiguresForIt()
        UI.Run(Sub()
                   UI.PickModel("UniSite")
                   Dim f = UI.PickModel("Stag3000")
                   Assert.Equal("Stag3000", f.txtProgrammer.Text)
                   Assert.Equal("Type", f.lblICPkg.Text)
                   Assert.Equal("*Family/Pinout", f.lblFamPin.Text) ' not UniSite's "Number of Pins"
                   Assert.Equal("0", f.txtIO_Offset.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub A2_ListPorts_ShowsTheStandInsPort()
        UI.Run(Sub()
                   Dim p = Line(), f = UI.Main()
                   Assert.Contains(p, f.lbxCOMMPort.Items.Cast(Of String))
                   f.lbxCOMMPort.Items.Clear()
                   UI.Fire(f.btnLstPorts, "OnClick")
                   Assert.Contains(p, f.lbxCOMMPort.Items.Cast(Of String))
               End Sub)
    End Sub

    ' Connected: a baud change is cancelled back (with Auto Poll ticked it goes to the port); a port
    ' deselection is accepted and drops the connection, disabling the operation buttons.
    <Fact>
    Public Sub A3_PortOrBaudChangeWhileConnected_AsksAndUndoesOrDisconnects()
        UI.Run(Sub()
                   Dim f = Connect()
                   UI.Answer("Cancel")
                   UI.Fire(f.rbtBaud19200, "OnClick")
                   Assert.True(UI.Said("Selected Baud Rate has changed."))
                   Assert.True(f.rbtBaud9600.Checked)
                   Assert.True(f.btnChkSum.Enabled)
                   f.chkAutoPoll.Checked = True
                   UI.Fire(f.rbtBaud19200, "OnClick")
                   Assert.Equal(19200, f.SerialPort1.BaudRate)
                   f.chkAutoPoll.Checked = False
                   UI.Answer("OK")
                   f.lbxCOMMPort.SelectedIndex = -1
                   Assert.True(UI.Said("Selected Serial Port has changed or has been deselected."))
                   Assert.False(f.btnChkSum.Enabled)
                   Assert.Equal("", PL2260B_Plus.Module2260.comport)
               End Sub)
    End Sub

    ' Saved port, Fam/Pin code and Auto Poll: the start polls the programmer, then connects and
    ' fills version, RAM size, block size and word size from it. A Series 22 connection ends its
    ' RAM probe at the first address the programmer refuses.
    <Fact>
    Public Sub A4_AutoPollAtStart_ConnectsWithFamPin()
        UI.Run(Sub()
                   Dim s = File.ReadAllLines("Settings.txt")
                   s(4) = "0079/0033~4 Fam/Pin code" : s(38) = Line() & "~38Selected Comm Port" : s(43) = "True~43 Auto Polling at Launch"
                   File.WriteAllLines("Settings.txt", s)
                   Dim f = UI.Main()
                   Assert.True(UI.Said("Programmer connection successful!"), String.Join(" | ", UI.Seen))
                   Assert.Equal("5.3", f.txtVersion.Text)
                   Assert.Equal("128kB / 20000Hex", f.txtRAMSize.Text)
                   Assert.Equal("2000", f.txtBlockSize.Text)
                   Assert.Equal("8 / Low", f.txtWordSize.Text)
                   UI.PickModel("Series 22")
                   UI.Connect(Line())
                   Assert.StartsWith("64", f.txtRAMSize.Text)
               End Sub)
    End Sub

    ' The choice made on the handshake screen is saved on its Settings.txt line and set on the
    ' port by the next connection.
    <Fact>
    Public Sub A5_Handshake_ReachesSettingsAndThePort()
        UI.Run(Sub()
                   Line()
                   Dim f = UI.Main()
                   UI.Answer(New Action(Of Form)(Sub(d)
                                                     Dim h = DirectCast(d, frmHandshake)
                                                     h.rbRtsCtsDtr.Checked = True
                                                     UI.Fire(h.btnOK, "OnClick")
                                                 End Sub))
                   UI.Fire(f.btnHandshake, "OnClick")
                   UI.Fire(f.btnSaveSettings, "OnClick")
                   Assert.Equal("True~33 rbRtsCtsDtr Checked", File.ReadAllLines("Settings.txt")(33))
                   f = Connect()
                   Assert.Equal(IO.Ports.Handshake.RequestToSend, f.SerialPort1.Handshake)
                   Assert.True(f.SerialPort1.DtrEnable)
               End Sub)
    End Sub

    ' The monitor logs a connection with its control-character markers; Save puts one row a line
    ' (sent, tab, received) on the clipboard; Clr Msgs empties it.
    <Fact>
    Public Sub A6_SerialMonitor_MarkersSaveAndClear()
        UI.Run(Sub()
                   Line()
                   UI.Fire(UI.Main().btnViewCOMM, "OnClick")
                   Connect()
                   Dim m = PL2260B_Plus.My.MyProject.Forms.frmSerMon
                   Assert.Contains("es" & vbCrLf & "Ucr", m.rtbSend.Text)
                   UI.Fire(m.btnSave, "OnClick")
                   Dim rows = Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.None)
                   Assert.Equal("To Pgmr" & vbTab & "From Pgmr", rows(1))
                   Assert.Contains("Gcr" & vbTab & "5.3>crlf", rows)
                   UI.Fire(m.btnClearMsgs, "OnClick")
                   Assert.Equal("", m.rtbSend.Text & m.rtbReceive.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub A7_ClosingAsksToSave_CancelKeepsOpen_YesSavesAndNextStartRestores()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   f.txtPartNumber.Text = "27C256"
                   f.chkQkConnect.Checked = True
                   Dim m = PL2260B_Plus.My.MyProject.Forms.frmSerMon
                   m.mtxtSerReadTimeout.Text = "003"
                   m.Dispose()
                   UI.Answer("Cancel")
                   f.Close()
                   Assert.False(f.IsDisposed)
                   UI.Answer("Yes")
                   f.Close()
                   Assert.True(f.IsDisposed)
                   Dim s = File.ReadAllLines("Settings.txt")
                   Assert.Equal({"27C256~2 IC Part Number", "003~24 Serial Time-out", "True~40 autoconnect"}, {s(2), s(24), s(40)})
                   Assert.Equal("27C256", UI.Main().txtPartNumber.Text)
                   Assert.True(UI.Main().chkQkConnect.Checked)
                   Assert.Equal("003", PL2260B_Plus.My.MyProject.Forms.frmSerMon.mtxtSerReadTimeout.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub A8_ShowMoreAndExtras_OpenPanelsAndResize()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Dim w = f.Width, h = f.Height
                   UI.Fire(f.btnShowExtras, "OnClick")
                   UI.Fire(f.btnShowMore, "OnClick")
                   Assert.True(f.grpExtras.Visible AndAlso f.grpMore.Visible)
                   Assert.True(f.Width > w AndAlso f.Height > h)
                   UI.Fire(f.btnShowExtras, "OnClick")
                   Assert.False(f.grpExtras.Visible)
                   Assert.True(f.grpMore.Visible)
                   Assert.Equal(w, f.Width)
               End Sub)
    End Sub

    <Fact>
    Public Sub A9_EnableButtons_ForcesOperationButtonsOnAndOff()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   Assert.False(f.btnLoadDevice.Enabled)
                   UI.Fire(f.chkEnable, "OnClick")
                   Assert.True(f.btnLoadDevice.Enabled AndAlso f.btnVerDev.Enabled)
                   UI.Fire(f.chkEnable, "OnClick")
                   Assert.False(f.btnLoadDevice.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub A10_RS232HintsAndAbout_Show()
        UI.Run(Sub()
                   Dim f = UI.Main()
                   UI.Fire(f.btnRS232Hints, "OnClick")
                   Assert.True(PL2260B_Plus.My.MyProject.Forms.frmInterface_Hints.Visible)
                   Assert.Contains("RS-232", PL2260B_Plus.My.MyProject.Forms.frmInterface_Hints.rtfIntfHints.Text)
                   UI.Answer("No")
                   UI.Fire(f.btnAbout, "OnClick")
                   Assert.True(UI.Said("About PROMLink 2260: Application "))
               End Sub)
    End Sub

    ' A raw command the programmer does not know: sent and answered in the monitor, then the
    ' program's own message. A long read with no block size; a Stag3000 that does not answer (a
    ' bare CR) gives the timeout question.
    <Fact>
    Public Sub C13_SendCommand_UnknownGetsNotRecognized()
        UI.Run(Sub()
                   Dim f = Connect()
                   UI.Answer("=zz", "OK")
                   UI.Fire(f.btnSendCmd, "OnClick")
                   Assert.True(UI.Said("Command not recognized or unsupported:"), String.Join(" | ", UI.Seen))
                   Dim m = PL2260B_Plus.My.MyProject.Forms.frmSerMon
                   Assert.StartsWith("ZZcr", m.rtbSend.Text)
                   Assert.StartsWith("?crlf", m.rtbReceive.Text)
                   f.chkLRead.Checked = True
                   UI.Answer("=U", "OK")
                   UI.Fire(f.btnSendCmd, "OnClick")
                   Assert.StartsWith(">crlf", m.rtbReceive.Text)
                   UI.PickModel("Stag3000")
                   UI.Connect(Line())
                   UI.Answer("=Chr(13)", "OK", "No")
                   UI.Fire(f.btnSendCmd, "OnClick")
                   Assert.True(UI.Said("Timeout seconds exceeded!"), String.Join(" | ", UI.Seen))
               End Sub)
    End Sub

End Class
