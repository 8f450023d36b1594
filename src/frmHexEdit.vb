Option Explicit On

Imports System
Imports System.Array
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

''' <summary>
''' Views and edits programmer RAM one block at a time. bytes holds the shown block and
''' bytesOriginal the copy fetched with it; edits go into the hex text, and TextChanged copies them
''' back into bytes.
''' </summary>
Public Class frmHexEdit
    Private hexString As String
    Private bFormLoaded As Boolean = False
    ''' <summary>
    ''' Byte offset of the block shown; paging moves it by intBlockSize.
    ''' </summary>
    Private intStartAddr = 0
    Private intBlockSizeDefault As Integer = 256
    Private strBlockSizeDefault As String = "100"
    Private strBlockSize As String = "100"
    Private intBlockSize As Integer = intBlockSizeDefault
    Private bytes() As Byte
    Private bytesOriginal() As Byte
    Private bRestore As Boolean = False
    Private bChangePage As Boolean = False
    Private strStartAddr As String = CInt(0).ToString("X6")
    ''' <summary>
    ''' The main menu's word size (first two characters) and block size are parsed as hex when the
    ''' form is constructed, so both boxes must hold valid hex by then or construction throws.
    ''' </summary>
    Private strWordSize As String = Trim(Mid(frmMainMenu.txtWordSize.Text, 1, 2))
    Private intWordSize As Integer = System.Convert.ToInt32(strWordSize, 16)
    Private intDevBlockSize As Integer = System.Convert.ToInt32(frmMainMenu.txtBlockSize.Text, 16)
    ''' <summary>
    ''' Formatted from the unscaled device size; the word-size scaling in Load does not update it.
    ''' </summary>
    Private strDevBlockSize As String = intDevBlockSize.ToString("X6")
    Private intLastBlockSize As Integer = 256
    Private strlastBlockSize As String = strBlockSizeDefault
    Private bBeep As Boolean = False
    Private bCtrlFlag As Boolean = False
    Private bFirstEnabled As Boolean
    Private bBackEnabled As Boolean
    Private bNextEnabled As Boolean
    Private bLastEnabled As Boolean
    Private intCopySelLen As Integer
    Private intPasteSelLen As Integer
    Private btn As Button
    Private bExitEnabled As Boolean
    Private bSaveEnabled As Boolean

    ''' <summary>
    ''' lParam is passed ByRef so EM_GETSCROLLPOS can write the position into the Point and
    ''' EM_SETSCROLLPOS can read it.
    ''' </summary>
    Declare Function SendMessage Lib "user32.dll" Alias "SendMessageW" (ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As Int32, ByRef lParam As Point) As Int32
    ' Since ".NET 2.0", Windows Common Control Library has received many control messages
    ' So, some message codes were deleted, but they were already defined in Commctrl.h
    Const WM_USER = &H400
    Const EM_GETSCROLLPOS = (WM_USER + 221)
    Const EM_SETSCROLLPOS = (WM_USER + 222)

    ''' <summary>
    ''' Picks the display block size (0x100, or 0x200 with rb512, but never larger than the device),
    ''' then fetches and shows the block at address 0.
    ''' </summary>
    Private Sub frmHexEdit_Load(ByVal sender As Object, _
       ByVal e As System.EventArgs) Handles MyBase.Load

        If PreConnectionTests() = False Then Exit Sub

        strBlockSizeDefault = "100"
        If frmMainMenu.rb512.Checked = True Then strBlockSizeDefault = "200"
        intDevBlockSize = System.Convert.ToInt32(frmMainMenu.txtBlockSize.Text, 16)
        ' / is floating division, so the size is scaled by word size / 8 and rounded back to
        ' Integer. Word size text "10" parses as hex 16, which doubles a 0x800 block to 4096.
        If intWordSize > 8 Then intDevBlockSize = intDevBlockSize * (intWordSize / 8)  'Correct for actual word sizes > 8
        ' A device smaller than the display block is shown as one block of its own size.
        If intDevBlockSize < System.Convert.ToInt32(strBlockSizeDefault, 16) Then
            strBlockSizeDefault = strDevBlockSize
        End If
        strBlockSize = strBlockSizeDefault
        intBlockSizeDefault = System.Convert.ToInt32(strBlockSizeDefault, 16)

        strlastBlockSize = strBlockSizeDefault
        intLastBlockSize = intBlockSizeDefault
        bBeep = False
        ' The listed models get a beep after each load and save.
        If strModel = "UniPak" Or strModel = "UniPak2" Or strModel = "UniPak2B" Or strModel = "LogicPak" Then
            bBeep = True
        End If
        If intWordSize = 4 Then
            MsgBox("Note: Device Word Size is 4. Upper(left) nibble must remain '0'.", vbInformation)
        End If

        ' Set before the fetch, because Populate_Tables ends by copying these flags onto the
        ' buttons.
        bFirstEnabled = False : bNextEnabled = True : bBackEnabled = False : bLastEnabled = True : bExitEnabled = True
        GetDataBlock()
        ' A failed first fetch leaves nothing to show (a failed first command has closed the form).
        If bytes Is Nothing Then Exit Sub
        Populate_Tables()

    End Sub

    'The Richtextbox control treats each "byte" as 3 characters : two-character byte and one space.
    'Process any changes in presets and disallow any touch to "space" (caused by cursor movements).
    Private Sub rtbHexTbl_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbHexTbl.KeyDown
        Dim strchar As String
        ' skip over any "space"
        If rtbHexTbl.SelectionStart < Len(rtbHexTbl.Text) - 2 And (e.KeyCode = Keys.Right Or e.KeyCode = Keys.Space Or e.KeyCode = Keys.Return) Then
            ' Looks at the character after the caret. If it is the separating space the caret
            ' steps over it, and the control's own Right move then lands on the next byte. Space
            ' and Return also act as a move right. Example: in "AB CD", caret 1 moves to 2 and
            ' Right ends on 3. The length - 2 guard keeps the look-ahead inside the text.
            strchar = rtbHexTbl.Text.Substring(rtbHexTbl.SelectionStart + 1, 1)
            If e.KeyCode = Keys.Space Or e.KeyCode = Keys.Return Then rtbHexTbl.SelectionStart = rtbHexTbl.SelectionStart + 1
            If strchar = " " Then rtbHexTbl.SelectionStart = rtbHexTbl.SelectionStart + 1
        End If

        ' Mirrors Right: from 3, the space before the caret moves it to 2 and Left ends on 1. The
        ' > 2 guard leaves the first byte alone.
        If rtbHexTbl.SelectionStart > 2 And e.KeyCode = Keys.Left Then
            strchar = rtbHexTbl.Text.Substring(rtbHexTbl.SelectionStart - 1, 1)
            If strchar = " " Then rtbHexTbl.SelectionStart = rtbHexTbl.SelectionStart - 1
        End If

        ' skip over any "space"
        If e.KeyCode = Keys.Back Then
            If rtbHexTbl.SelectionStart > 0 Then
                strchar = rtbHexTbl.Text.Substring(rtbHexTbl.SelectionStart - 1, 1)
                If strchar = " " Then
                    rtbHexTbl.SelectionStart = rtbHexTbl.SelectionStart - 2
                Else
                    rtbHexTbl.SelectionStart = rtbHexTbl.SelectionStart - 1
                End If
            End If
            ' Backspace is always swallowed. It only moves the caret back one digit, or two across
            ' a space, so nothing is ever deleted.
            e.Handled = True
        End If

        ' Each of these would change the text length and break the 3-characters-per-byte layout.
        If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Return Or e.KeyCode = Keys.Insert Then
            'disallow ASCII Delete or CR or insert
            e.Handled = True
        End If
        If e.KeyCode = Keys.C AndAlso e.Modifiers = Keys.Control Then
            ' Remembered so a later paste replaces exactly as many characters as were copied.
            intCopySelLen = rtbHexTbl.SelectionLength
        End If
        If e.KeyCode = Keys.V AndAlso e.Modifiers = Keys.Control Then
            ' Only hex digits and spaces may go into the table, which is parsed as hex.
            If Clipboard.GetText Like "*[!0-9A-Fa-f ]*" Then e.Handled = True : Beep() : Exit Sub
            intPasteSelLen = rtbHexTbl.SelectionLength
            ' Widens or narrows the target selection to the copied length before the default paste
            ' runs.
            If intPasteSelLen <> intCopySelLen Then rtbHexTbl.SelectionLength = intCopySelLen
            btnRestore.Enabled = True
        End If
        If e.KeyCode = Keys.X AndAlso e.Modifiers = Keys.Control Then
            ' Cutting would shorten the table, so it is refused.
            MsgBox("Ctrl-X operation not allowed.", vbInformation)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Emulates overwrite. Only 0-9, A-F and a-f are accepted. The digit under the caret is removed
    ''' and the key's own insert puts the new digit in its place, so the text length never changes.
    ''' </summary>
    Private Sub rtbHexTbl_KeyPress(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                   Handles rtbHexTbl.KeyPress
        Dim strchar As String = ""
        Debug.Print(rtbHexTbl.SelectionStart)
        Debug.Print(Len(rtbTextTbl.Text))

        ' After the final digit is typed the caret sits past the last character, where Substring
        ' would throw.
        If rtbHexTbl.SelectionStart + 1 > Len(rtbHexTbl.Text) Then
            'Exit cause this occurs when full range covered.
            Exit Sub
        End If
        strchar = rtbHexTbl.Text.Substring(rtbHexTbl.SelectionStart, 1)
        'Only permitt ("0"-"9" and "A"-"F") and not at a "space" location
        If ((Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or _
            (Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 70) Or _
            (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 102)) And _
            (strchar <> " ") Then
            With rtbHexTbl
                'delete default selected char to replace with new key
                .SelectionLength = 1
                ' Red marks digits edited since the block was loaded; set on the char being replaced, since
                ' Mono fails on an empty selection at a row's first place.
                .SelectionColor = Color.Red
                .SelectedText = ""
                .Focus()
            End With
            ' Only a-f reach here above 96; upper case keeps the table uniform.
            If Asc(e.KeyChar) > 96 Then  'convert to upper case
                e.KeyChar = UCase(e.KeyChar)
            End If
            e.Handled = False
            btnRestore.Enabled = True
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Loads a file into the buffers in place of the programmer; the button is hidden in the
    ''' designer. A file shorter than one block disables Next and Last.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim intTotalBlocks As Integer = 0
        bFormLoaded = False
        btnSave.Enabled = False
        intBlockSize = intBlockSizeDefault
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' display file name and its contents
            Dim fileNum As Integer = 0
            Dim fileData As String = ""
            'Read File
            bytes = System.IO.File.ReadAllBytes(OpenFileDialog1.FileName)
            ReDim bytesOriginal(0 To bytes.Length - 1)
            Array.Copy(bytes, bytesOriginal, bytes.Length)
            btnFirst.Enabled = False
            btnNext.Enabled = True
            btnBack.Enabled = False
            btnLast.Enabled = True
            btnRestore.Enabled = False

            If bytes.Length - 1 < intBlockSizeDefault Then
                intBlockSize = bytes.Length - 1  'just use the entire file size
                btnNext.Enabled = False
                btnLast.Enabled = False
            End If
            rtbHexTbl.Text = ""
            rtbTextTbl.Text = ""
            txtSelAddr.Text = ""
            txtSelValue.Text = ""
            intStartAddr = 0
            Populate_Tables()
        End If
    End Sub

    ' Display a portion of the file in ASCII characters.
    Private Sub Populate_ASCIITable(ByVal Scrnbytes() As Byte, ByVal intStart As Integer, ByVal intBlock As Integer)
        Dim strTbl As String = ""
        Dim strLine As String
        rtbTextTbl.Text = ""

        Try
            ' intBlock is the last index, not a count; callers pass size - 1.
            For inx As Integer = 0 To intBlock
                ' Codes below 32 show as "."; higher codes go through Chr and the system code
                ' page.
                If Scrnbytes(inx) > 31 Then
                    rtbTextTbl.AppendText(Chr(Scrnbytes(inx)))
                Else
                    rtbTextTbl.AppendText(".")
                End If
            Next
            strLine = rtbTextTbl.Text
            Do
                If strLine.Length > 16 Then
                    ' Breaks the text into 16-character rows, one per hex row.
                    strTbl = strTbl & Mid(strLine, 1, 16) & Environment.NewLine
                    strLine = Mid(strLine, 17)
                Else
                    strTbl = strTbl & strLine
                    Exit Do
                End If
            Loop
            rtbTextTbl.Text = strTbl
        Catch ex As Exception
            ' Any failure here closes the form through btnExit_Click, with its unsaved-changes
            ' prompt.
            MsgBox("Error occurred attemtping to populate the ASCII Table!" & vbNewLine & "Will abort.", MsgBoxStyle.Critical)
            btnExit_Click(Nothing, Nothing)
        End Try
        rtbTextTbl.SelectAll()
        rtbTextTbl.SelectionAlignment = HorizontalAlignment.Center
        rtbHexTbl_VScroll(Nothing, Nothing)
        bRestore = False
        bChangePage = False
    End Sub

    ' Display file in Hex format, 3 characters per byte for visual spacing 
    Private Sub Populate_Tables()
        Dim intAddr As Integer
        Dim intByteValue As Integer = 0
        Dim strTbl As String = ""
        Dim sRowAddr As String
        rtbHexTbl.Text = ""
        Dim strLine As String = ""
        Try
            For inx As Integer = 0 To intBlockSize - 1
                intByteValue = bytes(inx)
                strTbl = strTbl & intByteValue.ToString("X2") & " "
            Next

            'Break into 16 bytes per line (48 characters)
            For inx As Integer = 1 To Len(strTbl) Step 48
                rtbHexTbl.AppendText(Mid(strTbl, inx, 48))
            Next
        Catch ex As Exception
            MsgBox("Error occurred attemtping to populate the Hex Table!" & vbNewLine & "Will abort.", MsgBoxStyle.Critical)
            btnExit_Click(Nothing, Nothing)
        End Try
        Application.DoEvents()
        ' Shows the last four characters of the Sumcheck string for the whole bytes array.
        txtSmChk.Text = Mid(Sumcheck(bytes), Len(Sumcheck(bytes)) - 3, 4)

        Try
            ' Display File Offset address at front of each line 
            intAddr = intStartAddr
            sRowAddr = intAddr.ToString("X6")
            ' Each row holds 16 bytes, so only the first five hex digits of its address are shown
            ' and "x" stands for the column heading. Example: a start of 0x100 gives "00010x",
            ' then "00011x".
            rtbAddr.Text = Mid(sRowAddr, 1, 5) & "x"
            ' Adds rows until there is one per 48 characters of hex text, e.g. 16 rows for 256
            ' bytes.
            Do
                'Do until at the last line
                If rtbAddr.Lines.Length = Math.Ceiling(Len(rtbHexTbl.Text) / 48) Then Exit Do
                intAddr += 16
                sRowAddr = intAddr.ToString("X6")
                rtbAddr.AppendText(vbCrLf & Mid(sRowAddr, 1, 5) & "x")
            Loop
            'Center text on lines
            rtbAddr.SelectAll()
            rtbAddr.SelectionAlignment = HorizontalAlignment.Center
        Catch ex As Exception
            MsgBox("Error occurred attemtping to populate the Address Table!" & vbNewLine & "Will abort.", MsgBoxStyle.Critical)
            btnExit_Click(Nothing, Nothing)
        End Try

        ' Set only after the hex text is filled, so the fill itself is not re-parsed by
        ' TextChanged.
        bFormLoaded = True :    'Allow normal Change events
        Populate_ASCIITable(bytes, intStartAddr, intBlockSize - 1)
        ' Next and Back step by this default, and the end-of-device test below uses it.
        intBlockSize = intBlockSizeDefault :     'Reset to Default for next new load request
        rtbHexTbl.Focus()
        rtbHexTbl.SelectionStart = 0
        If bBeep Then Beep()
        If intStartAddr = intDevBlockSize - intBlockSize Then
            bNextEnabled = False : bLastEnabled = False
        End If

        SetButtonStates()
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
    End Sub

    ''' <summary>
    ''' The address and ASCII boxes have no scroll bars. They are moved to the hex box's scroll
    ''' position so their rows stay beside the hex rows.
    ''' </summary>
    Private Sub rtbHexTbl_VScroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbHexTbl.VScroll
        Dim originalPoint As System.Drawing.Point
        Try
            SendMessage(rtbHexTbl.Handle, EM_GETSCROLLPOS, 0, originalPoint)
            SendMessage(rtbAddr.Handle, EM_SETSCROLLPOS, 0, originalPoint)
            SendMessage(rtbTextTbl.Handle, EM_SETSCROLLPOS, 0, originalPoint)
        Catch ex As TypeLoadException
            ' Where user32 has no SendMessageW (Mono), the boxes are left to scroll on their own.
        End Try
    End Sub

    ' Keep text in two columns aligned (vertical scrollbar behavior is funny)
    Private Sub rtbHexTbl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbHexTbl.TextChanged
        Dim strHextbl As String = ""
        Dim i As Integer
        If Not bFormLoaded Then Exit Sub :    'Wait until cursor at location 0
        strHextbl = rtbHexTbl.Text
        strHextbl = Replace(strHextbl, " ", "")

        'convert Hex text to hex bytes
        Dim bytesChanged() As Byte
        ReDim bytesChanged(0 To ((Len(strHextbl) / 2 - 1) * 3))
        For i = 1 To Len(strHextbl) / 2
            bytesChanged(i - 1) = CInt("&H" & Mid(strHextbl, i * 2 - 1, 2))
        Next

        For i = 0 To intBlockSize - 1
            bytes(i) = bytesChanged(i)
        Next

        txtSmChk.Text = Mid(Sumcheck(bytes), Len(Sumcheck(bytes)) - 3, 4)
        ' Populate_ASCIITable clears bRestore and bChangePage, so this skip applies only to
        ' changes made during a refill.
        If Not (bRestore) And Not (bChangePage) Then
            Populate_ASCIITable(bytesChanged, 0, intBlockSize - 1)
        End If
        ' Any edit counts as unsaved from here on.
        btnRestore.Enabled = True : btnSave.Enabled = True
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' btnSave.Enabled doubles as the unsaved-changes flag, here and in the paging handlers.
        If btnSave.Enabled Then
            Dim response As String = CStr(MsgBox("There are unsaved changes!" & vbNewLine & vbNewLine & "Ignore changes and exit now?", MsgBoxStyle.Question + vbYesNo))
            ' CStr of the result gives its number, which compares with vbNo as a number.
            If response = vbNo Then Exit Sub       'Don't exit
        End If

        Close() :               'End the dialog; the main menu then removes it from memory
        frmMainMenu.btnViewRAM.Enabled = True : 'Re-enable for next use
    End Sub

    ''' <summary>
    ''' Copies the b*Enabled flags onto the buttons. Paging handlers clear every flag and call this
    ''' before the serial read, so no button can be clicked mid-transfer; DoEvents repaints the
    ''' disabled state first.
    ''' </summary>
    Private Sub SetButtonStates()
        btnFirst.Enabled = bFirstEnabled : btnNext.Enabled = bNextEnabled : btnBack.Enabled = bBackEnabled : btnLast.Enabled = bLastEnabled
        btnExit.Enabled = bExitEnabled : btnSave.Enabled = bSaveEnabled
        Application.DoEvents()
    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        If btnSave.Enabled Then
            Dim response As String = CStr(MsgBox("There are unsaved changes!" & vbNewLine & vbNewLine & _
                                                  " Proceed to different block without saving", MsgBoxStyle.Question + vbYesNo))
            If response = vbNo Then Exit Sub
        End If
        SetButtonStates()
        bFirstEnabled = False : bNextEnabled = False : bBackEnabled = False : bLastEnabled = False
        bExitEnabled = False : bSaveEnabled = False
        SetButtonStates()

        intStartAddr = 0

        If bytes.Length - 1 - intStartAddr < intBlockSizeDefault Then
            intBlockSize = bytes.Length - 1 - intStartAddr
        End If

        bFirstEnabled = False : bNextEnabled = True : bBackEnabled = False : bLastEnabled = True : bExitEnabled = True
        btnRestore.Enabled = False
        ' Keeps the refill below from being parsed back into bytes by TextChanged.
        bChangePage = True : bFormLoaded = False
        GetDataBlock() 'This does a full size block (intBlockSizeDefault)
        Populate_Tables()    ' The table change length. More efficient.
        If bBeep Then Beep()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        btn = sender
        If btnSave.Enabled Then
            Dim response As String = CStr(MsgBox("Ignore changes and proceed to different block?", MsgBoxStyle.Question + vbYesNo))
            If response = vbNo Then Exit Sub
        End If
        bFirstEnabled = False : bNextEnabled = False : bBackEnabled = False : bLastEnabled = False
        bExitEnabled = False
        SetButtonStates()

        ' intBlockSize is back at the default here, since Populate_Tables resets it.
        intStartAddr = intStartAddr + intBlockSize

        bFirstEnabled = True : bBackEnabled = True : bNextEnabled = True : bLastEnabled = True
        bExitEnabled = False : bExitEnabled = True : bSaveEnabled = False
        If intStartAddr + intBlockSize = bytes.Length - 1 Then bNextEnabled = False : bLastEnabled = False
        btnRestore.Enabled = False
        bChangePage = True : bFormLoaded = False

        ' Stops at the last full block. With a 2048-byte device and 256-byte blocks, a start of
        ' 1792 disables Next and Last.
        If intStartAddr = intDevBlockSize - intBlockSize Then
            bNextEnabled = False : bLastEnabled = False  ' For weird block page size.
        End If

        GetDataBlock()     ' This does a full size block (intBlockSizeDefault)

        Populate_Tables()
        If bBeep Then Beep()
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If btnSave.Enabled Then
            Dim response As String = CStr(MsgBox("Ignore changes and proceed to different block?", MsgBoxStyle.Question + vbYesNo))
            If response = vbNo Then Exit Sub
        End If
        bFirstEnabled = False : bNextEnabled = False : bBackEnabled = False : bLastEnabled = False
        bExitEnabled = False : bSaveEnabled = False
        SetButtonStates()

        intStartAddr = intStartAddr - intBlockSize

        bFirstEnabled = True : bNextEnabled = True : bLastEnabled = True : bBackEnabled = True
        ' Block 0 disables First and Back.
        If intStartAddr = 0 Then
            bFirstEnabled = False : bBackEnabled = False
        End If
        bExitEnabled = True
        bChangePage = True : bFormLoaded = False  'reset values normal
        btnRestore.Enabled = False

        GetDataBlock() 'This does a full size block (intBlockSizeDefault)
        Populate_Tables()    ' The table change length. More efficient.
        If bBeep Then Beep()
    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
        If btnSave.Enabled Then
            Dim response As String = CStr(MsgBox("Ignore changes and proceed to different block?", MsgBoxStyle.Question + vbYesNo))
            If response = vbNo Then Exit Sub
        End If
        bFirstEnabled = False : bNextEnabled = False : bBackEnabled = False : bLastEnabled = False
        bExitEnabled = False : bSaveEnabled = False
        SetButtonStates()

        ' Start of the last whole block, with the remainder folded into it. Example: a 2300-byte
        ' device and 256-byte blocks give 8 blocks, a start of 1792 and a last block of 508 bytes.
        intStartAddr = ((intDevBlockSize \ intBlockSize) - 1) * intBlockSize
        intLastBlockSize = intDevBlockSize - intStartAddr

        bFirstEnabled = True : bBackEnabled = True : bLastEnabled = False : bNextEnabled = False
        bExitEnabled = True : bChangePage = True : bFormLoaded = False
        GetDataBlock() 'This does a full size block (intBlockSizeDefault)
        btnRestore.Enabled = False
        Populate_Tables()    ' The table change length. More efficient.
        If bBeep Then Beep()
    End Sub

    Private Sub rtbHexTbl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbHexTbl.DoubleClick
        Dim FileOffsetAddr As String
        Dim strBinary As String
        Dim WordOffset As Integer
        Dim intByteValue As Integer
        Dim sEntireAddr As String
        Dim sByteValue As String

        ' Row and column come straight from the character offset. Offset 51 gives row 51 \ 48 = 1
        ' and column 3 / 3 = 1, so the address is row 1's five digits plus "1".
        Dim AddrLoc As Integer = rtbHexTbl.SelectionStart
        Dim addrLine As Integer = AddrLoc \ 48
        WordOffset = CInt((AddrLoc Mod 48) / 3)

        ' show byte address and byte value from line of each double-clicked point
        FileOffsetAddr = Mid(rtbAddr.Lines(addrLine), 1, 5) & Hex(WordOffset)
        sByteValue = Mid(rtbHexTbl.SelectedText, 1, 2)

        'Convert the Hex Value to an ASCII character
        intByteValue = CInt("&H" & sByteValue)
        Dim sASCVal As String
        ' Unlike the ASCII pane, a space (32) also shows as "." here.
        If intByteValue > 32 Then
            sASCVal = Chr(intByteValue)
        Else
            sASCVal = "."
        End If

        'display LOCATION above editable table
        'Strip out leading "0"
        sEntireAddr = FileOffsetAddr
        Do
            If Mid(sEntireAddr, 1, 1) = "0" Then
                sEntireAddr = Mid(sEntireAddr, 2, Len(sEntireAddr) - 1)
            Else
                Exit Do
            End If
        Loop

        ' Example: "000011" shows as "0x11 / 17".
        txtSelAddr.Text = "0x" & sEntireAddr & " / " & CStr(CInt("&H" & FileOffsetAddr))

        'Display VALUE above editable table
        ' Integer value to Binary value
        strBinary = System.Convert.ToString(System.Convert.ToInt32(sByteValue, 16), 2)
        'Show at least a byte space
        strBinary = strBinary.PadLeft(8, "0")
        'Now add a space between the nibbles for better visual effect.
        strBinary = Mid(strBinary, 1, 4) & " " & Mid(strBinary, 5, 4)
        txtSelValue.Text = "0x" & sByteValue & " / " & intByteValue & " / " & strBinary & " / " & sASCVal
    End Sub

    'Added "checksum". Better approximation. Also, add delay between all commands
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strHextbl As String = ""
        Dim bytesData() As Byte
        Dim strSendData As String = ""
        Dim strResult As String
        Dim FileCS As String

        'convert Hex text to hex bytes
        strHextbl = rtbHexTbl.Text
        strHextbl = Replace(strHextbl, " ", "")

        ReDim bytesData(0 To Len(strHextbl) / 2 - 1)
        For i As Double = 1 To Len(strHextbl) / 2
            bytesData(i - 1) = CInt("&H" & Mid(strHextbl, i * 2 - 1, 2))
        Next
        'Send dumped data to Pgmr using "I" command.
        'Save Current File Checksum before overwritten by Pgmr value
        FileCS = frmMainMenu.txtRAMCS.Text 'Save it for later restoration.
        'Added for approximation.
        frmMainMenu.txtFileCS.Text = txtSmChk.Text 'Replace existing Pgmr File CS with current one for approximation.
        ' The block sumcheck sits in frmMainMenu.txtFileCS while the conversion below runs.
        Application.DoEvents()
        ' PLEASE NOTE: This is NOT correct file CS as the "real" file may not be configured in 8 bits word size.
        If strModel = "201" Or strModel = "280" Then bytesData = Convert16_TO_87(bytesData) Else bytesData = Convert16_TO_10(bytesData)

        frmMainMenu.txtFileCS.Text = FileCS 'Restore it
        Try
            frmMainMenu.SerialPort1.Open()
            strSendData = "I" & vbCr
            If strModel = "Stag3000" Then strSendData = strSendData & vbLf
            If strModel = "LogicPak" Then strSendData = "EB]" & vbCr
            frmMainMenu.SerialPort1.Write(strSendData)
            Application.DoEvents()
            ' 200 ms gap between the command and the data.
            frmMainMenu.wait(200)
            frmMainMenu.SerialPort1.Write(bytesData, 0, bytesData.Length)
            'See if load was successful
            strResult = frmMainMenu.SerialPort1.ReadLine
            ' A reply containing "F" is a failure. "X" then fetches the error, and its first two
            ' characters go to ErrorFind.
            If InStr(strResult, "F") Then  'Command had an error
                strSendData = "X" & vbCr
                frmMainMenu.SerialPort1.Write(strSendData)
                strResult = frmMainMenu.SerialPort1.ReadLine
                strResult = Mid(strResult, 1, 2)
                frmMainMenu.ErrorFind(strResult)
            End If
        Catch ex As Exception
            ' No answer (ReadLine times out) lands here too; Save stays enabled, as nothing was saved.
            frmMainMenu.SerialPort1.Close()
            Beep()
            MsgBox("Failed sending data to Programmer. Check connections, baud rate, programmer Remote Mode.", CriticalOKOnly, "Data Save")
            Exit Sub
        End Try 'End error handling
        frmMainMenu.SerialPort1.Close()
        btnSave.Enabled = False
        If bBeep Then Beep()
    End Sub

    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        'Restore to previous data the current block.
        Array.Copy(bytesOriginal, bytes, bytesOriginal.Length)
        btnRestore.Enabled = False : btnSave.Enabled = False
        ' Keeps the refill from being re-parsed by TextChanged.
        bRestore = True : bFormLoaded = False
        Populate_Tables()
        ' Set after Populate_Tables, whose SetButtonStates would otherwise leave Save at
        ' bSaveEnabled.
        btnSave.Enabled = True
    End Sub

    ' Retrieve a block of data from Pgmr to RAM
    Private Sub GetDataBlock()
        Dim intBytesRead As Integer
        Dim strTempOut As String = ""
        Dim strOutput As String = "10A"
        Dim intEndBlk As Integer
        Dim lngByteCnt As Integer
        If strModel = "201" Or strModel = "280" Then strOutput = "87A"

        intEndBlk = 0
        'Set Block Size
        intBlockSize = System.Convert.ToInt32(strBlockSize, 16)
        'changed for the Last block which may be less than the default size; used for that fetch only.
        If intLastBlockSize <> intBlockSize Then intBlockSize = intLastBlockSize : intLastBlockSize = intBlockSizeDefault

        strTempOut = strOutput 'Read this Entire Buff from the start.
        frmMainMenu.Send_CommPort(strTempOut, "Short")
        ' Only a failure of this first command closes the form. Later failures just return,
        ' leaving bytes from the previous block.
        If strCmdStatus = "Fail" Then btnExit_Click(Nothing, Nothing) : Exit Sub

        ' Set Starting/end Addr
        Dim intTempAddr As Integer = intStartAddr
        strStartAddr = intTempAddr.ToString("X6")
        ' Strips leading zeros but keeps one digit, so 0 becomes "0" and 0x100 becomes "100".
        Do Until Not (Mid(strStartAddr, 1, 1) = "0" And Len(strStartAddr) > 1)
            strStartAddr = Mid(strStartAddr, 2, Len(strStartAddr) - 1)
        Loop

        strTempOut = "0U" 'Set Address Mode to Hexadecimal On-Line
        frmMainMenu.Send_CommPort(strTempOut, "Short")
        If strCmdStatus = "Fail" Then Exit Sub
        strTempOut = strStartAddr & "<"
        ' For this model a fixed command replaces the start address.
        If strModel = "Stag3000" Then strTempOut = "SR0"
        frmMainMenu.Send_CommPort(strTempOut, "Short")
        If strCmdStatus = "Fail" Then Exit Sub

        'Set Block Size
        strTempOut = Hex(intBlockSize) & ";"
        frmMainMenu.Send_CommPort(strTempOut, "Short")
        If strCmdStatus = "Fail" Then Exit Sub
        'Send Output Data, Put into the Receive Buffer
        Dim bytesTemp(0 To intBlockSize * 8) As Byte 'Temp buffer
        lngByteCnt = 0
        Dim lngByteRead As Integer = 0
        strTempOut = "O" & vbCr
        Try
            If Not (frmMainMenu.SerialPort1.IsOpen) Then
                frmMainMenu.SerialPort1.Open()
            End If
            frmMainMenu.SerialPort1.Write(strTempOut)
        Catch ex As Exception
            frmMainMenu.SerialPort1.Close()
            Beep()
            MsgBox("Unable to send Output command to Programmer. Check connections, Baudrate, programmer Remote Mode.", CriticalOKOnly, "View RAM")
            Exit Sub
        End Try

        If frmMainMenu.SerialPort1.IsOpen = True Then

            ' The serial monitor value is in seconds. It is used only when that form has a handle
            ' and the entry is not empty.
            frmMainMenu.SerialPort1.ReadTimeout = strSerPortTimeout
            If frmSerMon.IsHandleCreated And frmSerMon.mtxtSerReadTimeout.Text <> "" Then
                frmMainMenu.SerialPort1.ReadTimeout = Val(1000 * frmSerMon.mtxtSerReadTimeout.Text)
            End If
            frmMainMenu.wait(100)
            If strModel = "LogicPak" Then frmMainMenu.wait(500)
            ' If nothing has arrived yet, one more 200 ms is allowed. After that an empty buffer
            ' skips the read loop entirely.
            If frmMainMenu.SerialPort1.BytesToRead = 0 Then frmMainMenu.wait(200)

            Try
                While frmMainMenu.SerialPort1.BytesToRead > 0
                    lngByteRead = frmMainMenu.SerialPort1.BytesToRead
                    intBytesRead = frmMainMenu.SerialPort1.Read(bytesTemp, lngByteCnt, lngByteRead)
                    lngByteCnt = lngByteCnt + intBytesRead
                    ' Waits 500 ms after each chunk. The loop ends at the first pause with no new
                    ' bytes, which is the only end-of-reply test.
                    frmMainMenu.wait(500) 'Allow more characters
                End While
            Catch ex As Exception
                Beep()
                MsgBox("Unable to read data from Serial Port. Check Connection.", CriticalOKOnly, "Create File from RAM")
                frmMainMenu.WaitMsg("Off")
                Exit Sub
            End Try
        End If

        ' With nothing read, bytecnt is -1 and bytesTemp becomes an empty array.
        Dim bytecnt = lngByteCnt - 1 : frmMainMenu.SerialPort1.Close()
        'truncate extra bytes.
        ReDim Preserve bytesTemp(0 To bytecnt)
        If strModel = "201" Or strModel = "280" Then bytes = Remove_LeadingEndingChars(bytesTemp) : bytes = Convert87_TO_16(bytes) Else bytes = Convert10_To_16(bytesTemp)
        'truncate extra bytes.
        ReDim Preserve bytes(0 To intBlockSize - 1)
        'BackUp Copy 
        ReDim bytesOriginal(0 To bytes.Length - 1)
        Array.Copy(bytes, bytesOriginal, bytes.Length)

        btnRestore.Enabled = False : btnSave.Enabled = False
    End Sub

    Private Sub txtASC_TextChanged(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles txtASC.TextChanged
        ' MaxLength is 2. With the caret kept at 0 a new key lands in front, so keeping the first
        ' character keeps the newest. Setting Text fires this handler once more with one
        ' character.
        If Len(txtASC.Text) > 0 Then
            If Len(txtASC.Text) = 2 Then txtASC.Text = Mid(txtASC.Text, 1, 1)
            ' Hex of the character code, e.g. "A" shows 41.
            txtHex.Text = Hex(Asc(txtASC.Text))
            txtASC.SelectionStart = 0
        End If
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        ' Drops a leading space so the copied text starts on a digit.
        If Mid(rtbHexTbl.SelectedText, 1, 1) = " " Then
            rtbHexTbl.SelectionStart = rtbHexTbl.SelectionStart + 1
            rtbHexTbl.SelectionLength = rtbHexTbl.SelectionLength - 1
        End If
        rtbHexTbl.Copy()
        intCopySelLen = rtbHexTbl.SelectionLength
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        ' Only hex digits and spaces may go into the table, which is parsed as hex.
        If Clipboard.GetText Like "*[!0-9A-Fa-f ]*" Then Beep() : Exit Sub
        intPasteSelLen = rtbHexTbl.SelectionLength
        Dim EndLoc As Integer = rtbHexTbl.SelectionStart
        ' Without a copy from this table, the clipboard text length is used.
        If intCopySelLen = 0 And Clipboard.GetText <> "" Then
            intCopySelLen = Len(Clipboard.GetText)
        End If
        If rtbHexTbl.SelectedText = "" Then
            rtbHexTbl.SelectionLength = 1
            EndLoc = rtbHexTbl.SelectionStart
        End If
        If Mid(rtbHexTbl.SelectedText, 1, 1) <> " " AndAlso rtbHexTbl.SelectionStart <> 0 AndAlso Mid(rtbHexTbl.Text, rtbHexTbl.SelectionStart, 1) <> " " Then
            rtbHexTbl.SelectionStart = rtbHexTbl.SelectionStart - 1
            EndLoc = rtbHexTbl.SelectionStart
        End If

        If Mid(rtbHexTbl.SelectedText, 1, 1) = " " Then
            rtbHexTbl.SelectionStart = rtbHexTbl.SelectionStart + 1
            EndLoc = rtbHexTbl.SelectionStart
        End If

        ' Refuses a paste that would run past the end of the table.
        If EndLoc + intCopySelLen > Len(rtbHexTbl.Text) Then
            Beep()
            MsgBox("Copy operation would exceed length of Hex Table!", vbCritical)
            Exit Sub
        End If
        ' Paste overwrites exactly intCopySelLen characters, so the length is unchanged.
        If intPasteSelLen <> intCopySelLen Then rtbHexTbl.SelectionLength = intCopySelLen
        rtbHexTbl.Paste()
        rtbHexTbl.SelectionStart = EndLoc : rtbHexTbl.SelectionLength = intCopySelLen
        rtbHexTbl.SelectionColor = Color.Red
        rtbHexTbl.DeselectAll()

    End Sub

    Private Sub btnCopyHex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyHex.Click
        Dim i As Integer
        Dim strClipData As String = ""
        Dim intWordCount As Integer = 0
        Dim intRowCount As Integer = 0
        ' Builds tab-separated rows for a spreadsheet. The address fills the first cell, each
        ' space becomes a tab, and the 16th space on a row starts the next row.
        strClipData = rtbAddr.Lines(intRowCount) & vbTab
        intRowCount = intRowCount + 1
        For i = 1 To rtbHexTbl.TextLength
            If Mid(rtbHexTbl.Text, i, 1) = " " Then
                ' After the last row no further breaks are made.
                If intWordCount = 15 And intRowCount < rtbAddr.Lines.Length Then
                    strClipData = strClipData & vbCrLf & rtbAddr.Lines(intRowCount) & vbTab
                    intRowCount = intRowCount + 1
                    intWordCount = 0
                Else
                    strClipData = strClipData & vbTab
                    intWordCount = intWordCount + 1
                End If
            Else
                strClipData = strClipData & Mid(rtbHexTbl.Text, i, 1)
            End If
        Next
        My.Computer.Clipboard.SetText(strClipData)
        Beep()
    End Sub


    Private Sub btnCopyASCII_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyASCII.Click
        Dim i As Integer
        Dim strClipData As String = ""
        Dim intRow As Integer = 0
        strClipData = rtbAddr.Lines(intRow) & vbTab
        intRow = intRow + 1
        For i = 1 To rtbTextTbl.TextLength
            ' RichTextBox text separates lines with a single line feed, so every 17th character is
            ' a row break. It becomes CRLF plus the next address.
            If (i Mod 17) = 0 Then
                strClipData = strClipData & vbCrLf & rtbAddr.Lines(intRow) & vbTab
                intRow = intRow + 1
            Else
                strClipData = strClipData & Mid(rtbTextTbl.Text, i, 1)
            End If
        Next
        My.Computer.Clipboard.SetText(strClipData)
        Beep()
    End Sub

End Class
