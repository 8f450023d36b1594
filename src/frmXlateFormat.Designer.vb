<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXlateFormat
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
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbSrc81 = New System.Windows.Forms.RadioButton()
        Me.rbSrc83 = New System.Windows.Forms.RadioButton()
        Me.rbSrc82 = New System.Windows.Forms.RadioButton()
        Me.rbSrc10 = New System.Windows.Forms.RadioButton()
        Me.rbSrc16 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.rbCopy81 = New System.Windows.Forms.RadioButton()
        Me.rbCopy83 = New System.Windows.Forms.RadioButton()
        Me.txtRcdSize = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbCopy87 = New System.Windows.Forms.RadioButton()
        Me.rbCopy10 = New System.Windows.Forms.RadioButton()
        Me.rbCopy16 = New System.Windows.Forms.RadioButton()
        Me.btnSelSrc = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnSaveCopy = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.txtSourceFile = New System.Windows.Forms.TextBox()
        Me.txtSaveFile = New System.Windows.Forms.TextBox()
        Me.txtCopyFileLength = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSrcFileLength = New System.Windows.Forms.TextBox()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.btnChkSrc = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSumChk = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtFlukeSig = New System.Windows.Forms.TextBox()
        Me.txtCRC32 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbSrc81)
        Me.GroupBox1.Controls.Add(Me.rbSrc83)
        Me.GroupBox1.Controls.Add(Me.rbSrc82)
        Me.GroupBox1.Controls.Add(Me.rbSrc10)
        Me.GroupBox1.Controls.Add(Me.rbSrc16)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 144)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(226, 236)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Source File Type"
        '
        'rbSrc81
        '
        Me.rbSrc81.AutoSize = True
        Me.rbSrc81.Location = New System.Drawing.Point(14, 71)
        Me.rbSrc81.Name = "rbSrc81"
        Me.rbSrc81.Size = New System.Drawing.Size(162, 21)
        Me.rbSrc81.TabIndex = 8
        Me.rbSrc81.TabStop = True
        Me.rbSrc81.Text = "81, MOS Technology"
        Me.rbSrc81.UseVisualStyleBackColor = True
        '
        'rbSrc83
        '
        Me.rbSrc83.AutoSize = True
        Me.rbSrc83.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbSrc83.Location = New System.Drawing.Point(14, 96)
        Me.rbSrc83.Name = "rbSrc83"
        Me.rbSrc83.Size = New System.Drawing.Size(173, 55)
        Me.rbSrc83.TabIndex = 9
        Me.rbSrc83.TabStop = True
        Me.rbSrc83.Text = "83, Intel Intellec 8/MDS" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "88, Intel MCS-86 Hex" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "99, Intel Hex-32"
        Me.rbSrc83.UseVisualStyleBackColor = True
        '
        'rbSrc82
        '
        Me.rbSrc82.AutoSize = True
        Me.rbSrc82.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbSrc82.Location = New System.Drawing.Point(14, 160)
        Me.rbSrc82.Name = "rbSrc82"
        Me.rbSrc82.Size = New System.Drawing.Size(184, 55)
        Me.rbSrc82.TabIndex = 10
        Me.rbSrc82.TabStop = True
        Me.rbSrc82.Text = "82, Motorola EXORcisor" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "87, Motorola EXORmacs" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "95, Motorola 32 Bit"
        Me.rbSrc82.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ToolTip1.SetToolTip(Me.rbSrc82, "This selection OK for any of these Source File Types")
        Me.rbSrc82.UseVisualStyleBackColor = True
        '
        'rbSrc10
        '
        Me.rbSrc10.AutoSize = True
        Me.rbSrc10.Location = New System.Drawing.Point(14, 21)
        Me.rbSrc10.Name = "rbSrc10"
        Me.rbSrc10.Size = New System.Drawing.Size(156, 21)
        Me.rbSrc10.TabIndex = 6
        Me.rbSrc10.TabStop = True
        Me.rbSrc10.Text = "10, Fomatted Binary"
        Me.rbSrc10.UseVisualStyleBackColor = True
        '
        'rbSrc16
        '
        Me.rbSrc16.AutoSize = True
        Me.rbSrc16.Location = New System.Drawing.Point(14, 46)
        Me.rbSrc16.Name = "rbSrc16"
        Me.rbSrc16.Size = New System.Drawing.Size(152, 21)
        Me.rbSrc16.TabIndex = 7
        Me.rbSrc16.TabStop = True
        Me.rbSrc16.Text = "16, Absolute Binary"
        Me.rbSrc16.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.rbCopy81)
        Me.GroupBox2.Controls.Add(Me.rbCopy83)
        Me.GroupBox2.Controls.Add(Me.txtRcdSize)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.rbCopy87)
        Me.GroupBox2.Controls.Add(Me.rbCopy10)
        Me.GroupBox2.Controls.Add(Me.rbCopy16)
        Me.GroupBox2.Location = New System.Drawing.Point(265, 144)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(230, 236)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Conversion File Type"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(152, 208)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 17)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Decimal"
        '
        'rbCopy81
        '
        Me.rbCopy81.AutoSize = True
        Me.rbCopy81.Location = New System.Drawing.Point(11, 83)
        Me.rbCopy81.Name = "rbCopy81"
        Me.rbCopy81.Size = New System.Drawing.Size(204, 21)
        Me.rbCopy81.TabIndex = 14
        Me.rbCopy81.TabStop = True
        Me.rbCopy81.Text = "81, MOS Tech* (Limit FFFF)"
        Me.rbCopy81.UseVisualStyleBackColor = True
        '
        'rbCopy83
        '
        Me.rbCopy83.AutoSize = True
        Me.rbCopy83.Location = New System.Drawing.Point(11, 114)
        Me.rbCopy83.Name = "rbCopy83"
        Me.rbCopy83.Size = New System.Drawing.Size(211, 21)
        Me.rbCopy83.TabIndex = 16
        Me.rbCopy83.TabStop = True
        Me.rbCopy83.Text = "83, Intel Intellec* (Limit FFFF)"
        Me.rbCopy83.UseVisualStyleBackColor = True
        '
        'txtRcdSize
        '
        Me.txtRcdSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRcdSize.Location = New System.Drawing.Point(101, 205)
        Me.txtRcdSize.Name = "txtRcdSize"
        Me.txtRcdSize.Size = New System.Drawing.Size(51, 27)
        Me.txtRcdSize.TabIndex = 18
        Me.txtRcdSize.Text = "16"
        Me.ToolTip1.SetToolTip(Me.txtRcdSize, "Desired record size")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 208)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "*Record Size"
        Me.ToolTip1.SetToolTip(Me.Label1, "Desired record size")
        '
        'rbCopy87
        '
        Me.rbCopy87.AutoSize = True
        Me.rbCopy87.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rbCopy87.Location = New System.Drawing.Point(11, 145)
        Me.rbCopy87.Name = "rbCopy87"
        Me.rbCopy87.Size = New System.Drawing.Size(189, 55)
        Me.rbCopy87.TabIndex = 17
        Me.rbCopy87.TabStop = True
        Me.rbCopy87.Text = "82, Motorola EXORcisor*" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "87, Motorola EXORmacs*" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "95, Motorola 32 Bit*"
        Me.rbCopy87.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ToolTip1.SetToolTip(Me.rbCopy87, "This choice will convert based on Data Block size:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "82 for Size < 0x10000" & _
                " (65,536 dec), or if larger," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "87 for Size < 0x1000000 (16,777,216) or if larger" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "95. ")
        Me.rbCopy87.UseVisualStyleBackColor = True
        '
        'rbCopy10
        '
        Me.rbCopy10.AutoSize = True
        Me.rbCopy10.Location = New System.Drawing.Point(11, 21)
        Me.rbCopy10.Name = "rbCopy10"
        Me.rbCopy10.Size = New System.Drawing.Size(156, 21)
        Me.rbCopy10.TabIndex = 12
        Me.rbCopy10.TabStop = True
        Me.rbCopy10.Text = "10, Fomatted Binary"
        Me.rbCopy10.UseVisualStyleBackColor = True
        '
        'rbCopy16
        '
        Me.rbCopy16.AutoSize = True
        Me.rbCopy16.Location = New System.Drawing.Point(11, 52)
        Me.rbCopy16.Name = "rbCopy16"
        Me.rbCopy16.Size = New System.Drawing.Size(152, 21)
        Me.rbCopy16.TabIndex = 13
        Me.rbCopy16.TabStop = True
        Me.rbCopy16.Text = "16, Absolute Binary"
        Me.rbCopy16.UseVisualStyleBackColor = True
        '
        'btnSelSrc
        '
        Me.btnSelSrc.AutoSize = True
        Me.btnSelSrc.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelSrc.Location = New System.Drawing.Point(8, 8)
        Me.btnSelSrc.Name = "btnSelSrc"
        Me.btnSelSrc.Size = New System.Drawing.Size(124, 46)
        Me.btnSelSrc.TabIndex = 1
        Me.btnSelSrc.Text = "Select Source"
        Me.btnSelSrc.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.AutoSize = True
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(420, 5)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 46)
        Me.btnExit.TabIndex = 22
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnSaveCopy
        '
        Me.btnSaveCopy.AutoSize = True
        Me.btnSaveCopy.Enabled = False
        Me.btnSaveCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveCopy.Location = New System.Drawing.Point(10, 454)
        Me.btnSaveCopy.Name = "btnSaveCopy"
        Me.btnSaveCopy.Size = New System.Drawing.Size(99, 46)
        Me.btnSaveCopy.TabIndex = 20
        Me.btnSaveCopy.Text = "Save Copy"
        Me.btnSaveCopy.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtSourceFile
        '
        Me.txtSourceFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtSourceFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSourceFile.Location = New System.Drawing.Point(8, 65)
        Me.txtSourceFile.Multiline = True
        Me.txtSourceFile.Name = "txtSourceFile"
        Me.txtSourceFile.ReadOnly = True
        Me.txtSourceFile.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSourceFile.Size = New System.Drawing.Size(487, 66)
        Me.txtSourceFile.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtSourceFile, "Location of Source File." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Can drag/drop from Windows Explore" & _
        "r" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Double-click to open folder.")
        '
        'txtSaveFile
        '
        Me.txtSaveFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtSaveFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveFile.Location = New System.Drawing.Point(10, 509)
        Me.txtSaveFile.Multiline = True
        Me.txtSaveFile.Name = "txtSaveFile"
        Me.txtSaveFile.ReadOnly = True
        Me.txtSaveFile.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSaveFile.Size = New System.Drawing.Size(485, 66)
        Me.txtSaveFile.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.txtSaveFile, "Location of Source File." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Double-click to open folder.")
        '
        'txtCopyFileLength
        '
        Me.txtCopyFileLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCopyFileLength.Location = New System.Drawing.Point(119, 471)
        Me.txtCopyFileLength.Name = "txtCopyFileLength"
        Me.txtCopyFileLength.ReadOnly = True
        Me.txtCopyFileLength.Size = New System.Drawing.Size(98, 27)
        Me.txtCopyFileLength.TabIndex = 11
        Me.txtCopyFileLength.TabStop = False
        Me.txtCopyFileLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtCopyFileLength, "Save File Byte Size")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(115, 448)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 20)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Copy File Size"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(138, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 20)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Source File Size"
        '
        'txtSrcFileLength
        '
        Me.txtSrcFileLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSrcFileLength.Location = New System.Drawing.Point(142, 28)
        Me.txtSrcFileLength.Name = "txtSrcFileLength"
        Me.txtSrcFileLength.ReadOnly = True
        Me.txtSrcFileLength.Size = New System.Drawing.Size(98, 27)
        Me.txtSrcFileLength.TabIndex = 2
        Me.txtSrcFileLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtSrcFileLength, "Source File Byte Size")
        '
        'btnConvert
        '
        Me.btnConvert.AutoSize = True
        Me.btnConvert.Enabled = False
        Me.btnConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConvert.Location = New System.Drawing.Point(10, 392)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(99, 46)
        Me.btnConvert.TabIndex = 19
        Me.btnConvert.Text = "Convert"
        Me.btnConvert.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(115, 388)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 20)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Status"
        '
        'txtStatus
        '
        Me.txtStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatus.ForeColor = System.Drawing.Color.Red
        Me.txtStatus.Location = New System.Drawing.Point(115, 411)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(144, 27)
        Me.txtStatus.TabIndex = 16
        Me.txtStatus.TabStop = False
        Me.ToolTip1.SetToolTip(Me.txtStatus, "Status of ..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A. Check on Source Type, or" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B. Conversion process.")
        '
        'btnChkSrc
        '
        Me.btnChkSrc.AutoSize = True
        Me.btnChkSrc.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChkSrc.Location = New System.Drawing.Point(279, 4)
        Me.btnChkSrc.Name = "btnChkSrc"
        Me.btnChkSrc.Size = New System.Drawing.Size(118, 50)
        Me.btnChkSrc.TabIndex = 3
        Me.btnChkSrc.Text = "Check" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Source Type"
        Me.btnChkSrc.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(287, 412)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 17)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Sumcheck:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSumChk
        '
        Me.txtSumChk.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSumChk.Location = New System.Drawing.Point(366, 404)
        Me.txtSumChk.Name = "txtSumChk"
        Me.txtSumChk.ReadOnly = True
        Me.txtSumChk.Size = New System.Drawing.Size(127, 27)
        Me.txtSumChk.TabIndex = 20
        Me.txtSumChk.TabStop = False
        Me.txtSumChk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSumChk, "SumCheck as applicable for either..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A. Source File Type = 16; or" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B. Copy File Type = 16; or" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C. if neither Source or Copy are Type 16, then" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for intermediary conversion step" & _
        " to Type 16." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        '
        'txtFlukeSig
        '
        Me.txtFlukeSig.BackColor = System.Drawing.SystemColors.Control
        Me.txtFlukeSig.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtFlukeSig.Location = New System.Drawing.Point(366, 476)
        Me.txtFlukeSig.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFlukeSig.Name = "txtFlukeSig"
        Me.txtFlukeSig.Size = New System.Drawing.Size(74, 27)
        Me.txtFlukeSig.TabIndex = 64
        Me.txtFlukeSig.Text = "FlukeSig"
        Me.txtFlukeSig.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtFlukeSig, "Fluke 9010a Signature of binary file." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Double-click to select Look-up File.")
        '
        'txtCRC32
        '
        Me.txtCRC32.BackColor = System.Drawing.SystemColors.Control
        Me.txtCRC32.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtCRC32.Location = New System.Drawing.Point(366, 440)
        Me.txtCRC32.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtCRC32.Name = "txtCRC32"
        Me.txtCRC32.Size = New System.Drawing.Size(127, 27)
        Me.txtCRC32.TabIndex = 63
        Me.txtCRC32.Text = "CRC32B"
        Me.txtCRC32.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtCRC32, "CRC32B of absolute binary files." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Double-click to select Look-up File.")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(300, 448)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 17)
        Me.Label7.TabIndex = 65
        Me.Label7.Text = "CRC32B:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(295, 480)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 17)
        Me.Label8.TabIndex = 66
        Me.Label8.Text = "Fluke Sig:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(282, 383)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(219, 20)
        Me.Label9.TabIndex = 67
        Me.Label9.Text = "Absolute Binary Parameters"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmXlateFormat
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(505, 591)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtFlukeSig)
        Me.Controls.Add(Me.txtCRC32)
        Me.Controls.Add(Me.txtSumChk)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnChkSrc)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSrcFileLength)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCopyFileLength)
        Me.Controls.Add(Me.txtSaveFile)
        Me.Controls.Add(Me.txtSourceFile)
        Me.Controls.Add(Me.btnSaveCopy)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSelSrc)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmXlateFormat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "File Translation"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSrc82 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSrc10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSrc16 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSrc83 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRcdSize As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbCopy87 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCopy10 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCopy16 As System.Windows.Forms.RadioButton
    Friend WithEvents btnSelSrc As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnSaveCopy As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtSourceFile As System.Windows.Forms.TextBox
    Friend WithEvents txtSaveFile As System.Windows.Forms.TextBox
    Friend WithEvents txtCopyFileLength As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSrcFileLength As System.Windows.Forms.TextBox
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents btnChkSrc As System.Windows.Forms.Button
    Friend WithEvents rbSrc81 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSumChk As System.Windows.Forms.TextBox
    Friend WithEvents rbCopy83 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCopy81 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtFlukeSig As System.Windows.Forms.TextBox
    Friend WithEvents txtCRC32 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
