''' <summary>
''' Declares a public class whose body is empty, adding no fields or methods.
''' </summary>
Public Class frmDevIDSrch

End Class
