Module Module2260

    '-------------------------------------------------------------
    '-----------------Global Variable Declarations----------------
    '-------------------------------------------------------------

    Public DecProgTest As Integer
    Public LogicDevice As Boolean
    Public DeviceChanged As Boolean
    Public FormatChanged As Boolean
    Public strBusyColor As Color
    Public strSerPortTimeout As String = "45000"
    Public strSerPortTimeoutShort As String = "2500"
    Public comport As String
    '            These values are used by the MsgBox statement
    Public CriticalOKOnly As Integer = 0
    Public CriticalOKCancel As Integer = 1
    ''' <summary>
    ''' These are sums of MsgBoxStyle flags: 64 information + 1 OK/Cancel = 65, and 32 question + 1
    ''' = 33, + 4 Yes/No = 36, + 3 Yes/No/Cancel = 35.
    ''' </summary>
    Public InfoOKOnly As Integer = 64
    Public InfoOKCancel As Integer = 65
    Public QuestionOKCancel As Integer = 33
    Public QuestionYN As Integer = 36
    Public QuestionYNCancel As Integer = 35
    Public start_time As DateTime
    Public stop_time As DateTime
    Public elapsed_time As TimeSpan
    Public ModelSelected As Boolean
    Public DevFileName As String
    Public strSavedTimeOutSetting As String
    Public strDeviceFootnote As String
    Public Stag3000Changed2Logic As Boolean

    Public strFileName As String
    Public strPath As String
    Public strNameOnly As String
    Public strExtension As String
    Public strFileStatus As String
    Public strCmdStatus As String
    Public strCRC32PathFile As String

    Public Lf As String = "lf"
    Public Cr As String = "cr"
    Public Esc As String = "es"
    Public Tab As String = "tb"
    Public Null As String = "nl"
    Public HT As String = vbTab
    Public strInitialNulls50 As String
    Public strArrowToRubout As String
    Public strEnding2Nulls
    Public strEndingChksum
    Public strEnding50Nulls
    Public strEndingTerm

    Public bfrmXlateFormOpen As Boolean
    Public strSavedCommPort As String
    Public total_time As DateTime

    Public bAutoConnect As Boolean
    Public DevIndex As Integer     ' used to identify devices that are a member of a DevFamily
    Public strLastError As String
    Public strModel As String
    Public grpExtrasState As Boolean
    Public grpMoreState As Boolean

    ' cursor vars
    Public WaitCurPt As Drawing.Point

    ' flags for Unilist and unipak flow
    Public bUniFamily As Boolean
    Public bAbort As Boolean
    Public btn As Button
    Public bUniPak As Boolean

    Public Function GetCenterOfControl(ByVal xControl As Control) As Point
        ' Locates the center of xControl, even if the form is in a Panel
        Dim ptCenterOfControl As Point

        ' The second check below dereferences Parent, so xControl must have a parent.
        If xControl.Parent IsNot Nothing Then
            ptCenterOfControl = xControl.Parent.Location
        End If

        ' The grandparent must be a Form, otherwise the assignment below fails.
        If xControl.Parent.Parent IsNot Nothing Then
            Dim parentForm As Form = xControl.Parent.Parent
            Dim margin As Size = GetFormMargin(parentForm)
            ' The client-area offset is added because the parent location is relative to the
            ' form's client area, not its window edge.
            ptCenterOfControl.X += parentForm.Location.X + margin.Width
            ptCenterOfControl.Y += parentForm.Location.Y + margin.Height
        End If

        ' Width / 2 is floating division. The sum is rounded when stored back to Integer.
        ptCenterOfControl.X += xControl.Location.X + xControl.Width / 2
        ptCenterOfControl.Y += xControl.Location.Y + xControl.Height / 2
        Return ptCenterOfControl
    End Function

    Public Function GetFormMargin(ByVal f As Form) As Size
        Dim formMargin = New Size()
        'Compare client area location on screen with form location on screen
        Dim clt As Rectangle = f.RectangleToScreen(f.ClientRectangle)
        formMargin.Height = clt.Top - f.Top
        formMargin.Width = clt.Left - f.Left
        Return formMargin
    End Function

    Public Function Sumcheck(ByVal returnvalue)
        '******************************************************************************
        '*
        '* Procedure:   Sumcheck()
        '*
        '*  Definition:
        '*
        '*      This function calculates the sum of the ASCII bytes in returnvalue
        '*      then returns the result as a text string
        '*
        '*  calculate the checksum before changing the format of returnvalue
        '******************************************************************************

        Dim Sum As Long
        Dim MaxCheck As String
        Dim i As Object

        Sum = 0
        MaxCheck = ""

        ' Elements are added as numbers, so returnvalue must hold byte values, not characters.
        For i = 0 To returnvalue.length - 1
            Sum = Sum + (returnvalue(i))
        Next

        '  Stag 3000 and b64 programmers
        If (Mid(frmMainMenu.txtIOFormat.Text, 1, 1)) = "D" Then Sum = Sum - 127

        ' The sum is cut to its low 8 hex digits, padded, then split 4+4. For example, 0x1A2B
        ' gives "0000 1A2B", and a sum of 0 less 127 gives Hex "FFFFFFFFFFFFFF81", which becomes
        ' "FFFF FF81".
        MaxCheck = Microsoft.VisualBasic.Right(Hex(Sum), 8)
        If Len(MaxCheck) < 8 Then MaxCheck = StrDup(8 - Len(MaxCheck), "0") + MaxCheck
        MaxCheck = Mid(MaxCheck, 1, Len(MaxCheck) - 4) + " " + Mid(MaxCheck, Len(MaxCheck) - 3, 4)
        Sumcheck = MaxCheck
    End Function

    '******************************************************************************
    '*
    '* Procedure:   FlukeCkSum()
    '*
    '*  Definition:
    '*
    '*      This function calculates the checksum equivalent using the
    '*      same basic algorithm that the fluke firmware uses.
    '*      it returns a 16-bit hex checksum.
    '*
    '******************************************************************************
    Public Function FlukeCkSum(ByVal filedata) As Object
        Dim index As Integer
        Dim counter As UInteger
        Dim i As UInteger
        Dim tap(0 To 5) As UInteger
        Dim value As UInteger
        Dim shift_reg(0 To 16) As UInteger
        Dim feedback As Integer
        Dim nBits As Integer
        Dim y As Long

        feedback = 0
        counter = filedata.Length 'fsize
        For i = 0 To 15
            shift_reg(i) = 0
        Next i
        tap(0) = 6
        tap(1) = 8
        tap(2) = 11
        tap(3) = 15
        tap(4) = 0
        frmMainMenu.txtFlukeSig.Text = ""

        '  Calculates bit-reversed signature for fluke style checksum
        For y = 0 To counter - 1
            value = filedata(y)
            For i = 0 To 4
                index = tap(i)
                If (i = 4) Then
                    shift_reg(index) = value
                Else
                    value = shift_reg(index) Xor value
                End If
                If index = 0 Then
                    index = 15
                Else
                    index = (index - 1)
                End If
                tap(i) = index
            Next i
        Next y
        For i = 0 To 15
            value = shift_reg(i)
            For nBits = 0 To 7
                ' This folds the 16 register bytes, LSB first, through a 16-bit LFSR with feedback
                ' from bits 6, 8, 11 and 15. Because of the final And &H1, bits shifted above bit
                ' 15 never affect the result.
                feedback = ((feedback << 1) Or ((value Xor ((feedback >> 6) Xor (feedback >> 8) Xor (feedback >> 11) Xor (feedback >> 15))) And &H1))
                value = value >> 1
            Next nBits
        Next i
        ' Only the low 16 bits are kept, since Hex of a negative Integer gives 8 digits. The
        ' result is not zero-padded, so 0x003F returns "3F" and empty data returns "0".
        Return Microsoft.VisualBasic.Right(Hex(feedback), 4)
    End Function

    ''' <summary>
    ''' This runs the same algorithm as FlukeCkSum, but writes the signature to txtFlukeSig instead
    ''' of returning it. Keep the two in step.
    ''' </summary>
    Public Sub FlukeCkSm(ByVal filedata As Array)
        Dim index As Integer
        Dim counter As UInteger
        Dim i As UInteger
        Dim tap(0 To 5) As UInteger
        Dim value As UInteger
        Dim shift_reg(0 To 16) As UInteger
        Dim feedback As Integer
        Dim nBits As Integer
        Dim y As Long

        feedback = 0
        counter = filedata.Length 'fsize
        For i = 0 To 15
            shift_reg(i) = 0
        Next i
        tap(0) = 6
        tap(1) = 8
        tap(2) = 11
        tap(3) = 15
        tap(4) = 0
        frmMainMenu.txtFlukeSig.Text = ""
        '  Calculates bit-reversed signature for fluke style checksum
        For y = 0 To counter - 1
            value = filedata(y)
            For i = 0 To 4
                index = tap(i)
                If (i = 4) Then
                    shift_reg(index) = value
                Else
                    value = shift_reg(index) Xor value
                End If
                If index = 0 Then
                    index = 15
                Else
                    index = (index - 1)
                End If
                tap(i) = index
            Next i
        Next y
        For i = 0 To 15
            value = shift_reg(i)
            For nBits = 0 To 7
                feedback = ((feedback << 1) Or ((value Xor ((feedback >> 6) Xor (feedback >> 8) Xor (feedback >> 11) Xor (feedback >> 15))) And &H1))
                value = value >> 1
            Next nBits
        Next i
        frmMainMenu.txtFlukeSig.Text = Microsoft.VisualBasic.Right(Hex(feedback), 4)
    End Sub

    'Controls, Parameters and Checks used during program start-up and before loading device files
    Function PreConnectionTests() As Object
        Dim flag As Object

        flag = True

        ' The checks run in order: port, then connection, then device P/N. Only the first failure
        ' is reported. A SelectedItem of Nothing compares equal to "" here, so no selection is
        ' caught.
        If frmMainMenu.lbxCOMMPort.SelectedItem = "" Then 'Nothing selected from serial port listbox
            Beep()
            MsgBox("You must select a Com Port first!", CriticalOKOnly)
            Return False

        ElseIf (comport = "") Then
            Beep()
            MsgBox("You must click on 'Establish/Test Connection' first.", CriticalOKOnly)
            Return False
        Else
            ' And evaluates both sides, so btn.Name is read even for 1Pak. btn must be assigned
            ' before this is called.
            If (strModel <> "1Pak") And (btn.Name <> "btnDevID" And btn.Name <> "btnErrorCodes") Then    ' btn.name qualifier is to stop a crash if 1Pak is tested before selection
                If (frmMainMenu.txtFam_Pin.Text = "") Then
                    Beep()
                    MsgBox("No Device P/N selected!", CriticalOKOnly, "Send Family/Pinout Code to Programmer")
                    Return False
                End If
            End If
        End If

        Return flag
    End Function


    Public Sub GetProgTest()


        Dim ModelTail As String = ""

        '*******************************************************************************
        '
        ' DecProgTest (hex values EE, F, 2, 40... etc.) is used to decrypt
        ' the upper three bytes returned from the 22-pin programmer with the
        ' ID code instruction command.
        '
        ' The returned value represents a "programmer UUT socket door setup."
        ' An insufficient number of DIP switches required assigning a set
        ' of possible device P/N's on the programmers side-board jumper.
        ' Four bits of the third location byte represents the possible
        ' entirety of the base part number (22-5000, 22-5001, 22-5002 ... 22-500F)
        '
        '*******************************************************************************

        DecProgTest = 0
        ModelSelected = True

        ' Use if/else-if logic to avoid passing ModelTail across an ON/OFF boundary.
        '(Boundary is interface with programmer and projectfile. ModelTail only needs to change to testfile.csv not the projectfile.csv)
        'These logic structures are unique and should not be consolidated

        ' Addition of CSV dropdown file for file type selection
        ' CSV extension changed for data file only
        If frmDevSelect.rbtlogic.Checked Then
            ModelTail = "Logic.csv"
        ElseIf frmDevSelect.rbtLogicAs.Checked Then
            ModelTail = "LogicAs.csv"
        ElseIf frmDevSelect.rbtMemory.Checked Then
            ModelTail = "Mem.csv"
        ElseIf frmDevSelect.rbtMicro.Checked Then
            ModelTail = "Micro.csv"
        End If

        ' Determine file from selected model
        frmDevSelect.rbtLogicAs.Enabled = False

        If strModel = "Model 60" Then
            DevFileName = "60" & ModelTail
            DecProgTest = &H1000

            frmDevSelect.rbtMicro.Enabled = False
            frmDevSelect.rbtLogicAs.Enabled = True

        ElseIf strModel = "Stag3000" Then
            DevFileName = "Stag3000" & ModelTail
            DecProgTest = 1
            frmDevSelect.rbtLogicAs.Enabled = True

        ElseIf strModel = "Series 22" Then
            DevFileName = "22" & ModelTail
            DecProgTest = &H400
            frmDevSelect.rbtlogic.Enabled = False

        ElseIf strModel = "GangPak" Then
            DevFileName = "Gangpak" & ModelTail
            DecProgTest = &H10 '16
            frmDevSelect.rbtlogic.Enabled = False
            frmDevSelect.rbtMicro.Enabled = False

        ElseIf strModel = "LogicPak" Then
            ' This file name is fixed whatever file type is selected.
            DevFileName = "Logicpak.csv"                 ' Suports multiple forms, suffix not required
            DecProgTest = &H8
            frmDevSelect.rbtMemory.Enabled = False
            frmDevSelect.rbtMicro.Enabled = False

        ElseIf strModel = "UniPak2" Then
            DevFileName = "Unipak2" & ModelTail
            DecProgTest = 2
            frmMainMenu.chkIDChk.Enabled = True

        ElseIf strModel = "UniPak2B" Then
            DevFileName = "Unipak2b" & ModelTail
            DecProgTest = 2
            frmMainMenu.chkIDChk.Enabled = True

        ElseIf strModel = "201" Then
            DevFileName = "201" & ModelTail
            DecProgTest = &H2000
            frmDevSelect.rbtlogic.Enabled = False

        ElseIf strModel = "212" Then
            DevFileName = "212" & ModelTail
            DecProgTest = &H80

        ElseIf strModel = "288" Then
            DevFileName = "288" & ModelTail
            DecProgTest = &H20
            frmDevSelect.rbtlogic.Enabled = False

        ElseIf strModel = "280" Then
            DevFileName = "280" & ModelTail
            DecProgTest = &H4000
            frmDevSelect.rbtlogic.Enabled = False

        ElseIf strModel = "Series 1000" Then
            DevFileName = "1000" & ModelTail
            DecProgTest = &H40
            frmDevSelect.rbtlogic.Enabled = False
            frmMainMenu.chkIDChk.Enabled = True

        ElseIf strModel = "PSX500/1000" Then
            DevFileName = "PSX500" & ModelTail
            DecProgTest = &H40
            frmDevSelect.rbtlogic.Enabled = False
            frmMainMenu.chkIDChk.Enabled = True
            frmMainMenu.rbtBaud38400.Enabled = True

        ElseIf strModel = "UniPak" Then
            DevFileName = "Unipak" & ModelTail
            DecProgTest = 2

        ElseIf strModel = "MOSPak" Then
            DevFileName = "MOSpak" & ModelTail
            DecProgTest = 2
            frmDevSelect.rbtlogic.Enabled = False
            frmDevSelect.rbtMicro.Enabled = False

        ElseIf strModel = "1Pak" Then
            ' DevFileName is not assigned here and keeps its previous value.
            DecProgTest = 2

        ElseIf bUniFamily = True Then
            DevFileName = "UniFamily-" & ModelTail
            DecProgTest = &H8000I
            frmDevSelect.rbtlogic.Enabled = True
            frmDevSelect.rbtMicro.Enabled = True
            frmDevSelect.rbtLogicAs.Enabled = True

        Else
            ' ModelSelected is False only when nothing matched.
            ModelSelected = False
        End If

    End Sub

    Function TestForHex(ByVal string2test)
        ' the hex list must include ALL possible digits.
        ' The Hex digits are 0-9 plus A-F

        Dim counter As Integer
        Dim hexlist As String
        Dim datum As String 'is shorthand for data element
        Dim strlng As Integer = Len(string2test)
        hexlist = "0123456789abcdefABCDEF"

        ' An empty string returns "PASS". The result is the text "PASS" or "FAIL", not a Boolean.
        TestForHex = "PASS"
        For counter = 1 To strlng
            datum = Mid(string2test, counter, 1)
            If InStr(hexlist, datum) = 0 Then
                TestForHex = "FAIL"
                Exit For
            End If
        Next
        Return TestForHex
    End Function

    Function TestForDec(ByVal string2test)
        ' the digit list must include ALL possible digits.
        ' The + and - (sign) digit ranks after the decimal digits 0-9.
        'Missing the "sign" sets the next character in the string as an error.
        Dim counter As Integer
        Dim declist As String
        Dim datum As String
        Dim strlng As Integer = Len(string2test)
        ' Only "-", "," and digits are accepted, and position is not checked, so "1-2" passes. An
        ' empty string passes.
        declist = "-,0123456789"

        TestForDec = "PASS"
        For counter = 1 To strlng
            datum = Mid(string2test, counter, 1)
            If InStr(declist, datum) = 0 Then
                TestForDec = "FAIL"
            End If
        Next
        Return TestForDec
    End Function

    Function FileFilter(ByVal intIOFmt) 'Well groomed adaption can be used in other data files
        Dim strIOFmtAb As String
        Dim strFmtAbDesc As Object

        Dim i As Integer            ' row index
        Dim cntr As Integer         '  loop counter
        Dim cols As Integer         ' column index
        Dim strIOListFile As String
        Dim strLines() As String
        Dim xrows(,) As String

        strIOFmtAb = ""
        ' This relative name is resolved against the current working directory.
        strIOListFile = "IOExtensions.csv"
        ' Rows 1 to 49 and columns 1 to 5 are filled. Row 0 stays empty, so the file may hold at
        ' most 49 lines of at most 5 fields each.
        ReDim xrows(0 To 49, 0 To 5)        'Description/Add'l Ext | Extension | Abr | Description | Extension

        ' n counts every line, including any that are skipped as malformed. It bounds the search
        ' loop.
        Dim n As Integer
        ' The first two characters of the I/O format are matched against column 2, the
        ' abbreviation.
        strIOFmtAb = Microsoft.VisualBasic.Left(frmMainMenu.txtIOFormat.Text, 2)      ' Locate I/O Format extension   
        strFmtAbDesc = ""

        Try
            strLines = IO.File.ReadAllLines(strIOListFile)
            n = strLines.Length
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(strIOListFile)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(",")

                Dim CurrentRow As String()
                Dim item As String

                'Loop through all fields in the file. 
                'If any lines are corrupt, report an error and continue parsing. 
                i = 1
                cols = 1
                While Not MyReader.EndOfData
                    Try
                        CurrentRow = MyReader.ReadFields()
                        For Each item In CurrentRow
                            xrows(i, cols) = item
                            cols = cols + 1
                        Next
                        i += 1
                        cols = 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        Beep()
                        MsgBox("Line " & ex.Message &
                               "is not valid and will be skipped.")
                    End Try
                End While
            End Using

        Catch ex As Exception
            Beep()
            MsgBox("Error reading IO Format File: " & strIOListFile & vbCrLf &
                   "Will abort!")
            ' On a read error the caller gets "", not a usable filter.
            Return strFmtAbDesc
        End Try

        ' Find Format extensions and description                        
        '
        strFmtAbDesc = ""

        For cntr = 0 To n

            ' Column 3 is the description and column 5 is the extension. For example, "Intel Hex"
            ' and "hex" give "Intel Hex|*.hex|All files (*.*)|*.*".
            If (xrows(cntr, 2) = strIOFmtAb) Then           '  Skip the header i.e. cntr = 0
                ' JED rows also accept *.gjd. The comparison ignores case.
                If (UCase(xrows(cntr, 5)) = "JED") Then
                    strFmtAbDesc = xrows(cntr, 3) & "|*." & xrows(cntr, 5) & ";*.gjd|"
                Else
                    strFmtAbDesc = xrows(cntr, 3) & "|*." & xrows(cntr, 5) & "|"
                End If
                Exit For
            End If
        Next
        ' If no row matches, the filter is only "All files (*.*)|*.*".
        strFmtAbDesc = strFmtAbDesc & "All files (*.*)|*.*"      'Make sure this is last to test
        FileFilter = strFmtAbDesc
    End Function

    Public Sub OpenFile(ByVal strFltr As String)
        Dim dataFile As Integer
        Dim intLastSlash As Integer = 0

        ' This is measured before the "C:\" default is written, so a name without a backslash
        ' leaves InitialDirectory unset.
        intLastSlash = InStrRev(frmMainMenu.txtDataFile.Text, "\")

        If InStr(frmMainMenu.txtDataFile.Text, "\") = 0 Then        ' test for \ in filename
            frmMainMenu.txtDataFile.Text = "C:\"
        End If
        Using dlgOpnFile As New OpenFileDialog()

            dlgOpnFile.Title = "Select File to Load..."
            If Not intLastSlash = 0 Then      'test for file in remaining string line
                ' Left keeps the trailing backslash, for example "D:\data\".
                strPath = Microsoft.VisualBasic.Left(frmMainMenu.txtDataFile.Text, intLastSlash)
                dlgOpnFile.InitialDirectory = strPath
            End If

            ' A filter of "0" skips the IOExtensions.csv lookup.
            If strFltr = "0" Then
                dlgOpnFile.Filter = "All files (*.*)|*.*"
            Else
                dlgOpnFile.Filter = FileFilter(dataFile)
            End If

            dlgOpnFile.RestoreDirectory = True
            ' Callers read strFileStatus. "" means a file was chosen and "Cancel" means the dialog
            ' was dismissed.
            strFileStatus = ""
            If dlgOpnFile.ShowDialog() = DialogResult.OK Then
                strFileName = dlgOpnFile.FileName           ' This string contains the full path of the selected file
                strPath = System.IO.Path.GetDirectoryName(dlgOpnFile.FileName)
                ' GetDirectoryName already ends in "\" for a drive root such as "C:\". The check
                ' avoids doubling it.
                If Microsoft.VisualBasic.Right(strPath, 1) <> "\" Then strPath = strPath & "\"
                strExtension = System.IO.Path.GetExtension(dlgOpnFile.FileName)
                strNameOnly = System.IO.Path.GetFileNameWithoutExtension(dlgOpnFile.FileName)
                frmMainMenu.txtDataFile.Text = strFileName
            Else
                strFileStatus = "Cancel"
                Exit Sub
            End If
        End Using
    End Sub

    Public Sub OpenWithNotepad(ByVal strFileName)
        Dim strProgram As String = "\System32\Notepad.exe"

        OpnExternalApp(strProgram, strFileName)

    End Sub

    Public Sub OpenWithPutty()
        Dim strProgram As String = "\Putty\Putty.exe"

        OpnExternalApp(strProgram, Chr(34) & Chr(34) & Chr(34) & " -sercfg 9600,8,n,1,N" & Chr(34) & Chr(34) & Chr(34))

    End Sub

    Public Sub OpenWithHxd()
        Dim strProgram As String = "\HxD\HxD.exe"

        ' This uses the global strFileName set by OpenFile, not a parameter, so OpenFile must have
        ' run first.
        OpnExternalApp(strProgram, Chr(34) & Chr(34) & Chr(34) & strFileName & Chr(34) & Chr(34) & Chr(34))

    End Sub

    ''' <summary>
    ''' strApp must start with "\", because it is joined directly to directory names that have no
    ''' trailing separator. The process is started without waiting for it.
    ''' </summary>
    Public Sub OpnExternalApp(ByVal strApp As String, ByVal strParam As String)
        ' searchs Windows System Drive

        Dim aStr As String
        Dim di As New IO.DirectoryInfo(System.Environment.SystemDirectory)
        Dim ParamStr As String = StrDup(255, " ")
        Dim sWinSysDrv As String

        Try
            ' The last folder name is removed from the system directory to get the drive. For
            ' example, "C:\Windows\System32" becomes "C:\Windows\", and Mid keeps "C:\".
            ParamStr = di.FullName.Replace(di.Name, "")
            sWinSysDrv = Mid(ParamStr, 1, 3)        'Get Windows System Drive
        Catch ex As AccessViolationException
            MsgBox(ex.Message & "..." & Chr(13) & Chr(10) & " -- Will try C:\ as Windows Drive")
            sWinSysDrv = "C:\"

        End Try

        ' \Program directories are checked first,
        '     folder "Windows" is checked before the root of the systems drive
        For Each aStr In My.Computer.FileSystem.GetDirectories(sWinSysDrv, FileIO.SearchOption.SearchTopLevelOnly, "Program*")
            If IO.File.Exists(aStr & strApp) Then
                Dim startInfo As New ProcessStartInfo()
                startInfo.FileName = aStr & strApp
                startInfo.Arguments = strParam
                Process.Start(startInfo)
                Exit Sub
            End If
        Next

        For Each aStr In My.Computer.FileSystem.GetDirectories(sWinSysDrv, FileIO.SearchOption.SearchTopLevelOnly, "WINDOWS")
            If IO.File.Exists(aStr & strApp) Then
                Dim startInfo As New ProcessStartInfo()
                startInfo.FileName = aStr & strApp
                startInfo.Arguments = strParam
                Process.Start(startInfo)
                Exit Sub
            End If
        Next

        If System.IO.File.Exists((sWinSysDrv & strApp)) Then
            Dim startInfo As New ProcessStartInfo()
            startInfo.FileName = sWinSysDrv & strApp
            startInfo.Arguments = strParam
            Process.Start(startInfo)
        Else
            MsgBox(strApp & Chr(13) & Chr(10) & "Not found.", MsgBoxStyle.Critical, "Error")
        End If

    End Sub

    'Two short beeps that mark the end of a job.
    Public Sub Beep2()
        Beep()
        System.Threading.Thread.Sleep(100)
        Beep()
    End Sub

    'Convert response to Backslash Format: control characters shown as \r, \n, \t, \e, \0 or \xNN.
    Public Function Format_for_TextDisplay(ByVal strText As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In If(strText, "")
            Select Case AscW(c)
                Case 13 : sb.Append("\r")
                Case 10 : sb.Append("\n")
                Case 9 : sb.Append("\t")
                Case 27 : sb.Append("\e")
                Case 0 : sb.Append("\0")
                Case Is < 32 : sb.Append("\x" & Hex(AscW(c)).PadLeft(2, "0"c))
                Case Else : sb.Append(c)
            End Select
        Next
        Return sb.ToString
    End Function

End Module
