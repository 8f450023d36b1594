' Loads a programming data file, checks it, and streams it to a device programmer over
' SerialPort1. For absolute binary formats it shows a sum, a CRC-32 and a signature of the file.
' For JEDEC formats it repairs CR/LF pairs, extracts and checks the transmission checksum, shows
' the design header and can save a corrected copy. The Data IO format code picks a byte conversion
' and the InitializeForFiletransfer call, both of which must finish before the port is opened;
' set-size models get an enlarged size first, which is restored afterwards. Flow-control bytes are
' echoed into frmSerMon, and btnChkSum_Click then fetches the RAM checksum for comparison with the
' file checksum.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text


Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

''' <summary>
''' Steps run in a fixed order: validate the setup, choose and read the file, compute checksums,
''' pick a conversion, open the port, send the bytes, read the programmer's reply, then compare
''' checksums. Any early Exit Sub leaves the programmer untouched, except when it happens after the
''' port has been written to.
''' </summary>
Private Sub btnLoadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadFile.Click
		'Sends file to Programmer. Assumes is maximum of 64k

        Dim iSlash As Integer = InStr(txtDataFile.Text, "\")
        ' h keeps the enlarged set size so that the same value can be divided back down once the
        ' transfer is done.
        Dim h As Integer
        Dim strSetSize As String
        Dim tspTimeDifference As TimeSpan
        Dim dtmTimeStart, dtmTimeEnd As DateTime

        ' btn is module-level state, so other handlers can see which button started the current
        ' operation.
        btn = CType(sender, System.Windows.Forms.Button)
        Dim X As Integer

        Dim fil() As Byte
        Dim strTransCSinFile As String = ""
        Dim strRAMChkSum As String = ""
        Dim iMsgStyle As Integer
        Dim iLenSize As Integer
        ' Helper routines such as MemoryParameters, Send_CommPort and InitializeForFiletransfer
        ' report failure by setting strCmdStatus to "Fail", so it is reset before they run.
        strCmdStatus = "Pass"

        Dim i, temp As Integer
        Dim strFileCheck As String = ""
        Dim strMsg As String

        Dim strPartTypeFromFile As String

        Dim strDataFormat As String

        'Using Data IO Format now:
        If txtIOFormat.Text = "" Then
            ' Every later branch depends on the first one or two characters of txtIOFormat, so an
            ' empty format ends the load before any file is opened.
            Beep()
            MsgBox("Data IO Format not entered. Will abort!", CriticalOKOnly, "Load File")
            Exit Sub
        End If

        Dim strInfo As String = ""
        ' bFam_Pin_Current must be True, meaning the family/pin code for this part was already
        ' sent; without it the programmer has no device defaults to receive data into.
        If bFam_Pin_Current = False Then
            strInfo = "Fam/Pin Code for this IC P/N not sent to Programmer yet. Will Abort."
            strInfo = strInfo & vbCrLf & vbCrLf
            strInfo = strInfo & "Then click on 'Send Fam/Pin' button to set IC defaults."
            strInfo = strInfo & vbCrLf & "Edit Start Addresses, Block Size, IO Offset if needed."
            Beep()
            MsgBox(strInfo, CriticalOKOnly, "Load File")
            Exit Sub
        Else
            strInfo = ""
            If LogicDevice = False Then
                ' Only these models are reminded to check the set size, matching the models whose
                ' set size is enlarged and later restored.
                If strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000" Then
                    strInfo = "Set Size, "
                End If
                strInfo = strInfo & "Device P/N, Start Addresses, Block Size, Offset Correct?"
            Else
                strInfo = "Fam/Pin Code Correct?" & vbCrLf & vbCrLf & "If not, click 'No', to correct."
            End If

            Dim response As String
            If chkShowInfo.Checked Then
                Beep()
                ' With Option Strict Off, the MsgBoxResult is stored in a String and compared with
                ' vbYes; any answer other than Yes cancels the load.
                response = MsgBox(strInfo, QuestionYN, "Load File")
                If response <> vbYes Then
                    Exit Sub
                End If
            End If

        End If

        If LogicDevice = False Then

            ' Memory parameters such as addresses and block size are sent only for non-logic
            ' devices, and a failure reported through strCmdStatus stops the load.
            Call MemoryParameters()
            If strCmdStatus = "Fail" Then Exit Sub
        End If


        ' The test that follows reuses txtDataFile.Text without a dialog only when chkSameFile is
        ' ticked and the name has a dot four characters from its end. For example, "C:\tmp\a.jed"
        ' qualifies, while a name shorter than four characters or one without that dot opens the
        ' dialog.
        strCmdStatus = "Pass"

        'New code (Ver1.2/2.52 10-31-2007) to allow updating of file 
        'in temp folder with manual reads of chip.  Use "If" to 
        'bypass Open File dialog.
        If chkSameFile.Checked = False _
               OrElse Len(txtDataFile.Text) < 4 OrElse Mid(txtDataFile.Text, Len(txtDataFile.Text) - 3, 1) <> "." Then

            'Use Open File dialog
            If LogicDevice Then

                ' Both format branches call OpenFile with the same argument, so PALs and other
                ' logic devices take the same dialog path.
                If Mid(txtIOFormat.Text, 1, 1) = "1" Then
                    ' a PAL - no d.lg box
                    Call OpenFile("X")
                Else
                    Call OpenFile("X")
                End If
            Else

                Call OpenFile("X")

            End If


            ' OpenFile reports its result through strFileStatus; on "Cancel" nothing has been read
            ' or sent yet.
            If strFileStatus = "Cancel" Then
                Exit Sub
            End If

        Else

            'Using only the updated file in temp folder, without opening
            'the Open File dialog.
            strFileName = txtDataFile.Text
        End If

        'assigns each byte of file to the fil() array.'
        Try
            ' The whole file is loaded into memory. Only IOException is caught, for example when
            ' another program has the file locked.
            fil = My.Computer.FileSystem.ReadAllBytes(strFileName)
            iLenSize = fil.Length
        Catch ex As System.IO.IOException

            Beep()
            MsgBox("Error. Perhaps file open in another application." & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Exit Sub

        End Try


        txtFileBytes.Text = String.Format(iLenSize, "#,0.")

        ' These fields are cleared so that a checksum left over from an earlier file cannot reach
        ' the file-versus-RAM comparison at the end, which only runs when txtFileCS is not empty.
        txtFileCS.Text = ""
        txtCRC32.Text = ""
        txtFlukeSig.Text = ""
        Beep()

        If strModel <> "Stag3000" Then
            ' The format code is the first two characters of txtIOFormat, for example "91" from
            ' "91,..."; the separately handled model uses one character, for example "D".
            strDataFormat = Microsoft.VisualBasic.Left(txtIOFormat.Text, 2)
        Else
            strDataFormat = Microsoft.VisualBasic.Left(txtIOFormat.Text, 1)
        End If

        ' Formats "16", "D" and "Z" are treated as absolute binary, so the file's raw bytes are
        ' checksummed directly.
        If strDataFormat = "16" Or strDataFormat = "D" Or strDataFormat = "Z" Then
            'Checksum Stuff for Absolute Binary files
            Label4.Text = "Absolute Binary"
            iLenSize = fil.Length
            ' The last byte address in hex names the EPROM size; a 65536-byte file gives
            ' Hex(65535) = "FFFF".
            strPartTypeFromFile = EPROM_Type(Hex(iLenSize - 1))

            txtFileCS.Text = CStr(Sumcheck(fil))   'Call subroutine to calculate absolute binary file chk sum.'

            ' Hex drops leading zeros, so the result is left-padded to eight digits. For example,
            ' a CRC of &H1A2B gives "1A2B", then "00001A2B", then "0x00001A2B".
            txtCRC32.Text = Microsoft.VisualBasic.Right(Hex(Crc32a.ComputeChecksum(fil)), 8)
            If Len(txtCRC32.Text) < 8 Then txtCRC32.Text = txtCRC32.Text.PadLeft(8, "0"c)
            txtCRC32.Text = "0x" & txtCRC32.Text

            FlukeCkSm(fil)
        End If


        'Data is JEDEC
        Dim bCR_Forced As Boolean = False
        Dim bLF_Added As Boolean = False
        Dim bTransChkSumCorrected As Boolean = False
        ' Formats "91", "92" and "0" are JEDEC text, which is sent as CR/LF-terminated lines with
        ' an STX...ETX body followed by a four-character transmission checksum.
        If strDataFormat = "91" Or strDataFormat = "92" Or strDataFormat = "0" Then
            Label4.Text = "JEDEC"
            'Check if CR's properly placed for
            'serial transfer to programmers.

            For i = 2 To iLenSize - 2
                ' A lone LF gets a CR inserted before it. The array grows by one, bytes from i
                ' onwards shift right, and the LF moves to i+1. The For limit is fixed when the
                ' loop starts, and the first two bytes are not examined.
                If fil(i) = 10 And fil(i - 1) <> 13 Then
                    bCR_Forced = True
                    ReDim Preserve fil(iLenSize)
                    iLenSize = iLenSize + 1
                    For temp = iLenSize - 1 To i Step -1
                        fil(temp) = fil(temp - 1)
                    Next
                    fil(i) = 13
                End If
            Next

            For i = 2 To iLenSize - 2
                ' A lone CR gets an LF inserted after it. Each insertion lengthens fil, which
                ' changes the transmission sum calculated below.
                If fil(i) = 13 And fil(i + 1) <> 10 Then
                    bLF_Added = True
                    ReDim Preserve fil(iLenSize)
                    iLenSize = iLenSize + 1
                    For temp = iLenSize - 1 To i + 1 Step -1
                        fil(temp) = fil(temp - 1)
                    Next
                    fil(i + 1) = 10
                End If
            Next
            'Get file checksum'

            For i = 0 To iLenSize - 1
                ' The four characters before the first ETX (3) are the file checksum. Two layouts
                ' put a "*" next to the CR LF, for example "1A2B*" CR LF ETX or "1A2B" CR LF "*"
                ' ETX, and take i-7..i-4. Otherwise two bytes are assumed to sit between the
                ' checksum and ETX, and i-6..i-3 is taken. An ETX before index 7 would index below
                ' zero.
                If fil(i) = 3 Then
                    If fil(i - 3) = 42 And fil(i - 2) = 13 And fil(i - 1) = 10 Then
                        txtFileCS.Text = Chr(fil(i - 7)) & Chr(fil(i - 6)) & Chr(fil(i - 5)) & Chr(fil(i - 4))
                    ElseIf fil(i - 3) = 13 And fil(i - 2) = 10 And fil(i - 1) = 42 Then
                        txtFileCS.Text = Chr(fil(i - 7)) & Chr(fil(i - 6)) & Chr(fil(i - 5)) & Chr(fil(i - 4))
                    Else
                        txtFileCS.Text = Chr(fil(i - 6)) & Chr(fil(i - 5)) & Chr(fil(i - 4)) & Chr(fil(i - 3))
                    End If
                    Exit For
                End If
            Next i

            Dim iStartByte As Integer = 0
            For i = 0 To iLenSize - 1
                ' If no STX is found, iStartByte stays 0 and the sum starts at the first byte of
                ' the file.
                If fil(i) = 2 Then
                    iStartByte = i
                    Exit For
                End If
            Next i

            'Keep running checksum of JEDEC data, starting at first STX
            '(02).  Add each byte's value to sum, until ETX (03)'
            Dim sum As Integer = 0
            ' The sum includes both the STX and the ETX bytes, and it is kept as an Integer, so a
            ' file of any practical size cannot overflow it.
            For i = iStartByte To iLenSize - 1
                sum = fil(i) + sum
                If fil(i) = 3 Then
                    Exit For
                End If
            Next i

            ' Scanning back at most 20 bytes, CR, LF and NUL are skipped and the last four other
            ' bytes are collected in file order. For example, a tail of ETX "1A2B" CR LF gives
            ' "1A2B". The file must be at least 20 bytes long.
            For i = iLenSize - 1 To iLenSize - 20 Step -1
                If (Chr(fil(i)) = vbLf) Or (Chr(fil(i)) = vbCr) Or fil(i) = 0 Then
                    '3rd condition may not be necessary
                Else
                    strTransCSinFile = Chr(fil(i)) & strTransCSinFile
                    If Len(strTransCSinFile) = 4 Then
                        Exit For
                    End If
                End If
            Next

            ' Only the low four hex digits are compared; a sum of &H12A3F gives "2A3F".
            strRAMChkSum = Microsoft.VisualBasic.Right(Hex(sum), 4)
            strTransCSinFile = Microsoft.VisualBasic.Right(strTransCSinFile, 4)

            If strRAMChkSum <> strTransCSinFile Then

                Dim msg() As String = {"The Xmission checksum in file ", strTransCSinFile, vbCrLf, _
                                       " does not agree with Calculated checksum ", strRAMChkSum, _
                                       vbCrLf & "Would you like it to be changed to Calculated value?"}
                ' In the YesNo prompt, Yes rewrites the checksum inside fil only, while No keeps
                ' the file's value and continues. The change reaches disk only if the user saves
                ' the corrected file later.
                strInfo = MsgBox(String.Concat(msg), MsgBoxStyle.YesNo, _
                                 "Transmission Checksum")

                If strInfo = vbYes Then

                    'Replace checksum in Fuse data with calculated value.
                    'Space from Cksum in f******.jed file until In() array ends
                    'determined by EOF ASCII Val=3 (?) or * (Char) or \n (10) or \r (13)
                    bTransChkSumCorrected = True
                    ' Among the last six bytes, the first byte that is not LF, CR, ETX or "*" is
                    ' taken as the start of the old checksum, and four characters are written from
                    ' there. For a tail of "1A2B" CR LF, positions iLenSize-6 to iLenSize-3 are
                    ' overwritten.
                    For i = iLenSize - 6 To iLenSize - 1
                        If fil(i) = 10 Or fil(i) = 13 Or fil(i) = 3 Or fil(i) = Asc("*") Then
                        Else
                            fil(i) = Asc(Mid(strRAMChkSum, 1, 1))
                            fil(i + 1) = Asc(Mid(strRAMChkSum, 2, 1))
                            fil(i + 2) = Asc(Mid(strRAMChkSum, 3, 1))
                            fil(i + 3) = Asc(Mid(strRAMChkSum, 4, 1))
                            Exit For
                        End If
                    Next
                End If

            End If

            'Get actual Fuse data Header info of file here
            strInfo = ""
            Dim strCSString As String = ""
            Dim strNext3Chars As String = ""

            Try
                ' Header characters are collected, with NULs dropped, until the first fuse field
                ' starts after "*" CR LF "L", "*" LF "L" or CR LF "*L". If none of these appears,
                ' reading i+3 past the end of the array throws, and the Catch below aborts the
                ' load.
                For i = 0 To iLenSize - 1
                    strCSString = Chr(fil(i)) & Chr(fil(i + 1)) & Chr(fil(i + 2)) _
                                & Chr(fil(i + 3))
                    strNext3Chars = Chr(fil(i)) & Chr(fil(i + 1)) & Chr(fil(i + 2))
                    If strCSString <> "*" & vbCrLf & "L" And _
                            strNext3Chars <> Chr(42) & Chr(10) & "L" And _
                             strCSString <> vbCrLf + Chr(42) + "L" Then
                        If fil(i) <> 0 Then
                            strInfo = strInfo & Chr(fil(i))
                        End If
                    Else
                        Exit For
                    End If
                Next
            Catch ex As Exception

                MsgBox("An unexpected error occurred with this file. Will abort." _
                           & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                Exit Sub
            End Try

            'Verify strInfo has Jed file stuff.'
            'If so, no need to read the entire file if size is greater
            ' than 1k (1000) bytes.

            If InStr(strInfo, "QF") = 0 Then
                ' A JEDEC file without a QF field, which gives the fuse count, is rejected before
                ' anything is sent.
                Beep()
                MsgBox("Number of fuses (QFnnnn) not specified in file." & vbCrLf & "Will Abort.", MsgBoxStyle.Critical)
                Exit Sub
            End If

            ' strFileCheck becomes the caption of the confirmation box below; when the header is
            ' 1000 characters or longer, the caption stays empty.
            If Len(strInfo) < 1000 Then

                ' Only the part of the path after the last backslash is kept.
                strFileCheck = Microsoft.VisualBasic.Right(strFileName, Len(strFileName) - InStrRev(strFileName, "\"))
                strFileCheck = strFileCheck & "     Xmit Checksum: "

                For X = 1 To 20
                    ' Scanning back from the last byte, the first byte above 47 (a digit or later
                    ' character) is treated as the last checksum character, and it is shown with
                    ' the three bytes before it. Setting X to 20 ends the loop. For a tail of
                    ' "1A2B" CR LF, this stops at X=3.
                    If fil(iLenSize - X) > 47 Then
                        strFileCheck = strFileCheck & Chr(fil(iLenSize - (X + 3)))
                        strFileCheck = strFileCheck & Chr(fil(iLenSize - (X + 2)))
                        strFileCheck = strFileCheck & Chr(fil(iLenSize - (X + 1)))
                        strFileCheck = strFileCheck & Chr(fil(iLenSize - X))
                        X = 20
                    End If
                Next X

            End If

            ' The plain NOTE text is replaced by the CAUTION text when the two checksums differ,
            ' and a Yes to the earlier prompt adds that the value will be changed.
            strCSString = _
                    "NOTE: Xmission Checksum: Calculated = " & strRAMChkSum _
                           & " , In File = " & strTransCSinFile

            If strRAMChkSum <> strTransCSinFile Then

                strCSString = "**CAUTION: Xmission Checksum: Calculated = " _
                              & strRAMChkSum & vbCrLf & " In File = " & strTransCSinFile

                If bTransChkSumCorrected Then
                    strCSString = strCSString & ", but will be changed to " & strRAMChkSum
                End If

            End If


            ' This test uses the raw first two characters of txtIOFormat, so format 0 appears here
            ' as "0,".
            If Mid(txtIOFormat.Text, 1, 2) = "91" _
                    Or Mid(txtIOFormat.Text, 1, 2) = "92" _
                    Or Mid(txtIOFormat.Text, 1, 2) = "0," Then

                Dim bJedHdr As Boolean = False

                If Len(strInfo) > 0 Then

                    'Check to see if there is any header
                    For X = 1 To Len(strInfo)
                        ' The header counts as present if any character is printable ASCII (32 to
                        ' 126); a header of only control bytes is reported as missing.
                        If Asc(Mid(strInfo, X, 1)) > 31 _
                        And Asc(Mid(strInfo, X, 1)) < 127 Then
                            bJedHdr = True
                        End If
                    Next X
                End If

                If strInfo = "" Or bJedHdr = False Then
                    strInfo = "No Header in file!"
                End If

                strMsg = "Design Header:" & vbCrLf & strInfo & vbCrLf & vbCrLf _
                            & strCSString

            Else
                strMsg = "File has been read into computer. " & vbCrLf
            End If


            strMsg = strMsg & vbCrLf & "Press OK to send to programmer or Cancel."

            If chkShowInfo.Checked Then
                Beep()
                ' MessageBox.Show returns a DialogResult, and with Option Strict Off it is stored
                ' in strInfo and compared with vbCancel. Cancel stops the load before the port is
                ' opened and leaves btnLoadFile enabled.
                strInfo = MessageBox.Show(strMsg, strFileCheck, _
                                          MessageBoxButtons.OKCancel, _
                                          MessageBoxIcon.Question)
                If strInfo = vbCancel Then

                    btnLoadFile.Enabled = True
                    Exit Sub
                End If
            End If

            ' Every change made to the JEDEC bytes (inserted CRs, inserted LFs, a replaced
            ' checksum) is listed, so the user can keep a copy that matches what is sent.
            If bCR_Forced Or bLF_Added Or bTransChkSumCorrected Then
                strInfo = ""
                If bCR_Forced Then
                    strInfo = "addition of CRs before LFs"
                End If
                If bLF_Added Then
                    strInfo = strInfo & ", addition of LFs after CRs"
                End If
                If bTransChkSumCorrected Then
                    strInfo = strInfo & ", corrected Xmission ChkSum"
                End If

                strInfo = MsgBox("Some changes made to JEDEC data: " & vbCrLf _
                    & "(" & strInfo & ")" & vbCrLf _
                    & "Do you want to save a corrected file to disc before sending to Programmer?", MsgBoxStyle.YesNo, "Data Changes")
                If strInfo = MsgBoxResult.Yes Then
                    Call SaveFile(2)
                    ' The corrected array is written to strFileName, replacing any existing
                    ' content, unless SaveFile reported "Cancel".
                    If strFileStatus <> "Cancel" Then My.Computer.FileSystem.WriteAllBytes(strFileName, fil, False)
                End If
            End If

        End If


        Call WaitMsg("On")

        ' The timing starts before the conversion and before the port is opened, so the reported
        ' seconds include that setup.
        dtmTimeStart = Now

        'Continuing transfer to Programmer... For most data formats
        If strModel <> "Stag3000" Then

            ' For most models the format code is passed through unchanged. Absolute binary ("16")
            ' is either converted, or sent as-is after the "02=" timeout command on UniFamily
            ' programmers.
            If strDataFormat <> "16" Then
                'will be JEDEC, S1, Hex ASCII, Binary ASCII, or Tektronix
                Call InitializeForFiletransfer(strDataFormat)
            Else
                If strModel = "201" Or strModel = "280" Or strModel = "Model 60" Then

                    ' These three models receive absolute binary converted to format 87, so the
                    ' announced format has to match the converted bytes.
                    fil = Convert16_TO_87(fil)

                    Call InitializeForFiletransfer("87") 'Send VMEbus format (87) to programmer

                ElseIf bUniFamily Then

                    'Increase Serial Port Timeout on UniFamily
                    strCmd = "02="
                    ' If the timeout command fails, the load stops before the port is opened for
                    ' the data.
                    Call Send_CommPort(strCmd, "Short")
                    If strCmdStatus = "Fail" Then
                        Beep()
                        MsgBox("Setting programmer 2sec IO timeout failed!", CriticalOKOnly, "UniFamily file tansfer fail.")
                        Call WaitMsg("Off")
                        Exit Sub
                    End If
                    Call InitializeForFiletransfer("16")

                Else

                    ' Other programmers receive the absolute binary converted to format 10, and
                    ' that code is announced instead of 16.
                    fil = Convert16_TO_10(fil)
                    Call InitializeForFiletransfer("10") 'not 16 for Absolute Binary

                End If

            End If

        Else

            ' For the separately handled model, format X is converted and announced as 7, and Z is
            ' announced as D without conversion; the raw Z code is still used below to send the
            ' byte 127 and to pick the reset path.
            Select Case strDataFormat
                Case "X"
                    fil = ConvertD_TO_7(fil)
                    Call InitializeForFiletransfer("7")

                Case "Z"
                    Call InitializeForFiletransfer("D")

                Case Else
                    Call InitializeForFiletransfer(strDataFormat)

            End Select

        End If

        ' The conversions can change the array's size, and the progress bar, the leftover
        ' calculation and the byte count in the final message all rely on this updated length.
        iLenSize = fil.Length

        If strCmdStatus = "Fail" Then
            Call WaitMsg("Off")
            Exit Sub
        End If

        '==========================================

        ' Used for Chip or Data area of PSX units or Series 1000
        If (strModel = "GangPak" Or strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000") And numSetSize.Value > 1 Then

            ' Sets PL2260B_Plus size to Block Size + 1 times the Set Size
            h = (System.Convert.ToInt32(txtBlockSize.Text, 16) + 1) * numSetSize.Value
            ' The programmer's size is set to (block size + 1) times the set size. For example,
            ' block size "FFFF" with a set size of 4 gives 65536 * 4 = 262144, and "40000;" is
            ' sent.
            strSetSize = Hex(h)
            strCmd = strSetSize & ";"
            Call Send_CommPort(strCmd, "Short")

            If strCmdStatus = "Fail" Then
                Beep()
                MsgBox("Setting Block Size failed. Will Abort!", CriticalOKOnly, "Get RAM Checksum")
                Call WaitMsg("Off")
                Exit Sub
            End If

        End If
        Call WaitMsg("On")

' X2 is the byte offset of each two-byte write in the paced loop.
Dim X2 As Integer

        Try

            'Open serial port in Try block in case used by another application.
            'Don't open serial port until file converted, size setup.

            Try
                ' The port is opened only after the conversion and size setup, because those steps
                ' use Send_CommPort on their own.
                SerialPort1.Open()

            Catch ex As Exception

                Beep()
                MsgBox("Unable to open Serial Port: " & SerialPort1.PortName _
                        & vbCrLf & _
                    "Perhaps already in use by another application?" _
                    & vbCrLf & ex.Message, CriticalOKOnly, "Open Serial Port")

                ' Clearing comport and setting "Fail" lets other code see that the port could not
                ' be used.
                strCmdStatus = "Fail"
                comport = ""
                Exit Sub

            End Try

            ' strCmd is the string sent to the port, and strMsg is the copy shown in the serial
            ' monitor.
            strCmd = "I" & vbCr
            strMsg = "I" & Cr

            If strModel = "Stag3000" Then

                strCmd = strCmd & vbLf

                strMsg = "I" & Cr & Lf

            End If

            '   DATA IO-TRANSMISSION FORMAT IO Format '8, BINARY'.

            If strModel = "LogicPak" _
                Or bUniFamily And LogicDevice Then

                ' And binds tighter than Or, so "EB]" is used for LogicPak, or for a UniFamily
                ' programmer handling a logic device.
                strCmd = "EB]" & vbCr
                strMsg = "EB]" & Cr

            End If


            SerialPort1.Write(strCmd)

            frmSerMon.rtbSend.Text = strMsg & vbCrLf & _
                                         frmSerMon.rtbSend.Text
            Application.DoEvents()


            ' After 200 ms, a single XOFF (19) makes the code poll every 200 ms, with no time
            ' limit, until another byte arrives. That byte is logged only if it is XON (17).
            wait(200)
            Dim bToggle As Byte

            If SerialPort1.BytesToRead > 0 Then

                bToggle = SerialPort1.ReadByte
                If bToggle = 19 Then    'Means XOFF rec'd
                    frmSerMon.rtbReceive.Text = "XOFF" & vbCrLf & _
                        frmSerMon.rtbReceive.Text
                    frmSerMon.rtbSend.Text = "-" & vbCrLf & _
                        frmSerMon.rtbSend.Text
                    Application.DoEvents()

                    While SerialPort1.BytesToRead <= 0
                        wait(200)
                    End While

                    bToggle = SerialPort1.ReadByte
                    If bToggle = 17 Then    '17 = XON
                        frmSerMon.rtbReceive.Text = "XON" & vbCrLf & _
                            frmSerMon.rtbReceive.Text
                        frmSerMon.rtbSend.Text = "-" & vbCrLf & _
                            frmSerMon.rtbSend.Text
                        Application.DoEvents()
                    End If

                End If

            End If

            ' The mouse pointer is moved over the button and shown as busy while the transfer
            ' runs.
            Cursor.Position = GetCenterOfControl(btnLoadFile)
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            'sends contents of file over to the programmer byte by byte to SerialPort1.'

            'take care of the extra bits left over
            'get extra bits
            Dim iBytesPerWrite As Integer = 2
            ' The data is sent in pairs, and any odd last byte is sent separately. For example,
            ' 1001 bytes gives one leftover: the loop writes offsets 0 to 998 in pairs, and offset
            ' 1000 is sent afterwards.
            Dim iBytesLeftOver As Integer = (iLenSize Mod iBytesPerWrite)

            'If have to send IDL, need to do it
            'here before XOFF - XON with Progr.
            If strDataFormat = "Z" Then
                ' For format Z, the single byte 127 is sent ahead of the data and before the 200
                ' ms wait.
                SerialPort1.Write(Chr(127))
            End If

            ' wait after Data xmit with Progr.
            wait(200)

            ' Only the progress-bar path checks incoming bytes between writes, so flow control is
            ' honoured only when chkPrgBar is ticked. The other path writes the whole array in one
            ' call.
            If chkPrgBar.Checked Then

                lblFileBytes.Visible = False
                txtFileBytes.Visible = False
                chkPrgBar.Visible = False
                ProgressBar1.Value = 0
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = iLenSize
                ProgressBar1.Visible = True
                For X2 = 0 To iLenSize - 1 - iBytesLeftOver Step iBytesPerWrite

                    'xmits data from file 2 bytes at a time (determined by value of "iBytesPerWrite")
                    SerialPort1.Write(fil, X2, iBytesPerWrite)

                    ProgressBar1.Value = ProgressBar1.Value + iBytesPerWrite
                    ProgressBar1.Update()

                    ' Each waiting byte is read once. A byte other than XOFF is dropped without
                    ' being logged. After an XOFF, the code polls until a byte arrives: XON
                    ' resumes sending, another XOFF restarts the wait through Continue Do, and any
                    ' other byte is logged. Exit Do makes the inner Do run once per byte.
                    Do While SerialPort1.BytesToRead > 0

                        bToggle = SerialPort1.ReadByte
                        Do

                            'UniFamily may have a wait RDY prompt set.
                            '19 = ^s = XOFF character
                            If bToggle = 19 Then

                                'Display Receive data

                                frmSerMon.rtbReceive.Text = "XOFF: Byte#=" & X2 & _
                                    vbCrLf & frmSerMon.rtbReceive.Text
                                frmSerMon.rtbSend.Text = "-" & vbCrLf & _
                                    frmSerMon.rtbSend.Text
                                Application.DoEvents()


                                Do Until SerialPort1.BytesToRead > 0
                                    wait(200)
                                Loop

                                bToggle = SerialPort1.ReadByte

                                If bToggle = 17 Then        '17 = "XON" character

                                    frmSerMon.rtbReceive.Text = _
                                        "XON" & vbCrLf & _
                                        frmSerMon.rtbReceive.Text
                                    frmSerMon.rtbSend.Text = "-" & vbCrLf & _
                                        frmSerMon.rtbSend.Text

                                ElseIf bToggle = 19 Then
                                    Continue Do     'Loop until XON received
                                Else

                                    frmSerMon.rtbReceive.Text = _
                                        "Byte Rec:" & bToggle & vbCrLf & _
                                        frmSerMon.rtbReceive.Text
                                    frmSerMon.rtbSend.Text = "-" & vbCrLf & _
                                        frmSerMon.rtbSend.Text

                                End If

                                Application.DoEvents()
                            End If

                            Exit Do
                        Loop '(While (true))

                    Loop ' do while cprog.BytesToRead > 0

                Next X2     'X loop

                ' The offset works out to iLenSize - iBytesLeftOver, and when there is no odd
                ' byte, zero bytes are written.
                SerialPort1.Write(fil, iLenSize - 1 - iBytesLeftOver + 1, iBytesLeftOver)

                'Update Progress Bar here
                ProgressBar1.Value = ProgressBar1.Value + iBytesLeftOver
                ' The bar is set just below its maximum, so it always appears nearly full when the
                ' transfer ends.
                ProgressBar1.Value = ProgressBar1.Maximum - 1
                ProgressBar1.Update()

            Else
                ' Without the progress bar, the whole array goes out in one write, and any XOFF
                ' sent during it is not watched for.
                SerialPort1.Write(fil, 0, iLenSize)

            End If

            strInfo = ""
            If strModel <> "Stag3000" Then

                'PL2260B_Plus does not may not respond to multiple commands
                'fast enough. Try a 200 ms delay:
                dtmTimeEnd = Now
                ' The elapsed time is measured before the 200 ms wait and the reply read, so it
                ' counts only the sending.
                tspTimeDifference = dtmTimeEnd.Subtract(dtmTimeStart)

                wait(200)

                ' ReadLine waits up to 5 s for the programmer's reply line; a timeout throws and
                ' is handled by the outer Catch.
                SerialPort1.ReadTimeout = 5000
                strRead = SerialPort1.ReadLine

                ' The reply's last character is dropped and an end marker is added for display in
                ' the monitor.
                strRead1 = Mid(strRead, 1, Len(strRead) - 1) & Cr & Lf
                frmSerMon.rtbReceive.Text = strRead1 & vbCrLf & frmSerMon.rtbReceive.Text
                frmSerMon.rtbSend.Text = "{" & _
                    tspTimeDifference.TotalSeconds.ToString("0.0") & _
                    "secs}" & vbCrLf & frmSerMon.rtbSend.Text


                frmSerMon.rtbReceive.Text = "-" & vbCrLf & _
                    frmSerMon.rtbReceive.Text

                'NOTE: if get an F (no final Cr) then
                'there is some setup error: PL2260B_Plus is not in Remote Mode


                If Microsoft.VisualBasic.Left(strRead, 2) = "F" & vbCr Then

                    'Get the Error number by sending X
                    frmSerMon.rtbSend.Text = "X" & Cr & vbCrLf _
                        & frmSerMon.rtbSend.Text
                    ' A reply starting with "F" CR means failure. "X" is sent to fetch the error
                    ' code, the last two characters are trimmed, and ErrorFind is called; the port
                    ' is closed and the load ends marked "Fail".
                    SerialPort1.Write("X" & vbCr)
                    strRead = SerialPort1.ReadLine
                    strRead1 = Mid(strRead, 1, Len(strRead) - 1) & Cr & Lf
                    frmSerMon.rtbReceive.Text = strRead1 & vbCrLf _
                        & frmSerMon.rtbReceive.Text
                    strRead = Microsoft.VisualBasic.Left(strRead, Len(strRead) - 2)
                    strCmdStatus = "Fail"
                    Call ErrorFind(strRead)
                    SerialPort1.Close()
                    ProgressBar1.Visible = False
                    Call WaitMsg("Off")
                    Exit Sub

                End If

            Else
                'Stag3000 specific error checking/check that data transfer
                'to programmer has completed
                If strDataFormat <> "B" And strDataFormat <> "D" _
                        And strDataFormat <> "Z" Then
                    'Listen for (usually, but only at end of transfer)
                    'XOFF, then XON MSGBOX ERROR...
                    'Any other single character, MSGBOX ERROR
                    ' Could be F\r, N\r for NAK, A\r for ACK, T\r for Timeout.

                    Dim dtmWaitStart As Date
                    Dim dtmWaitNow As Date
                    Dim tspWait As TimeSpan

                    strRead = Chr(&H11)   'XON
                    dtmWaitStart = Now
                    ' Characters are read and discarded until one is neither XON nor XOFF. Each
                    ' ReadChar is bounded by the port's current ReadTimeout.
                    Do Until strRead <> Chr(&H11) And strRead <> Chr(&H13)
                        strRead = Chr(SerialPort1.ReadChar)

                    Loop

                    ' The loop waits until more than five bytes are buffered, aborting if more
                    ' than 10 seconds have passed since dtmWaitStart.
                    While SerialPort1.BytesToRead <= 5
                        dtmWaitNow = Now
                        tspWait = dtmWaitNow.Subtract(dtmWaitStart)
                        If Val(tspWait.TotalSeconds) > 10 Then
                            MsgBox("Response from Programmer too long. " & _
                                       "Check connections, baud rate, " & _
                                        "programmer Remote Mode.", _
                                        CriticalOKOnly, "Load File")
                            SerialPort1.Close()
                            Call WaitMsg("Off")
                            Exit Sub
                        End If
                    End While

                    Dim iCntr As Integer
                    ' The count is taken once when the loop starts, so only the bytes already
                    ' buffered are appended.
                    For iCntr = 1 To SerialPort1.BytesToRead
                        strRead = strRead & Chr(SerialPort1.ReadChar)
                    Next

                    ' The transfer succeeds when the last seven characters equal Stag3000StdResp,
                    ' or when the reply ends with XOFF followed by XON. Anything else goes to
                    ' ErrorFind as the seven-character tail.
                    strMsg = Microsoft.VisualBasic.Right(strRead, 7)
                    If strMsg <> Stag3000StdResp _
                            And Microsoft.VisualBasic.Right(strRead, 2) _
                            <> Chr(&H13) & Chr(&H11) Then
                        Call ErrorFind(Microsoft.VisualBasic.Right(strRead, 7))
                        strCmdStatus = "Fail"
                        SerialPort1.Close()
                        Call WaitMsg("Off")
                        Exit Sub

                    Else
                        dtmTimeEnd = Now    '"XOFF", "XON" or "XOFF", "GOODMSG", "XON" received
                    End If

                ElseIf strDataFormat = "B" Or strDataFormat = "D" Or strDataFormat = "Z" Then

                    Beep()
                    dtmTimeEnd = Now    'for file transfer time: Don't include reset time.
                    ' A reset prompt is shown centred over this form while the programmer's reply
                    ' line is awaited. dtmTimeEnd is taken before this, so the reset time is
                    ' excluded from the reported duration.
                    Dim frmResetWaitMsg As New frmStag3000ResetMsg
                    frmResetWaitMsg.StartPosition = FormStartPosition.Manual
                    frmResetWaitMsg.Location = New Point(Me.Location.X + (Me.Width \ 2) - (frmResetWaitMsg.Width \ 2), Me.Location.Y + (Me.Height \ 2) - (frmResetWaitMsg.Height \ 2))
                    frmResetWaitMsg.Show()

                    Try
                        ' The 15 s timeout applies to the programmer's line after reset; a timeout
                        ' here is handled by the inner Catch.
                        SerialPort1.ReadTimeout = 15000 '15 sec timeout for Transmit'
                        strRead = SerialPort1.ReadLine

                    Catch ex As System.Exception

                        Beep()
                        MsgBox("Failed sending file to Programmer." & _
                               " Check connections, baud rate, programmer " & _
                                "Remote Mode." & vbCrLf & ex.Message, _
                                CriticalOKOnly, "Load File")
                        SerialPort1.Close()
                        frmResetWaitMsg.Close()
                        Call WaitMsg("Off")
                        ' The normal read timeout is restored from strSerPortTimeout. If the
                        ' monitor form exists and has a value, that value in seconds overrides it,
                        ' so "2.5" gives 2500 ms.
                        SerialPort1.ReadTimeout = CInt(strSerPortTimeout)

                        If frmSerMon.IsHandleCreated And frmSerMon.mtxtSerReadTimeout.Text <> "" Then
                            SerialPort1.ReadTimeout = Val(1000 * CDbl(frmSerMon.mtxtSerReadTimeout.Text))
                        End If
                        ProgressBar1.Value = 0
                        Exit Sub
                    End Try


                    frmResetWaitMsg.Close()

                    ' This command carries the first 3 characters of the company and the first 10
                    ' of the part number; "ABCD" and "12345678901" give "D ABC 1234567890".
                    strCmd = "D " & Mid(txtCompany.Text, 1, 3) & " " & Mid(txtPartNumber.Text, 1, 10)
                    Call Send_CommPort(strCmd, "Short")
                    If strCmdStatus = "Fail" Then
                        SerialPort1.Close()
                        Call WaitMsg("Off")
                        Exit Sub
                    End If
                    SerialPort1.ReadTimeout = CInt(strSerPortTimeout)
                    If frmSerMon.IsHandleCreated And frmSerMon.mtxtSerReadTimeout.Text <> "" Then
                        SerialPort1.ReadTimeout = Val(1000 * CDbl(frmSerMon.mtxtSerReadTimeout.Text))
                    End If
                    ' This suffix is added to the completion message to explain why the reported
                    ' time is shorter.
                    strInfo = " (Excluding time awaiting 'RESET'.)"

                End If

            End If

        Catch ex As System.Exception

            ' This Catch handles any exception in the transfer block, including ReadLine timeouts
            ' and write errors, closes the port and resets the progress bar.
            Beep()
            MsgBox("Failed sending file to Programmer." & _
                    " Check connections, baud rate, programmer " & _
                    "Remote Mode." & vbCrLf & ex.Message, _
                    CriticalOKOnly, "Load File")
            SerialPort1.Close()
            Call WaitMsg("Off")
            ProgressBar1.Value = 0
            Exit Sub

        End Try

        'Data file must have been transfered to programmer RAM now.

        SerialPort1.Close()

        ' dtmTimeEnd is set on every path that reaches this point, so the reported duration covers
        ' the sending but not the reset wait.
        tspTimeDifference = dtmTimeEnd.Subtract(dtmTimeStart)
        iMsgStyle = InfoOKOnly
        If chkShowInfo.Checked Then
            Beep()
            strMsg = "File transfer complete! Bytes sent = " _
                        & iLenSize & " in " _
                        & tspTimeDifference.TotalSeconds.ToString("0.0") _
                        & " seconds!" & strInfo _
                        & vbCrLf & vbCrLf _
                        & "Will now get checksum from Programmer."
            MsgBox(strMsg, iMsgStyle, "Load File")
        End If

        ' The checksum handler is reused with this handler's arguments, and the comparison below
        ' reads txtRAMCS after it returns.
        btnChkSum_Click(sender, e)

        'Compare File CS and RAM CS
        ProgressBar1.Value = 0
        wait(100)
        ProgressBar1.Visible = False
        lblFileBytes.Visible = True
        txtFileBytes.Visible = True
        Beep()
        If txtFileCS.Text <> "" Then

            ' Only formats whose file checksum is comparable with the RAM checksum are checked,
            ' and only the last four characters of each are compared.
            If (strDataFormat = "16" Or strDataFormat = "91" Or strDataFormat = "92" _
                    Or ((strModel = "201" Or strModel = "280") _
                            And strDataFormat = "87") _
                    Or strDataFormat = "0" _
                    Or strDataFormat = "D") Then

                strInfo = ""
                If Microsoft.VisualBasic.Right(txtFileCS.Text, 4) _
                        <> Microsoft.VisualBasic.Right(txtRAMCS.Text, 4) Then
                    strInfo = "CAUTION: File and RAM Checksums do not agree!" _
                                & vbCrLf & vbCrLf
                    iMsgStyle = CriticalOKOnly
                    MsgBox(strInfo & "File: " & txtFileCS.Text & vbCrLf & "RAM: " & txtRAMCS.Text, iMsgStyle, "Load File")
                End If


            End If
        End If

        ' GangPak is not listed here, so its enlarged size is not divided back.
        If (strModel = "280" Or strModel = "288" Or strModel = "Series 1000" Or strModel = "PSX500/1000") And numSetSize.Value > 1 Then

            ' Restores PL2260B_Plus Set Size
            h = h / numSetSize.Value
            strSetSize = Hex(h)

            strCmd = strSetSize & ";"
            Call Send_CommPort(strCmd, "Short")
            If strCmdStatus = "Fail" Then
                Beep()
                MsgBox("Setting Block Size failed. Will Abort!", CriticalOKOnly, "Reset Block Size")
                Call WaitMsg("Off")
                Exit Sub
            End If

        End If

        ' The normal cursor is restored only on this path; the early exits above only turn the
        ' wait message off.
        Me.Cursor = Cursors.Default

        Call WaitMsg("Off")

    End Sub

End Class
