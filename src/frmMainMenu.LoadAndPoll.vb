' Loads the main menu form, scales it to the screen, restores saved settings and panel states, and
' then either tests the saved serial port or polls it once the form is on screen. Load prepares
' the controls and port list. Shown uses the restored port selection and auto flags to start the
' port test or AutoPoll, which loops sending a probe until a line-terminated reply arrives,
' polling is unchecked, closing is flagged or the port cannot open. Closing sets the shared flag
' that ends that loop. SendFamPinOut sends device codes and parses a "code/word/state" reply into
' the block size, word size and programmed-state fields.
Imports Microsoft.Win32
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.DirectoryServices
Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    Private Sub frmMainMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "PL2260+ Ver B, Rev: " & Application.ProductVersion & " - Main Menu"

        ' Scale factors are taken against a 2560 x 1600 reference, so on a 1920 x 1080 screen dw
        ' is 0.75 and dh is 0.675 and the main form comes out about 518 x 405.
        dw = Screen.PrimaryScreen.Bounds.Width / 2560
        dh = Screen.PrimaryScreen.Bounds.Height / 1600

        MainWt = dw * 690
        MainHt = dh * 600

        MoreWt = MainWt
        MoreHt = dh * 900

        ExtraWt = dw * 1000
        Extraht = MoreHt

        Me.Size = New System.Drawing.Size(MainWt, MainHt)

        ''First chk if PL2260 connected to U-Site
        btnGetSettings_Click(sender, e)
        ConfigForModel()
        btnGetSettings_Click(sender, e)
        ' The literal "Default" is replaced by a Documents subfolder under My Documents.
        If txtDataFile.Text = "Default" Then txtDataFile.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\Documents"

        EnableDisableButtons(False)
        ConfigFrm_For_DeviceType()

        ' Ports must be listed before the loop below, which matches the saved port against the
        ' listbox items.
        btnLstPorts_Click(sender, e)

        ' Only radio buttons sitting directly in grpComm.Controls are wired to BR_Checkedchanged;
        ' controls inside nested containers are not enumerated.
        For Each c As Control In grpComm.Controls
            If TypeOf c Is RadioButton Then
                Dim rbt As RadioButton = c
                AddHandler rbt.CheckedChanged, AddressOf Me.BR_Checkedchanged
            End If
        Next

        ''Used for AutoConnect to Programmer?

        For i As Integer = 0 To lbxCOMMPort.Items.Count - 1
            ' If the saved port is absent the selection is left as listing set it; if it appears
            ' twice the last match wins.
            If lbxCOMMPort.Items(i) = strSavedCommPort Then lbxCOMMPort.SelectedIndex = i
        Next

        ' The show buttons toggle their panels, so each is clicked only when current visibility
        ' differs from the saved state; the paired lines cover both mismatch directions.
        If grpExtrasState And grpExtras.Visible = False Then btnShowExtras_Click(Nothing, Nothing)
        If grpExtrasState = False And grpExtras.Visible Then btnShowExtras_Click(Nothing, Nothing)

        If grpMoreState And grpMore.Visible = False Then btnShowMore_Click(Nothing, Nothing)
        If grpMoreState = False And grpMore.Visible Then btnShowMore_Click(Nothing, Nothing)

    End Sub
    Private Sub frmMainMenu_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' This runs in Shown so the form is already visible while the port work runs; with both
        ' flags set, the port test runs first and polling follows.
        If lbxCOMMPort.SelectedItem <> "" And bAutoConnect Then btnTestCOMMPort_Click(sender, e)
        If lbxCOMMPort.SelectedItem <> "" And chkAutoPoll.Checked Then

            ' The test button is hidden while polling runs and shown again once AutoPoll returns.
            btnTestCOMMPort.Visible = False
            txtPollingActive.Visible = True

            AutoPoll()

            txtPollingActive.Visible = False
            btnTestCOMMPort.Visible = True

        End If

    End Sub

    Private Sub AutoPoll()

        Dim strCmd As String = ""
        Dim c As Color
        Dim oReadTimeout As Integer
        Dim Count As Integer

        ' The starting colour is kept so each pass flips the indicator between it and maroon,
        ' making it blink.
        c = txtPollingActive.ForeColor

        CommPortSetup()
        oReadTimeout = SerialPort1.ReadTimeout
        start_time = Now
        Count = 0

        Do

            If txtPollingActive.ForeColor = c Then
                txtPollingActive.ForeColor = Color.Maroon
            Else
                txtPollingActive.ForeColor = c
            End If

            Count += 1
            ' Every sixth pass logs the seconds since start_time, which is never reset here, so
            ' the figure is cumulative, e.g. "30.0 Secs" after thirty seconds, with a dash in the
            ' receive log to keep both logs aligned.
            If Count = 6 Then
                Count = 0
                stop_time = Now
                elapsed_time = stop_time.Subtract(start_time)

                frmSerMon.rtbSend.Text = elapsed_time.TotalSeconds.ToString("0.0") & " Secs" & vbNewLine & frmSerMon.rtbSend.Text
                frmSerMon.rtbReceive.Text = "-" & vbNewLine & frmSerMon.rtbReceive.Text
            End If

            ' Pumping messages here is what lets a click on chkAutoPoll or a form close change the
            ' two exit checks below.
            Application.DoEvents()


            ' Unchecking polling closes the port and returns at once, without restoring
            ' ReadTimeout.
            If chkAutoPoll.Checked = False Then SerialPort1.Close() : Exit Sub

            If bClosePL2260 Then Exit Do

            ' The port is opened on demand each pass; failure sets status "Fail", clears comport
            ' and ends the loop.
            If SerialPort1.IsOpen = False Then
                Try
                    SerialPort1.Open()
                Catch ex As Exception
                    Beep()
                    MsgBox("Unable to open Serial Port: " & SerialPort1.PortName & vbCrLf &
                           "Perhaps already in use by another application?",
                           CriticalOKOnly, "Open Serial Port")
                    strCmdStatus = "Fail"
                    comport = ""
                    Exit Do
                End Try
            End If

            Try
                ' The probe command depends on the model string; the send log shows it with Cr and
                ' Lf as text.
                If strModel <> "Stag3000" Then
                    strCmd = "U" & Chr(13)
                    frmSerMon.rtbSend.Text = "U" & Cr & vbNewLine & frmSerMon.rtbSend.Text
                Else
                    strCmd = "H0" & vbCrLf
                    frmSerMon.rtbSend.Text = "H0" & Cr & Lf & vbNewLine & frmSerMon.rtbSend.Text
                End If
                wait(500)

                ' Without CTS the command is not written and the next pass retries; any exception
                ' in this block also just beeps and retries.
                If SerialPort1.CtsHolding = False Then
                    Application.DoEvents()
                    frmSerMon.rtbReceive.Text = "(CTS not detected)" & vbNewLine & frmSerMon.rtbReceive.Text
                    Application.DoEvents()
                    Continue Do
                End If

                SerialPort1.Write(strCmd)

            Catch ex As Exception
                Beep()
                Continue Do
            End Try

            wait(500)


            strRead = ""
            ' With nothing received, "(No response)" is logged and the probe is sent again.
            If SerialPort1.BytesToRead = 0 Then
                Application.DoEvents()
                frmSerMon.rtbReceive.Text = "(No response)" & vbNewLine & frmSerMon.rtbReceive.Text
                Application.DoEvents()
                Continue Do
            End If

            strCmd = SerialPort1.ReadExisting

            ' A reply counts only once it contains a line feed; partial data read here is dropped
            ' and the probe repeats.
            If InStr(strCmd, vbLf) = 0 Then
                Continue Do
            End If

            frmSerMon.rtbReceive.Text = strCmd & Cr & Lf & vbNewLine & frmSerMon.rtbReceive.Text

            ' On a complete reply the port is closed and ReadTimeout restored before the test
            ' button handler runs with the button as sender.
            SerialPort1.Close()
            SerialPort1.ReadTimeout = oReadTimeout

            txtPollingActive.Visible = False
            btnTestCOMMPort.Visible = True

            ''See if there is something in the buffer
            btnTestCOMMPort_Click(btnTestCOMMPort, Nothing)
            Exit Do

        Loop

    End Sub

    Private Sub frmMainMenu_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        Beep()
        UserResponse = MsgBox("Do you wish to save current settings, or Cancel closing?", QuestionYNCancel, "Form Closing")
        ' Yes is the only answer that saves.
        If UserResponse = vbYes Then
            btnSaveSettings_Click(sender, e)
        End If

        ' Cancel keeps the form open. No closes without saving.
        If UserResponse = vbCancel Then
            e.Cancel = True
        Else
            ' Setting this flag ends a running AutoPoll loop on its next pass.
            bClosePL2260 = True
            Me.Dispose()
        End If

    End Sub

    Private Sub SendFamPinOut()

        Dim iFirstSlash As Integer
        Dim strModelCodeReceived As String
        Dim strTemp, strTemp2 As String
        Dim iLastSlash As Integer


        ' Status starts at "Pass"; it is checked after every Send_CommPort call so a "Fail" skips
        ' all later commands.
        strCmdStatus = "Pass"

        ' For "1Pak" nothing is sent, status stays "Pass" and bFam_Pin_Current is left as it was.
        If strModel = "1Pak" Then
            Exit Sub
        End If

        ' Cleared first so it becomes true only after device parameters are handled.
        bFam_Pin_Current = False

        If bUniFamily Then
            If txtCompany.Text = "" Or txtPartNumber.Text = "" Then
                Beep() : MsgBox("Company or P/N not found!. Will Abort.", vbCritical) : strCmdStatus = "Fail"
                Exit Sub
            End If
            ' A universal family sends company and then part number, with suffixes "33]" and
            ' "34]".
            strCmd = txtCompany.Text & "33]"
            Send_CommPort(strCmd, "Short")

            If strCmdStatus = "Fail" Then Exit Sub

            strCmd = txtPartNumber.Text & "34]"
            Send_CommPort(strCmd, "Short")

            If strCmdStatus = "Fail" Then Exit Sub

        Else ''Not universal Family
            If txtFam_Pin.Text = "" Then
                Beep() : MsgBox("Family/Pinout code not defined.", CriticalOKOnly) : strCmdStatus = "Fail"
                Exit Sub
            End If

            ' This command goes out once after the flag is set; clearing the flag makes later
            ' calls skip it.
            If strModel = "Stag3000" And Stag3000Changed2Logic Then
                Send_CommPort("S0 66049", "Short")
                If strCmdStatus = "Fail" Then Exit Sub
                Stag3000Changed2Logic = False
            End If

            ' Slashes are removed; an 8-character code with zeros at positions 1 and 5 drops them,
            ' so "0123/0456" becomes "123456", while "123/456" becomes "123456" directly.
            strTemp = txtFam_Pin.Text.Replace("/", "")

            If Len(strTemp) = 8 And Mid(strTemp, 1, 1) = "0" And Mid(strTemp, 5, 1) = "0" Then
                strTemp = Mid(strTemp, 2, 3) & Mid(strTemp, 6, 3)
            End If

            If strModel <> "Stag3000" Then
                strCmd = strTemp & "@"
            Else
                strCmd = "S0 " & strTemp
            End If

            ''Send F/P code
            Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then Exit Sub

            ''Send Company and PN to Stag for display on LCD
            If strModel = "Stag3000" Then

                ' Sends the first 3 characters of the company and the first 10 of the part number;
                ' shorter fields are sent whole.
                strCmd = "D " & Mid(txtCompany.Text, 1, 3) & " " & Mid(txtPartNumber.Text, 1, 10)

                Send_CommPort(strCmd, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
            End If
        End If


        ' This reduces to "not a logic device on the Stag3000 model"; that case skips the
        ' parameter read and goes to the Else branch.
        If (strModel <> "Stag3000" Or (strModel = "Stag3000" And LogicDevice = False)) Then

            If strModel <> "Stag3000" Then
                strCmd = "R"
            Else
                strCmd = "R9"
            End If

            Send_CommPort(strCmd, "Short")

            If strCmdStatus = "Fail" Then
                Exit Sub
            Else
                bFam_Pin_Current = True

                ' The reply is taken from strRead, e.g. "3FF/8/0": hex code before the first
                ' slash, word size between the slashes, state character after the last one.
                iFirstSlash = InStr(strRead, "/")

                If iFirstSlash = 0 Then
                    Beep()
                    MsgBox("Device parameters not received from programmer." & vbCrLf _
                           & "Will Abort!" & vbCrLf & strRead & "First slash at: " & iFirstSlash)
                    strCmdStatus = "Fail"
                    Exit Sub
                End If


                strModelCodeReceived = Microsoft.VisualBasic.Left(strRead, iFirstSlash - 1)

                If LogicDevice Then
                    Label4.Text = "JEDEC"
                    Label17.Text = "Word Width /" & vbNewLine & "Prgm'd State"
                    If bUniFamily Then
                        Label17.Text = "# of Pins /" & vbNewLine & "Prgm'd State"
                    End If
                    Label14.Text = "# of Fuses"
                    If strModel = "212" Then
                        txtBlockSize.Text = Val("&H" & strModelCodeReceived)
                    ElseIf strModel = "Model 60" Then
                        txtBlockSize.Text = Val(strModelCodeReceived + 1)
                    ElseIf strModel = "LogicPak" Or (LogicDevice And bUniFamily) Then

                        ' The fuse count is the hex code plus one, so "3FF" gives 1024.
                        txtBlockSize.Text = Val("&H" & strModelCodeReceived) + 1

                    End If
                Else
                    Label4.Text = "Absolute Binary"
                    Label17.Text = "Word Size /" & vbNewLine & "Prgm'd State"
                    Label14.Text = "Block Size-Hex"

                    If txtBlockSize.Text Is Nothing Or txtBlockSize.Text = "" Then
                        ' An empty field gets hex code plus one in hex, "3FF" giving "400"; a
                        ' differing value already shown is left to the user's choice.
                        txtBlockSize.Text = Hex(Convert.ToInt32(strModelCodeReceived, 16) + 1)
                    Else
                        strTemp = txtBlockSize.Text
                        strTemp2 = Hex(Convert.ToInt32(strModelCodeReceived, 16) + 1)
                        If strTemp = strTemp2 Then
                        Else
                            ' The MsgBox result is held in strModelCodeReceived, which is
                            ' reassigned to the state text further down.
                            strModelCodeReceived = MsgBox("Yes = Keep displayed block size! " & strTemp & vbCrLf & vbCrLf _
                                                           & "No = Full Device block size is restored after current operation! " & strTemp2, vbQuestion + vbYesNo, "Block Size?")
                            ' No replaces the user's block size with the
                            ' full device size.
                            If strModelCodeReceived = vbNo Then txtBlockSize.Text = strTemp2
                        End If
                    End If

                End If

                iLastSlash = InStrRev(strRead, "/")
                ' The text between the first and last slash, "8" in the example, becomes the word
                ' size.
                txtWordSize.Text = Mid(strRead, iFirstSlash + 1, iLastSlash - iFirstSlash - 1)
                intWordSize = Val(txtWordSize.Text)

                If strModel = "LogicPak" Then
                    ' For LogicPak the block size is words times (hex code plus one), in decimal:
                    ' 8 x 1024 = 8192.
                    txtBlockSize.Text = intWordSize * (Val("&H" & strModelCodeReceived) + 1)
                End If

                strModelCodeReceived = "High"
                ' A "1" after the last slash means Low and anything else High; "Model 60" inverts
                ' this, and the result is shown as e.g. "8 / High".
                If Mid(strRead, iLastSlash + 1, 1) = "1" Then
                    strModelCodeReceived = "Low"
                End If

                If strModel = "Model 60" Then
                    If strModelCodeReceived = "High" Then
                        strModelCodeReceived = "Low"
                    Else
                        strModelCodeReceived = "High"
                    End If
                End If

                txtWordSize.Text = txtWordSize.Text & " / " & strModelCodeReceived


            End If

            ''Else device is logic such as Lbe16v8d.  Display it
        Else

            ' Logic devices on this branch get no parameter read; labels switch to JEDEC wording
            ' and the size fields are reset.
            bFam_Pin_Current = True
            Label4.Text = "JEDEC"
            Label17.Text = "# of Pins /" & vbNewLine & "Prgm'd State"
            Label14.Text = "# of Fuses"
            txtWordSize.Text = "Not reported"
            txtBlockSize.Text = ""

        End If

    End Sub

End Class
