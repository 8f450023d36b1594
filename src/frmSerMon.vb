' Serial monitor form that shows text sent to and received from the programmer in two rich text
' boxes. It keeps the read-timeout entry in the shared strSavedTimeOutSetting so that value
' survives between openings of the form. Save copies both panes to the clipboard as a timestamped,
' tab-separated two-column table. Scrolling the send pane moves the receive pane to the same
' position through Win32 rich-edit messages.
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Public Class frmSerMon
    Private Const WM_USER As Integer = &H400
    Private Const EM_GETSCROLLPOS As Integer = WM_USER + 221
    Private Const EM_SETSCROLLPOS As Integer = WM_USER + 222

    ''' <summary>
    ''' lParam is passed ByRef, so the Point's address goes to the control: EM_GETSCROLLPOS fills it
    ''' and EM_SETSCROLLPOS reads it.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessageW" (ByVal hWnd As System.IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As Drawing.Point) As Integer

    Private Sub frmSerMon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Show Serial Monitor window with message carrying over port timeout setting.
        Dim Stimeout As String = CStr(strSerPortTimeout / 1000)
        Dim strReadTimeout As String = _
        "Use to increase (or reduce) Read Timeout from " & Stimeout & " secs default."
        lblTimeout.Text = strReadTimeout
        Label5.Text = "Timeout (seconds). Leave blank for" & _
        vbCrLf & "PROMLink 2260 default of " & Stimeout & " secs default."
        ' Restores the value that the TextChanged handler last stored.
        mtxtSerReadTimeout.Text = strSavedTimeOutSetting
    End Sub

    Private Sub btnClearMsgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearMsgs.Click
        rtbReceive.Text = ""
        rtbSend.Text = ""
        Beep()
    End Sub

    Private Sub mtxtSerReadTimeout_changed(ByVal sender As Object, ByVal e As EventArgs) Handles mtxtSerReadTimeout.TextChanged
        ' The designer's "045" comes before the box is placed on the form; the saved setting replaces it.
        If mtxtSerReadTimeout.Parent Is Nothing Then mtxtSerReadTimeout.Text = strSavedTimeOutSetting
        ' Save current masked text box content
        strSavedTimeOutSetting = mtxtSerReadTimeout.Text
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strTempReceiveRep As String = ""
        Dim strTempSend As String = ""
        ' Each buffer has TextLength+10 slots, which is always more than the Split calls below can
        ' return (at most TextLength+1 pieces).
        Dim astrTempSendRep(rtbSend.TextLength + 10), astrTempReceiveRep(rtbReceive.TextLength + 10) As String
        Dim X As Integer
        Dim n As Integer
        Dim astrSendLine() As String
        Dim astrReceiveLine() As String
        Dim astrTempString As String = ""
        Dim strLine As String
        Dim strClipData As String
        Dim intLastRow As Integer
        ' Carriage returns are removed first so that splitting on line feeds alone gives one entry
        ' per line. Empty text still yields one empty line, so the output has at least one data
        ' row.
        strTempReceiveRep = Replace(rtbReceive.Text, vbCr, "")
        strTempSend = Replace(rtbSend.Text, vbCr, "")
        X = 0
        astrSendLine = strTempSend.Split(New Char() {Convert.ToChar(10)})
        For Each strLine In astrSendLine
            astrTempSendRep(X) = strLine
            X += 1
        Next
        n = 0
        astrReceiveLine = strTempReceiveRep.Split(New Char() {Convert.ToChar(10)})
        For Each strLine In astrReceiveLine
            astrTempReceiveRep(n) = strLine
            n += 1
        Next
        ' Pads the shorter column to the longer one. For example, 3 sent and 5 received lines give
        ' intLastRow = 4, and rows 3 and 4 get an empty send cell.
        If X > n Then
            ReDim Preserve astrTempSendRep(X)
            ReDim Preserve astrTempReceiveRep(X)
            intLastRow = X - 1

        Else
            ReDim Preserve astrTempSendRep(n)
            ReDim Preserve astrTempReceiveRep(n)
            intLastRow = n - 1
        End If
        ' Each row is send text, a tab, then receive text, under a header line holding the current
        ' time.
        strClipData = Now & vbCrLf & "To Pgmr" & HT & "From Pgmr"
        For X = 0 To intLastRow
            strClipData = strClipData & vbCrLf & astrTempSendRep(X) & HT & astrTempReceiveRep(X)
        Next
        My.Computer.Clipboard.SetText(strClipData)
    End Sub

    ''' <summary>
    ''' Only the send pane's VScroll is handled, so scrolling the receive pane does not move the
    ''' send pane.
    ''' </summary>
    Private Sub rtbSend_VScroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbSend.VScroll

        Dim ptScroll As New Drawing.Point

        Try
            SendMessage(rtbSend.Handle, EM_GETSCROLLPOS, 0, ptScroll)

            SendMessage(rtbReceive.Handle, EM_SETSCROLLPOS, 0, ptScroll)
        Catch ex As TypeLoadException
            ' Where user32 has no SendMessageW (Mono), the panes are left to scroll on their own.
        End Try

    End Sub

End Class
