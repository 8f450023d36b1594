' Sizes the programmer's RAM and carries command exchanges with the device programmer over the
' serial port. GetRAMSize either asks a Stag3000 for its size directly or, for other models,
' probes ever larger RAM end addresses until one is refused. It issues each step through
' Send_CommPort. Send_CommPort opens the port, adds the line ending and logs the command to the
' serial monitor. It then reads the model-specific reply, decodes errors and closes the port. The
' two share form-level fields: strCmd, strRead and strRead1 carry the exchange, strCmdStatus
' reports "Pass" or "Fail" after each call, and RAMTest makes Send_CommPort stay quiet about error
' 27 while probing.
Imports System.Threading
Imports System.Threading.Thread
Imports System.IO.Ports

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deadline for the first bytes of a Stag3000 reply, set from ReadTimeout when that read
    ''' starts.
    ''' </summary>
    Dim dtTime As Date

    ''' <summary>
    ''' Leaves the size in txtRAMSize as "&lt;n&gt;kB / &lt;hex&gt;" for Stag3000 or "&lt;n&gt;kB /
    ''' &lt;hex&gt;Hex" for other models. Send_CommPort reports failure only through strCmdStatus,
    ''' which is why it is tested after each command.
    ''' </summary>
    Private Sub GetRAMSize()
        Dim strSizeKB As String
        Dim iSize As Integer
        Dim strRAMAddr As String
        If strModel = "Stag3000" Then
            strCmd = "R5"
            Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then Exit Sub

            ' The reply is taken as a kB count, and the hex part is the last address. For example,
            ' "128" gives 128*1024-1 = 131071, shown as "128kB / 1FFFF".
            txtRAMSize.Text = Val(strRead)  'get the # intended
            txtRAMSize.Text = txtRAMSize.Text & "kB / " _
                & Hex(Val((txtRAMSize.Text * 1024) - 1))
        Else
            ' RAMTest makes Send_CommPort return quietly with "Fail" on programmer error 27, so a
            ' refused probe simply ends the loop below.
            RAMTest = True
            strCmd = "00U"
            Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then Exit Sub

            strCmd = "<"
            'Sends this Hayes command to the Programmer
            Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then Exit Sub
            strCmd = "2;"
            'Sends this Hayes command to the Programmer
            Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then Exit Sub

            iSize = &H2000 '8192
            ' Seeded so the While runs at least once; Send_CommPort then sets "Pass" or "Fail",
            ' hence the UCase comparisons.
            strCmdStatus = "PASS"
            ' If the first probe is refused this label stays, and the code after the loop turns it
            ' into "4 kBytes / 1000Hex": Mid drops "es", and Val reads 4.
            txtRAMSize.Text = "4 kBytes"

            While UCase(strCmdStatus) = "PASS"
                ' Each probe sends iSize-2 in hex followed by "<" (8192 gives "1FFE<"), then "2;",
                ' and on Series 22 and 201 also "S" with the long timeout. The size is accepted
                ' only if every step passes.
                strRAMAddr = Hex(iSize - 2)
                strCmd = strRAMAddr & "<"
                Send_CommPort(strCmd, "Short")

                If UCase(strCmdStatus) <> "FAIL" Then
                    strCmd = "2;"
                    Send_CommPort(strCmd, "Short")             'reset ram space
                End If

                If (strModel = "Series 22" Or strModel = "201") And UCase(strCmdStatus) <> "FAIL" Then
                    strCmd = "S"
                    Send_CommPort(strCmd, "Long")                         'program this address
                End If

                If UCase(strCmdStatus) = "PASS" Then
                    ' The size in kB, e.g. 32768 gives "32kB".
                    strSizeKB = iSize / 1024
                    txtRAMSize.Text = strSizeKB & "kB"
                End If
                ' On the Series 22 the 64k probe (address FFFE) steps one byte past instead of
                ' doubling, so the next size is 65537 (probe address FFFF), then 131074 (20000).
                If strModel = "Series 22" And UCase(strCmdStatus) <> "FAIL" And Hex(iSize - 2) = "FFFE" Then
                    iSize = iSize + 1
                ElseIf iSize < 1048756 Then
                    iSize = iSize * 2 '(ex. 8192 & 16384 & 32768 & 65536 ... )
                Else
                    iSize = iSize + &H100000
                End If
                ' Keeps the form responsive, since the loop can run many serial exchanges.
                Application.DoEvents()
            End While
            ' Drops the two-character "kB" suffix from the last accepted size and appends its byte
            ' count in hex: "32kB" becomes "32kB / 8000Hex".
            txtRAMSize.Text = txtRAMSize.Text & " / " & Hex(Val(Mid(txtRAMSize.Text, 1, Len(txtRAMSize.Text) - 2)) * 1024)
            txtRAMSize.Text = txtRAMSize.Text & "Hex"
            ' Cleared before the restore commands, so an error 27 from them is reported normally.
            RAMTest = False

            strCmd = "<"
            'Sends this Hayes command to the Programmer to reset ram addr spc to adaptor sel ram
            Send_CommPort(strCmd, "Short")

            If txtBlockSize.Text <> "" Then
                ' The block size is read as hex, so Convert.ToInt32 throws FormatException on
                ' non-hex text. Hex() re-emits it without leading zeros: "0FFFF" goes out as
                ' "FFFF;".
                iSize = Convert.ToInt32(txtBlockSize.Text, 16)
                strCmd = Hex(iSize) & ";"
                Send_CommPort(strCmd, "Short")            'reset ram space
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves the reply in strRead (raw) and strRead1 (display form, control characters shown as
    ''' markers), with strCmdStatus "Pass" or "Fail". port_timeout "Short" selects the short read
    ''' timeout; any other value uses the Serial Monitor's seconds field. Most failures are shown
    ''' here in a message box, so callers only test strCmdStatus.
    ''' </summary>
    Sub Send_CommPort(ByVal strCmd As Object, ByVal port_timeout As Object)
        'sends command over comport & calculates reply
        Dim strCmdDisplay As String
        Dim answer As String

        If lbxCOMMPort.SelectedItem = "" Then
            Beep()
            MsgBox("You must select a Com Port first!", CriticalOKOnly)
            strCmdStatus = "Fail"
            Exit Sub
        ElseIf comport = "" Then
            Beep()
            MsgBox("You must click on 'Establish/Test Connection' first.", CriticalOKOnly)
            strCmdStatus = "Fail"
            Exit Sub
        End If

        ' The port is opened per call, and the paths that reach the write close it again before
        ' returning.
        If Not SerialPort1.IsOpen Then
            Try
                SerialPort1.Open()
            Catch ex As Exception
                Beep()
                MsgBox("Unable to open Serial Port: " & SerialPort1.PortName _
                    & vbCrLf & "Perhaps already in use by another application?" _
                    & vbCrLf & ex.Message _
                    , CriticalOKOnly, "Open Serial Port")
                strCmdStatus = "Fail"
                comport = ""
                Exit Sub
            End Try
        End If

        ' With RTS handshaking, low CTS means the programmer is not ready, so the command is not
        ' sent.
        If Not SerialPort1.CtsHolding And SerialPort1.Handshake = Handshake.RequestToSend Then
            MsgBox("Computer CTS wired to Programmer RTS is not high." & vbCrLf _
                & "Check that Programmer is connected and in Remote Mode.")
            SerialPort1.Close()
            strCmdStatus = "Fail"
            Exit Sub
        End If

        ' Each command except a lone ESC gets a CR, and Stag3000 commands also get LF. Later
        ' checks therefore compare against terminated forms such as "X" & vbCr and "EF]" & vbCr.
        If strCmd <> Chr(27) Then strCmd = strCmd & vbCr
        If strModel = "Stag3000" Then strCmd = strCmd & vbLf
        ' Builds a printable copy for the monitor. Commands are stacked newest first in rtbSend,
        ' and a blank line is pushed onto rtbReceive to keep the two panes in step.
        strCmdDisplay = Replace(strCmd, vbCrLf, Cr & Lf)
        strCmdDisplay = Replace(strCmdDisplay, vbCr, Cr)
        strCmdDisplay = Replace(strCmdDisplay, vbLf, Lf)
        strCmdDisplay = Replace(strCmdDisplay, Chr(27), Esc)
        strCmdDisplay = Replace(strCmdDisplay, Chr(8), Tab)
        strCmdDisplay = Replace(strCmdDisplay, Chr(0), Null)
        If Mid(strCmdDisplay, Len(strCmdDisplay), 1) = vbLf Then strCmdDisplay = Mid(strCmdDisplay, 1, Len(strCmdDisplay) - 1) & "{l}"
        My.Forms.frmSerMon.rtbSend.Text = strCmdDisplay & vbCrLf & My.Forms.frmSerMon.rtbSend.Text
        My.Forms.frmSerMon.rtbReceive.Text = vbCrLf & My.Forms.frmSerMon.rtbReceive.Text

        Try
            SerialPort1.Write(strCmd)
        Catch exSendFail As Exception
            SerialPort1.Close()
            Beep()
            MsgBox("Unable to send command to Programmer!" & vbCrLf & _
                "Check connections, baud rate, Programmer in Remote mode." & vbCrLf & exSendFail.Message, CriticalOKOnly)
            strCmdStatus = "Fail"
            WaitMsg("Off")
            Exit Sub
        End Try

        ' The timeout field holds seconds as at least three digits. An empty field falls back to
        ' strSerPortTimeout/1000, and "5" is padded to "005".
        answer = My.Forms.frmSerMon.mtxtSerReadTimeout.Text
        If answer = "" Then answer = strSerPortTimeout / 1000
        If Len(answer) < 3 Then answer = StrDup(3 - Len(answer), "0") & answer
        My.Forms.frmSerMon.mtxtSerReadTimeout.Text = answer

        Select Case UCase(port_timeout)
            Case "SHORT"
                SerialPort1.ReadTimeout = strSerPortTimeoutShort

                If bUniFamily Then SerialPort1.ReadTimeout = 30000
            Case Else
                ' Without an established connection, the long case leaves ReadTimeout unchanged.
                ' With one, "120" gives 120000 ms, and blocks over 64 kB also show the wait form.
                If bConnectionEstablished = True Then
                    SerialPort1.ReadTimeout = CInt(Val(answer) * 1000)

                    Dim blocksize As UInt32
                    If txtBlockSize.Text <> "" Then blocksize = Convert.ToUInt32(txtBlockSize.Text, 16)
                    If blocksize > 65535 Then 'bigger than 64k - display wait msg
                        My.Forms.frmWait.lblMsg.Text = "Awaiting Programmer for up to " & Val(SerialPort1.ReadTimeout) / 1000 & " secs." & vbCrLf
                        My.Forms.frmWait.lblMsg.Text = My.Forms.frmWait.lblMsg.Text & "Can change time in Serial Monitor screen."
                        My.Forms.frmWait.Show()
                    End If
                End If
        End Select
        Application.DoEvents()
        ' Short pause so the programmer can start replying before the read.
        wait(50)
        strRead1 = ""
        ' The body runs once and leaves by Exit Do. Only a timeout answered Yes loops back, and it
        ' reads again without resending the command.
        Do
            Try
                If strModel <> "Stag3000" Then ' all but Stag
                    strRead = SerialPort1.ReadLine()

                    ' For UniPak commands BC], BD] and EF], the first line is discarded and the
                    ' second is kept.
                    If bUniPak And _
                        (Mid(strCmd, 1, 3) = "BC]" _
                        Or Mid(strCmd, 1, 3) = "BD]" _
                        Or Mid(strCmd, 1, 3) = "EF]") Then
                        strRead = SerialPort1.ReadLine()
                        strRead1 = strRead
                    ElseIf strCmd = Chr(27) & Chr(13) Then
                        ' After ESC, models outside this list send two lines, and the second is
                        ' placed in front of the first in strRead.
                        If Not strModel = "Series 22" And _
                            Not strModel = "Model 60" And _
                            Not strModel = "Series 1000" And _
                            Not strModel = "PSX500/1000" And _
                            Not strModel = "LogicPak" Then

                            strRead = SerialPort1.ReadLine() & strRead
                        Else
                            strRead1 = strRead
                        End If
                    ElseIf strModel = "LogicPak" And Strings.Left(strCmd, 1) = "R" Then
                        If InStr(strRead, "/") = 0 And _
                            Strings.Left(strRead, 1) <> "F" Then
                            strRead = SerialPort1.ReadLine()
                        End If
                        strRead1 = strRead
                    Else
                        strRead1 = strRead
                    End If

                    ' A LogicPak E7] reply that begins with a bare line end is followed by a data
                    ' block, and every buffered character is drained. NULs become spaces, and a
                    ' closing ">" plus CRLF is cut with the remaining line breaks joined by
                    ' spaces. strRead1 keeps the raw block.
                    If strModel = "LogicPak" And Strings.Left(strCmd, 3) = "E7]" Then
                        If strRead = vbCr Or strRead = vbCrLf Then
                            strRead = ""
                            For i = 1 To SerialPort1.BytesToRead
                                strRead = strRead & Chr(SerialPort1.ReadChar())
                            Next

                            Debug.Print(Len(strRead))

                            strRead1 = strRead
                            strRead = strRead.Replace(Chr(0), " ")
                            strRead = LTrim(strRead)
                            If Strings.Right(strRead, 3) = ">" & vbCrLf Then
                                strRead = Strings.Left(strRead, Len(strRead) - 3)
                                strRead = strRead.Replace(vbCrLf, " ")
                                strRead = Trim(strRead)
                                Debug.Print(Len(strRead))
                            End If

                            Debug.Print(Len(strRead))
                        Else
                            strRead1 = strRead1 & Cr & Lf
                        End If
                    End If
                Else
                    strRead = ""
                    ' Stag3000 replies are read as raw characters until the ">" prompt arrives.
                    ' The wait for the first bytes ends after ReadTimeout, and each wait for more
                    ' after 5 s, with the timeout message below.
                    dtTime = Now.AddMilliseconds(SerialPort1.ReadTimeout)
                    ' Waits for at least two bytes, then throws the same TimeoutException as
                    ' ReadLine, so both paths share the handler below.
                    Do Until SerialPort1.BytesToRead > 1
                        If Now > dtTime Then Throw New TimeoutException()
                        Application.DoEvents()
                    Loop
                    SerialPort1.ReadTimeout = 5000
                    Do
                        strRead = strRead & Chr(SerialPort1.ReadChar())
                        For i = 1 To SerialPort1.BytesToRead
                            strRead = strRead & Chr(SerialPort1.ReadChar())
                        Next
                    Loop Until InStr(strRead, ">") <> 0
                    strRead1 = strRead
                End If

                ' A trailing CR is shown as the Cr and Lf markers, and the other control
                ' characters get their markers.
                If Strings.Right(strRead1, 1) = vbCr Then
                    strRead1 = Strings.Left(strRead1, Len(strRead1) - 1) & Cr & Lf
                End If
                strRead1 = Replace(strRead1, vbCr, Cr)
                strRead1 = Replace(strRead1, Chr(27), Esc)
                strRead1 = Replace(strRead1, Chr(8), Tab)
                strRead1 = Replace(strRead1, Chr(0), Null)
            Catch ex As System.TimeoutException
                Beep()
                ' The message reports ReadTimeout at the moment of failure, which for Stag3000
                ' after the first bytes is 5 s.
                answer = "Timeout seconds exceeded! " & SerialPort1.ReadTimeout / 1000 &
                    vbCrLf & "NOTE: If timeout occurred during device operation such as " &
                    vbCrLf & "programming, verifying, or checksum calculation, this timeout " &
                    vbCrLf & "would not affect programmer completing the operation." & vbCrLf & vbCrLf &
                    "Other Tips:" & vbCrLf &
                    "1. Higher density IC devices require more time to complete operation." & vbCrLf &
                    "Future timeout period can be increased in the 'Monitor Serial Port' form." & vbCrLf &
                    "2. Check Baud rate settings." & vbCrLf &
                    "3. Can try reconnecting: 'Establish/Test Connection'." & vbCrLf & vbCrLf & vbTab &
                    "Extend timeout wait period for this current operation?" & vbCrLf
                answer = MsgBox(answer, vbYesNo, "Extend Wait Period?")
                If answer = vbYes Then
                    Continue Do
                Else
                    SerialPort1.Close()

                    strCmdStatus = "Fail"
                    WaitMsg("Off")
                    Exit Sub
                End If
            Catch ex As Exception
                SerialPort1.Close()
                Beep()
                MsgBox(ex.Message & "Unable to read from Programmer!" & vbCrLf & _
                    "Check connections, baud rate, Programmer in Remote mode." & vbCrLf & ex.Message, CriticalOKOnly)
                strCmdStatus = "Fail"
                WaitMsg("Off")
                Exit Sub
            End Try
            Exit Do
        Loop

        If Len(strRead1) > 20 Then
            ' Pads rtbSend with one blank line per 20 reply characters beyond the first 20. A
            ' 45-character reply gives 45\20-1 = 1, plus 1 for the remainder of 5, so 2 lines.
            Dim numlines As Integer = Len(strRead1) \ 20 - 1
            If Len(strRead1) Mod 20 > 0 Then
                numlines = numlines + 1
            End If
            For num = 1 To numlines
                My.Forms.frmSerMon.rtbSend.Text = vbCrLf & My.Forms.frmSerMon.rtbSend.Text
            Next
        End If

        My.Forms.frmSerMon.rtbReceive.Text = strRead1 & My.Forms.frmSerMon.rtbReceive.Text
        ' Pass is assumed first, then overturned by the checks below.
        strCmdStatus = "Pass"
        If strModel <> "Stag3000" Then
            If strCmd <> "X" & vbCr Then 'was a format read?
                ' "?" plus CR means the command was rejected. For Model 60 with EF] it fails
                ' without a message; otherwise a message names the command, with separate wording
                ' for commands ending in "@".
                If Strings.Left(strRead, 2) = "?" & vbCr Then 'error
                    If strModel = "Model 60" And strCmd = "EF]" & vbCr Then
                        strCmdStatus = "Fail"
                        SerialPort1.Close()
                        WaitMsg("Off")
                        Exit Sub
                    Else
                        Beep()
                        If Strings.Right(strCmd, 2) = "@" & vbCr Then
                            MsgBox("Fam/Pinout code not supported:  " & strCmd, CriticalOKOnly)
                        Else
                            MsgBox("Command not recognized or unsupported:  " & vbCrLf & strCmd, CriticalOKOnly)
                        End If

                        strCmdStatus = "Fail"
                        SerialPort1.Close()
                        WaitMsg("Off")
                        Exit Sub
                    End If
                ElseIf Strings.Left(strRead, 2) = "F" & vbCr Then
                    wait(100)
                    My.Forms.frmSerMon.rtbSend.Text = "X" & Cr & vbCrLf & My.Forms.frmSerMon.rtbSend.Text
                    SerialPort1.Write("X" & vbCr)
                    Try
                        strRead = SerialPort1.ReadLine()
                    Catch ex As System.TimeoutException
                        strRead = "" ' no code came back: reported as an unknown error below
                    End Try
                    If Strings.Right(strRead, 1) = vbCr Then strRead1 = Strings.Left(strRead, Len(strRead) - 1) & Cr & Lf
                    strRead1 = Replace(strRead1, Chr(13), Cr)
                    strRead1 = Replace(strRead1, Chr(27), Esc)
                    strRead1 = Replace(strRead1, Chr(8), Tab)
                    strRead1 = Replace(strRead1, Chr(0), Null)
                    My.Forms.frmSerMon.rtbReceive.Text = strRead1 & vbCrLf & My.Forms.frmSerMon.rtbReceive.Text

                    ' The last two characters are dropped before the code is compared, e.g. with
                    ' "27" below.
                    If Len(strRead) > 0 Then strRead = Strings.Left(strRead, Len(strRead) - 2) 'remove CR
                    strCmdStatus = "Fail"
                    ' During RAM probing, error 27 ends the call without a message and leaves
                    ' "Fail", so GetRAMSize's loop stops.
                    If strRead = "27" Then  'error code from hard ram test, must continue
                        If RAMTest = True Then
                            SerialPort1.Close()
                            WaitMsg("Off")
                            Exit Sub 'ignore non-fatal error (because timing issue)
                        End If
                    End If
                    ' With chkRepeat ticked, codes 22 and 23 skip ErrorFind and leave strLastError
                    ' unchanged.
                    If chkRepeat.Checked And (strRead = "22" Or strRead = "23") Then
                        strCmdStatus = "Fail" 'dont stop ability to recycle checksum read cmd
                    Else
                        ' command (or test) was executing -
                        ErrorFind(strRead)
                        strLastError = strRead 'set this only when not test that (to repeat) 
                    End If
                End If
            Else 'only a reply of error code from reading config (or a checksum char)
                ' For the "X" command itself, any reply other than the ">" prompt is an error
                ' whose code is its first two characters.
                If strRead <> ">" & vbCr And Len(strRead) >= 2 Then
                    answer = Strings.Left(strRead, 2)
                    ErrorFind(answer)
                    strCmdStatus = "Fail"
                End If
            End If
        Else
            ' A Stag3000 reply is good when its last seven characters equal Stag3000StdResp. They
            ' are then cut from strRead if anything precedes them; otherwise those seven
            ' characters go to ErrorFind.
            answer = Strings.Right(strRead, 7)
            If answer = Stag3000StdResp Then
                If Len(strRead) > 7 Then strRead = Mid(strRead, 1, Len(strRead) - 7) 'remove end '>'
            Else
                ErrorFind(Strings.Right(strRead, 7))
                strCmdStatus = "Fail"
            End If
        End If
        ' The success path closes the port and hides the wait message, as the failure paths after
        ' the write do.
        SerialPort1.Close()
        WaitMsg("Off")
    End Sub


End Class
