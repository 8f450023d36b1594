' Searches CSV device lists and wall-chart CSV files for an IC part number, a module or adapter
' name, or an array size, and shows each match as one fixed-width text row in lstDevices. The
' button handlers choose which files to read and pass each one to FindPNMatches or
' FindArrayMatches. Those methods parse the file into a 1-based row/column array, filter the rows,
' then pad or cut each field to a column width and append the row to the list. strLastUsed records
' which search filled the list, so saving can name the file after that search's input.
' Double-clicking a row slices those fixed-width columns back out into the main menu form.
Imports System.Text
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Public Class frmFindDevice
    ''' <summary>
    ''' Set to "ICPN", "Module" or "Array" at the end of a search; btnSaveList_Click uses it to pick
    ''' the default file name, which stays empty if no search has completed yet.
    ''' </summary>
    Dim strLastUsed As String
    ''' <summary>
    ''' Hooks every radio button placed directly inside grpSource to RB_Checkedchanged, whose body
    ''' is empty, then preselects the Logic type for the "LogicPak" programmer or when LogicDevice
    ''' is set.
    ''' </summary>
    Private Sub frmFindDevice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only direct children are visited, so a radio button nested in another container inside
        ' grpSource is not hooked.
        For Each ctrl As Control In grpSource.Controls
            If TypeOf (ctrl) Is RadioButton Then
                Dim rdoBtn As RadioButton = CType(ctrl, RadioButton)
                AddHandler rdoBtn.CheckedChanged, AddressOf RB_Checkedchanged
            End If
        Next ctrl
        If strModel = "LogicPak" Or LogicDevice Then
            rbtlogic.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Validates the input, picks the Logic, Micro or Mem file suffix, then searches either
    ''' programmer device lists (rbtDevList) or the single wall chart (rbWallChart); for Memory and
    ''' Micro types it afterwards looks up the array size in the wall chart.
    ''' </summary>
    Private Sub btnFindPN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindPN.Click
        ' Either field is enough: with only a version, the empty part number is a substring of any
        ' non-empty searched field, so the version filter alone decides which rows are listed.
        If txtICPN.Text = "" And txtVer.Text = "" Then
            MsgBox("Must Enter IC P/N or Minimum Version. Will Abort!", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Trimming happens after the emptiness check, so a part number of only spaces passes the
        ' check and then searches as an empty string.
        txtICPN.Text = Trim(txtICPN.Text)
        ' The search mode is not validated; with neither rbtDevList nor rbWallChart checked, no
        ' list is searched and only the array-size lookup can run.
        If rbtlogic.Checked = False And rbtMemory.Checked = False And rbtMicro.Checked = False Then
            MsgBox("Must Select IC Type. Will Abort!", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Dim DeviceFileName As String = ""
        Dim strModelDevListFileName As String = ""
        Dim blnFound As Boolean = False

        lstDevices.Items.Clear()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim strFileName As String = ""
        If rbtlogic.Checked Then
            strFileName = "Logic.csv"
        End If
        If rbtMicro.Checked Then
            strFileName = "Micro.csv"
        End If
        If rbtMemory.Checked Then
            strFileName = "Mem.csv"
        End If
        ' Walks programmer slots 1 to 20 and skips the slots that have no file for the chosen
        ' type: Logic skips 1, 4, 5, 9 and 11 to 14; Micro skips 2 to 5; Memory skips 3.
        If rbtDevList.Checked Then
            For i = 1 To 20
                If rbtlogic.Checked Then
                    ' And binds tighter than Or, so this reads as 1, 4, 5, 9, or any value from 11
                    ' through 14.
                    If i = 1 Or i = 4 Or i = 5 Or i = 9 Or i >= 11 And i <= 14 Then Continue For
                ElseIf rbtMicro.Checked Then
                    If i = 2 Or i = 3 Or i = 4 Or i = 5 Then Continue For
                ElseIf rbtMemory.Checked Then
                    If i = 3 Then Continue For
                End If
                ' Each case sets the file to read, the label that prefixes every result row, and
                ' blnFound when the Main Menu programmer (strModel) is this slot's programmer.
                ' Slots 17 to 20 read the same UniFamily file under four different labels.
                Select Case i
                    Case 1
                        DeviceFileName = "22" & strFileName
                        strModelDevListFileName = "Series 22"
                        If strModel = "Series 22" Then blnFound = True
                    Case 2
                        DeviceFileName = "60" & strFileName
                        strModelDevListFileName = "Model 60"
                        If strModel = "Model 60" Then blnFound = True
                    Case 3
                        ' Only Logic reaches slot 3, because Micro and Memory both skip it, so
                        ' this fixed name needs no type suffix.
                        DeviceFileName = "Logicpak.csv"
                        strModelDevListFileName = "LogicPAK"
                        If strModel = "LogicPak" Then blnFound = True
                    Case 4
                        ' Only Memory reaches slot 4, giving "GangpakMem.csv".
                        DeviceFileName = "Gangpak" & strFileName
                        strModelDevListFileName = "Gangpak"
                        If strModel = "GangPak" Then blnFound = True
                    Case 5
                        ' Only Memory reaches slot 5, because Logic and Micro both skip it.
                        DeviceFileName = "MOSpakMem.csv"
                        strModelDevListFileName = "MOSPak"
                        If strModel = "MOSPak" Then blnFound = True
                    Case 6
                        DeviceFileName = "Unipak" & strFileName
                        strModelDevListFileName = "Unipak"
                        If strModel = "UniPak" Then blnFound = True
                    Case 7
                        DeviceFileName = "Unipak2" & strFileName
                        strModelDevListFileName = "Unipak2"
                        If strModel = "UniPak2" Then blnFound = True
                    Case 8
                        DeviceFileName = "Unipak2b" & strFileName
                        strModelDevListFileName = "Unipak2B"
                        If strModel = "UniPak2B" Then blnFound = True
                    Case 9 'copied from M60
                        DeviceFileName = "201" & strFileName
                        strModelDevListFileName = "201"
                        If strModel = "201" Then blnFound = True
                    Case 10 'copied from M60
                        DeviceFileName = "212" & strFileName
                        strModelDevListFileName = "212"
                        If strModel = "212" Then blnFound = True
                    Case 11
                        DeviceFileName = "280" & strFileName
                        strModelDevListFileName = "280"
                        If strModel = "280" Then blnFound = True
                    Case 12 'copied from M60
                        DeviceFileName = "288" & strFileName
                        strModelDevListFileName = "288"
                        If strModel = "288" Then blnFound = True
                    Case 13 'copied from M60
                        DeviceFileName = "1000" & strFileName
                        strModelDevListFileName = "1000"
                        ' The row label is "1000" while strModel is matched as "Series 1000"; the
                        ' double-click handler accepts the same pairing.
                        If strModel = "Series 1000" Then blnFound = True
                    Case 14
                        DeviceFileName = "PSX500" & strFileName
                        strModelDevListFileName = "PSX500/1000"
                        If strModel = "PSX500/1000" Then blnFound = True
                    Case 15
                        DeviceFileName = "Stag3000" & strFileName
                        strModelDevListFileName = "Stag3000"
                        If strModel = "Stag3000" Then blnFound = True
                    Case 16
                        DeviceFileName = "GQ-4X" & strFileName
                        strModelDevListFileName = "GQ-4X"
                        ' blnFound is never set for this slot, so the GQ-4X list is searched only
                        ' when chkAllPrgs is ticked.
                        blnFound = False
                    Case 17 'copied from M60
                        DeviceFileName = "UniFamily-" & strFileName
                        strModelDevListFileName = "Unisite"
                        If strModel = "UniSite" Then blnFound = True
                    Case 18 'copied from M60
                        DeviceFileName = "UniFamily-" & strFileName
                        strModelDevListFileName = "2900"
                        If strModel = "2900" Then blnFound = True
                    Case 19 'copied from M60
                        DeviceFileName = "UniFamily-" & strFileName
                        strModelDevListFileName = "3900"
                        If strModel = "3900" Then blnFound = True
                    Case 20 'copied from M60
                        DeviceFileName = "UniFamily-" & strFileName
                        strModelDevListFileName = "AutoSite"
                        If strModel = "AutoSite" Then blnFound = True
                End Select
                ' chkAllPrgs searches every slot that was not skipped; otherwise only the slot
                ' matching strModel is searched. blnFound is reset so the next slot needs its own
                ' match.
                If chkAllPrgs.Checked Or blnFound Then
                    ' Results accumulate in lstDevices across slots; FindPNMatches appends and
                    ' never clears, which is why the list is cleared once before the loop.
                    FindPNMatches(DeviceFileName, strModelDevListFileName, "P/N", txtICPN.Text)
                    blnFound = False
                    ' FindPNMatches has refused the version, so no other list is searched.
                    If Not txtVer.Text = "" And Val(txtVer.Text) = 0 Then Exit For
                End If
            Next i
        ElseIf rbWallChart.Checked Then
            ' strModelDevListFileName is still empty here, which is harmless because FindPNMatches
            ' adds no programmer label to wall-chart rows.
            FindPNMatches("86WChart-" & strFileName, strModelDevListFileName, "P/N", txtICPN.Text)
        End If
        'Finds Array Size and Block Size
        If rbtlogic.Checked = False And rbWallChart.Checked = False Then
            'Code for determining 'Array Size / Block Size' from Wall Charts
            If rbtMemory.Checked Then
                strFileName = "86WChart-Mem.csv"
            Else 'Must be Micro
                strFileName = "86WChart-Micro.csv"
            End If
            ' Scans the wall chart line by line and stops at the first line containing the part
            ' number, so only that line fills txtArraySize. Commas are counted raw here, without
            ' the quote handling that TextFieldParser gives the other searches.
            Using objReader As New StreamReader(strFileName)
                ' This text remains when no line matches, and the search still stops at the first
                ' matching line even if parsing that line fails.
                txtArraySize.Text = "Not Found in Wall Chart"
                Dim strLine, strPart As String
                Do While objReader.EndOfStream = False
                    'Read a line of the file
                    strLine = objReader.ReadLine
                    strPart = strLine
                    Dim CharLocation As Integer = 0
                    Dim SecCharLocation As Integer = 0
                    Dim LastChar As Integer = 0
                    'Search string for incoming IC
                    If Mid(strLine, 3, (Len(strLine) - 3)).Contains(txtICPN.Text) = True Then
                        Try
                            ' Each pass strips one comma-separated field from strPart.
                            ' CharLocation sums the first three comma offsets (the position of the
                            ' 3rd comma) and SecCharLocation sums four (the 4th comma). LastChar
                            ' ends as the length of field 5 plus one. For "a,bb,c,PN1,64x8,rest"
                            ' the commas are at 2, 5, 7, 11 and 16, giving CharLocation 7,
                            ' SecCharLocation 11 and LastChar 5.
                            For i = 1 To 5
                                If (i < 4) Then
                                    CharLocation = InStr(strPart, ",") + CharLocation
                                End If
                                If (i < 5) Then
                                    SecCharLocation = InStr(strPart, ",") + SecCharLocation
                                End If
                                LastChar = InStr(strPart, ",")
                                strPart = Microsoft.VisualBasic.Right(strPart, Len(strPart) - LastChar)
                            Next
                            ' Field 5 is the array size; with the example above, Mid(line, 12, 4)
                            ' gives "64x8".
                            txtArraySize.Text = Trim(Mid(strLine, SecCharLocation + 1, LastChar - 1))
                            ' Field 4 is the part number; with the example, Mid(line, 8, 3) gives
                            ' "PN1".
                            Dim strICPN As String = Trim(Mid(strLine, CharLocation + 1, SecCharLocation - 1 - CharLocation))
                            Dim CharLoc As Integer = InStr(txtArraySize.Text, "x")
                            ' The conversions from text to Integer throw when there is no "x" or
                            ' when either side is not numeric; the Catch then leaves txtArraySize
                            ' holding the bare field set just above.
                            Dim intArrayWord As Integer = Microsoft.VisualBasic.Left(txtArraySize.Text, CharLoc - 1)
                            Dim intArrayBlock As Integer = Mid(txtArraySize.Text, CharLoc + 1, Len(txtArraySize.Text) - CharLoc)
                            ' With the example the result is "PN1: 64x8 / 40", because Hex(64) is
                            ' "40".
                            txtArraySize.Text = strICPN & ": " & txtArraySize.Text & " / " & Hex(intArrayWord)
                        Catch ex As Exception
                            'Do nothing
                        End Try
                        Exit Do
                    End If
                Loop
            End Using
        End If

        Beep()
        ' Counted before the not-found line is added.
        txtQty.Text = lstDevices.Items.Count
        ' The placeholder row keeps the count above at 0, but the list now holds one item, so
        ' saving is still allowed.
        If lstDevices.Items.Count = 0 Then
            lstDevices.Items.Add("***P/N not found!")
            txtICPN.SelectAll()
        End If
        strLastUsed = "ICPN"

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Loads a wall-chart CSV into a 1-based array and lists every data row whose array-size column
    ''' contains the search text, formatted in padded columns like the part-number search. It sets
    ''' strLastUsed and txtQty itself, and reports no match with a message box instead of a
    ''' placeholder row.
    ''' </summary>
    Private Sub FindArrayMatches(ByVal strDeviceFileName As String, ByVal strSearchString As String)
        Dim chReadAbleArray(,) As Object
        Dim iArrayLines As Integer = Nothing
        Dim iChar As Integer = Nothing
        Dim iDev As Integer = Nothing
        Dim iField As Integer = Nothing
        Dim blnFound As Boolean = Nothing
        Dim blnMem As Boolean = False
        Dim blnMicro As Boolean = False
        Dim iPadright As Integer = Nothing
        Dim iArraySize As Integer = Nothing
        Dim iBlockSize As Integer = Nothing
        Dim i As Integer = Nothing
        Dim iCount As Integer = 0
        Dim intCount As Integer = 0
        Dim intColon As Integer = 0
        Dim iSearchStringLocation As Integer = Nothing
        Dim strFound As String = ""
        Dim strTemp As String = ""
        Dim strTempFound As String = ""
        Dim strSearch As String = ""
        Dim strICPN As String = ""

        ' The lines are read only to count them and size the array; the file is then parsed a
        ' second time with TextFieldParser.
        Dim viewallarraylines() As String = System.IO.File.ReadAllLines(strDeviceFileName)
        iArrayLines = viewallarraylines.Length

        ' Only the two wall-chart names resize the array, and btnFindArray_Click passes only those
        ' two; the 2x2 size would not hold a real file.
        ReDim chReadAbleArray(1, 1)

        blnFound = False
        blnMem = False
        blnMicro = False
        If strDeviceFileName = "86WChart-Mem.csv" Then
            ' Fields are stored from index 1, so row 0 and column 0 stay unused and data columns 1
            ' to 17 are available.
            ReDim chReadAbleArray(iArrayLines, 17)
            'field count = 18.  Zero based so (max of field-1)
            blnMem = True
        ElseIf strDeviceFileName = "86WChart-Micro.csv" Then
            ReDim chReadAbleArray(iArrayLines, 18)
            'field count = 19.  Zero based so (max of field-1)
            blnMicro = True
        End If
        ' Loop through each field in each line. 
        Dim currentPartRow As String() 'This is strPart of line
        iArrayLines = viewallarraylines.Length
        Try
            ' TextFieldParser splits on commas and honours quoted fields, so a quoted field
            ' containing a comma stays one field.
            Using MyMZReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(strDeviceFileName)
                MyMZReader.TextFieldType = FileIO.FieldType.Delimited
                MyMZReader.SetDelimiters(",")

                ' The first line read, the header, lands in row 1, and the search loop starts at
                ' row 2 to skip it.
                iDev = 1
                iField = 1 'zero based. 0 thru 17  or 0 thru 18
                While Not MyMZReader.EndOfData
                    Try
                        currentPartRow = MyMZReader.ReadFields()
                        For Each strPart As String In currentPartRow
                            chReadAbleArray(iDev, iField) = strPart
                            iField += 1
                        Next
                        ' A line that throws MalformedLineException does not advance iDev, so
                        ' later rows move up and rows at the end of the array are left Nothing.
                        iDev += 1
                        iField = 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        Beep()
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
            End Using
        Catch ex As Exception
            Beep()
            ' Any other exception while parsing ends the search before any row is added, leaving
            ' strLastUsed and txtQty unchanged.
            MsgBox("Error reading IC part numbers File: " & DevFileName & vbCrLf & _
                "Will abort!")
            Exit Sub
        End Try

        strFound = ""
        strTemp = ""
        ' intCount is the last column copied into a result row: 17 for the memory chart and 18 for
        ' the micro chart.
        If blnMem Then
            intCount = 17
        End If
        If blnMicro Then
            intCount = 18
        End If
        For iDev = 2 To iArrayLines

            ' Column 5 holds the array/block size, and the match is on a substring, so searching
            ' "4x8" also lists "64x8" and "1024x8".
            strFound = chReadAbleArray(iDev, 5) 'The array Size/Block Size
            ' A Nothing cell compares equal to "", so the unfilled rows at the end are skipped
            ' here as well.
            If chReadAbleArray(iDev, 5) = "" Then
                'Entry is empty
            ElseIf InStr(strFound, strSearchString) Then
                'We are building string in the manner below:
                'Array/Block, Pins, Mfg, P/N, Type, S22ver, UnipakVer, Unipak2Ver, Unipak2bVer, GangPak Ver
                '1/2, 10, AMD, 8256-280, Mem, 1, 3, 31,32,4,4,5,2,4/ each field on new line
                For iField = 2 To intCount    'Contains IC Info on a line in .csv format
                    ' Column 3 is never written to the output row.
                    If iField = 3 Then Continue For
                    ' Each case sets the width for its column. Cases with no default (11, 12, 16,
                    ' 17, 18) depend on the chart flags; for these two charts every one of those
                    ' cases assigns a width.
                    Select Case iField
                        Case 2 'Array Size /Block Size
                            iPadright = 15
                            If blnMem Then iPadright = 12
                            If blnMicro Then iPadright = 11
                        Case 4 'Pins
                            iPadright = 16
                            If blnMem Then iPadright = 12
                            If blnMicro Then iPadright = 9
                        Case 5 'Mfg
                            iPadright = 7
                            If blnMem Then iPadright = 10
                            If blnMicro Then iPadright = 7
                        Case 6 'P/N
                            iPadright = 9
                            ' The second assignment wins, so the P/N column is 4 wide for both
                            ' charts.
                            iPadright = 4
                        Case 7 'Type of Device - memory (FWH, FWB, etc.)
                            iPadright = 10
                            If blnMem Then iPadright = 7
                            If blnMicro Then iPadright = 6
                        Case 8 'Family/PinOut String
                            iPadright = 13
                            If blnMem Or blnMicro Then iPadright = 3
                        Case 9 '/Site/Adapter Version
                            iPadright = 6
                            If blnMem Or blnMicro Then iPadright = 4
                        Case 10 'Series 22/ Adapter
                            iPadright = 5
                            If blnMem Then iPadright = 9
                            If blnMicro Then iPadright = 10
                        Case 11 'Series 22 Adapter Version
                            If blnMem Or blnMicro Then iPadright = 4
                        Case 12 'Unipak Adapter
                            If blnMem Or blnMicro Then iPadright = 9
                        Case 13 'Unipak Adapter Version
                            iPadright = 5
                            If blnMem Or blnMicro Then iPadright = 4
                        Case 14 'Unipak2 Adapter
                            iPadright = 5
                            If blnMem Or blnMicro Then iPadright = 9
                        Case 15 'Unipak2 Adapter Ver
                            iPadright = 5
                            If blnMem Or blnMicro Then iPadright = 4
                        Case 16 'Unipak2b/Cartridge
                            If blnMem Or blnMicro Then iPadright = 9
                        Case 17 'Unipak2b/Cartridge Version
                            If blnMem Then iPadright = 4
                            If blnMicro Then iPadright = 2
                        Case 18 'Product Code / Adapter (S22)
                            If blnMicro Then iPadright = 12
                    End Select
                    ' An absent field adds no padding, so the later columns of that row shift
                    ' left.
                    If IsNothing(chReadAbleArray(iDev, iField)) Then
                        strTemp = strTemp + ""
                    ElseIf Len(chReadAbleArray(iDev, iField)) <= iPadright Then
                        strTemp = strTemp & chReadAbleArray(iDev, iField).padright(iPadright)
                    Else
                        'cut off data that won't fit in field on screen.
                        strTemp = strTemp & Mid(chReadAbleArray(iDev, iField), 1, iPadright)
                    End If
                    ' For memory rows a slash follows columns 9, 11, 13 and 15, pairing each
                    ' version with the adapter after it, as in the "S22V/Adapt" header.
                    If blnMem And ((iField = 9) Or (iField = 11) Or (iField = 13) Or (iField = 15)) Then strTemp &= "/"

                Next iField
                lstDevices.Items.Add(strTemp)
                ' strTemp is reset for each matching row, since it is built by appending.
                strTemp = ""
            End If

        Next iDev
        Beep()
        If lstDevices.Items.Count = 0 Then
            MsgBox("Match not found!", MsgBoxStyle.Exclamation)
        End If
        strLastUsed = "Array"
        txtQty.Text = lstDevices.Items.Count
    End Sub
    ''' <summary>
    ''' Parses one device list or wall chart and appends matching rows to lstDevices without
    ''' clearing it. Rows pass an optional version filter, then a substring match on the part-number
    ''' column (Type "P/N") or the module column (any other Type). Device-list rows are prefixed
    ''' with the Model label. Finally the search can restart with a rewritten search string: hyphens
    ''' removed for modules, or a "C" inserted after a leading "27" for part numbers.
    ''' </summary>
    Private Sub FindPNMatches(ByVal strDeviceFileName As String, ByVal Model As String, ByVal [Type] As String, ByVal strSearchString As String)
        Dim chReadAbleArray(,) As Object
        Dim iArrayLines As Integer = Nothing
        Dim iChar As Integer = Nothing
        Dim iDev As Integer = Nothing
        Dim iField As Integer = Nothing
        Dim blnFound As Boolean = False
        Dim blnAll86files As Boolean = False
        Dim blnLogic As Boolean = False
        Dim blnMem As Boolean = False
        Dim blnMicro As Boolean = False
        Dim iPadright As Integer = Nothing
        Dim iSampCtrl As Integer = Nothing
        Dim i As Integer = Nothing
        Dim iCount As Integer = 0
        Dim intCount As Integer = 0
        Dim iSearchStringLocation As Integer = Nothing
        Dim strFound As String = ""
        Dim strTemp As String = ""
        Dim strTempFound As String = ""
        Dim strSearch As String = ""
        Dim strICPN As String = ""
        Dim ModelPad As String = ""

        ' Any file whose name starts with "86WChart" is a wall chart: its rows carry no programmer
        ' prefix and use wall-chart column positions.
        If Microsoft.VisualBasic.Left(strDeviceFileName, 8) = "86WChart" Then
            blnAll86files = True
        End If
        If strDeviceFileName = "86WChart-Logic.csv" Then
            blnLogic = True
        End If
        If strDeviceFileName = "86WChart-Mem.csv" Then
            blnMem = True
        End If
        If strDeviceFileName = "86WChart-Micro.csv" Then
            blnMicro = True
        End If

        ' The line count only sizes the array; the If chain below always resizes it again, because
        ' its Else covers every other name.
        Dim viewallarraylines() As String = System.IO.File.ReadAllLines(strDeviceFileName)
        ReDim chReadAbleArray(1, 1) 'declared above for every use; re-declared here for subsequent uses
        iArrayLines = viewallarraylines.Length
        ReDim chReadAbleArray(iArrayLines, 7) 'iArrayLines zero based so (max of row-1); 7 is zero-based max of colums (8-1) the columns we use
        If strDeviceFileName = "86WChart-Logic.csv" Then
            ReDim chReadAbleArray(iArrayLines, 15) 'field count = 16. Zero based so (max of field-1)
            ' This header text labels the list and is also the first line written by
            ' btnSaveList_Click.
            lblFndDevLabel.Text = "Mfg,        Device,         Type, Pins,Fam/Pin, LPak V.;Adapt;Adapt V., DesignAdap;V., M60 V.;Adapt, Abel V."
        ElseIf strDeviceFileName = "86WChart-Mem.csv" Then
            ReDim chReadAbleArray(iArrayLines, 17)
            'field count = 18.  Zero based so (max of field-1)
            lblFndDevLabel.Text = "Mfg,        Device,     Array Sz,Pins,Fm/Pn,Typ,S22V/Adapt,   UniV/Adapt,  Uni2V/Adapt,  Uni2BV/Cart,  GangV"
        ElseIf strDeviceFileName = "86WChart-Micro.csv" Then
            ReDim chReadAbleArray(iArrayLines, 18)
            'field count = 19.  Zero based so (max of field-1)
            lblFndDevLabel.Text = "Mfg,       Device,  Array,Pin,Fm/Pn,Typ,S22V/Adapt,   UniV/Adapt,  Uni2V/Adapt, Uni2BV/Cart,GngV,Charactzer"
        ElseIf InStr(strDeviceFileName, "UniFamily") Then
            ReDim chReadAbleArray(iArrayLines, 12)
            'field count = 13.  Zero based so (max of field-1)
            lblFndDevLabel.Text = "Programmer, Company,       P/N,            Type,  Pkg,     Base/Module,           Ver,  Notes, Pins"
        Else
            ReDim chReadAbleArray(iArrayLines, 12)
            'field count = 13.  Zero based so (max of field-1)
            lblFndDevLabel.Text = "Programmer, Company,       P/N,            Type,  Pkg,     Fm/Pinout,Adapter,     Ver,  Notes"
        End If

' Both retries at the end jump back here, rereading the file into the same array from row 1 and
' searching again with the altered string.
ReadDevFile:
        Try
            Using MyMZReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(strDeviceFileName)
                MyMZReader.TextFieldType = FileIO.FieldType.Delimited
                MyMZReader.SetDelimiters(",")

                ' Rows and fields are stored from index 1, so the header ends up in row 1 and
                ' field n in column n.
                iDev = 1
                iField = 1 'zero based. 0 thru 12  or 0 thru 15 or
                While Not MyMZReader.EndOfData
                    Try
                        Dim currentPartRow As String() = MyMZReader.ReadFields()
                        For Each strPart As String In currentPartRow
                            chReadAbleArray(iDev, iField) = strPart
                            iField += 1
                        Next
                        iDev += 1
                        iField = 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        Beep()
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
            End Using
        Catch ex As Exception
            Beep()
            ' On a read failure the retry jumps are never reached, because the method exits here.
            MsgBox("Error reading IC part numbers File: " & DevFileName & vbCrLf & _
                "Will abort!")
            Exit Sub
        End Try

        Dim strDEV As String = ""
        Dim strDEVFound As String = "" 'Assigned below

        ' intPadR is the last column copied into a result row: 10 by default, 11 for bUniFamily,
        ' 15, 17 or 18 for the logic, memory and micro charts; later assignments win.
        Dim intPadR As Integer = 10 'Sets pad length for non-Memory, non-Micro searches
        If bUniFamily Then intPadR = 11
        If blnLogic Then intPadR = 15
        If blnMem Then intPadR = 17
        If blnMicro Then intPadR = 18

        Dim strFndVer As String = ""
        ' Starts at row 2 to skip the header and runs to the file's line count, so rows beyond
        ' those parsed hold Nothing.
        For iDev = 2 To iArrayLines
            If Not txtVer.Text = "" Then
                ' Val gives 0 for text such as "abc" and also for "0", and both end the search.
                ' The callers test the same condition to stop searching further files. The check
                ' only runs when the file has at least two lines.
                If Val(txtVer.Text) = 0 Then
                    MsgBox("Version must be numeric only!", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                ' Column 9 holds the version; while a version filter is set, rows without a
                ' version are left out.
                If chReadAbleArray(iDev, 9) = "" Then Continue For
                strFndVer = chReadAbleArray(iDev, 9)
                ' A leading non-digit is dropped before comparing, so "R2.1" compares as 2.1.
                If Not IsNumeric(Microsoft.VisualBasic.Left(strFndVer, 1)) Then 'accomodate Top Gun and wall chart versions as Rx.y vs. x.y 
                    strFndVer = Microsoft.VisualBasic.Right(strFndVer, Len(strFndVer) - 1)
                End If
                ' With txtVer "2", Minimum keeps "2.1" and drops "R1.5" (1.5); Maximum does the
                ' reverse; Exact keeps only 2. If none of the three is checked, every row with a
                ' version passes.
                If rbtExact.Checked = True Then
                    If Val(strFndVer) <> txtVer.Text Then Continue For
                ElseIf rbtMax.Checked = True Then
                    If Val(strFndVer) > txtVer.Text Then Continue For
                ElseIf rbtMin.Checked = True Then
                    If Val(strFndVer) < txtVer.Text Then Continue For
                End If
            End If
            If blnAll86files = False Then  ' Wall charts have model names in each row
                ' The label is padded to 12 characters; every label passed in is at most 11
                ' characters long, and double-click reads the programmer back from these first 12
                ' characters.
                strDEVFound = Model & Space(12 - Len(Model))
            End If
            If blnAll86files = False Then
                ' Device lists hold the part number in column 4 and the module in column 8.
                If [Type] = "P/N" Then
                    strDEV = chReadAbleArray(iDev, 4)
                    If Microsoft.VisualBasic.Left(strDeviceFileName, 8) = "86WChart" Then
                        strDEV = chReadAbleArray(iDev, 3)
                    End If
                Else
                    strDEV = chReadAbleArray(iDev, 8)
                    ' Only btnFindModule_Click passes exactly "UniSite" (the part-number search
                    ' passes "Unisite"), so only the module search matches column 7 and column 8
                    ' joined by a space.
                    If Model = "UniSite" Then
                        strDEV = chReadAbleArray(iDev, 7) & " " & chReadAbleArray(iDev, 8)
                    End If
                End If
            Else
                If [Type] = "P/N" Then
                    strDEV = chReadAbleArray(iDev, 4)
                Else
                    strDEV = chReadAbleArray(iDev, 8)
                End If
            End If

            ' This skip comes after the version filter, so "Generic" rows are never listed,
            ' whatever the search.
            If InStr(chReadAbleArray(iDev, 2), "Generic") Then Continue For 'accomodate 1986 Wall Chart "Generic" Modules
            'Finally search 
            If InStr(strDEV, strSearchString) Then
                'We are building string in the manner below:
                'Array/Block, Pins, Mfg, P/N, Type, S22ver, UnipakVer, Unipak2Ver, Unipak2bVer, GangPak Ver
                '1/2, 10, AMD, 8256-280, Mem, 1, 3, 31,32,4,4,5,2,4/ each field on new line
                For iField = 2 To intPadR    'Contains IC Info on a line in .csv format
                    ' Columns 2 through intPadR are copied, leaving out column 3.
                    If iField = 3 Then Continue For
                    ' Cases 11, 12, 16, 17 and 18 assign nothing for plain device lists, so such a
                    ' column keeps the width of the column before it. For example, a UniFamily
                    ' list gets 6 at column 10 and column 11 reuses 6.
                    Select Case iField
                        Case 2 'Array Size /Block Size
                            iPadright = 15
                            If blnAll86files Then iPadright = 12
                            If blnMicro Then iPadright = 11
                        Case 4 'Pins
                            iPadright = 16
                            If blnMem Then iPadright = 12
                            If blnMicro Then iPadright = 9
                        Case 5 'Mfg
                            iPadright = 7
                            If blnMem Then iPadright = 10
                            If blnMicro Then iPadright = 7
                        Case 6 'P/N
                            iPadright = 9
                            If blnLogic Or blnMem Then iPadright = 4
                            If blnMicro Then iPadright = 4
                        Case 7 'Type of Device - memory (FWH, FWB, etc.)
                            iPadright = 10
                            If blnMem Then iPadright = 7
                            If blnMicro Then iPadright = 6
                            If bUniFamily Then iPadright = 20
                        Case 8 'Family/PinOut String
                            iPadright = 13
                            If blnLogic Then iPadright = 7
                            If blnMem Or blnMicro Then iPadright = 3
                            If bUniFamily Then iPadright = 15
                        Case 9 '/Site/Adapter Version
                            iPadright = 6
                            If blnLogic Then iPadright = 11
                            If blnMem Or blnMicro Then iPadright = 4
                        Case 10 'Series 22/ Adapter
                            iPadright = 5
                            If blnMem Then iPadright = 9
                            If blnMicro Then iPadright = 10
                            If bUniFamily Then iPadright = 6
                        Case 11 'Series 22 Adapter Version
                            If blnMem Or blnMicro Then iPadright = 4
                            If blnLogic Then iPadright = 10
                        Case 12 'Unipak Adapter
                            If blnMem Or blnMicro Then iPadright = 9
                            If blnLogic Then iPadright = 5
                        Case 13 'Unipak Adapter Version
                            iPadright = 5
                            If blnLogic Then iPadright = 5
                            If blnMem Or blnMicro Then iPadright = 4
                        Case 14 'Unipak2 Adapter
                            iPadright = 5
                            If blnLogic Then iPadright = 9
                            If blnMem Or blnMicro Then iPadright = 9
                        Case 15 'Unipak2 Adapter Ver
                            iPadright = 5
                            If blnMem Or blnMicro Then iPadright = 4
                        Case 16 'Unipak2b/Cartridge
                            If blnMem Or blnMicro Then iPadright = 9
                        Case 17 'Unipak2b/Cartridge Version
                            If blnMem Then iPadright = 4
                            If blnMicro Then iPadright = 2
                        Case 18 'Product Code / Adapter (S22)
                            If blnMicro Then iPadright = 12
                    End Select

                    ' For GQ-4X rows, column 6 becomes blanks of its width and column 8 is
                    ' appended whole, with no padding or cut.
                    If Model = "GQ-4X" And iField = 6 Then
                        strDEVFound &= Space(iPadright)
                    ElseIf Model = "GQ-4X" And iField = 8 Then
                        strDEVFound = strDEVFound & chReadAbleArray(iDev, iField)
                    ElseIf IsNothing(chReadAbleArray(iDev, iField)) Then
                        strDEVFound = strDEVFound + ""
                    ElseIf Len(chReadAbleArray(iDev, iField)) <= iPadright Then
                        ' When bUniFamily is set, columns 7 and 8 that fit their width are written
                        ' as 12 blanks in place of their text; only longer values are cut and
                        ' kept.
                        If bUniFamily And (iField = 7 Or iField = 8) Then 'Keeps UniSite Mfg (Univ for 3900) in alignment
                            strDEVFound &= " ".PadRight(12)
                        Else
                            strDEVFound = strDEVFound & chReadAbleArray(iDev, iField).padright(iPadright)
                        End If
                    Else
                        'cut off data that won't fit in field on screen.
                        strDEVFound = strDEVFound & Mid(chReadAbleArray(iDev, iField), 1, iPadright)

                    End If
                    ' As in FindArrayMatches, memory rows get a slash after columns 9, 11, 13 and
                    ' 15.
                    If blnMem And ((iField = 9) Or (iField = 11) Or (iField = 13) Or (iField = 15)) Then strDEVFound &= "/"
                Next iField
                ' Each matching row is appended, and strDEVFound carries the finished row text.
                lstDevices.Items.Add(strDEVFound)
                ' Device list rows rebuild strDEVFound above. Wall chart rows have no programmer
                ' prefix, so it is emptied here instead.
                If blnAll86files Then strDEVFound = "" 'Clears out model so space isn't added to accomodate the model name
            End If
        Next iDev
        ' A module search containing hyphens runs once more without them, for example "AB-12"
        ' retried as "AB12"; the second pass has no hyphen, so it cannot repeat. Rows found by
        ' either pass are all kept in the list.
        If [Type] = "Module" Then
            If InStr(strSearchString, "-") Then
                strSearchString = Replace(strSearchString, "-", "")
                GoTo ReadDevFile
            End If
        End If
        If [Type] = "P/N" Then
            ' A part number starting "27" but not "27C" is retried with "C" inserted: Mid("2716",
            ' 3, 2) is "16", giving "27C16". The retried string starts "27C", so the jump happens
            ' at most once.
            If Mid(strSearchString, 1, 2) = "27" And Not Mid(strSearchString, 1, 3) = "27C" Then
                strSearchString = Mid(strSearchString, 1, 2) & "C" & Mid(strSearchString, 3, Len(strSearchString) - 2)
                GoTo ReadDevFile
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches every programmer file in a fixed table for the module text, whatever the type
    ''' buttons or the Main Menu programmer say. All rows go into one list, each prefixed with its
    ''' programmer label.
    ''' </summary>
    Private Sub btnFindModule_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindModule.Click
        If txtModule.Text = "" Then
            MsgBox("Must Enter Module or Adapter. Will Abort!", MsgBoxStyle.Critical)
            Exit Sub
        End If
        txtModule.Text = Trim(txtModule.Text)

        Dim strDeviceFileName As String = ""
        Dim strModelDevListFileName As String = ""
        lstDevices.Items.Clear()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        ' Slot 2 is skipped; the other 32 slots each name one file and its row label.
        For i = 1 To 33
            Select Case i
                Case Is = 1
                    strDeviceFileName = "22Mem.csv"
                    strModelDevListFileName = "Series 22"
                Case Is = 2
                    'unused spot
                    Continue For
                Case Is = 3
                    strDeviceFileName = "22Micro.csv"
                    strModelDevListFileName = "Series 22"
                Case Is = 4
                    strDeviceFileName = "60Logic.csv"
                    strModelDevListFileName = "Model 60"
                Case Is = 5
                    strDeviceFileName = "60Mem.csv"
                    strModelDevListFileName = "Model 60"
                Case Is = 6
                    strDeviceFileName = "201Micro.csv"
                    strModelDevListFileName = "201"
                Case Is = 7
                    strDeviceFileName = "201Mem.csv"
                    strModelDevListFileName = "201"
                Case Is = 8
                    strDeviceFileName = "212Logic.csv"
                    strModelDevListFileName = "212"
                Case Is = 9
                    strDeviceFileName = "212Micro.csv"
                    strModelDevListFileName = "212"
                Case Is = 10
                    strDeviceFileName = "280Micro.csv"
                    strModelDevListFileName = "280"
                Case Is = 11
                    strDeviceFileName = "288Micro.csv"
                    strModelDevListFileName = "288"
                Case Is = 12
                    strDeviceFileName = "212Mem.csv"
                    strModelDevListFileName = "212"
                Case Is = 13
                    strDeviceFileName = "280Mem.csv"
                    strModelDevListFileName = "280"
                Case Is = 14
                    strDeviceFileName = "288Mem.csv"
                    strModelDevListFileName = "288"
                Case Is = 15
                    strDeviceFileName = "GangpakMem.csv"
                    strModelDevListFileName = "Gangpak"
                Case Is = 16
                    strDeviceFileName = "Logicpak.csv"
                    strModelDevListFileName = "LogicPAK"
                Case Is = 17
                    strDeviceFileName = "Unipak2Logic.csv"
                    strModelDevListFileName = "Unipak2"
                Case Is = 18
                    strDeviceFileName = "Unipak2Mem.csv"
                    strModelDevListFileName = "Unipak2"
                Case Is = 19
                    strDeviceFileName = "Unipak2Micro.csv"
                    strModelDevListFileName = "Unipak2"
                Case Is = 20
                    strDeviceFileName = "Unipak2bLogic.csv"
                    strModelDevListFileName = "Unipak2B"
                Case Is = 21
                    strDeviceFileName = "Unipak2bMem.csv"
                    strModelDevListFileName = "Unipak2B"
                Case Is = 22
                    strDeviceFileName = "Unipak2bMicro.csv"
                    strModelDevListFileName = "Unipak2B"
                Case Is = 23
                    strDeviceFileName = "1000Mem.csv"
                    strModelDevListFileName = "1000"
                Case Is = 24
                    strDeviceFileName = "1000Micro.csv"
                    strModelDevListFileName = "1000"
                Case Is = 25
                    strDeviceFileName = "PSX500Mem.csv"
                    strModelDevListFileName = "PSX500/1000"
                Case Is = 26
                    strDeviceFileName = "PSX500Micro.csv"
                    strModelDevListFileName = "PSX500/1000"
                Case Is = 27
                    strDeviceFileName = "GQ-4XMem.csv"
                    strModelDevListFileName = "GQ-4X"
                Case Is = 28
                    strDeviceFileName = "GQ-4XLogic.csv"
                    strModelDevListFileName = "GQ-4X"
                Case Is = 29
                    strDeviceFileName = "GQ-4XMicro.csv"
                    strModelDevListFileName = "GQ-4X"
                Case Is = 30
                    strDeviceFileName = "UniFamily-Logic.csv"
                    strModelDevListFileName = "UniSite"
                Case Is = 31
                    strDeviceFileName = "UniFamily-Mem.csv"
                    strModelDevListFileName = "UniSite"
                Case Is = 32
                    strDeviceFileName = "UniFamily-Micro.csv"
                    strModelDevListFileName = "UniSite"
                Case Is = 33
                    strDeviceFileName = "UniFamily-LogicAs.csv"
                    strModelDevListFileName = "UniSite"
            End Select

            FindPNMatches(strDeviceFileName, strModelDevListFileName, "Module", txtModule.Text)
            ' FindPNMatches has already shown the numeric-version message, so the remaining files
            ' are not searched.
            If Not txtVer.Text = "" And Val(txtVer.Text) = 0 Then Exit For
        Next i
        Beep()

        ' As in the part-number search, the count is taken before the not-found row is added.
        txtQty.Text = lstDevices.Items.Count
        If lstDevices.Items.Count = 0 Then
            lstDevices.Items.Add("***Module not found!")
            txtModule.SelectAll()
        End If
        strLastUsed = "Module"

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes the header label and then every list row, placeholder included, to a text file chosen
    ''' in a save dialog; the default name is the input of the last search.
    ''' </summary>
    Private Sub btnSaveList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveList.Click
        Dim strFileName As String = ""

        If lstDevices.Items.Count = 0 Then
            MsgBox("Nothing in List. Will Abort!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If strLastUsed = "ICPN" Then
            strFileName = Trim(txtICPN.Text)
        ElseIf strLastUsed = "Module" Then
            strFileName = Trim(txtModule.Text)
        ElseIf strLastUsed = "Array" Then
            strFileName = Trim(txtSizeArray.Text)
        End If
        Dim strPath As String = ""
        Dim strF As String = ""
        Dim strExt As String = ""

        Using saveFileDial As New SaveFileDialog()
            ' The dialog opens in the folder shown in the main menu's data file box.
            saveFileDial.InitialDirectory = frmMainMenu.txtDataFile.Text
            saveFileDial.FileName = strFileName
            saveFileDial.Title = "Save File As..."
            saveFileDial.Filter = "Text File|*.txt|All files (*.*)|*.*"
            saveFileDial.FilterIndex = 1
            saveFileDial.RestoreDirectory = True
            Dim strBoth As String = ""
            If saveFileDial.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'below returns only fully qualified address. Ex: SaveFileDialog1.FileName Returns C:\Windows\System32\drivers\etc\HOSTS
                strFileName = saveFileDial.FileName
                'below returns C:\Windows\System32\drivers\etc\
                strPath = System.IO.Path.GetDirectoryName(saveFileDial.FileName)
                ' A trailing backslash is added so that path, name and extension join into the
                ' full path shown in the confirmation message.
                If Not Microsoft.VisualBasic.Right(strPath, 1) = "\" Then strPath = strPath & "\"
                'below returns: .txt
                strExt = System.IO.Path.GetExtension(saveFileDial.FileName)
                'below returns just the name: HOSTS
                strF = System.IO.Path.GetFileNameWithoutExtension(saveFileDial.FileName)
            Else
                Exit Sub
            End If
        End Using

        ' The chosen file is created or overwritten; SaveFileDialog asks before overwriting by
        ' default.
        Dim objWriter As IO.StreamWriter = IO.File.CreateText(strFileName)
        objWriter.WriteLine(lblFndDevLabel.Text)
        ' Every item is a string added by this form, so the As String loop variable fits each one.
        For Each itm As String In lstDevices.Items
            objWriter.WriteLine(itm)
        Next itm
        objWriter.Close()
        Beep()
        MsgBox("File saved !" & vbCrLf & strPath & strF & strExt & vbCrLf & "Best viewed in mono-spaced font.", MsgBoxStyle.Information)
        If chkOpnNP.Checked Then
            ' When chkOpnNP is ticked, the saved file is opened with OpenWithNotepad.
            OpenWithNotepad(strFileName)
        End If
    End Sub
    Private Sub txtModule_keyup(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtModule.KeyUp
        ' Enter runs the module search, on key release.
        If e.KeyCode = Keys.Enter Then
            btnFindModule_Click(sender, e)
        End If
    End Sub
    Private Sub txtICPN_keyup(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtICPN.KeyUp
        ' Enter runs the part-number search, on key release.
        If e.KeyCode = Keys.Enter Then
            btnFindPN_Click(sender, e)
        End If
    End Sub
    Private Sub txtSizeArray_keyup(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSizeArray.KeyUp
        ' Enter runs the array-size search, on key release.
        If e.KeyCode = Keys.Enter Then
            btnFindArray_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Every radio button in grpSource is wired here by the Load handler, so anything added to this
    ''' body runs on each change of those buttons.
    ''' </summary>
    Private Sub RB_Checkedchanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnshowNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnshowNotes.Click
        ' The notes form is shown modally, and only when it is not already visible.
        If frmDevNotes.Visible = False Then
            frmDevNotes.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Normalises the entered array size, picks the memory or micro wall chart by the type buttons,
    ''' sets the matching header, clears the list and calls FindArrayMatches.
    ''' </summary>
    Private Sub btnFindArray_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindArray.Click
        ' Lowercasing turns an entered "X" into the "x" the charts use.
        txtSizeArray.Text = LCase(txtSizeArray.Text)
        ' An empty entry is the only input this condition rejects.
        If txtSizeArray.Text = "" And InStr(txtSizeArray.Text, "x") = 0 And InStr(txtSizeArray.Text, "*") = 0 Then
            MsgBox("At minimum, entered Array Size must include 'x', or '*' as alternate character. But usually as example: 256x8." & vbCrLf _
                   & "Will Abort!", MsgBoxStyle.Critical)
            Exit Sub
        End If
        txtSizeArray.Text = Trim(txtSizeArray.Text)
        Dim iDev As Integer = Nothing
        Dim strFileName As String = ""
        Dim strModelDevListFileName As String = ""
        Dim chReadAbleArray(1, 1) As Object
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        If rbtMemory.Checked Then
            strFileName = "86WChart-Mem.csv"
            ReDim chReadAbleArray(iDev, 17)
            'field count = 18.  Zero based so (max of field-1)
            lblFndDevLabel.Text = "Mfg,        Device,     Array Sz,Pins,Fm/Pn,Typ,S22V/Adapt,   UniV/Adapt,  Uni2V/Adapt,  Uni2BV/Cart,  GangV"
        ElseIf rbtMicro.Checked Then
            strFileName = "86WChart-Micro.csv"
            ReDim chReadAbleArray(iDev, 18)
            'field count = 19.  Zero based so (max of field-1)
            lblFndDevLabel.Text = "Mfg,       Device,  Array,Pin,Fm/Pn,Typ,S22V/Adapt,   UniV/Adapt,  Uni2V/Adapt, Uni2BV/Cart,GngV,Charactzer"
        Else
            ' The wait cursor set above is restored here, since this path leaves before the normal
            ' reset at the end.
            MsgBox("Must be Memory or Micro device selection.")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        lstDevices.Items.Clear()
        txtModule.Text = Trim(txtModule.Text)
        ' "*" is turned into "x" only after validation, so "256*8" searches as "256x8".
        txtSizeArray.Text = Replace(txtSizeArray.Text, "*", "x")
        FindArrayMatches(strFileName, txtSizeArray.Text)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub lstDevices_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lstDevices.KeyDown
        ' Ctrl+C copies the selected rows to the clipboard, one per line; with nothing selected
        ' the clipboard is left alone.
        If e.Control AndAlso e.KeyCode = Keys.C Then
            Dim sb As New StringBuilder()
            For Each sr As Object In lstDevices.SelectedItems
                sb.AppendLine(sr.ToString)
            Next
            If sb.Length > 0 Then
                Clipboard.SetText(sb.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the double-clicked row into the main menu by cutting fixed character ranges, then
    ''' closes this form and frmDevSelect. The row must come from the programmer chosen on the Main
    ''' Menu.
    ''' </summary>
    Private Sub lstDevices_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDevices.DoubleClick
        Dim intLocation As Integer = lstDevices.SelectedIndex
        Dim strSelDev As String = lstDevices.SelectedItem
        ' The first 12 characters are the padded programmer label written by FindPNMatches, and it
        ' is compared case-insensitively with strModel.
        Dim strModel86 As String = Trim(Mid(strSelDev, 1, 12))
        If UCase(strModel86) <> UCase(strModel) Then
            ' The empty branch accepts a row labelled "1000" when the Main Menu programmer is
            ' "Series 1000".
            If strModel86 = "1000" And strModel = "Series 1000" Then
            Else
                MsgBox("Programmer of selected device does not agree with selected programmer on Main Menu!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        ' The offsets follow the default device-list widths after the 12-character label: column 2
        ' (15) spans 13-27, column 4 (16) 28-43, column 5 (7) 44-50, column 6 (9) 51-59, column 7
        ' (10) 60-69, column 8 (13) 70-82, column 9 (6) 83-88 and column 10 (5) 89-93.
        Dim strPNmfgr As String = Trim(Mid(strSelDev, 13, 15))
        Dim strPNdev As String = Trim(Mid(strSelDev, 28, 16))
        Dim strPNPkg As String = Trim(Mid(strSelDev, 51, 9))
        Dim strPNFamPin As String = Trim(Mid(strSelDev, 60, 10))
        Dim strPNDevice As String = Trim(Mid(strSelDev, 70, 12))
        Dim strPNversion As String = Trim(Mid(strSelDev, 83, 6))
        Dim strPNNotes As String = Trim(Mid(strSelDev, 89, 5))
        Dim strPNPins As String = Trim(Mid(strSelDev, 96, 5))

        frmMainMenu.txtCompany.Text = strPNmfgr
        frmMainMenu.txtPartNumber.Text = strPNdev
        frmMainMenu.txtPackage.Text = strPNPkg
        frmMainMenu.txtFam_Pin.Text = strPNFamPin
        frmMainMenu.lblICPkg.Text = "IC Package"
        frmMainMenu.lblFamPin.Text = "*Family/Pinout"
        frmMainMenu.lblAdapter.Text = "Min Adap Ver"
        frmMainMenu.txtVer.Text = strPNversion
        frmMainMenu.txtAdapter.Text = "(none)"
        ' When bUniFamily is set, the pins value cut from the row replaces the family/pinout text,
        ' and the label is changed to match.
        If bUniFamily Then ' If UniSite code
            frmMainMenu.txtAdapter.Text = "-"
            frmMainMenu.lblFamPin.Text = "Number of Pins"
            frmMainMenu.txtFam_Pin.Text = strPNPins
        End If
        ' Word and block size are cleared, so no values from an earlier device remain.
        frmMainMenu.txtWordSize.Text = ""
        frmMainMenu.txtBlockSize.Text = ""

        ' DeviceChanged is set to True once the main menu fields have been filled.
        DeviceChanged = True
        Beep()

        ' Both the selection form and this form are closed, which returns control to the main
        ' menu.
        frmDevSelect.Close()
        Me.Close()
    End Sub
End Class
