''' <summary>
''' Lets the user pick a programmer model from a list and writes the choice into the main menu's
''' programmer text box. Double-clicking an entry works the same as pressing OK. Entries containing
''' ":", "(" or "=", and empty entries, get deselected as soon as they are picked.
''' </summary>
Public Class frmModel

    Private Sub lstModels_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstModels.DoubleClick
        ' Passes no sender or args, so double-click gets the same empty-selection check as the OK
        ' button.
        btnOK_Click(Nothing, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lstModels.SelectedItem = Nothing Then
            Beep()
            MsgBox("Programmer Model not selected!", CriticalOKOnly, "Select Device")
            Exit Sub
        End If
        strModel = lstModels.SelectedItem
        ' Start position 1 with no count removes every asterisk, so "*ABC*" becomes "ABC".
        strModel = Replace(strModel, "*", "", 1)
        frmMainMenu.txtProgrammer.Text = strModel
        Beep()
        Me.Close()
    End Sub

    Private Sub lstModels_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstModels.SelectedIndexChanged

        ' Clearing these selections means a following OK reports that no model is selected.
        If InStr(lstModels.SelectedItem, ":") <> 0 Or _
            lstModels.SelectedItem = "" Or _
            InStr(lstModels.SelectedItem, "(") <> 0 Or _
            InStr(lstModels.SelectedItem, "=") <> 0 Then
            lstModels.SelectedItem = Nothing
        End If
    End Sub

End Class
