Imports System.Security
Imports System.Security.Permissions
Imports System.IO.Ports


Partial Class frmMainMenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnTestCOMMPort As System.Windows.Forms.Button
    Friend WithEvents btnViewCOMM As System.Windows.Forms.Button
    Friend WithEvents grpProg As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelectDev As System.Windows.Forms.Button
    Friend WithEvents btnLoadDevice As System.Windows.Forms.Button
    Friend WithEvents btnProgDev As System.Windows.Forms.Button
    Friend WithEvents grpStatus As System.Windows.Forms.GroupBox
    Friend WithEvents txtProgrammer As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblPgmVer As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblAdapter As System.Windows.Forms.Label
    Friend WithEvents lblFamPin As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents grpComm As System.Windows.Forms.GroupBox
    Friend WithEvents lbxCOMMPort As System.Windows.Forms.ListBox
    Friend WithEvents rbtBaud19200 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtBaud9600 As System.Windows.Forms.RadioButton
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtPartNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtAdapter As System.Windows.Forms.TextBox
    Friend WithEvents txtVer As System.Windows.Forms.TextBox
    Friend WithEvents txtFam_Pin As System.Windows.Forms.TextBox
    Friend WithEvents lblICPkg As System.Windows.Forms.Label
    Friend WithEvents txtPackage As System.Windows.Forms.TextBox
    Friend WithEvents txtRAMSize As System.Windows.Forms.TextBox
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents btnLstPorts As System.Windows.Forms.Button
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents btnSendFamPin As System.Windows.Forms.Button
    Friend WithEvents btnIOFormat As System.Windows.Forms.Button
    Friend WithEvents txtIOFormat As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtStartDevAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtStartRAMAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtBlockSize As System.Windows.Forms.TextBox
    Friend WithEvents btnCreateFile As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtWordSize As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnErrorCodes As System.Windows.Forms.Button
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents btnGetSettings As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnCalculator As Button
    Friend WithEvents Label21 As Label
    Friend WithEvents btnSendCmd As Button
    Friend WithEvents txtIO_Offset As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents btnAbout As Button
    Friend WithEvents chkLRead As CheckBox
    Friend WithEvents chkSRead As CheckBox
    Friend WithEvents chkShowInfo As CheckBox
    Friend WithEvents rbtBaud38400 As RadioButton
    Friend WithEvents btnMergeFiles As Button
    Friend WithEvents chkPrgBar As CheckBox
    Friend WithEvents btnLoadFile As Button
    Friend WithEvents btnFindDevice As Button
    Friend WithEvents numSetSize As NumericUpDown
End Class
