' Handles replies and failures from a device programmer on a serial port, and drives its blank
' check, checksum, copy-to-RAM and verify operations. ErrorFind and PSXFootnoteFind look up a code
' in a plain-text definition file, where header lines containing "|-" start an entry and the lines
' after a header hold the text shown to the user. The handlers share form-level state: the command
' goes out through Send_CommPort, strCmdStatus is checked for "Fail", and the reply is read from
' strRead. Most handlers run PreConnectionTests first, then send family/pinout and memory
' parameters before the main command.
Imports System.IO.Ports
Imports System.IO
Imports System.DirectoryServices

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks only at the first character of the last reply: "?" means the programmer rejected
    ''' strCmd, so the command is shown and the wait message cleared, while "F" answers by sending
    ''' "X". Any other reply is ignored.
    ''' </summary>
    Private Sub ProgrammerError()
        If Strings.Left(strRead, 1) = "?" Then
            Beep()
            MsgBox("Programmer did not understand last message: " & strCmd, CriticalOKOnly)
            WaitMsg("Off")
        ElseIf Strings.Left(strRead, 1) = "F" Then
            ' Overwrites strCmd, so after this branch the previous command text is no longer
            ' available to other handlers.
            strCmd = "X"
            Send_CommPort(strCmd, "Short")
        End If
    End Sub

    ''' <summary>
    ''' Copies the port name, baud rate and handshake choice from the UI into SerialPort1, but only
    ''' while the port is closed; selections changed while it is open take effect only after it is
    ''' closed and this runs again. The port is not opened here.
    ''' </summary>
    Private Sub CommPortSetup()

        comport = lbxCOMMPort.SelectedItem  'Serial Comm Port names vary from machine to machine
        Dim baudrate As String
        ' Falls back to 38400 when neither the 9600 nor the 19200 option is checked.
        If rbtBaud9600.Checked = True Then baudrate = 9600 Else If rbtBaud19200.Checked = True Then baudrate = 19200 Else baudrate = 38400
        If SerialPort1.IsOpen = False Then
            With SerialPort1 '\\ Serial Comm Port names vary from machine to machine
                .PortName = comport
                .BaudRate = baudrate
                .Parity = Parity.None
                .DataBits = 8
                .StopBits = StopBits.One
                .ReadTimeout = 2500
                .WriteTimeout = 2500
                .Handshake = Handshake.None
                ' These are defaults; each branch below changes only what it sets, so for example
                ' the XonXoff choice leaves DtrEnable False and RtsEnable untouched.
                .DtrEnable = False

                ' The first checked option wins. Default and RtsCts both use RequestToSend, but
                ' Default also forces RtsEnable off; if no option is checked, Handshake stays
                ' None.
                If frmHandshake.rbDefault.Checked = True Then
                    .Handshake = Handshake.RequestToSend
                    .RtsEnable = False

                ElseIf frmHandshake.rbRtsCts.Checked = True Then
                    .Handshake = Handshake.RequestToSend

                ElseIf frmHandshake.rbXonXoff.Checked = True Then
                    .Handshake = Handshake.XOnXOff

                ElseIf frmHandshake.rbRtsCtsDtr.Checked = True Then
                    .Handshake = Handshake.RequestToSend
                    .DtrEnable = True

                ElseIf frmHandshake.rbNone.Checked = True Then
                    .Handshake = Handshake.None

                ElseIf frmHandshake.rbXonXoffRTS.Checked = True Then
                    .RtsEnable = True
                    .Handshake = Handshake.RequestToSendXOnXOff
                End If

            End With
        End If

    End Sub

    ''' <summary>
    ''' Reads PSX-FN.STR by relative path, so it is looked up in the current working directory.
    ''' Header lines contain "|-F" and everything from the fourth character on is the footnote name:
    ''' for a header "|-FA3" (length 5), Mid(s, 4, 2) gives "A3".
    ''' </summary>
    Sub PSXFootnoteFind(ByVal strFootnote As String)
        Dim stream As StreamReader
        Dim FilePath As String = "PSX-FN.STR"
        If My.Computer.FileSystem.FileExists(FilePath) = False Then
            Beep()
            MsgBox("Footnote defintion file not found!", CriticalOKOnly, "Get 'PSX-FN.STR' Definition File")
            Exit Sub
        Else
            Try
                stream = My.Computer.FileSystem.OpenTextFileReader(FilePath)
            Catch exc As Exception
                MessageBox.Show(strFootnote & " footnote not find the error definition file: PSX-FN.STR." & vbCrLf & "Will abort.")
                Exit Sub
            End Try
            Dim strFoundFootnote As String, strError As String, sLineLen As Integer
            Dim sline As String
            strError = "Error: " & strFootnote 'built-up footnote- a string could have multiple lines
            ' Scans top to bottom; the first header whose name equals strFootnote exactly is used,
            ' and later duplicates are never reached.
            While Not stream.EndOfStream
                sline = stream.ReadLine() 'get next line
                If sline.Contains("|-F") Then
                    'these 2 lines of code find the cell in follow line
                    sLineLen = Len(sline)
                    strFoundFootnote = Mid(sline, 4, sLineLen - 3)

                    If strFoundFootnote = strFootnote Then
                        sline = stream.ReadLine() 'get next line

                        ' Collects the entry's text lines until the next "|-F" header or the end
                        ' of the file.
                        While sline.Contains("|-F") = False And Not stream.EndOfStream
                            strError = strError & vbCrLf & sline 'next line
                            sline = stream.ReadLine() ' read next line

                        End While
                        Beep()
                        MsgBox(strError, InfoOKOnly, "Device Footnote")
                        Exit Sub
                    End If
                End If
            End While
            Beep()
            ' Reached only when no header matched, giving a message such as "Footnote unknown:
            ' Error: A3".
            strError = "Footnote unknown: " & strError 'did not find any failure, shd not be here
            MsgBox(strError, CriticalOKOnly, "Device Footnote")
        End If
    End Sub

    ''' <summary>
    ''' Picks the definition file by strModel and calls GetProgTest before reading ModelSelected and
    ''' DecProgTest. An entry matches only when its two-character code equals the first two
    ''' characters of strFailCode and its hex mask covers every bit of DecProgTest.
    ''' </summary>
    Sub ErrorFind(ByVal strFailCode As String)
        'This subroutine looks up a failcode found in the Pl_Error.STR file and displays details about the failure

        Dim FilePath As String
        If Not strModel = "Stag3000" Then
            FilePath = "PLERROR.STR"
        Else
            FilePath = "StagErr.STR"
            strFailCode = Mid$(strFailCode, 3, 2) '"R2,31]" -> 31
        End If
        GetProgTest()
        If ModelSelected = False Then
            Beep()
            MsgBox("A programmer must be selected", CriticalOKOnly, "Establish Connection")
            Exit Sub
        Else
            If My.Computer.FileSystem.FileExists(FilePath) = False Then
                Beep()
                MsgBox("Error defintion file not found!", CriticalOKOnly, "Get '" & FilePath & "', Error Definition File")
                Exit Sub
            End If
            Dim testresult As Integer, stream As StreamReader, strError As String, sLineLen, sDotPos, DecAlgoMode_Bin As Integer, strFoundFailCode, strDigiAlgo As String
            Dim sline As String

' Target of the retry below, which reopens the file for a second pass with a different
' DecProgTest.
TryAgain:
            Try
                stream = My.Computer.FileSystem.OpenTextFileReader(FilePath)
            Catch exc As Exception
                MessageBox.Show(strFailCode & " error occured but did not find the error definition file: PLERROR.STR." & vbCrLf & "Will abort.")
                Exit Sub
            End Try
            strError = "Error: " & strFailCode 'built-up error
            While Not stream.EndOfStream
                sline = stream.ReadLine() 'get next line
                If sline.Contains("|-") Then
                    ' Drops anything from "~" onward and trims, so trailing notes do not end up in
                    ' the hex mask text.
                    If Not InStr(sline, "~") = 0 Then
                        sline = Strings.Left(sline, (InStr(sline, "~") - 1))
                        sline = Trim(sline)
                    End If
                    'these 2 lines of code find the cell in follow line
                    sLineLen = Len(sline)
                    ' The code runs from character 4 up to the first dot, and the mask is
                    ' everything after the dot. For an 8-character header with the dot at position
                    ' 6, the code is characters 4–5 and the mask is characters 7–8, so a mask of
                    ' "1A" parses to 26.
                    sDotPos = InStr(sline, ".")
                    strFoundFailCode = Mid$(sline, 4, (sDotPos - 4))
                    strDigiAlgo = Strings.Right(sline, sLineLen - sDotPos)
                    ' Each header must contain a dot followed by valid hex text; Convert.ToInt32
                    ' throws otherwise, and nothing here catches it.
                    DecAlgoMode_Bin = Convert.ToInt32(strDigiAlgo, 16)
                    ' Example: with DecProgTest = &H10 and mask &H1A, &H1A And &H10 = &H10, so the
                    ' entry applies; with DecProgTest = &H04 the result is 0, so the entry is
                    ' skipped.
                    testresult = DecAlgoMode_Bin And DecProgTest  'make sure the test program code matches selected program code
                    If testresult = DecProgTest Then 'make sure the test program code matches selected program code
                        'this line of code look for the failcode of error found in pl_error.STR file that was sent by programmer
                        If strFoundFailCode = Strings.Left(strFailCode, 2) Then
                            sline = stream.ReadLine() 'get next line
                            While sline.Contains("|-") = False And Not stream.EndOfStream
                                strError = strError & vbCrLf & sline 'next line
                                sline = stream.ReadLine() ' read next line
                            End While
                            stream.Close()
                            Beep()
                            MsgBox(strError, InfoOKOnly, "Error Definition")
                            Exit Sub
                        End If
                    End If
                End If
            End While
            stream.Close()
            ' When nothing matched and DecProgTest has any of bits &H02, &H08 or &H10 set, the
            ' search is retried once with &H100. Because &H100 And &H1A = 0, a second miss falls
            ' through instead of looping. DecProgTest remains &H100 afterwards.
            testresult = DecProgTest And &H1A 'Check for PLS programmer
            If Not testresult = 0 Then
                DecProgTest = &H100
                GoTo TryAgain
            End If
            Beep()
            ' For example: "Error unknown: Error: 31".
            strError = "Error unknown: " & strError 'did not find any failure, shd not be here
            MsgBox(strError, CriticalOKOnly, "Error Definition")
        End If
    End Sub

    '--------PROGRAMMER MENU COMMANDS------------

    Private Sub btnBlankCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBlankCheck.Click

        btn = CType(sender, Button)
        If PreConnectionTests() = False Then Exit Sub
        SendFamPinOut()

        ' Memory parameters are skipped for LogicPak and for logic devices, and a failure there
        ' aborts before the blank check is sent.
        If strModel <> "LogicPak" Then
            If LogicDevice = False Then
                MemoryParameters()
                If strCmdStatus = "Fail" Then Exit Sub
            End If
        End If

        sendchkID()

        txtBlankCheck.Text = "?"
        WaitMsg("On")
        start_time = Now()
        strCmd = "B" 'Blank Check
        ' Stag3000 uses "E" for the same operation.
        If strModel = "Stag3000" Then strCmd = "E"
        Send_CommPort(strCmd, "Long")
        ' The elapsed time covers the whole exchange inside Send_CommPort, not only the device
        ' operation.
        stop_time = Now()
        WaitMsg("Off")

        'Display results
        If strCmdStatus = "Fail" Then
            txtBlankCheck.Text = "FAIL"
            Exit Sub
        End If

        elapsed_time = stop_time.Subtract(start_time)
        txtBlankCheck.Text = "OK"
        Beep()
        If chkShowInfo.Checked = True Then
            MsgBox("Device blank check in " + elapsed_time.TotalSeconds.ToString("0.0") + " seconds!", InfoOKOnly, "Device Blank Check")
        End If


    End Sub

    ''' <summary>
    ''' Not offered for bUniFamily models; otherwise sends family/pinout on its own and reports
    ''' failure only when chkShowInfo is checked.
    ''' </summary>
    Private Sub btnSendFamPin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSendFamPin.Click
        ' Send Family & Pinout Code to Programmer

        If bUniFamily = True Then 'not a valid programmer model group for this option
            MsgBox("Not applicable for selected programmer Model", MsgBoxStyle.Information, "Send Family/Pinout Code to Programmer")
            Exit Sub
        End If

        If PreConnectionTests() = False Then Exit Sub
        ' Reset so the check below reflects this send rather than a "Fail" left over from an
        ' earlier command.
        strCmdStatus = "Pass"
        SendFamPinOut()

        Beep()
        If strCmdStatus = "Fail" Then
            If chkShowInfo.Checked = True Then MsgBox("Sending Fam/Pin code to Programmer Failed. Will Abort!", CriticalOKOnly, "Send Family/Pinout Code to Programmer")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Reads the RAM checksum. For 280/288/Series 1000/PSX500/1000 with set size above 1, the user
    ''' enters 0 for the whole set or a socket number, and that text prefixes "S": entry 3 sends
    ''' "3S", while entry 0 sends "0S" after SendBlockSize(True). A blank entry cancels.
    ''' </summary>
    Private Sub btnChkSum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChkSum.Click
        ' CheckSum RAM Data
        Dim SetorIndividualCheckSum As Boolean
        Dim strSetNum As String, strEntry As String, nSetNum As Integer
        btn = CType(sender, Button)

        If PreConnectionTests() = False Then Exit Sub

        txtRAMCS.Text = ""
        strSetNum = ""
        If LogicDevice = False Then
            If (strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000") And numSetSize.Value > 1 Then 'if series 1000 and individual not entire set
                Beep()
                strEntry = InputBox("Enter 0 for entire Set from RAM, or" & vbCrLf & "Socket number of Set", "Set or Individual Checksum")
                If strEntry = "" Then Exit Sub
                ' TryParse only validates the entry; the typed text itself, not nSetNum, becomes
                ' the command prefix.
                If Integer.TryParse(strEntry, nSetNum) = False Then
                    Beep()
                    MsgBox("Invalid entry. Must be numeric." & vbCrLf & "Will Abort.", CriticalOKOnly)
                    Exit Sub
                End If
                strSetNum = strEntry
            End If

            ' The start address text is followed by "<", so "0000" sends "0000<"; Stag3000 sends
            ' "SR0" instead.
            strCmd = txtStartRAMAddr.Text & "<"
            If strModel = "Stag3000" Then strCmd = "SR0"
            Send_CommPort(strCmd, "Short") 'set the starting address for reading RAM

            If strCmdStatus = "Fail" Then Exit Sub

            SendFamPinOut() '-- Send Family and Pin code to programmer

            If strSetNum = "0" Then 'send blocksize to ensure desired checksum sum
                SetorIndividualCheckSum = True
            Else
                SetorIndividualCheckSum = False
            End If
            SendBlockSize(SetorIndividualCheckSum) 'In some cases Blocksize must be set for RAM Checksum

            If strCmdStatus = "Fail" Then Exit Sub

        End If

        WaitMsg("On")

        ' With set size 1, "131]" is sent first so the checksum comes back for one socket.
        If (strModel = "Series 1000" Or strModel = "PSX500/1000") And numSetSize.Value = 1 Then ' if series 1000 entire set (8)
            strCmd = "131]"
            Send_CommPort(strCmd, "Short") 'needed to downshift to 1 socket else chksum returns 8 bytes
            If strCmdStatus = "Fail" Then
                WaitMsg("Off")
                Exit Sub
            End If
        End If

        sendchkID() '-- Send current Dev ID to programmer and get IO Offset

        wait(200)

        ' Later assignments win: bUniFamily overrides the Stag3000 command, which overrides the
        ' set-number form.
        strCmd = strSetNum + "S" 'Checksum RAM data command
        If strModel = "Stag3000" Then strCmd = "R7"
        If bUniFamily = True Then strCmd = "2F]"
        Send_CommPort(strCmd, "Long")

        If strCmdStatus = "Fail" Then
            WaitMsg("Off")
            Exit Sub
        End If

        If Not strModel = "Stag3000" Then    '---
            If strRead = "" Then
                Beep()
                MsgBox("Error has occurred. perhaps Porgrammer was taken off-line briefly." & vbCrLf & "Try Establishing connection again.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' Drops the reply's last two characters before display; Stag3000 replies are kept
            ' whole.
            strRead = Mid$(strRead, 1, Len(strRead) - 2)
        End If

        ' Replies longer than 4 characters are split before their last four: "12AB34CD" shows as
        ' "12AB 34CD".
        If Len(strRead) > 4 Then
            txtRAMCS.Text = Mid$(strRead, 1, Len(strRead) - 4) & " " & Mid$(strRead, Len(strRead) - 3, 4)
        Else
            txtRAMCS.Text = strRead
        End If

        Beep()
        WaitMsg("Off")

    End Sub

    ''' <summary>
    ''' Copies the socketed device into programmer RAM. It requires fam/pin to have been sent for
    ''' the current part and asks for confirmation only when chkShowInfo is checked. After a
    ''' successful copy it clears the other result boxes to "?", logs the elapsed time, and runs the
    ''' checksum handler.
    ''' </summary>
    Private Sub btnLoadDevice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadDevice.Click
        ' Copy Device to RAM
        Dim strInfo As String
        Dim msg As String

        btn = CType(sender, Button)

        If PreConnectionTests() = False Then Exit Sub

        strCmdStatus = "Pass"

        If bFam_Pin_Current = False Then
            strInfo = "Fam/Pin Code for this IC P/N not sent to Programmer yet. Will Abort."
            strInfo = strInfo + vbCrLf + vbCrLf + "Then click on 'Send Fam/Pin' button to set IC defaults."
            strInfo = strInfo + vbCrLf + "Edit Start Addresses, Block Size, IO Offset if needed."
            Beep()
            MsgBox(strInfo, CriticalOKOnly, "Copy Device to RAM")
            Exit Sub
        End If

        strInfo = ""
        If LogicDevice = False Then
            If strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000" Then strInfo = "Set Size, "
            strInfo = strInfo + "Device P/N, Start Addresses, Block Size, Offset Correct?"
        Else
            strInfo = "Device P/N Correct?"
        End If

        strInfo = strInfo + vbCrLf + vbCrLf + "Click 'No' to correct."

        If chkShowInfo.Checked = True Then
            Beep()
            msg = MsgBox(strInfo, QuestionYN, "Copy Device to RAM")
            If Not msg = vbYes Then Exit Sub
        End If

        If LogicDevice = False Then
            MemoryParameters()
            If strCmdStatus = "Fail" Then Exit Sub
        End If

        SendFamPinOut()

        If strCmdStatus = "Fail" Then Exit Sub
        If chkShowInfo.Checked = True Then
            Beep()
            MsgBox("Insert IC Device(s) into Programmer socket(s).", InfoOKOnly, "Copy Device to RAM")
        End If
        If strModel = "Stag3000" Then
            strCmd = "L"
        ElseIf strModel = "Series 1000" Or strModel = "PSX500/1000" Then
            ' Series 1000 models prefix the set size, so set size 8 sends "8L"; every other model
            ' sends plain "L".
            strCmd = numSetSize.Text + "L"
        Else
            strCmd = "L"
        End If

        start_time = Now()
        WaitMsg("On")
        Send_CommPort(strCmd, "Long")

        If strCmdStatus = "Fail" Then
            WaitMsg("Off")
            Exit Sub
        End If

        ' RAM now holds new data, so earlier blank, illegal-bit and verify results are reset.
        txtDevID.Text = "DevID"
        txtBlankCheck.Text = "?"
        txtIllegalBitTest.Text = "?"
        txtVerifyDev.Text = "?"


        stop_time = Now()
        elapsed_time = stop_time.Subtract(start_time)
        WaitMsg("Off")
        If chkShowInfo.Checked = True Then
            Beep()
            MsgBox("Completed in approx " + elapsed_time.TotalSeconds.ToString("0.0") + " seconds!" & vbCrLf & "Remove IC Device from Programmer socket." & vbCrLf & vbCrLf & "Will now get RAM Checksum.", InfoOKOnly, "Copy Device to RAM")
        End If
        ' Prepends to both monitor logs, so the newest entries appear at the top.
        frmSerMon.rtbSend.Text = "{" + elapsed_time.TotalSeconds.ToString("0.0") + "secs}" & vbCrLf & frmSerMon.rtbSend.Text
        frmSerMon.rtbReceive.Text = "-" & vbCrLf & frmSerMon.rtbReceive.Text
        ' Calls the checksum handler with this button as sender, so its prompts and checks run as
        ' if it had been clicked, and btn ends up set to the load button.
        btnChkSum_Click(sender, e)
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Compares socketed device(s) with RAM. Unlike the blank check, it also aborts when sendchkID
    ''' fails.
    ''' </summary>
    Private Sub btnVerDev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVerDev.Click
        ' Verify Device to RAM

        btn = CType(sender, Button)

        If PreConnectionTests() = False Then Exit Sub
        SendFamPinOut()

        If strModel <> "LogicPak" Then
            If LogicDevice = False Then
                MemoryParameters()
                If strCmdStatus = "Fail" Then Exit Sub
            End If
        End If

        sendchkID()

        If strCmdStatus = "Fail" Then Exit Sub

        txtVerifyDev.Text = "?"
        WaitMsg("On")
        start_time = Now()

        ' Series 1000 models always downshift with "131]" here, whatever the set size, and then
        ' send the set size followed by "V", for example "8V".
        If strModel = "Series 1000" Or strModel = "PSX500/1000" Then ' if series 1000 entire set (8)
            strCmd = "131]"
            Send_CommPort(strCmd, "Short") 'needed to downshift to 1 socket else chksum returns 8 bytes
            If strCmdStatus = "Fail" Then
                WaitMsg("Off")
                Exit Sub
            End If
            strCmd = numSetSize.Text + "V"  'Set RAM verify command with test IC(s)
        Else
            strCmd = "V" 'Verify IC(s) against RAM
        End If

        Send_CommPort(strCmd, "Long")

        WaitMsg("Off")
        stop_time = Now()

        'Display results
        If strCmdStatus = "Fail" Then
            txtVerifyDev.Text = "FAIL"
            Exit Sub
        End If

        ' Elapsed time is computed only on success; on failure the box shows "FAIL" and no time is
        ' reported.
        txtVerifyDev.Text = "OK"
        elapsed_time = stop_time.Subtract(start_time)
        Beep()
        If chkShowInfo.Checked = True Then
            MsgBox("Device/RAM verified in " + elapsed_time.TotalSeconds.ToString("0.0") + " seconds!", InfoOKOnly, "Device Verification")
        End If


    End Sub


End Class
