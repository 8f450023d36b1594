''' <summary>
''' Converts program images between a plain byte array and several text and binary record layouts,
''' and trims framing bytes from received data. The layout named 16 is the plain byte form.
''' Convert10_To_16 and each ConvertNN_TO_16 reduce a layout to it, while each Convert16_TO_NN and
''' ConvertD_TO_7 build a layout from it. The writers take their record length from
''' frmIOFormat.mtxtRecLength and use 128 when it is empty. Readers that find no valid end record
''' show a message box and end the program. Remove_LeadingEndingChars reports what it finds through
''' form text boxes.
''' </summary>
Module ModConvFmts

    ''' <summary>
    ''' Looks for a run of 50 start nulls, which may follow one LF or CR. It also looks for an
    ''' ending '&gt;' CR LF and for 50 nulls before that ending. Each finding is written to the
    ''' frmStrtEndNulls text boxes. The returned array is only cut at its end: the '&gt;' CR LF
    ''' goes, and the 50 nulls go too when the terminator was found.
    ''' </summary>
    Public Function Remove_LeadingEndingChars(ByVal sdata As Byte())
        Dim datlen As Integer             'last index of the data that is kept
        Dim strippedDatablocks As Integer 'count of stripped bytes
        Dim startNullsPos As Integer      'first index checked for the 50 start nulls
        Dim strSummary As String
        Dim strFmtPrefix As String
        Dim startNullIdx As Integer
        Dim endNullIdx As Integer

        ' The start-null window can reach index 50, so shorter input returns before any form text
        ' is touched.
        If sdata.Length < 51 Then Return sdata

        Dim strInitialChar As String = ""
        Dim strippedRecs As String = "Removed "  'strings to document stripped or removed data
        datlen = sdata.Length - 1
        strippedDatablocks = 0
        ' Only the first two characters of the main menu's format text are used. "16" selects the
        ' Removed branch for the start nulls below.
        strFmtPrefix = Left(frmMainMenu.txtIOFormat.Text, 2)
        startNullsPos = 0       'starting is zero!
        startNullsPos = 0
        ' A single leading LF or CR shifts the 50-byte window to indexes 1..50. Any other first
        ' byte keeps it at 0..49.
        If sdata(0) = 10 Then
            startNullsPos = 1
            strInitialChar = "initial LF, "
        ElseIf sdata(0) = 13 Then
            startNullsPos = 1
            strInitialChar = "initial CR, "
        End If
        ' strInitialNulls50 starts as the label text, and any nonzero byte in the window clears
        ' it. A nonempty value after the loop therefore means all 50 bytes were zero.
        strInitialNulls50 = strInitialChar & "50 Start Nulls, CR, LF, "
        For startNullIdx = startNullsPos To startNullsPos + 49
            If sdata(startNullIdx) <> 0 Then strInitialNulls50 = ""
        Next startNullIdx
        If strInitialNulls50 <> "" Then
            ' If the format prefix is not "16", the nulls are reported as kept and the label is
            ' cleared. With "16" the label stays set and 53 is counted. No byte is taken off the
            ' front of the array in either case: only datlen, the end index, is ever reduced.
            If strFmtPrefix <> "16" Then
                frmStrtEndNulls.txtStartNulls.Text = frmStrtEndNulls.txtStartNulls.Text & " Yes, kept!"
                strInitialNulls50 = ""
            Else
                frmStrtEndNulls.txtStartNulls.Text = frmStrtEndNulls.txtStartNulls.Text & " Removed!"
                strippedRecs = strippedRecs & "initial LF, 50 Start Nulls, CR, LF, "
                strippedDatablocks = strippedDatablocks + 53
            End If

        Else
            frmStrtEndNulls.txtStartNulls.Text = frmStrtEndNulls.txtStartNulls.Text & " None!"
        End If

        ' This follows the same pattern as the start check. The label survives only if the last
        ' three bytes are 62, 13 and 10, in that order.
        strEndingTerm = "end termination: > CR LF."
        If sdata(datlen - 2) <> 62 Then strEndingTerm = "" '>
        If sdata(datlen - 1) <> 13 Then strEndingTerm = "" 'CR
        If sdata(datlen) <> 10 Then strEndingTerm = "" 'LF

        If strEndingTerm <> "" Then
            ' Dropping the terminator moves datlen three places back, so the 50-null window below
            ' ends just before the '>'.
            datlen = datlen - 3
            'ending 3 removed
            frmStrtEndNulls.txtTerm.Text = "Minus end >, CR, LF!"
            ' The removed terminator is shown again at the front of the serial monitor text. The
            ' remaining byte count, datlen + 1, goes to txtBytesFromRam.
            frmSerMon.rtbReceive.Text = ">" & Cr & Lf & vbNewLine & frmSerMon.rtbReceive.Text
            frmMainMenu.txtBytesFromRam.Text = String.Format(datlen + 1, "#,0.")
            strippedRecs = strippedRecs & "ending '> CR LF', "
            strippedDatablocks = strippedDatablocks + 3
        Else
            frmStrtEndNulls.txtTerm.Text = frmStrtEndNulls.txtTerm.Text & " None!"
        End If

        ' The end-null window is the 50 bytes ending at datlen. When a terminator was found,
        ' datlen already excludes it.
        strEnding50Nulls = "50 Nulls, "
        For endNullIdx = datlen - 49 To datlen
            If sdata(endNullIdx) <> 0 Then strEnding50Nulls = ""
        Next endNullIdx
        ' The 50 nulls are cut only when the terminator was also found, so a null tail without '>'
        ' CR LF stays. Example: 1000 bytes ending in 50 nulls and then '>' CR LF take datlen from
        ' 999 to 996 and then to 946, so 947 bytes come back.
        If strEnding50Nulls <> "" And strEndingTerm <> "" Then
            ' ending 50 removed, a gap within the remaining data is not checked!
            datlen = datlen - 50
            frmStrtEndNulls.txtEndNulls.Text = "Minus end 50 nulls"
            strippedRecs = strippedRecs & " 50 (end nulls), "
            strippedDatablocks = strippedDatablocks + 50
        Else
            frmStrtEndNulls.txtEndNulls.Text = frmStrtEndNulls.txtEndNulls.Text & " None!"
        End If

        strSummary = frmStrtEndNulls.txtStartNulls.Text & ", " & frmStrtEndNulls.txtEndNulls.Text & ", " & frmStrtEndNulls.txtTerm.Text
        ' DoEvents lets the forms repaint the updated text boxes before the array is returned.
        Application.DoEvents()
        ' ReDim Preserve keeps indexes 0..datlen, so the start bytes are returned as they came in.
        ReDim Preserve sdata(datlen)
        Return sdata

    End Function

    ''' <summary>
    ''' Strips the framing that Convert16_TO_10 adds: leading 0, LF and CR bytes, an 11- or 15-byte
    ''' header, and a 4-byte trailer. Example: 315 bytes built from 300 data bytes, with no leading
    ''' bytes, give 315 − 11 − 4 = 300 bytes, copied from index 11 on.
    ''' </summary>
    Public Function Convert10_To_16(ByVal sdata As Byte())
        Dim dataCopy As Byte()
        Dim sdataLen As Integer = 0
        Dim strippedDatablocks As Integer = 0
        Dim leadingBytes As Integer   'leading nulls, LF and CR
        Dim headerLen As Integer      'header length ahead of the data
        Dim trailerLen As Integer     'trailing bytes after the data
        Dim leadIdx As Integer
        Dim dataLen As Integer        'data LESS start and END bytes
        Dim idx As Integer            'loop controller

        sdataLen = sdata.Length
        leadingBytes = 0
        ' Counting stops at the first byte that is not 0, 10 or 13. Both start sequences in
        ' Convert16_TO_10 begin with 8, so a header right after the leading bytes is never counted
        ' among them.
        For leadIdx = 0 To sdataLen - 1
            If sdata(leadIdx) = 0 Or sdata(leadIdx) = 10 Or sdata(leadIdx) = 13 Then leadingBytes = leadingBytes + 1 Else Exit For
        Next leadIdx
        ' The header size depends on the length left after the leading bytes. 65536 or more gives
        ' 15: 6 start bytes plus a 9-byte length block. Anything less gives 11: 6 plus 5.
        If sdataLen >= (65536 + leadingBytes) Then headerLen = 15 : strippedDatablocks = strippedDatablocks + 15 Else headerLen = 11 : strippedDatablocks = strippedDatablocks + 11
        'header is 15 if the hex addy is > 65536 due to 4b rather than 2b addys
        trailerLen = 4
        dataLen = sdataLen - leadingBytes - headerLen - trailerLen

        ' dataCopy gets one spare element, and sdata is resized to exactly dataLen bytes. Input of
        ' exactly the leading, header and trailer bytes gives an empty result.
        ReDim dataCopy(dataLen)
        For idx = 0 To dataLen - 1
            dataCopy(idx) = sdata(idx + leadingBytes + headerLen)   'index to hex data after the header
        Next idx
        ReDim sdata(dataLen - 1)
        For idx = 0 To dataLen - 1
            sdata(idx) = dataCopy(idx)
        Next idx

        Return sdata

    End Function

    ''' <summary>
    ''' Wraps plain bytes in the framing that Convert10_To_16 removes: 6 start bytes, a length
    ''' block, the data, two zero bytes and two checksum bytes. The layout is built in place. The
    ''' array is grown, the tail is written, the data is shifted right, and then the front is
    ''' filled.
    ''' </summary>
    Public Function Convert16_TO_10(ByVal returnValue As Byte())
        Dim i As Integer
        Dim lenBlock As Byte()

        ' The short and long start sequences differ only in bytes 2 and 3. The long one goes with
        ' the 9-byte length block used for 65536 bytes or more.
        Dim startSeqShort As Byte()
        ReDim startSeqShort(5)
        startSeqShort(0) = &H8
        startSeqShort(1) = &H1C
        startSeqShort(2) = &H2A
        startSeqShort(3) = &H49
        startSeqShort(4) = &H8
        startSeqShort(5) = &H0

        Dim startSeqLong As Byte()
        ReDim startSeqLong(5)       'Array values start at 0
        startSeqLong(0) = &H8
        startSeqLong(1) = &H1C
        startSeqLong(2) = &H3E
        startSeqLong(3) = &H6B
        startSeqLong(4) = &H8
        startSeqLong(5) = &H0
        Dim startSeq As Byte()
        ReDim startSeq(5)
        Dim lenhex As String     'data length as 8 hex digits
        Dim dataLen As Integer   'data length
        Dim lenBytes As Integer  'length of the length block
        Dim chckSumStr As String

        dataLen = returnValue.Length
        ' Writing the length as 8 hex digits lets fixed digit positions be picked out below.
        lenhex = Hex(dataLen)
        lenhex = lenhex.PadLeft(8, "0")
        ReDim lenBlock(8)
        ' The length block stores one hex digit per byte, each 0..15, and ends with 255. The short
        ' form keeps digits 5..8, the long form all eight. Example: 300 bytes give "0000012C", so
        ' the block is 0, 1, 2, 12, 255.
        If dataLen < 65536 Then
            lenBytes = 5
            startSeq = startSeqShort
            For i = 0 To 3
                lenBlock(i) = Convert.ToByte(Mid(lenhex, i + 5, 1), 16)
            Next i
            lenBlock(4) = 255
        Else
            lenBytes = 9
            startSeq = startSeqLong
            For i = 0 To 7
                lenBlock(i) = Convert.ToByte(Mid(lenhex, i + 1, 1), 16)
            Next i
            lenBlock(8) = 255
        End If
        ' Sumcheck is given the array before it grows or shifts, so its input is just the data
        ' bytes.
        chckSumStr = CStr(Sumcheck(returnValue))
        ' The output is the data plus 6 start bytes, lenBytes length bytes, 2 zero bytes and 2
        ' checksum bytes. Example: 300 data bytes with lenBytes 5 give 315 bytes, last index 314.
        ReDim Preserve returnValue(dataLen - 1 + 6 + lenBytes + 4)
        ' The checksum text is read as hex. Its last two characters become the final byte, and the
        ' two before them become the byte ahead of it. Each pair is at most FF, so it fits in a
        ' byte.
        returnValue(dataLen - 1 + 6 + lenBytes + 4) = Convert.ToInt32(Right(chckSumStr, 2), 16)

        If Len(chckSumStr) = 4 Then
            returnValue(dataLen - 1 + 6 + lenBytes + 3) = Convert.ToInt32(Left(chckSumStr, 2), 16)
        Else
            returnValue(dataLen - 1 + 6 + lenBytes + 3) = Convert.ToInt32(Mid(chckSumStr, (Len(chckSumStr) - 3), 2), 16)
        End If
        ' The two bytes right after the data are set to zero. They lie beyond the highest index
        ' the shift loop below writes.
        returnValue(dataLen - 1 + 6 + lenBytes + 2) = 0
        returnValue(dataLen - 1 + 6 + lenBytes + 1) = 0
        ' The data moves right by 6 + lenBytes to make room for the start sequence and length block.
        ' Stepping downward reads each byte before the overlapping move overwrites it, so this
        ' must run before anything is written to the front.
        For i = dataLen - 1 + 6 + lenBytes To 6 + lenBytes Step -1
            returnValue(i) = returnValue(i - (6 + lenBytes))
        Next i
        ' The length block fills indexes 6 through 6 + lenBytes − 1, right after the start
        ' sequence.
        For i = 6 To (6 + lenBytes) - 1
            returnValue(i) = lenBlock(i - 6)
        Next i

        For i = 0 To 5
            returnValue(i) = startSeq(i)
        Next i
        Return returnValue

    End Function

    ''' <summary>
    ''' Decodes S-type text records into plain bytes. It skips leading 0, LF and CR bytes and an S0
    ''' header, and finds an S9, S8 or S7 end record within the last 112 bytes. It then reads each
    ''' record's count and data hex pairs in file order, up to the end record. Addresses are
    ''' skipped, so the output is the data fields joined together, with nothing inserted for gaps
    ''' between addresses.
    ''' </summary>
    Public Function Convert87_TO_16(ByVal sdata As Byte())
        Dim endRecPos As Integer     'position of the end record
        Dim outCnt As Integer        'output counter
        Dim dataBytes As Integer     'data bytes in the record
        Dim pos As Integer
        Dim addrChars As Integer     'address chars of the record type
        Dim leadingBytes As Object   'leading nulls, LF and CR
        Dim s0Pos As Integer
        Dim dataOfs As Integer
        Dim sdataLen As Integer
        Dim foundHeader As Boolean
        Dim binData As Byte()
        Dim startPos As Integer
        Dim srchEnd_16, srchEnd_S8, srchEnd_24 As String
        Dim strx As String
        Dim strHeader As String = "S00B00004441544120492F4FF3" & vbCrLf

        srchEnd_16 = "S9030000FC" & vbCrLf
        srchEnd_S8 = "S804000000FB" & vbCrLf
        srchEnd_24 = "S70500000000FA" & vbCrLf
        sdataLen = sdata.Length
        ' binData has one slot per input byte. That is more than enough, since each output byte
        ' takes two hex characters.
        ReDim binData(sdataLen)
        leadingBytes = 0
        For pos = 0 To sdataLen - 1
            If sdata(pos) = 0 Or sdata(pos) = 10 Or sdata(pos) = 13 Then leadingBytes = leadingBytes + 1 Else Exit For
        Next pos

        foundHeader = False
        strx = ""
        ' The fixed header is 26 characters plus CR LF, so the 28 characters after the leading
        ' bytes are compared with it.
        For pos = 0 To 27
            strx = strx & Chr(sdata(CInt(pos + leadingBytes)))
        Next pos
        If strx = strHeader Then foundHeader = True
        ' Otherwise the first 51 positions are searched for "S0", counting from index 0 rather
        ' than from leadingBytes. strHeader is then set to that record's text through its LF, so
        ' its length can be skipped below.
        If Not foundHeader Then
            'look for any other S0 header record
            For pos = 0 To 50
                If Chr(sdata(pos)) & Chr(sdata(pos + 1)) = "S0" Then
                    foundHeader = True
                    strHeader = "S0"
                    s0Pos = pos + 2
                    Do
                        strHeader = strHeader & Chr(sdata(s0Pos))
                        s0Pos = s0Pos + 1
                    Loop While sdata(s0Pos) <> 10
                    strHeader = strHeader & Chr(sdata(s0Pos))
                    Exit For
                End If
            Next pos
        End If
        strx = ""
        ' The last 112 bytes are turned into a string and searched for the three end records in
        ' the order S9, S8, S7. The first one found sets endRecPos.
        For pos = 112 To 1 Step -1
            strx = strx & Chr(sdata(sdataLen - pos))
        Next pos

        If InStr(strx, srchEnd_16) <> 0 Then '16 bit address type end
            ' InStr is 1-based, so subtracting 1 and adding the window start, sdataLen − 112,
            ' gives the array index of the end record's S. Example: 1000 bytes with S9 at string
            ' position 100 give 99 + 888 = 987.
            endRecPos = InStr(strx, srchEnd_16) - 1 + sdataLen - 112
        ElseIf InStr(strx, srchEnd_S8) <> 0 Then
            endRecPos = InStr(strx, srchEnd_S8) - 1 + sdataLen - 112
        ElseIf InStr(strx, srchEnd_24) <> 0 Then
            endRecPos = InStr(strx, srchEnd_24) - 1 + sdataLen - 112
        Else
            Beep()
            ' End stops the whole application, not just this conversion.
            MsgBox("End File record not found", CriticalOKOnly)
            End
        End If

        startPos = 0 + leadingBytes
        'skip extra start bytes
        If foundHeader Then startPos = startPos + Len(strHeader)
        For pos = startPos To endRecPos
            strx = Convert.ToChar(sdata(pos)) & Convert.ToChar(sdata(pos + 1))
            ' S2 records are read with 6 address characters and S3 records with 8. Every other
            ' type, S1 included, is read with 4.
            addrChars = 4

            If strx = "S2" Then addrChars = 6
            If strx = "S3" Then addrChars = 8

            strx = Convert.ToChar(sdata(pos + 2)) & Convert.ToChar(sdata(pos + 3))
            ' The count covers the address, data and checksum bytes, so the address bytes and one
            ' checksum byte are taken off. Example: an S1 count of 13 hex, which is 19, gives 19 −
            ' 2 − 1 = 16 data bytes.
            dataBytes = Convert.ToInt32(strx, 16) - addrChars / 2 - 1
            For dataOfs = 0 To (2 * dataBytes) - 2 Step 2
                ' Data pairs start after the 2 type characters, the 2 count characters and the
                ' address.
                strx = Convert.ToChar(sdata(pos + 4 + addrChars + dataOfs))
                strx = strx & Convert.ToChar(sdata(pos + 4 + addrChars + 1 + dataOfs))
                binData(outCnt) = Convert.ToInt32(strx, 16)
                outCnt = outCnt + 1
            Next dataOfs
            ' The step covers the type, count, address, data, checksum and CR LF, less one for the
            ' Next increment, so pos lands on the next record's S. For the 16-byte S1 record
            ' above, the step is 2 + 2 + 4 + 32 + 2 + 2 − 1 = 43. Next then makes it 44, the line
            ' length. Each line must therefore end in exactly CR LF.
            pos = pos + 2 + 2 + addrChars + (2 * dataBytes) + 2 + 2 - 1
            ' When the next record would start at or past the end record, pos is set to endRecPos
            ' and Next ends the loop. The end record itself is therefore never decoded.
            If pos + 2 > endRecPos Then pos = endRecPos
        Next pos
        ' outCnt becomes the last used index. With no data records it is -1, and both arrays come
        ' back empty.
        outCnt = outCnt - 1
        ReDim Preserve binData(outCnt)
        ReDim sdata(outCnt)
        For pos = 0 To outCnt
            sdata(pos) = binData(pos)
        Next pos
        Return sdata

    End Function

    ''' <summary>
    ''' Decodes the semicolon records written by Convert16_TO_81. Each record holds a two-digit byte
    ''' count, four address characters and the data as hex pairs. Records are read in file order
    ''' until one has the count "00". Addresses and checksums are not checked, so the output is the
    ''' data fields joined together. Everything before the first semicolon is skipped, and the input
    ''' must contain one.
    ''' </summary>
    Public Function Convert81_TO_16(ByVal sdata As Byte())
        Dim outCnt, dataOfs, addrChars, startPos, pos As Integer
        Dim strx As String = ""
        Dim dataBytes As Integer = 0
        Dim sdataLen As Integer
        Dim binData As Byte()

        sdataLen = sdata.Length
        ReDim binData(sdataLen)
        addrChars = 4
        dataOfs = 0
        outCnt = 0
        startPos = 0
        'ignore header data up to the first semicolon
        Do While Chr(sdata(startPos)) <> ";"
            startPos = startPos + 1
        Loop
        For pos = startPos To sdata.Length - 1
            ' A count of "00" marks the end record. Convert16_TO_81 writes its end record with
            ' count 00 and the record count in the address field.
            If Chr(sdata(pos + 1)) & Chr(sdata(pos + 2)) = "00" Then Exit For
            strx = Convert.ToChar(sdata(pos + 1)) & Convert.ToChar(sdata(pos + 2))
            dataBytes = Convert.ToInt32(strx, 16)
            ' dataOfs starts at 1, so the first data character is at pos + 7. The semicolon, the
            ' two count characters and the four address characters come first.
            For dataOfs = 1 To (2 * dataBytes) Step 2
                strx = Convert.ToChar(sdata(pos + 2 + addrChars + dataOfs))
                strx = strx & Convert.ToChar(sdata(pos + 2 + addrChars + dataOfs + 1))
                binData(outCnt) = Convert.ToInt32(strx, 16)  'hexnumber
                outCnt = outCnt + 1
            Next dataOfs
            ' This lands on the first checksum character. The scan below then moves to just before
            ' the next semicolon, so no checksum width or line ending is assumed. Example: a
            ' 16-byte record at pos 0 moves pos to 0 + 2 + 4 + 2 + 32 − 1 = 39.
            pos = pos + 2 + addrChars + 2 + (2 * dataBytes) - 1
            'dataBytes = data bytes of the record
            Do While Chr(sdata(pos + 1)) <> ";"
                pos = pos + 1
            Loop
        Next pos
        ' As in Convert87_TO_16, outCnt becomes the last used index. If no record held data it is
        ' −1, and an empty array comes back.
        outCnt = outCnt - 1
        ReDim Preserve binData(outCnt)
        ReDim sdata(outCnt)   'set to equal file length marked by ;00
        For pos = 0 To outCnt
            sdata(pos) = binData(pos)
        Next pos

        Return sdata
    End Function

    ''' <summary>
    ''' Decodes colon records in the layout Convert16_TO_83 writes: count, four address characters,
    ''' two type characters, data pairs and a checksum. Type 01 ends the scan, and types 02, 03 and
    ''' 04 are skipped. Any other type, 05 included, is decoded as data. Addresses, the contents of
    ''' skipped records and checksums are not used, so the output is the data fields in file order.
    ''' </summary>
    Public Function Convert83_TO_16(ByVal sdata As Byte())
        Dim pos, dataPos, outCnt, addrChars, startPos As Integer
        Dim binData As Byte()
        Dim sdataLen As Integer
        Dim dataMarker As String = ":"
        Dim endMarker As String
        endMarker = ":00000001FF"
        Dim strx As String = ""
        Dim dataBytes As Integer = 0

        sdataLen = sdata.Length
        ReDim binData(sdataLen)
        addrChars = 4
        dataPos = 0
        outCnt = 0   'output counter
        startPos = 0
        'ignore header data up to the first colon
        Do While Chr(sdata(startPos)) <> ":"
            startPos = startPos + 1
        Loop
        For pos = startPos To sdata.Length - 1
            ' The record type sits at pos + 7 and pos + 8, after the colon, the two count
            ' characters and the four address characters.
            If Chr(sdata(pos + 7)) & Chr(sdata(pos + 8)) = "01" Then Exit For  'end of file record
            If Chr(sdata(pos + 7)) & Chr(sdata(pos + 8)) = "02" Then
                ' Skipping 16 characters puts pos inside or at the end of the record. The scan
                ' then stops with pos + 1 on the next colon, so Next lands on it. A record with
                ' two data bytes is 15 characters long, so with CR LF this puts pos on its LF, and
                ' the scan stops at once.
                pos = pos + 8 * 2
                Do While Chr(sdata(pos + 1)) <> ":"
                    pos = pos + 1
                Loop
            ElseIf Chr(sdata(pos + 7)) & Chr(sdata(pos + 8)) = "03" Then
                pos = pos + 8 * 2
                Do While Chr(sdata(pos + 1)) <> ":"
                    pos = pos + 1
                Loop
            ElseIf Chr(sdata(pos + 7)) & Chr(sdata(pos + 8)) = "04" Then
                pos = pos + 8 * 2
                Do While Chr(sdata(pos + 1)) <> ":"
                    pos = pos + 1
                Loop
            Else
                strx = Convert.ToChar(sdata(pos + 1)) & Convert.ToChar(sdata(pos + 2))
                dataBytes = Convert.ToInt32(strx, 16)
                ' dataPos steps two characters per byte. With the +9 offset below, the first data
                ' character is read at pos + 9.
                For dataPos = pos To pos + (2 * dataBytes) - 2 Step 2
                    strx = Convert.ToChar(sdata(dataPos + 1 + 2 + addrChars + 2))
                    strx = strx & Convert.ToChar(sdata(dataPos + 1 + 2 + addrChars + 2 + 1))  'hexnumber

                    binData(outCnt) = Convert.ToInt32(strx, 16)  'hexnumber
                    outCnt = outCnt + 1
                Next dataPos
                ' This lands on the last checksum character, and the scan leaves pos + 1 on the
                ' next colon so Next lands on it. The input must end with a 01 record.
                pos = pos + 2 + addrChars + 2 + (2 * dataBytes) + 2
                Do While Chr(sdata(pos + 1)) <> ":"
                    pos = pos + 1
                Loop
            End If
        Next pos
        outCnt = outCnt - 1
        ReDim Preserve binData(outCnt)
        ReDim sdata(outCnt)
        For pos = 0 To outCnt
            sdata(pos) = binData(pos)
        Next pos

        Return sdata
    End Function

    ''' <summary>
    ''' Decodes the S1 records written by Convert16_TO_82. The input may begin with 50 nulls and the
    ''' fixed 28-character header. Then come records with 4-character addresses, and a fixed 12-byte
    ''' S9 end record that must be the last 12 bytes. Addresses and checksums are stepped over but
    ''' not used, so the output is the data in file order.
    ''' </summary>
    Public Function Convert82_TO_16(ByVal sdata As Byte())
        Dim outCnt As Integer        'output counter
        Dim dataBytes As Integer     'data bytes in the record
        Dim lastPos As Integer       'last position of the data records
        Dim pos As Integer
        Dim leadingBytes As Object   'offset of the data after the leading nulls
        Dim dataOfs As Integer
        Dim sdataLen As Integer
        Dim foundHeader As Boolean
        Dim binData As Byte()
        Dim startPos As Integer
        Dim strNullsFound As String
        Dim strx As String
        Dim strHeader As String = "S00B00004441544120492F4FF3" & vbCrLf
        Dim endStr82 As String = "S9030000FC" & vbCrLf

        sdataLen = sdata.Length
        ReDim binData(sdataLen)
        strNullsFound = "True"
        ' 52 covers the 50 nulls and the two bytes after them. Any nonzero byte among the first 50
        ' drops the offset to 0. The input needs at least 50 bytes for this check.
        leadingBytes = 52
        'check for the 50 leading nulls
        For pos = 0 To 49
            If sdata(pos) <> 0 Then strNullsFound = "False" : leadingBytes = 0
        Next pos
        foundHeader = False
        strx = ""
        For pos = 0 To 27
            strx = strx & Chr(sdata(CInt(pos + leadingBytes)))
        Next pos
        If strx = strHeader Then foundHeader = True

        strx = ""
        ' The last 12 bytes must match the end record exactly, or the program ends.
        For pos = 12 To 1 Step -1
            strx = strx & Chr(sdata(sdataLen - pos))
        Next pos
        If strx <> endStr82 Then
            Beep()
            MsgBox("End File record not found", CriticalOKOnly)
            End
        End If

        startPos = 0 + leadingBytes 'byte offset of line
        If foundHeader Then startPos = startPos + 28
        ' lastPos is the index just before the end record, so records are read only up to there.
        lastPos = sdataLen - 1 - 12
        For pos = startPos To lastPos
            strx = Convert.ToChar(sdata(pos + 2)) & Convert.ToChar(sdata(pos + 3))
            ' Every record is read as S1: the count less 2 address bytes and 1 checksum byte gives
            ' the data bytes, and data starts at pos + 8. The type characters are not checked.
            dataBytes = Convert.ToInt32(strx, 16) - 3
            For dataOfs = 0 To (2 * dataBytes) - 2 Step 2
                strx = Convert.ToChar(sdata(pos + 8 + dataOfs))
                strx = strx & Convert.ToChar(sdata(pos + 9 + dataOfs))
                binData(outCnt) = Convert.ToInt32(strx, 16)
                outCnt = outCnt + 1
            Next dataOfs
            ' This is the same step as in Convert87_TO_16, with a fixed 4-character address. Each
            ' line must end in CR LF, and the check below stops the loop before the end record.
            pos = pos + 2 + 2 + 4 + (2 * dataBytes) + 2 + 2 - 1
            If pos + 2 > lastPos Then pos = lastPos
        Next pos
        outCnt = outCnt - 1
        ReDim Preserve binData(outCnt)
        ReDim sdata(outCnt)
        For pos = 0 To outCnt
            sdata(pos) = binData(pos)
        Next pos

        Return sdata
    End Function


    ''' <summary>
    ''' Turns plain bytes into lines of hex text that start with '%'. Each line holds two length
    ''' characters, a '6', two checksum characters, one digit giving the address width, the address,
    ''' and up to 26 data bytes as hex pairs. The lines are packed back to back with no separator. A
    ''' fixed 11-character end record follows, then one CR LF. A copy without that CR LF goes to
    ''' test.bin in the temp folder, replacing any file already there.
    ''' </summary>
    Public Function ConvertD_TO_7(ByVal returnValue As Byte())
        Dim segment As Integer = 0
        Dim digitIdx As Integer = 0
        Dim packetsize As Integer = 26 'data bytes per line
        Dim addrDigits As Integer = 4
        Dim lineAddr As Integer = 0
        Dim addrVal As Integer = 0
        Dim idx As Integer
        Dim charCode As Integer
        Dim checksum As Integer
        Dim locPointer As Integer
        Dim hexz As String
        Dim hexDigit As String
        Dim strEndRec As String

        'converts binary data to ascii hex lines with <cr><lf>

        Dim dataLen As Integer = returnValue.Length
        ' Images shorter than 26 bytes fit in a single line of their own length.
        If dataLen < packetsize Then packetsize = dataLen

        ' The address width is the number of hex digits in the last index, and every line uses it.
        ' Example: 30 bytes give Hex(29) = "1D", so 2 digits.
        Dim lastAddrHex As String = Hex(dataLen - 1)
        addrDigits = Len(lastAddrHex)
        ' The length counts every character of a line except the '%'. The '%', 2 length
        ' characters, the '6', 2 checksum characters and the width digit make 7. Example: 30 bytes
        ' give 6 + 2 + 52 = 60, written "3C".
        Dim lineLen As Integer = 6 + addrDigits + (2 * packetsize)
        Dim lineLenHex As String = Hex(lineLen).PadLeft(2, "0"c)
        Dim lenChar1 As String = Mid(lineLenHex, 1, 1)
        Dim lenChar2 As String = Mid(lineLenHex, 2, 1)
        Dim outBytes(dataLen * 10 + 11) As Byte 'room for the 11 end-record characters after an image of one or two bytes
        For idx = 0 To dataLen - 1
            outBytes(locPointer) = &H25
            outBytes(locPointer + 1) = Asc(lenChar1)
            outBytes(locPointer + 2) = Asc(lenChar2)
            outBytes(locPointer + 3) = &H36
            ' The two checksum places hold zero bytes until the line is complete, and the sums
            ' below skip them.
            outBytes(locPointer + 4) = &H0
            outBytes(locPointer + 5) = &H0
            ' The width is written as one decimal character. That works because an Integer length
            ' has at most 8 hex digits.
            outBytes(locPointer + 6) = Asc(CStr(addrDigits))
            For digitIdx = 1 To addrDigits
                ' addrVal is written as addrDigits hex digits, most significant first, taking each
                ' digit's place value off. Example: addrVal 26 with 3 digits gives 0, 1, A.
                outBytes(digitIdx + locPointer + 6) = Asc(Hex(addrVal \ (16 ^ (addrDigits - digitIdx))))
                addrVal = addrVal - ((addrVal \ (16 ^ (addrDigits - digitIdx))) * 16 ^ (addrDigits - digitIdx))
            Next digitIdx

            For segment = locPointer + 7 + addrDigits To locPointer + 7 + addrDigits + (packetsize * 2) - 1 Step 2

                hexz = Hex(returnValue(idx))
                If Len(hexz) < 2 Then
                    outBytes(segment) = &H30
                    outBytes(segment + 1) = Asc(hexz)
                Else

                    outBytes(segment) = Asc(Mid(hexz, 1, 1))
                    outBytes(segment + 1) = Asc(Mid(hexz, 2, 1))
                End If
                ' idx advances inside the line, and the -1 after the loop undoes the last step so
                ' Next moves to the first unread byte.
                idx = idx + 1
            Next segment
            idx = idx - 1
            ' The checksum adds the hex value of each character from the length through the data.
            ' The '%' and the two checksum places are left out. Only the last two hex digits of
            ' the sum are stored, which is the sum mod 256.
            checksum = 0
            For segment = locPointer + 1 To locPointer + 3
                charCode = outBytes(segment)
                hexDigit = Chr(charCode)
                checksum = checksum + Convert.ToInt32(hexDigit, 16)

            Next segment
            For segment = locPointer + 6 To locPointer + 6 + addrDigits + (2 * packetsize)
                charCode = outBytes(segment)
                hexDigit = Chr(charCode)
                checksum = checksum + Convert.ToInt32(hexDigit, 16)
            Next segment
            hexz = Hex(checksum)
            outBytes(locPointer + 4) = Asc(Mid(hexz, Len(hexz) - 1, 1))
            outBytes(locPointer + 5) = Asc(Mid(hexz, Len(hexz), 1))

            locPointer = locPointer + 7 + addrDigits + (2 * packetsize) 'the next line starts right after this one
            ' lineAddr moves on by the number of bytes the line held and becomes the address of
            ' the next line.
            lineAddr = lineAddr + packetsize
            addrVal = lineAddr
            ' When fewer than 26 bytes are left, the next line is shortened and its length
            ' characters are rebuilt. Example: 30 bytes leave 4 after the first line. The second
            ' line then has length 6 + 2 + 8 = 16, written "10", and address 1A.
            If (dataLen - (idx + 1)) < packetsize Then
                packetsize = (dataLen - (idx + 1))
                lineLen = 6 + addrDigits + (2 * (packetsize))
                lineLenHex = Hex(lineLen)
                If Len(lineLenHex) < 2 Then lineLenHex = "0" & lineLenHex
                lenChar1 = Mid(lineLenHex, 1, 1)
                lenChar2 = Mid(lineLenHex, 2, 1)

            End If
        Next idx
        ' The end record is fixed text and does not depend on the data.
        strEndRec = "%0A81640000"
        For segment = 0 To 10
            outBytes(segment + locPointer) = Asc(Mid(strEndRec, segment + 1, 1))
        Next segment

        ' segment is 11 after its loop, so idx is the total length.
        idx = locPointer + segment
        ReDim Preserve outBytes(idx - 1)
        ReDim returnValue(idx - 1)
        ' The To bound is evaluated once, so reusing idx as the counter works, and afterwards idx
        ' equals the total length.
        For idx = 0 To idx - 1
            returnValue(idx) = outBytes(idx)
        Next idx

        My.Computer.FileSystem.WriteAllBytes(IO.Path.Combine(IO.Path.GetTempPath(), "test.bin"), returnValue, False)
        ' Two extra bytes at idx and idx + 1 take the final CR LF. The file copy above is written
        ' without them.
        ReDim Preserve returnValue(idx + 1)
        returnValue(idx) = &HD     '13
        returnValue(idx + 1) = &HA '10
        Return returnValue

    End Function
    ''' <summary>
    ''' Writes plain bytes as semicolon records. Each record is ';', a two-digit byte count, a
    ''' four-digit offset, the data as hex pairs, a four-digit checksum and CR LF: 13 + 2n
    ''' characters for n bytes. Full records come first, then one shorter record for any remainder,
    ''' then a 13-character end record. The output array is sized exactly before anything is
    ''' written.
    ''' </summary>
    Public Function Convert16_TO_81(ByVal returnValue As Byte())
        Dim byteOffset As String
        Dim recLen81 As Integer
        Dim strChars() As Char
        Dim asciiToHex() As Byte
        Dim recBytes, totalLen, dataLen As Integer
        Dim recOffset As Integer
        Dim fullRecLen As Integer
        Dim offsetChars As Integer
        Dim recPos As Integer
        Dim strSep As String
        Dim fullRecords As Integer
        Dim partlyFilld As Integer
        Dim hexPair As String
        Dim recStart As String
        Dim strEndHex As String
        Dim recCountHex As String
        Dim i, pairIdx, byteIdx, totRecords, recIdx, chkSum81, recSum As Integer

        recLen81 = 128
        ' The count is two hex digits and fullRecLen assumes a 3-character record start, so the
        ' record length must be 1 to 255.
        If frmIOFormat.mtxtRecLength.Text <> "" Then
            recLen81 = Val(frmIOFormat.mtxtRecLength.Text)
        End If
        dataLen = returnValue.Length
        offsetChars = 4
        strSep = ";"
        fullRecLen = 3 + offsetChars + (2 * recLen81) + 4 + 2
        totRecords = 0
        ' Example: 300 bytes at 128 per record give 2 full records, 44 bytes left over and 3
        ' records in all. With fewer than 128 bytes, fullRecords stays 0 and everything goes into
        ' the partial record.
        If (dataLen / recLen81) >= 1 Then
            fullRecords = Int(dataLen / recLen81)
            partlyFilld = dataLen - (fullRecords * recLen81)
            totRecords = fullRecords
        Else
            partlyFilld = dataLen
        End If
        If partlyFilld > 0 Then totRecords = totRecords + 1
        ReDim asciiToHex(3)
        recStart = strSep & Hex(recLen81).PadLeft(2, "0")
        strChars = recStart.ToCharArray
        For i = 0 To Len(recStart) - 1
            asciiToHex(i) = Convert.ToByte(strChars(i))
        Next i

        ' For that example the total is 2 × 269 + (13 + 88) + 13 = 652 characters.
        totalLen = totalLen + (fullRecLen * fullRecords)
        If partlyFilld > 0 Then totalLen = totalLen + 3 + offsetChars + (2 * partlyFilld) + 4 + 2
        totalLen = totalLen + 13
        Dim all81Records(totalLen - 1) As Byte
        recPos = 0
        For recIdx = 0 To totRecords - 1
            If recIdx <= fullRecords - 1 Then          'is partlyFilld part record or lastrecord
                recBytes = recLen81
                ' All full records have fullRecLen characters, so record recIdx starts at recIdx ×
                ' fullRecLen. The partial record starts right after the last full one.
                recPos = recIdx * fullRecLen
            Else
                recBytes = partlyFilld    'record length, last record
                recPos = fullRecords * fullRecLen       'location of last record
                ' Only the partial record needs a different count, so its start characters are
                ' rebuilt from its byte count.
                recStart = Hex(recBytes).PadLeft(2, "0")
                recStart = strSep & recStart
                strChars = recStart.ToCharArray
                For i = 0 To Len(recStart) - 1
                    asciiToHex(i) = Convert.ToByte(strChars(i))
                Next i
            End If
            For byteIdx = 0 To Len(recStart) - 1
                all81Records(recPos + byteIdx) = asciiToHex(byteIdx)
            Next byteIdx
            ' The offset is the index of the record's first byte in the input, written as four hex
            ' digits.
            recOffset = recIdx * recLen81
            byteOffset = Hex(recOffset)
            byteOffset = byteOffset.PadLeft(4, "0")
            all81Records(recPos + 0 + Len(recStart)) = Asc(Mid(byteOffset, 1, 1))
            all81Records(recPos + 1 + Len(recStart)) = Asc(Mid(byteOffset, 2, 1))
            all81Records(recPos + 2 + Len(recStart)) = Asc(Mid(byteOffset, 3, 1))
            all81Records(recPos + 3 + Len(recStart)) = Asc(Mid(byteOffset, 4, 1))
            For byteIdx = 0 To recBytes - 1
                hexPair = Hex(returnValue(byteIdx + (recIdx * recLen81))).PadLeft(2, "0")
                all81Records(recPos + 4 + Len(recStart) + (byteIdx * 2)) = Asc(Left(hexPair, 1))
                all81Records(recPos + 4 + Len(recStart) + (byteIdx * 2) + 1) = Asc(Right(hexPair, 1))
            Next byteIdx

            ' The checksum adds the byte values of the count, the two offset bytes and the data.
            ' They are read back as hex pairs from the record just written. The last four hex
            ' digits are kept, with no complement.
            recSum = 0
            For pairIdx = 0 To recBytes + 3 - 1
                hexPair = Chr(all81Records(recPos + 1 + (2 * pairIdx))) & Chr(all81Records(recPos + 1 + (2 * pairIdx) + 1))
                recSum = recSum + Convert.ToInt32(hexPair, 16)
            Next pairIdx
            hexPair = Right(Hex(recSum), 4).PadLeft(4, "0")
            ' byteIdx now holds recBytes, its value after the data loop, so the checksum
            ' lands right after the data.
            all81Records(recPos + 4 + Len(recStart) + (byteIdx * 2)) = Asc(Mid(hexPair, 1, 1))
            all81Records(recPos + 5 + Len(recStart) + (byteIdx * 2)) = Asc(Mid(hexPair, 2, 1))
            all81Records(recPos + 6 + Len(recStart) + (byteIdx * 2)) = Asc(Mid(hexPair, 3, 1))
            all81Records(recPos + 7 + Len(recStart) + (byteIdx * 2)) = Asc(Mid(hexPair, 4, 1))
            all81Records(recPos + 8 + Len(recStart) + (byteIdx * 2)) = 13
            all81Records(recPos + 9 + Len(recStart) + (byteIdx * 2)) = 10

        Next recIdx
        'last record
        recPos = recPos + 9 + Len(recStart) + (byteIdx * 2) + 1
        ' recPos now points just past the last record (its start + 13 + 2n). The end record
        ' is a semicolon, "00", the record count in 4 hex digits, a 4-digit sum of those two
        ' bytes, and CR LF: 13 bytes. Example: 3 records give ";0000030003".
        recCountHex = Hex(totRecords).PadLeft(4, "0")
        all81Records(recPos) = Asc(strSep)
        all81Records(recPos + 1) = &H30
        all81Records(recPos + 2) = &H30
        all81Records(recPos + 3) = Asc(Mid(recCountHex, 1, 1))
        all81Records(recPos + 4) = Asc(Mid(recCountHex, 2, 1))
        all81Records(recPos + 5) = Asc(Mid(recCountHex, 3, 1))
        all81Records(recPos + 6) = Asc(Mid(recCountHex, 4, 1))
        chkSum81 = 0

        For i = 3 To 6 Step 2
            strEndHex = Chr(all81Records(recPos + i)) & Chr(all81Records(recPos + i + 1))
            chkSum81 = chkSum81 + Convert.ToInt32(strEndHex, 16)
        Next i
        strEndHex = Right(Hex(chkSum81), 4).PadLeft(4, "0")
        all81Records(recPos + 7) = Asc(Mid(strEndHex, 1, 1))
        all81Records(recPos + 8) = Asc(Mid(strEndHex, 2, 1))
        all81Records(recPos + 9) = Asc(Mid(strEndHex, 3, 1))
        all81Records(recPos + 10) = Asc(Mid(strEndHex, 4, 1))

        all81Records(recPos + 11) = 13
        all81Records(recPos + 12) = 10

        ReDim returnValue(totalLen - 1)
        For recIdx = 0 To totalLen - 1
            returnValue(recIdx) = all81Records(recIdx)
        Next recIdx

        Return returnValue
    End Function
    ''' <summary>
    ''' Writes plain bytes as colon records. Each record is ':', a two-digit count, a four-digit
    ''' offset, type "00", data hex pairs, a two-digit checksum and CR LF: 13 + 2n characters. The
    ''' fixed end record ":00000001FF" and CR LF follow. The sizing and placement match
    ''' Convert16_TO_81; only the type field and the checksum form differ.
    ''' </summary>
    Public Function Convert16_TO_83(ByVal returnValue As Byte())
        Dim fullRecLen As Integer         'length of a full record line
        Dim totalLen As Integer
        Dim rsltData51 As Integer
        Dim addrChars As Integer
        Dim fullRecords As Integer
        Dim partlyFilld As Integer
        Dim strList As Char()
        Dim recLen As Integer
        Dim asciiToHex() As Byte
        Dim recBytes As Integer
        Dim recOffset As Integer
        Dim byteOffset As String
        Dim hexPair As String
        Dim strSumHex As String
        Dim chkSum16 As Integer
        Dim i, pairIdx, byteIdx, totRecords, recIdx As Integer
        Dim strSep, recStart As String
        Dim asciiEndSeq As String

        recLen = 128
        If frmIOFormat.mtxtRecLength.Text <> "" Then
            recLen = Val(frmIOFormat.mtxtRecLength.Text)
        End If
        ' rsltData51 first holds the input length. From the record loop on, it holds the start
        ' index of the current record.
        rsltData51 = returnValue.Length
        addrChars = 4
        strSep = ":"
        fullRecLen = 3 + addrChars + 2 + (2 * recLen) + 2 + 2
        totRecords = 0
        If (rsltData51 / recLen) >= 1 Then
            fullRecords = Int(rsltData51 / recLen)
            partlyFilld = rsltData51 - (fullRecords * recLen)
            totRecords = fullRecords
        Else
            partlyFilld = rsltData51
        End If
        If partlyFilld > 0 Then totRecords = totRecords + 1
        asciiEndSeq = ":00000001FF" & vbCrLf
        strList = asciiEndSeq.ToCharArray
        ' The end record's 13 characters are turned into bytes once here, and copied after the
        ' last record.
        Dim endRecBytes(Len(asciiEndSeq) - 1) As Object
        For i = 0 To Len(asciiEndSeq) - 1
            endRecBytes(i) = Convert.ToByte(strList(i))
        Next i

        ReDim asciiToHex(3)
        recStart = strSep & Hex(recLen).PadLeft(2, "0")
        strList = recStart.ToCharArray
        For i = 0 To Len(recStart) - 1
            asciiToHex(i) = Convert.ToByte(strList(i))
        Next i

        totalLen = totalLen + fullRecLen * fullRecords
        If partlyFilld > 0 Then totalLen = totalLen + 1 + 2 + addrChars + 2 + (2 * partlyFilld) + 2 + 2
        totalLen = totalLen + Len(asciiEndSeq)
        Dim all83Records(totalLen - 1) As Byte
        rsltData51 = 0
        For recIdx = 0 To totRecords - 1
            If recIdx <= fullRecords - 1 Then          'is partlyFilld part record or lastrecord
                recBytes = recLen
                rsltData51 = recIdx * fullRecLen
            Else
                recBytes = partlyFilld    'record length, last record
                rsltData51 = fullRecords * fullRecLen       'location of last record
                recStart = Hex(recBytes).PadLeft(2, "0")
                recStart = strSep & recStart
                strList = recStart.ToCharArray
                For i = 0 To Len(recStart) - 1
                    asciiToHex(i) = Convert.ToByte(strList(i))
                Next i
            End If
            For byteIdx = 0 To Len(recStart) - 1 'copy the record start chars
                all83Records(rsltData51 + byteIdx) = asciiToHex(byteIdx)
            Next byteIdx
            recOffset = recIdx * recLen
            byteOffset = Hex(recOffset)
            byteOffset = byteOffset.PadLeft(4, "0")

            all83Records(rsltData51 + 0 + Len(recStart)) = Asc(Mid(byteOffset, 1, 1))
            all83Records(rsltData51 + 1 + Len(recStart)) = Asc(Mid(byteOffset, 2, 1))
            all83Records(rsltData51 + 2 + Len(recStart)) = Asc(Mid(byteOffset, 3, 1))
            all83Records(rsltData51 + 3 + Len(recStart)) = Asc(Mid(byteOffset, 4, 1))
            ' The two type characters are '0' '0', marking a data record.
            all83Records(rsltData51 + 4 + Len(recStart)) = &H30
            all83Records(rsltData51 + 5 + Len(recStart)) = &H30
            For byteIdx = 0 To recBytes - 1
                hexPair = Hex(returnValue(byteIdx + (recIdx * recLen))).PadLeft(2, "0")
                all83Records(rsltData51 + 6 + Len(recStart) + (byteIdx * 2)) = Asc(Left(hexPair, 1))
                all83Records(rsltData51 + 6 + Len(recStart) + (byteIdx * 2) + 1) = Asc(Right(hexPair, 1))
            Next byteIdx
            chkSum16 = 0
            ' The sum covers n + 4 pairs from the count on: the count, two offset bytes, the type
            ' and the data.
            For pairIdx = 0 To recBytes + 5 - 2
                strSumHex = Chr(all83Records(rsltData51 + 1 + (2 * pairIdx))) & Chr(all83Records(rsltData51 + 1 + (2 * pairIdx) + 1))
                chkSum16 = chkSum16 + Convert.ToInt32(strSumHex, 16)
            Next pairIdx
            ' Not (sum − 1) equals −sum, and its last two hex digits are the two's complement of
            ' the sum's low byte. That low byte plus the checksum is therefore 0 mod 256. Example:
            ' sum 1A3 hex gives FFFFFE5D, so the checksum is 5D, and A3 + 5D = 100 hex. A sum of 0
            ' gives "0", and Left and Right of it both write '0'.
            chkSum16 = Not (chkSum16 - 1)
            strSumHex = Right(Hex(chkSum16), 2)
            all83Records(rsltData51 + 6 + Len(recStart) + (byteIdx * 2)) = Asc(Left(strSumHex, 1))
            all83Records(rsltData51 + 7 + Len(recStart) + (byteIdx * 2)) = Asc(Right(strSumHex, 1))
            all83Records(rsltData51 + 8 + Len(recStart) + (byteIdx * 2)) = 13
            all83Records(rsltData51 + 9 + Len(recStart) + (byteIdx * 2)) = 10
        Next recIdx
        ' rsltData51 moves past the last record: its start + 10 + 3 + 2n, which is that record's
        ' length.
        rsltData51 = rsltData51 + 9 + Len(recStart) + (byteIdx * 2) + 1
        For i = 0 To Len(asciiEndSeq) - 1 'moves the endRecBytes to the end of the data
            all83Records(rsltData51 + i) = endRecBytes(i)
        Next i

        ReDim returnValue(totalLen - 1)
        For recIdx = 0 To totalLen - 1
            returnValue(recIdx) = all83Records(recIdx)
        Next recIdx
        Return returnValue
    End Function

    ''' <summary>
    ''' Writes plain bytes as S-type records after a fixed header record. The address width comes
    ''' from the image size. It is S1 with 4 address characters, S2 with 6 above 65536 bytes, and S3
    ''' with 8 above 16777216 bytes. Each record is type, count, address, data hex pairs, checksum
    ''' and CR LF. The end record is S7 for S3 images and S9 for all others, S2 included.
    ''' </summary>
    Public Function Convert16_TO_87(ByVal returnValue As Byte())
        Dim byteOffset As String
        Dim endRecBytes() As Object
        Dim recBytes As Integer
        Dim hdrBytes() As Object
        Dim lineStrt87() As Byte
        Dim all87Records() As Byte
        Dim recLen As Integer
        Dim endChars As Char()
        Dim fullRecords As Integer
        Dim idx, recIdx As Integer
        Dim recPos As Integer 'offset bytes
        Dim recOffset As Integer
        Dim addrChars As Integer
        Dim dataLen As Integer
        Dim partlyFilld As Integer
        Dim hdrLen As Integer
        Dim pos As Integer
        Dim totalLen As Integer
        Dim totRecords As Integer
        Dim byteIdx As Integer
        Dim fieldOfs As Integer
        Dim chkSum16 As Integer
        Dim hdrChars, recStartChars As Char()
        Dim asciiStrtSeq, recType, recStart, hexPair As String
        Dim asciiEndSeq As String
        Dim fullRecLen, i, j As Integer

        recLen = 128
        If frmIOFormat.mtxtRecLength.Text <> "" Then
            recLen = Val(frmIOFormat.mtxtRecLength.Text)
        End If
        dataLen = returnValue.Length
        addrChars = 4
        recType = "S1"
        If dataLen > 65536 Then
            addrChars = 6
            recType = "S2"
        End If
        If dataLen > 16777216 Then
            addrChars = 8
            recType = "S3"
        End If

        ' fullRecLen counts the type and count (4 characters), the address, the data, the checksum
        ' and CR LF.
        fullRecLen = 4 + addrChars + (2 * recLen) + 2 + 2
        totRecords = 0
        If (dataLen / recLen) >= 1 Then
            fullRecords = Int(dataLen / recLen)
            partlyFilld = dataLen - (fullRecords * recLen)
            totRecords = fullRecords
        Else
            partlyFilld = dataLen
        End If
        If partlyFilld > 0 Then totRecords = totRecords + 1
        'header record
        asciiStrtSeq = "S00A0000504C323236302B64" & vbCrLf
        hdrLen = Len(asciiStrtSeq)
        hdrChars = asciiStrtSeq.ToCharArray
        ReDim hdrBytes(hdrLen - 1)
        For i = 0 To hdrLen - 1
            hdrBytes(i) = Convert.ToByte(hdrChars(i))
        Next i
        'termination record
        asciiEndSeq = "S9030000FC" & vbCrLf
        If recType = "S3" Then asciiEndSeq = "S70500000000" & "FA" & vbCrLf
        endChars = asciiEndSeq.ToCharArray
        ReDim endRecBytes(Len(asciiEndSeq) - 1)
        For i = 0 To Len(asciiEndSeq) - 1
            endRecBytes(i) = Convert.ToByte(endChars(i))
        Next i
        ReDim lineStrt87(3)
        ' The count covers the address bytes, the data and the checksum. Example: 128 bytes with
        ' S1 give 128 + 2 + 1 = 131, written "83".
        recStart = recType & Hex(recLen + addrChars / 2 + 1).PadLeft(2, "0")
        recStartChars = recStart.ToCharArray
        For i = 0 To Len(recStart) - 1
            lineStrt87(i) = Convert.ToByte(recStartChars(i))
        Next i

        ' totalLen is the header, plus the full records, plus any partial record, plus the end
        ' record. It matches the highest index written below.
        totalLen = hdrLen
        totalLen = totalLen + (fullRecLen * fullRecords)
        If partlyFilld > 0 Then  'adds in remaining data length
            totalLen = totalLen + (4 + addrChars + (2 * partlyFilld) + 2 + 2)
        End If
        totalLen = totalLen + Len(asciiEndSeq)

        ReDim all87Records(totalLen - 1)
        For i = 0 To hdrLen - 1
            all87Records(i) = hdrBytes(i)
        Next i
        recPos = 0
        For recIdx = 0 To totRecords - 1
            If recIdx <= fullRecords - 1 Then          'is partlyFilld part record or lastrecord
                recBytes = recLen
                recPos = recIdx * fullRecLen
            Else
                recBytes = partlyFilld    'record length, last record
                recPos = fullRecords * fullRecLen       'location of last record
                recStart = Hex(recBytes + addrChars / 2 + 1).PadLeft(2, "0")
                recStart = recType & recStart
                recStartChars = recStart.ToCharArray
                For j = 0 To Len(recStart) - 1
                    lineStrt87(j) = Convert.ToByte(recStartChars(j))
                Next j
            End If
            For byteIdx = 0 To Len(recStart) - 1 'copy the record start chars
                all87Records(recPos + hdrLen + byteIdx) = lineStrt87(byteIdx)
            Next byteIdx
            ' Record positions are relative to the end of the header, so hdrLen is added to every
            ' index.
            fieldOfs = hdrLen  'this is start of the record, after the header
            recOffset = recIdx * recLen
            byteOffset = Hex(recOffset)
            byteOffset = byteOffset.PadLeft(addrChars, "0")
            ' After this loop fieldOfs is hdrLen + addrChars, so the data starts right after the
            ' address.
            For byteIdx = 0 To addrChars - 1    'inserts ascii of the ram address
                pos = recPos + fieldOfs + Len(recStart)
                all87Records(pos) = Asc(Mid(byteOffset, byteIdx + 1, 1))
                fieldOfs = fieldOfs + 1
            Next byteIdx
            For byteIdx = 0 To recBytes - 1
                hexPair = Hex(returnValue(byteIdx + (recIdx * recLen))).PadLeft(2, "0")
                pos = recPos + fieldOfs + Len(recStart) + (byteIdx * 2)
                all87Records(pos) = Asc(Left(hexPair, 1))
                all87Records(pos + 1) = Asc(Right(hexPair, 1))
            Next byteIdx
            chkSum16 = 0
            'sum the count, address and data bytes
            For j = 0 To 1 + (addrChars / 2) + recBytes - 1
                pos = hdrLen + 2 + recPos + (2 * j)
                hexPair = Chr(all87Records(pos)) & Chr(all87Records(pos + 1))
                chkSum16 = chkSum16 + Convert.ToInt32(hexPair, 16)
            Next j
            ' Not gives the one's complement, and its last two hex digits make the count, address,
            ' data and checksum add to FF mod 256. Example: sum 1A3 hex gives FFFFFE5C, so the
            ' checksum is 5C, and A3 + 5C = FF.
            chkSum16 = Not chkSum16
            hexPair = Right(Hex(chkSum16), 2)
            all87Records(recPos + fieldOfs + Len(recStart) + (byteIdx * 2)) = Asc(Left(hexPair, 1))
            all87Records(recPos + fieldOfs + 1 + Len(recStart) + (byteIdx * 2)) = Asc(Right(hexPair, 1))
            all87Records(recPos + fieldOfs + 2 + Len(recStart) + (byteIdx * 2)) = 13
            all87Records(recPos + fieldOfs + 3 + Len(recStart) + (byteIdx * 2)) = 10
        Next recIdx
        ' fieldOfs still includes hdrLen and the address width, so this lands just past the last
        ' record.
        recPos = recPos + fieldOfs + 4 + Len(recStart) + (byteIdx * 2)
        For idx = 0 To Len(asciiEndSeq) - 1 'moves the termination record to the end
            all87Records(recPos + idx) = endRecBytes(idx)
        Next idx

        ReDim returnValue(totalLen - 1)
        For idx = 0 To totalLen - 1
            returnValue(idx) = all87Records(idx)
        Next idx
        Return returnValue
    End Function

    ''' <summary>
    ''' Writes plain bytes as S1 records with 4-digit addresses, between a fixed 28-byte header and
    ''' a fixed 12-byte S9 end record. This is the layout Convert82_TO_16 reads. Every index in the
    ''' record area is offset by 28 to leave room for the header.
    ''' </summary>
    Public Function Convert16_TO_82(ByVal returnValue As Byte())
        Dim fullRecords As Integer
        Dim asciiEndHex() As Object
        Dim recBytes As Integer
        Dim asciiHdrHex() As Object
        Dim lineStrt82() As Byte
        Dim all82Records() As Byte
        Dim recLen As Integer
        Dim recIdx, byteIdx, recPos, recOffset, dataLen, partlyFilld, totalLen, totRecords, lenOfRec82, chkSum, i, j As Integer
        Dim hdrChars, endChars, recStartChars As Char()
        Dim asciiStrtSeq, asciiEndSeq, recStart, byteOffset, hexPair As String
        Dim fullRecLen As Integer

        recLen = 128
        If frmIOFormat.mtxtRecLength.Text <> "" Then
            recLen = Val(frmIOFormat.mtxtRecLength.Text)
        End If
        ' A record has 8 characters for the type, count and address, then 2n for the data, 2 for
        ' the checksum and 2 for CR LF.
        fullRecLen = 8 + (2 * recLen) + 2 + 2
        dataLen = returnValue.Length
        totRecords = 0
        If (dataLen / recLen) >= 1 Then
            fullRecords = Int(dataLen / recLen)
            partlyFilld = dataLen - (fullRecords * recLen)
            totRecords = fullRecords
        Else
            partlyFilld = dataLen
        End If
        If partlyFilld > 0 Then totRecords = totRecords + 1
        'header record
        asciiStrtSeq = "S00B00004441544120492F4FF3" & vbCrLf
        hdrChars = asciiStrtSeq.ToCharArray
        ReDim asciiHdrHex(Len(asciiStrtSeq) - 1)
        For i = 0 To Len(asciiStrtSeq) - 1
            asciiHdrHex(i) = Convert.ToByte(hdrChars(i))
        Next i
        'termination record
        asciiEndSeq = "S9030000FC" & vbCrLf
        endChars = asciiEndSeq.ToCharArray
        ReDim asciiEndHex(Len(asciiEndSeq) - 1)
        For i = 0 To Len(asciiEndSeq) - 1
            asciiEndHex(i) = Convert.ToByte(endChars(i))
        Next i
        ReDim lineStrt82(3)
        ' The count is the data bytes plus 2 address bytes and 1 checksum byte.
        recStart = "S1" & Hex(recLen + 3).PadLeft(2, "0")
        recStartChars = recStart.ToCharArray
        For i = 0 To Len(recStart) - 1
            lineStrt82(i) = Convert.ToByte(recStartChars(i))
        Next i

        ' 28 and 12 are the lengths of the header and end record text, each including its CR LF.
        totalLen = 28
        totalLen = totalLen + fullRecLen * fullRecords
        ' A partial record takes 12 + 2n characters, the same rule as a full one.
        If partlyFilld > 0 Then totalLen = totalLen + (2 * partlyFilld + 12)
        totalLen = totalLen + 12
        ReDim all82Records(totalLen - 1)
        For i = 0 To Len(asciiStrtSeq) - 1
            all82Records(i) = asciiHdrHex(i)
        Next i
        recPos = 0
        For recIdx = 0 To totRecords - 1
            If recIdx <= fullRecords - 1 Then          'is partlyFilld part record or lastrecord
                recBytes = recLen
                ' lenOfRec82 still holds the previous full record's length, 12 + 2 × recLen, which
                ' equals fullRecLen. For the first record it is 0.
                recPos = recIdx * lenOfRec82
            Else
                recBytes = partlyFilld    'record length of last record
                recPos = fullRecords * fullRecLen       'location of last record
                recStart = Hex(recBytes + 3).PadLeft(2, "0")
                recStart = "S1" & recStart
                recStartChars = recStart.ToCharArray
                For j = 0 To Len(recStart) - 1
                    lineStrt82(j) = Convert.ToByte(recStartChars(j))
                Next j
            End If
            lenOfRec82 = 12 + 2 * recBytes
            For byteIdx = 0 To Len(recStart) - 1 'copy the record start chars
                all82Records(recPos + 28 + byteIdx) = lineStrt82(byteIdx)
            Next byteIdx
            recOffset = recIdx * recLen

            byteOffset = Hex(recOffset)        'ram address in ascii
            byteOffset = byteOffset.PadLeft(4, "0")

            ' A record starts at recPos + 28. Its type is at +28, its count at +30, its address at
            ' +32 to +35, and its data from +36.
            all82Records(recPos + 28 + Len(recStart)) = Asc(Mid(byteOffset, 1, 1))
            all82Records(recPos + 29 + Len(recStart)) = Asc(Mid(byteOffset, 2, 1))
            all82Records(recPos + 30 + Len(recStart)) = Asc(Mid(byteOffset, 3, 1))
            all82Records(recPos + 31 + Len(recStart)) = Asc(Mid(byteOffset, 4, 1))
            For byteIdx = 0 To recBytes - 1
                hexPair = Hex(returnValue(byteIdx + (recIdx * recLen))).PadLeft(2, "0")
                all82Records(recPos + 32 + Len(recStart) + (byteIdx * 2)) = Asc(Left(hexPair, 1))
                all82Records(recPos + 32 + Len(recStart) + (byteIdx * 2) + 1) = Asc(Right(hexPair, 1))
            Next byteIdx
            chkSum = 0
            ' The sum starts at the count, recPos + 30, and covers n + 3 pairs: the count, two
            ' address bytes and the data. As in Convert16_TO_87, Not and the last two hex digits
            ' give the one's complement of the low byte.
            For j = 0 To recBytes + 3 - 1
                hexPair = Chr(all82Records(recPos + 30 + (2 * j))) & Chr(all82Records(recPos + 30 + (2 * j) + 1))
                chkSum = chkSum + Convert.ToInt32(hexPair, 16)
            Next j
            chkSum = Not chkSum
            hexPair = Right(Hex(chkSum), 2)
            all82Records(recPos + 32 + Len(recStart) + (byteIdx * 2)) = Asc(Left(hexPair, 1))
            all82Records(recPos + 33 + Len(recStart) + (byteIdx * 2)) = Asc(Right(hexPair, 1))
            all82Records(recPos + 34 + Len(recStart) + (byteIdx * 2)) = 13
            all82Records(recPos + 35 + Len(recStart) + (byteIdx * 2)) = 10
        Next recIdx
        ' This gives recPos + 40 + 2n. That is the header plus the end of the last record, which
        ' is where the end record goes.
        recPos = recPos + 35 + Len(recStart) + (byteIdx * 2) + 1
        For recIdx = 0 To 11
            all82Records(recPos + recIdx) = asciiEndHex(recIdx)
        Next recIdx

        ReDim returnValue(totalLen - 1)
        For recIdx = 0 To totalLen - 1
            returnValue(recIdx) = all82Records(recIdx)
        Next recIdx
        Return returnValue

    End Function


End Module
