''' <summary>
''' Declares a class with no members in this code.
''' </summary>
Public Class frmDeviceNotes
End Class
