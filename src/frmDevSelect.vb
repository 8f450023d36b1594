' Lets the user pick a device from a comma-separated device file and copies the chosen row's
' fields into frmMainMenu. Checking a device-type radio button runs PopulateCompanies on
' DevFileName, which loads the Device grid and fills the company list. Picking a company, or
' typing an adapter in txtModule, fills the part list. Each list item is mapped back to its row
' either through Index plus indexVOffsetArray or, in adapter listings, by reparsing the item text.
' The column fields and the offsets are set only by the company-list handler, so a file load and a
' list rebuild must come before OK, Show Others or the adapter-box click read a row. Footnotes for
' the chosen row are looked up in a separate notes file and shown in frmDeviceNotes.
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.Text
Public Class frmDevSelect

    Dim Lines() As String
    ''' <summary>
    ''' Parsed device file. Row 1 is the header and rows 2 onward are parts. Columns start at 1, so
    ''' field n of a line lands in column n. PopulateCompanies resizes it to (line count, 12).
    ''' </summary>
    Dim Device(1, 1) As String
    ''' <summary>
    ''' Number of lines in the device file; the list loops run over rows 2 to this value.
    ''' </summary>
    Dim FileLength As Integer
    ''' <summary>
    ''' Row of the first part added to lstPartNumber in the last rebuild, or 0 if none was added. It
    ''' is the base used when mapping a list position back to a row.
    ''' </summary>
    Dim Index As Integer
    ''' <summary>
    ''' Running count of the selected company's rows skipped during a rebuild, either as repeated
    ''' part numbers or by the version filter.
    ''' </summary>
    Dim IndexVoffset As Integer
    ''' <summary>
    ''' Column indices into Device. They are assigned each time lstCompany_SelectedIndexChanged_1
    ''' runs and stay 0 until then. UniFamily files swap the adapter and F/P columns and add the pin
    ''' column.
    ''' </summary>
    Dim MfgCol As Integer
    Dim PNCol As Integer
    Dim PkgCol As Integer
    Dim AdapCol As Integer
    Dim FPCol As Integer
    Dim VerCol As Integer
    Dim FNCol As Integer
    Dim PinCol As Integer
    Dim UnisiteMFG As String
    ''' <summary>
    ''' Holds, for each list position, the number of rows skipped before that item, so the item's
    ''' row is Index + position + this value.
    ''' </summary>
    Dim indexVOffsetArray() As Integer
    ''' <summary>
    ''' Company that was selected before a device-type change, so it can be selected again after the
    ''' company list is rebuilt.
    ''' </summary>
    Dim strPrevMfgselected As String
    ''' <summary>
    ''' True while lstPartNumber lists parts by adapter (txtModule) rather than by company. In that
    ''' mode each item's text starts with the company name.
    ''' </summary>
    Dim bDevListedByMdl As Boolean = False

    Private Sub frmDevice_load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Builds one letter for each enabled device-type button. When exactly one button is
        ' enabled it is checked, which runs its CheckedChanged handler and loads that file.
        Dim DeviceType As String = ""
        'check to see if only one device type available
        If rbtlogic.Enabled = True Then DeviceType = "L"
        If rbtLogicAs.Enabled = True Then DeviceType = DeviceType & "A"
        If rbtMemory.Enabled = True Then DeviceType = DeviceType & "M"
        If rbtMicro.Enabled = True Then DeviceType = DeviceType & "U"
        chkUSiteDetail.Visible = False
        chkUSiteDetail.Checked = False
        If Len(DeviceType) = 1 Then
            Select Case DeviceType
                Case "A"
                    rbtLogicAs.Checked = True
                Case "L"
                    rbtlogic.Checked = True
                Case "M"
                    rbtMemory.Checked = True
                Case "U"
                    rbtMicro.Checked = True
            End Select
        End If
        'If PreviousDevType logic then select logic
        If LogicDevice = True And rbtLogicAs.Checked = False Then
            rbtlogic.Checked = True
        End If
        ' On model 212, the logic type and the memory/micro types exclude each other, depending on
        ' the current device kind.
        If strModel = "212" And LogicDevice = False Then
            rbtlogic.Enabled = False
        End If
        If strModel = "212" And LogicDevice = True Then
            rbtMemory.Enabled = False
            rbtMicro.Enabled = False
        End If
        If lstPartNumber.SelectedItem = Nothing Then btnShowOthers.Enabled = False
        lstPartNumber.HorizontalScrollbar = True
        Label2.Text = "P/N,    Pkg,    Adapter,    F/P,    Ver"
        Label3.Text = "Company,    P/N,    Pkg,    Fam/Pinout,    Ver,     Notes:"
        btnShowOthers.Text = "Show all with this Fam/PinOut"
        btnShowOthers.Enabled = True
        ' UniFamily lists show only the part number, so the headings are shortened and the
        ' Fam/PinOut search is turned off.
        If bUniFamily = True Then
            Label2.Text = "P/N"
            Label3.Text = "P/N"
            btnShowOthers.Text = "not used"
            btnShowOthers.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reads DevFileName into Device and keeps only the rows flagged for the current model. It then
    ''' lists each company once in file order and shows the counts and the highest version found. A
    ''' company is added only when it differs from the row above, so it appears once only if its
    ''' rows are contiguous.
    ''' </summary>
    Private Sub PopulateCompanies()
        Dim DevIndex As Integer
        Dim bnSVcalc As Boolean = False
        Dim bDupls As Boolean = True
        Dim CurLine As String()
        Dim j, k, l As Integer
        Dim Lines() As String = System.IO.File.ReadAllLines(DevFileName)
        FileLength = Lines.Length
        ' Sized from the raw line count so that every line fits before any filtering.
        ReDim Device(FileLength, 12)
        Label2.Text = "P/N,    Pkg,    Adapter,    F/P,    Ver"
        Label3.Text = "Company,    P/N,    Pkg,    Fam/Pinout,    Ver,     Notes:"
        btnShowOthers.Text = "Show all with this Fam/PinOut"
        If bUniFamily = True Then
            Label2.Text = "P/N,             Pkg,              Pin,               Ver"
            Label3.Text = "P/N"
            btnShowOthers.Text = "Show all with this MatchBk Adap"
            ReDim Device(FileLength, 12)
        End If
        lstCompany.Items.Clear()
        lstPartNumber.Items.Clear()
        lstOthers.Items.Clear()
        lblVersion.Text = ""
        Try
            ' TextFieldParser splits on commas and keeps quoted fields whole, so a company or note
            ' that contains a comma stays in one column.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(DevFileName)
                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                MyReader.SetDelimiters(",")
                ' DevIndex is the row being filled. It advances only when a row is kept, so a
                ' rejected row is overwritten by the next line read.
                DevIndex = 1
                j = 1
                Do While Not MyReader.EndOfData
                    Try
                        CurLine = MyReader.ReadFields()
                        For Each field As String In CurLine
                            Device(DevIndex, j) = field
                            j += 1
                        Next
                        ' Row 1, the header, is always kept. Column 12 holds a hexadecimal flag
                        ' value. UniSite keeps a row when the value is non-zero, 2900 when bit 1
                        ' is set, 3900 when bit 2 is set and AutoSite when bit 4 is set; other
                        ' models keep every row. Example: flag "6" is kept for 3900 and AutoSite
                        ' but not for 2900.
                        If strModel = "UniSite" And DevIndex > 1 Then
                            If (CBool("&H" & Device(DevIndex, 12)) And bnSVcalc) = True Then
                                DevIndex = DevIndex
                            End If
                            If (CBool("&H" & Device(DevIndex, 12)) And bDupls) = True Then
                                DevIndex += 1
                            End If
                        ElseIf strModel = "2900" And DevIndex > 1 Then
                            Dim strFlagBit As String = CStr(CLng("&H" & Device(DevIndex, 12)) And 1)
                            If strFlagBit <> "1" Then
                                DevIndex = DevIndex
                            End If
                            If strFlagBit = "1" Then
                                DevIndex += 1
                            End If
                            '****************************************Flash Value Checks Below this
                        ElseIf strModel = "3900" And DevIndex > 1 Then
                            Dim strFlagBit As String = CStr(CLng("&H" & Device(DevIndex, 12)) And 2)
                            If strFlagBit <> "2" Then
                                DevIndex = DevIndex
                            End If
                            If strFlagBit = "2" Then
                                DevIndex += 1
                            End If
                        ElseIf strModel = "AutoSite" And DevIndex > 1 Then
                            Dim strFlagBit As String = CStr(CLng("&H" & Device(DevIndex, 12)) And 4)
                            If strFlagBit <> "4" Then
                                DevIndex = DevIndex
                            End If
                            If strFlagBit = "4" Then
                                DevIndex += 1
                            End If
                        Else
                            DevIndex += 1
                        End If '*********************************************************flash only section ends**************
                        ' Resets the column counter so the next line starts at column 1.
                        j = 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        Beep()
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                Loop
            End Using
        Catch ex As Exception
            Beep()
            MsgBox("Error reading IC part numbers File at Line: " & DevIndex & vbNewLine _
            & DevFileName & vbNewLine & "Will abort!")
            Exit Sub
        End Try
        Dim SVers As Single = 0.0 'Selected PN Highest Version for Model
        Dim sngRowVer As Single = 0.0
        Dim strMfg As String = ""
        l = 2
        k = 9 'VerCol=9
        ' After reading, DevIndex is one past the last kept row. Parts therefore occupy rows 2 to
        ' FileLen - 1, and their count is FileLen - 2.
        Dim FileLen As Integer = DevIndex
        'devIndex loops starts here 
        For DevIndex = 2 To FileLen - 1
            ' Parses the version column (9), dropping a trailing non-digit along with the leading
            ' V. "V12a" gives Mid("V12a", 2, 2) = 12, and "V12" gives Mid("V12", 2, 2) = 12. A V
            ' with at most one character after it, or "#N/A", gives 0, and plain numbers convert
            ' directly. Any other text leaves sngRowVer at the previous row's value.
            Dim Replace2Num As Integer = 1 'default 1 char number >=10
            If Not IsNumeric(Microsoft.VisualBasic.Right(Device(DevIndex, k), 1)) Then
                Replace2Num = 2
            End If 'version_char has 2 characters number.
            If UCase(Microsoft.VisualBasic.Mid(Device(DevIndex, k), 1, 1)) = "V" Then
                If Len(Device(DevIndex, k)) > 2 Then 'still has version number after V
                    sngRowVer = CSng(Microsoft.VisualBasic.Mid(Device(DevIndex, k), 2, Len(Device(DevIndex, k)) - Replace2Num))
                Else : sngRowVer = 0.0 'no version # after V
                End If
            ElseIf Device(DevIndex, k) = "#N/A" Then
                sngRowVer = 0.0
            ElseIf IsNumeric(Device(DevIndex, k)) Then
                sngRowVer = CSng(Device(DevIndex, k))
            End If
            ' The first part seeds both the company list and the highest version. Later rows add a
            ' company only when it changes from the row above.
            If DevIndex = 2 Then 'first part
                lstCompany.Items.Add(Device(DevIndex, l))
                SVers = sngRowVer
            ElseIf Device(DevIndex, l) <> Device(DevIndex - 1, l) Then
                lstCompany.Items.Add(Device(DevIndex, l))
            End If
            If sngRowVer > SVers Then SVers = sngRowVer 'Find Highest version for model
        Next
        ' Selecting the only company fires lstCompany_SelectedIndexChanged_1, which fills the part
        ' list.
        If lstCompany.Items.Count = 1 Then lstCompany.SelectedIndex = 0 'if only one company, select it.
        lblQtySelCosICs.Text = ""
        lblQtyCos.Text = lstCompany.Items.Count
        lblQtyICs.Text = FileLen - 2
        lblVersion.Text = "Ver: " & SVers.ToString("n1")
        ' These models show a fixed version instead of the computed maximum.
        If strModel = "Model 60" And rbtLogicAs.Checked = True Then
            lblVersion.Text = "Ver:16.0"
        End If
        If strModel = "Stag3000" Then
            lblVersion.Text = "Ver:23.0"
        End If
        lblFile.Text = "File:" & DevFileName

    End Sub
    ''' <summary>
    ''' CheckedChanged also fires when a button is cleared, so work is done only for the newly
    ''' checked one. The handler saves the selected company, runs GetProgTest, and checks that
    ''' DevFileName exists before reloading the file. Selecting the saved company again rebuilds its
    ''' part list.
    ''' </summary>
    Private Sub rbtlogic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtlogic.CheckedChanged
        If rbtlogic.Checked = True Then
            strPrevMfgselected = lstCompany.SelectedItem
            GetProgTest()
            If My.Computer.FileSystem.FileExists(DevFileName) = False Then
                Beep()
                MsgBox("Logic Device File not found!", CriticalOKOnly, "Get File: " & DevFileName)
                Exit Sub
            End If
            PopulateCompanies()
            If strPrevMfgselected <> Nothing Then
                lstCompany.SelectedItem = strPrevMfgselected
            End If
            lblQtySelCosICs.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the plain logic handler, except that the previous company is not selected again
    ''' after the reload.
    ''' </summary>
    Private Sub rbtlogicAs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtLogicAs.CheckedChanged
        If rbtLogicAs.Checked = True Then
            strPrevMfgselected = lstCompany.SelectedItem
            GetProgTest()
            If My.Computer.FileSystem.FileExists(DevFileName) = False Then
                Beep()
                MsgBox("Logic Device File not found!", CriticalOKOnly, "Get File: " & DevFileName)
                Exit Sub
            End If
            PopulateCompanies()
            lblQtySelCosICs.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the plain logic handler, including selecting the previous company again.
    ''' </summary>
    Private Sub rbtMemory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtMemory.CheckedChanged
        If rbtMemory.Checked = True Then
            strPrevMfgselected = lstCompany.SelectedItem()
            GetProgTest()
            If My.Computer.FileSystem.FileExists(DevFileName) = False Then
                Beep()
                MsgBox("Memory Device File not found!", CriticalOKOnly, "Get File: " & DevFileName)
                Exit Sub
            End If
            PopulateCompanies()
            If strPrevMfgselected <> Nothing Then
                lstCompany.SelectedItem = strPrevMfgselected
            End If
            lblQtySelCosICs.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the logic-alternate handler; the previous company is saved but not selected
    ''' again.
    ''' </summary>
    Private Sub rbtMicro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtMicro.CheckedChanged
        If rbtMicro.Checked = True Then
            strPrevMfgselected = lstCompany.SelectedItem()
            GetProgTest()
            If My.Computer.FileSystem.FileExists(DevFileName) = False Then
                Beep()
                MsgBox("Micro Device File not found!", CriticalOKOnly, "Get File: " & DevFileName)
                Exit Sub
            End If
            PopulateCompanies()
            lblQtySelCosICs.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds lstPartNumber. It lists either the selected company's parts or, when txtModule
    ''' holds an adapter, every row that uses that adapter. It also resets the column indices and
    ''' the row-mapping state that OK, Show Others and the adapter-box click rely on, and tries to
    ''' keep the previously selected part selected.
    ''' </summary>
    Private Sub lstCompany_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCompany.SelectedIndexChanged
        Dim cnt As Integer
        Application.DoEvents()

        Dim curText As String = ""
        Dim selPN As String = ""
        cnt = 0
        Dim strItem As String
        Dim strItemVer As String
        Dim j As Integer
        ' Before clearing, finds the row of the selected part by company and part number (the item
        ' text up to the first comma). That row is kept in DevIndex so it can be selected again
        ' below.
        If lstPartNumber.SelectedItem <> "" Then
            For j = 2 To FileLength
                cnt = InStr(lstPartNumber.SelectedItem, ",")
                selPN = Microsoft.VisualBasic.Mid(lstPartNumber.SelectedItem, 1, cnt - 1)
                If Device(j, 2) = lstCompany.SelectedItem And Device(j, 4) = selPN Then
                    DevIndex = j ' saves Company Text index when Mfgselected
                    Exit For
                End If
            Next
        End If
        lstPartNumber.Items.Clear()
        lstOthers.Items.Clear()
        Index = 0
        MfgCol = 2
        PNCol = 4
        PkgCol = 6
        AdapCol = 8
        FPCol = 7
        VerCol = 9
        FNCol = 10
        ' UniFamily files put the adapter in column 7, the family/pinout in column 8 and the pin
        ' adapter in column 11.
        If bUniFamily = True Then
            AdapCol = 7
            FPCol = 8
            FNCol = 10
            PinCol = 11
        End If
        strItem = ""
        strItemVer = ""
        IndexVoffset = 0
        ' One slot per file line is enough, because the list never holds more items than there are
        ' rows.
        ReDim indexVOffsetArray(FileLength)
        ' The list built below holds adapter items whenever the adapter box has text.
        bDevListedByMdl = Not (txtModule.Text = "" Or txtModule.Text = "#N/A")
        For j = 2 To FileLength
            If txtModule.Text = "" Or String.IsNullOrEmpty(txtModule.Text) Or txtModule.Text = "#N/A" Then
                If lstCompany.SelectedItem = Device(j, MfgCol) Then
                    ' Without detail, UniFamily lists one item per part. A row that repeats the
                    ' part number of the row above is skipped and counted in IndexVoffset.
                    If bUniFamily = True And chkUSiteDetail.Checked = False Then
                        If j > 1 Then 'define to skip vor vorm pin Adapters
                            If Device(j, PNCol) = Device(j - 1, PNCol) Then
                                IndexVoffset = IndexVoffset + 1
                                GoTo Nextj
                            End If
                        End If
                        strItem = Device(j, PNCol) & ", " & Device(j, PkgCol) & ", " & Device(j, PinCol) & ", " & Device(j, VerCol)
                    Else
                        strItem = Device(j, PNCol) & ", " & Device(j, PkgCol) & ", " & Device(j, AdapCol) & ", " & Device(j, FPCol) & ", " & Device(j, VerCol)
                    End If

                    ' Index is the row of the first item. Example: company rows 10 to 12, where
                    ' row 11 repeats row 10's part, give items at rows 10 and 12 with offsets 0
                    ' and 1. Position 1 then maps to 10 + 1 + 1 = 12. This mapping holds only
                    ' while the company's rows are contiguous.
                    If Index = 0 Then Index = j
                    strItemVer = Device(j, VerCol)
                    ' Version filter: txtVer must be a non-zero number. Rows with no version, or
                    ' with a version above txtVer, are skipped. One leading non-digit is dropped
                    ' first, so "V5" compares as 5.
                    If chkVer.Checked = True Then
                        If Val(txtVer.Text) = 0 Then
                            MsgBox("Version must be numeric only!", vbCritical)
                            Exit Sub
                        End If
                        If Device(j, VerCol) = "" Then 'Dont display if No version listed, only when checkbox is checked
                            IndexVoffset = IndexVoffset + 1
                            GoTo Nextj
                        End If
                        If Not IsNumeric(Microsoft.VisualBasic.Left(strItemVer, 1)) Then
                            strItemVer = Microsoft.VisualBasic.Right(strItemVer, Len(strItemVer) - 1)
                        End If
                        If Val(strItemVer) > Val(txtVer.Text) Then
                            IndexVoffset = IndexVoffset + 1
                            GoTo Nextj
                        End If
                    End If
                    ' Shows "#N/A" fields, and inner fields that are exactly 0, as "-".
                    strItem = Replace(strItem, "#N/A", "-")
                    strItem = Replace(strItem, ", 0,", ", -,")
                    lstPartNumber.Items.Add(strItem)
                    ' Records how many rows were skipped before this item.
                    indexVOffsetArray(lstPartNumber.Items.Count - 1) = IndexVoffset
                End If
                ' When the previously selected part's row is reached, the last added item is
                ' selected again. A row skipped above never reaches this check.
                If j = DevIndex Then
                    DevIndex = lstPartNumber.Items.Count
                    lstPartNumber.SelectedIndex = lstPartNumber.Items.Count - 1
                End If
            Else  'txtModule.Text has text typed in
                ' Adapter mode matches the adapter column without regard to case, across all
                ' companies. Items carry the company first and no offsets are recorded, so rows
                ' are later found by reparsing the item text.
                If UCase(txtModule.Text) = UCase(Device(j, AdapCol)) And UCase(txtModule.Text) <> "" Then
                    strItem = Device(j, MfgCol) & ", " & Device(j, PNCol) & ", " & Device(j, PkgCol) & ", " & Device(j, AdapCol) & ", " & Device(j, FPCol) & ", " & Device(j, VerCol)
                    If Index = 0 Then Index = j
                    strItem = Replace(strItem, "#N/A", "-")
                    strItem = Replace(strItem, ", 0,", ", -,")
                    lstPartNumber.Items.Add(strItem)
                End If
                If j = DevIndex Then lstPartNumber.SelectedIndex = lstPartNumber.Items.Count - 1
            End If
Nextj:
        Next

        ' The selected-company count is updated only in company mode; txtModQty shows the list
        ' size in both modes.
        If txtModule.Text = "" Then
            lblQtySelCosICs.Text = lstPartNumber.Items.Count
            txtModQty.Text = lstPartNumber.Items.Count
        Else
            txtModQty.Text = lstPartNumber.Items.Count
        End If
        If lstPartNumber.SelectedItem = Nothing Then
            btnShowOthers.Enabled = False
        Else
            btnShowOthers.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' A new part selection enables Show Others and clears the results of the previous search.
    ''' </summary>
    Private Sub lstPartNumber_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPartNumber.SelectedIndexChanged
        Dim DevIndex As Integer = lstPartNumber.SelectedIndex + Index
        btnShowOthers.Enabled = True
        lstOthers.Items.Clear()
    End Sub
    ''' <summary>
    ''' Shows the text of each footnote in a comma-separated list, read from a notes file chosen by
    ''' model. The file's first line is shown as a heading. Each footnote starts at a line
    ''' containing "|-F" followed by its number and runs until the next such line or the end of the
    ''' file.
    ''' </summary>
    Public Sub FootnoteFind(ByVal strFootnote As String)
        Dim strFN() As String
        Dim NumbFNotes As Integer
        Dim reader As System.IO.StreamReader
        Dim strFNNumb As String
        Dim FNLength As Object
        Dim FnNotesFile As String = ""
        Dim intComma As Integer
        frmDeviceNotes.txtNotes.Text = ""
        '************************  Set file 'FnNotesFile to appropriate file name used for
        'footnote display
        If strModel = "PSX500/1000" Then FnNotesFile = "PSX500-FN.str"
        If strModel = "Model 60" And LogicDevice = True Then FnNotesFile = "60Logic-FN.str"
        If strModel = "Model 60" And rbtMemory.Checked = True Then FnNotesFile = "60Logic-FN.str"
        If bUniFamily = True Then FnNotesFile = "UniSite9.4devfnote.str"
        Dim strF As String = ""
        Dim strData As String = ""
        ' Splits the codes into strFN(1..N) by taking off the text before each comma. Example:
        ' "3,12" gives N = 2, strFN(1) = "3" and strFN(2) = "12".
        NumbFNotes = strFootnote.Split(",").Length
        If Not My.Computer.FileSystem.FileExists(FnNotesFile) Then
            Beep()
            MsgBox("Footnote defintion file not found!", CriticalOKOnly, "Get Footnote Definition File")
            Exit Sub
        Else
            ReDim strFN(NumbFNotes)
            If NumbFNotes = 1 Then
                strFN(1) = strFootnote
            Else
                Dim i As Integer
                For i = 1 To NumbFNotes - 1
                    intComma = InStr(strFootnote, ",")
                    strFN(i) = Microsoft.VisualBasic.Left(strFootnote, intComma - 1)
                    strFootnote = Microsoft.VisualBasic.Mid(strFootnote, intComma + 1, Len(strFootnote) - intComma)
                Next
                strFN(NumbFNotes) = strFootnote
            End If
            Try
                reader = My.Computer.FileSystem.OpenTextFileReader(FnNotesFile)
            Catch ex As Exception
                MessageBox.Show(strFootnote & " footnote not find the error definition file: PSX-FN.STR." & vbNewLine & "Will abort.")
                Exit Sub
            End Try
            strF = ""
            strData = reader.ReadLine 'skip first record
            frmDeviceNotes.txtNotes.Text = strData & vbNewLine
            For i As Integer = 1 To NumbFNotes
                If i > 1 Then strF = strF & vbNewLine
                strF = strF & vbNewLine & "Footnote (" & i & " of " & NumbFNotes & "): " & strFN(i)
                Do Until reader.EndOfStream
                    strData = reader.ReadLine()
                    If strData.Contains("|-F") = True Then
                        FNLength = Len(strData)
                        ' The number is the text from the fourth character on, so "|-F12" gives
                        ' "12". It is compared with the requested code as text.
                        strFNNumb = Microsoft.VisualBasic.Mid(strData, 4, FNLength - 3)
                        If strFNNumb = strFN(i) Then
                            Do
                                strData = reader.ReadLine()
                                If strData.Contains("|-F") = True Then
                                    Exit Do
                                End If
                                If strData <> "" Then strF = strF & vbNewLine & strData
                                If Microsoft.VisualBasic.Right(strData, 1) = "." Then strF = strF & vbNewLine 'add CR if end of text Footnote
                            Loop Until strData.Contains("|-F") = True Or reader.EndOfStream
                            GoTo FoundFootnote
                        End If
                    End If
                    strData = ""
                Loop
                ' Reached only when no marker matched; the label is placed in front of all the
                ' text collected so far.
                strF = "Footnote unknown: " & strF
FoundFootnote:
                ' Sets the underlying stream back to the start so the next footnote is searched
                ' from the top.
                reader.BaseStream.Position = 0 ' reset to beginning of file
            Next
            frmDeviceNotes.txtNotes.AppendText(strF)
            frmDeviceNotes.Show()
            Beep()
            strF = ""
        End If

    End Sub
    ''' <summary>
    ''' Checks the selection, finds the chosen row and rejects it if its package starts with "*". It
    ''' then copies the row's fields into frmMainMenu with model-specific substitutions and closes
    ''' the form. DeviceChanged is cleared first and set True only after every field is written, so
    ''' any early exit leaves it False.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim bFNOTE As Boolean 'checks for Unisite Pin Adapter
        Dim strFootnotes As String = ""
        Dim DevIndex As Integer
        Dim intComma1 As Integer
        Dim intComma2 As Integer
        Dim strMfg As Object
        Dim strPN As String
        Dim i As Integer
        DeviceChanged = False
        If lstCompany.SelectedItem = Nothing Then
            Beep()
            MsgBox("Company and device not selected!", CriticalOKOnly, "Select Device")
            Exit Sub
        End If
        If lstPartNumber.SelectedItem = Nothing Then
            Beep()
            MsgBox("Device not selected!", CriticalOKOnly, "Select Device")
            Exit Sub
        End If
        Stag3000Changed2Logic = False
        ' Records whether a logic type was chosen. Stag3000Changed2Logic is raised only when a
        ' Stag3000 moves from a non-logic device to a logic device.
        If rbtlogic.Checked = True Or rbtLogicAs.Checked = True Then
            If LogicDevice = False And strModel = "Stag3000" Then Stag3000Changed2Logic = True
            LogicDevice = True
        Else
            LogicDevice = False
        End If
        intComma1 = 0
        intComma2 = 0
        ' Adapter listings carry no offsets, so the row is found by matching company, part number
        ' and adapter. Company listings use Index + position + offset, as recorded during the
        ' rebuild.
        If txtModule.Text <> "" And bDevListedByMdl = True Then 'current listing device selection by Adapter
            For i = 2 To FileLength
                intComma1 = InStr(lstPartNumber.SelectedItem, ",")
                ' Adapter items read "Mfg, PN, ...". Example: "MFG1, X123, DIP, A1, 7, V2" gives
                ' intComma1 = 5, strMfg = "MFG1", intComma2 = 5 and strPN = Mid(item, 7, 4) = "X123".
                strMfg = Microsoft.VisualBasic.Mid(lstPartNumber.SelectedItem, 1, intComma1 - 1)
                intComma2 = InStr(Microsoft.VisualBasic.Mid(lstPartNumber.SelectedItem, intComma1 + 2, Len(lstPartNumber.SelectedItem) - (intComma1) + 2), ",")
                strPN = Microsoft.VisualBasic.Mid(lstPartNumber.SelectedItem, intComma1 + 2, intComma2 - 1)
                If Device(i, 2) = strMfg And Device(i, 4) = strPN And UCase(Device(i, AdapCol)) = UCase(txtModule.Text) Then
                    DevIndex = i
                    GoTo devfound
                End If
            Next
devfound:
        Else 'Pass current index to index holding Vendor/PN for Picking selected Device
            DevIndex = indexVOffsetArray(lstPartNumber.SelectedIndex) + lstPartNumber.SelectedIndex + Index
        End If
        ' Rows whose package begins with "*" cannot be selected.
        If Microsoft.VisualBasic.Mid(Device(DevIndex, PkgCol), 1, 1) = "*" Then
            Beep()
            MsgBox("Can not select this device.", CriticalOKOnly, "Select Device")
            Exit Sub
        End If
        frmMainMenu.txtCompany.Text = Device(DevIndex, MfgCol)
        frmMainMenu.txtPartNumber.Text = Device(DevIndex, PNCol)
        frmMainMenu.txtPackage.Text = Device(DevIndex, PkgCol)
        frmMainMenu.txtFam_Pin.Text = Device(DevIndex, FPCol)
        frmMainMenu.txtVer.Text = Device(DevIndex, VerCol)
        If bUniFamily = True Then frmMainMenu.txtFam_Pin.Text = Device(DevIndex, PinCol)
        ' Stag3000 takes the package from column 5, shows "Logic" for logic devices and has no
        ' version.
        If strModel = "Stag3000" Then ' for logic use Pkg for Fam/Pin
            frmMainMenu.txtPackage.Text = Device(DevIndex, 5)
            If LogicDevice = True Then
                frmMainMenu.txtPackage.Text = "Logic"
            End If
            frmMainMenu.txtVer.Text = "(not specified)" ' make a message that version not specified
        End If
        ' Footnotes are read only when notes are wanted; otherwise strFootnotes stays empty and no
        ' lookup happens.
        If chkShowDevNotes.Checked = True Then
            strDeviceFootnote = ""
            strFootnotes = Device(DevIndex, FNCol)
            frmDeviceNotes.Close()
        End If
        ' Footnote codes A and C (outside PSX500/1000), and an empty or 0 code on UniFamily, are
        ' not looked up.
        If (strFootnotes = "A" Or strFootnotes = "C") And strModel <> "PSX500/1000" Then bFNOTE = True
        If (strFootnotes = "" Or strFootnotes = "0") And bUniFamily = True Then bFNOTE = True
        ' The codes are appended to the version box as " Notes:" followed by the codes, and
        ' FootnoteFind shows their text.
        If strFootnotes <> "" And bFNOTE <> True Then
            strDeviceFootnote = " Notes:" & strFootnotes
            FootnoteFind(strFootnotes)
            frmMainMenu.txtVer.Text = frmMainMenu.txtVer.Text & strDeviceFootnote
        End If
        ' Adapter text: Stag3000 marks parts whose number ends in "(*)". UniFamily uses the pin
        ' column when the F/P column is filled, and is overwritten with "-" just below. All others
        ' use the adapter column, or "(none)" when it is empty.
        If strModel = "Stag3000" Then
            If Microsoft.VisualBasic.Right(Device(DevIndex, 4), 3) = "(*)" Then
                frmMainMenu.txtAdapter.Text = "Adapter Reqd!"
            Else : frmMainMenu.txtAdapter.Text = "(none)"
            End If
        ElseIf bUniFamily = True Then
            If Device(DevIndex, FPCol) <> "" Then
                frmMainMenu.txtAdapter.Text = Device(DevIndex, PinCol)
            Else : frmMainMenu.txtAdapter.Text = "(none)"
            End If
        Else
            If Device(DevIndex, AdapCol) <> "" Then
                frmMainMenu.txtAdapter.Text = Device(DevIndex, AdapCol)
            Else : frmMainMenu.txtAdapter.Text = "(none)"
            End If
        End If
        If bUniFamily = True Then
            frmMainMenu.txtFam_Pin.Text = Device(DevIndex, PinCol)
            frmMainMenu.txtAdapter.Text = "-"
        End If
        frmMainMenu.txtWordSize.Text = ""
        frmMainMenu.txtBlockSize.Text = ""
        DeviceChanged = True
        Beep()
        Close()
    End Sub
    ''' <summary>
    ''' Ctrl+C copies the selected Show Others lines, one per line. Nothing is copied when no line
    ''' is selected.
    ''' </summary>
    Private Sub lstOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstOthers.KeyDown

        If (e.Control AndAlso e.KeyCode = Keys.C) Then
            Dim sb As New StringBuilder
            For Each item In lstOthers.SelectedItems
                sb.AppendLine(item.ToString())
            Next
            If sb.Length > 0 Then
                Clipboard.SetText(sb.ToString())
            End If
        End If

    End Sub
    ''' <summary>
    ''' Finds the family/pinout of the selected part and lists every row in the file, across all
    ''' companies, that has the same value.
    ''' </summary>
    Private Sub btnShowOthers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowOthers.Click
        If lstPartNumber.SelectedItem = "" Then Exit Sub
        Dim strFP As String
        Dim strMfg As String
        Dim intPos As Integer
        Dim j As Integer
        strFP = lstPartNumber.SelectedItem
        ' UniFamily items listed by maker read "PN, Pkg, Pin, Ver" and hold no F/P, so it is read
        ' from the part's row, found as btnOK_Click finds it.
        If bUniFamily = True And chkUSiteDetail.Checked = False And bDevListedByMdl = False Then
            strFP = Device(indexVOffsetArray(lstPartNumber.SelectedIndex) + lstPartNumber.SelectedIndex + Index, FPCol)
            GoTo FPfound
        End If
        ' Adapter items start with the maker, which is dropped first.
        If bDevListedByMdl = True Then strFP = Microsoft.VisualBasic.Mid(strFP, InStr(strFP, ",") + 2)
        ' Steps past the part number, package and adapter fields to reach the F/P field. For
        ' example, "X1, DIP, A1, 7, V2" yields "7".
        intPos = InStr(strFP, ",") + 2
        strFP = Microsoft.VisualBasic.Mid(strFP, intPos, Len(strFP) - intPos)
        intPos = InStr(strFP, ",") + 2
        strFP = Microsoft.VisualBasic.Mid(strFP, intPos, Len(strFP) - intPos)
        intPos = InStr(strFP, ", ") + 2
        strFP = Microsoft.VisualBasic.Mid(strFP, intPos, Len(strFP) - intPos)
        intPos = InStr(strFP, ",")
        strFP = Microsoft.VisualBasic.Mid(strFP, 1, intPos - 1)
FPfound:
        txtFPQty.Text = ""
        lstOthers.Items.Clear()
        ' Compares F/P as exact text against column FPCol of every row.
        For j = 2 To FileLength
            If Device(j, FPCol) = strFP Then
                strMfg = Microsoft.VisualBasic.Left(Device(j, 2), FPCol)
                lstOthers.Items.Add(strMfg & ", " & Device(j, PNCol) & ", " & _
                    Device(j, PkgCol) & ", " & Device(j, AdapCol) & ", " & Device(j, FPCol) & ", " & Device(j, VerCol) & ", " & Device(j, 10))
            End If
        Next
        txtFPQty.Text = lstOthers.Items.Count
    End Sub
    ''' <summary>
    ''' A double-click acts as OK only in company mode; in adapter mode it does nothing.
    ''' </summary>
    Private Sub lstPartNumber_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPartNumber.DoubleClick
        If txtModule.Text <> "" Then
            Exit Sub
        Else
            btnOK_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Switches to adapter mode using the adapter in txtModule and rebuilds the list.
    ''' </summary>
    Private Sub txtModule_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtModule.DoubleClick
        bDevListedByMdl = True
        lstCompany_SelectedIndexChanged_1(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Clicking the adapter box copies the selected part's adapter into it, using the company-mode
    ''' row mapping. A double-click then lists every part that uses that adapter.
    ''' </summary>
    Private Sub txtModule_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtModule.Click
        If lstPartNumber.SelectedItem = Nothing Then Exit Sub
        Dim cnt As String
        cnt = indexVOffsetArray(lstPartNumber.SelectedIndex) + lstPartNumber.SelectedIndex + Index
        txtModule.Text = Device(cnt, AdapCol)
    End Sub
    ''' <summary>
    ''' Clears the adapter and returns to the selected company's list.
    ''' </summary>
    Private Sub btnClrTxtModule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClrTxtModule.Click
        txtModule.Text = ""
        bDevListedByMdl = False
        lstCompany_SelectedIndexChanged_1(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Passes the box text to the shell, which opens it with its default handler. The wait cursor
    ''' shows only while the launch call runs.
    ''' </summary>
    Private Sub txtURL_ICLogo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtURL_ICLogo.DoubleClick
        Dim siteAddress As String = txtURL_ICLogo.Text
        Me.Cursor = Cursors.WaitCursor
        System.Diagnostics.Process.Start(siteAddress)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Hands the click to frmMainMenu's find-device button handler.
    ''' </summary>
    Private Sub btnFindDev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindDev.Click
        frmMainMenu.btnFindDevice_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies the current list to the clipboard. In company mode this is the company, a blank line,
    ''' then one part number per line. In adapter mode it is the adapter, then the company and part
    ''' number on each line, separated by a tab and extracted the same way as in btnOK_Click.
    ''' </summary>
    Private Sub btnCopyPNs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyPNs.Click
        Dim strClip As String = ""
        Dim strLstCpy As String = ""
        Dim intComma1 As Integer = 0
        Dim intComma2 As Integer = 0
        If Not bDevListedByMdl Then
            strClip = lstCompany.SelectedItem & vbNewLine
        Else
            strClip = txtModule.Text
        End If
        For i As Integer = 0 To lstPartNumber.Items.Count - 1 Step 1
            strLstCpy = lstPartNumber.Items.Item(i)
            intComma1 = InStr(strLstCpy, ",")
            intComma2 = InStr(Microsoft.VisualBasic.Mid(strLstCpy, intComma1 + 2, Len(strLstCpy) - intComma1 + 2), ",")
            If Not bDevListedByMdl Then
                strClip = strClip & vbNewLine & Microsoft.VisualBasic.Mid(strLstCpy, 1, intComma1 - 1)
                strLstCpy = ""
            Else
                strClip = strClip & vbNewLine & Microsoft.VisualBasic.Mid(strLstCpy, 1, intComma1 - 1) & vbTab & Microsoft.VisualBasic.Mid(strLstCpy, intComma1 + 2, intComma2 - 1)
            End If
        Next
        My.Computer.Clipboard.SetText(strClip)
        Beep()
    End Sub
End Class ' form
