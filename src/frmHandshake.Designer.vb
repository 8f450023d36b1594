<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHandshake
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
        Me.grpHandshake = New System.Windows.Forms.GroupBox()
        Me.rbDefault = New System.Windows.Forms.RadioButton()
        Me.rbNone = New System.Windows.Forms.RadioButton()
        Me.rbRtsCts = New System.Windows.Forms.RadioButton()
        Me.rbXonXoff = New System.Windows.Forms.RadioButton()
        Me.rbRtsCtsDtr = New System.Windows.Forms.RadioButton()
        Me.rbXonXoffRTS = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'grpHandshake
        '
        Me.grpHandshake.Location = New System.Drawing.Point(12, 12)
        Me.grpHandshake.Size = New System.Drawing.Size(260, 190)
        Me.grpHandshake.TabIndex = 0
        Me.grpHandshake.Text = "Handshake"
        Me.grpHandshake.Name = "grpHandshake"
        '
        'rbDefault
        '
        Me.rbDefault.AutoSize = True
        Me.rbDefault.Location = New System.Drawing.Point(15, 25)
        Me.rbDefault.Size = New System.Drawing.Size(220, 21)
        Me.rbDefault.TabIndex = 0
        Me.rbDefault.Text = "Default (RTS/CTS, RTS off)"
        Me.rbDefault.Name = "rbDefault"
        '
        'rbNone
        '
        Me.rbNone.AutoSize = True
        Me.rbNone.Location = New System.Drawing.Point(15, 52)
        Me.rbNone.Size = New System.Drawing.Size(220, 21)
        Me.rbNone.TabIndex = 1
        Me.rbNone.Text = "None"
        Me.rbNone.Name = "rbNone"
        '
        'rbRtsCts
        '
        Me.rbRtsCts.AutoSize = True
        Me.rbRtsCts.Location = New System.Drawing.Point(15, 79)
        Me.rbRtsCts.Size = New System.Drawing.Size(220, 21)
        Me.rbRtsCts.TabIndex = 2
        Me.rbRtsCts.Text = "RTS/CTS"
        Me.rbRtsCts.Name = "rbRtsCts"
        '
        'rbXonXoff
        '
        Me.rbXonXoff.AutoSize = True
        Me.rbXonXoff.Location = New System.Drawing.Point(15, 106)
        Me.rbXonXoff.Size = New System.Drawing.Size(220, 21)
        Me.rbXonXoff.TabIndex = 3
        Me.rbXonXoff.Text = "XON/XOFF"
        Me.rbXonXoff.Name = "rbXonXoff"
        '
        'rbRtsCtsDtr
        '
        Me.rbRtsCtsDtr.AutoSize = True
        Me.rbRtsCtsDtr.Location = New System.Drawing.Point(15, 133)
        Me.rbRtsCtsDtr.Size = New System.Drawing.Size(220, 21)
        Me.rbRtsCtsDtr.TabIndex = 4
        Me.rbRtsCtsDtr.Text = "RTS/CTS and DTR"
        Me.rbRtsCtsDtr.Name = "rbRtsCtsDtr"
        '
        'rbXonXoffRTS
        '
        Me.rbXonXoffRTS.AutoSize = True
        Me.rbXonXoffRTS.Location = New System.Drawing.Point(15, 160)
        Me.rbXonXoffRTS.Size = New System.Drawing.Size(220, 21)
        Me.rbXonXoffRTS.TabIndex = 5
        Me.rbXonXoffRTS.Text = "XON/XOFF and RTS"
        Me.rbXonXoffRTS.Name = "rbXonXoffRTS"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(100, 212)
        Me.btnOK.Size = New System.Drawing.Size(85, 30)
        Me.btnOK.TabIndex = 1
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Text = "OK"
        Me.btnOK.Name = "btnOK"
        '
        'frmHandshake
        '
        Me.ClientSize = New System.Drawing.Size(284, 254)
        Me.Controls.Add(Me.grpHandshake)
        Me.Controls.Add(Me.btnOK)
        Me.Name = "frmHandshake"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Handshake"
        Me.grpHandshake.Controls.Add(Me.rbDefault)
        Me.grpHandshake.Controls.Add(Me.rbNone)
        Me.grpHandshake.Controls.Add(Me.rbRtsCts)
        Me.grpHandshake.Controls.Add(Me.rbXonXoff)
        Me.grpHandshake.Controls.Add(Me.rbRtsCtsDtr)
        Me.grpHandshake.Controls.Add(Me.rbXonXoffRTS)
        Me.AcceptButton = Me.btnOK
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpHandshake As System.Windows.Forms.GroupBox
    Friend WithEvents rbDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rbNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbRtsCts As System.Windows.Forms.RadioButton
    Friend WithEvents rbXonXoff As System.Windows.Forms.RadioButton
    Friend WithEvents rbRtsCtsDtr As System.Windows.Forms.RadioButton
    Friend WithEvents rbXonXoffRTS As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
