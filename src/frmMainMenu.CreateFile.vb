Option Explicit On
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System
Imports System.DirectoryServices
Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the chip data the programmer outputs and saves it in the chosen I/O format. In order
    ''' it confirms settings, optionally enlarges the block size for a set, picks the save type,
    ''' sends the output command, reads the port until it goes quiet, strips framing, converts
    ''' formats, writes the file, restores the block size and reports.
    ''' </summary>
    Private Sub btnCreateFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateFile.Click
        'CREATES FILE FROM MEMORY DATA / INCLUDES SUPPORT FOR LOGIC FILE
        Dim i As Integer, intBytesRead As Integer, intDataLen As Integer, Bytar() As Byte
        Dim StatMsg As String, Certification As String
        Dim nReadBytes As Integer, intBytesWaiting As Integer
        Dim strInput As String, strData As String
        Dim strRamBlockSize As String, SetBlockSize As Integer
        Dim RecAddr As Long
        Dim strDatPortBytes As String

        btn = CType(sender, Button)

        Dim OrigColor As Color = Me.txtBytesFromRam.BackColor
        Dim RecordLength(49) As Byte
        If PreConnectionTests() = False Then Exit Sub
        ' Resets status so later Fail checks reflect only this run.
        strCmdStatus = "Pass"

        'Proceed only if Fam/Pin code sent
        If bFam_Pin_Current = False Then
            strInput = "Fam/Pin Code for this IC P/N not sent to Programmer yet. Will Abort."
            strInput &= vbCrLf & vbCrLf & "Then click on 'Send Fam/Pin' button to set IC defaults."
            strInput &= vbCrLf & "Edit Start Addresses, Block Size, IO Offset if needed."
            Beep()
            MsgBox(strInput, CriticalOKOnly, "Make File from RAM")
            Exit Sub
        End If
        'PLUS change: take out restriction that recordsize 128 for Stag3000
        If txtIOFormat.Text = "" Then
            Beep()
            MsgBox("Data IO Format not entered. Will abort!", CriticalOKOnly, "Make File from RAM")
            Exit Sub
        End If

        strInput = ""
        If LogicDevice = False Then
            If (strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or (strModel = "PSX500/1000")) Then strInput = "Set Size, "
            strInput &= "Device P/N, Start Addresses, Block Size, Offset Correct?"
        Else
            strInput = "Device P/N Correct?"
        End If
        strInput &= vbCrLf & vbCrLf & "Click 'No' to correct."
        If chkShowInfo.Checked = True Then
            Beep()
            UserResponse = MsgBox(strInput, QuestionYN, "Create File from RAM - Confirmation Dialog Box")
            If UserResponse <> vbYes Then Exit Sub
        End If

        If LogicDevice = False Then
            MemoryParameters()
            If strCmdStatus = "Fail" Then Exit Sub
            If ((strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or (strModel = "PSX500/1000")) And numSetSize.Value > 1) Then
                'redo all addresses ram addresses
                SetBlockSize = Convert.ToInt32(txtBlockSize.Text, 16) + 1

                ' The set is read as one block. For example, "7FF" + 1 = 2048 and set size 2 gives
                ' 4096, sent as "1000;".
                SetBlockSize = Convert.ToInt32(numSetSize.Value * SetBlockSize)
                strRamBlockSize = Hex(SetBlockSize)
                strCmd = strRamBlockSize & ";"
                Send_CommPort(strCmd, "Short")
                If strCmdStatus = "Fail" Then
                    Beep()
                    MsgBox("Setting Block Size failed. Will Abort!", CriticalOKOnly, "Get RAM Checksum")
                    Exit Sub
                End If

            End If
        End If

        'PLUS change: I don't know what txtInitialBlankRAMCS is for, instead  use txtBlankCheck from Blankcheck logic.
        'check if device might be blank before file creation
        If txtRAMCS.Text = "0000" Or txtBlankCheck.Text = "OK" Then
            Beep()
            StatMsg = MsgBox("Device may be blank. Continue?", vbQuestion + vbOKCancel, "Create File from RAM")
            If StatMsg <> vbOK Then
                ' A block enlarged for a set goes back to the one MemoryParameters sent.
                If SetBlockSize > 0 Then SendBlockSize(False)
                Exit Sub
            End If
        End If

        frmStrtEndNulls.txtEndNulls.Text = "End Nulls:"
        frmStrtEndNulls.txtStartNulls.Text = "Strt Nulls:"
        frmStrtEndNulls.txtTerm.Text = "End Cr Lf:"

        ' Lets the relabelled null fields repaint before the long transfer.
        Application.DoEvents()

        'PLUS changes (following): implement recognition of essential I/OFormats from each file type and calling proper routines for them

        Dim ioformat As String = Strings.Left(txtIOFormat.Text, 2)

        ' Stag3000 format codes are single characters.
        If strModel = "Stag3000" Then ioformat = Strings.Left(txtIOFormat.Text, 1)
        If chkNoFile.Checked = True Then
            ' With no file, only the binary formats are accepted, and no SaveFile dialog runs.
            If ioformat <> "16" And ioformat <> "x" And ioformat <> "Z" Then
                Beep()
                MsgBox("With 'No file' checked, format must be set to Absolute Binary! will abort.", vbCritical)
                If SetBlockSize > 0 Then SendBlockSize(False)
                Exit Sub
            End If
        Else
            bFuseMap = False
            If LogicDevice = True And strModel <> "212" And strModel <> "Stag3000" Then
                'Use this to set bFuseMap
                UserResponse = "1"
                strInput = "Enter type:" & vbCrLf
                strInput &= "0: -cancel-" & vbCrLf
                strInput &= "1: JEDEC File" & vbCrLf
                strInput &= "2: Fuse Map 0/1" & vbCrLf
                If strModel = "Model 60" Then strInput &= "3: Fuse Map X/-" & vbCrLf
                If strModel = "Stag3000" Then strInput &= "3: Signetics" & vbCrLf
                UserResponse = InputBox(strInput, "Select Logic File Type", "1")

                ' Only "1" continues to a JEDEC transfer. Fuse map choices are saved by
                ' SaveFuseMap and end here.
                Select Case UserResponse
                    Case "0"
                        Exit Sub
                    Case "1"
                        ' do nothing, bFuseMap remains False and go on.
                    Case "2"
                        bFuseMap = True
                        SaveFuseMap("1")
                        Exit Sub
                    Case "3"
                        bFuseMap = True
                        SaveFuseMap("0")
                        Exit Sub
                    Case Else
                        Beep()
                        MsgBox("Cancelled or Improper entry. Will abort.", CriticalOKOnly, "Logic File Type")
                        Exit Sub
                End Select

                ' Model 60 is told which of format 91 or 92 to send before the read.
                If strModel = "Model 60" Then
                    If ioformat = "91" Then
                        strCmd = "C2]" & vbCr & "0"
                        Send_CommPort(strCmd, "Short")
                    ElseIf ioformat = "92" Then
                        strCmd = "C2]" & vbCr & "1"
                        Send_CommPort(strCmd, "Short")
                    Else
                        Beep()
                        MsgBox("IO Format must be 91 or 92", CriticalOKOnly, "Create File from RAM")
                        Exit Sub
                    End If
                    If UCase(strCmdStatus) = "FAIL" Then Exit Sub
                End If
            End If

            If LogicDevice Then
                If strModel = "Stag3000" Then
                    If ioformat = "1" Then
                        ' Format 1 on Stag3000 is accepted only when the company field is exactly
                        ' "Signetics".
                        If (txtCompany.Text <> "Signetics") Then
                            Beep()
                            MsgBox("Signetics IOFormat only works with Signetics ICs!" & vbCrLf & vbCrLf & "Will Abort.", vbCritical)
                            Exit Sub

                        Else
                            SaveFile(9)
                        End If

                    Else
                        SaveFile(2)

                    End If
                Else
                    SaveFile(2)

                End If
            Else
                SaveFile(1)

            End If
            If strFileStatus = "Cancel" Then
                If SetBlockSize > 0 Then SendBlockSize(False)
                Exit Sub
            End If
            WaitMsg("On")
            start_time = Now
        End If  'If chkNoFile.Checked=True Then

        'PLUS change: Programme Logic Device routine is same as Memory Device routine up until IOFormat Output Yes/No changes to protocols

        If ioformat = "16" Then

            txtFileCS.Text = ""
            txtCRC32.Text = ""
            txtFlukeSig.Text = ""

            If strModel = "201" Or strModel = "280" Or (strModel = "Model 60" And LogicDevice = False) Then
                If chkShowInfo.Checked = True Then
                    strInput = "This Model doesn't output I/OFormat 16 directly. Will convert from I/OFormat 87 to 16." & vbCrLf & vbCrLf & _
                                "NOTE: Format 87 data size can be ~2.8 times larger than Format 16 depending on Record Size."
                    If strModel = "Model 60" Then
                        strInput &= vbCrLf & "For Model 60 suggest manually increasing Record Size=128 as follows:" & vbCrLf & _
                                "Select,  D8,  Start,  80,  Start"
                    Else
                        strInput &= vbCrLf & "PROMLink2260 sets default Record Size=128 so increased data size ~2.1 times."
                    End If
                    strInput &= vbCrLf & vbCrLf & "OK to proceed, or Cancel?"
                    Beep()
                    UserResponse = MsgBox(strInput, vbOKCancel + vbInformation, "I/O Format Conversion")
                    If UserResponse = vbCancel Then
                        If SetBlockSize > 0 Then SendBlockSize(False)
                        Exit Sub
                    End If
                End If
                ' The timer restarts after the confirmation box, so user wait time is not counted.
                start_time = Now
                InitializeForFiletransfer("87")

            Else
                If bUniFamily Then
                    start_time = Now
                    InitializeForFiletransfer("16")
                Else
                    If chkShowInfo.Checked Then MsgBox("This Model doesn't support I/OFormat 16 directly." & vbCrLf & "Will convert from I/OFormat 10 to 16.", vbInformation, "I/O Format Conversion")
                    start_time = Now
                    InitializeForFiletransfer("10")

                End If
            End If
        Else
            'process format normally
            InitializeForFiletransfer(ioformat)

        End If

        ' Stops here if format setup reported Fail.
        If strCmdStatus = "Fail" Then
            WaitMsg("Off")
            Exit Sub
        Else
            WaitMsg("On")
        End If
        Try
            SerialPort1.Open()
        Catch ex As Exception
            Beep()
            MsgBox("Unable to open Serial Port: " & SerialPort1.PortName & vbCrLf & _
                                    "Perhaps already in use by another application?" & vbCrLf & ex.Message, _
                                    CriticalOKOnly, "Open Serial Port")
            strCmdStatus = "Fail"
            ' Clearing comport marks the port as not connected.
            comport = ""
            Exit Sub
        End Try

        Try
            ' LogicPak and UniFamily logic devices use EC] instead of O. strDatPortBytes is the
            ' readable copy logged to the send monitor.
            strCmd = "O" & vbCr
            strDatPortBytes = "O" & Cr
            If strModel = "LogicPak" Or (bUniFamily And LogicDevice) Then
                strCmd = "EC]" & vbCr
                strDatPortBytes = "EC]" & Cr
            End If
            ' Stag3000 also needs a line feed after the command.
            If strModel = "Stag3000" Then strCmd &= vbLf : strDatPortBytes = "O" & Cr & Lf
            SerialPort1.Write(strCmd)
            frmSerMon.rtbSend.Text = strDatPortBytes & vbCrLf & frmSerMon.rtbSend.Text
        Catch ex As Exception
            ' Closes the port opened above so the next attempt can open it again.
            SerialPort1.Close()
            Beep()
            MsgBox("Unable to send Output command to Programmer. Check connections, Baudrate, programmer Remote Mode." & vbCrLf & ex.Message, _
                            CriticalOKOnly, "Create File from RAM")
            WaitMsg("Off")
            Exit Sub
        End Try

        intDataLen = 0
        nReadBytes = 0

        'CALCULATE TRUE AUTO-SIZING BUFFER
        intDataLen = 20 * Val("&H" & txtBlockSize.Text & "&")
        If (strModel = "Stag3000") And LogicDevice = True Then intDataLen = 30000

        'Have decided to make Programmer doing a quick calculation more accurate and then add some overrun.
        'Timeout must be long enough for RAM Readall time to return handshaking. However to speed operation
        'most efficient to make it just long enough for RAM Read of last RAM block (about 26 seconds at 9600 baud)

        System.Windows.Forms.Cursor.Position = GetCenterOfControl(btnCreateFile)
        Cursor = Cursors.WaitCursor
        Application.DoEvents()

        txtBytesFromRam.Text = ""
        ReDim Bytar(intDataLen)
        intBytesRead = 0

        If SerialPort1.IsOpen = True Then

            ' The monitor form value is in seconds. For example, "2.5" gives 2500 ms. It is read
            ' only once that form's handle exists.
            SerialPort1.ReadTimeout = CInt(strSerPortTimeout)
            If frmSerMon.IsHandleCreated And frmSerMon.mtxtSerReadTimeout.Text <> "" Then
                SerialPort1.ReadTimeout = CInt(Val(1000 * CDbl(frmSerMon.mtxtSerReadTimeout.Text)))
            End If
            wait(100)
            If strModel = "LogicPak" Then wait(500)

            Try
                txtBytesFromRam.BackColor = Color.LightGreen
                ' Gives one extra 200 ms for the first bytes before the loop test.
                If SerialPort1.BytesToRead = 0 Then wait(200)
                Do While SerialPort1.BytesToRead > 0
                    intBytesWaiting = SerialPort1.BytesToRead
                    ' intBytesRead is the running byte count and write offset. If more
                    ' arrives than Bytar holds, Read throws and the Catch aborts.
                    nReadBytes = SerialPort1.Read(Bytar, intBytesRead, intBytesWaiting)
                    intBytesRead += nReadBytes
                    ' The loop ends the first time no bytes are waiting after this pause, so the
                    ' programmer must not stall longer than that mid-transfer.
                    wait(500)
                    txtBytesFromRam.Text = String.Format(intBytesRead, "#,0.")
                    Application.DoEvents()
                    If chkShowInfo.Checked = True Then Beep()
                Loop
            Catch ex As Exception
                Beep()
                SerialPort1.Close()
                MsgBox("Unable to read data from Serial Port. Check Connection." & vbCrLf & ex.Message, _
                                        CriticalOKOnly, "Create File from RAM")
                If SetBlockSize > 0 Then SendBlockSize(False)
                WaitMsg("Off")
                Exit Sub
            End Try

        End If
        ' The port is needed only for the read, with or without a file.
        SerialPort1.Close()

        ' If nothing arrived, intBytesRead is 0 and ReDim Preserve to -1 yields an empty array, which the
        ' Length check below catches.
        intDataLen = intBytesRead - 1
        txtBytesFromRam.Text = String.Format(intDataLen + 1, "#,0.")
        txtBytesFromRam.BackColor = OrigColor
        ReDim Preserve Bytar(intDataLen)
        Application.DoEvents()

        If Bytar.Length = 0 Then
            strInput = strModel & "-" & txtCompany.Text & "-" & txtPartNumber.Text
            MsgBox("Data was not received when expected by Programmer. Perhaps programmer needs more delay. Operation will abort. Suggest reestablishing connection to flush buffers." & vbCrLf & "Please provide author a copy of this message. " & vbCrLf & strInput, vbCritical)
            If SetBlockSize > 0 Then SendBlockSize(False)
            WaitMsg("Off")

            Exit Sub
        Else

            'PLUS changed to force the rx be examined to use only formatted data (rather than depending on what model output)
            If Not (bUniFamily And ioformat = "16") Then Bytar = CType(ModConvFmts.Remove_LeadingEndingChars(Bytar), Byte())

            'ADDED FOR CONVERSIONS FROM X FORMAT 88/87 to 16 OR 10
            strInput = ""
            ' Models without direct format 16 were read as 87 or 10 and are converted back here.
            ' The checksums are computed only on the converted binary.
            If ioformat = "16" Then
                If strModel = "201" Or strModel = "280" Or strModel = "Model 60" Then
                    Bytar = CType(ModConvFmts.Convert87_TO_16(Bytar), Byte())
                ElseIf bUniFamily Then
                    'do nothing
                Else
                    ' bit of problem here for signetics since end address is not valid with XF8X format.
                    Bytar = CType(ModConvFmts.Convert10_To_16(Bytar), Byte())
                End If
                ' The CRC is shown as 8 hex digits. For example, "1A2B3C" becomes "0x001A2B3C".
                txtCRC32.Text = Strings.Right(Hex(Crc32a.ComputeChecksum(Bytar)), 8)
                If Len(txtCRC32.Text) < 8 Then txtCRC32.Text = txtCRC32.Text.PadLeft(8, "0"c)
                txtCRC32.Text = "0x" & txtCRC32.Text
                txtFlukeSig.Text = CStr(FlukeCkSum(Bytar))
                txtFileCS.Text = CStr(Sumcheck(Bytar))
                Application.DoEvents()
            End If
            intDataLen = Bytar.Length

            ' Formats 91/92 drop every zero byte. For example, 41 00 42 becomes 41 42.
            If ioformat = "91" Or ioformat = "92" Then
                strData = ""
                For i = 0 To (intDataLen - 1)
                    If Bytar(i) = 0 Then Continue For
                    strData &= Chr(Bytar(i))
                Next
                intDataLen = Len(strData)
                ReDim Bytar(intDataLen - 1)
                For i = 1 To intDataLen
                    Bytar(i - 1) = CByte(Asc(Mid(strData, i, 1)))
                Next
            End If

            intDataLen = Bytar.Length
            ' ReDim to Length-8 keeps indices 0..Length-8, so 100 bytes become 93. Format Z also
            ' drops the first byte.
            If strModel = "Stag3000" Then
                intDataLen = intDataLen - 8
                strEndingTerm = "{crlf}00{crlf}>"
                ReDim Preserve Bytar(intDataLen)
                If ioformat = "Z" Then
                    Dim lstBytes As New List(Of Byte)
                    lstBytes.AddRange(Bytar)
                    lstBytes.RemoveAt(0)
                    Bytar = lstBytes.ToArray()
                End If
            End If

            If Not chkNoFile.Checked Then

                My.Computer.FileSystem.WriteAllBytes(strFileName, Bytar, False)

                'THIS ADDITIONAL FILE CREATION STEP EXISTS BECAUSE LX-S LOGIC FILES MANUALLY SHOWED US THAT THAT FORMAT CONTAINED 
                'ONLY OUTPUT DATA BYTES REQUIRED TO ALIGN THE PHYSICAL ROW BARS, NOT ALL THE FUSE LOCATION BYTES.  strFileName IS NO LONGER THE 
                'ONE TRUE LOGIC FILE NAME.

                If strModel = "Stag3000" And ioformat = "X" Then

                    'ON A FM3000 THE PLS CAN BE PAIRED ON A SINGLE 8.5X11 PAGE LANDSCAPE TO LOOK EXACTLY LIKE THE ORIGINAL.

                    Dim FuseBytes(intDataLen) As Byte
                    Dim FuseByteCount As Integer = 0
                    For i = 1 To intDataLen
                        If Bytar(i) = Asc("%") Then
                            Dim BlockLen, AddrLen, RecTyp, RecCheck As Int16
                            Dim DataChars As Integer
                            Dim DigitCnt As Int64
                            'GET file INFO
                            BlockLen = Val("&H" & Chr(Bytar(i + 1))) * 16 + Val("&H" & Chr(Bytar(i + 2)))

                            RecTyp = Val("&H" & Chr(Bytar(i + 3)))
                            If (RecTyp = 8) Then Exit For
                            RecCheck = Val("&H" & Chr(Bytar(i + 4))) * 16 + Val("&H" & Chr(Bytar(i + 5)))         'GET Last byte
                            AddrLen = Val("&H" & Chr(Bytar(i + 6)))
                            DigitCnt = 0
                            i += 7
                            For AddrDigit As Integer = AddrLen To 1 Step -1
                                ' RecAddr only accumulates the AddrLen digits after the header so
                                ' the index moves past them; the fuse bytes are taken from what
                                ' follows.
                                RecAddr = Val("&H" & Chr(Bytar(i))) * 16 ^ (AddrDigit - 1) + RecAddr
                                i += 1
                            Next

                            ' Data characters are BlockLen minus 6 header characters minus
                            ' AddrLen. For example, 0x26 = 38 with AddrLen 4 gives 28 characters,
                            ' which is 14 fuse bytes.
                            DataChars = (BlockLen - 2 - 1 - 2 - 1 - AddrLen) '1-: RecCount, 2-: len RecCount, 1-: RecType, 2-: len RecCheck, RecCheck, 
                            For n As Double = 1 To (DataChars / 2)
                                FuseBytes(FuseByteCount) = Val("&H" & Chr(Bytar(i))) * 16 + Val("&H" & Chr(Bytar(i + 1)))
                                i += 2
                                FuseByteCount += 1
                            Next
                        End If
                    Next
                    ReDim Preserve FuseBytes(FuseByteCount - 1)
                    ' strFileName now names the second file, so the viewers below open this one.
                    strFileName = Replace(strFileName, "7_", "Z_")
                    My.Computer.FileSystem.WriteAllBytes(strFileName, FuseBytes, False)
                End If

                stop_time = Now
                elapsed_time = stop_time.Subtract(start_time)
                frmSerMon.rtbSend.Text = "{" & elapsed_time.TotalSeconds.ToString("0.0") & "secs}" & vbCrLf & frmSerMon.rtbSend.Text
                frmSerMon.rtbReceive.Text = "-" & vbCrLf & frmSerMon.rtbReceive.Text
                SerialPort1.Close()
            End If

            'RETURN TO ORIGINAL BLOCK SIZE
            If (strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or (strModel = "PSX500/1000")) And numSetSize.Value > 1 Then
                ' This reverses the earlier multiply using SetBlockSize from that step.
                SetBlockSize = Convert.ToInt32(SetBlockSize / numSetSize.Value)
                strRamBlockSize = Hex(SetBlockSize)
                strCmd = strRamBlockSize & ";"
                Send_CommPort(strCmd, "Short")
                If strCmdStatus = "Fail" Then
                    Beep()
                    MsgBox("Setting Block Size failed. Will Abort!", CriticalOKOnly, "Get RAM Checksum")
                    WaitMsg("Off")
                    Exit Sub
                End If

            End If
            ' The extension is appended only for the report text.
            strNameOnly = strNameOnly & strExtension
            Beep()
            WaitMsg("Off")
            If chkShowInfo.Checked = True Then
                Beep()
                If strInput <> "" Then
                    strNameOnly = strNameOnly & " (" & strInput & ") "
                End If

                ' intBytesRead still holds the raw count received, and intDataLen holds the saved length.
                Certification = "Removed " & (intBytesRead - intDataLen - 1) & " Bytes from conversion and:" & vbCrLf & _
                                    strInitialNulls50 & strArrowToRubout & "the ending " & _
                                    strEnding2Nulls & strEndingChksum & strEnding50Nulls & strEndingTerm

                MsgBox("Saved..." & vbCrLf & strPath & vbCrLf & vbTab & strNameOnly & vbCrLf _
                       & intDataLen & " Bytes in " & elapsed_time.TotalSeconds.ToString("0.0") & " seconds!" & vbCrLf & vbCrLf & Certification, InfoOKOnly, "Create File from RAM")
            End If
            Cursor = Cursors.Default

            If Not chkNoFile.Checked Then
                If chkOpnHxD.Checked = True Then OpenWithHxd()
                If chkOpnNP.Checked = True Then OpenWithNotepad(strFileName)
            End If

        End If


    End Sub

End Class
