''' <summary>
''' Declares a class whose body here adds no members or behavior.
''' </summary>
Public Class frmStrtEndNulls

End Class
