' Handles the main form's buttons and controls for a serial-connected device programmer: clearing
' or filling programmer RAM, reading error codes, loading device settings, sending typed commands,
' opening files, reacting to baud-rate and port changes, and interleaving two files into merged
' images. Most commands run PreConnectionTests, set strCmd, call Send_CommPort with a "Short" or
' "Long" read, and stop when strCmdStatus comes back "Fail". After a RAM fill the handlers call
' btnChkSum_Click so the checksum confirms the result. Changing the baud rate or port clears
' comport and disables the command buttons through EnableDisableButtons(False) until the
' connection is established again. File work shares strFileName, strPath and strFileStatus with
' OpenFile and other handlers.
Imports System.IO
Imports System.IO.Ports

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

#Region "1.  Other COMMUNICATION"
#Region "SEND > F16"
    ''' <summary>
    ''' For UniPak and Series 22 the fill can't be sent, so the user gets panel steps and the
    ''' handler then only gathers whatever the programmer printed. Other models fill RAM with FF (or
    ''' 1 for logic devices), and a checksum follows.
    ''' </summary>
    Private Sub btnClrRAM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClrRAM.Click
        Dim strMsg As String = ""
        btn = sender
        If InStr(strModel, "UniPak") <> 0 _
        Or InStr(strModel, "Series 22") <> 0 Then
            If InStr(strModel, "UniPak") <> 0 Then
                strMsg = MsgBox("This Fill not possible remotely with UniPak. Can do from Programmer panel:" & _
                                vbCrLf & "1. Select > A2 > Start > FF > Start" & vbCrLf & _
                                " (Watch panel for completion, then back to Remote Mode)" & vbCrLf & _
                                "2. Select > F1 > Start > Start" & vbCrLf & vbCrLf & _
                                "Cancel or click OK after completing steps above.", _
                                MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question)
            ElseIf InStr(strModel, "Series 22") <> 0 Then
                strMsg = MsgBox("This Fill not possible remotely with Series 22. Can do from Programmer panel:" & _
                                vbCrLf & "1. Select > A2 > FF > Start" & vbCrLf & _
                                " (Watch panel for completion, then back to Remote Mode" & vbCrLf & _
                                "2. Select > F1 > Start" & vbCrLf & vbCrLf & _
                                "Cancel or click OK after completing steps above.", _
                               MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question)
            End If
            ' MsgBox returns a MsgBoxResult, which is kept in a String here and compared with
            ' vbCancel, so Cancel leaves before the port is opened.
            If strMsg = vbCancel Then Exit Sub
            ' The port is opened and closed here rather than through Send_CommPort, and nothing is
            ' sent. The 50 ms wait gives output buffered after the manual panel steps time to
            ' arrive.
            SerialPort1.Open()
            wait(50)
            If Not SerialPort1.BytesToRead = 0 Then
                Dim strInput As String = ""
                strInput = SerialPort1.ReadExisting()
                strInput = Replace(strInput, vbCr, Cr)
                strInput = Replace(strInput, vbLf, Lf)
                ' Newest received text goes on top of the serial monitor pane.
                frmSerMon.rtbReceive.Text = strInput + vbCrLf + frmSerMon.rtbReceive.Text
                ' Adds a " -" line to the send pane, since this exchange sent nothing.
                frmSerMon.rtbSend.Text = " -" & vbCrLf + frmSerMon.rtbSend.Text
                ' Lets the monitor repaint before the checksum request runs.
                Application.DoEvents()
                btnChkSum_Click(sender, e)
            End If
            SerialPort1.Close()
        Else
            If Not LogicDevice Then
                If strModel = "Model 60" Or strModel = "Series 22" Then
                    ' Model 60 gets a two-line command, "A2]" then "FF", joined by a carriage
                    ' return. Other byte-wide models get "FF^", where Chr(94) is "^".
                    FillRAM("A2]" & vbCr & "FF")
                Else
                    FillRAM("FF" & Chr(94))
                End If
            Else
                ' Logic devices fill with "1" through the same "A2]" first line.
                FillRAM("A2]" & vbCr & "1")
            End If
            btnChkSum_Click(sender, e)
            Beep()
        End If
    End Sub
#End Region

#Region "SEND > F18"
    ''' <summary>
    ''' Same flow as the FF fill, but with 00 as the fill value.
    ''' </summary>
    Private Sub btnFillRAM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillRAM.Click
        btn = sender
        FillRAM("00" & "^")
        btnChkSum_Click(sender, e)
        Beep()
    End Sub

    ''' <summary>
    ''' Sends the fill command in strng with a long read and times it. Callers run the checksum
    ''' afterwards whether or not this returned early.
    ''' </summary>
    Private Sub FillRAM(strng)
        If PreConnectionTests() = False Then Exit Sub
        ' The Model 212 with a logic device can't be filled remotely, so only the manual menu path
        ' is shown and nothing is sent.
        If strModel = "212" And LogicDevice Then
            Beep()
            MsgBox("Can not Fill Ram remotely for Model 212 Logic." & vbCrLf & _
                   "Manually fill RAM using 212 menu as follows:" & _
                   vbCrLf & _
                   "EDIT > FILL FUSE MAP > up/down arrows for 0/1", MsgBoxStyle.Exclamation)
        Else
            ' Blanks the old RAM checksum so a stale value isn't shown after the fill.
            txtRAMCS.Text = ""
            start_time = Now
            strCmd = ";"
            ' Except on Stag3000 and logic devices, a ";" with a short read is sent first to get
            ' the ">" prompt before the fill command.
            If Not strModel = "Stag3000" And Not LogicDevice Then
                'Watch for ">" prompt, then send command
                Call Send_CommPort(strCmd, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
            End If
            WaitMsg("On")
            strCmd = strng
            ' Stag3000 ignores the passed pattern and always receives "S4".
            If strModel = "Stag3000" Then strCmd = "S4"
            Call Send_CommPort(strCmd, "Long")
            ' The stop time is taken before the wait message is hidden, so the timing covers the
            ' transfer only.
            stop_time = Now 'use to time data transfer
            WaitMsg("Off")
            ' A failed send exits only after WaitMsg("Off"), so the wait message never stays up.
            If strCmdStatus = "Fail" Then Exit Sub
            ' For example, start 10:00:00.0 and stop 10:00:12.3 give TotalSeconds 12.3, shown as
            ' "12.3".
            elapsed_time = stop_time.Subtract(start_time)
            If chkShowInfo.Checked Then
                Beep()
                MsgBox("Filled Programmer RAM in " & elapsed_time.TotalSeconds.ToString("0.0") & _
                   " seconds!" & vbCrLf & _
                   "Will now get RAM checksum for confirmation.", _
                   InfoOKOnly, "Clear Programmer RAM")
            Else : wait(500)
            End If
        End If
    End Sub
#End Region

#Region "SEND > F31"
    ''' <summary>
    ''' Sends "X". Reported errors show up as a "Fail" status from Send_CommPort, which ends the
    ''' handler, so the "no errors" message appears only when the exchange didn't fail.
    ''' </summary>
    Private Sub btnErrorCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErrorCodes.Click
        btn = sender
        If PreConnectionTests() = False Then Exit Sub
        strCmd = "X"
        Send_CommPort(strCmd, "Short")
        If strCmdStatus = "Fail" Then Exit Sub
        Beep()
        MsgBox("NO Errors reported by Programmer.", InfoOKOnly, "Get Error Code(s)")
    End Sub
#End Region

    Public Shared Function Exists(ByVal path As String) As Boolean
    End Function
#End Region

#Region "2.  PROGRAM SETTINGS"

#Region "Get Program Device Settings"
    ''' <summary>
    ''' Loads stored settings, then adapts the controls to the device type. Logic devices use JEDEC
    ''' and fuse wording and have no device ID or start addresses.
    ''' </summary>
    Private Sub btnGetSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetSettings.Click
        GetSaveSettings.GetSettings()
        btnDevID.Enabled = Not LogicDevice
        txtStartRAMAddr.Enabled = Not LogicDevice
        txtStartDevAddr.Enabled = Not LogicDevice
        Label11.Enabled = Not LogicDevice
        Label12.Enabled = Not LogicDevice
        ' Only the three listed models keep the 38400 baud option. Nothing here turns it back on.
        If strModel <> "PSX500/1000" And strModel <> "Series 1000" And strModel <> "Stag3000" Then
            rbtBaud38400.Enabled = False
        End If
        If LogicDevice Then
            Label4.Text = "JEDEC"
            Label14.Text = "Fuses"
        Else
            Label4.Text = "Absolute Binary"
            Label14.Text = "Block Size Hex"
        End If
        ' The show/hide handlers toggle their group, so each is called only when the saved state
        ' and the current visibility differ. Afterwards each group matches its saved state.
        If grpExtrasState And Not grpExtras.Visible Then btnShowExtras_Click(Nothing, Nothing)
        If (Not grpExtrasState) And grpExtras.Visible Then btnShowExtras_Click(Nothing, Nothing)
        If grpMoreState And Not grpMore.Visible Then btnShowMore_Click(Nothing, Nothing)
        If (Not grpMoreState) And grpMore.Visible Then btnShowMore_Click(Nothing, Nothing)
        Beep()
    End Sub
#End Region

#End Region

#Region "OTHER BUTTON CLICKS"

    Private Sub btnCalculator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculator.Click
        frmConversion.Show()
    End Sub

    ''' <summary>
    ''' Opens a file picker in the folder of the current data file, then opens the chosen file with
    ''' its associated application.
    ''' </summary>
    Private Sub txtDataFile_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDataFile.DoubleClick
        Dim intLastBackSlash As Integer = InStrRev(txtDataFile.Text, "\")
        Dim ofdlgShowInfo As OpenFileDialog
        ofdlgShowInfo = New OpenFileDialog()
        ofdlgShowInfo.Title = "Select File to Open..."
        Try
            If intLastBackSlash <> 0 Then
                ' Left keeps the trailing backslash. "C:\data\x.bin" gives "C:\data\", which is
                ' also stored in the shared strPath.
                strPath = Microsoft.VisualBasic.Left(txtDataFile.Text, intLastBackSlash)
                ofdlgShowInfo.InitialDirectory = strPath
            Else
                ofdlgShowInfo.InitialDirectory = "C:\"
            End If
            ofdlgShowInfo.Filter = "Binary Image|*.bin|JEDEC File|*.jed|Fuse Map|*.txt|All files (*.*)|*.*"
            ' FilterIndex is 1-based, so 4 preselects "All files".
            ofdlgShowInfo.FilterIndex = 4
            ofdlgShowInfo.RestoreDirectory = True
            strFileStatus = ""
            If ofdlgShowInfo.ShowDialog() = DialogResult.OK Then
                strFileName = ofdlgShowInfo.FileName
                System.Diagnostics.Process.Start(strFileName)
            Else
                ' Other code reading strFileStatus sees "Cancel" when the dialog is dismissed.
                strFileStatus = "Cancel"
                Exit Sub
            End If
        Catch ex As Exception
            Beep()
            MsgBox("Unable to Find Path or Open File" & vbCrLf & ex.Message, CriticalOKOnly, "Display Previous Data Directory")
        End Try
    End Sub

#Region "SEND COMMAND"
    ''' <summary>
    ''' Sends one or two typed lines, joined by a carriage return, using the read mode selected by
    ''' the Short/Long checkboxes.
    ''' </summary>
    Private Sub btnSendCmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendCmd.Click
        btn = sender
        Dim strCmd1, strCmd2 As String
        strCmd1 = InputBox("Enter first line of Command." & vbCrLf & _
                           "If 2-line command, enter 2nd at next window." & vbCrLf & _
                           "Control characters entered as this example for Escape: Chr(27)" & _
                           vbCrLf & vbCrLf & "First line...", "Send Command")
        If strCmd1 = "" Then Exit Sub
        strCmd1 = UCase(strCmd1)
        ' Any entry containing "CHR(" is replaced by one character. For "CHR(27)" (length 7),
        ' Mid(s, 5, 2) is "27", Val gives 27, and the line becomes Chr(27); any other text on the
        ' line is lost.
        If InStr(strCmd1, "CHR(") <> 0 Then
            Dim CharacterCode As Integer = Val(Mid(strCmd1, 5, Len(strCmd1) - 5))
            strCmd1 = Chr(CharacterCode)
        End If
        ' The default " " means "no second line". An empty result, from Cancel or a cleared box,
        ' aborts the whole command.
        strCmd2 = InputBox("Enter second line of Command, or just click on 'OK' for 1-line command.", "Second Line?", " ")
        strCmd2 = UCase(strCmd2)
        If strCmd2 = "" Then Exit Sub
        If InStr(strCmd2, "CHR(") <> 0 Then
            Dim CharacterCode As Integer = Val(Mid(strCmd2, 5, Len(strCmd2) - 5))
            strCmd2 = Chr(CharacterCode)
        End If
        If strCmd2 <> " " Then strCmd1 = strCmd1 & vbCr & strCmd2
        ' strCmd2 is reused to hold the read mode passed to Send_CommPort.
        strCmd2 = "Short"
        If chkLRead.Checked Then strCmd2 = "Long"
        Send_CommPort(strCmd1, strCmd2)
        Beep()
    End Sub
#End Region

#Region "About"
    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim MsgAnswer As String
        Dim strMessage As String = "Application " & Application.ProductName & ", Version " & Application.ProductVersion
        strMessage = strMessage & vbCrLf & strAuthor
        strMessage += vbCrLf & vbCrLf & "PROMLink 2260 is installed at ..." & vbCrLf & Application.StartupPath
        strMessage += vbCrLf & vbCrLf & "Yes to view files; No to close this message."
        Beep()
        ' vbDefaultButton2 makes No the default, so pressing Enter just closes the message.
        MsgAnswer = MsgBox(strMessage, vbYesNo + vbDefaultButton2, "About PROMLink 2260")
        If MsgAnswer <> vbYes Then Exit Sub
        ' The Using block disposes the dialog once the chosen file has been opened.
        Using dlgOpen As FileDialog = New OpenFileDialog()
            dlgOpen.Title = "View PROMLink2260 Files"
            dlgOpen.InitialDirectory = Application.StartupPath
            dlgOpen.Filter = "All files (*.*)|*.*|All files (*.*)|*.*"
            dlgOpen.RestoreDirectory = True
            If dlgOpen.ShowDialog() = DialogResult.OK Then
                strFileName = dlgOpen.FileName
                System.Diagnostics.Process.Start(strFileName)
            End If
        End Using
    End Sub
#End Region

#End Region

#Region "SERIAL PORT CONTROLS"
    'use event procedures simply to avoid "Modal dialogues, extraneous events, and sequencing complexity" from CheckBoxList
    'I.e., also using event procedures simply to avoid complicating code with more routines
    Private Sub chkSRead_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSRead.CheckedChanged
        ' The two read-mode boxes mirror each other. Setting the other box fires its handler,
        ' which assigns this box the value it already has, so no further change event follows and
        ' the loop ends.
        chkLRead.Checked = Not chkSRead.Checked
    End Sub
    Private Sub chkLRead_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLRead.CheckedChanged
        chkSRead.Checked = Not chkLRead.Checked
    End Sub

    Private Sub chkSecFuse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSecFuse.CheckedChanged
        ' Only checking the fuse asks for confirmation; unchecking goes through silently.
        If chkSecFuse.Checked Then
            Beep()
            UserResponse = MsgBox("Caution! This will enable the Security Fuse." & vbCrLf & vbCrLf & _
                                  "Click 'OK' to proceed, or 'Cancel' to abort.", CriticalOKCancel, "Security Fuse")
            ' Any answer but OK unchecks the fuse box again.
            If UserResponse <> vbOK Then chkSecFuse.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Radio buttons raise this for both the cleared and the newly checked button. The unchecked
    ''' call is ignored so each change is handled once.
    ''' </summary>
    Private Sub BR_Checkedchanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rbtChanged As RadioButton = sender
        If Not rbtChanged.Checked Then Exit Sub
        ' An empty comport means no connection is set yet, for example while the programmer is
        ' being chosen, so baud changes are just kept.
        If comport = "" Then Exit Sub  'to avoid trying selecting programmer at start.
        ' Nothing to do when the checked button already matches the port's rate. This also ends
        ' the re-entry caused by reverting the selection below.
        If (SerialPort1.BaudRate = 19200 And rbtBaud19200.Checked) _
        Or (SerialPort1.BaudRate = 9600 And rbtBaud9600.Checked) _
        Or (SerialPort1.BaudRate = 38400 And rbtBaud38400.Checked) Then Exit Sub
        ' Without auto-poll the user must confirm. With auto-poll the new rate, taken from the
        ' button's text, goes straight to SerialPort1.
        If Not chkAutoPoll.Checked Then
            Beep()
            UserResponse = MsgBox("Selected Baud Rate has changed." & vbCrLf & _
                                  "Must click on 'Establish/Test Connection' again, " & vbCrLf & _
                                  "or Cancel to change back.", CriticalOKCancel)
            If UserResponse = vbCancel Then
                Select Case SerialPort1.BaudRate
                    Case "9600" : rbtBaud9600.Checked = True
                    Case "19200" : rbtBaud19200.Checked = True
                    Case "38400" : rbtBaud38400.Checked = True
                End Select
            Else 'disable rest of application
                ' Clearing comport marks the link as not established until "Establish/Test
                ' Connection" is run again.
                comport = ""    'SO will use user entered port in EnableDisableButtons(False)
                EnableDisableButtons(False)
            End If
        Else
            Select Case rbtChanged.Text
                Case "9600" : SerialPort1.BaudRate = 9600
                Case "19200" : SerialPort1.BaudRate = 19200
                Case "38400" : SerialPort1.BaudRate = 38400
            End Select
        End If
    End Sub

    Private Sub lbxCOMMPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbxCOMMPort.SelectedIndexChanged
        ' The test button is enabled once a part number exists, or for the 1Pak model without one.
        If txtPartNumber.Text <> "" Or strModel = "1Pak" Then btnTestCOMMPort.Enabled = True
        If comport = "" Then Exit Sub   'avoid change of COMM Port when choosing Programmer
        If comport = lbxCOMMPort.SelectedItem Then Exit Sub
        Beep()
        UserResponse = MsgBox("Selected Serial Port has changed or has been deselected." & vbCrLf & _
                              "Must click on 'Establish/Test Connection' again, or Cancel.", CriticalOKCancel)
        If UserResponse = vbCancel Then
            ' Restoring the old port fires this handler again, which then exits at the comport
            ' comparison.
            lbxCOMMPort.SelectedItem = comport
        Else 'disable rest of application
            comport = ""    'SO will use user entered port in EnableDisableButtons(False)
            EnableDisableButtons(False)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Enables or disables every connection-dependent command button together.
    ''' </summary>
    Private Sub EnableDisableButtons(ByVal state)
        btnSendFamPin.Enabled = state
        btnLoadDevice.Enabled = state
        btnCreateFile.Enabled = state
        btnLoadFile.Enabled = state
        btnProgDev.Enabled = state
        btnChkSum.Enabled = state
        btnBlankCheck.Enabled = state
        btnVerDev.Enabled = state
        btnClrRAM.Enabled = state
        btnErrorCodes.Enabled = state
        btnDevID.Enabled = state
        btnIllegalBitTest.Enabled = state
        ' Stag3000 overrides come after the general assignment, so these two stay disabled even
        ' when state is True.
        If strModel = "Stag3000" Then
            'these don't currently work
            btnIllegalBitTest.Enabled = False
            btnErrorCodes.Enabled = False
        End If
        btnFillRAM.Enabled = state
        btnViewRAM.Enabled = state
    End Sub

#Region "File Merge"
    ''' <summary>
    ''' Builds two interleaved images from two chosen files: first/second byte order and
    ''' second/first byte order. Each is saved with the byte-sum checksum in its name.
    ''' </summary>
    Private Sub btnMergeFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMergeFiles.Click
        Beep()
        UserResponse = MsgBox("Makes composite, interleaved files from two user specified files." & vbCrLf & _
                              "Enter one File at a time, or Cancel to abort.", InfoOKCancel, "File + File")
        If UserResponse = vbCancel Then Exit Sub
        OpenFile("X")    'The X "forces the user to enter the name of a file to open
        If strFileStatus = "Cancel" Then Exit Sub
        Dim strFileName1, strNameOnly1, strNameOnly2, strExtension As String
        ' The first file's path, name and extension are copied now because the second OpenFile
        ' call overwrites the shared fields.
        strFileName1 = strFileName  'complete path and file name
        strNameOnly1 = strNameOnly
        strExtension = Module2260.strExtension
        Dim ChkSum As Long
        Dim Data1() As Byte
        'convert to byte array
        Data1 = My.Computer.FileSystem.ReadAllBytes(strFileName)
        Dim intLen1 As Integer = Data1.Length 'Length
        Beep()
        OpenFile("X")    'The X "forces the user to enter the name of a file to open
        If strFileStatus = "Cancel" Then Exit Sub
        strNameOnly2 = strNameOnly
        Dim intLen2 As Integer
        Dim Data2() As Byte
        'convert to byte array
        Data2 = My.Computer.FileSystem.ReadAllBytes(strFileName)
        intLen2 = Data2.Length ' this is file length
        If intLen1 <> intLen2 Then
            Beep()
            Dim strNotEqual As String = "Number of bytes not same: " & intLen1 & " vs " & intLen2 & vbCrLf
            UserResponse = MsgBox(strNotEqual & "Continue?", QuestionYN)
            If UserResponse <> vbYes Then Exit Sub
            ' The shorter length is kept in intLen1 and bytes past it are dropped. With lengths 4
            ' and 3, intLen1 becomes 3 and each output holds 6 bytes.
            If intLen2 < intLen1 Then intLen1 = intLen2
        End If
        ' Compares full paths, so the same file picked twice is caught.
        If strFileName1 = strFileName Then
            Beep()
            UserResponse = MsgBox("Same files were selected!" & vbCrLf & "Continue?", QuestionYN)
            If UserResponse <> vbYes Then Exit Sub
        End If
        If chkShowInfo.Checked Then
            Beep()
            Dim strInfo As String = "Will now save merged files using concatenation of file names," & vbCrLf
            strInfo += " with directory and file extension from first selected file," & vbCrLf & "and checksum appended." & vbCrLf
            UserResponse = MsgBox(strInfo & vbCrLf & _
                                 "Or Cancel to abort.", _
                                 InfoOKCancel, "File + File")
            If UserResponse = vbCancel Then Exit Sub
        End If
        Dim DataNew() As Byte
        ' The output is twice the shorter file's length (intLen1), and both loops take their count
        ' from it.
        ReDim DataNew(0 To 2 * intLen1 - 1)
        Dim strInfo1 As String = "Path: " & strPath & vbCrLf
        ChkSum = 0
        For i As Integer = 0 To 2 * intLen1 - 1 Step 2
            ' i is even, so i / 2 is exact. At i = 4, DataNew(4) = Data1(2) and DataNew(5) =
            ' Data2(2).
            DataNew(i) = Data1(i / 2)
            DataNew(i + 1) = Data2(i / 2)
            ChkSum = ChkSum + DataNew(i) + DataNew(i + 1)
        Next i
        strFileName = strNameOnly1 & "+" & strNameOnly2 & "--"
        ' The name gets the last four hex digits of the byte sum. A sum of &H1A2B3 gives "A2B3",
        ' and a sum under &H1000 gives fewer digits, such as "FF".
        strFileName += Microsoft.VisualBasic.Right(Hex(ChkSum), 4) & strExtension
        ' False overwrites any existing file of that name instead of appending.
        My.Computer.FileSystem.WriteAllBytes(strPath & strFileName, DataNew, False)
        strInfo1 += strFileName + vbCrLf
        ChkSum = 0
        ' The same bytes in swapped order, so this checksum and its name suffix equal the first
        ' file's.
        For i As Integer = 0 To 2 * intLen1 - 1 Step 2
            DataNew(i) = Data2(i / 2)
            DataNew(i + 1) = Data1(i / 2)
            ChkSum = ChkSum + DataNew(i) + DataNew(i + 1)
        Next i
        strFileName = strNameOnly2 & "+" & strNameOnly1 & "--"
        strFileName += Microsoft.VisualBasic.Right(Hex(ChkSum), 4) & strExtension
        My.Computer.FileSystem.WriteAllBytes(strPath & strFileName, DataNew, False)
        strInfo1 += strFileName
        Beep()
        MsgBox("Files Saved:" & vbCrLf & strInfo1, vbOKOnly, "Saved Merge Files")
    End Sub
#End Region

End Class
