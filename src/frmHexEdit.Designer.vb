<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHexEdit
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
        Me.components = New System.ComponentModel.Container
        Me.lblHexLocation = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.rtbHexTbl = New System.Windows.Forms.RichTextBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnOpen = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.rtbTextTbl = New System.Windows.Forms.RichTextBox
        Me.rtbAddr = New System.Windows.Forms.RichTextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnFirst = New System.Windows.Forms.Button
        Me.btnLast = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.lblAddr = New System.Windows.Forms.Label
        Me.lblValue = New System.Windows.Forms.Label
        Me.txtSelAddr = New System.Windows.Forms.TextBox
        Me.txtSelValue = New System.Windows.Forms.TextBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btnRestore = New System.Windows.Forms.Button
        Me.txtSmChk = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtASC = New System.Windows.Forms.TextBox
        Me.txtHex = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnCopyHex = New System.Windows.Forms.Button
        Me.btnCopyASCII = New System.Windows.Forms.Button
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHexLocation
        '
        Me.lblHexLocation.AutoSize = True
        Me.lblHexLocation.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHexLocation.Location = New System.Drawing.Point(94, 73)
        Me.lblHexLocation.Name = "lblHexLocation"
        Me.lblHexLocation.Size = New System.Drawing.Size(574, 23)
        Me.lblHexLocation.TabIndex = 0
        Me.lblHexLocation.Text = " 0  1  2  3  4  5  6  7  8  9  A  B  C  D  E  F"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(785, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "ASCII"
        '
        'rtbHexTbl
        '
        Me.rtbHexTbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rtbHexTbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbHexTbl.ContextMenuStrip = Me.ContextMenuStrip1
        Me.rtbHexTbl.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbHexTbl.Location = New System.Drawing.Point(98, 99)
        Me.rtbHexTbl.Name = "rtbHexTbl"
        Me.rtbHexTbl.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.rtbHexTbl.Size = New System.Drawing.Size(627, 368)
        Me.rtbHexTbl.TabIndex = 3
        Me.rtbHexTbl.Text = "0" & Global.Microsoft.VisualBasic.ChrW(10) & "1" & Global.Microsoft.VisualBasic.ChrW(10) & "2" & Global.Microsoft.VisualBasic.ChrW(10) & "3" & Global.Microsoft.VisualBasic.ChrW(10) & "4" & Global.Microsoft.VisualBasic.ChrW(10) & "5" & Global.Microsoft.VisualBasic.ChrW(10) & "6" & Global.Microsoft.VisualBasic.ChrW(10) & "7" & Global.Microsoft.VisualBasic.ChrW(10) & "8" & Global.Microsoft.VisualBasic.ChrW(10) & "9" & Global.Microsoft.VisualBasic.ChrW(10) & "a" & Global.Microsoft.VisualBasic.ChrW(10) & "b" & Global.Microsoft.VisualBasic.ChrW( _
                10) & "c" & Global.Microsoft.VisualBasic.ChrW(10) & "d" & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(10) & "f"
        Me.ToolTip1.SetToolTip(Me.rtbHexTbl, "Double-click byte to display" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ADDRESS & VALUE above.")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(165, 52)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(164, 24)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(164, 24)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'btnOpen
        '
        Me.btnOpen.AutoSize = True
        Me.btnOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpen.Location = New System.Drawing.Point(10, 8)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(59, 50)
        Me.btnOpen.TabIndex = 5
        Me.btnOpen.Text = "&Open" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "File"
        Me.btnOpen.UseVisualStyleBackColor = True
        Me.btnOpen.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'rtbTextTbl
        '
        Me.rtbTextTbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rtbTextTbl.Font = New System.Drawing.Font("Courier New", 12.0!)
        Me.rtbTextTbl.Location = New System.Drawing.Point(732, 99)
        Me.rtbTextTbl.Name = "rtbTextTbl"
        Me.rtbTextTbl.ReadOnly = True
        Me.rtbTextTbl.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtbTextTbl.Size = New System.Drawing.Size(210, 368)
        Me.rtbTextTbl.TabIndex = 6
        Me.rtbTextTbl.Text = "0123456789ABCDEF"
        Me.ToolTip1.SetToolTip(Me.rtbTextTbl, "ASCII representation of Hex Bytes")
        '
        'rtbAddr
        '
        Me.rtbAddr.BackColor = System.Drawing.Color.Bisque
        Me.rtbAddr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbAddr.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbAddr.Location = New System.Drawing.Point(2, 99)
        Me.rtbAddr.Name = "rtbAddr"
        Me.rtbAddr.ReadOnly = True
        Me.rtbAddr.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtbAddr.Size = New System.Drawing.Size(90, 368)
        Me.rtbAddr.TabIndex = 7
        Me.rtbAddr.Text = "012345"
        Me.ToolTip1.SetToolTip(Me.rtbAddr, "Address of Hex Bytes")
        '
        'btnSave
        '
        Me.btnSave.AutoSize = True
        Me.btnSave.Enabled = False
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(6, 488)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(86, 50)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "&Save" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Blk"
        Me.ToolTip1.SetToolTip(Me.btnSave, "Load this Block to Pgmr RAM")
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 23)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "ADDR x="
        '
        'btnNext
        '
        Me.btnNext.AutoSize = True
        Me.btnNext.Enabled = False
        Me.btnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNext.Location = New System.Drawing.Point(274, 488)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(68, 30)
        Me.btnNext.TabIndex = 11
        Me.btnNext.Text = "&Next >"
        Me.ToolTip1.SetToolTip(Me.btnNext, "Load NEXT block from Pgrm RAM")
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.AutoSize = True
        Me.btnBack.Enabled = False
        Me.btnBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.Location = New System.Drawing.Point(394, 488)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(72, 30)
        Me.btnBack.TabIndex = 12
        Me.btnBack.Text = "< &Back"
        Me.ToolTip1.SetToolTip(Me.btnBack, "Load PREVIOUS block from Pgrm RAM")
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnFirst
        '
        Me.btnFirst.AutoSize = True
        Me.btnFirst.Enabled = False
        Me.btnFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFirst.Location = New System.Drawing.Point(144, 488)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(78, 30)
        Me.btnFirst.TabIndex = 13
        Me.btnFirst.Text = "<< &First"
        Me.ToolTip1.SetToolTip(Me.btnFirst, "Load FIRST block from Pgrm RAM")
        Me.btnFirst.UseVisualStyleBackColor = True
        '
        'btnLast
        '
        Me.btnLast.AutoSize = True
        Me.btnLast.Enabled = False
        Me.btnLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLast.Location = New System.Drawing.Point(518, 488)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(77, 30)
        Me.btnLast.TabIndex = 14
        Me.btnLast.Text = "&Last >>"
        Me.ToolTip1.SetToolTip(Me.btnLast, "Load LAST block from Pgrm RAM")
        Me.btnLast.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.AutoSize = True
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(855, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(61, 44)
        Me.btnExit.TabIndex = 15
        Me.btnExit.Text = "&Exit"
        Me.ToolTip1.SetToolTip(Me.btnExit, "Exit form")
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'lblAddr
        '
        Me.lblAddr.AutoSize = True
        Me.lblAddr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAddr.Font = New System.Drawing.Font("Courier New", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddr.Location = New System.Drawing.Point(100, 9)
        Me.lblAddr.Name = "lblAddr"
        Me.lblAddr.Size = New System.Drawing.Size(191, 22)
        Me.lblAddr.TabIndex = 16
        Me.lblAddr.Text = "ADDRESS (Hex/Dec):"
        '
        'lblValue
        '
        Me.lblValue.AutoSize = True
        Me.lblValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValue.Font = New System.Drawing.Font("Courier New", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValue.Location = New System.Drawing.Point(339, 8)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(271, 22)
        Me.lblValue.TabIndex = 17
        Me.lblValue.Text = "VALUE (Hex/Dec/Bin/ASCII):"
        '
        'txtSelAddr
        '
        Me.txtSelAddr.BackColor = System.Drawing.Color.PaleTurquoise
        Me.txtSelAddr.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelAddr.Location = New System.Drawing.Point(100, 36)
        Me.txtSelAddr.Name = "txtSelAddr"
        Me.txtSelAddr.ReadOnly = True
        Me.txtSelAddr.Size = New System.Drawing.Size(221, 30)
        Me.txtSelAddr.TabIndex = 18
        Me.txtSelAddr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSelAddr, "Double-click byte to display ADDRESS..")
        '
        'txtSelValue
        '
        Me.txtSelValue.BackColor = System.Drawing.Color.PaleTurquoise
        Me.txtSelValue.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSelValue.Location = New System.Drawing.Point(339, 36)
        Me.txtSelValue.Name = "txtSelValue"
        Me.txtSelValue.ReadOnly = True
        Me.txtSelValue.Size = New System.Drawing.Size(331, 30)
        Me.txtSelValue.TabIndex = 19
        Me.txtSelValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSelValue, "Double-click byte to display VALUE.")
        '
        'btnRestore
        '
        Me.btnRestore.AutoSize = True
        Me.btnRestore.Enabled = False
        Me.btnRestore.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestore.Location = New System.Drawing.Point(647, 488)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(78, 50)
        Me.btnRestore.TabIndex = 20
        Me.btnRestore.Text = "&Restore" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Blk"
        Me.ToolTip1.SetToolTip(Me.btnRestore, "Restores changes to current block")
        Me.btnRestore.UseVisualStyleBackColor = True
        '
        'txtSmChk
        '
        Me.txtSmChk.BackColor = System.Drawing.Color.PaleTurquoise
        Me.txtSmChk.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSmChk.Location = New System.Drawing.Point(858, 506)
        Me.txtSmChk.Name = "txtSmChk"
        Me.txtSmChk.ReadOnly = True
        Me.txtSmChk.Size = New System.Drawing.Size(69, 30)
        Me.txtSmChk.TabIndex = 21
        Me.txtSmChk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtSmChk, "Sumcheck of current Block")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Courier New", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(776, 496)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 40)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Block" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SumChk:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtASC
        '
        Me.txtASC.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtASC.Location = New System.Drawing.Point(690, 3)
        Me.txtASC.MaxLength = 2
        Me.txtASC.Name = "txtASC"
        Me.txtASC.Size = New System.Drawing.Size(35, 22)
        Me.txtASC.TabIndex = 24
        Me.txtASC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtASC, "Enter ASCII Character")
        '
        'txtHex
        '
        Me.txtHex.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtHex.Location = New System.Drawing.Point(690, 37)
        Me.txtHex.Name = "txtHex"
        Me.txtHex.ReadOnly = True
        Me.txtHex.Size = New System.Drawing.Size(35, 22)
        Me.txtHex.TabIndex = 25
        Me.txtHex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.txtHex, "Hex Value of ASCII Character")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("Courier New", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(735, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 62)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "ASCII" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Hex"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCopyHex
        '
        Me.btnCopyHex.AutoSize = True
        Me.btnCopyHex.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyHex.Location = New System.Drawing.Point(100, 539)
        Me.btnCopyHex.Name = "btnCopyHex"
        Me.btnCopyHex.Size = New System.Drawing.Size(92, 40)
        Me.btnCopyHex.TabIndex = 26
        Me.btnCopyHex.Text = "Copy Hex"
        Me.ToolTip1.SetToolTip(Me.btnCopyHex, "Copies Hex data to Win Clipboard." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Excel friendly.")
        Me.btnCopyHex.UseVisualStyleBackColor = True
        '
        'btnCopyASCII
        '
        Me.btnCopyASCII.AutoSize = True
        Me.btnCopyASCII.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyASCII.Location = New System.Drawing.Point(732, 544)
        Me.btnCopyASCII.Name = "btnCopyASCII"
        Me.btnCopyASCII.Size = New System.Drawing.Size(104, 40)
        Me.btnCopyASCII.TabIndex = 27
        Me.btnCopyASCII.Text = "Copy ASCII"
        Me.ToolTip1.SetToolTip(Me.btnCopyASCII, "Copies ASCII data to Win Clipboard." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Excel friendly.")
        Me.btnCopyASCII.UseVisualStyleBackColor = True
        '
        'frmHexEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(946, 591)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCopyASCII)
        Me.Controls.Add(Me.btnCopyHex)
        Me.Controls.Add(Me.txtHex)
        Me.Controls.Add(Me.txtASC)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSmChk)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.txtSelValue)
        Me.Controls.Add(Me.txtSelAddr)
        Me.Controls.Add(Me.lblValue)
        Me.Controls.Add(Me.lblAddr)
        Me.Controls.Add(Me.btnLast)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnFirst)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.rtbAddr)
        Me.Controls.Add(Me.rtbTextTbl)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.rtbHexTbl)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblHexLocation)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmHexEdit"
        Me.Text = "View / Edit RAM"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHexLocation As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rtbHexTbl As System.Windows.Forms.RichTextBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents rtbTextTbl As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbAddr As System.Windows.Forms.RichTextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnFirst As System.Windows.Forms.Button
    Friend WithEvents btnLast As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblAddr As System.Windows.Forms.Label
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents txtSelAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtSelValue As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents txtSmChk As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtASC As System.Windows.Forms.TextBox
    Friend WithEvents txtHex As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCopyHex As System.Windows.Forms.Button
    Friend WithEvents btnCopyASCII As System.Windows.Forms.Button
End Class
