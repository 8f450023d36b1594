''' <summary>
''' CRC32B of a byte array: reflected polynomial EDB88320, initial value and final xor FFFFFFFF
''' ("123456789" gives CBF43926).
''' </summary>
Public Class Crc32a

    Private Shared ReadOnly Table As UInteger() = MakeTable()

    Private Shared Function MakeTable() As UInteger()
        Dim t(255) As UInteger
        For i As UInteger = 0 To 255
            Dim c As UInteger = i
            For k As Integer = 1 To 8
                If (c And 1UI) <> 0 Then c = (c >> 1) Xor &HEDB88320UI Else c = c >> 1
            Next
            t(i) = c
        Next
        Return t
    End Function

    Public Shared Function ComputeChecksum(ByVal bytes As Byte()) As UInteger
        Dim crc As UInteger = &HFFFFFFFFUI
        For Each b As Byte In bytes
            crc = (crc >> 8) Xor Table(CInt((crc And &HFFUI) Xor b))
        Next
        Return crc Xor &HFFFFFFFFUI
    End Function

End Class
