''' <summary>
''' Declares a class with an empty body, so it adds no members or behavior of its own.
''' </summary>
Public Class frmStag3000ResetMsg

End Class
