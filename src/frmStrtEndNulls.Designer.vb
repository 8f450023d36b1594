<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStrtEndNulls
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
        Me.txtStartNulls = New System.Windows.Forms.TextBox
        Me.txtEndNulls = New System.Windows.Forms.TextBox
        Me.txtTerm = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtStartNulls
        '
        Me.txtStartNulls.BackColor = System.Drawing.SystemColors.Window
        Me.txtStartNulls.Font = New System.Drawing.Font("Arial", 7.8!)
        Me.txtStartNulls.Location = New System.Drawing.Point(37, 101)
        Me.txtStartNulls.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtStartNulls.Multiline = True
        Me.txtStartNulls.Name = "txtStartNulls"
        Me.txtStartNulls.ReadOnly = True
        Me.txtStartNulls.Size = New System.Drawing.Size(95, 52)
        Me.txtStartNulls.TabIndex = 32
        Me.txtStartNulls.Text = "Start Nulls:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtEndNulls
        '
        Me.txtEndNulls.BackColor = System.Drawing.SystemColors.Window
        Me.txtEndNulls.Font = New System.Drawing.Font("Arial", 7.8!)
        Me.txtEndNulls.Location = New System.Drawing.Point(165, 101)
        Me.txtEndNulls.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtEndNulls.Multiline = True
        Me.txtEndNulls.Name = "txtEndNulls"
        Me.txtEndNulls.ReadOnly = True
        Me.txtEndNulls.Size = New System.Drawing.Size(95, 52)
        Me.txtEndNulls.TabIndex = 33
        Me.txtEndNulls.Text = "End Nulls:"
        '
        'txtTerm
        '
        Me.txtTerm.BackColor = System.Drawing.SystemColors.Window
        Me.txtTerm.Font = New System.Drawing.Font("Arial", 7.8!)
        Me.txtTerm.Location = New System.Drawing.Point(295, 101)
        Me.txtTerm.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTerm.Multiline = True
        Me.txtTerm.Name = "txtTerm"
        Me.txtTerm.ReadOnly = True
        Me.txtTerm.Size = New System.Drawing.Size(95, 52)
        Me.txtTerm.TabIndex = 34
        Me.txtTerm.Text = "End Cr Lf:"
        '
        'frmStrtEndNulls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 255)
        Me.Controls.Add(Me.txtTerm)
        Me.Controls.Add(Me.txtEndNulls)
        Me.Controls.Add(Me.txtStartNulls)
        Me.Name = "frmStrtEndNulls"
        Me.Text = "frmStrtEndNulls"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtStartNulls As System.Windows.Forms.TextBox
    Friend WithEvents txtEndNulls As System.Windows.Forms.TextBox
    Friend WithEvents txtTerm As System.Windows.Forms.TextBox
End Class
