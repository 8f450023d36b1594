Imports System.IO
Public Class frmXlateFormat
    Inherits System.Windows.Forms.Form


    Dim srcdata() As Byte
    Dim srcdata16() As Byte
    Dim copydata() As Byte
    Dim b16ConvDone As Boolean = False
    Dim intsrcdata16SumChk As Integer = 0
    Dim srcdata16SumChk As String = ""
    ''' <summary>
    ''' Captured once, when the form is created, and written back to the main menu after every
    ''' Convert. A checksum that changes on the main menu while this form is open is overwritten by
    ''' this older value.
    ''' </summary>
    Dim MenuSumChk As String = frmMainMenu.txtFileCS.Text

    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click
        Dim i As Integer
        Dim i16 As Integer
        Dim MenuRecLen As String

        If (rbSrc10.Checked And rbCopy10.Checked) Or (rbSrc16.Checked And rbCopy16.Checked) Or _
           (rbSrc82.Checked And rbCopy87.Checked) Or (rbSrc83.Checked And rbCopy83.Checked) Or _
           (rbSrc81.Checked And rbCopy81.Checked) Then
            MsgBox("Source and Copy formats the same. Will abort.", MsgBoxStyle.Information)
            Exit Sub
        End If

        i = srcdata.Length 'Return the length of the loaded file
        MenuRecLen = ""

        txtStatus.Text = "Converting..."
        btnSaveCopy.Enabled = False

        ' The source is converted to absolute binary (type 16) only once per loaded file. The
        ' source-type choice is read only on the first Convert after loading. Later Converts reuse
        ' srcdata16 and keep the signature, CRC and sumcheck already shown.
        If b16ConvDone = False Then
            Try 'specific errors that will not habe  a wholesale Conversion
                'Nov 2012 ... start from the actual source data read in
                srcdata16 = Remove_LeadingEndingChars(srcdata)  'call conversion function
                'Source Type 10 done here
                If rbSrc10.Checked = True Then
                    srcdata16 = Convert10_to_16(srcdata16)
                End If
                'Source Type 81 = "MOS Technology" 16-bit Only
                If rbSrc81.Checked = True Then srcdata16 = Convert81_to_16(srcdata16)

                'Source Type 82 = "Motorola EXORcisor" 32-bit, can be limited to 16-bits
                If rbSrc82.Checked = True Then srcdata16 = Convert87_to_16(srcdata16)

                'Souce Type 83 = "Intel Intellect 8 (MDS) 16-bit Only
                If rbSrc83.Checked = True Then srcdata16 = Convert83_to_16(srcdata16)

                b16ConvDone = True
                txtFlukeSig.Text = FlukeCkSum(srcdata16)

                ' Hex drops leading zeros, so the value is padded back to 8 digits, e.g. 1A2B
                ' becomes "00001A2B" and then "0x00001A2B".
                txtCRC32.Text = Microsoft.VisualBasic.Right(Hex(CRC32a.ComputeChecksum(srcdata16)), 8) 'up to 8 hex characters
                If Len(txtCRC32.Text) < 8 Then
                    txtCRC32.Text = txtCRC32.Text.PadLeft(8, CChar("0"))
                End If
                txtCRC32.Text = "0x" & txtCRC32.Text

                srcdata16SumChk = Sumcheck(srcdata16)
                ' Splits off the low 4 hex digits for display. For example "12ABCD" becomes "12
                ' ABCD", then is padded to 9 characters as "0012 ABCD". A result of 4 digits or
                ' fewer is shown as is.
                If Len(srcdata16SumChk) > 4 Then
                    txtSumChk.Text = Mid(srcdata16SumChk, 1, Len(srcdata16SumChk) - 4) _
                                  & " " & Mid(srcdata16SumChk, Len(srcdata16SumChk) - 3, 4)
                    txtSumChk.Text = txtSumChk.Text.PadLeft(9, CChar("0"))
                    'Pad the space, and add another most significant zero 
                    '  so that it all lines up right in the text box
                Else
                    txtSumChk.Text = srcdata16SumChk
                End If

            Catch ex As Exception
                MsgBox("Error converting to Absolute Binary. Will abort.", MsgBoxStyle.Critical)
                Exit Sub
            End Try
        End If

        Try  'trap errors from Convert to/from Abs Bin
            ' .cursor = Cursors.WaitCursor sets the message loop to the wait cursor
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Lets the wait cursor and the status text paint before the conversion blocks the
            ' message loop.
            Application.DoEvents()
            intsrcdata16SumChk = 0 'conversion might not include all lines of source data, so always reset here!

            i16 = srcdata16.Length
            If rbCopy10.Checked = True Then copydata = Convert16_to_10(srcdata16)

            If rbCopy16.Checked = True Then
                copydata = srcdata16
            End If

            If rbCopy81.Checked = True Then
                ' 65536 bytes is the 16-bit address range 0000-FFFF. Exit Try skips enabling Save,
                ' so copydata keeps whatever it held before.
                If i16 > 65536 Then
                    Beep()
                    MsgBox("Data Exceeds size limit for 81 MOS Technology.", MsgBoxStyle.Critical)
                    Exit Try
                End If
                ' Convert16_to_81 takes its record length from frmIOFormat.mtxtRecLength. This
                ' form's record size is put there for the call, and the main entry is put back
                ' afterwards.
                MenuRecLen = frmIOFormat.mtxtRecLength.Text  'user input record size
                frmIOFormat.mtxtRecLength.Text = txtRcdSize.Text
                copydata = Convert16_to_81(srcdata16)
                'data conversion dependend on user input record size
                frmIOFormat.mtxtRecLength.Text = MenuRecLen 'restore user input entry
            End If

            If rbCopy83.Checked = True Then
                If i16 > 65536 Then
                    Beep()
                    MsgBox("Data Exceeds size limit for 83 Intel Intellec.", MsgBoxStyle.Critical)
                    Exit Try
                End If
                MenuRecLen = frmIOFormat.mtxtRecLength.Text  'user input record size
                frmIOFormat.mtxtRecLength.Text = txtRcdSize.Text
                copydata = Convert16_to_83(srcdata16)
                'data conversion dependend on user input record size
                frmIOFormat.mtxtRecLength.Text = MenuRecLen 'restore user input entry
            End If

            ' The Motorola output has no size check, because that choice picks 82, 87 or 95 from
            ' the data size.
            If rbCopy87.Checked = True Then  'no data length limit
                MenuRecLen = frmIOFormat.mtxtRecLength.Text  'user input record size
                frmIOFormat.mtxtRecLength.Text = txtRcdSize.Text
                copydata = Convert16_to_87(srcdata16)
                'data conversion dependend on user input record size
                frmIOFormat.mtxtRecLength.Text = MenuRecLen 'restore user input entry
            End If

            ' Saving is enabled only when the conversion finishes without an error or a size
            ' abort.
            btnSaveCopy.Enabled = True
            txtStatus.Text = "Conversion done!"
            txtCopyFileLength.Text = ""

            Beep()

        Catch ex As Exception
            txtStatus.Text = "Error"
            MsgBox("Error encountered Converting File. Will Abort." & vbCrLf & vbCrLf & _
                   "Please make sure Source File Type is correct.", MsgBoxStyle.Critical)
        End Try

        'Any kind of converion messed with the MenuFile CheckSum, so restore it!
        frmMainMenu.txtFileCS.Text = MenuSumChk

        Me.Cursor = System.Windows.Forms.Cursors.Default 'change from message loop to default cursor
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnExit.Click
        bfrmXlateFormOpen = False
        Me.Close()
    End Sub

    Private Sub btnIDSrc_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs)

        Dim QuietMode As Boolean
        Dim DataLocSave As String
        ' The main menu's info checkbox and data file path are saved and unchecked, so
        ' btnIOP_Click runs quietly on this form's behalf. Both are restored afterwards.
        QuietMode = frmMainMenu.chkShowInfo.Checked 'save true/false state
        DataLocSave = frmMainMenu.txtDataFile.Text
        'Quiet Mode
        frmMainMenu.chkShowInfo.Checked = False
        frmMainMenu.btnIOP_Click(Nothing, Nothing)
        'Quiet Mode
        frmMainMenu.chkShowInfo.Checked = QuietMode
        frmMainMenu.txtDataFile.Text = DataLocSave
    End Sub

    Private Sub btnSelSrc_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles btnSelSrc.Click
        Using dlgOpen As New System.Windows.Forms.OpenFileDialog
            With dlgOpen
                .Title = "OPen Source File..."
                .Filter = "All files (*.*)|*.*"
                .RestoreDirectory = True 'load up OpenFileDialog with last paths
                strFileStatus = ""   'normal return; dialog.cs adds "Cancel";
                txtSumChk.Text = ""  'Zero out whatever was there before
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    strFileName = .FileName
                    strPath = System.IO.Path.GetDirectoryName(.FileName)
                    ' Keeps strPath ending in a backslash, so a file name can be appended
                    ' directly.
                    If Mid(strPath, (Len(strPath)), 1) <> "\" Then
                        strPath = strPath + "\"
                    End If

                    strExtension = System.IO.Path.GetExtension(.FileName)
                    strNameOnly = System.IO.Path.GetFileNameWithoutExtension(.FileName)
                    txtSourceFile.Text = strFileName

                Else
                    strFileStatus = "Cancel"
                    Exit Sub
                End If
            End With
        End Using
        ' Reached only after OK, since Cancel exits inside the Using block.
        Check_Source_Selected()
    End Sub

    Private Sub Check_Source_Selected()

        'Note: The same code after Open File Dialog can fall into here 
        '      if user opens files that are "dragged and dropped"
        Try
            ' Loads the whole file into memory. On an IOException srcdata, the Convert button and
            ' b16ConvDone keep their previous state.
            srcdata = My.Computer.FileSystem.ReadAllBytes(txtSourceFile.Text)
            With txtSrcFileLength
                .Text = (srcdata.Length).ToString("N0")
            End With
        Catch e As IOException
            Beep()  'Needs form focus first
            MsgBox("Error. Perhaps file open in another application.", MsgBoxStyle.Critical)
            Exit Sub
        End Try

        btnConvert.Enabled = True
        btnSaveCopy.Enabled = False
        ' Forces the next Convert to rebuild srcdata16 from the newly loaded bytes.
        b16ConvDone = False
        txtStatus.Text = ""

    End Sub

    Private Sub btnSaveCopy_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles btnSaveCopy.Click
        Using dlgSave As New System.Windows.Forms.SaveFileDialog
            With dlgSave
                .Title = "Save File As..."
                .Filter = "All files (*.*)|*.*"
                .RestoreDirectory = True 'load up OpenFileDialog with last paths
                strFileStatus = ""   'normal return; dialog.cs adds "Cancel";
                If .ShowDialog() = DialogResult.OK Then
                    strFileName = .FileName
                    strPath = Path.GetDirectoryName(.FileName)
                    If Mid(strPath, (Len(strPath)), 1) <> "\" Then
                        strPath = strPath + "\"
                    End If
                    strExtension = Path.GetExtension(.FileName)
                    strNameOnly = Path.GetFileNameWithoutExtension(.FileName)

                    txtSaveFile.Text = strFileName

                Else
                    strFileStatus = "Cancel"
                    Exit Sub
                End If
            End With
        End Using

        Try 'WriteAllBytes is series of FileOpen/FileClose operations
            ' Append is False, so an existing file at that path is replaced. The copy size is
            ' shown only after the write succeeds.
            My.Computer.FileSystem.WriteAllBytes(strFileName, copydata, False)

            With txtCopyFileLength
                .Text = (copydata.Length).ToString("N0")
            End With
            txtSaveFile.Text = strFileName
            Beep()
        Catch ex As IOException
            Beep()  'Needs form focus first
            MsgBox("Error. Perhaps file open in another application.", MsgBoxStyle.Critical)
            Exit Sub
        End Try

    End Sub

    Private Sub btnChkSrc_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnChkSrc.Enter, btnChkSrc.Click
        Dim QuietMode As Boolean
        ' txtSrcFileLength is filled only after a successful read, so empty means no source has
        ' been loaded.
        If txtSrcFileLength.Text = "" Then
            Beep()
            MsgBox("No source file selected.", MsgBoxStyle.Critical)
            Exit Sub
        End If

        QuietMode = frmMainMenu.chkShowInfo.Checked 'save true/false state
        frmMainMenu.chkShowInfo.Checked = False
        txtStatus.Text = "Checking Source..."

        frmMainMenu.btnIOP_Click(Nothing, Nothing)

        frmMainMenu.chkShowInfo.Checked = QuietMode

        Me.Cursor = System.Windows.Forms.Cursors.Default 'change from message loop to default cursor

        txtStatus.Text = ""

    End Sub

    Private Sub txtSourceFile_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSourceFile.DoubleClick
        ' InStrRev returns the 1-based position of the last backslash, or 0 if there is none. Left
        ' keeps that backslash, e.g. "C:\a\b.hex" gives 5 and "C:\a\".
        Dim fNameloc As Integer = InStrRev(txtSourceFile.Text, "\", -1)

        With New System.Windows.Forms.OpenFileDialog
            .Title = "Source Location..."
            Try 'Assume path exists
                If fNameloc <> 0 Then
                    strPath = Microsoft.VisualBasic.Left(txtSourceFile.Text, fNameloc)
                    .InitialDirectory = strPath
                Else
                    .InitialDirectory = "C:\"
                End If
                .Filter = "All files (*.*)|*.*"
                .FilterIndex = 4
                .RestoreDirectory = True 'Was set above, if a File was Selected

                strFileStatus = ""   'normal return; dialog.cs adds "Cancel";
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    strFileName = .FileName
                    ' Opens the chosen file with the program Windows associates with its type.
                    System.Diagnostics.Process.Start(strFileName)
                Else
                    strFileStatus = "Cancel"
                    Exit Sub
                End If
            Catch ex As Exception
                Beep()
                MsgBox("Unable to Find Path or File", CriticalOKOnly, _
                       "Display Previous Data Directory")
                Exit Sub
            End Try
        End With
    End Sub

    Private Sub txtSaveFile_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaveFile.DoubleClick
        Dim fNameloc As Integer = InStrRev(txtSaveFile.Text, "\", -1)

        With New System.Windows.Forms.OpenFileDialog
            .Title = "Copy Location..."
            Try 'Assume path exists
                If fNameloc <> 0 Then
                    strPath = Microsoft.VisualBasic.Left(txtSaveFile.Text, fNameloc)
                    .InitialDirectory = strPath
                Else
                    .InitialDirectory = "C:\"
                End If
                .Filter = "All files (*.*)|*.*"
                .FilterIndex = 4
                .RestoreDirectory = True 'Was set above, if a File was Selected

                strFileStatus = ""   'normal return; dialog.cs adds "Cancel";
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    strFileName = .FileName
                    System.Diagnostics.Process.Start(strFileName)
                Else
                    strFileStatus = "Cancel"
                    Exit Sub
                End If
            Catch ex As Exception
                Beep()
                MsgBox("Unable to Find Path or File", CriticalOKOnly, _
                       "Display Previous Data Directory")
                Exit Sub
            End Try
        End With

    End Sub


    Private Sub frmXlateFormat_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Only the first dropped path is used, and data that is not a file list is ignored. The file
        ' is loaded as soon as the drag enters the form, before any drop.
        Dim filepaths() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        Dim filename As String
        If filepaths Is Nothing Then Exit Sub
        For Each filename In filepaths
            txtSourceFile.Text = filename
            Exit For
        Next
        Check_Source_Selected()
    End Sub

  
End Class
