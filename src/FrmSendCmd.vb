Public Class frmSendCmd

    ''' <summary>
    ''' Both boxes force upper case, so a typed "Chr(" still matches the "CHR(" test. The two lines
    ''' are joined by one carriage return, and none is added after the last line.
    ''' </summary>
    Private Sub btnSendOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendOK.Click
        Dim ichar As Integer
        Dim cmd As String
        Dim sflag As String

        '---  Skip sending if Send String is empty and OK button clicked.
        If txt1stLn.Text = "" Then GoTo endOfproc

        '---  Assume "CHR(n)" contains ASCII value of other keyboard characters.
        '     NOTE: Upper case letters should be done with upper case CHR($).  
        If InStr(txt1stLn.Text, "CHR(") <> 0 Then
            ' Expects the line to be exactly CHR(n). Mid takes from position 5 up to the closing
            ' parenthesis, so "CHR(27)" gives 27. Val gives 0 for non-numeric text.
            ichar = Val(Mid(txt1stLn.Text, 5, Len(txt1stLn.Text) - 5))
            cmd = Chr(ichar)    'convert ASCII value to character
        Else
            cmd = txt1stLn.Text
        End If                      'OK, so commands with no CHR(###)'s can also be sent.

        If txt2ndLn.Text <> "" Then
            If InStr(txt2ndLn.Text, "CHR(") <> 0 Then
                ichar = Val(Mid(txt2ndLn.Text, 5, Len(txt2ndLn.Text) - 5))
                cmd = cmd & Chr(13) & Chr(ichar)
            Else
                cmd = cmd & Chr(13) & txt2ndLn.Text
            End If
        End If

        sflag = "Short"     'if Read Long not checked above -> "Short".
        If frmMainMenu.chkLRead.Checked = True Then sflag = "Long"

        ' The reply is read from frmMainMenu.strRead after this call, so the send must come first.
        frmMainMenu.Send_CommPort(cmd, sflag)

        '---  Convert response to Backslash Format.
        txtResponse.Text = Format_for_TextDisplay(frmMainMenu.strRead)
        Beep2()
        ' The help text says 77] moves control to the parallel port with no remote command back,
        ' so the port selection is cleared.
        If InStr(cmd, "77]") <> 0 Then frmMainMenu.lbxCOMMPort.ClearSelected()
        txt1stLn.Select()           'must keep coming back to this box.

endOfproc:
    End Sub

    Private Sub frmSendCmd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-----------------------------------------------------------------------------
        'Purpose: To give user ability to send commands from the computer to programmer.
        '----
        '     Load up intro Form - send SET\RESET commands to Programmer
        Dim strDirections As String = ""
        Dim prod_name As String = ""

        prod_name = ""          'reset for now
        strDirections = "Type up to 2 command lines below to send to" & vbCrLf & _
            "programmer. Leave 2nd line blank if not needed." & vbCrLf & vbCrLf & _
            " - Chr(27) for Escape character." & vbCrLf & _
            "May use ASCII code for other control characters."


        ' The extra commands are listed only when bUniFamily is set.
        If bUniFamily = True Then                                           '11-05-07
            strDirections = strDirections & vbCrLf & _
            " - 49] transfers control to Terminal port." & vbCrLf & _
            "Return to Remote port with terminal's 'REMOTE' cmd."
            strDirections = strDirections & vbCrLf & _
            " - 60] gets number of Sectors in selected device." & vbCrLf & _
            "See decimal count in Response field below."
            strDirections = strDirections & vbCrLf & " - 71] erase an E-Erasable device in socket."
            strDirections = strDirections & vbCrLf & _
            " - 77] transfer control from Remote to Parallel port." & vbCrLf & _
            "NOTE: There is no remote command to transfer control back to the Remote port."
        End If

        txtDirections.Text = strDirections
        txt2ndLn.Text = ""
        txt1stLn.Text = ""
        txt1stLn.Select()           'set cursor to typing box.

    End Sub

    Private Sub txt1stLn_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt1stLn.KeyPress
        If e.KeyChar = Chr(13) Then         'enter key clicked?
            e.Handled = True                'prevent also sending a beep tone
            ' The OK button is hidden, so Enter in either box is the way to send. The handler
            ' ignores its arguments.
            Call btnSendOK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub txt2ndLn_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt2ndLn.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True                'prevent also sending a beep tone
            Call btnSendOK_Click(Nothing, Nothing)
        End If
    End Sub

End Class
