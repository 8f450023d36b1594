''' <summary>
''' Declares a class whose body holds no members.
''' </summary>
Public Class frmHandshake
End Class
