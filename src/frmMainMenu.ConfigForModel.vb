' Sets up the main programmer window for the selected programmer model and handles several of its
' small controls. ConfigForModel first resets labels, flags and fields to defaults, then applies
' per-model overrides from strModel. It then clears device details, discards the device-select and
' I/O-format forms, and hands off to ConfigFrm_For_DeviceType. Other handlers resize the form
' between main, extras and more layouts, and take a dropped file path. Another sends a command
' over SerialPort1 and logs both directions to frmSerMon, and others toggle number fields between
' decimal and hex.
Imports PL2260B_Plus.Module2260
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    Private a As Date

#Region " Form Resizing "

    ''' <summary>
    ''' Order matters: the defaults set first are what a model keeps unless its Case replaces them.
    ''' The later Select and If blocks run after the per-model Select, so their baud, offset,
    ''' ID-check and set-size settings are the ones that remain.
    ''' </summary>
    Private Sub ConfigForModel()
        bConnectionEstablished = False
        EnableDisableButtons(False)
        LogicDevice = False
        btnUSiteSystCfg.Visible = False
        btnUsiteReboot.Visible = False

        btnSelectDev.Enabled = True
        If bConnectionEstablished Then btnIllegalBitTest.Enabled = True
        chkIDChk.Enabled = False
        lblPgmVer.Text = "Min Pgmr Ver"
        txtStartDevAddr.Text = "0"
        txtStartRAMAddr.Text = "0"
        txtIO_Offset.Text = "FFFFFFFF"
        lblAdapter.Text = "(reserved)"
        lblICPkg.Text = "IC Package"
        lblFamPin.Text = "*Family/Pinout"
        bUniFamily = False
        bUniPak = False

        ' Models not named in any Case keep the defaults set above, with the default labels and
        ' the "FFFFFFFF" offset.
        Select Case strModel
            Case "LogicPak"
                LogicDevice = True
                lblPgmVer.Text = "Min PAK Ver"
                lblAdapter.Text = "Adapter"
                txtStartDevAddr.Text = ""
                txtStartRAMAddr.Text = ""
                txtIO_Offset.Text = ""
                btnIllegalBitTest.Enabled = False
            ' The Case lists all four Pak models. UniPak and UniPak2 then overwrite the "Module"
            ' label with "Socket Adap" and set bUniPak.
            Case "UniPak2", "GangPak", "UniPak", "MOSPak"
                lblPgmVer.Text = "Min PAK Ver"
                lblAdapter.Text = "Module"
                If strModel = "MOSPak" Then btnIllegalBitTest.Enabled = False
                If strModel = "UniPak" Or strModel = "UniPak2" Then
                    lblAdapter.Text = "Socket Adap"
                    bUniPak = True
                End If
            Case "UniPak2B"
                lblPgmVer.Text = "Min PAK Ver"
                lblAdapter.Text = "Cartridge"
                bUniPak = True
            Case "201", "280" ' legacy
                lblPgmVer.Text = "Min Pgmr Ver"
                lblAdapter.Text = "Module"
            Case "212", "288"
                lblPgmVer.Text = "Min Pgmr Ver"
                lblAdapter.Text = "Module"
            Case "1Pak"
                btnSelectDev.Enabled = False
                lblPgmVer.Text = "n/a"
                lblAdapter.Text = "n/a"
            Case "Series 22", "Model 60"
                lblPgmVer.Text = "Min Pgmr Ver"
                lblAdapter.Text = "Adapter"
            ' bUniFamily set here is read again further down to enable 38400 baud, the FFFFFFFF
            ' offset and the ID check for this whole group.
            Case "UniSite", "2900", "3900", "AutoSite"

                btnUSiteSystCfg.Visible = True
                btnUsiteReboot.Visible = True
                lblFamPin.Text = "Number of Pins"
                lblAdapter.Text = "(reserved)"
                lblPgmVer.Text = "Min Pgmr Ver"
                rbtBaud38400.Enabled = True
                btnUSiteSystCfg.Visible = True
                btnUsiteReboot.Visible = True
                bUniFamily = True
            Case "Series 1000", "PSX500/1000"
                lblAdapter.Text = "Rail"
                lblPgmVer.Text = "Min Pgmr Ver"
                rbtBaud38400.Enabled = True
            Case "Stag3000"
                lblICPkg.Text = "Type"
                btnIllegalBitTest.Enabled = False
                txtIO_Offset.Text = "0"
                btnDevID.Text = "CRC"
        End Select

        ' Only disables the security-fuse box; nothing in this method enables it.
        If LogicDevice = False Then chkSecFuse.Enabled = False
        If strModel = "212" And LogicDevice = True Then
            btnClrRAM.Enabled = False
            btnFillRAM.Enabled = False
        End If

        If strModel = "Stag3000" Then
            btnDevID.Text = "CRC"
            ToolTip1.SetToolTip(btnDevID, "Requests from Programmer the CRC of inserted IC.")
            ToolTip1.SetToolTip(txtDevID, "")
        Else
            btnDevID.Text = "&Dev Elect ID"
            ToolTip1.SetToolTip(btnDevID, "Requests Electronic ID of inserted IC." & vbCrLf & _
            "Note: Not all ICs have an Electronic ID.")
            ToolTip1.SetToolTip(txtDevID, "Enter or Double-Click:" & vbCrLf & _
            "If field is empty..." & vbCrLf & _
            "a. Displays IDs for like PNs in field above" & vbCrLf & _
            "Else" & vbCrLf & _
            "b. Displays all PNs with this ID.")
        End If

        ' Decides the final baud option and I/O offset. For example, LogicPak blanks txtIO_Offset
        ' above, but it falls to the last Else here and ends with "FFFFFFFF" and 38400 disabled.
        Select Case strModel
            Case "Series 1000", "PSX500/1000"
                rbtBaud38400.Enabled = True
                txtIO_Offset.Text = "FFFFFFFF"
            Case Else
                If bUniFamily Then
                    rbtBaud38400.Enabled = True
                    txtIO_Offset.Text = "FFFFFFFF"
                ElseIf strModel = "Stag3000" Then
                    rbtBaud38400.Enabled = True
                    txtIO_Offset.Text = "0"
                Else
                    rbtBaud38400.Enabled = False
                    txtIO_Offset.Text = "FFFFFFFF"
                End If
        End Select
        ' For models not listed, the box is also unchecked, so a tick left from an earlier model
        ' is not carried over.
        If strModel = "Series 22" Or strModel = "UniPak2" Or strModel = "UniPak2B" Or strModel = "GangPak" _
                Or strModel = "PSX500/1000" Or strModel = "Series 1000" Or strModel = "UniPak" Or bUniFamily _
        Then
            chkIDChk.Enabled = True
        Else
            chkIDChk.Enabled = False
            chkIDChk.Checked = False
        End If

        ' Set size is enabled only for these five models and reset to 1 each time one of them is
        ' chosen. For other models the control is disabled but its value is left as it was.
        If strModel = "280" Or strModel = "288" Or strModel = "GangPak" Or strModel = "Series 1000" Or strModel = "PSX500/1000" Then

            numSetSize.Enabled = True
            lblSetSize.Enabled = True
            numSetSize.Text = "1"
        Else
            numSetSize.Enabled = False
            lblSetSize.Enabled = False
        End If

        ' Device details from the previous selection are cleared so nothing stale is shown against
        ' the new model.
        txtProgrammer.Text = strModel
        txtVersion.Text = ""
        txtRAMSize.Text = ""
        txtCompany.Text = ""
        txtPartNumber.Text = ""
        txtPackage.Text = ""
        txtFam_Pin.Text = ""
        txtVer.Text = ""
        txtAdapter.Text = ""
        txtPAKConfig.Text = ""
        ' The two forms are disposed so their next use builds fresh instances that match the new
        ' model.
        frmDevSelect.Dispose()
        frmIOFormat.Dispose()

        ConfigFrm_For_DeviceType()

        ' Logic devices are left without a default I/O format string.
        If Not LogicDevice Then
            If strModel = "Stag3000" Then
                txtIOFormat.Text = "Z, Abs Binary via Binary Rubout(D)*See Note!"
            Else
                txtIOFormat.Text = "16, Absolute Binary * !"
            End If
        End If

        txtFam_Pin.Text = ""
        txtWordSize.Text = ""
        txtBlockSize.Text = ""
    End Sub

#End Region

    ''' <summary>
    ''' Switches among three stored sizes. If extras are hidden, it shows them at the Extra size.
    ''' Otherwise it hides them and falls back to the More size if grpMore is open, or to the Main
    ''' size if not.
    ''' </summary>
    Private Sub btnShowExtras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowExtras.Click
        If Not grpExtras.Visible Then
            grpExtras.Visible = True
            btnShowExtras.Text = "Hide Extras  ►"
            Me.Size = New Size(ExtraWt, Extraht)
        Else
            If Not grpMore.Visible Then
                btnShowExtras.Text = "Show Extras  ►"
                grpExtras.Visible = False
                Me.Size = New Size(MainWt, MainHt)
            Else ' grpMore visible
                btnShowExtras.Text = "Show Extras  ►"
                grpExtras.Visible = False
                Me.Size = New Size(MoreWt, MoreHt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Showing More keeps the current width and only changes height to MoreHt. Hiding it returns to
    ''' the Main size, unless extras are open, in which case the width stays and the height becomes
    ''' Extraht.
    ''' </summary>
    Private Sub btnShowMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowMore.Click
        If Not grpMore.Visible Then
            grpMore.Visible = True
            btnShowMore.Text = "Hide More ▼"
            Me.Size = New Size(Me.Width, MoreHt)
        Else
            grpMore.Visible = False
            btnShowMore.Text = "Show More ▼"
            If Not grpExtras.Visible Then
                Me.Size = New Size(MainWt, MainHt)
            Else

                If grpExtras.Visible Then
                    Me.Size = New Size(Me.Width, Extraht)

                End If
            End If

        End If
    End Sub

#Region " Drag & drop a file "
    Private Sub frmMainMenu_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        Dim filenames() As String

        ' GetData yields Nothing when the drag does not carry files, so the handler returns
        ' without changing txtDataFile.
        filenames = e.Data.GetData(DataFormats.FileDrop)
        If filenames Is Nothing Then Exit Sub
        ' Only the first dropped path is used; any others are ignored.
        For Each strFileName As String In filenames
            txtDataFile.Text = strFileName
            Exit For
        Next
    End Sub
#End Region

    Private Sub txtDevID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDevID.KeyDown
        ' Enter is marked handled and routed to the double-click handler. That handler is called
        ' with Nothing for both sender and e, so it must not rely on them.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            txtDevID_DoubleClick(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnAboutCRC32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAboutCRC32.Click
        ' ShowDialog is modal, so DeselectAll runs only after the dialog has been closed.
        frmCRC32andFluke.ShowDialog()
        frmCRC32andFluke.txtAbout.DeselectAll()
    End Sub

    Private Sub btnUsiteReboot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUsiteReboot.Click

        Dim SavedTimeout As Integer
        ' The command is the fixed string followed by a carriage return.
        Dim seq As String = "63]" + Chr(13)
        Dim strResponse As String
        Dim bAlreadyOpen As Boolean
        SavedTimeout = SerialPort1.ReadTimeout
        ' bAlreadyOpen records whether the port was open before this call. That way every exit
        ' path closes the port only if this method opened it.
        bAlreadyOpen = True

        If SerialPort1.IsOpen = False Then
            Try
                SerialPort1.Open()
            Catch ex As Exception
                Beep()
                MsgBox("Unable to open Serial Port: " + SerialPort1.PortName + Chr(13) + Chr(10) + _
                      "Perhaps already in use by another application?" + Chr(13) + Chr(10) + _
                      ex.Message, CriticalOKOnly, "Open Serial Port")
                ' Failing to open marks the command status as failed and clears comport before
                ' returning.
                strCmdStatus = "Fail"
                comport = ""
                Exit Sub
            End Try
            bAlreadyOpen = False
        End If

        Try
            SerialPort1.Write(seq)
        Catch ex As Exception
            SerialPort1.Close()
            Beep()
            MsgBox("Unable to send command to Programmer!" + Chr(13) + Chr(10) + _
                "Check connections, baud rate, Programmer in Remote mode." + Chr(13) + Chr(10) + _
                ex.Message, CriticalOKOnly)
            If Not bAlreadyOpen Then SerialPort1.Close()
            Exit Sub
        End Try
        ' Sent and received text is prepended, so the serial monitor shows the newest traffic at
        ' the top.
        frmSerMon.rtbSend.Text = "63]cr" + Chr(13) + Chr(10) + frmSerMon.rtbSend.Text

        WaitMsg("On")

        ' ReadLine throws once this timeout passes, which lands in the Catch below. The original
        ' timeout is put back after a response has been handled.
        SerialPort1.ReadTimeout = 600000 ' wait up to 10 minutes for response
        Try
            ' Whatever has already arrived is taken first, then the code pauses 500 ms. If nothing
            ' had arrived, ReadLine blocks until a full line comes in.
            strResponse = SerialPort1.ReadExisting
            wait(500)
            Do While strResponse = ""
                strResponse = strResponse & SerialPort1.ReadLine
            Loop
        Catch ex As Exception
            MsgBox("No response received from Programmer!" + Chr(13) + Chr(10) + _
                   "Check connections, baud rate, Programmer in Remote mode." + Chr(13) + Chr(10) + _
                   ex.Message, CriticalOKOnly)
            If Not bAlreadyOpen Then SerialPort1.Close()
            WaitMsg("Off")
            Exit Sub
        End Try

        ' Control characters are replaced with the marker strings held in Cr, Lf, Esc, Tab and
        ' Null, so the monitor shows them as readable text.
        strResponse = Replace(strResponse, Chr(13), Cr)
        strResponse = Replace(strResponse, Chr(10), Lf)
        strResponse = Replace(strResponse, Chr(27), Esc)
        strResponse = Replace(strResponse, Chr(8), Tab)
        strResponse = Replace(strResponse, Chr(0), Null)
        frmSerMon.rtbReceive.Text = strResponse + Chr(13) + Chr(10) + frmSerMon.rtbReceive.Text

        ' A reply starting with "?" is treated as a rejected command, and the sent string is
        ' echoed in the message.
        If Strings.Left(strResponse, 1) = "?" Then
            Beep()
            MsgBox("Command not recognized or unsupported:  " + Chr(13) + Chr(10) + _
                seq, CriticalOKOnly)
        End If
        SerialPort1.ReadTimeout = SavedTimeout

        If Not bAlreadyOpen Then SerialPort1.Close()
        ' Pending UI messages are processed before the wait message is hidden and auto-polling may
        ' restart.
        System.Windows.Forms.Application.DoEvents()
        WaitMsg("Off")

        If chkAutoPoll.Checked Then AutoPoll()
    End Sub

    Private Sub txtBytesFromRam_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBytesFromRam.DoubleClick
        Dim temp As String

        ' Double-clicking toggles the field between decimal and hex. For example, "255" becomes
        ' "0xFF", and "0xFF" becomes 255 again via Convert.ToInt32 base 16.
        If txtBytesFromRam.Text = "" Then Exit Sub
        If Not (Strings.Left(txtBytesFromRam.Text, 2) = "0x") Then
            txtBytesFromRam.Text = "0x" + Hex(txtBytesFromRam.Text)
        Else
            ' Mid from position 3 drops the "0x" prefix, leaving only the hex digits for
            ' conversion.
            temp = Mid(txtBytesFromRam.Text, 3, Len(txtBytesFromRam.Text) - 2)
            txtBytesFromRam.Text = (Convert.ToInt32(temp, 16))
        End If
    End Sub

    ''' <summary>
    ''' Same decimal and hex toggle as txtBytesFromRam. For example, "4096" becomes "0x1000" and
    ''' back.
    ''' </summary>
    Private Sub txtFileBytes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileBytes.DoubleClick
        Dim temp As String

        If txtFileBytes.Text = "" Then Exit Sub
        If Not (Strings.Left(txtFileBytes.Text, 2) = "0x") Then
            txtFileBytes.Text = "0x" + Hex(txtFileBytes.Text)
        Else
            temp = Mid(txtFileBytes.Text, 3, Len(txtFileBytes.Text) - 2)
            txtFileBytes.Text = (Convert.ToInt32(temp, 16))
        End If
    End Sub

    ''' <summary>
    ''' Only sets bAbort; nothing in this method stops an operation itself.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        bAbort = True
    End Sub
End Class
