''' <summary>
''' Declares a Windows Forms form that adds no members beyond Form.
''' </summary>
Public Class frm4A
    Inherits System.Windows.Forms.Form
End Class
