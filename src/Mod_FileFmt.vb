''' <summary>
''' Recognizes EPROM programmer file formats in a byte buffer and reports the memory size each file
''' describes. Each Check_ routine scans the buffer for the record markers of one format. Most then
''' derive a block size, either from the last record's address and byte count or from a count of
''' per-byte markers, and show it in a message box whose title uses the shared strNameOnly and
''' strExtension. The routines report their outcome through the shared strCmdStatus and never call
''' one another. The size text is built with Hex, so it is uppercase with no leading zeros, which is
''' the exact form EPROM_Type matches to name a device size.
''' </summary>
Module Mod_FileFmt
    ''' <summary>
    ''' Looks for a 10-byte frame that opens with byte 19, closes with byte 22 nine bytes later, and
    ''' holds eight bytes that are each 6 or 13. Only the first 19…22 pair is tested: if its inner
    ''' bytes fail, detection stops without trying later ones. The byte before the frame picks the
    ''' STX or NOSTX label. The block size is the number of bytes equal to 19 from that frame to the
    ''' end, each taken as one stored byte.
    ''' </summary>
    Sub Check_5Level_BNPF_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim i As Integer
        Dim intCharCnt As Integer
        Dim strBlockSize As String
        Dim strFileFormat As String
        strFileFormat = ""
        intCharCnt = 0
        strBlockSize = ""
        ' The loop stops at intFileLength - 10 so that intCnt + 9 is at most the last index.
        For intCnt = 0 To intFileLength - 10
            If returnvalue(intCnt) = 19 And returnvalue(intCnt + 9) = 22 Then
                For i = intCnt + 1 To intCnt + 8
                    ' A single inner byte other than 6 or 13 ends the whole check as Not Found.
                    If returnvalue(i) <> 6 AndAlso returnvalue(i) <> 13 Then
                        strCmdStatus = "Not Found"
                        Exit Sub
                    End If
                Next i

                strFileFormat = "Likely 5-Level BNPF"
                ' A frame at index 0 has no byte before it, so it can only be labelled NOSTX.
                If intCnt > 0 Then
                    If returnvalue(intCnt - 1) = 30 Then
                        strFileFormat = strFileFormat & " STX [08]"
                    Else
                        strFileFormat = strFileFormat & " NOSTX [09]"
                    End If
                ElseIf intCnt = 0 Then
                    strFileFormat = strFileFormat & " NOSTX [09]"
                End If
                ' i keeps the frame start for the counting loop below.
                i = intCnt

                Exit For
            End If
        Next intCnt
        If strFileFormat = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        Else
            strCmdStatus = "Found"
        End If

        ' Every byte equal to 19 counts as one frame here, whether or not it opens a well-formed
        ' frame. Example: 1024 frames give intCharCnt = 1024.
        For intCnt = i To intFileLength - 1
            If returnvalue(intCnt) = 19 Then
                intCharCnt = intCharCnt + 1
            End If
        Next intCnt

        ' Hex gives uppercase digits with no leading zeros, the form EPROM_Type matches, so 1024
        ' becomes "400".
        strBlockSize = Hex(intCharCnt)
        strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intCharCnt & " [Hex]" & strBlockSize
        strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
        Beep()
        MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: File: " & strNameOnly & strExtension)
    End Sub

    ''' <summary>
    ''' Accepts the buffer when byte 3 sits a fixed distance from the end, with trailing CR or LF
    ''' bytes allowed for, and a byte 2 occurs before it. The text from just after that byte 2 up to
    ''' the first "L0" field is shown as the file's header. No size is computed here, so EPROM_Type
    ''' is not called.
    ''' </summary>
    Sub Check_JEDEC_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim strFileFormat As String = ""
        Dim offset As Integer

        Dim k As Integer

        offset = 5

        ' A leading LF raises the length by one, so each end-relative index below looks one byte
        ' further on.
        If returnvalue(0) = 10 Then intFileLength = intFileLength + 1

        Debug.Print(returnvalue(intFileLength - offset))
        ' Later lines override earlier ones, so the deepest CR or LF among the last three bytes
        ' sets the offset. Example: a file ending in byte 3, four characters, CR, LF has CR at
        ' length - 2 and a plain character at length - 3. That gives offset 7, which points at the
        ' byte 3.
        If returnvalue(intFileLength - 1) = 13 Or returnvalue(intFileLength - 1) = 10 Then offset = 6
        If returnvalue(intFileLength - 2) = 13 Or returnvalue(intFileLength - 2) = 10 Then offset = 7
        If returnvalue(intFileLength - 3) = 13 Or returnvalue(intFileLength - 3) = 10 Then offset = 8
        ' Without byte 3 at that spot, the file is rejected before any other scan.
        If returnvalue(intFileLength - offset) <> 3 Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If

        Dim ptrSTX As Integer
        ptrSTX = -1
        ' The first byte 2 becomes the header start; the search stops 10 bytes short of the end.
        For intCnt = 0 To intFileLength - 10
            If returnvalue(intCnt) = 2 Then
                ptrSTX = intCnt
                Exit For
            End If
        Next intCnt

        ' -1 is the not-found marker, since 0 is a valid position.
        If ptrSTX = -1 Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If

        Dim ptrL0Field As Integer
        ' Three searches find where the first "L0" field starts: after LF, after '*', or after LF
        ' CR. Each later match overwrites ptrL0Field, so LF CR beats '*', and '*' beats LF.
        For intCnt = ptrSTX + 1 To intFileLength - 3
            If returnvalue(intCnt) = &HA AndAlso Chr(returnvalue(intCnt + 1)) = "L" AndAlso Chr(returnvalue(intCnt + 2)) = "0" Then
                ptrL0Field = intCnt + 1
                strCmdStatus = "Found"
                Exit For
            End If
        Next intCnt

        For intCnt = ptrSTX + 1 To intFileLength - 3
            If Chr(returnvalue(intCnt)) = "*" AndAlso Chr(returnvalue(intCnt + 1)) = "L" AndAlso Chr(returnvalue(intCnt + 2)) = "0" Then
                ptrL0Field = intCnt + 1
                strCmdStatus = "Found"
                Exit For
            End If
        Next intCnt

        For k = ptrSTX + 1 To intFileLength - 4
            If returnvalue(k) = &HA AndAlso returnvalue(k + 1) = &HD AndAlso Chr(returnvalue(k + 2)) = "L" AndAlso Chr(returnvalue(k + 3)) = "0" Then
                ptrL0Field = k + 2
                strCmdStatus = "Found"
                Exit For
            End If
        Next k
        If strCmdStatus <> "Found" Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If

        ' ptrL0Field points at the 'L' itself, so the header text includes the '*' or line-break
        ' bytes before it but not the "L0" field.
        For intCnt = ptrSTX + 1 To ptrL0Field - 1
            strFileFormat = strFileFormat & Chr(returnvalue(intCnt))
        Next intCnt

        Beep()
        MsgBox("Likely JEDEC Format [91]." & vbCrLf & strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
    End Sub

    ''' <summary>
    ''' Detects ASCII-octal data framed by a start byte, where each byte is three octal digits
    ''' followed by a separator. It picks the separator from the first few records and finds the end
    ''' marker. It then takes the last "$A" address field before that marker, reads it as octal, and
    ''' adds the number of separators after it, giving the highest address plus one as the block
    ''' size.
    ''' </summary>
    Sub Check_ASCIIOctal_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim k As Integer
        Dim ptrLstRecStart As Integer
        Dim deccharCnt As Integer
        Dim octtoDec As Integer
        Dim intsizetoBytes As Integer
        Dim strBlockSize As String
        Dim lowAddrPart As String
        Dim intCharCnt As Integer
        Dim strFileFormat As String = ""
        Dim strStartChar As String
        ' Codes for space, '%' and apostrophe. Entry k pairs with label strSpecChar(k), and labels
        ' 3 to 5 replace them for particular start characters.
        Dim SpecChar() As Integer = {&H20, &H25, &H27}
        Dim strSpecChar(5) As String
        Dim endCharCnt As Integer
        Dim ptrEndMark As Integer
        Dim tmpCode As Integer
        Dim ptrStartChar As Integer
        strSpecChar(0) = "Space [30]"
        strSpecChar(1) = "Percent [31]"
        strSpecChar(2) = "Apostrophe [32]"
        strSpecChar(3) = "Space with SOH[35]"
        strSpecChar(4) = "Percent with SOH[36]"
        strSpecChar(5) = "SMS [37]"

        intCharCnt = 0
        strStartChar = ""
        endCharCnt = 0
        For intCnt = 0 To intFileLength - 1
            ' returnvalue is untyped, so these string literals are compared as numbers. "18"
            ' matches byte value 18 in decimal and "02" matches 2. The first byte with any of the
            ' three values fixes both the start character and ptrStartChar.
            If returnvalue(intCnt) = "02" Or returnvalue(intCnt) = "01" Or returnvalue(intCnt) = "18" Then
                If returnvalue(intCnt) = "02" Then
                    strStartChar = "STX"
                End If
                If returnvalue(intCnt) = "01" Then
                    strStartChar = "SOH"
                End If
                If returnvalue(intCnt) = "18" Then
                    strStartChar = "SOM"
                End If
                ptrStartChar = intCnt
                Exit For
            End If
        Next intCnt

        If strStartChar = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If
        strFileFormat = ""
        strCmdStatus = ""

        For k = 0 To 2
            tmpCode = SpecChar(k)
            ' The window covers 51 start positions and each test reads 12 bytes ahead, so bytes up
            ' to ptrStartChar + 62 are read.
            For intCnt = ptrStartChar To ptrStartChar + 50
                ' Four matches four bytes apart fit three octal digits plus one separator per
                ' byte, for example "377 000 012 101 ".
                If returnvalue(intCnt) = tmpCode AndAlso returnvalue(intCnt + 4) = tmpCode AndAlso returnvalue(intCnt + 8) = tmpCode AndAlso returnvalue(intCnt + 12) = tmpCode Then
                    strFileFormat = strSpecChar(k)
                    ' Only these three pairings of separator and start character get their own
                    ' label; any other pairing keeps the plain label.
                    If k = 0 And strStartChar = "SOH" Then strFileFormat = strSpecChar(3)
                    If k = 1 And strStartChar = "SOH" Then strFileFormat = strSpecChar(4)
                    If k = 2 And strStartChar = "SOM" Then strFileFormat = strSpecChar(5)
                    strCmdStatus = "Found"
                    Exit For
                End If
            Next intCnt
            ' Separators are tried in the order space, percent, apostrophe, and the first to match
            ' wins; tmpCode keeps it for both counting loops below.
            If strCmdStatus = "Found" Then Exit For
        Next k
        If strCmdStatus <> "Found" Then strCmdStatus = "Not Found" : Exit Sub

        endCharCnt = 0
        ' Counting starts two bytes past the start character and stops at the first '$'.
        ' endCharCnt is therefore the number of separators, and so of bytes, before the first
        ' address field.
        For intCnt = ptrStartChar + 2 To intFileLength - 1
            If returnvalue(intCnt) = tmpCode Then
                endCharCnt = endCharCnt + 1
            Else
                If Chr(returnvalue(intCnt)) = "$" Then
                    Exit For
                End If
            End If
        Next intCnt

        ptrEndMark = 0

        ' The last byte with value 3 or 20 marks the end. The scan stops at index 1, so a marker
        ' at index 0 leaves ptrEndMark at 0.
        For intCnt = intFileLength - 1 To 1 Step -1
            If returnvalue(intCnt) = 3 Or returnvalue(intCnt) = 20 Then
                ptrEndMark = intCnt
                Exit For
            End If
        Next intCnt

        If ptrEndMark = 0 Then
            strFileFormat = ""
            strCmdStatus = "Not Found"
        Else
            ptrLstRecStart = 0
            ' Searches backward from just before the end marker for '$' (0x24) followed by 'A'
            ' (0x41). Positions below 20 are never tested, so an address field that early leaves
            ' ptrLstRecStart at 0 and the file is rejected.
            For intCnt = ptrEndMark - 1 To 20 Step -1
                If returnvalue(intCnt) = &H24 And returnvalue(intCnt + 1) = &H41 Then
                    ptrLstRecStart = intCnt
                    Exit For
                End If
            Next intCnt

            lowAddrPart = ""
            If ptrLstRecStart <> 0 Then
                ' The address text is at most twelve characters after "$A", ending before a ','
                ' (0x2C) or '.' (0x2E); k takes the index of that terminator.
                For intCnt = ptrLstRecStart + 2 To ptrLstRecStart + 13
                    If returnvalue(intCnt) = &H2C Or returnvalue(intCnt) = &H2E Then
                        k = intCnt
                        Exit For
                    End If
                    lowAddrPart = lowAddrPart & Chr(returnvalue(intCnt))
                Next intCnt

                deccharCnt = 0
                ' Each separator between the address terminator and the end marker is one byte of
                ' the last record.
                For intCnt = k + 1 To ptrEndMark
                    If returnvalue(intCnt) = tmpCode Then
                        deccharCnt = deccharCnt + 1
                    End If
                Next intCnt
                deccharCnt = deccharCnt
                If lowAddrPart = "" Then
                    strCmdStatus = "Not Found"
                    Exit Sub
                End If
                Try
                    ' The "&O" prefix makes CInt read the text as octal; a digit 8 or 9 or any
                    ' other character throws, and the file is rejected. Example: "1760" is 1008,
                    ' and 16 separators after it give 1024, hex "400".
                    octtoDec = CInt("&O" & lowAddrPart)
                Catch ex As Exception
                    strCmdStatus = "Not Found"
                    Exit Sub
                End Try
                intsizetoBytes = octtoDec + deccharCnt
                strBlockSize = Hex(intsizetoBytes)

                ' The message shows the separator label, the block size, the count before the
                ' first address field and the device line.
                strFileFormat = "Likely ASCII-Octal " & strFileFormat & vbCrLf & "Block Size is [Dec]" & intsizetoBytes & " [Hex]" & strBlockSize
                strFileFormat = strFileFormat & vbCrLf & "Bytes between explicit AddressFields is [Dec]" & endCharCnt & " [Hex]" & Hex(endCharCnt)
                strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
            Else
                strCmdStatus = "Not Found"
                Exit Sub
            End If
            Beep()
            MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: File: " & strNameOnly & strExtension)
        End If
    End Sub

    ''' <summary>
    ''' Expects an 'S' (83) at the start with an 'X' (88) five to seven bytes later, another 'X' 18
    ''' to 20 bytes beyond that, and a '*' (42) among the last three bytes. Each 'X' from the first
    ''' one up to the '*' counts as a record of eight bytes. The block size is that count times
    ''' eight.
    ''' </summary>
    Sub Check_FairchildFairbug_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim intCharCnt As Integer
        Dim intBlockSize As Integer
        Dim intGapSize As Integer
        Dim ptrFirstX As Integer
        Dim ptrEndStar As Integer
        Dim strBlockSize As String
        Dim strFileFormat As String = ""
        Dim SIXxx() As Integer = {&H53, &H30, &H30, &H30, &H30}
        strBlockSize = ""
        ' Both branches leave the loop, so only index 0 is ever tested for the 'S' and its
        ' following 'X'.
        For intCnt = 0 To intFileLength - 1
            If returnvalue(intCnt) = 83 And (returnvalue(intCnt + 5) = 88 Or returnvalue(intCnt + 6) = 88 Or returnvalue(intCnt + 7) = 88) Then
                strFileFormat = "Found"
                ' This is only the earliest spot the 'X' may be; the next loop moves ptrFirstX
                ' onto the actual 'X'.
                ptrFirstX = intCnt + 5
                Exit For
            Else
                strFileFormat = ""
                strCmdStatus = "Not Found"
                Exit Sub
            End If
        Next intCnt

        For intCnt = ptrFirstX To ptrFirstX + 2
            If returnvalue(intCnt) = 88 Then
                ' A second 'X' 18 to 20 bytes on is taken as proof that records repeat at that
                ' spacing; without it the file is rejected.
                If returnvalue(intCnt + 18) = 88 Or returnvalue(intCnt + 19) = 88 Or returnvalue(intCnt + 20) = 88 Then
                    strFileFormat = "Found"
                    ptrFirstX = intCnt
                    Exit For
                Else
                    strFileFormat = ""
                    strCmdStatus = "Not Found"
                    Exit Sub
                End If
            End If
        Next intCnt

        ' The loop does not exit on a match, so ptrEndStar ends on the lowest-indexed '*' among
        ' the last three bytes. With none, ptrEndStar stays 0, the counting loop makes no passes
        ' and the size is 0.
        For intCnt = intFileLength - 1 To intFileLength - 3 Step -1
            If returnvalue(intCnt) = 42 Then
                strCmdStatus = "Found"
                ptrEndStar = intCnt
                strFileFormat = "Likely Fairchild Fairbug [80]"
            End If
        Next intCnt

        intCharCnt = 0
        For intCnt = ptrFirstX To ptrEndStar - 1
            If returnvalue(intCnt) = 88 Then
                intCharCnt = intCharCnt + 1
            End If
        Next intCnt

        intGapSize = 8
        ' Example: 128 'X' markers give 128 * 8 = 1024, hex "400".
        intBlockSize = intCharCnt * intGapSize
        strBlockSize = Hex(intBlockSize)

        strFileFormat = strFileFormat & vbCrLf & "Record size (Bytes between explicit AddressFields) is [Dec]" & intGapSize & " [Hex]" & Hex(intGapSize)
        strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize
        strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
        Beep()
        MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
    End Sub

    ''' <summary>
    ''' Detects text where each byte is a 10-character frame: 'B', eight bit characters, then 'F'.
    ''' The first frame decides the variant by which letter pair its eight characters use: N/P, H/L
    ''' or 0/1, tried in that order. The byte before that frame decides STX or NOSTX, and the block
    ''' size is the number of such frames in the whole file.
    ''' </summary>
    Sub Check_ASCIIBinary_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim i As Integer
        Dim intCharCnt As Integer
        Dim strBlockSize As String
        Dim strFileFormat As String = ""
        Dim strStartChar As String = ""
        Dim strBinFrmTyp As String = ""

        intCharCnt = 0
        strBlockSize = ""
        For intCnt = 0 To intFileLength - 10
            If Chr(returnvalue(intCnt)) = "B" And Chr(returnvalue(intCnt + 9)) = "F" Then
                strFileFormat = "Likely ASCII-"
                ' At index 0 strStartChar stays empty, which the later tests treat the same as
                ' NOSTX.
                If intCnt > 0 Then
                    If returnvalue(intCnt - 1) = 2 Then
                        strStartChar = "STX"
                    Else
                        strStartChar = "NOSTX"
                    End If
                End If
                i = intCnt

                Exit For
            End If
        Next intCnt

        If strFileFormat = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If

        Dim m() As Object
        ReDim m(8)
        ' Each of the eight characters must be 'N' (0x4E) or 'P' (0x50). The label is set on every
        ' passing character and cleared by the first failing one, so only a full pass leaves it
        ' set.
        For intCnt = i + 1 To i + 8
            If returnvalue(intCnt) <> &H4E And returnvalue(intCnt) <> &H50 Then
                strBinFrmTyp = ""
                Exit For
            End If
            If strStartChar = "STX" Then
                strBinFrmTyp = "BNPF STX [01]"
            Else
                strBinFrmTyp = "BNPF NOSTX [05]"
            End If
        Next intCnt
        ' An empty label means the previous pattern failed, so the next letter pair is tried on
        ' the same eight characters.
        If strBinFrmTyp = "" Then
            For intCnt = i + 1 To i + 8
                If returnvalue(intCnt) <> &H48 And returnvalue(intCnt) <> &H4C Then
                    strBinFrmTyp = ""
                    Exit For
                End If
                If strStartChar = "STX" Then
                    strBinFrmTyp = "BHLF STX [02]"
                Else
                    strBinFrmTyp = "BHLF NOSTX [06]"
                End If
            Next intCnt
        End If
        If strBinFrmTyp = "" Then
            For intCnt = i + 1 To i + 8
                ' '0' (0x30) and '1' (0x31) are the last pair tried; failing this leaves the label
                ' empty and the file is rejected.
                If returnvalue(intCnt) <> &H30 And returnvalue(intCnt) <> &H31 Then
                    strBinFrmTyp = ""
                    Exit For
                End If
                If strStartChar = "STX" Then
                    strBinFrmTyp = "B10F STX [03]"
                Else
                    strBinFrmTyp = "B10F NOSTX [07]"
                End If
            Next intCnt
        End If
        If strBinFrmTyp = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        Else
            strCmdStatus = "Found"
            strFileFormat = strFileFormat & strBinFrmTyp
        End If
        ' The count restarts from the file start, not from the first frame, so any 'B' with 'F'
        ' nine bytes later counts. Example: 256 frames give 256, hex "100".
        For intCnt = 0 To intFileLength - 10
            If Chr(returnvalue(intCnt)) = "B" And Chr(returnvalue(intCnt + 9)) = "F" Then
                intCharCnt = intCharCnt + 1
            End If
        Next intCnt
        strBlockSize = Hex(intCharCnt)
        strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intCharCnt & " [Hex]" & strBlockSize
        strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
        Beep()
        MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: File: " & strNameOnly & strExtension)
    End Sub

    ''' <summary>
    ''' Detects ASCII-hex data framed by a start byte, where each byte is two hex digits followed by
    ''' a separator. It chooses the separator from the first records and finds the end marker. The
    ''' block size then comes from the last "$A" address field plus the separators after it. When no
    ''' such field exists, the size is estimated from the character count between start and end.
    ''' </summary>
    Sub Check_ASCIIHex_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim ptrSavedStart As Integer
        Dim k As Integer
        Dim ptrLstRecStart As Integer
        Dim deccharCnt As Integer
        Dim hexCnt2 As Integer
        Dim intCharCnt As Integer
        Dim intBlockSize As Integer
        Dim strBlockSize As String
        Dim lowAddrPart As String
        Dim strFileFormat As String = ""
        Dim strStartChar As String
        ' Adds comma (0x2C) to the three separators used by the octal check. Entry k pairs with
        ' strSpecChar(k), and labels 4 to 7 are the start-character variants.
        Dim SpecChar() As Integer = {&H20, &H25, &H27, &H2C}
        Dim strSpecChar(7) As String
        Dim endCharCnt As Integer
        Dim ptrEndMark As Integer
        Dim tmpCode As Integer
        Dim ptrStartChar As Integer
        Dim AddrValue As Integer

        strSpecChar(0) = "Space [50]"
        strSpecChar(1) = "Percent [51]"
        strSpecChar(2) = "Apostrophe [52]"
        strSpecChar(3) = "Comma [53]"
        strSpecChar(4) = "Space with SOH [55]"
        strSpecChar(5) = "Percent with SOH [56]"
        strSpecChar(6) = "SMS [57]"
        strSpecChar(7) = "Comma with SOH [58]"
        intCharCnt = 0
        AddrValue = 0
        strStartChar = ""
        endCharCnt = 0
        For intCnt = 0 To intFileLength - 1
            ' As above, these literals are compared as numbers, and the first match fixes the
            ' start character and ptrStartChar.
            If returnvalue(intCnt) = "02" Or returnvalue(intCnt) = "01" Or returnvalue(intCnt) = "18" Then
                If returnvalue(intCnt) = "02" Then
                    strStartChar = "STX"
                End If
                If returnvalue(intCnt) = "01" Then
                    strStartChar = "SOH"
                End If
                If returnvalue(intCnt) = "18" Then
                    strStartChar = "SOM"
                End If
                ptrStartChar = intCnt
                Exit For
            End If
        Next intCnt

        If strStartChar = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If
        strFileFormat = ""
        strCmdStatus = ""

        For k = 0 To 3
            tmpCode = SpecChar(k)
            For intCnt = ptrStartChar To ptrStartChar + 50
                ' Eight matches three bytes apart fit two hex digits plus a separator per byte;
                ' with the 50-byte window, bytes up to ptrStartChar + 71 are read.
                If returnvalue(intCnt) = tmpCode AndAlso returnvalue(intCnt + 3) = tmpCode AndAlso returnvalue(intCnt + 6) = tmpCode AndAlso returnvalue(intCnt + 9) = tmpCode AndAlso returnvalue(intCnt + 12) = tmpCode AndAlso returnvalue(intCnt + 15) = tmpCode AndAlso returnvalue(intCnt + 18) = tmpCode AndAlso returnvalue(intCnt + 21) = tmpCode Then
                    strFileFormat = strSpecChar(k)
                    ' Separators are tried in array order and the first match wins, leaving it in
                    ' tmpCode for the counting loops.
                    If k = 0 And strStartChar = "SOH" Then strFileFormat = strSpecChar(4)
                    If k = 1 And strStartChar = "SOH" Then strFileFormat = strSpecChar(5)
                    If k = 2 And strStartChar = "SOM" Then strFileFormat = strSpecChar(6)
                    If k = 3 And strStartChar = "SOH" Then strFileFormat = strSpecChar(7)
                    strCmdStatus = "Found"
                    Exit For
                End If
            Next intCnt
            If strCmdStatus = "Found" Then Exit For
        Next k

        If strCmdStatus <> "Found" Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If

        endCharCnt = 0
        ' Same count as the octal check: separators from two bytes past the start up to the first
        ' '$'.
        For intCnt = ptrStartChar + 2 To intFileLength - 1
            If returnvalue(intCnt) = tmpCode Then
                endCharCnt = endCharCnt + 1
            Else
                If Chr(returnvalue(intCnt)) = "$" Then
                    Exit For
                End If
            End If
        Next intCnt

        ptrEndMark = 0
        For intCnt = intFileLength - 1 To 1 Step -1
            If returnvalue(intCnt) = 3 Or returnvalue(intCnt) = 20 Then
                ptrEndMark = intCnt
                Exit For
            End If
        Next intCnt
        If ptrEndMark = 0 Then
            strFileFormat = ""
            strCmdStatus = "Not Found"
        Else
            ptrLstRecStart = 0
            ' Positions below 20 are not tested, as in the octal check.
            For intCnt = ptrEndMark - 1 To 20 Step -1
                If returnvalue(intCnt) = &H24 And returnvalue(intCnt + 1) = &H41 Then
                    ptrLstRecStart = intCnt
                    Exit For
                End If
            Next intCnt
            lowAddrPart = ""
            If ptrLstRecStart <> 0 Then
                ' The address text is read up to ',' or '.', at most twelve characters; k then
                ' points at the terminator.
                For intCnt = ptrLstRecStart + 2 To ptrLstRecStart + 13
                    If returnvalue(intCnt) = &H2C Or returnvalue(intCnt) = &H2E Then
                        k = intCnt
                        Exit For
                    End If
                    lowAddrPart = lowAddrPart & Chr(returnvalue(intCnt))
                Next intCnt
            Else
                ' With no "$A" address record, the byte count is estimated from the characters
                ' between the start character and the end marker. CR and LF are counted and
                ' removed, and ptrStartChar is reused as that counter. Each byte takes three characters,
                ' and halving then taking off a third leaves one third. Example: 3072 characters
                ' give 1536, then 1024.
                ptrSavedStart = ptrStartChar
                ptrStartChar = 0
                For intCnt = ptrSavedStart To ptrEndMark
                    If returnvalue(intCnt) = &HA Or returnvalue(intCnt) = &HD Then
                        ptrStartChar = ptrStartChar + 1
                    End If
                Next intCnt
                deccharCnt = ptrEndMark - ptrSavedStart - ptrStartChar
                ' CInt rounds a .5 result to the even neighbour, so 3071 characters also give 1536
                ' here and then 1024.
                deccharCnt = CInt(deccharCnt / 2)
                deccharCnt = CInt(deccharCnt - (deccharCnt / 3))

            End If
            ' hexCnt2 is only counted when an address field exists. Otherwise it stays 0 and the
            ' estimate in deccharCnt is the whole size.
            If ptrLstRecStart <> 0 Then
                hexCnt2 = 0
                For intCnt = k + 1 To ptrEndMark
                    If returnvalue(intCnt) = tmpCode Then
                        hexCnt2 = hexCnt2 + 1
                    End If
                Next intCnt
                hexCnt2 = hexCnt2
                If lowAddrPart = "" Then
                    strCmdStatus = "Not Found"
                    Exit Sub
                End If
                Try
                    ' Here deccharCnt is overwritten with the address value. Example: "$A03F0,"
                    ' gives 1008, and 16 separators after it make a block of 1024, hex "400".
                    deccharCnt = CInt("&H" & lowAddrPart)
                Catch ex As Exception
                    strCmdStatus = "Not Found"
                    Exit Sub
                End Try

            End If

            intBlockSize = deccharCnt + hexCnt2
            strBlockSize = Hex(intBlockSize)
            ' The bytes-between line is joined before the "Likely ASCII-Hex" prefix is added. The
            ' message therefore reads: label, bytes between address fields, block size, device
            ' line.
            strFileFormat = strFileFormat & vbCrLf & "Bytes between explicit AddressFields is [Dec]" & endCharCnt & " [Hex]" & Hex(endCharCnt)
            strFileFormat = "Likely ASCII-Hex " & strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize
            strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
            Beep()
            MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: File: " & strNameOnly & strExtension)
        End If
    End Sub

    ''' <summary>
    ''' Accepts a file whose leading bytes are all 255, 10 or 13 up to the first pair 255, 0, and
    ''' treats everything after that pair as data. It reports two device lines: one sized by the
    ''' data after the pair and one sized by the whole file.
    ''' </summary>
    Sub Check_DecBinary_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim i As Integer
        Dim intBlockSize As Integer
        Dim strBlockSize As String
        Dim strFileFormat As String = "Likely Dec Binary [11], or Absolute Binary [16]" & vbCrLf

        i = 0
        For intCnt = 0 To intFileLength - 1
            ' Only bytes up to and including the 255 of the pair are checked; the data after the
            ' pair may hold any value.
            If returnvalue(intCnt) <> 255 And returnvalue(intCnt) <> 10 And returnvalue(intCnt) <> 13 Then
                strCmdStatus = "Not Found"
                Exit Sub
            End If
            ' On the last byte there is no following byte to test.
            If intCnt <> intFileLength - 1 Then
                If returnvalue(intCnt) = 255 AndAlso returnvalue(intCnt + 1) = 0 Then
                    i = intCnt + 2
                    Exit For
                End If
            End If
        Next intCnt
        ' A found pair always gives i of at least 2, so 0 means no pair.
        If i = 0 Then
            strCmdStatus = "Not Found"
            Exit Sub
        Else
            ' Example: 1030 bytes with the pair at 4 and 5 gives i = 6 and a size of 1024. The
            ' [16] line uses the whole length instead.
            intBlockSize = intFileLength - i
            strBlockSize = Hex(intBlockSize)
            strFileFormat = strFileFormat & vbCrLf & "[11]: " & EPROM_Type(strBlockSize) & vbCrLf
            strFileFormat = strFileFormat & vbCrLf & "[16]: " & EPROM_Type(Hex(intFileLength))
            Beep()
            MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
            ' Found is set only after the message box closes.
            strCmdStatus = "Found"
        End If
    End Sub

    ''' <summary>
    ''' Treats the whole buffer as raw data and accepts it only when its length is one of the sizes
    ''' EPROM_Type names. The passed length is replaced by the late-bound returnvalue.length.
    ''' </summary>
    Sub Check_AbsoluteBinary(ByVal intFileLength, ByVal returnvalue)
        Dim strFileFormat As String = "Likely Absolute Binary {16]" & vbCrLf
        intFileLength = returnvalue.length
        ' "Uncertain" is the first nine characters of the Case Else text that EPROM_Type returns.
        If Mid(EPROM_Type(Hex(intFileLength)), 1, 9) = "Uncertain" Then
            ' For an unknown size strCmdStatus holds the hex length, so it reads neither "Found"
            ' nor "Not Found".
            strCmdStatus = Hex(intFileLength)
        Else
            strCmdStatus = "Found"
            strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intFileLength & " [Hex]" & Hex(intFileLength)
            strFileFormat = strFileFormat & vbCrLf & EPROM_Type(Hex(intFileLength))
            strFileFormat = strFileFormat & vbCrLf & "Checksums displayed on Main / More screen"
            Beep()
            MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
        End If
    End Sub

    ''' <summary>
    ''' Finds the last record whose type character, three places after '%', is '8', then the nearest
    ''' earlier record of type '6'. From that record it reads the two-character length, the
    ''' address-width digit and the address. It adds the record's data byte count to the address to
    ''' get the block size.
    ''' </summary>
    Sub Check_ExtTEKHEx_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim intBlockSize As Integer
        Dim intLastCount As Integer
        Dim intLastAddr As Integer
        Dim intAddrWidth As Integer
        Dim strBlockSize As String
        Dim strLastRec As String
        Dim strRecLen As String
        Dim strFileFormat As String = ""
        Dim strBytes As String = ""
        Dim ptrStart As Integer
        Dim ptrEnd As Integer
        ptrStart = 0
        ptrEnd = 0
        ' Starting at intFileLength - 4 keeps intCnt + 3 in range; with no match, ptrEnd stays 0.
        For intCnt = intFileLength - 4 To 1 Step -1
            If Chr(returnvalue(intCnt)) = "%" And Chr(returnvalue(intCnt + 3)) = "8" Then
                strCmdStatus = "Found"
                strFileFormat = "Likely Extended Tektronix Hex [94]"
                ptrEnd = intCnt
                Exit For
            End If
        Next intCnt
        strLastRec = ""
        strRecLen = ""
        ' A non-hex width character makes the conversion below throw, which ends in Not Found.
        ' When no end record was found, the search runs from -1 and makes no passes.
        Try
            For intCnt = ptrEnd - 1 To 1 Step -1 'look for start of last record
                If Chr(returnvalue(intCnt)) = "%" And Chr(returnvalue(intCnt + 3)) = "6" Then
                    intAddrWidth = "&H" & Chr(returnvalue(intCnt + 6))
                    If intAddrWidth = 0 Then
                        ' A width digit of 0 is read as 16 address characters.
                        intAddrWidth = 16
                    End If
                    strRecLen = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                    ptrEnd = intCnt 'start of last record
                    Exit For
                End If
            Next intCnt
        Catch ex As Exception
            strCmdStatus = "Not Found"
            Exit Sub
        End Try

        strLastRec = ""
        ' The address starts seven characters after '%'. With intAddrWidth still 0 this loop makes
        ' no passes, strLastRec stays empty and the check fails.
        For intCnt = ptrEnd + 7 To ptrEnd + 7 + intAddrWidth - 1
            strLastRec = strLastRec & Chr(returnvalue(intCnt))
        Next intCnt

        If strLastRec = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        Else
            Try
                ' A string "&H..." converts to Integer as a hex literal; non-hex text throws and
                ' rejects the file.
                intLastAddr = "&H" & strLastRec
            Catch
                strCmdStatus = "Not Found"
                Exit Sub
            End Try
            intLastAddr = "&H" & strLastRec
            intLastCount = "&H" & strRecLen
            ' The record length (the characters after '%') less 6 and the address width, halved,
            ' gives the data bytes. Example: length "49" = 73 with 3 address digits gives 64, then
            ' 32 bytes. With address 3E0 (992) the block is 1024.
            intLastCount = (intLastCount - 2 - 1 - 2 - intAddrWidth - 1) / 2
            intBlockSize = intLastAddr + intLastCount
            strBlockSize = Hex(intBlockSize)
            strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize
            strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
            Beep()
            MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
        End If
    End Sub

    ''' <summary>
    ''' Finds the last '/' record with "00" at offsets 5 and 6, then the nearest '/' before it. That
    ''' record's four address characters and two count characters, both hex, give block size =
    ''' address + count. The count is also shown as the record size.
    ''' </summary>
    Sub Check_TEKHEx_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim intBlockSize As Integer
        Dim intRecSize As Integer
        Dim intLastCount As Integer
        Dim intLastAddr As Integer
        Dim strBlockSize As String
        Dim strLastAddr As String
        Dim strLastCount As String
        Dim strFileFormat As String = ""
        Dim ptrStart As Integer
        Dim ptrEnd As Integer
        intRecSize = 0
        ptrStart = 0
        ' Starting at intFileLength - 7 keeps intCnt + 6 in range.
        For intCnt = intFileLength - 7 To 1 Step -1
            If Chr(returnvalue(intCnt)) = "/" And Chr(returnvalue(intCnt + 5)) = "0" And Chr(returnvalue(intCnt + 6)) = "0" Then
                strCmdStatus = "Found"
                strFileFormat = "Likely Tektronix Hex [86]"
                ptrEnd = intCnt
                Exit For
            End If
        Next intCnt
        strLastAddr = ""
        strLastCount = ""
        ' When no end record was found, ptrEnd is 0, this loop makes no passes and the empty
        ' address rejects the file.
        For intCnt = ptrEnd - 1 To 1 Step -1
            If Chr(returnvalue(intCnt)) = "/" Then
                strLastAddr = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2)) & Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4))
                strLastCount = Chr(returnvalue(intCnt + 5)) & Chr(returnvalue(intCnt + 6))
                Exit For
            End If
        Next intCnt
        If strLastAddr = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        Else
            Try
                intLastAddr = "&H" & strLastAddr
            Catch
                strCmdStatus = "Not Found"
                Exit Sub
            End Try
            intLastCount = "&H" & strLastCount
            intRecSize = "&H" & strLastCount
            ' Example: address "03F0" (1008) and count "10" (16) give 1024, hex "400".
            intBlockSize = intLastAddr + intLastCount
            strBlockSize = Hex(intBlockSize)
            strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize
            strFileFormat = strFileFormat & vbCrLf & "Record size is [Dec]" & intRecSize & " [Hex]" & Hex(intRecSize)
            strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
            Beep()
            MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same approach as the '/' check but with ';' records, whose two count characters
    ''' come before the four address characters. The last ';' record with count "00" ends the data,
    ''' and the record before it sets the size.
    ''' </summary>
    Sub Check_MOSTech_Format(ByVal intFileLength, ByVal returnvalue)
        Dim intCnt As Integer
        Dim intBlockSize As Integer
        Dim intRecSize As Integer
        Dim intLastCount As Integer
        Dim intLastAddr As Integer
        Dim strBlockSize As String
        Dim strLastAddr As String
        Dim strLastCount As String
        Dim strFileFormat As String = ""
        Dim ptrStart As Integer
        Dim ptrEnd As Integer
        intRecSize = 0
        ptrStart = 0
        ' Starting at intFileLength - 3 keeps intCnt + 2 in range; the first hit from the end is
        ' taken as the end record.
        For intCnt = intFileLength - 3 To 1 Step -1
            If Chr(returnvalue(intCnt)) = ";" And Chr(returnvalue(intCnt + 1)) = "0" And Chr(returnvalue(intCnt + 2)) = "0" Then
                strCmdStatus = "Found"
                strFileFormat = "Likely MOS Technology [81]"
                ptrEnd = intCnt
                Exit For
            End If
        Next intCnt
        strLastAddr = ""
        strLastCount = ""
        For intCnt = ptrEnd - 1 To 1 Step -1
            If Chr(returnvalue(intCnt)) = ";" Then
                ' Count is at offsets 1–2 and address at 3–6, the reverse of the '/' layout.
                strLastCount = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                strLastAddr = Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4)) & Chr(returnvalue(intCnt + 5)) & Chr(returnvalue(intCnt + 6))
                Exit For
            End If
        Next intCnt
        If strLastAddr = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        Else
            Try
                intLastAddr = "&H" & strLastAddr
            Catch
                strCmdStatus = "Not Found"
                Exit Sub
            End Try

            intLastCount = "&H" & strLastCount
            intRecSize = "&H" & strLastCount
            ' Example: ";1003F0" gives count 16 and address 1008, so 1024.
            intBlockSize = intLastAddr + intLastCount
            strBlockSize = Hex(intBlockSize)
            strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize
            strFileFormat = strFileFormat & vbCrLf & "Record size is [Dec]" & intRecSize & " [Hex]" & Hex(intRecSize)
            strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
            Beep()
            MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
        End If
    End Sub

    ''' <summary>
    ''' Requires ':' as the first byte and finds a ':' record with "00" at offsets 5 and 6. It reads
    ''' the address (offsets 1–4) and count (offsets 5–6) from the nearest ':' before that record.
    ''' The block size is address + count.
    ''' </summary>
    Sub Check_Signetics_Format(ByVal intFileLength As Integer, ByVal returnvalue() As Byte)
        Dim intCnt As Integer
        Dim intLastCount As Integer
        Dim intLastAddr As Integer
        Dim intBlockSize As Integer
        Dim strLastAddr As String
        Dim strLastCount As String
        Dim strBlockSize As String
        Dim strFileFormat As String = "Likely Signetics [85]"
        Dim strLastRec As String = ""
        Dim ptrStart As Integer

        ptrStart = 0
        strCmdStatus = "Not Found"
        If Chr(returnvalue(0)) <> ":" Then Exit Sub
        ' This loop has no Exit For, so ptrStart ends on the lowest index that matches, not the
        ' one nearest the end.
        For intCnt = intFileLength - 7 To 1 Step -1
            If Chr(returnvalue(intCnt)) = ":" And Chr(returnvalue(intCnt + 5)) = "0" And Chr(returnvalue(intCnt + 6)) = "0" Then
                strCmdStatus = "Found"
                ptrStart = intCnt
            End If
        Next intCnt

        strLastAddr = ""
        strLastCount = ""
        ' The record at index 0 is never read here. When no other ':' comes before ptrStart, or no
        ' end record was found, strLastAddr stays empty and the check fails.
        For intCnt = ptrStart - 1 To 1 Step -1
            If Chr(returnvalue(intCnt)) = ":" Then
                strLastCount = Chr(returnvalue(intCnt + 5)) & Chr(returnvalue(intCnt + 6))
                strLastAddr = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2)) & Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4))
                Exit For
            End If
        Next intCnt
        If strLastAddr = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        Else
            Try
                intLastAddr = "&H" & strLastAddr
            Catch
                strCmdStatus = "Not Found"
                Exit Sub
            End Try
            ' Example: address "03F0" and count "10" give 1008 + 16 = 1024.
            intLastCount = "&H" & strLastCount
            intBlockSize = intLastAddr + intLastCount
            strBlockSize = Hex(intBlockSize)
            strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize
            strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
            Beep()
            MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
        End If
    End Sub

    ''' <summary>
    ''' Requires the file to end with the record ":00000001FF" and names the variant by the type of
    ''' the first record and any type-04 record. The block size is built from the last type-00
    ''' record's address and length, plus upper address parts taken from earlier type-02 and type-04
    ''' records. The first type-00 record's length is reported as the record size.
    ''' </summary>
    Sub Check_Intel_Format(ByVal intFileLength As Integer, ByVal returnvalue() As Byte)
        Dim intCnt As Integer
        Dim intLastCount As Integer
        Dim intLastAddr As Integer
        Dim intBlockSize As Integer
        Dim intRecSize As Integer
        Dim strBlockSize As String
        Dim strLastAddr As String
        Dim strLastCount As String
        Dim strFileFormat As String = "Likely Intel"
        Dim IntelLastRec As String = ":00000001FF"
        Dim ptrStart As Integer
        Dim ptrEnd As Integer
        Dim ptrloopcnt As Integer
        Dim strRecType As String
        Dim intMatchCnt As Integer
        intMatchCnt = 0
        Dim strRecSize As String = ""
        intRecSize = 0
        Dim StrAddrUppB As String
        Dim StrAddrUppA As String
        Dim intAddrUppB As Integer
        Dim intAddrUppA As Integer
        strCmdStatus = "Not Found"
        If returnvalue(0) = 13 Then
            intCnt = 1
        Else
            intCnt = 0
        End If

        ' The first ':' met going backward from intFileLength - 11 must start the end record
        ' exactly; any other record there rejects the file. Example: a file ending ":00000001FF"
        ' CR LF has that ':' at length - 13.
        For intCnt = intFileLength - 1 - 10 To 1 Step -1
            If Chr(returnvalue(intCnt)) = ":" Then
                For ptrloopcnt = intCnt To intCnt + 10
                    ' intMatchCnt walks the characters of IntelLastRec and is used only in this
                    ' one record compare.
                    If Chr(returnvalue(ptrloopcnt)) = IntelLastRec(intMatchCnt) Then
                        intMatchCnt = intMatchCnt + 1
                    Else
                        strCmdStatus = "Not Found"
                        Exit Sub
                    End If
                Next ptrloopcnt
                strCmdStatus = "Found"
                ptrEnd = intCnt
                Exit For
            End If
        Next intCnt

        'get record type byte 8/9 of the line and save it
        strRecType = ""
        StrAddrUppB = "0"
        intAddrUppB = 0
        StrAddrUppA = "0"
        intAddrUppA = 0
        ' Only the first record's type is examined: 00, 02 and 04 each set a label, and any other
        ' type rejects the file.
        For intCnt = 0 To intFileLength - 1
            If Chr(returnvalue(intCnt)) = ":" Then
                strRecType = Chr(returnvalue(intCnt + 7)) & Chr(returnvalue(intCnt + 8))
                If strRecType = "00" Then
                    strFileFormat = "Likely Intel Intellec 8/MDS [83]"
                    Exit For
                End If
                If strRecType = "02" Then
                    strFileFormat = "Likely Intel MCS-86 [88]"
                    Exit For
                End If
                If strRecType = "04" Then
                    strFileFormat = "Likely Intel Hex-32 [99]"
                    Exit For
                Else
                    strCmdStatus = "Not Found"
                    Exit Sub
                End If
            End If
        Next intCnt
        ' A file starting with a 02 record is relabelled when any later record has type 04.
        If strRecType = "02" Then
            For intCnt = 0 To intFileLength - 1
                If Chr(returnvalue(intCnt)) = ":" Then
                    strRecType = Chr(returnvalue(intCnt + 7)) & Chr(returnvalue(intCnt + 8))
                    If strRecType = "04" Then
                        strFileFormat = "Likely Intel Hex-32 [99]"
                        Exit For
                    End If
                End If
            Next intCnt
        End If

        ' The record size comes from the length field of the first type-00 record in the file.
        For intCnt = 0 To intFileLength - 1
            If Chr(returnvalue(intCnt)) = ":" AndAlso Chr(returnvalue(intCnt + 7)) = "0" AndAlso Chr(returnvalue(intCnt + 8)) = "0" Then
                strRecSize = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                intRecSize = CInt("&H" & strRecSize)
                Exit For
            End If
        Next intCnt

        strLastAddr = ""
        strLastCount = ""
        ' Scanning back from the end record finds the last type-00 record; ptrStart marks it for
        ' the extended-address searches.
        For intCnt = ptrEnd - 1 To 1 Step -1
            If Chr(returnvalue(intCnt)) = ":" And Chr(returnvalue(intCnt + 7)) = "0" And Chr(returnvalue(intCnt + 8)) = "0" Then
                strLastCount = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                strLastAddr = Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4)) & Chr(returnvalue(intCnt + 5)) & Chr(returnvalue(intCnt + 6))
                ptrStart = intCnt
                Exit For
            End If
        Next intCnt
        If strLastAddr = "" Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If
        For intCnt = ptrStart - 1 To 1 Step -1
            If Chr(returnvalue(intCnt)) = ":" And Chr(returnvalue(intCnt + 7)) = "0" And Chr(returnvalue(intCnt + 8)) = "2" Then 'Get Ext Addr
                ' Appending "0" multiplies the segment value by 16. Example: "1000" becomes
                ' &H10000 = 65536.
                StrAddrUppB = Chr(returnvalue(intCnt + 9)) & Chr(returnvalue(intCnt + 10)) & Chr(returnvalue(intCnt + 11)) & Chr(returnvalue(intCnt + 12)) & "0"
                ptrStart = intCnt
                Exit For
            End If
        Next intCnt
        ' If a 02 record was found, this search starts before it; otherwise it starts before the
        ' last data record.
        For intCnt = ptrStart - 1 To 1 Step -1
            If Chr(returnvalue(intCnt)) = ":" And Chr(returnvalue(intCnt + 7)) = "0" And Chr(returnvalue(intCnt + 8)) = "4" Then 'Get Ext Addr
                ' Appending "0000" multiplies the value by 65536. Both upper parts default to "0"
                ' when no such record exists.
                StrAddrUppA = Chr(returnvalue(intCnt + 9)) & Chr(returnvalue(intCnt + 10)) & Chr(returnvalue(intCnt + 11)) & Chr(returnvalue(intCnt + 12)) & "0000"
                Exit For
            End If
        Next intCnt
        Try
            intLastAddr = "&H" & strLastAddr

            intAddrUppB = "&H" & StrAddrUppB
            intAddrUppA = "&H" & StrAddrUppA

            intLastCount = "&H" & strLastCount
        Catch ex As Exception
            strCmdStatus = "Not Found"
            Exit Sub
        End Try
        ' Example: a last data record at FFF0 with length 10, plus a 04 record of 0001, gives FFF0
        ' + 10 + 10000 = 20000 hex.
        intBlockSize = intLastAddr + intLastCount + intAddrUppB + intAddrUppA
        strBlockSize = Hex(intBlockSize)
        strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize
        strFileFormat = strFileFormat & vbCrLf & "Record size is [Dec]" & intRecSize & " [Hex]" & Hex(intRecSize)
        strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
        Beep()
        MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
    End Sub

    ''' <summary>
    ''' Recognizes 14-byte text records: four address characters, a space (0x20), eight '0'/'1'
    ''' characters and a CR (0x0D). The label is STX when byte 2 comes just before the first record,
    ''' and the presence of byte 3 in the last five bytes must agree with that label. The last
    ''' record's address, read as decimal, plus one is the block size.
    ''' </summary>
    Sub Check_Spectrum_Format(ByVal intFileLength As Integer, ByVal returnvalue() As Byte)
        Dim intCnt As Integer
        Dim intBlockSize As Integer
        Dim ptrStart As Integer = 0
        Dim strFileFormat As String
        Dim strLastRec As String = ""
        Dim strBlockSize As String = ""
        Dim foundETX As Boolean = False
        Dim ii As Integer

        strFileFormat = ""
        strCmdStatus = "Not Found"
        Dim intTmp1 As Integer = 0
        ' The first record whose eight middle characters are all binary digits sets ptrStart. A
        ' failed candidate resets the status and the scan goes on.
        For ii = 0 To intFileLength - 20
            If returnvalue(ii + 4) = &H20 AndAlso returnvalue(ii + 13) = &HD Then
                ptrStart = ii
                For intCnt = ii + 5 To ii + 12
                    If Chr(returnvalue(intCnt)) = "0" Or Chr(returnvalue(intCnt)) = "1" Then
                        strCmdStatus = "Found"
                    Else
                        strCmdStatus = "Not Found"
                        Exit For
                    End If
                Next intCnt
            End If
            If strCmdStatus = "Found" Then Exit For
        Next ii

        If strCmdStatus = "Not Found" Then Exit Sub

        ' A first record at index 0 has no preceding byte and so is NOSTX.
        If ptrStart > 0 Then
            If returnvalue(ptrStart - 1) = &H2 Then
                strFileFormat = "Likely SPECT-STX [12]"
            Else
                strFileFormat = "Likely SPECT-NOSTX [13]"
            End If

        Else
            strFileFormat = "Likely SPECT-NOSTX [13]"
        End If
        ' foundETX ends True only if byte 3 is among the last five bytes, because finding one
        ' exits the loop.
        For intCnt = intFileLength - 1 To intFileLength - 5 Step -1
            Debug.Print(returnvalue(intCnt))
            If returnvalue(intCnt) = &H3 Then
                foundETX = True
                Exit For
            Else
                foundETX = False
            End If
        Next intCnt
        ' An STX file must end with byte 3 and a NOSTX file must not; a mismatch rejects it.
        If foundETX = True And strFileFormat <> "Likely SPECT-STX [12]" Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If
        If foundETX = False And strFileFormat <> "Likely SPECT-NOSTX [13]" Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If

        ' The first match from the end, the last record, is kept.
        For intCnt = intFileLength - 14 To intFileLength - 30 Step -1
            If returnvalue(intCnt + 4) = &H20 AndAlso returnvalue(intCnt + 13) = &HD Then
                Debug.Print(returnvalue(intCnt))
                strLastRec = Chr(returnvalue(intCnt)) & Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2)) & Chr(returnvalue(intCnt + 3))
                Exit For
            End If
        Next intCnt
        Try
            ' CInt reads the address as a decimal string. Example: "1023" gives a block of 1024,
            ' hex "400". An empty or non-numeric address rejects the file.
            intBlockSize = CInt(strLastRec) + 1
        Catch ex As Exception
            strCmdStatus = "Not Found"
            Exit Sub
        End Try

        strLastRec = Hex(intBlockSize)
        strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strLastRec
        strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strLastRec)
        Beep()
        MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
        strCmdStatus = "Found"
    End Sub

    ''' <summary>
    ''' Finds a header where '0' or 'K' is followed by '7' 13 bytes on and 'F' 18 bytes on, and
    ''' requires ':' among the last five bytes. Address fields follow a '9' tag. The gap between the
    ''' first two addresses gives the record size, and the last address plus that gap gives the
    ''' block size.
    ''' </summary>
    Sub Check_TI_SDSMAC_Format(ByVal intFileLength As Integer, ByVal returnvalue() As Byte)
        Dim intCnt As Integer
        Dim intGapSize As Integer = 0
        Dim intBlockSize As Integer = 0
        Dim strBlockSize As String = ""
        Dim strFileFormat As String = ""
        Dim strFirstAddr As String = ""
        Dim intFirstAddr As Integer = 0
        Dim strSecondAddr As String = ""
        Dim intSecondAddr As Integer = 0
        Dim strLastRec As String = ""
        Dim intSizeLastAddrRec As Integer = 0
        Dim myfoundIndex As Integer

        strCmdStatus = "Not Found"

        ' The scan stops 20 bytes short of the end so intCnt + 18 stays in range.
        For intCnt = 0 To intFileLength - 20
            If Chr(returnvalue(intCnt)) = "0" Or Chr(returnvalue(intCnt)) = "K" Then
                If Chr(returnvalue(intCnt + 13)) = "7" AndAlso Chr(returnvalue(intCnt + 18)) = "F" Then
                    strFileFormat = "Likely TI SDSMAC [90] or SDSMAC-320 [4]"
                    myfoundIndex = intCnt
                    strCmdStatus = "Found"
                    Exit For
                End If
            End If
        Next intCnt

        If strCmdStatus <> "Found" Then Exit Sub

        ' The status is reset so the ':' search alone decides whether to go on.
        strCmdStatus = "Not Found"
        For intCnt = intFileLength - 1 To intFileLength - 5 Step -1
            If Chr(returnvalue(intCnt)) = ":" Then
                strCmdStatus = "Found"
                Exit For
            End If
        Next intCnt

        If strCmdStatus <> "Found" Then Exit Sub

        ' The first address tag must lie 19 to 25 bytes after the header start.
        For intCnt = myfoundIndex + 19 To myfoundIndex + 25
            If Chr(returnvalue(intCnt)) = "9" Then
                strFirstAddr = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2)) & Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4))
                Exit For
            End If
        Next intCnt


        For intCnt = myfoundIndex + 26 To intFileLength - 20
            If Chr(returnvalue(intCnt)) = "9" Then
                strSecondAddr = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2)) & Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4))
                Exit For
            End If
        Next intCnt
        Try
            intFirstAddr = "&H" & strFirstAddr
            intSecondAddr = "&H" & strSecondAddr
            ' Example: a first address of 0000 and a second of 0010 give a record size of 16.
            intGapSize = intSecondAddr - intFirstAddr
        Catch ex As Exception
            strCmdStatus = "Not Found"
            Exit Sub
        End Try

        ' The backward search reaches 20 + 5 * intGapSize bytes before the end, so the last tag
        ' must sit within that distance.
        For intCnt = intFileLength - 5 To intFileLength - 20 - (intGapSize * 5) Step -1
            If Chr(returnvalue(intCnt)) = "9" Then
                strLastRec = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2)) & Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4))
                Exit For
            End If
        Next intCnt
        Try
            intSizeLastAddrRec = "&H" & strLastRec
        Catch ex As Exception
            strCmdStatus = "Not Found"
            Exit Sub
        End Try
        ' Example: a last address of 03F0 (1008) plus a gap of 16 gives 1024, hex "400".
        intBlockSize = intSizeLastAddrRec + intGapSize
        strBlockSize = Hex(intBlockSize)
        strFileFormat = strFileFormat & vbCrLf & "Details below assume not SDSMAC-320"
        strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize
        strFileFormat = strFileFormat & vbCrLf & "Record size is [Dec]" & intGapSize & " [Hex]" & Hex(intGapSize)
        strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
        Beep()
        MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
        strCmdStatus = "Found"
    End Sub

    ''' <summary>
    ''' Reads an optional "S0" sign-on record and shows its data as text, and takes the address of
    ''' the first data record as a start offset. It then finds the sign-off record (S7, S8 or S9)
    ''' and the data record before it. The block size is that record's address plus its data bytes,
    ''' less the start offset. Which record types appear decides the label text.
    ''' </summary>
    Sub Check_Motorola_Format(ByVal intFileLength As Integer, ByVal returnvalue() As Byte)
        Dim intCnt As Integer
        Dim intLastAddr As Integer
        Dim intmemoryByte As Integer
        Dim intLastRecBytes As Integer
        Dim intcharCnt As Integer
        Dim intaddrType As Integer
        Dim intStartOffset As Integer
        Dim ptrSignOff As Integer
        Dim blnS3Found As Boolean
        Dim blnS2Found As Boolean
        Dim strBlockSize As String
        Dim strphyPartA As String
        Dim strFileFormat As String = ""
        Dim StrRecCount As String
        Dim strLastRec As String = ""
        Dim tmpStr As String = ""
        Dim intBlockSize As Integer
        Dim tmpStr1 As String
        Dim StrAddr As String
        Dim intCnt3 As Integer
        Dim Evidence() As Byte = {&H35, 30, 30, &H2A, 30, 30, 30, 30, &H22, _
        &H22, &H22, &H1F, &H23, &H22, &H22, &H1F, &H20, 30, _
        &H22, &H27, &H20, &H2E, &H22, &H2E, &H2E, &H21}
        tmpStr = ""
        ' Each "S0" candidate must be followed by CR LF right after its last character, which is
        ' located from its count field.
        For intCnt = 0 To intFileLength - 2
            If Chr(returnvalue(intCnt)) = "S" And Chr(returnvalue(intCnt + 1)) = "0" Then
                intCnt3 = intCnt
                Try
                    intcharCnt = CInt("&H" & Chr(returnvalue(intCnt3 + 2)) & Chr(returnvalue(intCnt3 + 3)))
                Catch ex As Exception
                    strCmdStatus = "Not Found"
                    Exit Sub
                End Try
                ' A record of count n has n * 2 characters after the count, so its last character
                ' is at intCnt + 3 + n * 2 and the CR must follow. Example: count 6 puts the CR at
                ' intCnt + 16.
                If returnvalue(intCnt + 3 + intcharCnt * 2 + 1) = 13 And returnvalue(intCnt + 3 + intcharCnt * 2 + 2) = 10 Then
                    ' Data starts after the two address bytes at intCnt + 8, and the loop covers n
                    ' - 3 bytes, leaving out the checksum byte; zero bytes show as spaces.
                    ' Example: count 6 gives three characters.
                    For intCnt3 = intCnt + 8 To intCnt + 8 + (intcharCnt - 4) * 2 Step 2
                        If CInt("&H" & Chr(returnvalue(intCnt3)) & Chr(returnvalue(intCnt3 + 1))) = 0 Then
                            tmpStr = tmpStr & " "
                        Else
                            tmpStr = tmpStr & Chr(CInt("&H" & Chr(returnvalue(intCnt3)) & Chr(returnvalue(intCnt3 + 1))))
                        End If
                    Next intCnt3
                    tmpStr = "Optional SignOn found: '" & tmpStr & "'" & vbCrLf
                    Exit For
                End If
            Else
                ' Positions that are not "S0" reset intCnt3 to 0. After an accepted sign-on it is
                ' left just past its data, and the scans below start from it.
                intCnt3 = 0
            End If
        Next intCnt

        If tmpStr = "" Then tmpStr = "No Optional SignOn found" & vbCrLf

        intaddrType = 0
        intStartOffset = 0
        tmpStr1 = ""
        Try
            ' The first record after a CR LF must be S1, S2 or S3, with 4, 6 or 8 address digits
            ' starting six bytes after the CR; any other type rejects the file. Example: S2 with
            ' address "010000" gives an offset of 65536.
            For intCnt = intCnt3 To intFileLength - 4
                If returnvalue(intCnt) = 13 And returnvalue(intCnt + 1) = 10 And Chr(returnvalue(intCnt + 2)) = "S" Then
                    If Chr(returnvalue(intCnt + 3)) = "1" Then
                        intaddrType = 4
                    ElseIf Chr(returnvalue(intCnt + 3)) = "2" Then
                        intaddrType = 6

                    ElseIf Chr(returnvalue(intCnt + 3)) = "3" Then
                        intaddrType = 8
                    Else
                        strCmdStatus = "Not Found"
                        Exit Sub
                    End If
                    For intCnt3 = intCnt + 6 To intCnt + 6 + intaddrType - 1
                        tmpStr1 = tmpStr1 & Chr(returnvalue(intCnt3))
                    Next intCnt3
                    intStartOffset = CInt("&H" & tmpStr1)
                    Exit For
                End If
            Next intCnt
        Catch ex As Exception
            strCmdStatus = "Not Found"
            Exit Sub
        End Try

        ' An offset of 0 is not reported.
        If intStartOffset <> 0 Then
            tmpStr = tmpStr & "Start Address Offset [Dec]" & intStartOffset & " [Hex]" & tmpStr1 & vbCrLf
        End If

        blnS2Found = False
        blnS3Found = False
        ' These flags only choose the wording of the S9 label below.
        For intCnt = intCnt3 To intFileLength - 4
            If returnvalue(intCnt) = 13 And returnvalue(intCnt + 1) = 10 And Chr(returnvalue(intCnt + 2)) = "S" And Chr(returnvalue(intCnt + 3)) = "3" Then
                blnS3Found = True
                Exit For
            End If
        Next intCnt
        For intCnt = intCnt3 To intFileLength - 4
            If returnvalue(intCnt) = 13 And returnvalue(intCnt + 1) = 10 And Chr(returnvalue(intCnt + 2)) = "S" And Chr(returnvalue(intCnt + 3)) = "2" Then
                blnS2Found = True
                Exit For
            End If
        Next intCnt

        ptrSignOff = 0
        strphyPartA = "030000"
        ' Pairs are read as the character before intCnt and the one at it, so ptrSignOff ends on
        ' the type digit. An S7 or S8 record fixes the label.
        For intCnt = intFileLength - 8 To 1 Step -1
            tmpStr1 = ""
            tmpStr1 = Chr(returnvalue(intCnt - 1)) & Chr(returnvalue(intCnt))
            If tmpStr1 = "S7" Or tmpStr1 = "S8" Then
                tmpStr = tmpStr & tmpStr1 & " Signoff found." & vbCrLf & vbCrLf & "Likely Motorola 32-Bit (S3) [95]."
                ptrSignOff = intCnt
                Exit For
            End If
        Next intCnt
        ' Only when there is no S7 or S8 is S9 looked for; the S3 and S2 flags then narrow the
        ' label.
        If ptrSignOff = 0 Then
            For intCnt = intFileLength - 8 To 1 Step -1
                If Chr(returnvalue(intCnt - 1)) = "S" And Chr(returnvalue(intCnt)) = "9" Then
                    tmpStr = tmpStr & "S9 Signoff found." & vbCrLf & vbCrLf
                    ptrSignOff = intCnt
                    If blnS3Found = True Then
                        tmpStr = tmpStr & "Likely Motorola 32-Bit (S3) [95]."
                    ElseIf blnS2Found = True Then
                        tmpStr = tmpStr & "Likely EXORmacs[87] or Motorola 32-Bit (S3) [95]."
                    Else
                        tmpStr = tmpStr & "Likely EXORcisor[82], EXORmacs[87] or Motorola 32-Bit (S3) [95]."
                        Exit For
                    End If
                End If
            Next intCnt
        End If
        intCnt = ptrSignOff
        ' The sign-off is rejected only when the character after the type digit is not '0' and the
        ' one after that is not '3'; either one matching keeps it.
        If Chr(returnvalue(intCnt + 1)) <> "0" And Chr(returnvalue(intCnt + 2)) <> "3" Then
            tmpStr = "SignOff not Found"
        End If
        If tmpStr = "SignOff not Found" Then
            strCmdStatus = "Not Found"
            Exit Sub
        End If
        If ptrSignOff <> 0 Then
            StrAddr = ""
            Try
                ' The nearest S1, S2 or S3 before the sign-off is the last data record. Its count
                ' less the address bytes and checksum gives its data bytes: n - 3, n - 4 or n - 5.
                For intCnt = ptrSignOff - 1 To 1 Step -1
                    If Chr(returnvalue(intCnt - 1)) = "S" And Chr(returnvalue(intCnt)) = "1" Then
                        strBlockSize = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                        intmemoryByte = CInt("&H" & strBlockSize) - 3
                        StrAddr = Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4)) & Chr(returnvalue(intCnt + 5)) & Chr(returnvalue(intCnt + 6))
                        StrRecCount = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                        intLastRecBytes = CInt("&H" & StrRecCount) - 3
                        Exit For

                    ElseIf Chr(returnvalue(intCnt - 1)) = "S" And Chr(returnvalue(intCnt)) = "2" Then
                        strBlockSize = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                        intmemoryByte = CInt("&H" & strBlockSize) - 4
                        StrAddr = Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4)) & Chr(returnvalue(intCnt + 5)) & Chr(returnvalue(intCnt + 6)) & Chr(returnvalue(intCnt + 7)) & Chr(returnvalue(intCnt + 8))
                        StrRecCount = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                        intLastRecBytes = CInt("&H" & StrRecCount) - 4
                        Exit For
                    ElseIf Chr(returnvalue(intCnt - 1)) = "S" And Chr(returnvalue(intCnt)) = "3" Then
                        strBlockSize = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                        intmemoryByte = CInt("&H" & strBlockSize) - 5
                        StrAddr = Chr(returnvalue(intCnt + 3)) & Chr(returnvalue(intCnt + 4)) & Chr(returnvalue(intCnt + 5)) & Chr(returnvalue(intCnt + 6)) & Chr(returnvalue(intCnt + 7)) & Chr(returnvalue(intCnt + 8)) & Chr(returnvalue(intCnt + 9)) & Chr(returnvalue(intCnt + 10))
                        StrRecCount = Chr(returnvalue(intCnt + 1)) & Chr(returnvalue(intCnt + 2))
                        intLastRecBytes = CInt("&H" & StrRecCount) - 5
                        Exit For
                    End If
                Next intCnt
            Catch ex As Exception
                strCmdStatus = "Not Found"
                Exit Sub
            End Try
            If StrAddr = "" Then
                strCmdStatus = "Not Found"
                Exit Sub
            Else
                Try
                    intLastAddr = CInt("&H" & StrAddr)
                Catch ex As Exception
                    strCmdStatus = "Not Found"
                    Exit Sub
                End Try

                ' Example: start offset 10000, last S2 record at 01FFF0 with count 14 (16 data
                ' bytes) gives 1FFF0 + 10 - 10000 = 10000 hex.
                intBlockSize = intLastAddr + intLastRecBytes - intStartOffset
                strBlockSize = Hex(intBlockSize)
                strFileFormat = tmpStr & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize
                strFileFormat = strFileFormat & vbCrLf & "Record size is [Dec]" & intmemoryByte & " [Hex]" & Hex(intmemoryByte)
                strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
                Beep()
                MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
                strCmdStatus = "Found"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts a file whose first six bytes match one of two fixed signatures. The "Short" form
    ''' stores the size in bytes 6 to 9 and the "Long" form in bytes 6 to 13. Each of those bytes is
    ''' turned to text with Hex, and the pieces are joined and parsed as one hex number.
    ''' </summary>
    Sub Check_Binary_Format(ByVal intFileLength As Integer, ByVal returnvalue() As Byte)
        Dim Beg1() As Byte = {&H8, &H1C, &H2A, &H49, &H8, 0}
        Dim Beg2() As Byte = {&H8, &H1C, &H3E, &H6B, &H8, 0}
        Dim strSizeBytes(7) As String
        Dim dummyBeg(5) As Byte
        Dim tempSize As String = Hex(intFileLength)
        tempSize = tempSize.PadLeft(8, "0"c)
        Dim tempstartSizebuffer(8) As Byte
        Dim strFileFormat As String = ""
        Dim strBinFrmTyp As String = ""
        Dim intIDLine As Integer = 0
        Dim strBlockSize As String
        For intIDLine = 0 To 5
            Debug.Print(returnvalue(intIDLine))
            ' Both signatures share bytes 0, 1, 4 and 5. Once a byte matches only Beg2, the form
            ' stays Long for the rest, and a byte matching neither rejects the file.
            If returnvalue(intIDLine) = Beg1(intIDLine) And strBinFrmTyp <> "Long" Then
                strBinFrmTyp = "Short"
            ElseIf returnvalue(intIDLine) = Beg2(intIDLine) Then
                strBinFrmTyp = "Long"
            Else
                strCmdStatus = "Not Found"
                Exit Sub
            End If
        Next intIDLine

        strFileFormat = "Likely Binary [10]."
        strBlockSize = ""
        Dim intBlockSize As Integer
        If strBinFrmTyp = "Short" Then
            For intIDLine = 6 To 9
                ' Hex does not pad, so each byte adds one or two digits to the joined text.
                strBlockSize = strBlockSize & Hex(returnvalue(intIDLine))
            Next intIDLine
        Else
            For intIDLine = 6 To 13
                strBlockSize = strBlockSize & Hex(returnvalue(intIDLine))
            Next intIDLine
        End If
        Try
            ' Text that does not parse as an Integer rejects the file.
            intBlockSize = CInt("&H" & strBlockSize)
        Catch ex As Exception
            strCmdStatus = "Not Found"
            Exit Sub
        End Try
        strBlockSize = Hex(intBlockSize)
        strFileFormat = strFileFormat & vbCrLf & "Block Size is [Dec]" & intBlockSize & " [Hex]" & strBlockSize

        strFileFormat = strFileFormat & vbCrLf & EPROM_Type(strBlockSize)
        Beep()
        MsgBox(strFileFormat, MsgBoxStyle.OkOnly, "File: " & strNameOnly & strExtension)
        strCmdStatus = "Found"
    End Sub

    ''' <summary>
    ''' Turns a hex size string into a line naming the device of that size, with the size in decimal
    ''' and hex. Matching is on the exact text, so the string must be uppercase without leading
    ''' zeros, as Hex produces: "400" matches but "0400" does not. Power-of-two sizes from 20 to
    ''' 400000 hex are listed, and any other size gives the "Uncertain Device type!" text.
    ''' </summary>
    Function EPROM_Type(ByVal strBlockSize)
        Dim strblksize As String
        ' CInt with the "&H" prefix reads the argument as hex, so a non-hex argument throws here
        ' before any match. Example: "400" gives "[Dec]1024 [Hex]400".
        strblksize = "[Dec]" & CInt("&H" & strBlockSize) & " [Hex]" & strBlockSize
        Select Case strBlockSize
            Case "20"
                Return "Size of a 6330: " & strblksize
            Case "80"
                Return "Size of a 27S10: " & strblksize
            Case "100"
                Return "Size of a 6335: " & strblksize
            Case "200"
                Return "Size of a 2704: " & strblksize
            Case "400"
                Return "Size of a 2708: " & strblksize
            Case "800"
                Return "Size of a 2716: " & strblksize
            Case "1000"
                Return "Size of a 2732: " & strblksize
            Case "2000"
                Return "Size of a 2764: " & strblksize
            Case "4000"
                Return "Size of a 27128: " & strblksize
            Case "8000"
                Return "Size of a 27256: " & strblksize
            Case "10000"
                Return "Size of a 27512/8bit or 27c1024/16bit: " & strblksize
            Case "20000"
                Return "Size of a 27010/8bit or 27c2048/16bit: " & strblksize
            Case "40000"
                Return "Size of a 27c020/8bit or 27c4096/16bit: " & strblksize
            Case "80000"
                Return "Size of a 27c040: " & strblksize
            Case "100000"
                Return "Size of a 27c801: " & strblksize
            Case "200000"
                Return "Size of a 27c160: " & strblksize
            Case "400000"
                Return "Size of a 27c322: " & strblksize
            ' Check_AbsoluteBinary tests the first nine characters of this text to decide whether
            ' a size is known.
            Case Else
                Return "Uncertain Device type! " & strblksize
        End Select
    End Function

End Module
