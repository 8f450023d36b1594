' Programs an IC through the serial link to a device programmer. The button handler checks that
' preconditions are met and asks the user to confirm. It then sends the memory parameters through
' MemoryParameters, sets the security fuse for logic devices and issues program and verify
' commands, either once or in a retry loop through DoRepeatBurns. All steps share form-level
' state: strCmd holds the next command and Send_CommPort sends it. After each send the code reads
' strCmdStatus, and a value of "Fail" stops the sequence. strRead is also read to tell apart reply
' codes that should stop or retry the loop.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

#Region " Declarations "
#End Region
#Region " RAM/Dev Memory Params "

    ''' <summary>
    ''' Sends the RAM start, block size, device start, I/O offset and electronic ID settings in that
    ''' order, one command per step. Each step exits on the first failure and leaves strCmdStatus as
    ''' "Fail" for the caller to test. The text boxes are only checked for being empty, and their
    ''' text is sent exactly as typed.
    ''' </summary>
    Private Sub MemoryParameters()
        ' Resets the status so that a "Fail" left over from an earlier command does not abort this
        ' run; every failure exit below either sets it or leaves the failing send's value in
        ' place.
        strCmdStatus = "Pass"
        If strModel <> "LogicPak" Then
            ' These empty-field checks are skipped for the one model that later sends a fixed
            ' block-size command and no I/O offset.
            If txtBlockSize.Text = "" Then
                Beep()
                MsgBox("Must set Block Size!", CriticalOKOnly)
                strCmdStatus = "Fail"
                Exit Sub
            End If

            If txtStartDevAddr.Text = "" Then
                Beep()
                MsgBox("Must set DEV Strt Addr! Default is 0", CriticalOKOnly)
                strCmdStatus = "Fail"
                Exit Sub
            End If
            If txtStartRAMAddr.Text = "" Then
                Beep()
                MsgBox("Must set RAM Strt Addr! Default is 0", CriticalOKOnly)
                strCmdStatus = "Fail"
                Exit Sub
            End If
            If txtIO_Offset.Text = "" Then
                Beep()
                MsgBox("Must set IO Address Offset! Default for no offset is FFFFFFFF", CriticalOKOnly)
                strCmdStatus = "Fail"
                Exit Sub
            End If
        End If

        ' The default form is the value followed by a one-character suffix that selects the
        ' parameter, so a RAM start of 1000 is sent as "1000<". The prefixed model puts a
        ' two-letter code before the value instead, giving "SR1000".
        strCmd = txtStartRAMAddr.Text & "<"
        If strModel = "Stag3000" Then strCmd = "SR" & txtStartRAMAddr.Text
        Call Send_CommPort(strCmd, "Short")

        If strCmdStatus = "Fail" Then
            Beep()
            MsgBox("Setting RAM Start Address failed. Will Abort!", CriticalOKOnly)
            Exit Sub
        End If

        'if using DIP file, setting Block Size here will revert programmer to custom set block size, 
        '   so only use default code snippet for Block Size if the function 'SendBlockSize' fails
        '    because the DIP file info did not contain Block Size info
        If strModel <> "LogicPak" Then
            ' SendBlockSize is passed False and handles its own failure reporting, so only the
            ' status is tested here.
            Call SendBlockSize(False)
            If strCmdStatus = "Fail" Then Exit Sub
        Else 'Logic Pak
            ' This model takes the bare ";" as its block-size command and uses no value from the
            ' text box.
            strCmd = ";"
            Call Send_CommPort(strCmd, "Short")

            If strCmdStatus = "Fail" Then
                Beep()
                MsgBox("Setting Device Block Size failed. Will Abort!", CriticalOKOnly)
                Exit Sub
            End If
        End If

        ' The device start uses the same scheme with ":" as its suffix, so 0 is sent as "0:".
        strCmd = txtStartDevAddr.Text & ":"
        If strModel = "Stag3000" Then strCmd = "SD" & txtStartDevAddr.Text
        Call Send_CommPort(strCmd, "Short")

        If strCmdStatus = "Fail" Then
            Beep()
            MsgBox("Setting Device Start Address failed. Will Abort!", CriticalOKOnly)
            Exit Sub
        End If

        If strModel <> "LogicPak" Then
            ' The offset uses the "W" suffix, so the no-offset value from the hint message is sent
            ' as "FFFFFFFFW".
            strCmd = txtIO_Offset.Text & "W"
            If strModel = "Stag3000" Then strCmd = "SO" & txtIO_Offset.Text
            Call Send_CommPort(strCmd, "Short")

            If strCmdStatus = "Fail" Then
                Beep()
                MsgBox("Setting IO Offset value failed. Will Abort!", CriticalOKOnly)
                Exit Sub
            End If
        End If


        'UniPak only models: First Set Elec ID  - setting to disable initially however chkIDChk.checked returning reversed value
        'UniPak & UniPak2: '103 = enable Elec ID, '003 = disable Elec ID
        'UniPak2B:  '103 = UniPak2B, '003 = force UniPak2
        '280/288/GangPak: '025 = leave automatically added 0V/1st pin test off, Elec ID off, ‘125 = leave automatically added 0V/1st pin test off, Elec ID on
        '1000: 025 = Norm Prog Matrix, Elec ID off, power applied disabled; ‘125 = Tight Prog Matrix, Elec ID on, power applied enabled
        '280as20: will come as 288
        'UniSite - first pin command
        If strModel = "Series 22" Or strModel = "UniPak" Or _
                strModel = "UniPak2" Or strModel = "UniPak2B" Or strModel = "GangPak" Or _
                LogicDevice = "False" And strModel = "Model 60" Then
            ' And binds tighter than Or, so the last model only qualifies when LogicDevice
            ' converts to "False". A checked box sends "BD]" and an unchecked box sends "BC]".
            If chkIDChk.Checked = True Then strCmd = "BD]" Else strCmd = "BC]"
            Call Send_CommPort(strCmd, "Short")

            If strCmdStatus = "Fail" Then
                Beep()
                MsgBox("Enabling/disabling Elecronic ID failed. Will Abort!", CriticalOKOnly)
                Exit Sub
            End If
        End If

        If strModel = "PSX500/1000" Or strModel = "Series 1000" Then
            ' This model group uses "025]" when the box is checked and "225]" when it is not.
            If chkIDChk.Checked = True Then strCmd = "025]" Else strCmd = "225]"
            Call Send_CommPort(strCmd, "Short")

            If strCmdStatus = "Fail" Then
                Beep()
                MsgBox("Enabling/disabling Elecronic ID failed. Will Abort!", CriticalOKOnly)
                Exit Sub
            End If
        End If

        ' These three blocks are separate Ifs, not ElseIfs, so every block whose test is true runs
        ' in turn. bUniFamily is tested independently of strModel.
        If bUniFamily = True Then        'UniSite
            If chkIDChk.Checked = True Then strCmd = "103]" Else strCmd = "003]"
            Call Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then
                Beep()
                MsgBox("Enabling/disabling Elecronic ID failed. Will Abort!", CriticalOKOnly)
                Exit Sub
            End If
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Runs the whole programming sequence. The order is preconditions, confirmation, memory
    ''' parameters, fuse setting, insert prompt, an optional blank check and test, and then either
    ''' one program-and-verify pass or the repeat loop.
    ''' </summary>
    Private Sub btnProgDev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProgDev.Click
        btn = sender    'set current clicked button 
        Dim strMsg, strResp As String

        '-----Check PreConnection Tests
        If PreConnectionTests() = False Then Exit Sub

        '-----Setup RuntimeStatus items---------------  init status
        strCmdStatus = "Pass"

        'If button clicked on the Main Screen 'Program IC Device' panel
        'Gather info from user  - ready programmer for download and flash

        If bFam_Pin_Current = False Then
            ' Programming is refused until bFam_Pin_Current has been set to True elsewhere.
            strMsg = "Fam/Pin Code for this IC P/N not sent to Programmer yet. Will Abort."
            strMsg &= vbCrLf & vbCrLf & "Then click on 'Send Fam/Pin' button to set IC defaults."
            strMsg &= vbCrLf & "Edit Start Addresses, Block Size, IO Offset if needed."
            Beep()
            MsgBox(strMsg, CriticalOKOnly, "Program IC Device")
            Exit Sub
        End If

        strMsg = ""
        ' With Option Strict Off, this file compares LogicDevice both to a Boolean and to the
        ' strings "True" and "False", relying on implicit conversion.
        If LogicDevice = False Then
            If strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000" Or strModel = "GangPak" Then
                strMsg = "Set Size, "
            End If
            strMsg = strMsg & "Device P/N, Start Addresses, Block Size, Offset Correct?"
        Else
            strMsg = "Device P/N Correct?"
        End If
        strMsg = strMsg & vbCrLf & vbCrLf & "Click 'No' to correct."
        ' The confirmation dialog only appears when chkShowInfo is checked; otherwise the sequence
        ' goes ahead without asking.
        If chkShowInfo.Checked = True Then
            Beep()
            strResp = MsgBox(strMsg, QuestionYN, "Program IC Device")
            ' The MsgBox result is converted to a number and compared with DialogResult.Yes; both
            ' enumerations use 6 for Yes.
            If CDbl(strResp) <> DialogResult.Yes Then Exit Sub
        End If


        'issue the memory parameter commands, start, dev, block size, offset
        If LogicDevice = False Or strModel = "LogicPak" Then
            ' Non-logic devices, plus the one logic model that needs them, get the memory
            ' parameters before anything is burned.
            Call MemoryParameters()
            If strCmdStatus = "Fail" Then Exit Sub
        End If

        ' Timing starts here, so the single-pass elapsed time also includes the fuse step and the
        ' time spent waiting on the insert dialog. The repeat loop resets this value for each
        ' attempt.
        start_time = Now

        'Send Terminal Burn and Security Fuse early
        'If device uses logic pins for addresses and data, set Terminal burn and security Fuse early
        '  212 Secure Fuse set on front panel before insert IC into socket
        ' Models 60, 37E, ST82 and V1000S/T can enable/disable Security Fuse via communication
        If LogicDevice = True Then
            ' Each model and checkbox combination picks one case name. Later lines override
            ' earlier ones, so a bUniFamily match wins over a model match.
            Dim fuseTypeStr As String = ""
            If strModel = "212" And chkSecFuse.Checked = True Then fuseTypeStr = "212"
            If strModel = "Model 60" And chkSecFuse.Checked = True Then fuseTypeStr = "Mdl60withFuse"
            If strModel = "Model 60" And chkSecFuse.Checked = False Then fuseTypeStr = "Mdl60withoutFuse"

            If strModel = "LogicPak" And chkSecFuse.Checked = True Then fuseTypeStr = "LogicwithFuse"
            If strModel = "LogicPak" And chkSecFuse.Checked = False Then fuseTypeStr = "LogicwithoutFuse"
            If strModel = "Stag3000" And chkSecFuse.Checked = True Then fuseTypeStr = "Stag3000withFuse"
            If strModel = "Stag3000" And chkSecFuse.Checked = False Then fuseTypeStr = "Stag3000withoutFuse"


            If bUniFamily = True And chkSecFuse.Checked = True Then fuseTypeStr = "UniSitewithFuse"
            If bUniFamily = True And chkSecFuse.Checked = False Then fuseTypeStr = "UniSitewithoutFuse"

            Select Case fuseTypeStr
                Case "212"
                    ' strMsg is reused here to hold the OkCancel result.
                    strMsg = MsgBox("Security Fuse enable/disable must be set from front panel for Model 212L" & vbCrLf & _
                                        "Continue or cancel?", MsgBoxStyle.OkCancel)

                    If CDbl(strMsg) = MsgBoxResult.Cancel Then Exit Sub
                    ' An empty strCmd means nothing is sent for this model in the step below.
                    strCmd = ""

                Case "Mdl60withoutFuse"
                    ' vbCr separates the command from a second value, which is "0" without the
                    ' fuse and "3" with it.
                    strCmd = "E7]" & vbCr & "0"
                Case "Mdl60withFuse"
                    strCmd = "E7]" & vbCr & "3"

                Case "LogicwithoutFuse"
                    ' Both cases for this model set "E7]", but the send below is skipped for it;
                    ' its programming goes through LPak_TerminalBurn instead.
                    strCmd = "E7]"

                Case "LogicwithFuse"
                    strCmd = "E7]"


                Case "Stag3000withoutFuse"
                    strCmd = "S3 0"
                Case "Stag3000withFuse"
                    strCmd = "S3 1"


                Case "UniSitewithoutFuse"
                    strCmd = "027]"
                Case "UniSitewithFuse"
                    strCmd = "127]"

                Case Else
                    strCmd = ""
            End Select

            If strModel <> "LogicPak" Then
                If strCmd <> "" Then
                    Call Send_CommPort(strCmd, "Short")

                    If strCmdStatus = "Fail" Then
                        Beep()
                        MsgBox("Setting Security Fuse failed. Will Abort!", CriticalOKOnly, "Program IC Device")
                        Exit Sub
                    End If
                End If
            End If
        End If


        'Insert device and press ok then wait until sure programing has completed

        If chkShowInfo.Checked = True Then
            Beep()
            strResp = MsgBox("Insert IC Device into Programmer.", InfoOKCancel, "Program Device")

            If CDbl(strResp) = MsgBoxResult.Cancel Then Exit Sub
        End If

        ' DoEvents lets the wait message paint before the long blocking sends that follow.
        Call WaitMsg("On")

        'Current programmers with Logic pin insert images on-the-fly when PP command 'P' is issued 
        System.Windows.Forms.Application.DoEvents()


        ' For this model on a logic device, a blank check "B" and then "T" are sent before
        ' programming. A non-blank result lets the user continue, and DefaultButton2 makes No the
        ' default answer.
        If LogicDevice = "True" And strModel = "Model 60" Then
            strCmd = "B"
            Call Send_CommPort(strCmd, "Long")

            If strCmdStatus = "Fail" Then
                Beep()
                strResp = MsgBox("Device not Blank!  Do you wish to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2, "Program IC Device")
                If CDbl(strResp) = MsgBoxResult.No Then
                    Call WaitMsg("Off")
                    Exit Sub
                End If
            End If

            strCmd = "T"
            Call Send_CommPort(strCmd, "Long")
            If strCmdStatus = "Fail" Then
                Beep()
                Call WaitMsg("Off")
                Exit Sub
            End If
        End If


        'Program Device - now issue the Program ('P') command
        If strModel = "Stag3000" Then
            ' Set-size models prefix the numSetSize text, so a set size of 4 gives "4P".
            strCmd = "P0"
        ElseIf strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000" Then
            strCmd = numSetSize.Text & "P"
        ElseIf strModel = "LogicPak" Then
            ' LPak_TerminalBurn does the programming itself. Its "ERRORCODE" status hands control
            ' to the error-code button handler.
            Call LPak_TerminalBurn()
            If strCmdStatus = "Fail" Then
                Beep()
                MsgBox("Did not successfully program Device!", CriticalOKOnly, "Program IC Device")
                txtVerifyDev.Text = "?"
                Call WaitMsg("Off")
                Exit Sub
            ElseIf strCmdStatus = "ERRORCODE" Then
                Call btnErrorCodes_Click(sender, e)     'change command btn display
                Call WaitMsg("Off")
                Exit Sub
            End If
        Else
            strCmd = "P"
        End If

        ' Clears old results. txtVerifyDev also serves as the exit test of the repeat loop.
        txtDevID.Text = "DevID"
        txtBlankCheck.Text = "?"
        txtIllegalBitTest.Text = "?"
        txtVerifyDev.Text = "?"

        Dim n As Integer = 0
        ' Repeat mode clears chkShowInfo to suppress dialogs, and the saved value is restored
        ' after the loop.
        If chkRepeat.Checked = True Then
            txtRptCnt.Text = ""
            Dim tempShowInfo As Boolean = chkShowInfo.Checked
            chkShowInfo.Checked = False

            ' total_time is what DoRepeatBurns measures its total minutes from.
            total_time = Now
            ' The loop runs until the device verifies or the user unchecks chkRepeat. DoEvents
            ' lets that click be processed, and wait(200) spaces out the attempts.
            While chkRepeat.Checked = True And txtVerifyDev.Text <> "OK"
                Application.DoEvents()
                wait(200)

                start_time = Now
                Call DoRepeatBurns()
                ' Any status other than "Fail" ends the loop, and so does reply "21". Other
                ' failures, such as "22", are counted and retried, so the count and the time shown
                ' describe failed attempts only.
                If strCmdStatus <> "Fail" OrElse strRead = "21" Then Exit While
                stop_time = Now
                elapsed_time = stop_time.Subtract(start_time)
                n += 1
                txtRptCnt.Text = n
                txtElapsedTime.Text = elapsed_time.TotalSeconds.ToString("0.000")
                Application.DoEvents()
            End While
            chkShowInfo.Checked = tempShowInfo
        Else
            If strModel <> "LogicPak" Then
                ' The one model already programmed by LPak_TerminalBurn skips this send.
                Call Send_CommPort(strCmd, "Long")
                If strCmdStatus = "Fail" Then
                    Beep()
                    MsgBox("Did not successfully program Device!", CriticalOKOnly, "Program IC Device")
                    Call WaitMsg("Off")
                    Exit Sub
                End If
            End If

            ' This verify-prefix list has one model more than the program-command list above.
            If strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000" Or strModel = "GangPak" Then
                strCmd = numSetSize.Text & "V"
            Else
                strCmd = "V"
            End If
            Call Send_CommPort(strCmd, "Long")

            ' The wait message is turned off before the result box so that it does not stay up
            ' behind the dialog.
            Call WaitMsg("Off")

            Beep()
            If strCmdStatus = "Fail" Then
                MsgBox("Programming completed, but Device data does not Verify with Programmer RAM!", CriticalOKOnly, "Program IC Device")
            Else
                txtVerifyDev.Text = "OK"
                strMsg = "Device successfully Programmed and Verified with RAM data!"
                MsgBox(strMsg, InfoOKOnly, "Program IC Device")
            End If

            stop_time = Now
            elapsed_time = stop_time.Subtract(start_time)

            'display the return on the serial monitor
            frmSerMon.rtbReceive.Text = strRead1 & vbCrLf & frmSerMon.rtbReceive.Text
            ' Prepends the reply and the elapsed seconds so that the newest entries appear at the
            ' top of the serial monitor boxes.
            frmSerMon.rtbSend.Text = "{" & elapsed_time.TotalSeconds.ToString("0.0") & "secs}" & vbCrLf & frmSerMon.rtbSend.Text
            frmSerMon.rtbReceive.Text = "-" & vbCrLf & frmSerMon.rtbReceive.Text     'show separator char '-' in monitor box

            Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Makes one program-and-verify attempt for the repeat loop. strCmd is saved because the verify
    ''' step overwrites it.
    ''' </summary>
    Private Sub DoRepeatBurns()
        Dim repeatCmd As String = strCmd

        If strModel <> "LogicPak" Then
            Call Send_CommPort(strCmd, "Long")
            ' Replies 21 and 22 return quietly with Fail set; the caller stops on 21 and retries
            ' on 22, so the wait message is turned off on 21.
            If strCmdStatus = "Fail" And strRead = "21" Then Call WaitMsg("Off")
            If strCmdStatus = "Fail" And (strRead = "22" Or strRead = "21") Then Exit Sub   'Programmer cmd buffer over flow
            ' After the exit above, a "Fail" here can only mean a reply other than "21" or "22",
            ' so any such failure shows the message.
            If strCmdStatus = "Fail" And strRead <> "22" Then
                Beep()
                MsgBox("Did not accept 'Program' command!", CriticalOKOnly, "Program IC Device")
                Call WaitMsg("Off")
                Exit Sub
            End If
        End If

        ' Unlike the single-pass verify, this list does not include the extra model.
        If strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000" Then
            strCmd = numSetSize.Text & "V"
        Else
            strCmd = "V"
        End If
        Call Send_CommPort(strCmd, "Long")

        Call WaitMsg("Off")

        ' strCmd is restored before the status test, so even a failed verify leaves the program
        ' command in place for the next iteration.
        strCmd = repeatCmd
        ' A failed verify returns "Fail" to the loop, which counts the attempt and retries.
        If strCmdStatus = "Fail" Then
            Exit Sub
        End If

        Dim strMsg As String
        txtVerifyDev.Text = "OK"
        strMsg = "Device successfully Programmed and Verified with RAM data!"
        If chkRepeat.Checked = True Then
            stop_time = Now
            ' Measures from total_time, so the message gives minutes across all attempts rather
            ' than just this one.
            elapsed_time = stop_time.Subtract(total_time)
            strMsg &= vbCrLf & "Total time (min)= " & elapsed_time.TotalMinutes.ToString("0.00")
        End If
        MsgBox(strMsg, InfoOKOnly, "Program IC Device")
    End Sub

End Class
