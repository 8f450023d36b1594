' Main-menu event handlers that save settings, open helper forms, limit four address and size text
' boxes to hex keystrokes, and look up chips by electronic ID. Double-clicking the block size
' converts it and passes the result to frmConversion, which it then shows. Double-clicking the
' device ID fills frmDevice_ID_Search.lstChipID. With an empty or placeholder ID it lists parts by
' part number through PN2ID; otherwise DevID runs once for each source table, PSX500, GQ-4X and
' 212, and each run appends a header, its matching rows and, when nothing matches, a not-found
' line. strModel, LogicDevice and the shared form instances are read here but never assigned.
Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click
        Call SaveSettings()
    End Sub
    Public Sub btnFindDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindDevice.Click
        frmFindDevice.ShowDialog()
    End Sub
    Private Sub txtBlockSize_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBlockSize.DoubleClick
        Dim low As Integer, high As Integer, extra As Integer, add As Integer
        ' strBlockSizeHex starts as "0" (the Integer 0 converted to a string), and frmConversion
        ' gets that value whenever the word size text lacks "Low".
        Dim strBlockSizeHex As String = 0
        '
        If InStr(txtWordSize.Text, "Low") Then
            If LogicDevice = False Then
                ' For a non-logic device the box text is passed on unchanged.
                strBlockSizeHex = txtBlockSize.Text
            ElseIf LogicDevice = True Then
                If InStr(txtWordSize.Text, "Low") Then
                    ' Val reads only the leading decimal digits. The size is split into whole
                    ' bytes (low) and leftover bits (extra); each whole byte adds 255, and the
                    ' loop adds 2^0 to 2^(extra-1), which is 2^extra - 1. Example: "10" gives low
                    ' 1, extra 2 and high 255+1+2 = 258, shown as Hex "102".
                    low = Val(txtBlockSize.Text) \ 8
                    extra = Val(txtBlockSize.Text) Mod 8
                    high = low * 255
                    If extra Then
                        For i = 0 To extra - 1
                            add = 2 ^ i
                            high = high + add
                        Next
                    End If
                    strBlockSizeHex = Hex(high)
                Else
                    strBlockSizeHex = 0
                End If
            End If
        End If
        ' 
        frmConversion.txtHex.Text = strBlockSizeHex
        ' Both conversion fields get the same value before the form is shown, so it opens with
        ' them already filled.
        frmConversion.txtHex2ChkSm.Text = strBlockSizeHex
        frmConversion.Show()
    End Sub
    Private Sub btnRS232Hints_Click(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles btnRS232Hints.Click
        ' Every model other than "Stag3000" gets the general interface hints form.
        If strModel <> "Stag3000" Then
            frmInterface_Hints.Show()
        Else
            frmStag3000_Intf_Hints.Show()
        End If
    End Sub
    Private Sub txtBlockSize_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBlockSize.KeyPress
        ' Upper-casing lets a-f through, and Backspace is allowed so entries can still be edited.
        ' Any other key is marked Handled, so it never reaches the box, and a beep sounds. The
        ' next three handlers repeat this filter.
        If "1234567890ABCDEF".Contains(Char.ToUpper(e.KeyChar)) OrElse e.KeyChar = ControlChars.Back Then
        Else
            e.Handled = True
            Beep()
        End If
    End Sub
    Private Sub txtStartRAMAddr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartRAMAddr.KeyPress
        If "1234567890ABCDEF".Contains(Char.ToUpper(e.KeyChar)) OrElse e.KeyChar = ControlChars.Back Then
        Else
            e.Handled = True
            Beep()
        End If
    End Sub
    Private Sub txtStartDevAddr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStartDevAddr.KeyPress
        If "1234567890ABCDEF".Contains(Char.ToUpper(e.KeyChar)) OrElse e.KeyChar = ControlChars.Back Then
        Else
            e.Handled = True
            Beep()
        End If
    End Sub
    Private Sub txtIO_Offset_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIO_Offset.KeyPress
        If "1234567890ABCDEF".Contains(Char.ToUpper(e.KeyChar)) OrElse e.KeyChar = ControlChars.Back Then
        Else
            e.Handled = True
            Beep()
        End If
    End Sub
    Private Sub txtDevID_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDevID.DoubleClick
        Dim strChipIDShort As String
        ' For model "Stag3000" the double-click does nothing.
        If strModel = "Stag3000" Then
        Else
            frmDevice_ID_Search.lstChipID.Items.Clear()
            ' DoEvents lets the cleared list repaint before the search form is shown and filled.
            System.Windows.Forms.Application.DoEvents()

            frmDevice_ID_Search.Show()
            ' Only the first 11 characters are kept, and they are used only in the heading line.
            If Len(txtDevID.Text) > 11 Then
                strChipIDShort = Mid(txtDevID.Text, 1, 11)
            Else : strChipIDShort = txtDevID.Text
            End If
            ' An empty box or the placeholder "DevID" means there is no ID to search, so parts are
            ' listed by part number instead, with a blank entry between sources.
            If txtDevID.Text = "" Or txtDevID.Text = "DevID" Then
                frmDevice_ID_Search.lstChipID.Items.Add("Elect_IDs of parts like '" & txtPartNumber.Text & "'")
                PN2ID("PSX500")
                frmDevice_ID_Search.lstChipID.Items.Add(vbCrLf)
                PN2ID("GQ-4X")
                frmDevice_ID_Search.lstChipID.Items.Add(vbCrLf)
                PN2ID("212")
                ' The reminder appears only when chkShowInfo is unchecked.
                If chkShowInfo.Checked = False Then
                    MsgBox("If needed, remember to change IC P/N using '3. Select IC Device'")
                End If
            Else
                frmDevice_ID_Search.lstChipID.Items.Add("Parts with Electronic IDs matching '" & strChipIDShort & "'")
                DevID("PSX500")
                frmDevice_ID_Search.lstChipID.Items.Add(vbCrLf)

                DevID("GQ-4X")
                frmDevice_ID_Search.lstChipID.Items.Add(vbCrLf)
                DevID("212")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends to lstChipID the rows of one source's CSV whose electronic-ID column matches the ID
    ''' in txtDevID. strSource picks the file and the 1-based columns for the ID, the manufacturer,
    ''' the part number and the last column kept. The column after the part number is shown as the
    ''' final field.
    ''' </summary>
    Private Sub DevID(ByVal strSource)
        Dim bFound As Boolean
        Dim words(,) As Object = New Object(1, 5) {}
        Dim count As Integer
        Dim nRows As Integer
        Dim strCsvFile As String = ""
        Dim strIDInfo As String
        Dim MfgPart As Integer
        Dim MfgName As Integer
        Dim MfgEndInfo As Integer
        Dim strChipID As String
        Dim m, n As Integer
        Dim ELECT_ID As String
        Dim fields() As String
        Dim c As Integer 'counters
        Dim delim As String
        Dim lines() As String
        Dim col As String
        Dim delimPart As String
        Dim ElectIDCol As Integer
        Dim LenDevID As Integer


        '*****************************************************************************************
        '
        If strSource = "PSX500" Then
            strCsvFile = "PSX500-Ver4_1-Device_Upload.csv"
            ElectIDCol = 5 '5th Col has ElectIDs
            MfgPart = 3 '2=MFG Code, 3=MFG Part#, 4=Description, 5=Pin
            MfgName = 2
            MfgEndInfo = 5
        ElseIf strSource = "GQ-4X" Then
            strCsvFile = "GQ-4X-Ver6_38_ChipID.csv"
            ElectIDCol = 7 '7th Col has ElectIDs
            MfgPart = 4 '3=MFG Code, 4=MFG Part#, 5=Description, 6=Pin
            MfgName = 2
            MfgEndInfo = 8
        ElseIf strSource = "212" Then
            strCsvFile = "212-V5.3-Mem-upload.csv"
            ElectIDCol = 5 '5th Col has ElectIDs
            MfgPart = 3 '2=MFG Code, 3=MFG Part#, 4=Description, 5=Pin
            MfgName = 2
            MfgEndInfo = 5
        End If
        '
        Try
            'lines() will be an array containing each row of the input file.
            lines = System.IO.File.ReadAllLines(strCsvFile)
            ' The raw line count only sizes the array. Rows and columns start at 1 and index 0 is
            ' unused, so words holds up to nRows records of columns 1 to MfgEndInfo.
            nRows = lines.Length
            ' Write elements into the array.
            ReDim words(nRows, MfgEndInfo)
            '

            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(strCsvFile)
                ' The parser, not a plain split, fills words, so commas inside quoted fields stay
                ' in one field.
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(",")
                '
                'Line By Line
                count = 1
                n = 1     'Col by Col Read in
                Do While Not MyReader.EndOfData
                    Try
                        'Loop from row to row
                        fields = MyReader.ReadFields()

                        For Each col In fields     'Col by Col
                            ' A record with more fields than MfgEndInfo runs past the array's
                            ' second dimension. That error is not a MalformedLineException, so the
                            ' outer handler catches it and the search for this source ends.
                            words(count, n) = col 'First word in 1st col - 1 x 1
                            ' Column 3 has its double quotes removed for every source.
                            If n = 3 Then 'Part # Col
                                words(count, n) = Replace(words(count, n), """", "")
                            End If

                            n = n + 1
                        Next
                        count = count + 1
                        n = 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        ' A malformed record is skipped without advancing count, so the next good
                        ' record takes its row.
                        Beep()
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.",
                               MsgBoxStyle.Information)
                    End Try
                Loop
            End Using
        Catch ex As Exception
            Beep()
            MsgBox("Error reading IC part numbers File: " & strCsvFile & vbCrLf & "Will abort!", MsgBoxStyle.Critical)
            strChipID = ""
            Exit Sub
        End Try

        '
        strIDInfo = ""
        strChipID = ""
        '
        LenDevID = Len(txtDevID.Text) '
        ' An 8-character ID that begins "0000" seeds strChipID with its last four characters, and
        ' the loop below then appends the full text. For example, "0000ABCD" becomes
        ' "ABCD0000ABCD", is cut to "ABCD0000", and the "0000" trim leaves "ABCD".
        If LenDevID = 8 And Strings.Left(txtDevID.Text, 4) = "0000" Then
            strChipID = Strings.Right(txtDevID.Text, 4)
        End If
        ' 
        'Load strChipID in the likely stuff
        For c = 1 To LenDevID
            If Not Mid(txtDevID.Text, c, 1) = " " Then
                strChipID = strChipID & Mid(txtDevID.Text, c, 1)
            End If
        Next c
        ' IDs are capped at 8 characters. Padding is then trimmed once per pattern, in this order:
        ' FFFF, FF, 0000, 00. Example: "C2 20 16 FF" becomes "C22016FF", then "C22016" after the
        ' FF trim.
        If Len(strChipID) > 8 Then strChipID = Mid(strChipID, 1, 8)
        If Strings.Right(strChipID, 4) = "FFFF" Then strChipID = Strings.Left(strChipID, Len(strChipID) - 4)
        If Strings.Right(strChipID, 2) = "FF" Then strChipID = Strings.Left(strChipID, Len(strChipID) - 2)
        If Strings.Right(strChipID, 4) = "0000" Then strChipID = Strings.Left(strChipID, Len(strChipID) - 4)
        If Strings.Right(strChipID, 2) = "00" Then strChipID = Strings.Left(strChipID, Len(strChipID) - 2)
        'Pad with spaces
        ELECT_ID = "E_ID" & StrDup(Math.Max(Len(strChipID) - 4, 0), " ")
        ' PSX500 and 212 label the final column Fam/Pin, while GQ-4X labels it Type.
        If strCsvFile = "PSX500-Ver4_1-Device_Upload.csv" Or strCsvFile = "212-V5.3-Mem-upload.csv" Then
            'List Cmn Header Stuff With Each Part
            frmDevice_ID_Search.lstChipID.Items.Add("*Mostly from " & strCsvFile & ":")
            frmDevice_ID_Search.lstChipID.Items.Add(ELECT_ID & " - Mfg        - Mfg P/N            - Fam/Pin")
        Else
            frmDevice_ID_Search.lstChipID.Items.Add("*From " & strCsvFile & ":")
            frmDevice_ID_Search.lstChipID.Items.Add(ELECT_ID & " - Mfg        - Mfg P/N            - Type")
        End If
        '
        'Search the array and return values based on the row with matched chip ID
        '
        For m = 1 To nRows
            bFound = False 'Did not find it yet
            '
            'Search the 8 Char ID entry to see if ID is found from Array Data list
            If words(m, ElectIDCol) = Mid(strChipID, 1, Len(strChipID)) Then
                bFound = True
                strIDInfo = (Mid(strChipID, 1, 8)) & " - "
                strChipID = Mid(strChipID, 1, 8)
                '
            ElseIf words(m, ElectIDCol) = Mid(strChipID, 1, 6) Then
                bFound = True
                strIDInfo = (Mid(strChipID, 1, 6)) & " - "
                strChipID = Mid(strChipID, 1, 6)
                '
            ElseIf words(m, ElectIDCol) = Mid(strChipID, 1, 4) Then
                bFound = True
                strIDInfo = (Mid(strChipID, 1, 4)) & " - "
                strChipID = Mid(strChipID, 1, 4)
                '
            End If
            If bFound Then 'See bFound
                'Found it - Can List fields from other colums bbased on
                'Now List the entries from from the arrary
                delimPart = " "
                delim = " "
                ' The manufacturer is padded to width 10 and the part number to width 18, each
                ' followed by " - ". A value at or beyond its width gets only a single space and
                ' no dash, and the part number is cut to 20 characters.
                If Len(words(m, MfgName)) < 10 Then
                    delim = Space(10 - Len(words(m, MfgName))) & " - "
                End If
                If Len(words(m, MfgPart)) < 18 Then
                    delimPart = Space(18 - Len(words(m, MfgPart))) & " - "
                End If
                '
                strIDInfo = strIDInfo & words(m, MfgName) & delim & Mid(words(m, MfgPart), 1, 20) & delimPart & words(m, MfgPart + 1)
                frmDevice_ID_Search.lstChipID.Items.Add(strIDInfo) 'Append ELECT_IDs for the match
            End If
        Next m

        ' The beep sounds after every completed search. strIDInfo is still empty only if no row
        ' matched, and then the not-found line is added.
        Beep()
        If strIDInfo = "" Then
            frmDevice_ID_Search.lstChipID.Items.Add("   (Not found!)")
        End If
    End Sub
End Class
