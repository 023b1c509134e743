' Engine turns coded item property values into display text, reads folder timestamps and attribute
' letters, and buffers rows before writing them to a worksheet through xlApp. Callers fill row
' intAddNum of the ToAdd arrays and then call NextLine, which moves to the next buffer row.
' NextLine writes the whole block starting at sheet row lngRowActual when the buffer fills or when
' a write is forced. It then clears the arrays and reports progress through UpdateForm. Between
' writes, UpdateForm runs at most about once a second, timed from timTime3, which UpdateForm
' itself resets.
Partial Public Class Engine

#Region "Translate values to text"
    ''' <summary>
    ''' Codes 0 to 3 become labels, and any other value is returned unchanged. Each translator in
    ''' this region follows the same pattern, and several of them map one code to an empty string so
    ''' that the cell stays blank.
    ''' </summary>
    Function strSensitivity(ByVal strResult)
        Select Case strResult
            Case 0
                Return "Personal"
            Case 1
                Return "Private"
            Case 2
                Return "Confidential"
            Case 3
                Return "Normal"
            Case Else
                Return strResult
        End Select
    End Function
    ''' <summary>
    ''' The literal #12:00:00 AM# is midnight on the default date, so an unset date becomes an empty
    ''' string and any real date is returned as it is.
    ''' </summary>
    Function strDate(ByVal strResult)
        Select Case strResult
            Case #12:00:00 AM#
                Return ""
            Case Else
                Return strResult
        End Select
    End Function
    ''' <summary>
    ''' Only the strings "True" and "False" are matched, giving "Y" and "N"; any other input passes
    ''' through.
    ''' </summary>
    Function strBoolean(ByVal strResult)
        Select Case strResult
            Case "True"
                Return "Y"
            Case "False"
                Return "N"
            Case Else
                Return strResult
        End Select
    End Function
    ''' <summary>
    ''' The cases are not in numeric order, but since every value is distinct the order has no
    ''' effect. Code 0 gives a blank cell.
    ''' </summary>
    Function strFlagIcon(ByVal strValue)
        Select Case strValue
            Case 5
                Return "Blue"
            Case 3
                Return "Green"
            Case 0
                Return ""
            Case 2
                Return "Orange"
            Case 1
                Return "Purple"
            Case 6
                Return "Red"
            Case 4
                Return "Yellow"
            Case Else
                Return strValue
        End Select
    End Function
    Function strFlagStatus(ByVal strValue)
        Select Case strValue
            Case 0
                Return "Complete"
            Case 1
                Return "Marked"
            Case 2
                Return ""
            Case Else
                Return strValue
        End Select
    End Function
    Function strMeetingStatus(ByVal strValue)
        Select Case strValue
            Case 4
                Return "Meeting cancelled"
            Case 3
                Return "Meeting cancelled but still in calendar"
            Case 1
                Return "Meeting scheduled"
            Case 5
                Return ""
            Case 0
                Return "No attendees"
            Case 2
                Return "Received"
            Case Else
                Return strValue
        End Select
    End Function
    Function strBusyStatus(ByVal strValue)
        Select Case strValue
            Case 2
                Return "Busy"
            Case 0
                Return "Free"
            Case 4
                Return ""
            Case 3
                Return "Out of Office"
            Case 1
                Return "Tentative"
            Case Else
                Return strValue
        End Select
    End Function
    Function strResponseStatus(ByVal strValue)
        Select Case strValue
            Case 2
                Return "Meeting accepted."
            Case 3
                Return "Meeting declined."
            Case 5
                Return ""
            Case 4
                Return "Recipient has not responded"
            Case 0
                Return "Organiser"
            Case 1
                Return "Tentatively accepted"
            Case Else
                Return strValue
        End Select
    End Function
    Function strSelectedMailingAddress(ByVal strValue)
        Select Case strValue
            Case 0
                Return "Business"
            Case 1
                Return "Home"
            Case 3
                Return ""
            Case 2
                Return "Other"
            Case Else
                Return strValue
        End Select
    End Function
    Function strGender(ByVal strValue)
        Select Case strValue
            Case 0
                Return "Female"
            Case 1
                Return "Male"
            Case 2
                Return ""
            Case Else
                Return strValue
        End Select
    End Function
    Function strNoteColor(ByVal strValue)
        Select Case strValue
            Case 0
                Return "Blue"
            Case 1
                Return "Green"
            Case 5
                Return ""
            Case 2
                Return "Pink"
            Case 4
                Return "White"
            Case 3
                Return "Yellow"
            Case Else
                Return strValue
        End Select
    End Function
    ''' <summary>
    ''' Every input is returned unchanged.
    ''' </summary>
    Function strDelegator(ByVal strValue)
        Select Case strValue
            Case Else
                Return strValue
        End Select
    End Function
    Function strTaskDelegationState(ByVal strValue)
        Select Case strValue
            Case 3
                Return "Task accepted"
            Case 4
                Return "Task declined"
            Case 0
                Return "No match"
            Case 5
                Return ""
            Case 2
                Return "Task accepted"
            Case 1
                Return "Not responded"
            Case Else
                Return strValue
        End Select
    End Function
    Function strTaskOwnership(ByVal strValue)
        Select Case strValue
            Case 1
                Return "Delegated to another user"
            Case 0
                Return "Not assigned"
            Case 3
                Return ""
            Case 2
                Return "Current user"
            Case Else
                Return strValue
        End Select
    End Function
    Function strTaskStatus(ByVal strValue)
        Select Case strValue
            Case 2
                Return "Task completed"
            Case 4
                Return "Task deferred"
            Case 1
                Return "Task in progress"
            Case 5
                Return ""
            Case 0
                Return "Task not started"
            Case 3
                Return "Waiting on others"
            Case Else
                Return strValue
        End Select
    End Function
#End Region

    ''' <summary>
    ''' This writes to the current buffer row intAddNum: the three dates go into ToAddDates columns
    ''' 0 to 2, and the attribute letters go into ToAddString column 4. On any exception only the
    ''' string column is set, so the date columns keep their values from the last clear. Nothing
    ''' reaches the sheet until the next block write in NextLine.
    ''' </summary>
    Sub GetFolderAttributes(ByVal strFolder)
        Try
            With My.Computer.FileSystem.GetDirectoryInfo(strFolder)
                ToAddDates(intAddNum, 0) = .CreationTime
                ToAddDates(intAddNum, 1) = .LastWriteTime
                ToAddDates(intAddNum, 2) = .LastAccessTime
                ToAddString(intAddNum, 4) = ConvertAttributes(.Attributes)
            End With
        Catch ex As Exception
            ToAddString(intAddNum, 4) = "File path too long."
        End Try
    End Sub
    ''' <summary>
    ''' Success depends only on whether listing the files throws; the count is discarded. A
    ''' backslash is added only when the path contains no backslash at all, so "C:" becomes "C:\"
    ''' but "C:\a" is left as it is.
    ''' </summary>
    Function AccessFiles(ByVal strFolder)
        Try
            Dummy = My.Computer.FileSystem.GetFiles(strFolder & If(InStr(strFolder, "\") = 0, "\", "")).Count
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Letters always appear in the order R H S D A L Z. For example, 33 (1 + 32) gives "RA". A
    ''' value with only untested bits set, such as 128, gives an empty string rather than "-".
    ''' </summary>
    Function ConvertAttributes(ByVal att As Long)
        ' returns string containing converted attribute bytes, or "-" if nothing found
        If att = 0 Then Return "-"

        Dim result
        With Me
            result = .AttLet(att, 1, "R") & .AttLet(att, 2, "H")
            result &= .AttLet(att, 4, "S")
            ' 16 and 32 are the FileAttributes Directory and Archive bits.
            result &= .AttLet(att, 16, "D")
            result &= .AttLet(att, 32, "A")
            result &= .AttLet(att, 1024, "L")
            result &= .AttLet(att, 2048, "Z")
        End With
        Return result
    End Function
    ''' <summary>
    ''' The bitwise And result counts as True when it is nonzero. For example, 33 And 32 = 32
    ''' returns the letter, while 33 And 2 = 0 returns "".
    ''' </summary>
    Function AttLet(ByVal intAttBig, ByVal intAttSmall, ByVal strAtt)
        If intAttBig And intAttSmall Then
            Return strAtt
        Else
            Return ""
        End If
    End Function

#Region "Next Line Properties"

#End Region

#Region "Next Line Sub"
    ''' <summary>
    ''' Reaching lngMaximumRows only sets myShouldCancel; the current row is still counted and can
    ''' still be written.
    ''' </summary>
    Sub NextLine(Optional ByVal blnImport As Boolean = False)
        If lngRowActual >= lngMaximumRows Then
            myShouldCancel = True
        End If

        intAddNum += 1

        If Not blnImport Then
            ' A write is forced when intAddNum is an exact multiple of ToAddMaxRows. For example,
            ' with ToAddMaxRows = 100, intAddNum = 100 gives 1 = Int(1).
            blnImport = (intAddNum / ToAddMaxRows = Int(intAddNum / ToAddMaxRows)) And intAddNum > 0
        End If
        lngRowVirtual += 1
        If blnImport Then
            ' Each target range has intAddNum + 1 rows, so only the top rows of each array land in
            ' the sheet. Strings go to A to G, integers to H and I, and dates to J to L.
            xlApp.range("A" & lngRowActual).resize(intAddNum + 1, 7).value = ToAddString
            xlApp.range("H" & lngRowActual).resize(intAddNum + 1, 2).value = ToAddInt
            xlApp.range("J" & lngRowActual).resize(intAddNum + 1, 3).value = ToAddDates

            xlApp.range("N" & lngRowActual).resize(intAddNum + 1, ToAddMetaDataStringMaxCols + 1).value = ToAddMetadataString

            ' These values overwrite column H cell by cell only where they are nonzero. The loop
            ' has to run after the bulk integer write above, or that write would replace these
            ' values.
            If ToAddLongUsed Then
                ' The loop scans every buffer row, not just the rows filled in this block.
                For r = 0 To ToAddMaxRows
                    If ToAddLong(r, 0) <> 0 Then
                        xlApp.range("H" & lngRowActual + r).value = ToAddLong(r, 0)
                    End If
                Next
                ' ReDim without Preserve empties the array for the next block.
                ReDim ToAddLong(ToAddMaxRows, ToAddLongMaxCols)
                ToAddLongUsed = False
            End If

            ' The pointer moves by intAddNum and not intAddNum + 1. The last row written is the
            ' new, still-empty buffer row, and the next block overwrites it because its row 0
            ' starts there.
            lngRowActual += intAddNum
            intAddNum = 0

            UpdateForm()
            ' Every buffer array is cleared, including the metadata date and integer arrays that
            ' this method never writes.
            ReDim ToAddString(ToAddMaxRows, ToAddStringMaxCols)
            ReDim ToAddDates(ToAddMaxRows, ToAddDatesMaxCols)
            ReDim ToAddInt(ToAddMaxRows, ToAddIntMaxCols)
            ReDim ToAddMetadataString(ToAddMaxRows, ToAddMetaDataStringMaxCols)
            ReDim ToAddMetadataDates(ToAddMaxRows, ToAddMetaDataDatesMaxCols)
            ReDim ToAddMetadataInt(ToAddMaxRows, ToAddMetaDataIntMaxCols)
        Else
            ' Between block writes, progress is refreshed only once more than a second has passed
            ' since UpdateForm last set timTime3.
            timTime2 = Now
            timResult = timTime2 - timTime3
            If timResult.Duration.TotalSeconds > 1 Then
                UpdateForm()
            End If
        End If
    End Sub

    Sub UpdateForm()
        ' For example, lngRowVirtual = 120, lngTitle = 1, lngFolderCount = 19 and FileCountOffset
        ' = 0 give 100 files.
        FileCount = lngRowVirtual - lngTitle - lngFolderCount + FileCountOffset
        FolderCount = lngFolderCount

        timTime2 = Now
        timResult = timTime2 - timTime
        Time = timResult
        ' A zero elapsed time skips the rate so that nothing is divided by zero, and FileRate
        ' keeps its previous value.
        If timResult.Duration.TotalSeconds <> 0 Then
            answercalc = (lngRowVirtual - lngTitle - lngFolderCount) / timResult.Duration.TotalSeconds
            ' Rates above 99.5 are rounded to whole numbers, while lower rates keep one decimal.
            ' For example, 150.4 gives 150, and 12.34 gives Int(123.4 + 0.5) / 10 = 12.3.
            If answercalc > 99.5 Then
                FileRate = Int(answercalc + 0.5)
            Else
                FileRate = Int(answercalc * 10 + 0.5) / 10
            End If
        End If
        ' This resets the throttle reference that NextLine compares against.
        timTime3 = Now

        On Error GoTo 0
        RaiseEvent ProgressChanged(Me)
    End Sub


#End Region

End Class
