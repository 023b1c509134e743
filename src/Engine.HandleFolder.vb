' Walks a folder tree recursively and writes one worksheet row for the folder and one per file
' beneath it through xlApp. File and subfolder names are sorted at every level. HandleFolder fills
' the ToAddString, ToAddInt, ToAddDates and ToAddLong slots at intAddNum before each NextLine
' call, with GetFileAttributes and GetFolderAttributes supplying the file and folder details.
' After each folder's files and again after each indent-1 subtree, it groups the rows just added.
' Row counters, the cancel flag and the file buffer are class-level state shared across the
' recursion.
Imports System.IO

Partial Public Class Engine

    ''' <summary>
    ''' Each call records the folder row, then its files, then recurses into subfolders at intIndent
    ''' + 1, so every folder row comes before its contents.
    ''' </summary>
    Sub HandleFolder(strFolder, intIndent)
        CurrentPath = "Now cataloguing " & strFolder
        UpdateForm()
        Dim strFile As String
        Dim lngFileIndex As Long
        Dim lngDirCount
        Dim strDirs() As Object
        Dim strDir As String
        With xlApp
            lngDirectories = lngDirectories + 1
            RowsToHighlight(lngDirectories, 1) = lngRowVirtual
            ' The highlight depth stored per folder is capped at 14, while lngmaxIndent keeps the
            ' uncapped maximum.
            If intIndent > 14 Then
                RowsToHighlight(lngDirectories, 2) = 14
            Else
                RowsToHighlight(lngDirectories, 2) = intIndent
            End If
            If intIndent > lngmaxIndent Then lngmaxIndent = intIndent
            ToAddString(intAddNum, 0) = lngRowVirtual - lngTitle
            ' This gives a "\"-prefixed path relative to Args: Args "C:\Data" (7) and folder
            ' "C:\Data\Sub" start at 9, giving "\Sub"; with blnIsRoot set, Args "C:\" starts at 4.
            ToAddString(intAddNum, 1) = "\" & Mid$(strFolder, Len(Args) + IIf(blnIsRoot, 1, 2), 999)

            On Error Resume Next
            ToAddString(intAddNum, 3) = "Folder"
            ToAddString(intAddNum, 5) = strFolder
            ' Starting one character earlier keeps the leading separator, so "C:\Data\Sub" gives
            ' "\Sub\". The top folder itself gives "" and stores "\". For root "C:\", the result
            ' would be "\\", and the trim below cuts it back to "\".
            If Mid$(strFolder, Len(Args) + IIf(blnIsRoot, 0, 1), 999) = "" Then
                ToAddString(intAddNum, 6) = "\"
            Else
                ToAddString(intAddNum, 6) = Mid$(strFolder, Len(Args) + IIf(blnIsRoot, 0, 1), 999) & "\"
                If Mid$(ToAddString(intAddNum, 6), Len(ToAddString(intAddNum, 6)) - 1, 2) = "\\" Then _
                ToAddString(intAddNum, 6) = Mid$(ToAddString(intAddNum, 6), 1, Len(ToAddString(intAddNum, 6)) - 1)
            End If

            ToAddInt(intAddNum, 1) = intIndent

            GetFolderAttributes(strFolder)
            On Error GoTo 0

            If intIndent = 0 Then
                xlApp.Range(.Cells(lngRowVirtual, 2), .Cells(lngRowVirtual, 2)).IndentLevel = 0
                xlApp.Range(.Cells(lngRowVirtual, 2), .Cells(lngRowVirtual, 2)).HorizontalAlignment = xlLeft
            Else
                xlApp.Range(.Cells(lngRowVirtual, 2), .Cells(lngRowVirtual, 2)).IndentLevel = intIndent * 2
            End If
            NextLine(False)

            ' The folder's own row marks where the grouping of its files starts once the loop has
            ' moved lngRowVirtual past them.
            lngRowFolder = lngRowVirtual
            ' Only top-level and first-level folders set the start of the larger group built after
            ' an indent-1 subtree finishes.
            If intIndent < 2 Then lngRowFolderIndentFrom = lngRowVirtual
            lngFolderCount = lngFolderCount + 1
            ' Mid from Len + 2 skips the folder and its separator: folder "C:\Data" (7) and
            ' "C:\Data\a.txt" give "a.txt". A folder that ends in "\", such as "C:\", skips one less.
            FolPathLength = Len(strFolder) + IIf(Right(strFolder, 1) = "\", 1, 2)

            blnAccess = AccessFiles(strFolder)
            If blnAccess = True Then
                intFileLimit = 1500
                ReDim strFiles(intFileLimit)
                lngFileCounter = 1
                ' A path with no "\", such as "C:", gets one appended so the drive root is listed
                ' and not the drive's current directory.
                For Each strFile In My.Computer.FileSystem.GetFiles(strFolder & If(InStr(strFolder, "\") = 0, "\", ""))
                    strFiles(lngFileCounter) = strFile
                    lngFileCounter = lngFileCounter + 1
                    ' Filling starts at index 1, and the buffer grows by 5000 just before the next
                    ' write would pass its upper bound.
                    If lngFileCounter = intFileLimit Then
                        intFileLimit = intFileLimit + 5000
                        ReDim Preserve strFiles(intFileLimit)
                        UpdateForm()
                    End If
                Next
                lngFileCount = lngFileCounter - 1
                ReDim Preserve strFiles(lngFileCount)
                ' Slot 0 is never filled and stays Nothing, which the default comparer sorts
                ' first, so sorted names remain at 1 to lngFileCount.
                Array.Sort(strFiles)
                For lngFileIndex = 1 To lngFileCount
                    strCurrentFile = strFiles(lngFileIndex)

                    ToAddString(intAddNum, 0) = lngRowVirtual - lngTitle
                    ToAddString(intAddNum, 1) = Mid$(strCurrentFile, FolPathLength, 999)
                    ToAddString(intAddNum, 2) = ""

                    ToAddString(intAddNum, 5) = strCurrentFile

                    GetFileAttributes(strCurrentFile, intIndent)

                    If Mid$(strFolder, Len(Args) + IIf(blnIsRoot, 0, 1), 999) = "" Then
                        ToAddString(intAddNum, 6) = "\"
                    Else
                        ToAddString(intAddNum, 6) = Mid$(strFolder, Len(Args) + IIf(blnIsRoot, 0, 1), 999) & "\"
                        If Mid$(ToAddString(intAddNum, 6), Len(ToAddString(intAddNum, 6)) - 1, 2) = "\\" Then _
                        ToAddString(intAddNum, 6) = Mid$(ToAddString(intAddNum, 6), 1, Len(ToAddString(intAddNum, 6)) - 1)
                    End If

                    NextLine(False)
                    ' Cancelling here leaves the loop before the grouping below, so a partly
                    ' listed folder is not grouped.
                    If myShouldCancel = True Then Exit Sub
                Next
            End If

            ' Rows exist past the folder row only when files were written, and those rows are
            ' grouped one level deeper than the folder.
            If lngRowFolder <> lngRowVirtual Then
                xlApp.Rows(lngRowFolder & ":" & lngRowVirtual - 1).Group
                xlApp.Range(.Cells(lngRowFolder, 2), .Cells(lngRowVirtual, 2)).IndentLevel = intIndent * 2 + 2
            End If
        End With

        ShouldIUpdateForm()

        If blnAccess = True Then
            ' Subfolders are counted first so the array can be sized, then filled from index 1,
            ' leaving slot 0 empty as with the files.
            lngFileCount = My.Computer.FileSystem.GetDirectories(strFolder & If(InStr(strFolder, "\") = 0, "\", "")).Count
            ReDim strDirs(lngFileCount)
            lngFileCounter = 1
            For Each strDir In My.Computer.FileSystem.GetDirectories(strFolder & If(InStr(strFolder, "\") = 0, "\", ""))
                strDirs(lngFileCounter) = strDir
                lngFileCounter = lngFileCounter + 1
            Next
            Array.Sort(strDirs)
            For lngDirCount = 1 To lngFileCount
                If Not myShouldCancel Then
                    HandleFolder(strDirs(lngDirCount), intIndent + 1)
                End If
            Next
        End If
        ' Once a first-level folder and all of its subfolders are done, every row from the start
        ' marker to the last written row forms one outer group.
        If intIndent = 1 And Not lngRowVirtual = lngRowFolderIndentFrom Then
            xlApp.Rows(lngRowFolderIndentFrom & ":" & lngRowVirtual - 1).Group
            lngRowFolder = 0
        End If
        If intIndent = 1 And Not lngRowFolder = lngRowActual Then lngRowFolder = 0

    End Sub

    Sub ShouldIUpdateForm()
        ' The form is refreshed only when more than one second separates now from timTime3.
        timTime2 = Now()
        timResult = timTime2 - timTime3
        If timResult.Duration.TotalSeconds > 1 Then UpdateForm()
    End Sub

    Sub GetFileAttributes(strCurrentFile, intIndent)
        Try
            fiCurrentFile = New FileInfo(strCurrentFile)
            lngFileSize = fiCurrentFile.Length
            ' Sizes above Int32.MaxValue go to the long slot and set ToAddLongUsed, because CInt
            ' would overflow.
            If lngFileSize > 2147483647 Then
                ToAddLong(intAddNum, 0) = lngFileSize
                ToAddLongUsed = True
            Else
                ToAddInt(intAddNum, 0) = CInt(lngFileSize)
            End If
            ' Files sit one level deeper than the folder that holds them.
            ToAddInt(intAddNum, 1) = intIndent + 1

            ToAddDates(intAddNum, 0) = fiCurrentFile.CreationTime
            ToAddDates(intAddNum, 1) = fiCurrentFile.LastWriteTime
            ToAddDates(intAddNum, 2) = fiCurrentFile.LastAccessTime


            ToAddString(intAddNum, 3) = fiCurrentFile.Extension

            ToAddString(intAddNum, 4) = ConvertAttributes(fiCurrentFile.Attributes)

        Catch ex As Exception
            ToAddString(intAddNum, 4) = "File path too long."

            ToAddInt(intAddNum, 0) = -1
            ToAddInt(intAddNum, 1) = -1
            ToAddDates(intAddNum, 0) = Nothing
            ToAddDates(intAddNum, 1) = Nothing
            ToAddDates(intAddNum, 2) = Nothing
        End Try


    End Sub

    Dim objMetaData As Object
    ''' <summary>
    ''' The parameter hides the field of the same name. Items are joined with "; ", so {"a","b"}
    ''' gives "a; b", and Nothing gives "". Errors during enumeration are skipped.
    ''' </summary>
    Sub AddValueAsObject(ByRef strOutput As Object, ByVal objMetaData As Object)
        On Error Resume Next
        Dim strValue
        strOutput = ""
        If IsNothing(objMetaData) Then Exit Sub
        For Each strValue In objMetaData
            If strOutput <> "" Then strOutput = strOutput & "; "
            strOutput = strOutput & strValue
        Next
    End Sub

    ''' <summary>
    ''' Codes 0 to 2 become labels and 3 becomes empty, while any other value is returned unchanged.
    ''' </summary>
    Function strPriority(strResult)
        Select Case strResult
            Case 0 : Return "Low"
            Case 1 : Return "Normal"
            Case 2 : Return "High"
            Case 3 : Return ""
            Case Else : Return strResult
        End Select
    End Function
End Class
