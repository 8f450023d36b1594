' Saves the main-menu, device-select, handshake and IO-format form settings to a text file of
' "value~label" lines and loads them back. SaveSettings writes one line per array slot, and
' GetSettings reads the same number of lines and maps each slot index back to the same control or
' module variable. Only the position of a line ties it to a setting; the label after "~" is for
' people reading the file and is discarded on load. Both routines share module-level variables
' such as strModel, LogicDevice, bAutoConnect and strCRC32PathFile with the rest of the program.
Imports System.IO

Module GetSaveSettings
    Public Sub GetSettings()
        Dim arrWorksheet As String()
        ' A relative name, so the file is looked up in the process's current working directory,
        ' the same place SaveSettings writes it.
        Dim strInputFile As String = "Settings.txt"
        Dim strReadLine As StreamReader
        Dim intRow As Integer
        Dim intCount As Integer

        ' When the file is missing, the user is only warned and every control keeps whatever value
        ' it already had.
        If Not My.Computer.FileSystem.FileExists(strInputFile) Then
            Beep()
            MsgBox("Settings File not found!", CriticalOKOnly, "Get 'Settings.txt' File")
        Else
            ' ReDim takes an upper bound, so 43 gives 44 slots, 0 through 43; the file must have
            ' at least that many lines, each containing "~".
            intCount = 43 'The number of settings (last line-1)

            strReadLine = New StreamReader(strInputFile)
            ReDim arrWorksheet(intCount)

            ' Slot 0 holds the title line written by SaveSettings and is never applied to any
            ' control below.
            For intRow = 0 To intCount
                arrWorksheet(intRow) = strReadLine.ReadLine()
            Next intRow
            strReadLine.Close() 'Close the settings file

            ' Each value is the text before the first "~". For "True~15 9600 Baud Checked", InStr
            ' returns 5, so Mid$ takes 4 characters and gives "True". A line with no "~", or one
            ' past the end of the file (ReadLine returns Nothing), gives InStr 0 and a length of
            ' -1, which Mid$ does not accept.
            strModel = Mid$(arrWorksheet(17), 1, InStr(arrWorksheet(17), "~") - 1)
            frmMainMenu.txtProgrammer.Text = strModel
            frmMainMenu.txtCompany.Text = Mid$(arrWorksheet(1), 1, InStr(arrWorksheet(1), "~") - 1)
            frmMainMenu.txtPartNumber.Text = Mid$(arrWorksheet(2), 1, InStr(arrWorksheet(2), "~") - 1)
            frmMainMenu.txtPackage.Text = Mid$(arrWorksheet(3), 1, InStr(arrWorksheet(3), "~") - 1)
            frmMainMenu.txtFam_Pin.Text = Mid$(arrWorksheet(4), 1, InStr(arrWorksheet(4), "~") - 1)
            frmMainMenu.txtVer.Text = Mid$(arrWorksheet(5), 1, InStr(arrWorksheet(5), "~") - 1)
            frmMainMenu.txtAdapter.Text = Mid$(arrWorksheet(6), 1, InStr(arrWorksheet(6), "~") - 1)
            frmMainMenu.txtWordSize.Text = Mid$(arrWorksheet(8), 1, InStr(arrWorksheet(8), "~") - 1)
            frmMainMenu.txtBlockSize.Text = Mid$(arrWorksheet(9), 1, InStr(arrWorksheet(9), "~") - 1)
            frmMainMenu.txtStartDevAddr.Text = Mid$(arrWorksheet(10), 1, InStr(arrWorksheet(10), "~") - 1)
            frmMainMenu.txtStartRAMAddr.Text = Mid$(arrWorksheet(11), 1, InStr(arrWorksheet(11), "~") - 1)
            frmMainMenu.txtProgrammer.Text = Mid$(arrWorksheet(12), 1, InStr(arrWorksheet(12), "~") - 1)
            frmMainMenu.txtVersion.Text = Mid$(arrWorksheet(13), 1, InStr(arrWorksheet(13), "~") - 1)
            frmMainMenu.txtRAMSize.Text = Mid$(arrWorksheet(14), 1, InStr(arrWorksheet(14), "~") - 1)
            ' Checked is a Boolean, so the text "True" or "False" written by SaveSettings is
            ' converted implicitly. The slots are read in a different order from their index
            ' order, but each one still goes to the same control it was saved from.
            frmMainMenu.rbtBaud9600.Checked = Mid$(arrWorksheet(15), 1, InStr(arrWorksheet(15), "~") - 1)
            frmMainMenu.rbtBaud19200.Checked = Mid$(arrWorksheet(16), 1, InStr(arrWorksheet(16), "~") - 1)
            frmMainMenu.rbtBaud38400.Checked = Mid$(arrWorksheet(21), 1, InStr(arrWorksheet(21), "~") - 1)
            frmMainMenu.txtDataFile.Text = Mid$(arrWorksheet(18), 1, InStr(arrWorksheet(18), "~") - 1)
            ' An empty saved path falls back to the user's Documents folder, so later file dialogs
            ' always have a starting location.
            If frmMainMenu.txtDataFile.Text = "" Then frmMainMenu.txtDataFile.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            LogicDevice = Mid$(arrWorksheet(19), 1, InStr(arrWorksheet(19), "~") - 1)
            frmMainMenu.chkShowInfo.Checked = Mid$(arrWorksheet(20), 1, InStr(arrWorksheet(20), "~") - 1)
            frmDevSelect.txtModule.Text = Mid$(arrWorksheet(22), 1, InStr(arrWorksheet(22), "~") - 1) 'Adapter from frmDevSelect
            ' The saved text is converted implicitly to the numeric Value of the up-down control.
            frmMainMenu.numSetSize.Value = Mid$(arrWorksheet(23), 1, InStr(arrWorksheet(23), "~") - 1)
            strSavedTimeOutSetting = Mid$(arrWorksheet(24), 1, InStr(arrWorksheet(24), "~") - 1)
            frmMainMenu.chkIDChk.Checked = Mid$(arrWorksheet(25), 1, InStr(arrWorksheet(25), "~") - 1)
            frmMainMenu.chkSecFuse.Checked = Mid$(arrWorksheet(26), 1, InStr(arrWorksheet(26), "~") - 1)
            frmMainMenu.chkOpnHxD.Checked = Mid$(arrWorksheet(27), 1, InStr(arrWorksheet(27), "~") - 1)
            frmMainMenu.chkOpnNP.Checked = Mid$(arrWorksheet(28), 1, InStr(arrWorksheet(28), "~") - 1)
            frmMainMenu.txtIOFormat.Text = Mid$(arrWorksheet(7), 1, InStr(arrWorksheet(7), "~") - 1)
            frmHandshake.rbDefault.Checked = Mid$(arrWorksheet(29), 1, InStr(arrWorksheet(29), "~") - 1)
            frmHandshake.rbNone.Checked = Mid$(arrWorksheet(30), 1, InStr(arrWorksheet(30), "~") - 1)
            frmHandshake.rbRtsCts.Checked = Mid$(arrWorksheet(31), 1, InStr(arrWorksheet(31), "~") - 1)
            frmHandshake.rbXonXoff.Checked = Mid$(arrWorksheet(32), 1, InStr(arrWorksheet(32), "~") - 1)
            frmHandshake.rbRtsCtsDtr.Checked = Mid$(arrWorksheet(33), 1, InStr(arrWorksheet(33), "~") - 1)
            frmHandshake.rbXonXoffRTS.Checked = Mid$(arrWorksheet(34), 1, InStr(arrWorksheet(34), "~") - 1)
            strCRC32PathFile = Mid$(arrWorksheet(35), 1, InStr(arrWorksheet(35), "~") - 1)
            ' The CRC32 file location falls back to Documents in the same way as the data file
            ' path.
            If strCRC32PathFile = "" Then strCRC32PathFile = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            frmIOFormat.mtxtRecLength.Text = Mid$(arrWorksheet(36), 1, InStr(arrWorksheet(36), "~") - 1)
            frmMainMenu.chkDirectFileDialog.Checked = Mid$(arrWorksheet(37), 1, InStr(arrWorksheet(37), "~") - 1)
            strSavedCommPort = Mid$(arrWorksheet(38), 1, InStr(arrWorksheet(38), "~") - 1)
            ' Restores the port by exact text match against the ports already listed. If nothing
            ' matches, for example the "No Comm" placeholder, the selection is left as it was. If
            ' several items match, the last one wins.
            For intRow = 0 To frmMainMenu.lbxCOMMPort.Items.Count - 1
                If frmMainMenu.lbxCOMMPort.Items(intRow) = strSavedCommPort Then
                    frmMainMenu.lbxCOMMPort.SelectedIndex = intRow
                End If
            Next intRow

            frmMainMenu.txtPAKConfig.Text = Mid$(arrWorksheet(39), 1, InStr(arrWorksheet(39), "~") - 1)
            bAutoConnect = Mid$(arrWorksheet(40), 1, InStr(arrWorksheet(40), "~") - 1)
            frmMainMenu.chkQkConnect.Checked = bAutoConnect
            ' These two group states are only stored in variables here; the group boxes' Visible
            ' properties are not set in this routine.
            grpExtrasState = Mid$(arrWorksheet(41), 1, InStr(arrWorksheet(41), "~") - 1)
            grpMoreState = Mid$(arrWorksheet(42), 1, InStr(arrWorksheet(42), "~") - 1)
            frmMainMenu.chkAutoPoll.Checked = Mid$(arrWorksheet(43), 1, InStr(arrWorksheet(43), "~") - 1)
        End If
    End Sub

    ''' <summary>
    ''' Writes the slots in index order so that each one lands on the line index GetSettings
    ''' expects. Adding a setting means adding the same index in both routines and raising intCount
    ''' in both.
    ''' </summary>
    Public Sub SaveSettings()
        Dim arrWorksheet As String()
        Dim strOutputFile As String = "Settings.txt"
        Dim intCount As Integer

        intCount = 43 'The number of settings (last line-1)
        ReDim arrWorksheet(intCount)
        ' The title occupies slot 0 and keeps every setting's line index equal to the number in
        ' its label.
        arrWorksheet(0) = "PROMLink2260 Initial Configuration~Title"
        arrWorksheet(1) = frmMainMenu.txtCompany.Text & "~1 IC Company"
        arrWorksheet(2) = frmMainMenu.txtPartNumber.Text & "~2 IC Part Number"
        arrWorksheet(3) = frmMainMenu.txtPackage.Text & "~3 IC Package"
        arrWorksheet(4) = frmMainMenu.txtFam_Pin.Text & "~4 Fam/Pin code"
        arrWorksheet(5) = frmMainMenu.txtVer.Text & "~5 SW Ver Required"
        arrWorksheet(6) = frmMainMenu.txtAdapter.Text & "~6 Adapter Required"
        arrWorksheet(7) = frmMainMenu.txtIOFormat.Text & "~7 IOFormat"
        arrWorksheet(8) = frmMainMenu.txtWordSize.Text & "~8 Device Word Size"
        arrWorksheet(9) = frmMainMenu.txtBlockSize.Text & "~9 Device Block Size"
        arrWorksheet(10) = frmMainMenu.txtStartDevAddr.Text & "~10 DeviceStart Address"
        arrWorksheet(11) = frmMainMenu.txtStartRAMAddr.Text & "~11 RAMStart Address"
        arrWorksheet(12) = frmMainMenu.txtProgrammer.Text & "~12 Programmer Model"
        arrWorksheet(13) = frmMainMenu.txtVersion.Text & "~13 Programmer Version"
        arrWorksheet(14) = frmMainMenu.txtRAMSize.Text & "~14 Programmer RAM Size"
        ' Concatenating a Boolean with a string produces "True" or "False", which the Boolean
        ' assignments in GetSettings convert back.
        arrWorksheet(15) = frmMainMenu.rbtBaud9600.Checked & "~15 9600 Baud Checked"
        arrWorksheet(16) = frmMainMenu.rbtBaud19200.Checked & "~16 19200 Baud Checked"
        arrWorksheet(17) = strModel & "~17 StrModel"
        arrWorksheet(18) = frmMainMenu.txtDataFile.Text & "~18 Last used file path and name"
        arrWorksheet(19) = LogicDevice & "~19 Is IC Logic Device"
        arrWorksheet(20) = frmMainMenu.chkShowInfo.Checked & "~20 Show Info Checked"
        arrWorksheet(21) = frmMainMenu.rbtBaud38400.Checked & "~21 38400 Baud Checked"
        arrWorksheet(22) = frmDevSelect.txtModule.Text & "~22 Adapter from Device Select Form"
        arrWorksheet(23) = frmMainMenu.numSetSize.Value & "~23 Set Size"
        arrWorksheet(24) = strSavedTimeOutSetting & "~24 Serial Time-out"
        arrWorksheet(25) = frmMainMenu.chkIDChk.Checked & "~25 ChkID Checked"
        arrWorksheet(26) = frmMainMenu.chkSecFuse.Checked & "~26 chkSecFuse Checked"
        arrWorksheet(27) = frmMainMenu.chkOpnHxD.Checked & "~27 chkOpnHxD Checked"
        arrWorksheet(28) = frmMainMenu.chkOpnNP.Checked & "~28 chkOpnNP Checked"
        arrWorksheet(29) = frmHandshake.rbDefault.Checked & "~29 rbDefault Checked"
        arrWorksheet(30) = frmHandshake.rbNone.Checked & "~30 rbNone Checked"
        arrWorksheet(31) = frmHandshake.rbRtsCts.Checked & "~31 rbRtsCts Checked"
        arrWorksheet(32) = frmHandshake.rbXonXoff.Checked & "~32 rbXonXoff Checked"
        arrWorksheet(33) = frmHandshake.rbRtsCtsDtr.Checked & "~33 rbRtsCtsDtr Checked"
        arrWorksheet(34) = frmHandshake.rbXonXoffRTS.Checked & "~34 rbXonXoffRTS Checked"
        arrWorksheet(35) = strCRC32PathFile & "~35 CRC32 lookup file location"
        arrWorksheet(36) = frmIOFormat.mtxtRecLength.Text & "~36 IO Format Recrd Length"
        arrWorksheet(37) = frmMainMenu.chkDirectFileDialog.Checked & "~37 Bypass Standard Save File Naming Dialog"
        ' A port is written only when the list has a selection; otherwise the "No Comm"
        ' placeholder keeps the line in the "value~label" format.
        If frmMainMenu.lbxCOMMPort.SelectedItem <> "" Then
            arrWorksheet(38) = frmMainMenu.lbxCOMMPort.SelectedItem & "~38Selected Comm Port"
        Else
            arrWorksheet(38) = "No Comm~38Selected Comm Port"
        End If
        arrWorksheet(39) = frmMainMenu.txtPAKConfig.Text & "~39 PAK config"
        ' The module flag is refreshed from the checkbox before it is written, so the saved value
        ' and the in-memory flag agree after a save.
        bAutoConnect = frmMainMenu.chkQkConnect.Checked
        arrWorksheet(40) = bAutoConnect & "~40 autoconnect"
        ' The groups' current visibility is saved; GetSettings later reads it into grpExtrasState
        ' and grpMoreState.
        arrWorksheet(41) = frmMainMenu.grpExtras.Visible & "~41 Extra Group visible"
        arrWorksheet(42) = frmMainMenu.grpMore.Visible & "~42 More Grup visible"
        arrWorksheet(43) = frmMainMenu.chkAutoPoll.Checked & "~43 Auto Polling at Launch"

        ' A StreamWriter opened with just a path replaces any existing file, so the file always
        ' holds exactly the 44 lines written below.
        Dim strWriteLine As New StreamWriter(strOutputFile)

        Dim dataByRows As String
        For Each dataByRows In arrWorksheet
            strWriteLine.WriteLine(dataByRows)
        Next
        strWriteLine.Close() 'Close the settings file

        Beep()
        ' The confirmation message depends on the Show Info checkbox, while the beep always
        ' sounds.
        If frmMainMenu.chkShowInfo.Checked = True Then MsgBox("Settings Saved!", InfoOKOnly, "Save Settings")
    End Sub
End Module
