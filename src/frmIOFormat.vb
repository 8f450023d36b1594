''' <summary>
''' Lets the user pick a file I/O format for the current device from a CSV table and hands the
''' choice back to the main form. On load the file is parsed into the IOFormat array. Rows are then
''' kept or dropped by a hex bitmask test against DecProgTest and by whether the device is a logic
''' device, and the kept rows become "code, name, limit" list items. A note about the model is
''' shown, and the format already on the main form is preselected. Selecting an item shows its byte
''' limit; OK or a double-click copies the item, minus its limit, into frmMainMenu.txtIOFormat and
''' sets FormatChanged.
''' </summary>
Public Class frmIOFormat

    ''' <summary>
    ''' Parsed CSV cells. Load resizes the array to rows 1..line count and columns 1..10; row 0 and
    ''' column 0 are never filled.
    ''' </summary>
    Private IOFormat(1, 4) As String

    Private Sub lstIOFormat_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstIOFormat.DoubleClick
        ' Double-click reuses the OK logic; that handler ignores sender and e, so passing Nothing
        ' is harmless.
        btnOK_Click(Nothing, Nothing)
    End Sub
    Private Sub IOFormat_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim currentRow As String()
        Dim ProgID, nLines As Integer, strIOFormats As String = "IOFormats2.csv"
        Dim intRow, intCol As Integer

        ' Stag3000 reads its own table; every other model shares IOFormats2.csv.
        If strModel = "Stag3000" Then strIOFormats = "StagIOFormats.csv"
        If Not My.Computer.FileSystem.FileExists(strIOFormats) Then
            Beep()
            MsgBox("I/O Format File not found!", CriticalOKOnly, _
                   "Get 'IOFormats2.csv' Format File")
            Exit Sub
        End If

        Dim LineItems() As String = System.IO.File.ReadAllLines(strIOFormats)
        nLines = LineItems.Length()
        ' Sized from the raw line count so each parsed row has a slot; indices start at 1 below.
        ReDim IOFormat(nLines, 10)
        'DecProgTest is the programmer ID for this program/model
        Me.lstIOFormat.Items.Clear()
        ' DecProgTest is zeroed before GetProgTest runs, and the filter further down reads it only
        ' after this call.
        DecProgTest = 0 : GetProgTest()

        ' Open the file to read from.
        Dim ptn As String, strLine As String
        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(strIOFormats)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(",")
                intRow = 1
                intCol = 1 'column marker
                Do While Not MyReader.EndOfData
                    Try
                        currentRow = MyReader.ReadFields()
                        For Each strLine In currentRow
                            ' Columns as used below: 1 holds the name, 2 the format code, 3 a hex
                            ' device mask and 4 the byte limit.
                            IOFormat(intRow, intCol) = strLine
                            intCol = intCol + 1
                        Next
                        intRow += 1
                        intCol = 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        Beep()
                        ' The bad line is skipped without advancing intRow, so later rows move up
                        ' one slot and the trailing slots stay empty.
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                Loop
            End Using

        Catch ex As Exception
            Beep()
            MsgBox("Error reading IO Format File '" & strIOFormats & vbCr & vbLf & _
                   "Will abort!", CriticalOKOnly, "Error Reading IOFormat file")
            ' Any other read error leaves the list empty and skips all the setup below.
            Exit Sub
        End Try

        Dim IOTot As Integer = 0 'Record the number of Formats available
        Dim fmt20 As String = "91", fmt21 As String = "92", fmt22 As String = ""
        ' For other models, codes 91 and 92 are the ones offered to logic devices; fmt22 stays
        ' empty, so it excludes no code.
        If strModel = "Stag3000" Then fmt20 = "0" : fmt21 = "1" : fmt22 = "3"

        For intRow = 1 To nLines

            ' A leading "~" in the name column hides that row; the loop goes on with the next row.
            If Microsoft.VisualBasic.Left(IOFormat(intRow, 1), 1) = "~" Then GoTo end_list
            'Should the device allow this format?
            ptn = IOFormat(intRow, 3)
            ProgID = Convert.ToInt32(ptn, 16)
            Dim match As Integer = (ProgID And DecProgTest)
            ' A row is shown only when its mask has every bit of DecProgTest set. For example,
            ' mask "0C" is 12: with DecProgTest 4, 12 And 4 = 4 and the row is shown; with
            ' DecProgTest 2 the result is 0 and it is hidden.
            If match = DecProgTest Then

                If LogicDevice = True Then
                    ' Logic devices get only the fmt20/fmt21 codes, e.g. "0" and "1" on a
                    ' Stag3000.
                    If IOFormat(intRow, 2) = fmt20 Or IOFormat(intRow, 2) = fmt21 Then
                        ' btnOK and SelectedIndexChanged depend on this layout: the code is in the
                        ' first two characters and the limit comes after the last comma.
                        Me.lstIOFormat.Items.Add(IOFormat(intRow, 2) & ", " & IOFormat(intRow, 1) & _
                        ", " & IOFormat(intRow, 4))
                        IOTot = IOTot + 1
                    End If

                Else
                    If IOFormat(intRow, 2) <> fmt20 And IOFormat(intRow, 2) <> fmt21 And _
                    IOFormat(intRow, 2) <> fmt22 Then   'Remove formats already default above

                        ' Format 16 gets the " * !" marker, which points at the note about
                        ' Absolute Binary shown below.
                        If IOFormat(intRow, 2) = "16" Then
                            Me.lstIOFormat.Items.Add(IOFormat(intRow, 2) & ", " & IOFormat(intRow, 1) & " * !, " & IOFormat(intRow, 4))
                        Else
                            Me.lstIOFormat.Items.Add(IOFormat(intRow, 2) & ", " & IOFormat(intRow, 1) & ", " & IOFormat(intRow, 4))
                        End If
                        IOTot = IOTot + 1
                    End If
                End If
            End If
end_list:
        Next


        ' Only non-logic devices get a record length box and a model note; Model 60 and 288 still
        ' disable the box.
        If LogicDevice = False Then

            'Enable all boxes and labels
            mtxtRecLength.Enabled = True
            Label5.Enabled = True
            Label6.Enabled = True

            ptn = "*NOTE:" & vbCrLf & _
                    "Programmer doesn't support Format 16 (Absolute Binary)."
            If strModel = "Model 60" Then
                mtxtRecLength.Enabled = False
                Label5.Enabled = False
                Label6.Enabled = False
                ptn = ptn & vbCrLf & _
                      "Suggest manually setting record size to 128 as follows for"
                ptn = ptn & vbCrLf & _
                      "Model 60:  Select,   D8,   Start,   80,   Start"
            ElseIf strModel = "201" Or strModel = "280" Then
                ptn = ptn & vbCrLf & _
                     "PROMLink2260 converts to/from Format 87"
                ptn = ptn & " increasing the byte count between PROMLink2260 and Programmer."
            ElseIf strModel = "Stag3000" Then
                ptn = "'Z' converts Binary Rubout(D) to Absolute Binary(Z)" & vbCrLf & _
                        "to/from computer. But, with Xon/Xoff Handshake,"
                ptn = ptn & "suggest IOFormat 'X' which converts Extended Tek Hex(7) to " & _
                            "Absolute Binary(Z) files to/from computer."
            Else
                If strModel = "288" Then mtxtRecLength.Enabled = False : Label5.Enabled = False : Label6.Enabled = False
                ptn = ptn & vbCrLf & _
                        "PROMLink2260 converts to/from Format 10"
                ptn = ptn & " slightly increasing the byte count between PROMLink2260 and Programmer."
            End If

            ' For UniFamily devices this line replaces the model note that was just built.
            If bUniFamily Then
                lblIONotes.Text = "Only UniFamily supports IO Format 16."
            Else
                lblIONotes.Text = ptn
            End If

        Else
            lblIONotes.Enabled = False
            mtxtRecLength.Enabled = False
            Label5.Enabled = False
            Label6.Enabled = False
        End If

        'Now add total formats for this device type
        txtNumbFormats.Text = CStr(IOTot)

        'Have a format indicated on main form?  If so, default it
        Dim fmt As String
        ' Both sides are compared on two characters, so a one-digit code such as "7," still
        ' matches. Selecting the item also raises SelectedIndexChanged, which fills in the byte
        ' limit.
        fmt = Microsoft.VisualBasic.Left(frmMainMenu.txtIOFormat.Text, 2)
        If fmt <> "" Then
            For intRow = 0 To Me.lstIOFormat.Items.Count - 1
                If fmt = Microsoft.VisualBasic.Left(Me.lstIOFormat.Items(intRow), 2) Then
                    lstIOFormat.SetSelected(intRow, True)
                    GoTo Done
                End If
            Next intRow
        End If
Done:

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim intCommaPos As Integer, fmt As String

        ' Stays False if the user leaves without a valid selection.
        FormatChanged = False 'Initialize

        If Me.lstIOFormat.SelectedItem = Nothing Then
            Beep()
            MsgBox("No Format was Selected!", CriticalOKOnly, "Select IO Format")
            Exit Sub
        End If

        'format code
        fmt = Microsoft.VisualBasic.Left(Me.lstIOFormat.SelectedItem, 2)
        If strModel = "GangPak" Or strModel = "UniPak" _
        Or strModel = "UniPak2" Or strModel = "UniPak2B" Then
            ' Only a warning; the format is still accepted.
            If fmt = "87" Or fmt = "88" Or fmt = "89" Or fmt = "90" Then _
            MsgBox("Caution: Format not supported by System 17 & 19 Mainframes!", _
             MsgBoxStyle.Exclamation, "System 17/19 Format Notice")
        End If

        'Retain the chosen File IO Format
        intCommaPos = InStrRev(Me.lstIOFormat.Text, ",")
        ' Keeps the text before the last comma, dropping the byte limit: "87, Name, FFFF" becomes
        ' "87, Name". Every item is built with commas, so intCommaPos is at least 1 here.
        frmMainMenu.txtIOFormat.Text = Mid(Me.lstIOFormat.Text, 1, intCommaPos - 1)
        FormatChanged = True

        Beep()
        Me.Close()

    End Sub

    Private Sub lstIOFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstIOFormat.SelectedIndexChanged
        'display the selected format's name and byte limit
        Dim devmax As Long, intCommaPos As Integer, strLimit As String, IOFile As String = "IOFormats2.csv"

        intCommaPos = InStrRev(Me.lstIOFormat.Text, ",")
        ' Takes the text after the last comma, i.e. the limit column.
        strLimit = Trim(Mid(Me.lstIOFormat.Text, intCommaPos + 1, Len(Me.lstIOFormat.Text) - intCommaPos))
        txtByteLimit.Text = strLimit

        If strLimit <> "n/a" And strLimit <> "unsure" Then
            ' The limit is hex, shown again in grouped decimal: "FFFF" becomes "FFFF; 65,535".
            devmax = Convert.ToInt64(strLimit, 16)
            txtByteLimit.Text = txtByteLimit.Text & "; " & devmax.ToString("#,##0")
        End If
    End Sub
    Private Sub mtxtRecLength_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtxtRecLength.LostFocus
        ' Val reads the leading number, so "300" is rejected and cleared while "128" is kept.
        If Val(mtxtRecLength.Text) > 252 Then
            Beep() : MsgBox("Must be less than 253 - suggest 128 (80hex).", CriticalOKOnly, _
                            "Record Length") : mtxtRecLength.Text = ""
        End If
    End Sub

    Private Sub btnChangeFileExtn_Click(sender As Object, e As EventArgs) Handles btnChangeFileExtn.Click
        Dim ans As String = "File name extensions for IOFormats may be changed as follows:" & vbCrLf
        ans &= vbCrLf & "1. Locate the line with the file format of interest."
        ans &= vbCrLf & "2. Edit the LAST 3 characters in the line as desired for new extension."
        ans &= vbCrLf & "3. Save the file using the Wndows Menu Bar (i.e. File > Save)."
        ans &= vbCrLf & "4. Close the file using the Wndows Menu Bar (i.e. File > Close)."
        ans &= vbCrLf & vbCrLf & "Proceed?"
        ' ans is reused to hold the button result, which VB converts for the comparison with
        ' vbYes.
        ans = MsgBox(ans, MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                     "View / Edit Filename Extensions")

        If ans = vbYes Then
            ' Opens the extension table for manual editing; nothing in this form reloads it
            ' afterwards.
            OpenWithNotepad("IOExtensions.csv")
        End If
    End Sub
End Class
