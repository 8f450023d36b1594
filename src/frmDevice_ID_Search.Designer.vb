<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDevice_ID_Search
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstChipID = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lstChipID
        '
        Me.lstChipID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstChipID.HorizontalScrollbar = True
        Me.lstChipID.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.lstChipID.Location = New System.Drawing.Point(0, 0)
        Me.lstChipID.Size = New System.Drawing.Size(640, 360)
        Me.lstChipID.TabIndex = 0
        Me.lstChipID.Name = "lstChipID"
        '
        'frmDevice_ID_Search
        '
        Me.ClientSize = New System.Drawing.Size(640, 360)
        Me.Controls.Add(Me.lstChipID)
        Me.Name = "frmDevice_ID_Search"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Electronic ID Search"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstChipID As System.Windows.Forms.ListBox
End Class
