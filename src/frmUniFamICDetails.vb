Imports System.IO

Public Class frmUniFamICDetails

    Private sortColumn As Integer = -1

    Private Sub frmUniFamICDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSrcFile As String
        Dim liCount As Integer   'Used to track the row
        Dim liCol As Integer     'Used to track the column

        ' strSrcFile is a bare file name, so it is resolved against the current working directory.
        Select Case strModel
            Case "2900"
                strSrcFile = "book2900.csv"
            Case "3900"
                strSrcFile = "book3900.csv"
            Case "UniSite"
                strSrcFile = "bookUniSite.csv"
            Case "AutoSite"
                strSrcFile = "bookAutoSite.csv"
            Case Else
                ' An unrecognized model leaves strSrcFile unset, so the form must not continue
                ' past this point.
                MsgBox("Not a UniFamily Model. Will Abort", CriticalOKOnly, "Not UniFamily Model")
                ' Exit right after Close so no file is read for an unknown model.
                Me.Close()
                Exit Sub
        End Select

        lblFileName.Text = "Source File: " & strSrcFile

        liCount = 0
        liCol = 0

        'Determine the total number of rows to be loaded in the array
        Dim liLineCount As Integer = System.IO.File.ReadAllLines(strSrcFile).Length()
        ' VB array bounds are inclusive, so this gives liLineCount + 1 rows by 9 columns. Since
        ' liLineCount counts the header line too, rows left over stay Nothing. Each data line is
        ' expected to hold at most 9 fields.
        Dim strRows(liLineCount, 8) As String
        'Open the UniFamily Adapter file for reading
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(strSrcFile)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(",")
            Dim currentRow As String()
            Dim currentField As String

            'Skip the first line of the file
            currentRow = MyReader.ReadFields()

            'Loop through all fields in the file. 
            'If any lines are corrupt, report an error and continue parsing. 
            While Not MyReader.EndOfData
                Try
                    currentRow = MyReader.ReadFields()
                    For Each currentField In currentRow

                        strRows(liCount, liCol) = currentField

                        If liCol = 0 Then
                            ' Pads the index to five digits, so "42" becomes "00042" and sorting
                            ' the text column puts it before "00100" instead of after it.
                            Dim indexLen = (5 - Len(strRows(liCount, liCol)))
                            strRows(liCount, liCol) = StrDup(indexLen, "0") & strRows(liCount, liCol)
                        End If

                        liCol += 1
                    Next
                    DataGridView1.Rows.Add(strRows(liCount, 0), strRows(liCount, 1), strRows(liCount, 2), strRows(liCount, 3), strRows(liCount, 4), strRows(liCount, 5), strRows(liCount, 6), strRows(liCount, 7), strRows(liCount, 8))
                    ' Reset for the next line. The exception path never reaches the field loop, so
                    ' the column counter is already 0 there.
                    liCol = 0
                    liCount += 1

                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    ' A skipped line does not advance liCount, so the grid rows and the quantity
                    ' shown count only lines that parsed.
                    MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                End Try
            End While
        End Using
        ' The count excludes the header line.
        txtCompleteQty.Text = liCount.ToString("N0")

        ' Focus goes to criterion 1 so typing can start at once.
        txtSrchMfg.Select()
    End Sub


    'This code will accept from 1 to 2 criterias and then complies a select set of ICs matching 
    '  the criterias.  Final selection will depend on which of the And/Or criterias selected.
    '  The results will populate the Matches data grid.
    Private Sub btnFindMfgPN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindMfgPN.Click


        'Will test for Manufacturer.  If no manuf data found, will Exit.
        If txtSrchMfg.Text = "" Or txtSrchMfg.Text Is Nothing Then
            MsgBox("No Criteria1 entered!", InfoOKOnly, "Criteria 1 Not Entered")
        Else
            ' The selection in DataGridView1 is the working set of matches that is copied below.
            ' Clearing it first stops rows picked by an earlier search from being carried into
            ' this one.
            DataGridView1.ClearSelection()  'Remove any previous selected rows
            Me.Cursor = Cursors.WaitCursor
            DataGridView2.Rows.Clear()
            ' Lets the wait cursor and the emptied grid repaint before the search runs.
            Application.DoEvents()
            txtMatches.Text = ""

            'Copy into MFG array all elements matching Manufacturer
            Dim MFG = (From row As DataGridViewRow In Me.DataGridView1.Rows _
                       From cell As DataGridViewCell In row.Cells _
                       Select cell _
                       Where CStr(cell.FormattedValue).Contains(txtSrchMfg.Text) And cell.ColumnIndex <> 0).ToArray()

            'Test if no Manufacturer was found
            If MFG.Length = 0 Then
                MsgBox("No matches found to: " & txtSrchMfg.Text, InfoOKOnly, "No Matches")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If


            'Initialize the pn array to a null
            Dim PN() As DataGridViewCell

            'Determine if PN has been entered
            If Len(txtSrchPN.Text) > 0 Then
                'Copy into PN array all elements matching selected Part Number
                PN = (From row As DataGridViewRow In Me.DataGridView1.Rows _
                      From cell As DataGridViewCell In row.Cells _
                      Select cell _
                      Where CStr(cell.FormattedValue).Contains(txtSrchPN.Text) And cell.ColumnIndex <> 0).ToArray()
            Else : PN = Nothing
            End If


            'Test if the arrays have been filled
            If Not PN Is Nothing Then
                'Determine whether the Or or And function was selected
                If rbAnd.Checked = True Then
                    'Low cost method.  Check which Array is shorter and compare matches
                    'Is MFG longer than the PN list?
                    If MFG.Length > PN.Length Then
                        ' MFG and PN hold matching cells, not rows, so one row can appear several
                        ' times. The search covers every column except Index and is case-sensitive
                        ' against the upper-cased criteria. Setting Selected again on a row is
                        ' harmless.
                        For i = 0 To MFG.Length - 1
                            For b = 0 To PN.Length - 1
                                Dim dgvRow = MFG(i).RowIndex
                                'Test to find if MFG row number matches a PN row number.  If true then select the MFG row
                                If dgvRow = PN(b).RowIndex Then
                                    DataGridView1.Rows(dgvRow).Selected = True
                                End If
                            Next
                        Next
                        'MFG is shorter than the PN list?
                    Else
                        For i = 0 To PN.Length - 1
                            For b = 0 To MFG.Length - 1
                                Dim dgvRow = PN(i).RowIndex
                                'Test to find if row number on PN matches a MFG row number.  If true then select the PN row
                                If dgvRow = MFG(b).RowIndex Then
                                    DataGridView1.Rows(dgvRow).Selected = True
                                End If
                            Next
                        Next
                    End If

                    'Low cost method No 2.
                ElseIf rbOr.Checked = True Then
                    'Copies all MFG Rows selected
                    For i = 0 To MFG.Length - 1
                        ' The Or case selects the union of rows matching either criterion.
                        Dim dgvRow = MFG(i).RowIndex
                        DataGridView1.Rows(dgvRow).Selected = True
                    Next
                    'Copies all PN Rows selected
                    For i = 0 To PN.Length - 1
                        Dim dgvRow = PN(i).RowIndex
                        DataGridView1.Rows(dgvRow).Selected = True
                    Next

                End If

                'If PN not entered, just copy all selected MFG rows.
            Else
                ' With no criterion 2, every row matching criterion 1 is taken.
                For i = 0 To MFG.Length - 1
                    Dim dgvRow = MFG(i).RowIndex
                    DataGridView1.Rows(dgvRow).Selected = True
                Next

            End If


            Dim rowCount As Integer = 0
            DataGridView2.Rows.Clear()
            Dim selRows As New List(Of DataGridViewRow)
            Dim color As Boolean = False
            'Copy Matches from Complete IC list to Match IC List
            For Each row In DataGridView1.Rows
                If row.selected = True Then
                    rowCount += 1
                    Dim r As DataGridViewRow = row
                    If Not r.IsNewRow Then
                        ' Clone does not carry the cell values across, so they are copied one by
                        ' one below. DataGridView2 must keep the same column order as
                        ' DataGridView1, since values go by ColumnIndex.
                        Dim newRow As DataGridViewRow = CType(r.Clone(), DataGridViewRow)
                        For Each cell As DataGridViewCell In r.Cells
                            newRow.Cells(cell.ColumnIndex).Value = cell.Value
                        Next
                        DataGridView2.Rows.Add(newRow)
                    End If
                End If
            Next
            txtMatches.Text = rowCount.ToString("N0")
            Me.Cursor = Cursors.Default
            Beep2()
        End If
    End Sub


    '-------------------------------------------------------------------------------
    'Clear data from Matches
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        DataGridView2.Rows.Clear()
    End Sub


    '-------------------------------------------------------------------------------
    'Select All rows in Matches datagrid.  Does not transfer data between sheets
    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        DataGridView2.SelectAll()
    End Sub


    '-------------------------------------------------------------------------------
    'These 2 routines ensure that when the ENTER key is pressed in either 
    '  Criteria 1 or 2, that it acts as a function key to do the same as the
    '  Find Matches button.
    Private Sub txtSrchMfg_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSrchMfg.KeyDown
        'Jump to Find Matches but by passing btnFindMfgPN program.
        If e.KeyCode = Keys.Enter Then btnFindMfgPN_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Both Enter handlers pass Nothing for sender and e; btnFindMfgPN_Click reads neither.
    ''' </summary>
    Private Sub txtSrchPN_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSrchPN.KeyDown
        'Jump to Find Matches but by passing btnFindMfgPN program.
        If e.KeyCode = Keys.Enter Then btnFindMfgPN_Click(Nothing, Nothing)
    End Sub


    '-------------------------------------------------------------------------------
    Private Sub DataGridView2_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        ' The row comes from the current selection, not from e.RowIndex. Columns 1, 2 and 5 are
        ' MFG, Part Number and Footnotes.
        Dim ix As Integer = DataGridView2.SelectedCells(0).RowIndex
        Dim strMfgName As String = DataGridView2.Rows(ix).Cells(1).Value.ToString
        Dim strDevNum As String = DataGridView2.Rows(ix).Cells(2).Value.ToString
        Dim strDevNote As String = DataGridView2.Rows(ix).Cells(5).Value.ToString
        frmMainMenu.txtCompany.Text = strMfgName
        frmMainMenu.txtPartNumber.Text = strDevNum
        ' Any footnote window left from an earlier pick is closed before the new footnote is
        ' looked up.
        If chkShowDevNotes.Checked Then
            strDeviceFootnote = ""
            frmDeviceNotes.Close()
        End If
        If chkShowDevNotes.Checked Then
            strDeviceFootnote = " Notes:" & strDevNote
            frmDevSelect.FootnoteFind(strDevNote)
        End If
        Beep2()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Same flow as DataGridView2_CellDoubleClick, reading the complete list instead of the
        ' matches.
        Dim ix As Integer = DataGridView1.SelectedCells(0).RowIndex
        Dim strDevNote As String = DataGridView1.Rows(ix).Cells(5).Value.ToString
        Dim strMfgName As String = DataGridView1.Rows(ix).Cells(1).Value.ToString
        Dim strDevNum As String = DataGridView1.Rows(ix).Cells(2).Value.ToString
        frmMainMenu.txtCompany.Text = strMfgName
        frmMainMenu.txtPartNumber.Text = strDevNum
        If chkShowDevNotes.Checked Then
            strDeviceFootnote = ""
            frmDeviceNotes.Close()
        End If
        If chkShowDevNotes.Checked Then
            strDeviceFootnote = " Notes:" & strDevNote
            frmDevSelect.FootnoteFind(strDevNote)
        End If
        Beep2()
    End Sub


    '-------------------------------------------------------------------------------
    Private Sub btnClr1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClr1.Click
        txtSrchMfg.Text = ""
        txtSrchMfg.Select()
    End Sub


    Private Sub btnClr2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClr2.Click
        txtSrchPN.Text = ""
        txtSrchPN.Select()
    End Sub

End Class
