' Declares the fields and control references of a Windows Forms main-menu window, along with its
' constructor and disposal logic. The form owns one SerialPort instance, created together with the
' form, and keeps string buffers and Boolean flags that its members share as state. The
' constructor must call InitializeComponent before anything else so that every WithEvents control
' field is assigned before an event can reach a handler. Dispose releases the designer's
' components container first and then always hands off to the base Form.
Imports System.IO.Ports  'this replaces Communications
Imports System.Threading
Imports System.Globalization.NumberStyles
Imports System.Math
Imports System.DirectoryServices 'for the usb_find

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form

    Private strAuthor = "Author: Sam Porter"
    ''' <summary>
    ''' The port is created with default settings when the form is constructed, and nothing here
    ''' sets a port name, baud rate or open state, so it has to be configured before use.
    ''' </summary>
    Private mySerialPort As New SerialPort()
    ''' <summary>
    ''' Because this field is Friend, other classes in the same assembly can read or overwrite the
    ''' last reply text.
    ''' </summary>
    Friend strRead As String
    Private strRead1, strCmd, UserResponse As String
    Private RAMTest As Boolean 'form OData follows this
    Private bFam_Pin_Current As Boolean
    ''' <summary>
    ''' The reply is seven characters long: CR, LF, the two characters "00", CR, LF and a "&gt;"
    ''' prompt. A received string is only equal to it if the line endings match exactly.
    ''' </summary>
    Private Stag3000StdResp As String = vbCr & vbLf & "00" & vbCr & vbLf & ">" 'Stag3000 'Chk sum 'choice=1 'note: formerly it was = "00"

    ''' <summary>
    ''' A class-level Dim is Private, so this and the fields below are visible only inside the form.
    ''' </summary>
    Dim intWordSize As Integer

    Dim bConnectionEstablished As Boolean
    Dim bFuseMap As Boolean = False 'use to save startup time
    ''' <summary>
    ''' These six Integer sizes start at zero, and they hold only what the form's own code assigns
    ''' to them.
    ''' </summary>
    Dim MainHt, MainWt, Extraht, ExtraWt, MoreHt, MoreWt As Integer
    Dim dw, dh As Double

    ''' <summary>
    ''' Starts as False, so the flag is only set if code in the form sets it.
    ''' </summary>
    Private bClosePL2260 As Boolean = False

    ''' <summary>
    ''' With Ansi marshaling, the caller has to pass a string already padded to nSize characters.
    ''' The return value is the number of characters written, or the required size if the buffer was
    ''' too small.
    ''' </summary>
    Private Declare Ansi Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    ''' <summary>
    ''' InitializeComponent builds the controls and assigns the Friend WithEvents fields, so no
    ''' control can be touched before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form's cleanup runs even if disposing the
        ' components container throws.
        Try
            ' When disposing is False (the finalizer path), other managed objects are left alone
            ' and only the base class cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, any Handles clause tied to one of these fields follows whatever control the
    ''' field currently holds, so reassigning the field moves the handler.
    ''' </summary>
    Friend WithEvents lblSetSize As System.Windows.Forms.Label
    Friend WithEvents chkSecFuse As System.Windows.Forms.CheckBox
    Friend WithEvents chkIDChk As System.Windows.Forms.CheckBox
    Friend WithEvents btnRS232Hints As System.Windows.Forms.Button
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can touch controls
    ''' directly but blocks the UI while it runs.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnHandshake As System.Windows.Forms.Button
    Friend WithEvents chkQkConnect As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnable As System.Windows.Forms.CheckBox
    Friend WithEvents btnTip As System.Windows.Forms.Button
    Friend WithEvents btnIOP As System.Windows.Forms.Button
    Friend WithEvents txtPAKConfig As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents btnUSiteSystCfg As System.Windows.Forms.Button
    Friend WithEvents btnViewRAM As System.Windows.Forms.Button
    Friend WithEvents rb256 As System.Windows.Forms.RadioButton
    Friend WithEvents rb512 As System.Windows.Forms.RadioButton
    Friend WithEvents btnXlateFile As System.Windows.Forms.Button
    Friend WithEvents btnEndian As System.Windows.Forms.Button
    Friend WithEvents btnClrIC As System.Windows.Forms.Button
    Friend WithEvents btnSelectProg As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents btnShowMore As System.Windows.Forms.Button
    Friend WithEvents btnShowExtras As System.Windows.Forms.Button
    Friend WithEvents grpExtras As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents btnVerDev As System.Windows.Forms.Button
    Friend WithEvents txtFileCS As System.Windows.Forms.TextBox
    Friend WithEvents btnBlankCheck As System.Windows.Forms.Button
    Friend WithEvents btnChkSum As System.Windows.Forms.Button
    Friend WithEvents btnDevID As System.Windows.Forms.Button
    Friend WithEvents txtDevID As System.Windows.Forms.TextBox
    Friend WithEvents txtBlankCheck As System.Windows.Forms.TextBox
    Friend WithEvents txtRAMCS As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnIllegalBitTest As System.Windows.Forms.Button
    Friend WithEvents txtIllegalBitTest As System.Windows.Forms.TextBox
    Friend WithEvents btnClrRAM As System.Windows.Forms.Button
    Friend WithEvents txtVerifyDev As System.Windows.Forms.TextBox
    Friend WithEvents txtBytesFromRam As System.Windows.Forms.TextBox
    Friend WithEvents lblRAMBytes As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents txtFileBytes As System.Windows.Forms.TextBox
    Friend WithEvents lblFileBytes As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents chkOpnHxD As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpnNP As System.Windows.Forms.CheckBox
    Friend WithEvents btnCRC_Chk As System.Windows.Forms.Button
    Friend WithEvents txtCRC32 As System.Windows.Forms.TextBox
    Friend WithEvents txtFlukeSig As System.Windows.Forms.TextBox
    Friend WithEvents btnFluke_Chk As System.Windows.Forms.Button
    Friend WithEvents chkDirectFileDialog As System.Windows.Forms.CheckBox
    Friend WithEvents chkSameFile As System.Windows.Forms.CheckBox
    Friend WithEvents btnFillRAM As System.Windows.Forms.Button
    Friend WithEvents chkNoFile As System.Windows.Forms.CheckBox
    Friend WithEvents chkRepeat As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtRptCnt As System.Windows.Forms.TextBox
    Friend WithEvents txtElapsedTime As System.Windows.Forms.TextBox
    Friend WithEvents txtDataFile As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents grpMore As System.Windows.Forms.GroupBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents chkAutoPoll As System.Windows.Forms.CheckBox
    Friend WithEvents btnAboutCRC32 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnUsiteReboot As System.Windows.Forms.Button
    ''' <summary>
    ''' This component depends on the System.DirectoryServices import at the top of the file.
    ''' </summary>
    Friend WithEvents DirectorySearcher1 As System.DirectoryServices.DirectorySearcher
    Friend WithEvents chkTitle As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' As with the other control fields, this text box is assigned only by InitializeComponent.
    ''' </summary>
    Friend WithEvents txtPollingActive As System.Windows.Forms.TextBox
End Class
