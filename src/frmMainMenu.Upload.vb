' Moves data between the form and a device programmer over SerialPort1. The upload handler opens
' the port, optionally sends a start command, collects every byte that arrives until the line goes
' quiet, saves the raw bytes to a chosen file, and can rewrite a device list in that file as CSV.
' SendBlockSize and sendchkID build model-specific command strings in the shared strCmd and send
' them through Send_CommPort. Afterwards they read the shared strCmdStatus, which is "Fail" after
' a failed step. The serial monitor form frmSerMon receives copies of sent commands and prompts,
' and its timeout field changes the port read timeout.
Imports System.IO

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs as a fixed sequence: check the port, open it, send the start command, wait for the
    ''' first byte, drain the port, save, then optionally convert. Each exit taken while the port is
    ''' open closes it first.
    ''' </summary>
    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        Dim intStringLen As Integer
        Dim i As Integer
        Dim bytFromRam() As Byte
        Dim strInput As String = ""
        Dim intReadIndex As Integer
        Dim intIndex As Integer
        Dim intElapsed As Integer
        Dim strTemp As String
        Dim strMfg As String
        Dim strPart As String
        Dim strFamily As String
        Dim strPinout As String
        Dim strElectID As String
        Dim strSingleLine As String
        Dim strOutput() As String
        Dim intOutIndex As Integer
        Dim intDevices As Integer
        Dim intDevice As Integer
        Dim outputfile As System.IO.StreamWriter
        Dim intPath As Integer
        Dim intPosition As Integer
        Dim intBytesRead As Integer
        Dim bytOneByte As Byte
        Dim intUpperBound As Integer
        Dim sw As Stopwatch
        Dim strLines() As String
        Dim CommPort As String

        CommPort = lbxCOMMPort.SelectedItem
        If CommPort = "" Then
            MsgBox("You must select a COMM port first. Will Abort", CriticalOKOnly, "Upload to Computer")
            Exit Sub
        End If
        If Not chkShowInfo.Checked Then
            strInput = MsgBox("Use to Upload data to Computer, such as Device List from programmer.", vbOKCancel, "Upload to Computer")
        End If
        ' MsgBox returns a MsgBoxResult, which becomes its numeric text when stored in a string,
        ' so Cancel is stored as "2". strInput stays empty when the prompt is skipped.
        If strInput = "2" Then Exit Sub
        CommPortSetup()

        Try
            With SerialPort1
                .Open()
            End With
        Catch exOpen As Exception
            Beep()
            MsgBox("Unable to open Serial Port: " & SerialPort1.PortName & vbCrLf &
            "Perhaps already in use by another application?" & vbCrLf & exOpen.Message, CriticalOKOnly, "Open Serial Port")
            strCmdStatus = "Fail"
            CommPort = ""
            Exit Sub
        End Try

        strInput = InputBox("Enter command needed by connected appliance to start upload. Cariage Return will be added to command." & vbCrLf &
        "Or leave blank if no command is needed, or 'Cancel' to abort.", "Upload to Computer", "40]")

        ' An empty reply in the ElseIf branch sends no command, and the code goes on to wait for
        ' data the appliance starts sending by itself. The first branch instead closes the port
        ' and abandons the upload.
        If strInput Is String.Empty Then
            SerialPort1.Close()
            Exit Sub
        ElseIf strInput = "" Then
        Else
            strCmd = strInput & vbCr
            ' The sent command is added to the top of the monitor's send log, so the newest entry
            ' comes first.
            frmSerMon.rtbSend.Text = strCmd & vbLf & frmSerMon.rtbSend.Text

            Try
                SerialPort1.Write(strCmd)
            Catch exWrite As Exception

                SerialPort1.Close()
                Beep()
                MsgBox("Unable to send command to Programmer!" & vbCrLf &
                        "Check connections, baud rate, Programmer in Remote mode." & vbCrLf &
                        exWrite.Message, CriticalOKOnly, "Upload to Computer")
                strCmdStatus = "Fail"
                Exit Sub
            End Try
        End If


        intIndex = 0
        intUpperBound = 0
        intBytesRead = 0

        intUpperBound = 5000
        txtBytesFromRam.Text = ""
        ' ReDim with 5000 gives indexes 0 to 5000, which is a 5001-byte buffer.
        ReDim bytFromRam(intUpperBound)
        wait(200)

        If SerialPort1.IsOpen Then

            'Wait for response from Programmer
            SerialPort1.ReadTimeout = 20000
            ' The read timeout drops to 1 second when the serial monitor is open and has a timeout
            ' value; otherwise it stays at 20 seconds.
            If frmSerMon.IsHandleCreated And frmSerMon.mtxtSerReadTimeout.Text <> "" Then 'existing frmSerMon exists

                SerialPort1.ReadTimeout = 1000
            End If
            intIndex = 0
            sw = New Stopwatch
            sw.Start()
            Try
                ' Polls BytesToRead instead of blocking on Read, and gives up after about 7
                ' seconds with no byte arriving. The loop spins without sleeping.
                Do While SerialPort1.BytesToRead <= 0
                    intElapsed = sw.ElapsedMilliseconds
                    If intElapsed > 7000 Then
                        MsgBox("Approx 7 seconds has elapsed; No Bytes received. Will Abort!", vbCritical, "Upload to Computer")
                        SerialPort1.Close()
                        Exit Sub
                    End If
                Loop

            Catch exTimeout As Exception
                MsgBox("Serial Port has timed out with no characters received!" & vbCrLf &
                       exTimeout.Message, vbCritical, "Upload to Computer")
                SerialPort1.Close()
                Exit Sub
            End Try

            ' The stopwatch is already running at this point; intElapsed is reset so that the
            ' drain loop's condition starts from zero.
            sw.Start()
            intElapsed = 0

            Try
                ' Each pass reads whatever is buffered, restarts the stopwatch, then sleeps 500
                ' ms. The loop continues only if more bytes arrived during that pause, so a gap of
                ' about half a second ends the transfer.
                Do While SerialPort1.BytesToRead > 0 And intElapsed < 20000
                    intReadIndex = SerialPort1.BytesToRead
                    If intReadIndex > 0 Then

                        ' Grows the buffer before a read that would end within 1000 bytes of its
                        ' end, e.g. 4100 bytes waiting at the start of the 5001-byte start buffer
                        ' extend it to 6101 bytes.
                        If intIndex + intReadIndex > intUpperBound - 1000 Then
                            intUpperBound = intIndex + intReadIndex + 2000
                            ReDim Preserve bytFromRam(intUpperBound)
                        End If
                        intBytesRead = SerialPort1.Read(bytFromRam, intIndex, intReadIndex)
                        intIndex += intBytesRead
                        ' Shows the highest filled index, which is one less than the byte count.
                        ' DoEvents lets the form repaint during the transfer.
                        txtBytesFromRam.Text = intIndex - 1
                        Application.DoEvents()
                        sw.Restart()
                    End If
                    intElapsed = sw.ElapsedMilliseconds
                    wait(500)
                    Debug.Print(intElapsed)
                    Beep()
                Loop

            Catch exTimeout As Exception
                MsgBox("Serial Port has timed out with no characters received!" & vbCrLf &
                        exTimeout.Message, vbCritical, "Upload to Computer")
                SerialPort1.Close()
                Exit Sub
            End Try

        End If

        'Defaults to min wait, which is 1 sec
        strTemp = strSerPortTimeout
        If frmSerMon.IsHandleCreated And frmSerMon.mtxtSerReadTimeout.Text <> "" Then 'existing frmSerMon exists
            ' Applies the monitor's timeout, entered in seconds, as milliseconds; for example, 2.5
            ' becomes 2500.
            SerialPort1.ReadTimeout = Val(1000 * CType(frmSerMon.mtxtSerReadTimeout.Text, Double))
        End If
        SerialPort1.Close()
        ' intIndex is the byte count, so intUpperBound becomes the last valid index; 120 bytes received
        ' trims the array to indexes 0..119.
        intUpperBound = intIndex - 1
        ReDim Preserve bytFromRam(intUpperBound)
        txtBytesFromRam.Text = intIndex

        ' A trailing ">" CR LF is treated as the programmer's prompt and copied to the top of the
        ' monitor's receive log. The length test keeps all three lookups in range.
        If intUpperBound >= 2 AndAlso (bytFromRam(intUpperBound - 2) = &H3E And bytFromRam(intUpperBound - 1) = &HD And bytFromRam(intUpperBound) = &HA) Then
            strInput = ">" & Cr & Lf
            frmSerMon.rtbReceive.Text = strInput & vbCrLf & frmSerMon.rtbReceive.Text
        End If

        ' Fewer than 11 bytes is treated as a short reply rather than data. It is shown with LF,
        ' CR and ESC spelled out, and nothing is saved. With zero bytes, the array is empty and
        ' the message text is blank.
        If intUpperBound < 10 Then
            strInput = ""

            For intIndex = 0 To intUpperBound
                bytOneByte = bytFromRam(intIndex)

                Select Case bytOneByte
                    Case &HA
                        strInput = strInput & "<LF>"
                    Case &HD
                        strInput = strInput & "<CR>"
                    Case &H1B
                        strInput = strInput & "<esc>"
                    Case Else
                        strInput = strInput & Chr(bytFromRam(intIndex))
                End Select
            Next

            MsgBox("Only message received was: " & strInput & vbCrLf &
                   "Will now abort!", vbCritical, "Upload to Computer")
            Exit Sub
        End If

        ReDim Preserve bytFromRam(intUpperBound)

        ' intIndex still holds the byte count, built up as the drain loop's running write
        ' position.
        strInput = MsgBox("Received " & intIndex & " bytes." & vbCrLf & vbCrLf &
        "Will now save as a file.", vbOKCancel, "Upload to Computer")
        If strInput = "2" Then Exit Sub

        ' The dialog opens in the folder of the current data file when txtDataFile contains a
        ' backslash; otherwise it opens at C:\.
        intPath = InStrRev(txtDataFile.Text, "\")
        Using SaveFileDialog As New System.Windows.Forms.SaveFileDialog()
            SaveFileDialog.InitialDirectory = "C:\"
            If intPath <> 0 Then
                strPath = Microsoft.VisualBasic.Left(txtDataFile.Text, intPath)
                SaveFileDialog.InitialDirectory = strPath
            End If
            SaveFileDialog.FileName = ""
            SaveFileDialog.Title = "Save File As..."
            SaveFileDialog.Filter = "Text File|*.txt|All files (*.*)|*.*"
            SaveFileDialog.FilterIndex = 1
            SaveFileDialog.RestoreDirectory = True

            strFileStatus = ""
            If SaveFileDialog.ShowDialog() = DialogResult.OK Then

                ' The chosen name is split into the shared fields strFileName, strPath (always
                ' ending in a backslash), strExtension and strNameOnly.
                strFileName = SaveFileDialog.FileName
                strPath = Path.GetDirectoryName(SaveFileDialog.FileName)
                If Microsoft.VisualBasic.Right(strPath, 1) = "\" Then
                Else strPath = strPath & "\"
                End If
                strExtension = Path.GetExtension(SaveFileDialog.FileName)
                strNameOnly = Path.GetFileNameWithoutExtension(SaveFileDialog.FileName)
                txtDataFile.Text = strFileName

            Else strFileStatus = "Cancel"
            End If
        End Using
        If strFileStatus = "Cancel" Then Exit Sub

        ' Writes the received bytes unchanged, replacing any existing file of that name.
        My.Computer.FileSystem.WriteAllBytes(strFileName, bytFromRam, False)

        Beep()
        If chkShowInfo.Checked Then MsgBox(strFileName & " saved!", InfoOKOnly, "Upload to Computer")

        strInput = MsgBox("Upload File Saved!" & vbCrLf & vbCrLf &
                          "Is the upload a Device List from PSX500/1000? If yes, Save file as CSV?" & vbCrLf &
                          "NOTE: Will overwrite existing file of same name!", vbYesNoCancel, "Upload to Computer")
        ' Only Yes continues; No and Cancel stop here and keep the raw file.
        If strInput <> vbYes Then Exit Sub

        ' The layout parsed below is a first line holding the device count, then, for each
        ' manufacturer, a "Mfg:hexcount" line. That many "Part:" lines follow, and each one's text
        ' after the colon holds a 4-character family, a 4-character pinout and an 8-character
        ' electronic ID.
        strLines = IO.File.ReadAllLines(strFileName)

        strSingleLine = ""
        intPosition = 0
        intOutIndex = 0
        ' intStringLen is the line count minus two. strOutput gets one more slot than there are
        ' lines after the first, with the header in slot 0.
        intStringLen = strLines.GetUpperBound(0) - 1

        ReDim strOutput(intStringLen + 1)
        strOutput(0) = "Index, Mfg, PN, Fam/Pin,ID"

        intDevices = Val(strLines(intPosition)) 'this is the number of devices in the list
        intPosition += 1
        ' Each pass handles one manufacturer block. After the inner loop, i is one past the device
        ' count, so adding i - 1 moves intPosition to the block's last part line, and the For step
        ' then lands on the next manufacturer line.
        For intPosition = 1 To intStringLen
            intPath = InStr(strLines(intPosition), ":")

            strMfg = Mid(strLines(intPosition), 1, intPath - 1)
            strInput = Mid(strLines(intPosition), (intPath + 1), Len(strLines(intPosition)) - intPath)
            ' The device count is hex; for example, "XYZ:1A" gives manufacturer XYZ with 26 part
            ' lines.
            intDevice = Convert.ToInt32(strInput, 16) ' from Hex to decimal

            For i = 1 To intDevice
                strSingleLine = strLines(intPosition + i)
                intPath = InStr(strSingleLine, ":")
                strPart = Mid(strSingleLine, 1, intPath - 1)
                strFamily = Mid(strSingleLine, (intPath + 1), 4)
                strPinout = Mid(strSingleLine, (intPath + 5), 4)
                strElectID = Mid(strSingleLine, (intPath + 9), 8)

                If strPart = "27C202" Then strPart = "27C202"

                ' An ID shaped like 00ab00cd is shortened to abcd; for example, 0012003A becomes
                ' 123A. Other IDs keep all eight characters.
                If Mid(strElectID, 1, 2) = "00" And Mid(strElectID, 5, 2) = "00" Then strElectID = Mid(strElectID, 3, 2) & Mid(strElectID, 7, 2)

                ' Rows are numbered from 1 across all manufacturers because intOutIndex carries
                ' the previous blocks' totals, and the ID is wrapped in double quotes.
                strOutput(intOutIndex + i) = CType(intOutIndex + i, String) & ", " & strMfg & "," & strPart & "," & strFamily & "/" & strPinout & ",""" & strElectID & """"

            Next
            intPosition += i - 1
            intOutIndex += i - 1
        Next

        intPath = 0
        ' Replaces the last three characters of the saved name, so list.txt becomes list.csv. The
        ' old file is deleted first because AppendText would otherwise add to its end.
        strFileName = Microsoft.VisualBasic.Mid(strFileName, 1, Microsoft.VisualBasic.Len(strFileName) - 3) & "csv"
        IO.File.Delete(strFileName)

        outputfile = IO.File.AppendText(strFileName)

        ' Writes slots 0 through intStringLen, starting with the header.
        While intPath < intStringLen + 1
            outputfile.WriteLine(strOutput(intPath))
            intPath += 1
        End While

        outputfile.Close()

        Beep()
        If chkShowInfo.Checked Then MsgBox(strFileName & " saved!", InfoOKOnly, "Upload to Computer")

    End Sub

    Private Sub btnHandshake_Click(sender As Object, e As EventArgs) Handles btnHandshake.Click
        ' Shows frmHandshake modally, so this handler waits until that form closes.
        frmHandshake.ShowDialog()
    End Sub


    ''' <summary>
    ''' Sends the block size, entered as hex in txtBlockSize, scaled from words to bytes and
    ''' optionally by the set size. For example, "800" (2048) with a 16-bit word becomes 4096 and is
    ''' sent as "1000;". A Stag3000 with an 8-bit word sends the size minus one instead, as "SE7FF".
    ''' </summary>
    Sub SendBlockSize(bFullSet As Object)
        Dim decBlockSize As Long
        Dim strHex As String

        If txtBlockSize.Text = "" Then
            Beep()
            MsgBox("Must set Block Size!", CriticalOKOnly)
            strCmdStatus = "Fail"
            Exit Sub
        End If

        ' Convert.ToInt32 with base 16 throws on text that is not valid hex.
        decBlockSize = Convert.ToInt32(txtBlockSize.Text, 16)

        If strModel <> "1Pak" Then
            ' Word sizes above 8 bits multiply the size by the number of bytes per word. The /
            ' operator does floating division, so a 16-bit word gives exactly 2.
            If intWordSize > 8 Then decBlockSize = decBlockSize * (intWordSize / 8)
        End If

        If strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000" Then

            ' Only these models multiply by numSetSize when a full set is requested; for example,
            ' 4 devices of 4096 bytes send 16384, which is hex 4000.
            If bFullSet = True Then decBlockSize = numSetSize.Value * decBlockSize
        End If

        strHex = Hex(decBlockSize)
        If Not strModel = "Stag3000" Then
            strCmd = strHex & ";"
        Else
            strCmd = "SE" & Hex(decBlockSize - 1)
        End If

        Send_CommPort(strCmd, "Short")

        ' Send_CommPort reports its result through strCmdStatus, and the caller still sees "Fail"
        ' after this message.
        If strCmdStatus = "Fail" Then
            Beep()
            MsgBox("Setting Block Size failed. Will Abort!", CriticalOKOnly)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Sends the electronic ID check setting only for the listed models, and sends nothing for
    ''' logic devices.
    ''' </summary>
    Sub sendchkID()

        If LogicDevice Then Exit Sub

        If Not (strModel = "UniPak" Or strModel = "Series 22" Or strModel = "UniPak2" Or
            strModel = "UniPak2B" Or strModel = "PSX500/1000" Or strModel = "Series 1000") Then Exit Sub

        ' Checked sends one code of each pair and unchecked sends the other: BD] or BC] for the
        ' UniPak models and Series 22, and 125] or 225] for PSX500/1000 and Series 1000.
        If chkIDChk.Checked Then
            If strModel = "Model 60" Or strModel = "Series 22" Or strModel = "UniPak2" Or
               strModel = "UniPak2B" Or strModel = "UniPak" Then
                strCmd = "BD]"
            ElseIf strModel = "PSX500/1000" Or strModel = "Series 1000" Then
                strCmd = "125]"
            ElseIf bUniFamily Then
                strCmd = "103]"
            End If
        Else
            If strModel = "Model 60" Or strModel = "Series 22" Or strModel = "UniPak2" Or
                strModel = "UniPak2B" Or strModel = "UniPak" Then
                strCmd = "BC]"
            ElseIf strModel = "PSX500/1000" Or strModel = "Series 1000" Then
                strCmd = "225]"
            ElseIf bUniFamily Then
                strCmd = "003]"
            End If
        End If

        Send_CommPort(strCmd, "Short")

        ' On failure, strCmdStatus stays "Fail" so the caller can stop its own sequence.
        If strCmdStatus = "Fail" Then
            Beep()
            MsgBox("Sending Electronic ID check failed. Will Abort!", CriticalOKOnly)
            Exit Sub
        End If
    End Sub
End Class
