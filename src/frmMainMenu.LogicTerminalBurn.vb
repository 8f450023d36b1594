' Drives a device programmer over SerialPort1 from the main form: a fixed LogicPak burn sequence,
' a device-ID read and an illegal-bit test, plus opening the I/O format dialog. LPak_TerminalBurn
' writes each key, polls the port, copies whatever bytes have arrived into strRead1 and strRead,
' and logs both directions newest-first in frmSerMon. For most steps it matches prompt text before
' it sends the next key. The form-level strCmd, strRead, strRead1, start_time, elapsed_time and
' strCmdStatus are shared with LPak_TimedOut and the send helpers, so each step overwrites what
' the previous one left. The button handlers instead pass a command to Send_CommPort and then read
' back strCmdStatus and strRead.
Imports VB = Microsoft.VisualBasic

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

#Region "LogicPak Functions"
    ''' <summary>
    ''' Runs E1], option 7, the fuse choice, 4 and a carriage return in that order, each step
    ''' waiting for its prompt. On return strCmdStatus is "Pass", "Fail" or "ERRORCODE".
    ''' </summary>
    Public Sub LPak_TerminalBurn()
        ' sMsg holds a MsgBox result. MsgStr is reused for log headers, timeout questions and, in
        ' the non-blank branch, the user's answer.
        Dim sMsg As String, MsgStr As String = ""
        Dim tmrTimeout As Integer
        Dim strLen As Integer
        Dim i As Integer

        ' If the port cannot be opened, no command is sent, comport is cleared and strCmdStatus is
        ' left as Fail.
        If Not (SerialPort1.IsOpen = True) Then 'Open Serial Port if not yet connected
            Try
                SerialPort1.Open() 'Open Serial Port if not yet connected
            Catch ex As Exception
                Beep()
                MsgBox("Unable to open Serial Port: " & SerialPort1.PortName & vbCrLf & "Perhaps already in use by another application?" & vbCrLf & ex.Message, CriticalOKOnly, "Open Serial Port")
                strCmdStatus = "Fail"
                comport = ""
                Exit Sub
            End Try
        End If

        strCmdStatus = "Pass" 'reset to Pass
        ' The monitor's field is used only when its handle exists and its text is non-empty. Val
        ' reads the leading number, so "30s" gives 30, and "abc" gives 0, which trips the first
        ' timeout check after the first pass.
        If frmSerMon.IsHandleCreated = True And Not frmSerMon.mtxtSerReadTimeout.Text = "" Then
            tmrTimeout = CInt(Val(frmSerMon.mtxtSerReadTimeout.Text))
        Else
            tmrTimeout = 45
        End If

        '-----------------------------------------------------------------------
        '/'Program Flash 1/2 
        '-----------------------------------------------------------------------
        strCmd = "E1]" & vbCr
        SerialPort1.Write(strCmd)
        ' Only the log copy is changed: the carriage return already written is replaced by the Cr
        ' string so the terminator shows in rtbSend.
        strCmd = Replace(strCmd, vbCr, Cr)
        frmSerMon.rtbSend.Text = strCmd & vbCrLf & frmSerMon.rtbSend.Text
        MsgStr = StrDup(15, "-") & vbCrLf & "***E1]{cr}: "
        ' start_time is set once before the loop, so the check below measures the whole wait for
        ' the prompt.
        start_time = VB.DateAndTime.Now
E1Loop: 'Loop here until "Command" is found in the response
        strRead = "" : strRead1 = ""
        wait(2000) 'Give some time for controller to complete operations 
        ' Only bytes already buffered at this instant are read, and strRead1 was just cleared, so
        ' each pass examines only what arrived since the previous pass.
        For i = 1 To SerialPort1.BytesToRead
            strRead1 = strRead1 & Chr(SerialPort1.ReadChar())
        Next i
        strLen = Len(strRead1)
        ' The loop walks strRead1 from its last character to its first and prepends each one, so
        ' strRead ends as a same-order copy: "AB" gives "B", then "AB".
        Do Until strLen < 1
            strRead = Mid$(strRead1, strLen, 1) & strRead
            strLen = strLen - 1
        Loop
        ' Replacements touch only the display copy strRead; every match below uses the raw
        ' strRead1, uppercased.
        strRead = Replace(strRead, vbNullChar, Null)
        strRead = Replace(strRead, vbCrLf, Cr & Lf)
        ' Each entry is prepended, so the newest reply sits at the top of rtbReceive.
        frmSerMon.rtbReceive.Text = MsgStr & vbCrLf & strRead & vbCrLf & frmSerMon.rtbReceive.Text
        Application.DoEvents()
        elapsed_time = VB.DateAndTime.Now.Subtract(start_time)
        If elapsed_time.TotalSeconds > tmrTimeout Then
            MsgStr = "Timeout seconds exceeded! " & Val(frmSerMon.mtxtSerReadTimeout.Text) & vbCrLf & vbCrLf & vbTab & "Extend timeout wait period for this current operation?" & vbCrLf
            ' Yes restarts the pass with a fresh start_time.
            sMsg = CInt(MsgBox(MsgStr, vbYesNo, "Extend Wait Period?"))
            If sMsg = vbYes Then start_time = VB.DateAndTime.Now : GoTo E1Loop
            strCmdStatus = "Fail"
            GoTo WrapUpGoTo
        End If
        wait(500)
        ' The match needs "COMMAND " with its trailing space, in any case because of UCase. Any
        ' other reply loops for another pass of about 2.5 seconds (2000 plus 500 ms).
        If InStr(UCase(strRead1), "COMMAND ") = 0 Then
            MsgStr = StrDup(15, "-") & vbCrLf & "***Loop after E1] (500msec later): "
            frmSerMon.rtbReceive.Text = MsgStr & vbCrLf & frmSerMon.rtbReceive.Text
            Application.DoEvents()
            GoTo E1Loop
        End If

        ' ERROR is looked for only after the prompt was found, and only in that same read.
        If Not InStr(UCase(strRead1), "ERROR") = 0 Then
            Beep()
            MsgBox("A problem was encountered - refer to the following message:" & vbCrLf & strRead, MsgBoxStyle.Critical, "Error Encountered")
            strCmdStatus = "Fail"
            GoTo WrapUpGoTo
        End If

        ' "7" is written without a carriage return, unlike E1].
        strCmd = "7"
        SerialPort1.Write(strCmd)
        frmSerMon.rtbSend.Text = strCmd & vbCrLf & frmSerMon.rtbSend.Text
        start_time = VB.DateAndTime.Now
OptionLoop: 'Loop here until "Option:" or an error is found in the response
        strRead = "" : strRead1 = ""
        wait(500)
        For i = 1 To SerialPort1.BytesToRead
            strRead1 = strRead1 & Chr(SerialPort1.ReadChar())
        Next i
        strLen = Len(strRead1)
        Do Until strLen < 1
            strRead = Mid$(strRead1, strLen, 1) & strRead
            strLen = strLen - 1
        Loop
        strRead = Replace(strRead, vbNullChar, Null)
        strRead = Replace(strRead, vbCrLf, Cr & Lf)

        frmSerMon.rtbReceive.Text = StrDup(15, "-") & vbCrLf & "***7: " & strRead & vbCrLf & frmSerMon.rtbReceive.Text
        Application.DoEvents()
        wait(500) 'Give some time for controller to complete operations
        ' The loop continues while neither OPTION: nor ERROR is present. ERROR also ends it, so
        ' the next block can report it.
        If InStr(UCase(strRead1), "OPTION:") = 0 And InStr(UCase(strRead1), "ERROR") = 0 Then
            MsgStr = StrDup(15, "-") & vbCrLf & "***Loop after '7' (500ms later): "
            frmSerMon.rtbReceive.Text = MsgStr & vbCrLf & frmSerMon.rtbReceive.Text
            Application.DoEvents()
            ' LPak_TimedOut measures from the start_time set before this loop, or from the moment
            ' the user last chose to extend.
            If LPak_TimedOut(tmrTimeout) Then strCmdStatus = "Fail" : GoTo WrapUpGoTo
            GoTo OptionLoop
        End If
        If Not InStr(UCase(strRead1), "ERROR") = 0 Then
            Beep()
            MsgBox("A problem was encountered - refer to the following message:" & vbCrLf & strRead, MsgBoxStyle.Critical, "Error Encountered")
            strCmdStatus = "Fail"
            GoTo WrapUpGoTo
        End If


        ' Checked sends "3" and unchecked sends "0". strCmd keeps that value for the log headers
        ' inside the loop.
        If chkSecFuse.Checked = True Then strCmd = "3" Else strCmd = "0"
        SerialPort1.Write(strCmd)
        frmSerMon.rtbSend.Text = strCmd & vbCrLf & frmSerMon.rtbSend.Text
        strRead = "" : strRead1 = ""
        ' This loop ends when COMMAND appears, or when tmrTimeout passes and the user does not
        ' extend the wait.
        start_time = VB.DateAndTime.Now
        Do
            strRead = "" : strRead1 = ""
            wait(500)
            For i = 1 To SerialPort1.BytesToRead
                strRead1 = strRead1 & Chr(SerialPort1.ReadChar())
            Next i
            strLen = Len(strRead1)

            Do Until strLen < 1
                strRead = Mid$(strRead1, strLen, 1) & strRead
                strLen = strLen - 1
            Loop
            strRead = Replace(strRead, vbNullChar, Null)
            strRead = Replace(strRead, vbCrLf, Cr & Lf)

            MsgStr = StrDup(15, "-") & vbCrLf & "*** " & strCmd & " : "
            frmSerMon.rtbReceive.Text = MsgStr & strRead & vbCrLf & frmSerMon.rtbReceive.Text
            Application.DoEvents()
            wait(500) 'Give some time for controller to complete operations
            ' Here COMMAND without a trailing space is enough. This is the loop's only exit apart
            ' from a declined timeout.
            If Not InStr(UCase(strRead1), "COMMAND") = 0 Then Exit Do
            MsgStr = StrDup(15, "-") & vbCrLf & "***Loop after " & strCmd & " (500ms later): "
            frmSerMon.rtbReceive.Text = MsgStr & vbCrLf & frmSerMon.rtbReceive.Text
            Application.DoEvents()
            If LPak_TimedOut(tmrTimeout) Then strCmdStatus = "Fail" : GoTo WrapUpGoTo
        Loop
        ' strRead1 holds only the last pass, so ERROR is looked for in the same read that
        ' contained COMMAND.
        If Not InStr(UCase(strRead1), "ERROR") = 0 Then
            Beep()
            MsgBox("A problem was encountered - refer to the following message:" & vbCrLf & strRead, MsgBoxStyle.Critical, "Error Encountered")
            strCmdStatus = "Fail"
            GoTo WrapUpGoTo
        End If
        '-----------------------------------------------------------------------
        '/'Program Flash 2/2 
        '-----------------------------------------------------------------------
        strCmd = "4" 'Burn Device
        SerialPort1.Write(strCmd)
        frmSerMon.rtbSend.Text = strCmd & vbCrLf & frmSerMon.rtbSend.Text
        ' The reply to "4" is read once after 500 ms and only logged. The carriage return below is
        ' sent whatever it contained.
        strRead = "" : strRead1 = ""
        wait(500)  'Give some time for controller to complete operations
        For i = 1 To SerialPort1.BytesToRead
            strRead1 = strRead1 & Chr(SerialPort1.ReadChar())
        Next i
        strLen = Len(strRead1)
        Do Until strLen < 1
            strRead = Mid$(strRead1, strLen, 1) & strRead
            strLen = strLen - 1
        Loop
        strRead = Replace(strRead, vbNullChar, Null)
        strRead = Replace(strRead, vbCrLf, Cr & Lf)
        MsgStr = StrDup(15, "-") & vbCrLf & "***4: "
        frmSerMon.rtbReceive.Text = MsgStr & strRead & vbCrLf & frmSerMon.rtbReceive.Text
        Application.DoEvents()
        strCmd = vbCr
        SerialPort1.Write(strCmd)
        frmSerMon.rtbSend.Text = Cr & vbCrLf & frmSerMon.rtbSend.Text
        strRead = "" : strRead1 = ""
        MsgStr = StrDup(15, "-") & vbCrLf & "***{cr}: "
' strRead1 is cleared before this label, not at it, so each pass appends new bytes to what earlier
' passes read, and the checks below see all of it.
CRLoop1: 'Loop here if Command prompt not found
        wait(1000) 'Give some time for controller to complete operations
        'Wait for the response
        Try
            ' start_time resets on every entry, including re-entry after Yes at a timeout or at
            ' the non-blank question.
            start_time = VB.DateAndTime.Now
            ' Polls every 500 ms until at least one byte is buffered. Only an empty buffer counts
            ' toward the timeout.
            Do While SerialPort1.BytesToRead = 0
                wait(500)
                elapsed_time = VB.DateAndTime.Now.Subtract(start_time)
                If elapsed_time.TotalSeconds > tmrTimeout Then
                    MsgStr = "Timeout seconds exceeded! " & Val(frmSerMon.mtxtSerReadTimeout.Text) & vbCrLf & vbCrLf & vbTab & "Extend timeout wait period for this current operation?" & vbCrLf
                    sMsg = CInt(MsgBox(MsgStr, vbYesNo, "Extend Wait Period?"))
                    If sMsg = vbYes Then GoTo CRLoop1
                    strCmdStatus = "Fail"
                    GoTo WrapUpGoTo
                End If
            Loop
            For i = 1 To SerialPort1.BytesToRead
                strRead1 = strRead1 & Chr(SerialPort1.ReadChar())
            Next i
            strLen = Len(strRead1)
            Do Until strLen < 1
                strRead = Mid$(strRead1, strLen, 1) & strRead
                strLen = strLen - 1
            Loop
            strRead = Replace(strRead, vbNullChar, Null)
            strRead = Replace(strRead, vbCrLf, Cr & Lf)
            frmSerMon.rtbReceive.Text = MsgStr & strRead & vbCrLf & frmSerMon.rtbReceive.Text

            ' Order matters: any letter F anywhere in the accumulated reply sets ERRORCODE before
            ' the other checks run, and that value then falls through to WrapUpGoTo.
            If Not (InStr(UCase(strRead1), "F")) = 0 Then
                strCmdStatus = "ERRORCODE"
            ElseIf Not InStr(UCase(strRead1), "NON BLANK") = 0 Then
                ' MsgStr holds the answer here. On No, strCmdStatus becomes "Fail" and
                ' flow drops to WrapUpGoTo.
                MsgStr = CInt(MsgBox("Device is non-blank! Continue wth Programming?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical))
                If MsgStr = vbYes Then 'Yes
                    strCmd = vbCr
                    SerialPort1.Write(strCmd)
                    frmSerMon.rtbSend.Text = Cr & vbCrLf & frmSerMon.rtbSend.Text
                    MsgStr = StrDup(15, "-") & vbCrLf & "***Loop after Non-Blank"
                    frmSerMon.rtbReceive.Text = MsgStr & vbCrLf & frmSerMon.rtbReceive.Text
                    Application.DoEvents()
                    GoTo CRLoop1
                End If
                strCmdStatus = "Fail"
            ElseIf InStr(UCase(strRead1), "COMMAND ") = 0 Then
                MsgStr = StrDup(15, "-") & vbCrLf & "***Loop after {cr} (1000ms later): "
                frmSerMon.rtbReceive.Text = MsgStr & vbCrLf & frmSerMon.rtbReceive.Text
                Application.DoEvents()
                GoTo CRLoop1
            ElseIf Not InStr(UCase(strRead1), "ERROR") = 0 Then
                Beep()
                MsgBox("A problem was encountered - refer to the following message:" & vbCrLf & strRead, MsgBoxStyle.Critical, "Error Encountered")
                strCmdStatus = "Fail"
            End If
        Catch ex1 As TimeoutException
            Beep()
            sMsg = CInt(MsgBox(MsgStr, vbYesNo, "Extend Wait Period?"))
            If sMsg = vbYes Then GoTo CRLoop1
            strCmdStatus = "Fail"
        Catch ex As Exception
            ' Any other failure closes the port, turns WaitMsg off and leaves without sending Esc.
            SerialPort1.Close()
            Beep()
            MsgBox(ex.Message & "Unable to read from Programmer!" & vbCrLf & "Check connections, baud rate, Programmer in Remote mode." & vbCrLf & ex.Message, CriticalOKOnly)
            strCmdStatus = "Fail"
            WaitMsg("Off")
            Exit Sub
        End Try

' Every path after the port is open, but for a failed read that closed it, reaches this label, so
' Esc is sent whether the burn passed or failed.
WrapUpGoTo:
        ' Character 27 is written. The reply is read after 1 second and only logged, so
        ' strCmdStatus keeps whatever the steps above set.
        strCmd = ChrW(27)
        SerialPort1.Write(strCmd)
        frmSerMon.rtbSend.Text = "{esc}" & vbCrLf & frmSerMon.rtbSend.Text
        strRead = "" : strRead1 = ""
        wait(1000)  'Give some time for controller to complete operations
        For i = 1 To SerialPort1.BytesToRead
            strRead1 = strRead1 & Chr(SerialPort1.ReadChar())
        Next i
        strLen = Len(strRead1)
        Do Until strLen < 1
            strRead = Mid$(strRead1, strLen, 1) & strRead
            strLen = strLen - 1
        Loop
        strRead = Replace(strRead, vbNullChar, Null)
        strRead = Replace(strRead, vbCrLf, Cr & Lf)

        MsgStr = StrDup(15, "-") & vbCrLf & "***" & Esc & ": "
        frmSerMon.rtbReceive.Text = MsgStr & strRead & vbCrLf & frmSerMon.rtbReceive.Text
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' True once more than tmrTimeout seconds have passed since start_time and the user does not
    ''' extend the wait; Yes starts the wait period again.
    ''' </summary>
    Private Function LPak_TimedOut(ByVal tmrTimeout As Integer) As Boolean
        ' Writes the shared elapsed_time, the same field the caller's own checks use.
        elapsed_time = VB.DateAndTime.Now.Subtract(start_time)
        ' The boundary counts as in time: with tmrTimeout 45, 45.0 seconds returns False and 45.5
        ' seconds prompts.
        If elapsed_time.TotalSeconds <= tmrTimeout Then Return False
        If MsgBox("Timeout seconds exceeded! " & tmrTimeout & vbCrLf & vbCrLf & vbTab & "Extend timeout wait period for this current operation?" & vbCrLf, vbYesNo, "Extend Wait Period?") <> vbYes Then Return True
        ' Resetting the shared start_time makes the caller's next check count from now.
        start_time = VB.DateAndTime.Now
        Return False
    End Function
#End Region

    Private Sub btnDevID_Click(sender As Object, e As EventArgs) Handles btnDevID.Click
        ' The clicked button is kept in the form-level btn field.
        btn = CType(sender, Button)

        If PreConnectionTests() = False Then Exit Sub

        txtDevID.Text = ""

        ' Stag3000 sends "R4". Other models send "203]" when bUniFamily is set, otherwise "CD]".
        If Not strModel = "Stag3000" Then
            If bUniFamily = True Then
                strCmd = "203]"
            Else
                strCmd = "CD]"
            End If
        Else
            strCmd = "R4"
        End If
        WaitMsg("On")
        Send_CommPort(strCmd, "Short")
        ' On Fail the box stays empty, but WaitMsg("Off") and the beep below still run.
        If strCmdStatus = "Fail" Then
        Else
            If Not strModel = "Stag3000" Then
                ' A reply shorter than 3 characters is rejected. Otherwise its last two characters
                ' are dropped, so a 6-character reply keeps its first 4.
                If Len(strRead) < 3 Then
                    Beep()
                    MsgBox("Device ID invalid: " & strRead)
                Else
                    txtDevID.Text = strRead.Remove(strRead.Length - 2)
                    ' The double-click handler is called directly with Nothing for both arguments,
                    ' so it must not rely on sender or e.
                    txtDevID_DoubleClick(Nothing, Nothing)
                End If
            Else
                ' A Stag3000 reply is shown whole, without trimming.
                txtDevID.Text = strRead
            End If
        End If
        WaitMsg("Off")
        Beep()
    End Sub
    Private Sub btnIOFormat_Click(sender As Object, e As EventArgs) Handles btnIOFormat.Click
        GetProgTest()
        If ModelSelected = False Then
            Beep()
            MsgBox("A programmer must be selected", CriticalOKOnly, "Establish Connection")
        Else
            ' ShowDialog is modal, so this handler returns only after the dialog closes.
            frmIOFormat.ShowDialog()
        End If
    End Sub
    Private Sub btnIllegalBitTest_Click(sender As Object, e As EventArgs) Handles btnIllegalBitTest.Click
        btn = CType(sender, Button)
        ' "?" remains after any early exit below. FAIL or OK is written only once the T command
        ' has run.
        txtIllegalBitTest.Text = "?"

#Region "Align Pinout" 'Verify Device Pin Orientation
        SendFamPinOut()
        If strModel = "LogicPak" Then
        ElseIf LogicDevice = False Then 'EPROM, Flash, BPROM, PAL
            MemoryParameters() '/'Select and Verify Memory Model ID parameters
            ' These exits happen before WaitMsg("On"), so there is nothing to switch off.
            If strCmdStatus = "Fail" Then Exit Sub
        End If 'Else GAL, PLD
#End Region

        sendchkID()
        If strCmdStatus = "Fail" Then Exit Sub

        WaitMsg("On")
        ' Timing starts before the optional 131] step, so the reported time includes it.
        start_time = VB.DateAndTime.Now
        If strModel = "Series 1000" Or strModel = "PSX500/1000" Then
            strCmd = "131]"
            Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then WaitMsg("Off") : Exit Sub
            ' The set size is prefixed to T, so a numSetSize of "8" sends "8T".
            strCmd = numSetSize.Text & "T"
        Else 'Most programmers...
            strCmd = "T"
        End If
        Send_CommPort(strCmd, "Long")
        stop_time = VB.DateAndTime.Now
        WaitMsg("Off")
        If strCmdStatus = "Fail" Then
            txtIllegalBitTest.Text = "FAIL"
        Else
            elapsed_time = stop_time.Subtract(start_time)
            ' Only the exact reply ">" followed by a carriage return sets OK. Any other passing
            ' reply leaves "?".
            If strRead = ">" & vbCr Then
                txtIllegalBitTest.Text = "OK"
            End If
            Beep()
            If chkShowInfo.Checked Then
                ' The time is shown with one decimal, so 12.34 seconds appears as "12.3".
                MsgBox("Device Illegal Bit Test in " & elapsed_time.TotalSeconds.ToString("0.0") & " seconds!", InfoOKOnly, "Device Illegal Bit Test")
            End If
        End If
    End Sub

End Class
