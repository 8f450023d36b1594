' Holds three jobs of the main menu form. The first looks up the part number typed in
' txtPartNumber in one of three device CSV lists and writes the matching rows into lstChipID on
' frmDevice_ID_Search. The second, the btnIOP handler, reads a data file, strips a leading line
' feed and leading and trailing null bytes, then tries a fixed chain of format checkers until one
' reports "Found" through the shared strCmdStatus. The file path comes either from OpenFile or
' from frmXlateFormat, and checksums are filled in only when the absolute binary check matches.
' The remaining handlers toggle the buttons and show a tip form.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO
Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The value of strSource picks both the CSV file and the 1-based field positions used below.
    ''' For example, "GQ-4X" reads 8 fields per line, with the part number in field 4 and the
    ''' electronic ID in field 7. For any other value no file name is set, so the file read fails
    ''' and the outer Catch aborts with a message.
    ''' </summary>
    Private Sub PN2ID(ByVal strSource)             'Get IC Device name, mfg, ID
        Dim iX As Integer, iY As Integer
        Dim ArrFile(,) As Object
        Dim HoldArr() As String
        Dim nRows As Integer
        Dim Elect_ID As Integer, IC_Type As Integer, Part_Num As Integer, Num_Cols As Integer
        Dim strCsvFile As String
        Dim Arr() As String
        Dim strICPartNumber As String, strOutput As String
        Dim Currentfield As String

        ' The search needs a part number, so the routine stops before touching any file or list
        ' when the box is empty.
        If txtPartNumber.Text = "" Then
            Beep()
            MsgBox("There must be an IC P/N selected using '3. Select IC Device'")
            Exit Sub
        End If

        strICPartNumber = txtPartNumber.Text
        strOutput = ""
        ' This small array is only a placeholder until the file's line count is known and the
        ' array is sized again inside the Try.
        ReDim ArrFile(1, 5)
        strCsvFile = ""

        If strSource = "PSX500" Then
            strCsvFile = "PSX500-Ver4_1-Device_Upload.csv"
            Elect_ID = 5
            Part_Num = 3
            IC_Type = 4
            Num_Cols = 5
        ElseIf strSource = "GQ-4X" Then
            strCsvFile = "GQ-4X-Ver6_38_ChipID.csv"
            Elect_ID = 7
            Part_Num = 4
            IC_Type = 5
            Num_Cols = 8
        Else
            If strSource = "212" Then
                strCsvFile = "212-V5.3-Mem-upload.csv"
                Elect_ID = 5
                Part_Num = 3
                IC_Type = 4
                Num_Cols = 5
            End If
        End If

        Try
            ' This read only sizes the array: one row per physical line, with row 0 left unused
            ' because parsing starts at row 1. The array's width is Num_Cols, so a line with more
            ' fields than Num_Cols goes past the array and ends up in the outer Catch, which aborts.
            Arr = IO.File.ReadAllLines(strCsvFile)
            nRows = Arr.Length
            ReDim ArrFile(nRows, Num_Cols)

            ' Construct TextFieldParser Object
            Using MyReader = New Microsoft.VisualBasic.FileIO.TextFieldParser(strCsvFile)

                ' The parser splits each line on commas and also handles quoted fields, which a
                ' plain Split would not.
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(",")

                ' iX is the row and iY the field index. Both start at 1 so that the column numbers
                ' chosen above can index ArrFile directly.
                iX = 1
                iY = 1
                While Not MyReader.EndOfData
                    Try
                        HoldArr = MyReader.ReadFields()
                        For Each Currentfield In HoldArr
                            ArrFile(iX, iY) = Currentfield

                            ' Any double-quote characters still left in field 3 after parsing are
                            ' removed.
                            If iY = 3 Then ArrFile(iX, iY) = Replace(ArrFile(iX, iY), """", "")
                            iY += 1
                        Next
                        ' A row is only advanced when a line parses. A malformed line is therefore
                        ' skipped without leaving a gap, and rows at the end of the array stay
                        ' empty and never match in the search below.
                        iX += 1
                        iY = 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        Beep()
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.", MsgBoxStyle.Information)
                    End Try
                End While
            End Using
        Catch ex As Exception
            Beep()
            MsgBox("Error reading IC part numbers File: " & strCsvFile & vbCrLf & "Will abort!", MsgBoxStyle.Critical)
            strICPartNumber = ""
            Exit Sub
        End Try

        ' The heading line in the list names the CSV file the results came from.
        If strCsvFile = "PSX500-Ver4_1-Device_Upload.csv" Then
            frmDevice_ID_Search.lstChipID.Items.Add("*Mostly from " & strCsvFile & ":")
        Else
            If strCsvFile = "GQ-4X-Ver6_38_ChipID.csv" Then
                frmDevice_ID_Search.lstChipID.Items.Add("*From " & strCsvFile & ":")
            Else
                If strCsvFile = "212-V5.3-Mem-upload.csv" Then
                    frmDevice_ID_Search.lstChipID.Items.Add("*From " & strCsvFile & ":")
                End If
            End If
        End If

        ' The column widths in this heading match the padding built below: 10 characters, then 15,
        ' then 10.
        frmDevice_ID_Search.lstChipID.Items.Add("Find P/N   - Mfg           - Mfg P/N    - Elect ID")
        ' The match is a substring test, so typing "2716" also lists rows whose part number is
        ' "2716A" or "M2716". Empty rows give InStr a zero-length string, which returns 0.
        For iX = 1 To nRows
            If InStr(ArrFile(iX, Part_Num), strICPartNumber) <> 0 Then

                ' The column held in Elect_ID is the one shown under "Elect ID". Rows whose
                ' value there is "0000" or "XXXX" are never listed.
                If ArrFile(iX, Elect_ID) <> "0000" And ArrFile(iX, Elect_ID) <> "XXXX" Then
                    ' Math.Max keeps Space from getting a negative count when a value is already
                    ' wider than its column. For example, the part number "2716" gets 6 spaces to
                    ' reach 10 characters, and field 2 is padded to 15.
                    strOutput = strICPartNumber & Space(Math.Max(10 - Len(strICPartNumber), 0)) & " - " & ArrFile(iX, 2) & Space(Math.Max(15 - Len(ArrFile(iX, 2)), 0)) & " - "
                    ' A part number longer than 10 characters is cut to its first 10 so the ID
                    ' column stays aligned. For example, "AM27C256-150" is shown as "AM27C256-1".
                    If Len(ArrFile(iX, Part_Num)) > 10 Then
                        strOutput &= Mid(ArrFile(iX, Part_Num), 1, 10) & " - " & ArrFile(iX, Elect_ID)
                    Else
                        strOutput &= ArrFile(iX, Part_Num) & Space(10 - Len(ArrFile(iX, Part_Num))) & " - " & ArrFile(iX, Elect_ID)
                    End If
                    frmDevice_ID_Search.lstChipID.Items.Add(strOutput)
                End If
            End If
        Next iX
        Beep()
        ' strOutput is only assigned when a row passes both filters. It is still empty exactly
        ' when nothing was listed, and only then is "Not found!" added.
        If strOutput = "" Then
            frmDevice_ID_Search.lstChipID.Items.Add("    Not found!")
        End If
    End Sub

    ''' <summary>
    ''' The checkbox state is passed straight to EnableDisableButtons, so checking it enables the
    ''' buttons and unchecking it disables them.
    ''' </summary>
    Private Sub chkEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnable.CheckedChanged
        If chkEnable.Checked = True Then
            EnableDisableButtons(True)
        Else
            EnableDisableButtons(False)
        End If
    End Sub

    Private Sub btnTip_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTip.Click
        frmSplitImage.Show()
    End Sub

    Public Sub btnIOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIOP.Click


        ' When the translate form is closed, the user picks a file through OpenFile, and a cancel
        ' leaves before the button or cursor change. When the form is open, its source file box
        ' supplies the path instead, and the button keeps its normal look until DoneSearch.
        If bfrmXlateFormOpen = False Then
            OpenFile("0")
            If strFileStatus = "Cancel" Then Exit Sub
            btnIOP.Text = "Please" & vbCrLf & "Wait"
            btnIOP.ForeColor = Color.Red
        Else
            strFileName = frmXlateFormat.txtSourceFile.Text
        End If

        Dim strCheck As String, x() As Object
        Dim y() As Byte, xBytes() As Byte, wSize As Integer
        Dim i As Integer, wEnding As Integer
        Dim z() As Byte
        Dim wNull As Integer, wOffset As Integer, wMax As Integer

        strCheck = ""
        ' ReDim without Preserve makes a new array each time it runs. Because of that, xBytes
        ' keeps the untrimmed file contents after z is replaced by trimmed copies below.
        z = My.Computer.FileSystem.ReadAllBytes(strFileName)
        xBytes = z
        wSize = z.Length

        ' The cursor is moved onto the button and turned into a wait cursor. DoEvents lets the
        ' "Please Wait" text and the new cursor paint before the long scan starts.
        Cursor.Position = GetCenterOfControl(btnIOP)
        Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ReDim x(wSize - 1)
        wOffset = 0
        ReDim y(1)
        y(0) = 13
        y(1) = 10

        ' A single line feed as the first byte is skipped by starting every later index at wOffset
        ' 1.
        If Val(z(0)) = 10 Then           'NOTE: Number of bytes to skip depends on L.F.'s 
            wOffset = 1
        End If

        wMax = wSize - 1
        wNull = 0
        ' This counts the nulls from the start and ends the loop early by setting i to wMax. For
        ' example, the bytes 00 00 41 give wNull = 2, and the scan stops at 41. If the first byte
        ' is not null, the count stays 0 and the summary text records that.
        For i = (0 + wOffset) To wMax
            If Val(z(i)) = 0 Then
                wNull += 1
            ElseIf wNull <> 0 And Val(z(i)) <> 0 Then
                i = wMax
            ElseIf wNull = 0 Then
                strCheck = "Leading Nulls: 0"
                i = wMax
            End If
        Next

        ' wNull can only equal wSize when every byte is null and no line feed was skipped. The
        ' size is passed to EPROM_Type in hex; for example, 2048 nulls give "800".
        If wNull = wSize Then
            strCheck = "Appears to be Absolute Binary [16] with all data values = 0" & _
            vbCrLf & "Block Size is [Dec]" & wNull & " [Hex]" & Hex(wNull)
            strCheck &= vbCrLf & EPROM_Type(Hex(wNull))
            Beep()
            MsgBox(strCheck, , "File: " & strNameOnly & strExtension)
        Else
            If wNull + wOffset <> 0 Then
                strCheck = "Leading Nulls: " & wNull
                ' When CR LF directly follows the leading nulls, those two bytes are counted into
                ' wNull so they are trimmed too. For example, an offset of 1, 3 nulls and then CR
                ' LF give wNull = 5, and the data starts at index 6.
                If Val(z(0 + wOffset + wNull)) = 13 And Val(z(0 + wOffset + wNull + 1)) = 10 Then
                    wNull += 2   'Assume CR/LF is beginning of file
                End If

                ' The kept bytes are copied out to x, and then back into a new, shorter z. After
                ' this, index 0 of z is the first byte after the skipped prefix.
                ReDim x(wSize - 1 - wNull - wOffset)
                For i = 0 To wSize - 1 - wNull - wOffset
                    x(i) = z(i + wNull + wOffset)
                Next

                ReDim z(wSize - 1 - wNull - wOffset)
                For i = 0 To (wSize - 1 - wNull - wOffset)
                    z(i) = x(i)
                Next
            End If

            wSize -= wNull + wOffset 'At this point, wSize = file size - leading nulls
            'Here's the fun part - find the last byte that's not null
            wEnding = 0
            ' This scans backward for trailing nulls and stops at the first non-null byte by
            ' setting i to 0. Step -1 then carries i below 0, which ends the loop.
            For i = (wSize - 1) To 0 Step -1
                If Val(z(i)) = 0 Then
                    wEnding += 1
                Else
                    i = 0
                End If
            Next
            ' The same two-step copy drops the trailing nulls, so z ends at the last non-null
            ' byte.
            If wEnding <> 0 Then
                strCheck &= vbCrLf & " Ending Nulls: " & wEnding
                ReDim x(wSize - 1 - wEnding)
                For i = 0 To (wSize - 1 - wEnding)
                    x(i) = z(i)
                Next

                ReDim z(wSize - 1 - wEnding)
                For i = 0 To wSize - 1 - wEnding
                    z(i) = x(i)
                Next
                'wSize is decreased after observing ending nulls
            Else
                strCheck = strCheck & vbCrLf & "Ending Nulls: 0"
            End If

            ' wSize now equals the length of the trimmed z. The leading count inside it includes
            ' any CR LF that was removed.
            wSize = wSize - wEnding ''At this point, wSize = file size - ending nulls

            'Now wSize = content of generated array below. Don't include any 
            'possible leading/ending nulls 

            If chkShowInfo.Checked = True Then
                ' The null counts are shown only when chkShowInfo is ticked. The trimming happens
                ' either way.
                MsgBox(strCheck, , "Nulls in File")
            End If

            ' Each checker gets the trimmed length and bytes and reports its result through
            ' strCmdStatus. The first one to set "Found" ends the chain, so this order decides
            ' which format is reported when more than one would accept the data.
            Call Check_5Level_BNPF_Format(wSize, z)
            If strCmdStatus = "Found" Then
                GoTo DoneSearch

            Else

                Call Check_Spectrum_Format(wSize, z)
                If strCmdStatus = "Found" Then
                    GoTo DoneSearch
                Else
                    Call Check_TI_SDSMAC_Format(wSize, z)
                    If strCmdStatus = "Found" Then
                        GoTo DoneSearch
                    Else
                        Call Check_ASCIIBinary_Format(wSize, z)
                        If strCmdStatus = "Found" Then
                            GoTo DoneSearch
                        Else
                            Call Check_ASCIIOctal_Format(wSize, z)
                            If strCmdStatus = "Found" Then
                                GoTo DoneSearch
                            Else
                                Call Check_ASCIIHex_Format(wSize, z)
                                If strCmdStatus = "Found" Then
                                    GoTo DoneSearch
                                Else
                                    Call Check_FairchildFairbug_Format(wSize, z)
                                    If strCmdStatus = "Found" Then
                                        GoTo DoneSearch
                                    Else
                                        Call Check_MOSTech_Format(wSize, z)
                                        If strCmdStatus = "Found" Then
                                            GoTo DoneSearch
                                        Else
                                            Call Check_Motorola_Format(wSize, z)
                                            If strCmdStatus = "Found" Then
                                                GoTo DoneSearch
                                            Else
                                                Call Check_Intel_Format(wSize, z)
                                                If strCmdStatus = "Found" Then
                                                    GoTo DoneSearch
                                                Else
                                                    Call Check_Signetics_Format(wSize, z)
                                                    If strCmdStatus = "Found" Then
                                                        GoTo DoneSearch
                                                    Else
                                                        Call Check_TEKHEx_Format(wSize, z)
                                                        If strCmdStatus = "Found" Then
                                                            GoTo DoneSearch
                                                        Else
                                                            Call Check_JEDEC_Format(wSize, z)
                                                            If strCmdStatus = "Found" Then
                                                                GoTo DoneSearch
                                                            Else
                                                                Call Check_ExtTEKHEx_Format(wSize, z)
                                                                If strCmdStatus = "Found" Then
                                                                    GoTo DoneSearch
                                                                Else
                                                                    Call Check_Binary_Format(wSize, z)
                                                                    If strCmdStatus = "Found" Then
                                                                        GoTo DoneSearch
                                                                    Else
                                                                        Call Check_DecBinary_Format(wSize, z)
                                                                        If strCmdStatus = "Found" Then
                                                                            GoTo DoneSearch
                                                                        Else
                                                                            ' Adds the stripped leading LF, leading and ending nulls
                                                                            ' back, since absolute binary is checked on the untrimmed
                                                                            ' xBytes. Example: 100 bytes with no offset, 4
                                                                            ' leading and 6 ending nulls give 90 here, then 100
                                                                            ' again.
                                                                            wSize += wNull + wOffset + wEnding
                                                                            ' Check_AbsoluteBinary gets the untouched file bytes
                                                                            ' in xBytes, not the trimmed z, together with the
                                                                            ' restored full size.
                                                                            Call Check_AbsoluteBinary(wSize, xBytes)
                                                                            If strCmdStatus = "Found" Then
                                                                                ' The three checksums are only computed when
                                                                                ' absolute binary matches, and they use the full
                                                                                ' untrimmed bytes. For the CRC, Right keeps at most
                                                                                ' 8 hex digits and PadLeft adds leading zeros; for
                                                                                ' example, 0x1A2B is shown as "0x00001A2B".
                                                                                txtFlukeSig.Text = FlukeCkSum(xBytes)
                                                                                txtCRC32.Text = Strings.Right(Hex(Crc32a.ComputeChecksum(xBytes)), 8)
                                                                                If Len(txtCRC32.Text) < 8 Then txtCRC32.Text = txtCRC32.Text.PadLeft(8, "0"c)
                                                                                txtCRC32.Text = "0x" & txtCRC32.Text
                                                                                txtFileCS.Text = Sumcheck(xBytes)
                                                                                GoTo DoneSearch
                                                                            Else
                                                                                ' When no checker matches, the message lists the
                                                                                ' formats that were tried. It ends with whatever
                                                                                ' strCmdStatus holds after the absolute binary
                                                                                ' check.
                                                                                strCheck = "File Format doesn't appear to match any of the following:" & vbCrLf
                                                                                strCheck &= "5-Level BNPF's (08-09)" & vbCrLf
                                                                                strCheck &= "AsciiBinary's (01-03, 05-07)" & vbCrLf
                                                                                strCheck &= "AsciiHex's (50-53, 55-58)" & vbCrLf
                                                                                strCheck &= "AsciiOctal's (30-32, 35-37)" & vbCrLf
                                                                                strCheck &= "Binary's (10, 11, 16)" & vbCrLf
                                                                                strCheck &= "Fairchild Fairbug (80)" & vbCrLf
                                                                                strCheck &= "Intel's (83, 88, 99)" & vbCrLf
                                                                                strCheck &= "MOSTech (81)" & vbCrLf
                                                                                strCheck &= "Motorola's (82, 87, 95)" & vbCrLf
                                                                                strCheck &= "Signetics (85)" & vbCrLf
                                                                                strCheck &= "Spectrums (12-13)" & vbCrLf
                                                                                strCheck &= "Tektronix Hex's (86, 94)" & vbCrLf
                                                                                strCheck &= "Texas Instruments SDSMAC or SDSMAC-320 (4, 90)" & vbCrLf
                                                                                strCheck &= "JEDEC (91, 92)" & vbCrLf
                                                                                strCheck &= vbCrLf & "Perhaps Absolute Binary (16)" & vbCrLf
                                                                                strCheck &= "But Block Size not common: " & strCmdStatus

                                                                                Beep()
                                                                                btnIOP.Text = "Chk File" & vbCrLf & "Frmt"
                                                                                MsgBox(strCheck, , "File: " & strNameOnly & strExtension)
                                                                                GoTo DoneSearch
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End If

' Every path except an early cancel reaches this label, including the all-null case. Here the
' button text, the button color and the cursor are put back to normal.
DoneSearch:
        btnIOP.Text = "Chk File" & vbCrLf & "Frmt"
        btnIOP.ForeColor = SystemColors.ControlText
        Cursor = Cursors.Default
        Application.DoEvents()

    End Sub

    Private Sub btnFluke_Chk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFluke_Chk.Click


        MsgBox("Not implemented at this time.")
    End Sub

End Class
