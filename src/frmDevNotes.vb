''' <summary>
''' Shows notes on the 1986 wall chart device list, filling txtNotes when the form loads.
''' </summary>
Public Class frmDevNotes

    Private Sub frmDevNotes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each note ends with vbCrLf, so the notes show as separate lines.
        txtNotes.Text = "1986 Wall Chart: the devices supported in 1986, from the 86WChart-Logic, -Mem and -Micro files." & vbCrLf &
            "Part numbers and Fam/Pin codes are as listed then; a newer device list may give other codes." & vbCrLf &
            "Array size is words x bits (for example 8192x8); Find Array Size searches this column." & vbCrLf &
            "Rows of Generic parts are not listed."
    End Sub

End Class
