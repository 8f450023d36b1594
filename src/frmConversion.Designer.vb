<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConversion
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
        Me.lblHex = New System.Windows.Forms.Label()
        Me.txtHex = New System.Windows.Forms.TextBox()
        Me.lblDec = New System.Windows.Forms.Label()
        Me.txtDec = New System.Windows.Forms.TextBox()
        Me.lblHex2ChkSm = New System.Windows.Forms.Label()
        Me.txtHex2ChkSm = New System.Windows.Forms.TextBox()
        Me.lblChkSm = New System.Windows.Forms.Label()
        Me.txtChkSm = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblHex
        '
        Me.lblHex.AutoSize = True
        Me.lblHex.Location = New System.Drawing.Point(12, 15)
        Me.lblHex.Size = New System.Drawing.Size(120, 17)
        Me.lblHex.TabIndex = 0
        Me.lblHex.Text = "Hex"
        Me.lblHex.Name = "lblHex"
        '
        'txtHex
        '
        Me.txtHex.Location = New System.Drawing.Point(140, 12)
        Me.txtHex.Size = New System.Drawing.Size(120, 22)
        Me.txtHex.TabIndex = 1
        Me.txtHex.Name = "txtHex"
        '
        'lblDec
        '
        Me.lblDec.AutoSize = True
        Me.lblDec.Location = New System.Drawing.Point(12, 45)
        Me.lblDec.Size = New System.Drawing.Size(120, 17)
        Me.lblDec.TabIndex = 2
        Me.lblDec.Text = "Decimal"
        Me.lblDec.Name = "lblDec"
        '
        'txtDec
        '
        Me.txtDec.Location = New System.Drawing.Point(140, 42)
        Me.txtDec.Size = New System.Drawing.Size(120, 22)
        Me.txtDec.TabIndex = 3
        Me.txtDec.Name = "txtDec"
        '
        'lblHex2ChkSm
        '
        Me.lblHex2ChkSm.AutoSize = True
        Me.lblHex2ChkSm.Location = New System.Drawing.Point(12, 85)
        Me.lblHex2ChkSm.Size = New System.Drawing.Size(120, 17)
        Me.lblHex2ChkSm.TabIndex = 4
        Me.lblHex2ChkSm.Text = "Bytes (hex) of FF"
        Me.lblHex2ChkSm.Name = "lblHex2ChkSm"
        '
        'txtHex2ChkSm
        '
        Me.txtHex2ChkSm.Location = New System.Drawing.Point(140, 82)
        Me.txtHex2ChkSm.Size = New System.Drawing.Size(120, 22)
        Me.txtHex2ChkSm.TabIndex = 5
        Me.txtHex2ChkSm.Name = "txtHex2ChkSm"
        '
        'lblChkSm
        '
        Me.lblChkSm.AutoSize = True
        Me.lblChkSm.Location = New System.Drawing.Point(12, 115)
        Me.lblChkSm.Size = New System.Drawing.Size(120, 17)
        Me.lblChkSm.TabIndex = 6
        Me.lblChkSm.Text = "Checksum"
        Me.lblChkSm.Name = "lblChkSm"
        '
        'txtChkSm
        '
        Me.txtChkSm.Location = New System.Drawing.Point(140, 112)
        Me.txtChkSm.Size = New System.Drawing.Size(120, 22)
        Me.txtChkSm.TabIndex = 7
        Me.txtChkSm.ReadOnly = True
        Me.txtChkSm.Name = "txtChkSm"
        '
        'frmConversion
        '
        Me.ClientSize = New System.Drawing.Size(276, 150)
        Me.Controls.Add(Me.lblHex)
        Me.Controls.Add(Me.txtHex)
        Me.Controls.Add(Me.lblDec)
        Me.Controls.Add(Me.txtDec)
        Me.Controls.Add(Me.lblHex2ChkSm)
        Me.Controls.Add(Me.txtHex2ChkSm)
        Me.Controls.Add(Me.lblChkSm)
        Me.Controls.Add(Me.txtChkSm)
        Me.Name = "frmConversion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conversion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHex As System.Windows.Forms.Label
    Friend WithEvents txtHex As System.Windows.Forms.TextBox
    Friend WithEvents lblDec As System.Windows.Forms.Label
    Friend WithEvents txtDec As System.Windows.Forms.TextBox
    Friend WithEvents lblHex2ChkSm As System.Windows.Forms.Label
    Friend WithEvents txtHex2ChkSm As System.Windows.Forms.TextBox
    Friend WithEvents lblChkSm As System.Windows.Forms.Label
    Friend WithEvents txtChkSm As System.Windows.Forms.TextBox
End Class
