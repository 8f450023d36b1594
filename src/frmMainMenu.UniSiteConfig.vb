' Reads a device programmer's identity and configuration over the serial link and shows them on
' frmSysConf. The same partial class also holds main-menu button handlers for viewing RAM,
' translating file formats, swapping byte pairs in a file, clearing the IC fields and picking a
' programmer model. The configuration reader sends commands through Send_CommPort and reads the
' shared strRead reply and strCmdStatus flag. It then peels the slash-separated reply one field at
' a time, so the order of the peeling steps must follow the reply layout for each programmer type.
' The adaptor code from the reply is looked up in a CSV file before the form is shown. The dialog
' handlers show forms modally and then dispose them, so the next opening builds a fresh instance.
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    Private hStart As Date

    ''' <summary>
    ''' Sends "0A]" to learn the programmer type and "01]" to get the slash-separated configuration.
    ''' If either command fails, the method leaves without showing frmSysConf. Every later step
    ''' shortens strRead in place, so the branches below must consume exactly one field each for the
    ''' fields to stay aligned.
    ''' </summary>
    Private Sub GetUniSite_Syst_Config(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim UniPgmr As String = ""
        Dim NewRead As String
        Dim AdaptorFields() As String

        strCmd = "0A]"
        Send_CommPort(strCmd, "Short")

        If strCmdStatus = "Fail" Then GoTo Bailout
        ' Drops the last two characters of the reply. A reply shorter than two characters gives a
        ' negative length, and Left throws.
        strRead = Microsoft.VisualBasic.Left(strRead, Len(strRead) - 2)
        frmSysConf.txtPrgmType.Text = strRead   'this just didsplay what we read from PE.
        ' Normalises the type for the comparisons below. For example, "UniSite_MSM" becomes
        ' "UNISITE".
        UniPgmr = UCase(Replace(strRead, "_MSM", ""))


        '*******************************************************************************************
        'the following code reads the UniSite programmer configuration over the serial connection.
        'Not all programmer configurations are reported back just yet!!  Some missing on purpose.
        '*******************************************************************************************
        strCmd = "01]"
        Send_CommPort(strCmd, "Short")     ' Get the configuration of the adaptor or uniflex
        If strCmdStatus = "Fail" Then Exit Sub

        ' Only UNISITE replies begin with a ROM version. For other types, the leading "/" added
        ' below makes the next peel remove an empty field, so the system disk version still comes
        ' next.
        If UniPgmr = "UNISITE" Then
            frmSysConf.txtRomVer.Text = Microsoft.VisualBasic.Left(strRead, InStr(strRead, "/") - 1)    'Rom Version
        Else
            frmSysConf.txtRomVer.Text = "n/a"        'the ROM version returned is invalid or not listed.
            strRead = "/" & strRead                  'IF user is using OLD uniprog or autosite programmer, it will not have rom.
        End If

        ' Peeling step: Right drops everything up to and including the first "/", and Left takes
        ' the text before the next "/". For example, "2.1/3.0/..." yields "2.1" and leaves
        ' "3.0/...". If no "/" is left, InStr returns 0, and Left(…, -1) throws.
        strRead = Microsoft.VisualBasic.Right(strRead, Len(strRead) - InStr(strRead, "/"))
        frmSysConf.txtSysDiskVer.Text = Microsoft.VisualBasic.Left(strRead, InStr(strRead, "/") - 1)  'System Disk Version
        strRead = Microsoft.VisualBasic.Right(strRead, Len(strRead) - InStr(strRead, "/"))
        frmSysConf.txtAlgDiskVer.Text = Microsoft.VisualBasic.Left(strRead, InStr(strRead, "/") - 1)  'Algorithm Disk Version
        strRead = Microsoft.VisualBasic.Right(strRead, Len(strRead) - InStr(strRead, "/"))
        frmSysConf.txt64kBanks.Text = Microsoft.VisualBasic.Left(strRead, InStr(strRead, "/") - 1)    'Number of RAM Boards--num of 64k RAM modules
        ' Shown on this form, not frmSysConf. For example, 4 banks gives 4 * 64 = 256.
        txtRAMSize.Text = Val(frmSysConf.txt64kBanks.Text) * 64                 'Size of RAM in kbytes
        ' Appends the size in bytes as hex. For example, 256 * 1024 = 262144 = 40000 hex, so the
        ' text becomes "256kB / 40000Hex".
        txtRAMSize.Text = txtRAMSize.Text & "kB / " & (Hex(Val(txtRAMSize.Text * 1024))) 'Calculate hex value of size of RAM
        txtRAMSize.Text = txtRAMSize.Text & "Hex"
        strRead = Microsoft.VisualBasic.Right(strRead, Len(strRead) - InStr(strRead, "/"))
        frmSysConf.txtPinDrvrs.Text = Microsoft.VisualBasic.Left(strRead, InStr(strRead, "/") - 1)    'Number of Pin Drivers
        ' Strips only one leading zero: "08" becomes "8", but "008" becomes "08".
        If (Microsoft.VisualBasic.Left(frmSysConf.txtPinDrvrs.Text, 1) = "0") Then
            frmSysConf.txtPinDrvrs.Text = Microsoft.VisualBasic.Right(frmSysConf.txtPinDrvrs.Text, (Len(frmSysConf.txtPinDrvrs.Text) - 1)) 'remove leading 0 if num pin drivers begins with 0
        End If

        ' For UNISITE, the field after pin drivers is PSM: two type characters, then the version
        ' in the last two characters. For example, "0312" displays "Site 48HS V12".
        If UniPgmr = "UNISITE" Then
            strRead = Microsoft.VisualBasic.Right(strRead, Len(strRead) - InStr(strRead, "/"))  'get the PSM stuff
            NewRead = Microsoft.VisualBasic.Left(strRead, InStr(strRead, "/") - 1)    'make a copy.
            Dim psmType As String

            psmType = Microsoft.VisualBasic.Left(NewRead, 2)
            Select Case psmType
                Case "00"
                    frmSysConf.txtPSMMod.Text = "None"
                Case "01"
                    frmSysConf.txtPSMMod.Text = "Site 40"
                Case "02"
                    frmSysConf.txtPSMMod.Text = "Site 48"
                Case "03"
                    frmSysConf.txtPSMMod.Text = "Site 48HS"
                Case Else
                    frmSysConf.txtPSMMod.Text = "Unknown"
            End Select
            'Error page 97, wasn't showing version, did now.
            frmSysConf.txtPSMMod.Text = frmSysConf.txtPSMMod.Text & " V" & Microsoft.VisualBasic.Right(NewRead, 2)
        Else
            frmSysConf.txtPSMMod.Text = "n/a"
            ' This only drops the pin driver field. Non-UNISITE replies have no PSM or FSM fields,
            ' so the next field is already the PPI field.
            strRead = Microsoft.VisualBasic.Right(strRead, Len(strRead) - InStr(strRead, "/"))    'UniProg or autoSite have no PSM.
        End If

        '*********************************************************************************************
        'Get FSM Version number
        '*********************************************************************************************
        If UniPgmr = "UNISITE" Then
            ' For UNISITE, the peel drops the PSM field and reads FSM. The type code and version
            ' are split the same way as for PSM.
            strRead = Microsoft.VisualBasic.Right(strRead, Len(strRead) - InStr(strRead, "/"))  'get the FSM stuff
            NewRead = Microsoft.VisualBasic.Left(strRead, InStr(strRead, "/") - 1)
            Dim fsmType As String
            fsmType = Microsoft.VisualBasic.Left(NewRead, 2)
            Select Case fsmType
                Case "00"
                    frmSysConf.txtFSMMod.Text = "None"
                Case "01"
                    frmSysConf.txtFSMMod.Text = "ChipSite"
                Case "02"
                    frmSysConf.txtFSMMod.Text = "SetSite"
                Case "03"
                    frmSysConf.txtFSMMod.Text = "03 ??"
                Case "04"
                    frmSysConf.txtFSMMod.Text = "PinSite"
                Case "05"
                    frmSysConf.txtFSMMod.Text = "USM-340"
                Case Else
                    frmSysConf.txtFSMMod.Text = "Unknown"
            End Select
            frmSysConf.txtFSMMod.Text = frmSysConf.txtFSMMod.Text & " V" & Microsoft.VisualBasic.Right(NewRead, 2)
        Else
            frmSysConf.txtFSMMod.Text = "n/a" 'UniProg or autoSite have no FSM.
            ' Adds a "/" so that the shared peel below removes nothing. strRead then still starts
            ' with the PPI field.
            strRead = "/" & strRead
        End If
        '*********************************************************************************************
        '' Get stuff we don't care about: SEPCB and CPU Board
        '*********************************************************************************************
        strRead = Microsoft.VisualBasic.Right(strRead, Len(strRead) - InStr(strRead, "/"))
        ' For every programmer type, the branches above leave NewRead holding the PPI field here.
        ' For UNISITE, that field follows PSM and FSM; for the others, it directly follows pin
        ' drivers.
        NewRead = Microsoft.VisualBasic.Left(strRead, InStr(strRead, "/") - 1)

        '*********************************************************************************************
        'Get PPI Version
        '*********************************************************************************************
        If UniPgmr = "2900" Or UniPgmr = "3900" Then    'PPI version for Autosite or old uniprogs.
            Dim ppiType As String
            ppiType = Microsoft.VisualBasic.Left(NewRead, 2)
            Select Case ppiType
                Case "00"
                    frmSysConf.txtPPIBase.Text = "None"
                Case "01"
                    frmSysConf.txtPPIBase.Text = "40pin DIP"
                Case "02"
                    frmSysConf.txtPPIBase.Text = "PLCC"
                Case "04"
                    frmSysConf.txtPPIBase.Text = "SOIC"
                Case "05"
                    frmSysConf.txtPPIBase.Text = "48pin DIP"
                Case "10"
                    frmSysConf.txtPPIBase.Text = "PLCC Base"
                Case "11"
                    frmSysConf.txtPPIBase.Text = "PGA Base"
                Case "C0"
                    frmSysConf.txtPPIBase.Text = "PPI"
                Case "E0"
                    frmSysConf.txtPPIBase.Text = "PPI"
                Case Else
                    frmSysConf.txtPPIBase.Text = "Unknown"
            End Select

        ElseIf UniPgmr = "UNISITE" Then
            Dim ppiType As String
            ppiType = Microsoft.VisualBasic.Left(NewRead, 2)
            Select Case ppiType
                Case "00"
                    frmSysConf.txtPPIBase.Text = "None"
                Case "01"
                    frmSysConf.txtPPIBase.Text = "PLCC/LCC"
                Case "02"
                    frmSysConf.txtPPIBase.Text = "PGA Ver1"
                Case "03"
                    frmSysConf.txtPPIBase.Text = "SOIC Ver1"
                Case "04"
                    frmSysConf.txtPPIBase.Text = "PGA Ver2"
                Case "05"
                    frmSysConf.txtPPIBase.Text = "PPI"
                Case "06"
                    frmSysConf.txtPPIBase.Text = "SOIC Ver2"
                Case Else
                    frmSysConf.txtPPIBase.Text = "unknown"
            End Select
        ElseIf UniPgmr = "AUTOSITE" Then
            Dim ppiType As String
            ppiType = Microsoft.VisualBasic.Left(NewRead, 2)
            Select Case ppiType
                Case "00"
                    frmSysConf.txtPPIBase.Text = "None"
                Case "03"
                    frmSysConf.txtPPIBase.Text = "300-mil DIP"
                Case "05"
                    frmSysConf.txtPPIBase.Text = "48-pin DIP"
                Case "07"
                    frmSysConf.txtPPIBase.Text = "20-pin PLCC"
                Case "08"
                    frmSysConf.txtPPIBase.Text = "28-pin PLCC"
                Case "09"
                    frmSysConf.txtPPIBase.Text = "32-pin PLCC"
                Case "0A"
                    frmSysConf.txtPPIBase.Text = "44-pin PLCC"
                Case "10"
                    frmSysConf.txtPPIBase.Text = "PLCC Base"
                Case "12"
                    frmSysConf.txtPPIBase.Text = "52-pin PLCC"
                Case "13"
                    frmSysConf.txtPPIBase.Text = "52-pin PLCC"
                Case "14"
                    frmSysConf.txtPPIBase.Text = "68-pin PLCC"
                Case "15"
                    frmSysConf.txtPPIBase.Text = "84-pin PLCC"
                Case "16"
                    frmSysConf.txtPPIBase.Text = "600-mil DIP"
                Case "60"
                    frmSysConf.txtPPIBase.Text = "SOIC 300-450"
                Case "61"
                    frmSysConf.txtPPIBase.Text = "SOIC 350-530"
                Case "62"
                    frmSysConf.txtPPIBase.Text = "300-mil DIP"
                Case "63"
                    frmSysConf.txtPPIBase.Text = "600-mil DIP"
                Case Else
                    frmSysConf.txtPPIBase.Text = "unknown"
            End Select
        End If
        'Error page 97, wasn't showing version, did now, must use NewRead not StrRead.
        If (UniPgmr = "UNISITE") Then frmSysConf.txtPPIBase.Text = frmSysConf.txtPPIBase.Text & " V" & Microsoft.VisualBasic.Right(NewRead, 2)
        '*********************************************************************************************
        'Get adaptor desired from user configuration
        '*********************************************************************************************
        strRead = Microsoft.VisualBasic.Right(strRead, Len(strRead) - InStr(strRead, "/"))
        ' Keeps only the two-character adaptor code from the field after PPI. This code is the key
        ' searched for in the CSV.
        strRead = Microsoft.VisualBasic.Left(strRead, 2)
        ' Code "00" skips the file lookup and shows "00: n/a", unless the PPI text contains "PPI
        ' Base".
        If strRead = "00" Then  'No adaptor
            If InStr(frmSysConf.txtPPIBase.Text, "PPI Base") = 0 Then 'if not PPI Base, then
                frmSysConf.txtSocketAdap.Text = (strRead & ": n/a")   '... then n/a.
                GoTo DontBother
            End If
        End If
        '***************************************************************************
        'lookup the adptor in the library ...
        Dim adapterFound = False
        Try
            ' The file name has no folder, so it is resolved against the process's current
            ' directory.
            Using adaptorReader As New TextFieldParser("UniFamily-Adapts.csv")
                adaptorReader.TextFieldType = FieldType.Delimited
                adaptorReader.SetDelimiters(",")
                Do Until adaptorReader.EndOfData
                    Try
                        AdaptorFields = adaptorReader.ReadFields()
                        ' Searches every field of every row, not just the first column. When a
                        ' field equals the code, the next field in the same row becomes the
                        ' description. For example, a row "1A,44 PLCC" with code "1A" shows "1A:
                        ' 44 PLCC".
                        For Each field As String In AdaptorFields
                            If adapterFound = True Then
                                frmSysConf.txtSocketAdap.Text = (strRead & ": " & field)
                                GoTo ReadGoodBye
                            End If
                            ' If the matching field is the last one in its row, the flag stays set
                            ' with no description. The loop then stops, and txtSocketAdap keeps
                            ' its earlier text.
                            If strRead = field Then adapterFound = True
                        Next
ReadGoodBye:
                    Catch ex As MalformedLineException
                        Beep()
                        MsgBox(("Line " & ex.Message & "is not valid and will be skipped."))
                    End Try
                    ' Stops reading rows once a match has been seen.
                    If adapterFound = True Then GoTo GoodBye
                Loop
GoodBye:
            End Using
        Catch ex As Exception
            Beep()
            MsgBox(("Error reading Adaptors File: UniFamily-Adapts.csv" & vbCrLf & "Will abort!"))
            Exit Sub
        End Try
        '***************************************************************************
DontBother:
        frmSysConf.Show()
        ' Moves focus to chkDummy once the form is visible.
        frmSysConf.chkDummy.Select()
Bailout:
    End Sub
    '*****************************************************************************
    '*****************************************************************************
    Private Sub btnViewRAM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewRAM.Click
        ' Does nothing unless PreConnectionTests passes. Logic device images are refused before
        ' the hex editor opens.
        If PreConnectionTests() = False Then Exit Sub
        If LogicDevice = True Then
            MsgBox("This feature not available for Logic Device images.", MsgBoxStyle.Information)
        Else
            frmHexEdit.ShowDialog()
            frmHexEdit.Dispose() : 'Remove it from memory, so the next opening reads RAM anew
        End If
    End Sub

    Private Sub btnXlateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXlateFile.Click
        ' The flag is True only while the modal dialog is open, however it is closed.
        bfrmXlateFormOpen = True
        frmXlateFormat.ShowDialog()
        bfrmXlateFormOpen = False
        frmXlateFormat.Dispose()
    End Sub

    ''' <summary>
    ''' Makes a copy of a chosen file with every adjacent pair of bytes swapped, saved next to it
    ''' under the suffix "_REV". WriteAllBytes with append False overwrites an existing copy.
    ''' </summary>
    Private Sub btnEndian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEndian.Click
        Beep()
        UserResponse = MsgBox("After selecting file, will make new file reversing endian order." & vbCrLf & _
                        "New file will be saved with '_REV' appended to original filename." & vbCrLf & _
                        "Enter Filename, or Cancel to abort.", InfoOKCancel, "Reverse Endian Order")
        If UserResponse = vbCancel Then Exit Sub    'Quit if user cancels

        OpenFile("0")   'get the input file name
        If strFileStatus = "Cancel" Then Exit Sub   'Quit if user cancels

        ' Keeps the name parts in locals, because strFileName is replaced by the output name
        ' below.
        Dim fileNameOnly = strNameOnly
        Dim fileExtension = strExtension
        Dim fileBytes() As Byte = My.Computer.FileSystem.ReadAllBytes(strFileName)

        Dim fileLen = fileBytes.Length
        Beep()

        Dim byteArray1() As Byte
        ' Sizes the output like the input. An empty file gives an empty array, the loop does not
        ' run, and an empty file is written.
        ReDim byteArray1(fileLen - 1)

        Dim i As Integer
        ' Swaps byte pairs. For example, 12 34 56 78 becomes 34 12 78 56.
        For i = 0 To fileLen - 2 Step 2
            byteArray1(i + 1) = fileBytes(i)
            byteArray1(i) = fileBytes(i + 1)
        Next
        ' An odd final byte has no partner and is copied unchanged. For example, 12 34 56 becomes
        ' 34 12 56.
        If fileLen Mod 2 = 1 Then byteArray1(fileLen - 1) = fileBytes(fileLen - 1)
        '*******************************************************
        strFileName = fileNameOnly + "_REV" + fileExtension
        ' The output goes to strPath plus the new name.
        My.Computer.FileSystem.WriteAllBytes(strPath & strFileName, byteArray1, False)
        Beep()

        MsgBox("Files Saved:" & vbCrLf & strFileName, MsgBoxStyle.OkOnly, "Saved Merge Files")
    End Sub

    Private Sub btnClrIC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClrIC.Click
        ' Clears the six IC description fields on the main form.
        txtCompany.Text = ""
        txtPartNumber.Text = ""
        txtPackage.Text = ""
        txtFam_Pin.Text = ""
        txtVer.Text = ""
        txtAdapter.Text = ""
    End Sub

    Private Sub btnSelectProg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectProg.Click
        ' Saves the model before the dialog, so the form is reconfigured only when the choice
        ' actually changed.
        Dim oldModel As String = strModel
        frmModel.ShowDialog()
        ' Model "4A" always gets its extra dialog, even when it was already selected.
        If strModel = "4A" Then frm4A.ShowDialog()
        If oldModel <> strModel Then ConfigForModel()
    End Sub
End Class
