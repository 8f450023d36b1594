' Drives the main-menu steps for picking a programmer's target device, listing serial ports and
' testing the link to the programmer. The connection test opens SerialPort1 directly for a first
' command and reply, then hands later exchanges to Send_CommPort and reads the shared strRead and
' strCmdStatus to fill the version, configuration and RAM fields. State is shared through
' form-level and module-level values such as strModel, LogicDevice, comport and
' bConnectionEstablished. Device selection reuses that state: when a connection exists, the new
' family/pinout is sent before ConfigFrm_For_DeviceType adapts the form to a memory or logic
' device.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.IO.Ports
Imports System.DirectoryServices

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the monitor window whose rtbSend and rtbReceive boxes the connection test prepends
    ''' traffic to, so the newest exchange is at the top.
    ''' </summary>
    Private Sub btnViewCOMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewCOMM.Click

        frmSerMon.Show()

    End Sub

    ''' <summary>
    ''' All three device-type choices are re-enabled before the dialog opens. Nothing after the
    ''' dialog runs unless it sets DeviceChanged.
    ''' </summary>
    Private Sub btnSelectDev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDev.Click

        frmDevSelect.rbtMemory.Enabled = True
        frmDevSelect.rbtlogic.Enabled = True
        frmDevSelect.rbtMicro.Enabled = True

        GetProgTest()

        ' ModelSelected is read right after GetProgTest, so that call must leave it current for
        ' this check.
        If ModelSelected = False Then
            Beep()
            MsgBox("A programmer must be selected!", CriticalOKOnly, "Establish Connection")
            Exit Sub
        End If

        ' Cleared before the modal dialog so that only a change made during this dialog counts.
        ' Cancelling leaves it False and returns without touching the form.
        DeviceChanged = False
        frmDevSelect.ShowDialog()

        If DeviceChanged = False Then Exit Sub

        If lbxCOMMPort.SelectedIndex >= 0 Then
            btnTestCOMMPort.Enabled = True
        End If


        ' The new family/pinout is sent only while a port is recorded and a connection is marked
        ' established. For the UniFamily case, any of the listed error codes triggers exactly one
        ' resend. A second failure is not retried.
        If comport <> "" And bConnectionEstablished = True Then
            strLastError = ""
            SendFamPinOut()
            If bUniFamily = True Then
                If strLastError = "B8" Or strLastError = "B9" Or strLastError = "BD" Or strLastError = "BE" Or strLastError = "C3" Or _
                      strLastError = "C4" Or strLastError = "C5" Or strLastError = "C6" Or strLastError = "C7" Or strLastError = "C8" Then
                    SendFamPinOut()
                End If

            End If
            ' On failure the form is left configured for the previous device.
            If strCmdStatus = "Fail" Then
                Exit Sub
            End If

        End If

        ConfigFrm_For_DeviceType()

    End Sub

    ''' <summary>
    ''' Memory-only fields follow bMem and logic-only fields follow bLogic, both derived from
    ''' LogicDevice. The I/O format is switched between JEDEC-style and binary. Example: a logic
    ''' device on a model other than Stag3000 with format "16, Absolute Binary * !" becomes "91,
    ''' JEDEC - Full", while "92, JEDEC - Kernel" is kept.
    ''' </summary>
    Private Sub ConfigFrm_For_DeviceType()

        Dim bMem As Boolean = True, bLogic As Boolean = False

        If LogicDevice Then
            bMem = False
            bLogic = True
        End If

        txtStartRAMAddr.Enabled = bMem
        txtStartDevAddr.Enabled = bMem


        ' RAM size is disabled only for the Stag3000 with a logic device. Every other combination
        ' re-enables it.
        If strModel = "Stag3000" And bLogic = True Then
            txtRAMSize.Enabled = False
            Label3.Enabled = False
        Else
            txtRAMSize.Enabled = True
            Label3.Enabled = True

        End If

        txtIO_Offset.Enabled = bMem
        chkSecFuse.Enabled = bLogic

        ' chkIDChk is changed only for Model 60. Other models keep whatever state it already had.
        If strModel = "Model 60" Then
            chkIDChk.Enabled = bMem
        End If

        ' Set to the memory caption here and overwritten only in the logic branch below.
        Label4.Text = "Absolute Binary"
        Label11.Enabled = bMem
        Label12.Enabled = bMem
        Label22.Enabled = bMem


        If LogicDevice = True Then
            If strModel <> "Stag3000" Then

                If txtIOFormat.Text <> "92, JEDEC - Kernel" Then
                    txtIOFormat.Text = "91, JEDEC - Full"
                End If
            Else
                If txtIOFormat.Text <> "1, Signetics" Then
                    txtIOFormat.Text = "0, JEDEC"
                End If

            End If
            Label4.Text = "JEDEC"
            Label14.Text = "# of Fuses"
        Else

            ' A format is reset only when it is one of the four logic formats. Label14 changes
            ' only in that case, so a memory device that already had a non-JEDEC format keeps its
            ' previous Label14 text.
            If txtIOFormat.Text = "91, JEDEC - Full" Or _
                    txtIOFormat.Text = "92, JEDEC - Kernel" Or _
                    txtIOFormat.Text = "0, JEDEC" Or _
                    txtIOFormat.Text = "1, Signetics" Then


                If strModel <> "Stag3000" Then
                    txtIOFormat.Text = "16, Absolute Binary * !"
                Else
                    txtIOFormat.Text = ""
                End If

                Label14.Text = "Block Size Hex"

            End If

        End If

    End Sub

    ''' <summary>
    ''' msec is untyped, so with Option Strict Off the call to Thread.Sleep is resolved at run time.
    ''' The UI thread is blocked and does not repaint for the whole interval.
    ''' </summary>
    Public Sub wait(ByVal msec)

        ' Pauses the processing for  msec (milliseconds)
        Threading.Thread.Sleep(msec)
    End Sub

    Private Sub btnLstPorts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLstPorts.Click
        Dim serialPortItem As String

        lbxCOMMPort.Items.Clear()
        wait(250)
        For Each serialPortItem In My.Computer.Ports.SerialPortNames
            lbxCOMMPort.Items.Add(serialPortItem)
        Next

        ' With no ports found, two placeholder entries are added, so Count is 2 and the
        ' single-port auto-selection below does not fire.
        If lbxCOMMPort.Items.Count = 0 Then
            lbxCOMMPort.Items.Add("None")
            lbxCOMMPort.Items.Add("Found!")
        End If

        ' Auto-selects only when exactly one port exists. Otherwise the user must pick one.
        If lbxCOMMPort.Items.Count = 1 Then
            lbxCOMMPort.SelectedIndex = 0
        Else
        End If


        Beep()

    End Sub

    ''' <summary>
    ''' "ON" is matched case-insensitively, and any other value is treated as off. The off path
    ''' re-selects btn, the control that started the connection test, and closes frmWait. DoEvents
    ''' lets the cursor and button changes paint before blocking serial work continues.
    ''' </summary>
    Public Sub WaitMsg(ByVal state As String)

        If UCase(state) = "ON" Then
            Call EnableDisableButtons(False)
            chkPrgBar.Select()
            Me.Cursor = Cursors.WaitCursor
        Else
            Call EnableDisableButtons(True)
            btn.Select()
            frmWait.Close()
            Me.Cursor = Cursors.Default
        End If
        Application.DoEvents()


    End Sub

    ''' <summary>
    ''' After the early checks, every failure sets strCmdStatus to "Fail" and jumps to ExitButton
    ''' for the shared cleanup and result message. Exits taken before WaitMsg("On") return directly
    ''' without that message.
    ''' </summary>
    Private Sub btnTestCOMMPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestCOMMPort.Click

        Dim strReply As String, strMsg As String, strSend As String, i As Integer


        ' Cleared first so that any exit from this handler, early or late, leaves the connection
        ' marked down unless the final step sets it.
        bConnectionEstablished = False

        Try

            ' sender is stored in btn for WaitMsg to re-select. If that assignment throws, the
            ' test button is used instead.
            btn = sender

        Catch ex As Exception
            btn = btnTestCOMMPort
        End Try

        GetProgTest()

        If ModelSelected = False Then
            Beep()
            MsgBox("A programmer must be selected!", CriticalOKOnly, "Establish Connection")
            Exit Sub
        End If

        ' With Option Strict Off, an empty selection (Nothing) compares equal to "", so this also
        ' catches no selection.
        If lbxCOMMPort.SelectedItem = "" Then
            Beep()
            MsgBox("You must select a Com Port first!", CriticalOKOnly, "Establish Connection")
            Exit Sub
        End If

        CommPortSetup()

        Try
            ' A failed open clears comport, which stops device selection from sending the
            ' family/pinout.
            SerialPort1.Open()
        Catch ex As Exception
            Beep()
            MsgBox("Unable to open Serial Port: " & SerialPort1.PortName & vbNewLine & _
                   "Perhaps already in use by another application?" & vbNewLine & _
                   ex.Message, CriticalOKOnly, "Open Serial Port")
            strCmdStatus = "Fail"
            comport = ""
            Exit Sub
        End Try

        ' The CTS check applies only when RTS handshaking is configured. Otherwise it is skipped.
        If SerialPort1.CtsHolding = False And SerialPort1.Handshake = Handshake.RequestToSend Then
            Beep()

            strMsg = vbNewLine & vbNewLine & _
                  "(For 22, 29B, & 60 Remote Mode: Select > F1 > Start" & vbNewLine & _
                  "*For 29B Programmer depress 'Start' twice.)"


            MsgBox("Computer CTS line from Programmer RTS is not high." & vbNewLine & _
                  "Check that Programmer is connected and in Remote Mode." & _
                  strMsg)

            SerialPort1.Close()
            Exit Sub

        End If

        ' The adapter questions are asked only when no family/pinout has been entered. The two
        ' models are answered in opposite senses: for Model 60 the default No means a logic
        ' device, while for 212 Yes means a logic device.
        If txtFam_Pin.Text = "" Then
            If strModel = "Model 60" Then
                LogicDevice = False
                strMsg = Msgbox("Is programmer equipped with '360A-005' Memory Adapter?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Programmer Device Configuration?")

                If strMsg <> vbYes Then
                    LogicDevice = True
                End If

            End If

            If strModel = "212" Then
                LogicDevice = False
                strMsg = Msgbox("Is programmer equipped with '212 CMOS Logic Module CL1'?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Programmer Device Configuration?")
                If strMsg = vbYes Then
                    LogicDevice = True
                End If

            End If
        End If

        If chkShowInfo.Checked = True Then
            Beep()
            If strModel = "Stag3000" Then
                strMsg = ""
            End If
            MsgBox("Remove IC Device from Programmer's socket.", InfoOKOnly, "Establish Connection")

        End If

        ' Buttons stay disabled with a wait cursor until ExitButton calls WaitMsg("Off").
        Call WaitMsg("On")

        Try
            ' This first command is written straight to the port rather than through
            ' Send_CommPort. Stag3000 gets H0 ended by CR LF, and the other models get U ended by
            ' CR. Each send is also prepended to the monitor text.
            If strModel <> "Stag3000" Then
                strSend = "U" & vbCr
                frmSerMon.rtbSend.Text = "U" & Cr & vbCrLf & frmSerMon.rtbSend.Text
            Else
                strSend = "H0" & vbCrLf
                frmSerMon.rtbSend.Text = "H0" & Cr & Lf & vbCrLf & frmSerMon.rtbSend.Text
            End If
            SerialPort1.Write(strSend)

            Application.DoEvents()
            Call wait(200)

            ' After a 200 ms pause, an Esc character follows for every model except Stag3000 and
            ' Model 60.
            If strModel <> "Stag3000" And strModel <> "Model 60" Then
                strSend = Chr(27)
                frmSerMon.rtbSend.Text = Esc & vbCrLf & frmSerMon.rtbSend.Text
                SerialPort1.Write(strSend)
            End If

        Catch ex As Exception
            Beep()
            MsgBox("Unable to send command to Programmer / Timeout exceeded!" & vbNewLine & _
                   "Check connections, baud rate, Programmer in Remote mode.", CriticalOKOnly, "Establish Connection")
            strCmdStatus = "Fail"
            GoTo ExitButton
        End Try

        ' Another 200 ms gives the reply time to arrive. If nothing is buffered by then, the test
        ' fails, and ExitButton closes the still-open port.
        Call wait(200)

        strRead = ""

        If SerialPort1.BytesToRead = 0 Then
            comport = ""
            Beep()
            MsgBox("No response from Programmer / Timeout exceeded!" & vbNewLine & _
                  "Check connections, baud rate, Programmer in Remote mode.", CriticalOKOnly, "Establish Connection")

            strCmdStatus = "Fail"
            GoTo ExitButton
        End If

        Try

            ' The loop bound is evaluated once, so only bytes already buffered at that moment are
            ' read. ReadChar returns an Integer that Chr turns back into a character.
            For i = 1 To SerialPort1.BytesToRead
                strRead = strRead & Chr(SerialPort1.ReadChar)
            Next i

        Catch ex As Exception
            SerialPort1.Close()
            Beep()
            MsgBox("No response from Programmer / Timeout exceeded!" & vbNewLine & _
                  "Check connections, baud rate, Programmer in Remote mode." & vbCrLf & _
                  ex.Message, CriticalOKOnly, "Establish Connection")
            strCmdStatus = "Fail"
            GoTo ExitButton
        End Try

        SerialPort1.Close()

        ' For other models, a reply without a trailing LF gets one appended before it is logged. A
        ' reply already ending in LF has its CR LF pairs swapped for the Cr and Lf markers.
        ' Stag3000 replies are logged only when they equal Stag3000StdResp, in which case a fixed
        ' form is shown.
        If strModel <> "Stag3000" Then
            If Strings.Right(strRead, 1) <> vbLf Then
                strRead = strRead & vbLf
                frmSerMon.rtbReceive.Text = strRead & Cr & vbLf & frmSerMon.rtbReceive.Text
            Else
                strRead = Replace(strRead, vbCrLf, Cr & Lf)
                frmSerMon.rtbReceive.Text = strRead & vbLf & frmSerMon.rtbReceive.Text
            End If

        Else

            If strRead = Stag3000StdResp Then
                strRead = Cr & Lf & "00" & Cr & Lf & ">"
                frmSerMon.rtbReceive.Text = strRead & vbLf & frmSerMon.rtbReceive.Text
            End If
        End If

        Application.DoEvents()
        Call wait(100)

        ' From here on, each exchange goes through Send_CommPort, and its strCmdStatus and strRead
        ' values drive every following step.
        If strModel <> "Stag3000" Then
            strCmd = "U"
        Else
            strCmd = "H0"
        End If

        Call Send_CommPort(strCmd, "Short")
        If strCmdStatus = "Fail" Then GoTo ExitButton

        ' VB's Or does not short-circuit, so PreConnectionTests runs even when SendFamPinOut has
        ' already failed. bFam_Pin_Current records whether the programmer accepted the
        ' family/pinout.
        If txtFam_Pin.Text <> "" Then
            SendFamPinOut()
            If strCmdStatus = "Fail" Or PreConnectionTests() = False Then
                bFam_Pin_Current = False
                GoTo ExitButton
            Else
                bFam_Pin_Current = True
            End If
        End If

        txtRAMSize.Enabled = True
        txtVersion.Enabled = True

        ' Example: strRead "0305 ABCDEFGH" gives version "03" & "." & "05" = "03.05", and the
        ' programmer field takes characters 6 to 12, "ABCDEFG".
        If strModel = "Series 1000" Or strModel = "PSX500/1000" Then
            strCmd = "("
            Call Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then
                GoTo ExitButton
            End If

            strReply = Mid(strRead, 1, 2) & "." & Mid(strRead, 3, 2)
            txtVersion.Text = strReply
            txtProgrammer.Text = Mid(strRead, 6, 7)
            Label1.Text = " Sys Config"


        Else

            If strModel = "Stag3000" Then
                strCmd = "R6"
                Call Send_CommPort(strCmd, "Short")
                If strCmdStatus = "Fail" Then
                    GoTo ExitButton
                End If
                txtVersion.Text = strRead
            Else

                strCmd = "G"
                Call Send_CommPort(strCmd, "Short")
                If strCmdStatus = "Fail" Then
                    GoTo ExitButton
                End If
                ' The last two characters, the line ending, are dropped. This requires a reply of
                ' at least two characters, because Left raises an exception for a negative length.
                txtVersion.Text = Strings.Left(strRead, Len(strRead) - 2)

            End If

        End If

        If strModel = "Series 22" Then
            strCmd = "B2" & "]"
            Call Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then GoTo ExitButton
            txtProgrammer.Text = Strings.Left(strRead, Len(strRead) - 2)
            Label1.Text = " Sys Config"

        End If

        ' For the PAK models, the EF] reply is shown as the configuration, and every other model
        ' shows "n/a".
        If strModel = "GangPak" Or _
                    strModel = "LogicPak" Or strModel = "MOSPak" Or _
                    strModel = "UniPak" Or strModel = "UniPak2" Or strModel = "UniPak2B" Then

            strCmd = "EF" & "]"
            Call Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then GoTo ExitButton

            Label3.Text = "RAM Size"

            If strModel = "LogicPak" Then

                ' When LogicPak answers with only a line ending, the port is reopened and whatever
                ' is buffered is read directly. Nulls become spaces, a trailing ">" prompt with CR
                ' LF is removed, and inner CR LF pairs become spaces. Example: " A\r\nB>\r\n"
                ' becomes "A B".
                If strRead = Chr(13) Or strRead = vbCrLf Then
                    Try
                        SerialPort1.Open()
                    Catch ex As Exception
                        Beep()
                        MsgBox("Unable to open Serial Port: " & SerialPort1.PortName & vbNewLine & _
                               "Perhaps already in use by another application?" & vbNewLine & _
                               ex.Message, CriticalOKOnly, "Open Serial Port")
                        strCmdStatus = "Fail"
                        comport = ""
                        GoTo ExitButton
                    End Try

                    strRead = ""
                    For i = 1 To SerialPort1.BytesToRead
                        strRead = strRead & Chr(SerialPort1.ReadChar)
                    Next i

                    SerialPort1.Close()

                    Debug.Print(Len(strRead))
                    strRead = strRead.Replace(vbNullChar, " ")
                    strRead = LTrim(strRead)
                    If Strings.Right(strRead, 3) = ">" & vbCrLf Then


                        strRead = Strings.Left(strRead, Len(strRead) - 3)
                        strRead = strRead.Replace(vbCrLf, " ")
                        strRead = Trim(strRead)
                        Debug.Print(Len(strRead))
                        frmSerMon.rtbReceive.Text = strRead & ">" & Cr & Lf & vbCrLf & frmSerMon.rtbReceive.Text
                    End If
                    Debug.Print(Len(strRead))
                End If

                ' Left with the full length keeps the whole string, so nothing is trimmed here,
                ' unlike the other PAK models.
                txtPAKConfig.Text = Strings.Left(strRead, Len(strRead))
            Else
                txtPAKConfig.Text = Strings.Left(strRead, Len(strRead) - 2)

            End If

        Else
            txtPAKConfig.Text = "n/a"
        End If

        ' On Model 60, a failure whose reply starts with "?" is treated as configuration being
        ' unavailable, and the status is forced to "PASS" so the test continues. Any other failure
        ' ends the test.
        If strModel = "Model 60" Then
            strCmd = "EF" & "]"
            Call Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then
                If Mid(strRead, 1, 1) = "?" Then
                    txtRAMSize.Text = "unavailable"
                    Label3.Text = "NOVRAM Cfg"
                    strCmdStatus = "PASS"
                Else
                    GoTo ExitButton
                End If
            Else
                txtRAMSize.Text = Strings.Left(strRead, Len(strRead) - 2)
                Label3.Text = "NOVRAM Cfg"
            End If

        End If

        ' RAM size is queried only for memory devices and only on models outside the four listed.
        If LogicDevice = False Then
            If strModel <> "UniSite" And strModel <> "2900" And strModel <> "3900" And strModel <> "AutoSite" Then
                GetRAMSize()
            End If
        End If

' This shared tail closes the port if it is open and restores the UI. Success is decided by
' comparing strCmdStatus case-insensitively with "FAIL", so any other value counts as success. On
' failure, the buttons that WaitMsg("Off") just re-enabled are disabled again.
ExitButton:

        If SerialPort1.IsOpen Then SerialPort1.Close()
        Beep()
        Call WaitMsg("Off")
        If UCase(strCmdStatus) <> "FAIL" Then
            bConnectionEstablished = True
            MsgBox("Programmer connection successful!", InfoOKOnly, "Establish Connection")
        Else
            bConnectionEstablished = False
            MsgBox("Programmer connection NOT successful!", InfoOKOnly, "Establish Connection")
            EnableDisableButtons(False)
        End If

    End Sub

End Class
