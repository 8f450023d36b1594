''' <summary>
''' Declares a class that has no members of its own here.
''' </summary>
Public Class frmDevice_ID_Search
End Class
