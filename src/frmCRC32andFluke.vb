''' <summary>
''' Explains the three checksums shown for an image (CRC32B, Fluke signature and byte sum) by
''' filling txtAbout when the form loads.
''' </summary>
Public Class frmCRC32andFluke

    Private Sub frmCRC32andFluke_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The CRC32B settings described here match the table and start and final values used in
        ' Crc32a.
        txtAbout.Text = "CRC32B: the 32-bit CRC of all the bytes of the image (reflected polynomial EDB88320, " &
            "start value and final XOR FFFFFFFF), as used by ROM image catalogues. It is shown as 0x and 8 hex digits " &
            "and can be looked up with CRC32 Chk." & vbCrLf & vbCrLf &
            "Fluke signature: the 16-bit signature a Fluke troubleshooter reads from a ROM. The bytes are folded into " &
            "16 registers with taps 6, 8, 11 and 15, then shifted through a 16-bit feedback register; shown as 4 hex digits." & vbCrLf & vbCrLf &
            "Sum: the plain sum of all the bytes, shown as two groups of 4 hex digits."
    End Sub

End Class
