Imports System.Globalization.NumberStyles
Imports System.Globalization.NumberFormatInfo

''' <summary>
''' Both handlers rely on OpenFile setting strFileName, strPath, strExtension and strFileStatus
''' before any of them are read.
''' </summary>
Public Class frmSplitImage

    ''' <summary>
    ''' Event handler. Call OpenFile (which sets strFileName, strPath, and strExtension) 
    ''' then read the file into a byte array and manipulate & write the array  
    ''' to two new files.  The "_a_" file name contains the first 50% of the original
    ''' file and the "_b_" file name contains the second 50% of the original file.
    ''' </summary>
    Private Sub btnSplitFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSplitFile.Click

        OpenFile("X")
        If strFileStatus = "Cancel" Then Exit Sub
        Dim myBytes As Byte()

        myBytes = My.Computer.FileSystem.ReadAllBytes(strFileName)


        Dim strLeft As String = ""
        Dim strRight As String = ""
        Dim v As String
        Dim strResult As String = ""
        Dim intFLen, intExtlen, intMyLen, intPathLen As Integer

        Dim i As Double

        Dim total As Long

        intExtlen = Len(strExtension)
        intMyLen = myBytes.Length
        intFLen = Len(strFileName)
        intPathLen = Len(strPath)
        ' Takes the bare name, assuming strFileName is strPath, then the name, then strExtension;
        ' with lengths 8, 16 and 4, characters 9 to 12 are kept.
        Dim extLessFN As String = Mid(strFileName, intPathLen + 1, intFLen - intPathLen - intExtlen)

        Dim newData(intMyLen \ 2 - 1) As Byte            ' array 1/2 size of original
        strResult = "Path: " + strPath + ControlChars.NewLine

        '-----------------------------------------------------------------------
        '  For loop before first call to WriteAllBytes.... Buluid array of 1/2 the
        '  original file.
        '-----------------------------------------------------------------------
        total = 0
        For i = 0 To intMyLen \ 2 - 1
            newData(i) = myBytes(i)
            total += newData(i)              ' used to calc unique number for file
        Next i

        strLeft = Strings.Left(extLessFN, intFLen - intExtlen)                      ' extract file name without extension and path
        ' The tag is the low four hex digits of the byte sum, e.g. a sum of &H1A2B3 gives "A2B3";
        ' sums under &H1000 give shorter tags, and an empty half gives "0".
        strLeft += "_a_" + Strings.Right(Hex(total), 4) + strExtension    ' create new name with calc # plus original extension


        If IO.File.Exists(strPath + strLeft) = True Then            ' opps - file already exists - error handling

            v = MsgBox("The file already exists. Replace?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Replace File?")

            If v = vbNo Then Exit Sub


        End If

        ' Append is False, so an existing file the user agreed to replace is overwritten.
        My.Computer.FileSystem.WriteAllBytes(strPath + strLeft, newData, False)


        '-----------------------------------------------------------------------
        '  For loop before second call to WriteAllBytes.... Build second array of 
        '  1/2 the original file.
        '-----------------------------------------------------------------------
        total = 0
        ' An odd last byte goes to this second part, so the buffer is sized for the rest.
        ReDim newData(intMyLen - intMyLen \ 2 - 1)
        For i = 0 To intMyLen - intMyLen \ 2 - 1
            ' Offset by half the length, so for an 8-byte image this pass copies indexes 4 to 7
            ' into the resized buffer.
            newData(i) = myBytes(i + intMyLen \ 2)
            total += newData(i)              ' used to calc unique number for file
        Next i

        strRight = Strings.Left(extLessFN, intFLen - intExtlen)                        ' extract file name without extension and path
        strRight += "_b_" + Strings.Right(Hex(total), 4) + strExtension        ' create new name with calc # plus original extension

        ' Answering No here still leaves the _a_ file that was already written.
        If IO.File.Exists(strPath + strRight) = True Then           ' opps - file already exists - error handling

            v = MsgBox("The file already exists. Replace?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Replace File?")

            If v = vbNo Then Exit Sub

        End If

        My.Computer.FileSystem.WriteAllBytes(strPath + strRight, newData, False)

        Beep()
        strResult += strLeft + ControlChars.NewLine + strRight


        MsgBox("Split Files:" + ControlChars.NewLine + strResult, MsgBoxStyle.OkOnly, "Saved Split Files")

    End Sub
    ''' <summary>
    ''' Event handler. Call OpenFile (which sets strFileName, strPath, and strExtension) 
    ''' prompting user to first select the first part of an EPROM image. Next ask user 
    ''' to select a second file, which is appended after the first one.
    ''' Write the new combined data to a combined file. 
    ''' The newly created file name will be generated from the string
    ''' "CombinedFile_" + the 4 character calculated checksum (based on
    ''' data writern to new file) + saved extension of the selected file.
    ''' </summary>
    Private Sub btnCombineFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCombineFiles.Click

        OpenFile("X")                                   ' intially selected file (first half)
        If strFileStatus = "Cancel" Then Exit Sub
        Dim myBytes As Byte()

        myBytes = My.Computer.FileSystem.ReadAllBytes(strFileName)
        Dim len1 As Integer = myBytes.Length

        OpenFile("X")                                   ' second part of image 
        ' Cancelling the second prompt exits before anything is written.
        If strFileStatus = "Cancel" Then Exit Sub

        Dim myBytes2 As Byte()
        myBytes2 = My.Computer.FileSystem.ReadAllBytes(strFileName)
        Dim len2 As Integer = myBytes2.Length
        ' The output is the first file followed by the second; two empty files give a zero-length
        ' array.
        Dim newData((len1 + len2) - 1) As Byte

        Dim i, j As Integer
        Dim total As Long

        For i = 0 To len1 - 1
            newData(i) = myBytes(i)
        Next

        For j = 0 To len2 - 1
            newData(j + len1) = myBytes2(j)
        Next

        Dim strT As String = ""
        Dim intExtlen, intMyLen, intFLen, intPathLen As Integer
        Dim combinedFile, combinedFileNum As String
        Dim v As String

        total = 0
        For i = 0 To newData.Length - 1
            total += newData(i)              ' used to calc unique number for file
        Next

        ' Same tag rule as the split, computed over the whole combined data.
        combinedFileNum = Strings.Right(Hex(total), 4)
        intExtlen = Len(strExtension)
        intMyLen = newData.Length
        intFLen = Len(strFileName)
        intPathLen = Len(strPath)
        ' strPath and strExtension now come from the second selected file, since the second
        ' OpenFile call replaced them.
        combinedFile = "CombinedFile_" + combinedFileNum + strExtension


        ' From here strFileName holds the output path, not the second input.
        strFileName = strPath + combinedFile

        If IO.File.Exists(strFileName) = True Then

            v = MsgBox("The file already exists. Replace?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Replace File?")

            If v = vbNo Then Exit Sub

        End If

        My.Computer.FileSystem.WriteAllBytes(strFileName, newData, False)


        Beep()
        strT = "Path: " + strPath + ControlChars.NewLine
        strT += "File name: " + combinedFile
        MsgBox("Saved File:" + ControlChars.NewLine + strT, MsgBoxStyle.OkOnly, "Saved Combined File")

    End Sub

End Class
