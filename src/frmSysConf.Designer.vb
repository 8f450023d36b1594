<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSysConf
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRomVer = New System.Windows.Forms.TextBox
        Me.txtSysDiskVer = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtAlgDiskVer = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txt64kBanks = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPinDrvrs = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtPSMMod = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtFSMMod = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSocketAdap = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPPIBase = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtPrgmType = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkDummy = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(124, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ROM Version"
        '
        'txtRomVer
        '
        Me.txtRomVer.Location = New System.Drawing.Point(3, 61)
        Me.txtRomVer.Name = "txtRomVer"
        Me.txtRomVer.Size = New System.Drawing.Size(117, 27)
        Me.txtRomVer.TabIndex = 1
        Me.txtRomVer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSysDiskVer
        '
        Me.txtSysDiskVer.Location = New System.Drawing.Point(3, 101)
        Me.txtSysDiskVer.Name = "txtSysDiskVer"
        Me.txtSysDiskVer.Size = New System.Drawing.Size(117, 27)
        Me.txtSysDiskVer.TabIndex = 3
        Me.txtSysDiskVer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(124, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(135, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "System Disk Ver"
        '
        'txtAlgDiskVer
        '
        Me.txtAlgDiskVer.Location = New System.Drawing.Point(3, 143)
        Me.txtAlgDiskVer.Name = "txtAlgDiskVer"
        Me.txtAlgDiskVer.Size = New System.Drawing.Size(117, 27)
        Me.txtAlgDiskVer.TabIndex = 5
        Me.txtAlgDiskVer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(124, 147)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Algorithm Disk Ver"
        '
        'txt64kBanks
        '
        Me.txt64kBanks.Location = New System.Drawing.Point(3, 186)
        Me.txt64kBanks.Name = "txt64kBanks"
        Me.txt64kBanks.Size = New System.Drawing.Size(117, 27)
        Me.txt64kBanks.TabIndex = 7
        Me.txt64kBanks.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(124, 190)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "64k Byte Banks"
        '
        'txtPinDrvrs
        '
        Me.txtPinDrvrs.Location = New System.Drawing.Point(3, 228)
        Me.txtPinDrvrs.Name = "txtPinDrvrs"
        Me.txtPinDrvrs.Size = New System.Drawing.Size(117, 27)
        Me.txtPinDrvrs.TabIndex = 9
        Me.txtPinDrvrs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(124, 227)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(177, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Mainframe Pin Drivers"
        '
        'txtPSMMod
        '
        Me.txtPSMMod.Location = New System.Drawing.Point(3, 270)
        Me.txtPSMMod.Name = "txtPSMMod"
        Me.txtPSMMod.Size = New System.Drawing.Size(117, 27)
        Me.txtPSMMod.TabIndex = 11
        Me.txtPSMMod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(124, 275)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 20)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "PS Module"
        '
        'txtFSMMod
        '
        Me.txtFSMMod.Location = New System.Drawing.Point(3, 312)
        Me.txtFSMMod.Name = "txtFSMMod"
        Me.txtFSMMod.Size = New System.Drawing.Size(117, 27)
        Me.txtFSMMod.TabIndex = 13
        Me.txtFSMMod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(124, 316)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 20)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "FS Module"
        '
        'txtSocketAdap
        '
        Me.txtSocketAdap.Location = New System.Drawing.Point(3, 397)
        Me.txtSocketAdap.Name = "txtSocketAdap"
        Me.txtSocketAdap.Size = New System.Drawing.Size(205, 27)
        Me.txtSocketAdap.TabIndex = 17
        Me.txtSocketAdap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(213, 395)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 40)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Code:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Descr"
        '
        'txtPPIBase
        '
        Me.txtPPIBase.Location = New System.Drawing.Point(3, 355)
        Me.txtPPIBase.Name = "txtPPIBase"
        Me.txtPPIBase.Size = New System.Drawing.Size(117, 27)
        Me.txtPPIBase.TabIndex = 15
        Me.txtPPIBase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(124, 359)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 20)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Base"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(126, 247)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 17)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "*PinSite adds 16 more"
        '
        'txtPrgmType
        '
        Me.txtPrgmType.Location = New System.Drawing.Point(3, 12)
        Me.txtPrgmType.Name = "txtPrgmType"
        Me.txtPrgmType.Size = New System.Drawing.Size(117, 27)
        Me.txtPrgmType.TabIndex = 20
        Me.txtPrgmType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(124, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(143, 20)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Programmer Type"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(209, 377)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 17)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "PPI Adapter"
        '
        'chkDummy
        '
        Me.chkDummy.AutoSize = True
        Me.chkDummy.Checked = True
        Me.chkDummy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDummy.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkDummy.Location = New System.Drawing.Point(179, 340)
        Me.chkDummy.Margin = New System.Windows.Forms.Padding(4)
        Me.chkDummy.Name = "chkDummy"
        Me.chkDummy.Size = New System.Drawing.Size(89, 24)
        Me.chkDummy.TabIndex = 50
        Me.chkDummy.Text = "Dummy"
        Me.chkDummy.UseVisualStyleBackColor = True
        Me.chkDummy.Visible = False
        '
        'frmSysConf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(314, 456)
        Me.Controls.Add(Me.chkDummy)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtPrgmType)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSocketAdap)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtPPIBase)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtFSMMod)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtPSMMod)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtPinDrvrs)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txt64kBanks)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtAlgDiskVer)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSysDiskVer)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtRomVer)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmSysConf"
        Me.Text = "System Configuration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRomVer As System.Windows.Forms.TextBox
    Friend WithEvents txtSysDiskVer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAlgDiskVer As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt64kBanks As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPinDrvrs As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPSMMod As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtFSMMod As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSocketAdap As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPPIBase As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPrgmType As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkDummy As System.Windows.Forms.CheckBox
End Class
