' Stand-in for the device programmer (stubs/, not part of the program). The real programmer is not to
' be had here, so this console program holds the far end of the virtual serial line (a pty from socat,
' see stubs/line.sh) and answers the commands the program sends (shared/PROTOCOL.md). Every reply is
' worked out from its own state: a 128 KB RAM buffer, the memory parameters, the I/O format, the chip
' in the socket (with its contents) and the last error code.
' Usage: LD_PRELOAD=ptymodem.so mono Programmer.exe <pty>   (Mono's SerialPort needs ptymodem.so on a pty)
' Error codes it reports (a line F, then "nn>" for the X that follows), as in PLERROR.STR: 20 device
' not blank, 23 no device (none selected), 24 verify failed, 25 illegal bit, 27 address past the end
' of RAM, 28 block past the end of the device, 41 device not in its table, 84 transfer checksum or
' record wrong. The Stag3000 dialect (commands ending in CR LF) is answered too, without transfers.

Module Programmer
    Const RamSize As Integer = &H20000
    Const Version As String = "5.3"
    Const UniType As String = "UniSite"
    ' UniFamily system configuration: ROM/system/algorithm versions, 64 KB banks, pins, PSM, FSM, PPI,
    ' adapter (01, the DIP ZIF socket fitted).
    Const SysConfig As String = "1.0/6.8/6.8/{0:00}/040/0203/0101/0101/01"

    ' The firmware's device table: maker, part, Fam/Pin, last address in hex (fuses less one for logic),
    ' word size, programmed state (1 = Low), electronic ID, pins, kind (UV eprom, EE erasable, FUSE once).
    ReadOnly Table(,) As String = {
        {"Intel", "2716", "0079/0023", "7FF", "8", "1", "", "24", "UV"},
        {"Intel", "2732A", "0079/0024", "FFF", "8", "1", "8901", "24", "UV"},
        {"Intel", "2764A", "0079/0033", "1FFF", "8", "1", "8908", "28", "UV"},
        {"Intel", "27128A", "0079/0034", "3FFF", "8", "1", "8983", "28", "UV"},
        {"AMD", "AM27C256", "0079/0035", "7FFF", "8", "1", "0110", "28", "UV"},
        {"AMD", "AM27C512", "0079/0036", "FFFF", "8", "1", "0191", "28", "UV"},
        {"Atmel", "AT28C64", "0082/0033", "1FFF", "8", "1", "1F49", "28", "EE"},
        {"AMD", "AM27C1024", "0099/0040", "FFFF", "16", "1", "0136", "40", "UV"},
        {"MMI", "PAL16L8", "0019/0030", "7FF", "1", "0", "", "20", "FUSE"},
        {"Lattice", "GAL16V8", "0090/0028", "84F", "1", "0", "", "20", "EE"}}
    ReadOnly L1 As Encoding = Encoding.GetEncoding(28591)

    Dim Port As SerialPort, Quiet As Boolean
    Dim Ram() As Byte, RamStart, DevStart, Block, Fmt, RecLen, IoWait As Integer, Offset As Long
    Dim Kernel, ZeroOne, SecFuse, IdCheck As Boolean
    Dim Dev As Integer = -1, Chip() As Byte, Selected, ViaUni As Boolean, Company As String
    Dim LastError As String, SwallowX As Boolean, Pending As String, Stag As Boolean
    Dim Mode As String = "", Inp As New List(Of Byte), Line As New StringBuilder(), Txt As New StringBuilder()
    Dim EtxAt As Integer, LastRx As Date

    Sub Main(args As String())
        ' A dry run first, so that the JIT has compiled the paths before the first real command.
        Quiet = True : Reset()
        For Each c In {"U", "G", "0<", "800;", "0:", "FFFFFFFFW", "079023@", "R", "CD]", "S", "B", "T", "P", "V", "L",
                       "FF^", "010A", "O", "X", "40]", "01]", "INTEL33]", "271634]", "3FFFE<", "ZZ", "I"}
            Execute(c, Nothing)
        Next
        Dev = -1 : Chip = Nothing : Reset() : Quiet = False
        Port = New SerialPort(args(0), 9600, Parity.None, 8, StopBits.One) With {.ReadTimeout = 100}
        Port.Open()
        Log("ready " & args(0))
        Dim buf(8191) As Byte, n As Integer
        Do
            Try
                n = Port.Read(buf, 0, buf.Length)
            Catch ex As TimeoutException
                n = 0
            End Try
            If n > 0 Then
                LastRx = Now : Feed(buf, n)
            ElseIf Mode <> "" AndAlso (Now - LastRx).TotalSeconds >= If(Mode = "raw", IoWait, 1) Then
                EndInput()
            End If
        Loop
    End Sub

    ' Power-up state. The chip stays in the socket, but no device is selected.
    Sub Reset()
        Ram = New Byte(RamSize - 1) {}
        RamStart = 0 : DevStart = 0 : Block = 0 : Offset = &HFFFFFFFFL : Fmt = 10 : RecLen = 16 : IoWait = 2
        Kernel = False : ZeroOne = True : SecFuse = False : IdCheck = False
        Selected = False : ViaUni = False : Company = "" : LastError = "" : SwallowX = False
        Mode = "" : Inp.Clear() : Line.Clear() : Pending = Nothing : Stag = False
    End Sub

    Sub Feed(buf() As Byte, n As Integer)
        For i = 0 To n - 1
            Dim b = buf(i)
            If Mode <> "" Then
                ' A transfer after I: bytes are collected until it is complete (or the line goes quiet).
                If Inp.Count = 0 AndAlso Mode <> "raw" AndAlso (b = 0 Or b = 10 Or b = 13) Then Continue For
                Inp.Add(b)
                If InputDone(b) Then EndInput()
            ElseIf b = 27 Then
                Log("< {esc}") : Line.Clear() : Pending = Nothing : Ok()
            ElseIf b = 13 Then
                Dim l = Line.ToString()
                Line.Clear()
                If l <> "" Then Stag = i + 1 < n AndAlso buf(i + 1) = 10 ' Stag3000 commands end in CR LF
                If Pending IsNot Nothing Then
                    Dim first = Pending
                    Pending = Nothing
                    Execute(first, l.ToUpperInvariant())
                ElseIf Array.IndexOf({"A2]", "C2]", "C4]", "E7]"}, l.ToUpperInvariant()) >= 0 Then
                    Pending = l ' a two-line command: the reply comes after its second line
                ElseIf l <> "" Then
                    Execute(l, Nothing)
                End If
            ElseIf b <> 10 AndAlso b <> 0 Then
                Line.Append(ChrW(b))
            End If
        Next
    End Sub

    Sub Execute(l As String, second As String)
        Dim u = l.ToUpperInvariant()
        Log("< " & u & If(second Is Nothing, "", " / " & second))
        If SwallowX Then
            SwallowX = False
            If u = "X" Then Return ' the program's X after an F: the code went out with the F
        End If
        If u <> "X" Then LastError = ""
        If Stag Then u = FromStag(u)
        If u = "" Then Return
        Dim t = u.Substring(u.Length - 1), p = u.Substring(0, u.Length - 1)
        If t = "]" Then
            If p.Length < 2 Then Unknown() : Return
            Extended(p.Substring(p.Length - 2), p.Substring(0, p.Length - 2), second)
            Return
        End If
        If p.Any(Function(ch) Not Uri.IsHexDigit(ch)) Then Unknown() : Return
        Select Case t
            Case "U" : Ok()
            Case "G" : Reply(Version)
            Case "(" : Reply(Version.Replace(".", "").PadLeft(4, "0"c) & " STANDIN")
            Case "X" : Reply(LastError)
            Case "<", ";", ":", "W" : SetParam(t, p)
            Case "@" : Choose(FindCode(p), False)
            Case "R" : Params()
            Case "L", "P", "V", "B", "T" : DeviceJob(t)
            Case "S" : Checksum()
            Case "^" : FillRam(p)
            Case "A" : SetFormat(p)
            Case "M" : RecLen = Math.Max(1, CInt(HexOr(p, 16))) : Ok()
            Case "=" : IoWait = CInt(HexOr(p, 2)) : Ok()
            Case "O" : Output(False)
            Case "I" : BeginInput(False)
            Case Else : Unknown()
        End Select
    End Sub

    ' Commands of the form <param><code>].
    Sub Extended(c As String, p As String, second As String)
        Select Case c
            Case "CD" : DevId()
            Case "03" : If p = "2" Then DevId() Else IdCheck = (p = "1") : Ok()
            Case "BC", "BD" : IdCheck = (c = "BD") : Ok()
            Case "25" : IdCheck = (p = "1") : Ok()
            Case "27" : SecFuse = (p = "1") : Ok()
            Case "31" : Ok()
            Case "A2" : FillRam(second)
            Case "C2" : Kernel = (second = "1") : Ok()
            Case "C4" : ZeroOne = (second = "1") : Ok()
            Case "E7" : SecFuse = (second = "3") : Ok()
            Case "B2" : Reply("22 STANDIN " & RamSize \ 1024 & "K")
            Case "EF" : Reply(RamSize \ 1024 & "K")
            Case "EA" : FuseMap()
            Case "EB" : BeginInput(True)
            Case "EC" : Output(True)
            Case "40" : DeviceList()
            Case "0A" : Reply(UniType)
            Case "01" : Reply(String.Format(SysConfig, RamSize \ &H10000))
            Case "33"
                If Enumerable.Range(0, Table.GetLength(0)).Any(Function(i) Table(i, 0).ToUpperInvariant() = p) Then Company = p : Ok() Else Fail("41")
            Case "34"
                Choose(Enumerable.Range(0, Table.GetLength(0)).Where(Function(i) Table(i, 0).ToUpperInvariant() = Company AndAlso
                                                                     Table(i, 1).ToUpperInvariant() = p).DefaultIfEmpty(-1).First(), True)
            Case "2F" : Checksum()
            Case "63" : Log("reboot") : Reset() : Ok() ' starts afresh, then says it is ready
            Case Else : Unknown()
        End Select
    End Sub

    ' Stag3000 dialect: its commands in the default set, or "" when answered here. No transfers.
    Function FromStag(u As String) As String
        Dim a = If(u.Length > 2, u.Substring(2).Trim(), "")
        Select Case If(u.Length > 2, u.Substring(0, 2), u)
            Case "H0" : Return "U"
            Case "R6" : Return "G"
            Case "R5" : Reply(CStr(RamSize \ 1024)) : Return ""
            Case "R9" : Return "R"
            Case "R7" : Return "S"
            Case "R4" : Return "CD]"
            Case "S0" : If a = "66049" Then Ok() : Return "" Else Return a & "@" ' 66049: logic devices
            Case "SR" : Return a & "<"
            Case "SD" : Return a & ":"
            Case "SO" : Return a & "W"
            Case "SE" : Return Hex(HexOr(a, -2) + 1) & ";" ' the last address, not the size
            Case "S4" : Return If(Selected, Blank().ToString("X2"), "FF") & "^"
            Case "S1", "S3", "D " : Ok() : Return "" ' format, security fuse, LCD text
            Case "P0", "E" : Return If(u = "E", "B", "P")
            Case "V", "L" : Return u
            Case "I" : Mode = "junk" : Inp.Clear() : LastRx = Now : Return "" ' fails once the line is quiet
        End Select
        Unknown()
        Return ""
    End Function

    ' -------- replies --------
    Sub Reply(s As String)
        Send(If(Stag, s & vbCrLf & "00" & vbCrLf & ">", s & ">" & vbCrLf))
    End Sub
    Sub Ok()
        Reply("")
    End Sub
    Sub Unknown()
        If Stag Then Fail("99") Else Send("?" & vbCrLf)
    End Sub
    ' A failure: the line F, with the code line for the X that follows already behind it
    ' (Stag3000: CR LF, the code, CR LF, >).
    Sub Fail(code As String, Optional xFollows As Boolean = True)
        If Stag AndAlso code = "41" Then code = "31"
        LastError = code : SwallowX = xFollows And Not Stag
        Send(If(Stag, vbCrLf & code & vbCrLf & ">", "F" & vbCrLf & code & ">" & vbCrLf))
    End Sub
    Sub Send(s As String)
        SendBytes(L1.GetBytes(s))
    End Sub
    Sub SendBytes(b() As Byte)
        If Quiet Then Return
        Port.Write(b, 0, b.Length)
        Log("> " & If(b.Length > 80, b.Length & " bytes", L1.GetString(b).Replace(vbCr, "{cr}").Replace(vbLf, "{lf}")))
    End Sub
    Sub Log(s As String)
        If Quiet Then Return
        Console.WriteLine(Now.ToString("HH:mm:ss.fff ") & s)
        Console.Out.Flush()
    End Sub

    ' -------- parameters and the device --------
    Function HexOr(p As String, dflt As Long) As Long
        Dim v As Long
        Return If(Long.TryParse(p, Globalization.NumberStyles.HexNumber, Nothing, v), v, dflt)
    End Function

    Function IsLogic() As Boolean
        Return Table(Dev, 4) = "1"
    End Function
    Function WordBytes() As Integer
        Return Math.Max(1, CInt(Table(Dev, 4)) \ 8)
    End Function
    ' Size in bytes (fuses for a logic device).
    Function DevBytes() As Integer
        Return (Convert.ToInt32(Table(Dev, 3), 16) + 1) * WordBytes()
    End Function
    Function Blank() As Byte
        Return If(Table(Dev, 5) = "1", CByte(&HFF), CByte(0))
    End Function

    ' <ram><  <block>;  <device start>:  <offset>W. Without a value each goes back to its default
    ' (the block to the whole device).
    Sub SetParam(t As String, p As String)
        Dim v As Long = HexOr(p, -1)
        If p = "" Then v = If(t = "W", &HFFFFFFFFL, If(t = ";", If(Selected, DevBytes(), Block), 0))
        If v < 0 Then Unknown() : Return
        If (t = "<" And v >= RamSize) Or (t = ";" And RamStart + v > RamSize) Then Fail("27") : Return
        Select Case t
            Case "<" : RamStart = CInt(v)
            Case ";" : Block = CInt(v)
            Case ":" : DevStart = CInt(Math.Min(v, Integer.MaxValue))
            Case "W" : Offset = v
        End Select
        Ok()
    End Sub

    Function FindCode(p As String) As Integer
        For i = 0 To Table.GetLength(0) - 1
            Dim code = Table(i, 2).Replace("/", "")
            If p = code Or p = code.Substring(1, 3) & code.Substring(5, 3) Then Return i
        Next
        Return -1
    End Function

    ' Selects a device. The chip in the socket keeps its contents while the same device is selected
    ' again; another device means another chip, fresh and blank.
    Sub Choose(i As Integer, uni As Boolean)
        If i < 0 Then Fail("41") : Return
        If i <> Dev OrElse Chip Is Nothing Then
            Dev = i
            Chip = Enumerable.Repeat(Blank(), DevBytes()).ToArray()
        End If
        Selected = True : ViaUni = uni
        Ok()
    End Sub

    ' R: last address / word size (pins for a UniFamily logic device) / 1 when the programmed state is Low.
    Sub Params()
        If Not Selected Then Fail("23") : Return
        Reply(Table(Dev, 3) & "/" & If(ViaUni And IsLogic(), Table(Dev, 7), Table(Dev, 4)) & "/" & Table(Dev, 5))
    End Sub

    Sub DevId()
        If Not Selected Then Fail("23") : Return
        Reply(If(Table(Dev, 6) = "", "0000", Table(Dev, 6)))
    End Sub

    ' The RAM bytes (fuses, one a byte, for a logic device) and the device bytes a device job covers.
    Function Span(ByRef n As Integer, ByRef d As Integer) As Boolean
        If Not Selected Then Fail("23") : Return False
        If IsLogic() Then n = DevBytes() : d = 0 Else n = Block : d = DevStart * WordBytes()
        If RamStart + n > RamSize Then Fail("27") : Return False
        If d + n > DevBytes() Then Fail("28") : Return False
        Return True
    End Function

    ' L load the chip into RAM, B blank check, V verify, T illegal-bit test, P program (after the same test).
    Sub DeviceJob(op As String)
        Dim n, d As Integer
        If Not Span(n, d) Then Return
        Dim low = Table(Dev, 5) = "1", erasable = Table(Dev, 8) = "EE"
        For i = 0 To n - 1
            Dim r = Ram(RamStart + i), c = Chip(d + i)
            Select Case op
                Case "L" : Ram(RamStart + i) = c
                Case "B" : If c <> Blank() Then Fail("20") : Return
                Case "V" : If c <> r Then Fail("24") : Return
                Case Else ' a bit already programmed that RAM wants unprogrammed cannot be undone
                    If Not erasable AndAlso If(low, (r And Not c) <> 0, (c And Not r) <> 0) Then Fail("25") : Return
            End Select
        Next
        If op = "P" Then Array.Copy(Ram, RamStart, Chip, d, n)
        Ok()
    End Sub

    ' JEDEC fuse checksum: the fuses taken as 8-bit words, fuse 0 the lowest bit, summed to 16 bits.
    Function FuseSum(f() As Byte, start As Integer, n As Integer) As Integer
        Dim s = 0
        For i = 0 To n - 1
            s += (f(start + i) And 1) << (i Mod 8)
        Next
        Return s And &HFFFF
    End Function

    ' S (UniFamily 2F]): sum of the RAM bytes over the block, or the fuse checksum for a logic device.
    Sub Checksum()
        Dim logic = Selected AndAlso IsLogic(), n = If(logic, DevBytes(), Block), s = 0
        If RamStart + n > RamSize Then Fail("27") : Return
        If logic Then
            s = FuseSum(Ram, RamStart, n)
        Else
            For i = 0 To n - 1 : s += Ram(RamStart + i) : Next
        End If
        Reply((s And &HFFFF).ToString("X4"))
    End Sub

    ' FF^ / 00^ (and A2] with its value line): fills RAM over the block, or the fuse map.
    Sub FillRam(p As String)
        Dim v As Long = HexOr(If(p, ""), -1), logic = Selected AndAlso IsLogic(), n = If(logic, DevBytes(), Block)
        If v < 0 Or v > 255 Then Unknown() : Return
        If logic Then v = If(v <> 0, 1, 0)
        If RamStart + n > RamSize Then Fail("27") : Return
        For i = 0 To n - 1 : Ram(RamStart + i) = CByte(v) : Next
        Ok()
    End Sub

    ' nA: the I/O format (10 binary frame, 16 raw binary, 83 Intel hex, 87 S-records, 91/92 JEDEC full/kernel).
    Sub SetFormat(p As String)
        Dim v As Integer
        If Not Integer.TryParse(p, v) OrElse Array.IndexOf({10, 16, 83, 87, 91, 92}, v) < 0 Then Unknown() : Return
        Fmt = v
        If v > 90 Then Kernel = (v = 92)
        Ok()
    End Sub

    ' -------- transfers --------
    Sub Output(jed As Boolean)
        If jed OrElse (Selected AndAlso IsLogic()) Then
            If Not Selected Then Fail("23", False) : Return
            If RamStart + DevBytes() > RamSize Then Fail("27", False) : Return
            Send(Jedec() & New String(ChrW(0), 50) & ">" & vbCrLf)
            Return
        End If
        If RamStart + Block > RamSize Then Fail("27", False) : Return
        Dim data(Block - 1) As Byte
        Array.Copy(Ram, RamStart, data, 0, Block)
        Select Case Fmt
            Case 16 : SendBytes(data)
            Case 83, 87 : Send(Records(data) & ">" & vbCrLf)
            Case Else : SendBytes(Frame(data).Concat(L1.GetBytes(New String(ChrW(0), 50) & ">" & vbCrLf)).ToArray())
        End Select
    End Sub

    ' Format 10: 08 1C 2A 49 08 00, the length as 4 nibbles (8 nibbles and 08 1C 3E 6B 08 00 from
    ' 64 KB up), FF, the data, 00 00, the 16-bit sum of the data, high byte first.
    Function Frame(data() As Byte) As Byte()
        Dim wide = data.Length >= 65536, nl = If(wide, 8, 4), f As New List(Of Byte)
        f.AddRange(If(wide, {8, &H1C, &H3E, &H6B, 8, 0}, {8, &H1C, &H2A, &H49, 8, 0}).Select(Function(x) CByte(x)))
        For k = nl - 1 To 0 Step -1 : f.Add(CByte((data.Length >> (4 * k)) And 15)) : Next
        f.Add(255) : f.AddRange(data)
        Dim s = data.Sum(Function(x) CInt(x)) And &HFFFF
        f.AddRange({CByte(0), CByte(0), CByte(s >> 8), CByte(s And 255)})
        Return f.ToArray()
    End Function

    ' Formats 83 and 87: records of RecLen bytes; addresses count from the I/O offset (0 without one).
    Function Records(data() As Byte) As String
        Dim sb As New StringBuilder(If(Fmt = 87, "S0030000FC" & vbCrLf, "")), base = If(Offset = &HFFFFFFFFL, 0L, Offset)
        Dim wide = base + data.Length > &H10000, hi As Long = -1
        For i = 0 To data.Length - 1 Step RecLen
            Dim a = base + i, d = data.Skip(i).Take(Math.Min(RecLen, data.Length - i)).ToArray()
            If Fmt = 83 Then
                If (a >> 16) <> hi Then hi = a >> 16 : sb.Append(Rec(":", 4, 0, {CByte(hi >> 8 And 255), CByte(hi And 255)}))
                sb.Append(Rec(":", 0, a And &HFFFF, d))
            Else
                sb.Append(Rec(If(wide, "S2", "S1"), If(wide, 3, 2), a, d))
            End If
        Next
        Return sb.Append(If(Fmt = 83, ":00000001FF", If(wide, "S804000000FB", "S9030000FC")) & vbCrLf).ToString()
    End Function

    ' One record: Intel hex (":" length, address, type, data, checksum) or S-record ("Sn" count,
    ' address of n bytes, data, checksum).
    Function Rec(kind As String, n As Integer, a As Long, d() As Byte) As String
        Dim b As New List(Of Byte)
        If kind = ":" Then
            b.AddRange({CByte(d.Length), CByte(a >> 8 And 255), CByte(a And 255), CByte(n)})
        Else
            b.Add(CByte(d.Length + n + 1))
            For k = n - 1 To 0 Step -1 : b.Add(CByte(a >> (8 * k) And 255)) : Next
        End If
        b.AddRange(d)
        Dim s = b.Sum(Function(x) CInt(x)) And 255
        b.Add(CByte(If(kind = ":", (256 - s) And 255, 255 - s)))
        Return kind & String.Concat(b.Select(Function(x) x.ToString("X2"))) & vbCrLf
    End Function

    ' JEDEC text of the fuse map in RAM: full (91) or kernel (92, only the rows that hold a 1).
    Function Jedec() As String
        Dim n = DevBytes(), sb As New StringBuilder(ChrW(2) & "Stand-in programmer, " & Table(Dev, 0) & " " & Table(Dev, 1) & "*" & vbCrLf)
        sb.Append("QP" & Table(Dev, 7) & "*" & vbCrLf & "QF" & n & "*" & vbCrLf & "G" & If(SecFuse, 1, 0) & "*" & vbCrLf & "F0*" & vbCrLf)
        For a = 0 To n - 1 Step 32
            Dim row = String.Concat(Enumerable.Range(a, Math.Min(32, n - a)).Select(Function(i) ChrW(48 + (Ram(RamStart + i) And 1))))
            If Not Kernel OrElse row.Contains("1") Then sb.Append("L" & a.ToString("00000") & " " & row & "*" & vbCrLf)
        Next
        sb.Append("C" & FuseSum(Ram, RamStart, n).ToString("X4") & "*" & vbCrLf & ChrW(3))
        Dim t = sb.ToString()
        Return t & (t.Sum(Function(ch) AscW(ch)) And &HFFFF).ToString("X4") & vbCrLf
    End Function

    ' EA]: the fuse map in RAM as text, 32 fuses a row, 0/1 or X (intact) / - (blown) as C4] chose.
    Sub FuseMap()
        If Not Selected Then Fail("23", False) : Return
        If Not IsLogic() Then Unknown() : Return
        Dim n = DevBytes(), sb As New StringBuilder()
        If RamStart + n > RamSize Then Fail("27", False) : Return
        For a = 0 To n - 1 Step 32
            sb.Append(a.ToString("00000") & " ")
            For i = a To Math.Min(a + 32, n) - 1
                sb.Append(If((Ram(RamStart + i) And 1) = 1, If(ZeroOne, "1", "-"), If(ZeroOne, "0", "X")))
            Next
            sb.Append(vbCrLf)
        Next
        Send(sb.ToString() & ">" & vbCrLf)
    End Sub

    ' 40]: the device list: a count line, then per maker "maker:count" (hex) and "part:FFFFPPPPIIIIIIII" lines.
    Sub DeviceList()
        Dim rows = Enumerable.Range(0, Table.GetLength(0)), sb As New StringBuilder(rows.Count() & vbCrLf)
        For Each m In rows.Select(Function(i) Table(i, 0)).Distinct()
            Dim mine = rows.Where(Function(i) Table(i, 0) = m).ToList()
            sb.Append(m & ":" & mine.Count.ToString("X2") & vbCrLf)
            For Each i In mine
                Dim id = Table(i, 6).PadLeft(4, "0"c)
                sb.Append(Table(i, 1) & ":" & Table(i, 2).Replace("/", "") & "00" & id.Substring(0, 2) & "00" & id.Substring(2) & vbCrLf)
            Next
        Next
        Send(sb.ToString() & ">" & vbCrLf)
    End Sub

    ' I (EB] for JEDEC): nothing is said until the whole transfer is in.
    Sub BeginInput(jed As Boolean)
        Mode = If(jed OrElse (Selected AndAlso IsLogic()), "jedec", If(Fmt = 16, "raw", If(Fmt = 83 Or Fmt = 87, "text", "frame")))
        Inp.Clear() : Txt.Clear() : EtxAt = -1 : LastRx = Now
    End Sub

    Function InputDone(b As Byte) As Boolean
        Select Case Mode
            Case "frame"
                Dim n = FrameLen()
                If n < 0 Then Mode = "junk" ' waits for the line to go quiet, then fails
                Return n > 0 AndAlso Inp.Count >= n
            Case "jedec" ' ends 4 characters (the transmission checksum) after ETX
                If b = 3 AndAlso EtxAt < 0 Then EtxAt = Inp.Count - 1
                Return EtxAt >= 0 AndAlso Inp.Count >= EtxAt + 5
            Case "text" ' ends with the end record
                If b <> 10 AndAlso b <> 13 Then Txt.Append(ChrW(b)) : Return False
                Dim s = Txt.ToString().Trim()
                Txt.Clear()
                Return s.StartsWith("S7") Or s.StartsWith("S8") Or s.StartsWith("S9") Or (s.StartsWith(":") AndAlso s.Length >= 9 AndAlso s.Substring(7, 2) = "01")
        End Select
        Return False ' raw: ends when the line goes quiet
    End Function

    ' Length of the whole format-10 frame once its length nibbles are in; 0 before that, -1 for a bad header.
    Function FrameLen() As Integer
        If Inp.Count < 6 Then Return 0
        Dim nl = If(Inp(2) = &H3E, 8, 4), head = If(nl = 8, {8, &H1C, &H3E, &H6B, 8, 0}, {8, &H1C, &H2A, &H49, 8, 0})
        If Enumerable.Range(0, 6).Any(Function(k) Inp(k) <> head(k)) Then Return -1
        If Inp.Count < 7 + nl Then Return 0
        Dim n As Long = 0
        For k = 0 To nl - 1
            If Inp(6 + k) > 15 Then Return -1
            n = n * 16 + Inp(6 + k)
        Next
        Return CInt(7 + nl + n + 4)
    End Function

    Sub EndInput()
        Dim m = Mode
        Mode = ""
        Try
            Select Case m
                Case "frame" : StoreFrame()
                Case "jedec" : StoreJedec()
                Case "text" : StoreText()
                Case "raw"
                    If RamStart + Inp.Count > RamSize Then Fail("27") : Exit Select
                    Inp.CopyTo(Ram, RamStart) : Ok()
                Case Else : Fail("84")
            End Select
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is OverflowException
            Fail("84")
        End Try
        Log("transfer of " & Inp.Count & " bytes")
        Inp.Clear()
    End Sub

    Sub StoreFrame()
        Dim total = FrameLen()
        If total <= 0 OrElse Inp.Count < total OrElse Inp(If(Inp(2) = &H3E, 14, 10)) <> 255 Then Fail("84") : Return
        Dim n = total - If(Inp(2) = &H3E, 19, 15), data = Inp.GetRange(total - 4 - n, n)
        If (data.Sum(Function(x) CInt(x)) And &HFFFF) <> Inp(total - 2) * 256 + Inp(total - 1) Then Fail("84") : Return
        If RamStart + n > RamSize Then Fail("27") : Return
        data.CopyTo(Ram, RamStart)
        Ok()
    End Sub

    Sub StoreJedec()
        If Not Selected OrElse Not IsLogic() Then Fail("23") : Return
        Dim t = L1.GetString(Inp.ToArray()), s = t.IndexOf(ChrW(2)), e = If(s < 0, -1, t.IndexOf(ChrW(3), s))
        If e < 0 Then Fail("84") : Return
        Dim given = If(t.Length >= e + 5, t.Substring(e + 1, 4).ToUpperInvariant(), "0000")
        If given <> "0000" AndAlso given <> (t.Substring(s, e - s + 1).Sum(Function(ch) AscW(ch)) And &HFFFF).ToString("X4") Then Fail("84") : Return
        Dim n = DevBytes(), f(n - 1) As Byte, fc = -1
        For Each fld In t.Substring(s + 1, e - s - 1).Split("*"c).Skip(1) ' the first field is the header
            Dim x = fld.Trim()
            If x = "" Then Continue For
            Select Case x(0)
                Case "F"c
                    For i = 0 To n - 1 : f(i) = If(x.Substring(1).Trim() = "1", 1, 0) : Next
                Case "L"c
                    Dim k = 1
                    While k < x.Length AndAlso Char.IsDigit(x(k))
                        k += 1
                    End While
                    Dim a = CInt(x.Substring(1, k - 1))
                    For Each ch In x.Substring(k).Where(Function(z) z = "0"c Or z = "1"c)
                        If a >= n Then Fail("84") : Return
                        f(a) = If(ch = "1"c, 1, 0) : a += 1
                    Next
                Case "Q"c
                    If x.StartsWith("QF") AndAlso CInt(x.Substring(2).Trim()) <> n Then Fail("84") : Return
                Case "C"c
                    fc = Convert.ToInt32(x.Substring(1).Trim(), 16)
                Case "G"c
                    SecFuse = (x.Substring(1).Trim() = "1")
            End Select
        Next
        If fc >= 0 AndAlso fc <> FuseSum(f, 0, n) Then Fail("84") : Return
        If RamStart + n > RamSize Then Fail("27") : Return
        Array.Copy(f, 0, Ram, RamStart, n)
        Ok()
    End Sub

    ' Intel hex or S-records; a record's address less the I/O offset (0 without one) is its place from the RAM start.
    Sub StoreText()
        Dim recs As New List(Of KeyValuePair(Of Long, Byte())), upper As Long = 0, base = If(Offset = &HFFFFFFFFL, 0L, Offset)
        For Each raw In L1.GetString(Inp.ToArray()).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim s = raw.Trim()
            If s.Length < 4 OrElse (s(0) <> ":"c And s(0) <> "S"c) Then Continue For
            Dim hx = s.Substring(If(s(0) = ":"c, 1, 2))
            Dim b = Enumerable.Range(0, hx.Length \ 2).Select(Function(k) Convert.ToByte(hx.Substring(2 * k, 2), 16)).ToArray()
            Dim sum = b.Sum(Function(x) CInt(x)) And 255
            If s(0) = ":"c Then
                If sum <> 0 Then Fail("84") : Return
                Select Case b(3)
                    Case 0 : recs.Add(New KeyValuePair(Of Long, Byte())(upper + b(1) * 256L + b(2), b.Skip(4).Take(b(0)).ToArray()))
                    Case 2 : upper = (b(4) * 256L + b(5)) << 4
                    Case 4 : upper = (b(4) * 256L + b(5)) << 16
                End Select
            Else
                If sum <> 255 Then Fail("84") : Return
                Dim n = "0123".IndexOf(s(1)) + 1 ' address bytes of S1, S2, S3
                If n < 2 Then Continue For
                Dim a = b.Skip(1).Take(n).Aggregate(0L, Function(acc, x) acc * 256 + x)
                recs.Add(New KeyValuePair(Of Long, Byte())(a, b.Skip(1 + n).Take(b(0) - n - 1).ToArray()))
            End If
        Next
        If recs.Any(Function(r) RamStart + r.Key - base < 0 OrElse RamStart + r.Key - base + r.Value.Length > RamSize) Then Fail("27") : Return
        For Each r In recs
            r.Value.CopyTo(Ram, RamStart + r.Key - base)
        Next
        Ok()
    End Sub
End Module
