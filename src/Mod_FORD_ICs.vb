''' <summary>
''' Picks settings for the part number typed on the main menu form, which is read as the exact text
''' of txtPartNumber. DelConfigforFord sends two command strings through the form's Send_CommPort,
''' and ParamsForFord fills the two public string fields for other code to read. Text that matches
''' no case sends nothing and leaves the fields as they were.
''' </summary>
Module Mod_FORD_ICs

    ''' <summary>
    ''' Public so other modules can read it; holds the text last assigned by ParamsForFord and is
    ''' Nothing until a matching part number has been seen.
    ''' </summary>
    Public strFordRAMStart As String
    Public strFordBlkSize As String


    ''' <summary>
    ''' Sends a start command ending in "&lt;", then an end command ending in ";", both as "Short"
    ''' sends.
    ''' </summary>
    Public Sub DelConfigforFord()

        Dim strCommand As String = ""

        ' The whole text must equal a case label, so partial or padded entries send nothing.
        Select Case frmMainMenu.txtPartNumber.Text
            Case "8762-0"
                strCommand = "2000<"
                frmMainMenu.Send_CommPort(strCommand, "Short")
                ' strCmdStatus is read after each send; "Fail" ends the routine so the end command
                ' never follows a failed start.
                If strCmdStatus = "Fail" Then Exit Sub
                strCommand = "4000;"
                frmMainMenu.Send_CommPort(strCommand, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
            Case "8762-1"
                strCommand = "6000<"
                frmMainMenu.Send_CommPort(strCommand, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
                strCommand = "4000;"
                frmMainMenu.Send_CommPort(strCommand, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
            Case "8763-0"
                strCommand = "0<"
                frmMainMenu.Send_CommPort(strCommand, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
                strCommand = "8000;"
                frmMainMenu.Send_CommPort(strCommand, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
            Case "8763-1"
                strCommand = "A000<" 'Start1
                frmMainMenu.Send_CommPort(strCommand, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
                strCommand = "5FFF;" 'End1
                frmMainMenu.Send_CommPort(strCommand, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
            Case "87C66"
                ' This part returns without sending either command.
                Exit Sub
            Case "87F66"
                strCommand = "2000<" 'Start1
                frmMainMenu.Send_CommPort(strCommand, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
                strCommand = "E000;" 'End1
                frmMainMenu.Send_CommPort(strCommand, "Short")
                If strCmdStatus = "Fail" Then Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Sets start and block size as strings, e.g. "8763-1" gives "A000" and "6000".
    ''' </summary>
    Public Sub ParamsForFord()

        Select Case frmMainMenu.txtPartNumber.Text
            Case "8762-0"
                strFordRAMStart = "2000"
                strFordBlkSize = "4000"
            Case "8762-1"
                strFordRAMStart = "6000"
                strFordBlkSize = "4000"
            Case "8763-0"
                strFordRAMStart = "2000"
                strFordBlkSize = "8000"
            Case "8763-1"
                strFordRAMStart = "A000"
                strFordBlkSize = "6000"
            Case "87C66-0"
                strFordRAMStart = "2000"
                strFordBlkSize = "E000"
            Case "87F66"
                strFordRAMStart = "2000"
                strFordBlkSize = "E000"
        End Select

    End Sub

End Module
