' Saves programmer data to disk. SaveFuseMap first calls SaveFile, which asks the programmer for
' its RAM checksum, proposes a file name and shows a save dialog. SaveFile leaves the chosen file
' in the shared strFileName, strPath, strExtension and strNameOnly fields and reports a cancel
' through strFileStatus. SaveFuseMap then sends a dump command, reads the raw reply from
' SerialPort1 into a byte buffer and writes it to that file. InitializeForFiletransfer separately
' sends the I/O format commands, and a block size for Model 60, according to the programmer model;
' each Send_CommPort result is read from strCmdStatus, and "Fail" ends the routine.
Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

#Region " Main Menu Subroutines "


    ''' <summary>
    ''' Selects the programmer's I/O format before a transfer; the commands depend on strModel and
    ''' the family flags, and a "Fail" status after any send ends the routine with no retry.
    ''' </summary>
    Private Sub InitializeForFiletransfer(ByVal IOformat)
        ' UniFamily programmers take format 16 as a single command, "016A"; other formats fall
        ' through to the model checks below.
        If bUniFamily And (IOformat = "16") Then
            strCmd = "0" & IOformat & "A"
            Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then Exit Sub
        ElseIf strModel <> "Stag3000" Then
            ' Formats 91 and 92 skip the plain format command and are handled by the
            ' model-specific block further down.
            If (IOformat <> "91") And (IOformat <> "92") Then
                strCmd = "0" & IOformat & "A"
                Send_CommPort(strCmd, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
                ' Formats 10, 11 and 16 need only the one format command.
                If (IOformat = "10") Or (IOformat = "16") Or (IOformat = "11") Then Exit Sub

                If (strModel <> "288") And strModel = "Model 60" Then
                    Dim strBlockSize = "80"
                    ' The block size is sent in hex: a record length of 256 becomes "100", and
                    ' with no record length the default "80" (128) is used.
                    If frmIOFormat.mtxtRecLength.Text <> "" Then strBlockSize = Hex(Val(frmIOFormat.mtxtRecLength.Text))
                    ' For UniPak with formats 30–37 or 50–58 the size is divided by eight, so "80"
                    ' (128) becomes 16 and is sent as "10".
                    If (bUniPak And ((IOformat >= 30 And IOformat <= 37) Or (IOformat >= 50 And IOformat <= 58))) Then strBlockSize = Hex(Convert.ToInt32(strBlockSize, 16) / 8)
                    strCmd = strBlockSize & "M"
                    Send_CommPort(strCmd, "Short")
                    If strCmdStatus = "Fail" Then Exit Sub
                End If
                ' The format command is sent again after the block size command.
                strCmd = "0" & IOformat & "A"
                Send_CommPort(strCmd, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
            End If

            If (IOformat = "91") Or (IOformat = "92") Then
                wait(100)
                If strModel = "212" Then
                    Exit Sub
                ElseIf strModel = "Model 60" Then
                    ' Model 60 gets format 91 first, then a "C2]" command with CR that ends in 0
                    ' for format 91 or 1 for 92.
                    strCmd = "091A"
                    Send_CommPort(strCmd, "Short")
                    If strCmdStatus = "Fail" Then Exit Sub
                    strCmd = "C2]" & vbCr & "0"
                    If IOformat = "92" Then strCmd = "C2]" & vbCr & "1"
                ElseIf (strModel = "LogicPak") Or bUniFamily Then
                    Exit Sub
                End If
                Send_CommPort(strCmd, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
            End If
        Else
            ' Stag3000 uses "S1 <format>", with X and Z mapped to 7 and D.
            strCmd = "S1 " & IOformat
            If IOformat = "X" Then strCmd = "S1 7"
            If IOformat = "Z" Then strCmd = "S1 D"
            Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Builds a suggested file name and shows the save dialog. Callers must check strFileStatus: it
    ''' is "Cancel" after a failed checksum read or a cancelled dialog, and "" after a confirmed
    ''' choice. The index argument is not read.
    ''' </summary>
    Private Sub SaveFile(ByVal index)
        Dim intIndex As Integer
        Dim i As Integer
        Dim ICDesignator As String = ""
        Dim strPartNumber = "Part#_"
        Dim strIOFormat = "IO_"
        Dim strChecksum = "Cksm"
        Dim saveFileDialog1 As SaveFileDialog
        Dim intIOformat As Integer
        ' With chkDirectFileDialog ticked, the programmer is not queried and the dialog opens with
        ' a blank name.
        If chkDirectFileDialog.Checked = False Then
            ' Only a format text longer than two characters replaces the default "IO_", using its
            ' first two characters; "16 Intel" gives "D16".
            If Len(txtIOFormat.Text) > 2 Then strIOFormat = "D" & Mid(txtIOFormat.Text, 1, 2)
            If strModel = "Stag3000" Then
                strIOFormat = "S" & Mid(txtIOFormat.Text, 1, 1)
                If Mid(txtIOFormat.Text, 1, 1) = "X" Then strIOFormat = "S7"
            End If
            If Len(txtPartNumber.Text) > 0 Then
                strPartNumber = txtPartNumber.Text & "_"
                For i = 1 To Len(strPartNumber)
                    ' A slash would split the name into folders, so "27C/256" becomes "27C-256_".
                    If Mid(strPartNumber, i, 1) = "/" Then Mid(strPartNumber, i, 1) = "-"
                Next
            End If
            strCmd = "S"
            If strModel = "Stag3000" Then strCmd = "R7"
            Send_CommPort(strCmd, "Long")
            If strCmdStatus = "Fail" Then
                strFileStatus = "Cancel"
                WaitMsg("Off")
                Exit Sub
            End If
            If strModel <> "Stag3000" Then
                ' Other models' replies carry two trailing characters, which are dropped; only the
                ' last four characters are kept as the checksum, so "001A2B" gives "1A2B".
                strChecksum = Mid(strRead, 1, Len(strRead) - 2)
            Else
                strChecksum = strRead
            End If
            If Len(strChecksum) >= 4 Then strChecksum = Microsoft.VisualBasic.Right(strChecksum, 4)
            ' The warning appears only when a RAM checksum is shown and its last four characters
            ' differ from the file checksum.
            If (strChecksum <> Microsoft.VisualBasic.Right(txtRAMCS.Text, 4)) And (txtRAMCS.Text <> "") Then
                MsgBox("File checksum will differ from RAM Checksum displayed on this page." & Chr(13) & Chr(10) &
                       "This may be due to a manual change of the Block Size." & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                      "File Checksum will be : " & strChecksum, MsgBoxStyle.Information)
            End If
            strChecksum = strChecksum & "_"
            UserResponse = InputBox("Enter an IC Designation (Ex: U23)?" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "As a default, IC P/N, IO Format, and Checksum will be appended to the proposed filename." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "User may change filename as desired in next sceeen.", "IC Designation for Filename")
            If UserResponse <> "" Then ICDesignator = UserResponse & "_"
            If UserResponse = "" Then ICDesignator = ""

        End If
        ' If the data file box holds no folder, the dialog starts at C:\.
        If InStr(txtDataFile.Text, "\", CompareMethod.Binary) = 0 Then txtDataFile.Text = "C:\"
        intIndex = InStrRev(txtDataFile.Text, "\", , CompareMethod.Binary)
        saveFileDialog1 = New SaveFileDialog()
        Try
            If Not intIndex = 0 Then
                ' The initial directory is the text up to and including the last backslash.
                strPath = Microsoft.VisualBasic.Left(txtDataFile.Text, intIndex)
                saveFileDialog1.InitialDirectory = strPath
            End If
            If chkDirectFileDialog.Checked = False Then
                ' Designator "U23", part "27C/256", checksum "1A2B" and format "16 Intel" give
                ' "U23_27C-256_1A2B_D16".
                saveFileDialog1.FileName = ICDesignator & strPartNumber & strChecksum & strIOFormat
            Else
                saveFileDialog1.FileName = " "
            End If
            saveFileDialog1.Title = "Save File As..."
            intIOformat = Val(Microsoft.VisualBasic.Left(txtIOFormat.Text, 2))
            If bFuseMap Then
                saveFileDialog1.Filter = "Text (*.txt)|*.txt|All files (*.*)|*.*"
            Else
                ' Filters other than the fuse-map one come from FileFilter, keyed on the numeric
                ' value of the format's first two characters.
                saveFileDialog1.Filter = FileFilter(intIOformat)
            End If
            saveFileDialog1.RestoreDirectory = True
            strFileStatus = ""
            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                strFileName = saveFileDialog1.FileName
                strPath = System.IO.Path.GetDirectoryName(saveFileDialog1.FileName)
                ' strPath always ends with a backslash, so a name can be appended to it directly.
                If Microsoft.VisualBasic.Right(strPath, 1) <> "\" Then strPath = strPath & "\"
                strExtension = System.IO.Path.GetExtension(saveFileDialog1.FileName)
                strNameOnly = System.IO.Path.GetFileNameWithoutExtension(saveFileDialog1.FileName)
                txtDataFile.Text = strFileName
            Else
                strFileStatus = "Cancel"
            End If
        Finally
            If Not saveFileDialog1 Is Nothing Then saveFileDialog1.Dispose()
        End Try
    End Sub

    'This procedure copies a block of data from RAM of the PL Programmer
    'into PC-application's buffer and saves the results to a disk file.
    '*************************************************************************
    Private Sub SaveFuseMap(ByVal strType As String)
        Dim bytesRead As Integer
        Dim bytesOfData As Integer
        Dim index As Integer
        Dim data() As Byte
        Dim strTail As String
        ' SaveFile supplies strFileName and strPath, which are used for the write and the message
        ' below.
        SaveFile(3)
        If strFileStatus = "Cancel" Then Exit Sub
        start_time = Now
        ' The "C4]" setup command carrying strType is sent only to models other than LogicPak and
        ' the UniFamily.
        If strModel <> "LogicPak" And Not bUniFamily Then
            strCmd = "C4]" & Chr(13) & strType
            Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then Exit Sub
            frmSerMon.rtbSend.Text = strCmd & Chr(10) & frmSerMon.rtbSend.Text
        End If
        ' The dump command is written to the port directly rather than through Send_CommPort, so
        ' the reply can be collected as raw bytes below.
        If bUniFamily Then strCmd = "O" & Chr(13) Else strCmd = "EA]" & Chr(13)
        frmSerMon.rtbSend.Text = strCmd & Chr(10) & frmSerMon.rtbSend.Text
        Try
            Try
                SerialPort1.Open()
            Catch ex As Exception
                Beep()
                MsgBox("Unable to open Serial Port: " & SerialPort1.PortName &
                    Chr(13) & Chr(10) & "Perhaps already in use by another application?", CriticalOKOnly, "Open Serial Port")
                strCmdStatus = "Fail"
                comport = ""
                Exit Sub
            End Try
            SerialPort1.Write(strCmd)
        Catch ex As Exception
            SerialPort1.Close()
            Beep()
            MsgBox("Unable to send command to Programmer!" & Chr(13) & Chr(10) & _
                    "Check connections, baud rate, Programmer in Remote mode." & _
                Chr(13) & Chr(10) & ex.Message, CriticalOKOnly)
            strCmdStatus = "Fail"
            Exit Sub
        End Try

        bytesRead = 0
        bytesOfData = 0
        ' The buffer holds twenty blocks: block size "80" gives 20 × 128 = 2560, and ReDim makes
        ' indexes 0 to 2560. A larger reply makes Read throw, which ends in the abort message.
        index = 20 * Val("&H" & txtBlockSize.Text)
        txtBytesFromRam.Text = ""

        ReDim data(index)
        SerialPort1.ReadTimeout = strSerPortTimeout
        ' The serial monitor's timeout is entered in seconds, so "2.5" becomes 2500 ms; it applies
        ' only once that form has a handle.
        If frmSerMon.IsHandleCreated And frmSerMon.mtxtSerReadTimeout.Text <> "" Then SerialPort1.ReadTimeout = Val(1000 * CDbl(frmSerMon.mtxtSerReadTimeout.Text))
        wait(300)
        Try
            ' Each pass takes whatever has arrived, appends it at offset bytesRead, then waits 500
            ' ms. The loop ends at the first check that finds nothing waiting, so a longer pause
            ' from the programmer ends the transfer.
            While SerialPort1.BytesToRead() > 0
                index = SerialPort1.BytesToRead
                bytesOfData = SerialPort1.Read(data, bytesRead, index)
                wait(500)
                bytesRead = bytesRead + bytesOfData
                txtBytesFromRam.Text = String.Format(bytesRead + 1, "#,0.")
                Application.DoEvents()
                If chkShowInfo.Checked Then Beep()
            End While
        Catch ex As Exception
            SerialPort1.Close()
            Beep()
            MsgBox("Unable to read data from Programmer. Will abort!" & Chr(13) & Chr(10) & ex.Message, CriticalOKOnly, "Get Fuse Map")
            Exit Sub
        End Try

        If bytesRead >= 3 Then
            strTail = Chr(data(bytesRead - 3)) & Chr(data(bytesRead - 2)) & _
                        Chr(data(bytesRead - 1))
            Debug.Print(strTail)
            Debug.Print(data(bytesRead - 3))
            ' A trailing ">" CR LF prompt is shown in the serial monitor and cut from the saved
            ' bytes.
            If (strTail = ">" & Chr(13) & Chr(10)) Then
                frmSerMon.rtbReceive.Text = ">" & Cr & Lf & Chr(13) & Chr(10) & frmSerMon.rtbReceive.Text
                bytesRead = bytesRead - 3
            End If
        End If
        index = bytesRead - 1
        ' Trims the buffer to exactly bytesRead bytes; if nothing was read the array becomes empty
        ' and an empty file is written.
        ReDim Preserve data(bytesRead - 1)
        ' Passing False overwrites any existing file.
        My.Computer.FileSystem.WriteAllBytes(strFileName, data, False)
        stop_time = Now()
        elapsed_time = stop_time.Subtract(start_time)
        SerialPort1.Close()
        ' strNameOnly is left holding the name with its extension for the message below.
        strNameOnly = strNameOnly & strExtension

        Beep()
        If chkShowInfo.Checked Then
            Beep()
            MsgBox("Saved..." & Chr(13) & Chr(10) & strPath & Chr(13) & Chr(10) & Chr(9) & strNameOnly & Chr(13) & Chr(10) & _
            index & " Bytes in " & elapsed_time.TotalSeconds.ToString("0.0") & " seconds!", InfoOKOnly, "Create File from RAM")
        End If
        ' Notepad takes precedence over HxD when both boxes are ticked.
        If chkOpnNP.Checked Then
            OpenWithNotepad(strFileName)
        Else
            If chkOpnHxD.Checked Then OpenWithHxd()
        End If
    End Sub

#End Region
End Class
