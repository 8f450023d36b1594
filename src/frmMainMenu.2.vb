Partial Public Class frmMainMenu
    Inherits System.Windows.Forms.Form
End Class
