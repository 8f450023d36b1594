''' <summary>
''' Keeps a hex and a decimal box in step and gives the blank-device checksum for a hex byte count.
''' </summary>
Public Class frmConversion

    Private Sub txtHex_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHex.TextChanged
        ' The trailing & makes Val read the hex as a Long, so "FFFF" gives 65535 rather than -1.
        If Not txtDec.Focused Then txtDec.Text = CStr(Val("&H" & txtHex.Text & "&"))
    End Sub

    Private Sub txtDec_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDec.TextChanged
        If txtDec.Focused Then txtHex.Text = Hex(CLng(Val(txtDec.Text)))
    End Sub

    ' Checksum of that many bytes of FF (a blank device), cut to 16 bits.
    Private Sub txtHex2ChkSm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHex2ChkSm.TextChanged
        ' For example, "200" gives 1FE00, which is cut to FE00.
        txtChkSm.Text = Hex((CLng(Val("&H" & txtHex2ChkSm.Text & "&")) * &HFF) And &HFFFF)
    End Sub

End Class
