''' <summary>
''' Shows the main menu's CRC32 search results in its txtCRC32 box.
''' </summary>
Public Class frmCRC32
End Class
