Imports System.Math
Imports System.IO
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices


Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

#Region "~ Module Level Data Declarations ~"

    ' Connection Data:

#End Region

#Region " CRC32 Code "
    Private Sub btnCRC_Chk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCRC_Chk.Click
        Dim i As Integer                            'one to increment through rows
        Dim line() As String                        'an array to hold all lines of the text file
        Dim items(,) As Object                      'a two dimentional array to store data of the text file
        Dim rows As Integer                         'stores the count of items contained within the line() array
        Dim b As Integer                            'to increment through columns of the items() array
        Dim SearchString As String = ""             'The string that is being searched for.
        Dim Searchresults As String                 'The Initial Search String with all spaces removed.
        Dim strOriginalSearch As String = ""        'If the string is found, then this will contain the line data.
        Dim bMatchFound As Boolean = False          'Simple Boolean flag.

        frmCRC32.txtCRC32.Text = ""                 'Clears frmCRC32.txtCrc32.Text area.
        ' An empty field or the literal "CRC32B" is treated as no input.
        If txtCRC32.Text.Length = Nothing Or txtCRC32.Text = "CRC32B" Then
            MsgBox(Prompt:="No search string entered in CRC32 Field")
            Exit Sub
        Else
            SearchString = txtCRC32.Text            'Extracts the CRC checksum.
        End If

        ' The search string is kept as typed, for the result header, before it is upper-cased and
        ' reformatted.
        strOriginalSearch = SearchString            'Stores the original search string.
        SearchString = UCase(SearchString)          'converts the search string to Upper Case.
        Dim CRC32FileName As String = "crc32Mame-1st-Half.txt"      'Default search file.

        ' Checksum input is normalised here. Spaces are removed, lengths 4 and 10 are kept as
        ' typed, length 8 gets the 0X prefix, and shorter values are zero-padded to 8 digits
        ' first, e.g. "2a3" becomes "0X000002A3".
        If chkTitle.Checked = False Then
            SearchString = Replace(SearchString, " ", "")
            'Test for proper checksum length.
            If Len(SearchString) = 4 Then 'don't change anything, but proceed.
            ElseIf Len(SearchString) = 10 Then
                'don't change anything, but proceed.
            ElseIf Len(SearchString) = 8 Then
                SearchString = "0X" & SearchString
            ElseIf Len(SearchString) < 8 Then 'pad with leading zeroes.

                SearchString = "0X" & StrDup(number:=8 - Len(SearchString), Character:="0") & SearchString
            End If
            ' The reference list is split across two files at this checksum; a value at or above
            ' it is looked up in the second file. Title searches always start with the first file
            ' and move on to the second at the end of the Do loop.
            If SearchString >= UCase("0x810a02a3") Then
                CRC32FileName = "crc32Mame-2nd-Half.txt" 'load the upper half of the file.
            End If
        End If
       
        btnCRC_Chk.Text = "Please Wait"
        btnCRC_Chk.ForeColor = Color.Red
        WaitCursorPoint(grpMore, btnCRC_Chk)
        Cursor.Position = Me.PointToScreen(WaitCurPt)
        Me.Cursor = Cursors.WaitCursor
        ' Lets the button label, colour and cursor repaint before the file reads block the UI
        ' thread.
        Application.DoEvents()

        'BTW: Spent over two hours getting the following line below to work properly.
        frmCRC32.txtCRC32.Text = "CRC SEARCH PARAMETER: " & strOriginalSearch & vbCrLf & vbCrLf

        If chkTitle.Checked = False Then
            frmCRC32.txtCRC32.Text &= "Source: " & CRC32FileName & vbCrLf
            If Len(SearchString) = 10 Then '(0x0240060f)
                frmCRC32.txtCRC32.Text &= "IC Identification ; Game Identification" & vbCrLf
                frmCRC32.txtCRC32.Text &= "----------------- ; -------------------" & vbCrLf
            ElseIf Len(SearchString) = 4 Then '(0x0240)
                frmCRC32.txtCRC32.Text &= "CRC32 Checksum ; IC Identification ; Game Identification" & vbCrLf
                frmCRC32.txtCRC32.Text &= "-------------- ; ----------------- ; -------------------" & vbCrLf
            End If
        Else
            frmCRC32.txtCRC32.Text &= "  IC Identification  ;      Game Identification      ; CRC32B Cksm" & vbCrLf
            frmCRC32.txtCRC32.Text &= "-------------------- ; ----------------------------- ; ------------" & vbCrLf
        End If

        ' Title-mode match numbers continue across both files, so this counter sits outside the Do
        ' loop.
        Dim intMatchNo As Integer = 1
        Do
            line = File.ReadAllLines(CRC32FileName)       'loades file into line()

            ' Rows and columns are used from index 1, so there is room for 200 rows of 3 fields.
            ' Over 200 consecutive checksum matches, or a row with more than 3 fields, raises an
            ' exception that the outer Catch turns into an abort.
            ReDim items(200, 3)               'contains the string imposed within the boundaries of the delimiter

            rows = line.Length                'stores the amount of items in the single lines within the file, which should amount to 2
            Searchresults = ""
            Try
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(CRC32FileName)
                    With MyReader
                        .TextFieldType = FileIO.FieldType.Delimited
                        .SetDelimiters(";")

                        Dim currentRow As String()
                        Dim currentField As String

                        'Loop through all fields in the file. 
                        'If any lines are corrupt, report an error and continue parsing. 
                        i = 1                                 'increments through rows, starting at the beginning
                        b = 1                                 'increments which columns are filled depending on the row 
                        While Not .EndOfData
                            Try
                                currentRow = .ReadFields
                                If chkTitle.Checked = False Then
                                    For Each currentField In currentRow
                                        items(i, b) = currentField    'stores the ITEM() array with values
                                        ' Checksum mode relies on each file being sorted ascending
                                        ' by its first field: rows below the search value are
                                        ' skipped without storing the rest of their fields, and
                                        ' the row index stays at 1.
                                        If UCase(items(i, 1)) < SearchString Then
                                            i = 1                             'resets position at the beginning of the file if it is not found
                                            Continue While
                                        End If
                                        b = b + 1
                                    Next
                                Else
                                    For Each currentField In currentRow
                                        items(i, b) = currentField    'stores the ITEM() array with values
                                        ' The fields are joined without a separator, so a title
                                        ' search can match text that runs across the boundary
                                        ' between two fields.
                                        Searchresults &= UCase(currentField) 'Imposing the uppercase sentence? 
                                        b = b + 1
                                    Next
                                    If InStr(Searchresults, SearchString) = 0 Then
                                        i = 1                             'resets position at the beginning of the file if it is not found
                                        b = 1                             'resets position at the first left hand column of string array ITEM() 
                                        Searchresults = ""                'resets initial string search parameters.
                                        Continue While
                                    End If
                                End If

                                If chkTitle.Checked = False Then        'Check game title only.
                                    If UCase(items(i, 1)) = SearchString Then
                                        ' In checksum mode the row index doubles as the match
                                        ' number and restarts at 1 for each file.
                                        frmCRC32.txtCRC32.Text &= i & ": " & items(i, 2).padleft(17) & " ; " & items(i, 3) & vbCrLf
                                        bMatchFound = True 'Flips Boolean flag to indicate a match has been made.
                                        i = i + 1       'increments global parameter.
                                        b = 1           'resets inner parameter.
                                    End If
                                    ' Any row above the search value ends the search, because
                                    ' later rows in a sorted file cannot match.
                                    If UCase(items(i, 1)) > SearchString Then Exit While 'no point in continuing search.
                                Else
                                    If InStr(Searchresults, SearchString) <> 0 Then
                                        frmCRC32.txtCRC32.Text &= intMatchNo & ": " & items(i, 2).padleft(17) & " ; " & items(i, 3).padright(29) & " ; " & items(i, 1) & vbCrLf

                                        intMatchNo = intMatchNo + 1       'reset out-of-the-loop parameter counter
                                        bMatchFound = True 'Flips Boolean flag to indicate a match has been made.
                                        Searchresults = "" 'reset initial string search parameters.
                                        i = i + 1       'increments global parameter.
                                        b = 1           'resets inner parameter.
                                    End If
                                End If
                            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                                Beep()
                                ' Only the malformed row is skipped; parsing continues with the
                                ' next row.
                                MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                            End Try

                        End While
                    End With
                End Using

            Catch ex As Exception
                Beep()
                MsgBox(Prompt:="Error reading CRC File: " & CRC32FileName & vbCrLf & _
                               "Matches: " & i & vbCrLf & _
                               "Will abort!" & vbCrLf & _
                               ex.Message & "") 'report the error and abort the loop.
                ' Any other read error skips the not-found message, but the button, cursor and
                ' result form are still restored.
                GoTo ResetButton
            End Try
            ' Only title searches read both files; a checksum search reads the single file chosen
            ' above.
            If chkTitle.Checked = True And CRC32FileName = "crc32Mame-1st-Half.txt" Then
                CRC32FileName = "crc32Mame-2nd-Half.txt" 'load the upper half of the file.
            Else
                Exit Do
            End If
        Loop
        If bMatchFound = False Then
            frmCRC32.txtCRC32.Text &= "Match Not Found in above Source file!" & vbCrLf
        End If

        frmCRC32.txtCRC32.Text &= vbCrLf

' Reached after a normal finish and after an aborted read.
ResetButton:
        btnCRC_Chk.Text = "CRC32 Srch"
        btnCRC_Chk.ForeColor = SystemColors.ControlText
        frmCRC32.Show()
        frmCRC32.txtCRC32.DeselectAll()
        Beep()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Gives the centre of the button in form coordinates, assuming grp sits directly on the form.
    ''' Example: grp at (10,20) and a 75x23 button at (5,8) give x = 52.5 and y = 39.5, which round
    ''' to (52,40) under banker's rounding.
    ''' </summary>
    Private Sub WaitCursorPoint(ByVal grp As Object, ByVal Obj As Button)

        Dim x As Integer = grp.Location.X
        Dim y As Integer = grp.Location.Y
        x = x + Obj.Location.X
        y = y + Obj.Location.Y
        x = x + (Obj.Size.Width / 2)
        y = y + (Obj.Size.Height / 2)
        WaitCurPt.X = x
        WaitCurPt.Y = y
    End Sub

#End Region

#Region " CheckBox Events "

#End Region

#Region " Menu Events "

    Private Sub txtCRC32__DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCRC32.DoubleClick 'Eventcode not generated by designer; code had to be added manually into form designer file.
        'USED:
    End Sub
#End Region

#Region " Transposed Menu Events "

    Private Sub txtFlukeSig__DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFlukeSig.DoubleClick 'Eventcode not generated by designer; code had to be added manually into form designer file.
        'NOT USED:
        MsgBox(Prompt:="Not implemented at this time.")
    End Sub
#End Region

#Region " Fake Boot Error Utility form and code. "

    Private Sub txtError_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtError.KeyDown

        ' Enter runs the error lookup on the text as typed.
        If e.KeyCode = Windows.Forms.Keys.Return Then
            ErrorFind(txtError.Text)
        End If

    End Sub

#End Region

#Region " UniSite NVRAM Code "

    Private Sub btnUSiteSystCfg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUSiteSystCfg.Click

        ' The NVRAM configuration dump runs only for these four programmer models, and only after
        ' a connection is established.
        If strModel <> "UniSite" And strModel <> "2900" And strModel <> "3900" And strModel <> "AutoSite" Then
            Beep()
            MsgBox(Prompt:="For UniFamily programmer only! Will Abort.", buttons:=MsgBoxStyle.Critical)
            Exit Sub
        End If
        If bConnectionEstablished = False Then
            Beep()
            MsgBox(Prompt:="Must establish connection first! Will Abort.", buttons:=MsgBoxStyle.Critical)
            Exit Sub
        End If
        GetUniSite_Syst_Config(Nothing, Nothing) 'initiats USite NVRAM dump script.
    End Sub

#End Region

End Class
