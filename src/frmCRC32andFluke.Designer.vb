<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCRC32andFluke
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
        Me.txtAbout = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtAbout
        '
        Me.txtAbout.Multiline = True
        Me.txtAbout.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAbout.WordWrap = False
        Me.txtAbout.Location = New System.Drawing.Point(0, 0)
        Me.txtAbout.Size = New System.Drawing.Size(560, 260)
        Me.txtAbout.TabIndex = 0
        Me.txtAbout.ReadOnly = True
        Me.txtAbout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAbout.WordWrap = True
        Me.txtAbout.Name = "txtAbout"
        '
        'frmCRC32andFluke
        '
        Me.ClientSize = New System.Drawing.Size(560, 260)
        Me.Controls.Add(Me.txtAbout)
        Me.Name = "frmCRC32andFluke"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About CRC32 and Fluke Signature"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAbout As System.Windows.Forms.TextBox
End Class
