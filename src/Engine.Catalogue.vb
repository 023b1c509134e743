Imports System.Threading

Partial Public Class Engine

    Sub PLBCode()

            myShouldCancel = False

            '- Used to be: xlLeft = xlWorkbook.Application.Run("Excel.xlsx!LeftAlignment")
            'I presently have no code to perform justify and so on,  so best thing to do is to not reference the Workbook but to just set the values.
            xlCentre = -4108
            xlRight = -4152
            xlLeft = -4131

            'What font to use globally.
            FontName = "Arial"
            FontSize = 10

            'Because I want the Catalogue to be Font size 12 (with no spaces being 13)
            HeadingsFontSize = 12

            'The background colour that the column headings will be.
            HeadingsBackgroundColorIndex = 8

            'Colour of the (sub)folders
            FolderBackgroundColorIndex(0) = 7
            FolderBackgroundColorIndex(1) = 6
            FolderBackgroundColorIndex(2) = 4
            FolderBackgroundColorIndex(3) = 3
            FolderBackgroundColorIndex(4) = 8
            FolderBackgroundColorIndex(5) = 44
            FolderBackgroundColorIndex(6) = 45
            FolderBackgroundColorIndex(7) = 46
            FolderBackgroundColorIndex(8) = 34
            FolderBackgroundColorIndex(9) = 35
            FolderBackgroundColorIndex(10) = 33
            FolderBackgroundColorIndex(11) = 19
            FolderBackgroundColorIndex(12) = 20
            FolderBackgroundColorIndex(13) = 15
            FolderBackgroundColorIndex(14) = 16

            intAddNum = 0
            lngDirectories = 0

            blnAddTitles = True


        ' Every group flag is cleared here before the AddStart calls below read them.
        If True Then
            StandardCommon = False
            StandardAuthors = False
            StandardCategories = False
            StandardComments = False
            StandardTags = False
            StandardLessCommon = False

            DocumentCommon = False
            DocumentLessCommon = False

            Image = False
            PhotoCommon = False
            PhotoLessCommon = False
            PhotoGPS = False

            Media = False
            Audio = False
            Music = False
            Video = False
            RecordedTV = False

            Outlook = False
            Communication = False
            EmailCommon = False
            Calendar = False
            ContactCommon = False
            Task = False
            JournalNote = False
            EmailLessCommon = False
            ContactLessCommon = False
            CommunicationBody = False
        End If


        If chkStandard() Then

            AddStart(StandardCommon, startStandardCommon, lenStandardCommon)
            AddStart(StandardAuthors, startStandardAuthors, lenStandardAuthors)
            AddStart(StandardCategories, startStandardCategories, lenStandardCategories)
            AddStart(StandardComments, startStandardComments, lenStandardComments)
            AddStart(StandardTags, startStandardTags, lenStandardTags)
            AddStart(StandardLessCommon, startStandardLessCommon, lenStandardLessCommon)
        Else
            ' A startstart of 2 is the value checked after all the AddStart calls. If it is still
            ' 2 there, it and lenStandardCommon are reset to 0.
            lenStandardCommon = 2
            startstart = lenStandardCommon
        End If


        If chkDocument() Then

            AddStart(DocumentCommon, startDocumentCommon, lenDocumentCommon)
            AddStart(DocumentLessCommon, startDocumentLessCommon, lenDocumentLessCommon)

        End If

            If chkPhoto() Then
                AddStart(PhotoCommon, startPhotoCommon, lenPhotoCommon)
                AddStart(PhotoLessCommon, startPhotoLessCommon, lenPhotoLessCommon)
                AddStart(PhotoGPS, startPhotoGPS, lenPhotoGPS)
            End If

            AddStart(Image, startImage, lenImage)

            AddStart(Media, startMedia, lenMedia)
            AddStart(Audio, startAudio, lenAudio)
            AddStart(Music, startMusic, lenMusic)
            AddStart(Video, startVideo, lenVideo)
            AddStart(RecordedTV, startRecordedTV, lenRecordedTV)

            AddStart(Outlook, startOutlook, lenOutlook)
            AddStart(Communication, startCommunication, lenCommunication)
            AddStart(Calendar, startCalendar, lenCalendar)
            AddStart(JournalNote, startJournal, lenJournal)
            ' One flag, JournalNote, controls both the journal block and the note block.
            AddStart(JournalNote, startNote, lenNote)
            AddStart(Task, startTask, lenTask)
            AddStart(ContactCommon, startContactCommon, lenContactCommon)
            AddStart(ContactLessCommon, startContactLessCommon, lenContactLessCommon)
            AddStart(EmailCommon, startEmailCommon, lenEmailCommon)
            AddStart(EmailLessCommon, startEmailLessCommon, lenEmailLessCommon)

            ' This is taken before the CommunicationBody block is added, so strstartstart2 can end
            ' before the body columns that strstartstart includes.
            startstart2 = startstart
            If startstart2 = 2 Then
                lenStandardCommon = 0
                startstart2 = 0
            End If
            ' The value becomes a column index that starts from startMeta. For example,
            ' startstart2 of 20 with startMeta of 5 gives 24, and the reset case gives
            ' startMeta-1.
            startstart2 = (startstart2 - 1) + startMeta
            strstartstart2 = ColumnABC(startstart2)

            ' When EmailLessCommon is off, the body block is one column wide.
            If Not EmailLessCommon Then
                lenCommunicationBody = 1
            End If
            AddStart(CommunicationBody, startCommunicationBody, lenCommunicationBody)

            ' The array width uses startstart before it is changed to a column index below. ReDim
            ' bounds are inclusive, so this holds 201 rows by MaxCols+1 columns.
            ToAddMetaDataStringMaxCols = startstart
            ReDim ToAddMetadataString(ToAddMaxRows, ToAddMetaDataStringMaxCols)


            If startstart = 2 Then
                lenStandardCommon = 0
                startstart = 0
            End If
            startstart = (startstart - 1) + startMeta
            strstartstart = ColumnABC(startstart)

            Args = Command()

            ' Without a folder argument no workbook is created, and control goes to the closing
            ' flags.
            If Args = "" Then
                MsgBox("Thank you for installing Solrevia. To catalogue a folder, please right-hand click on it within Windows Explorer.")
            Else
                ' Only one character is removed at each step, so "D:\Music\" in quotes becomes
                ' D:\Music.
                Dim chkarg1 As String = Mid(Args, 1, 1)
                If chkarg1 = Chr(34) Or chkarg1 = Chr(32) Then
                    Args = Mid(Args, 2, Len(Args) - 1)
                End If
                Dim chklastchar As String = Mid(Args, Len(Args), 1)
                If chklastchar = Chr(34) Or chklastchar = Chr(32) Then
                    Args = Mid(Args, 1, Len(Args) - 1)
                End If
                Dim chklastchar2 As String = Mid(Args, Len(Args), 1)

                ' A drive root such as C:\ keeps its backslash, so it is not read as drive-relative.
                If (chklastchar2 = Chr(92) And Right(Args, 2) <> ":\") Or chklastchar2 = Chr(32) Then
                    Args = Mid(Args, 1, Len(Args) - 1)
                End If

                If Left(Args, 2) = "::" And Right(Args, 10) = "library-ms" Then

                    ' Each Right length must equal the length of the text it is compared with, for
                    ' example 20 for "Documents.library-ms", or the branch never matches.
                    ' Libraries not listed here are passed on unchanged.
                    If Right(Args, 20) = "Documents.library-ms" Then
                        Args = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                    ElseIf Right(Args, 16) = "Music.library-ms" Then
                        Args = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
                    ElseIf Right(Args, 19) = "Pictures.library-ms" Then
                        Args = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
                    End If
                End If

                blnIsRoot = False
                If Mid(Args, Len(Args), 1) = Chr(92) Then blnIsRoot = True

                CurrentPath = "Opening Microsoft Excel."
                RaiseEvent ProgressChanged(Me)
                'Here we used to call for HandleFolder in subfunction xlapp_WorkbookAfterSave whose Advent is within the Save routine of the xlWorkbook.App.
                'This is my attempt to avoid having the file still locked when trying to open it again.
                Try
                    '** Creates a new application and selects a version.
                    xlApp = CreateObject("Excel.Application")
                    Dim xlVersion = xlApp.version
                    ' Versions 7.0 to 11.0 use the .xls sheet of 65536 rows and 256 columns. Both
                    ' row limits set here stay 206 rows below the real sheet size.
                    Select Case xlVersion
                        Case "7.0", "8.0", "9.0", "10.0", "11.0"
                            lngMaximumRows = 65330 'This is for Excel 2003 (or prior)

                            ' Column indexes past 255 do not fit in the 256 columns of the old
                            ' format. The jump to xlAppCreated still runs subTheEnd.
                            If startstart > 255 Then
                                MsgBox("Unable to catalogue this many Metadata fields in Excel 2003 (or prior).")
                                xlApp.Close()
                                GoTo xlAppCreated
                            End If
                        Case Else
                            lngMaximumRows = 1048370

                    End Select

                    Try

                        With xlApp

                            'The local thousands, millions separator is a comma: ,
                            'But we are using elsewhere the sense that it is a semi-colon.
                            'Languages that use the comma: CHN CHT CSY DAN DEU ELL ENU FRA FRC FRS ITA ITS JPN KOR NLD NLB NOR PLK PTB PTG RUS SVE TRK
                            'Languages not mentioned use the semi-colon.
                            strExcelListSeparator = .International(5)
                            .Visible = False
                            .Workbooks.Add()
                            ' A new workbook may open with a single sheet, but the Catalogue and
                            ' Input sheets need at least two.
                            If .sheets.count = 1 Then
                                .activeworkbook.sheets.add() '- constant (legacy) xlchart is not defined in Microsoft Office 2013, so I replaced with xlworksheet.
                            End If
                            .activeworkbook.sheets(1).name = "Catalogue"
                            .activeworkbook.sheets(2).name = "Input"
                            .activeworkbook.sheets(1).pagesetup.printtitlerows = "$1:$4"
                            .activeworkbook.sheets(1).pagesetup.printtitlecolumns = "$A:$B"
                            .sheets("Catalogue").select()
                            ' Freezing at column D keeps columns A to C and the title rows in view
                            ' while scrolling. This is separate from the print titles set above.
                            .Range("D" & lngTitle + 1).Select()
                            .ActiveWindow.FreezePanes = True
                            PageSetupXL4M("Created with Solrevia Standard", "&A", "", "&D &T", "Page &P of &N", "&F", "", "", "", "", "", "", "", "", "", "", True, True, 2, "", "", "", 2, "", "")
                            With .Sheets(1).PageSetup
                                .Zoom = 55
                                .FitToPagesWide = False
                                .FitToPagesTall = False
                            End With
                            With .Sheets(2).PageSetup
                                .Zoom = 55
                                .FitToPagesWide = False
                                .FitToPagesTall = False
                            End With

                            Dim shtInputBack As Object = .sheets(2)
                            'Have a nice point of reference to return to
                            'Regular with 2003 era catalogue
                            lngRowActual = 0

                            'lngRowVirtual is defined elsewhere.
                            AddSheet2("Details of Catalogue", False, True)
                            ' Input rows 3 to 5 are used by fixed address in the B4 formula and in
                            ' Catalogue F1 and G1, so moving them means changing those formulas
                            ' too.
                            shtInputBack.cells(3, 1) = "Original Path:"
                            shtInputBack.cells(3, 2) = Args
                            shtInputBack.cells(4, 1) = "Spreadsheet Path:"
                            ' CELL("filename") gives "folder\[book]sheet", and FIND("[")-2 drops
                            ' the bracket and the backslash before it, so
                            ' "C:\Cats\[Book.xlsx]Input" gives 9-2=7 characters, "C:\Cats". Before
                            ' the workbook is saved the text is empty, FIND fails, and IFERROR
                            ' falls back to B3.
                            shtInputBack.cells(4, 2) = "=IFERROR(LEFT(CELL(""filename""),FIND(""["",CELL(""filename""))-2),B3)"

                            shtInputBack.cells(5, 1) = "Custom Path:"
                            ' B5 is left for a path typed by the user, which G1 returns when F1 is
                            ' set to Custom Path:.
                            shtInputBack.cells(5, 2) = "'"
                            lngRowActual = 6
                            AddSheet2("Run Time Analytics", False, True)
                            shtInputBack.cells(9, 1) = "Number of files examined:"
                            shtInputBack.cells(10, 1) = "Number of folders examined:"
                            shtInputBack.cells(11, 1) = "Time taken:"
                            shtInputBack.cells(12, 1) = "Files Catalogued per second:"
                            '- Now, avoid zeroes overwriting the actual answers , or any errors.

                            shtInputBack.columns("A:A").ColumnWidth = 30
                            shtInputBack = Nothing
                            lngRowActual = 13
                            AddSheet2("Standard Metadata", False, True)
                            AddSheet2("Common", StandardCommon, False)
                            AddSheet2("Authors", StandardAuthors, False)
                            AddSheet2("Categories", StandardCategories, False)
                            AddSheet2("Comments", StandardComments, False)
                            AddSheet2("Tags", StandardTags, False)
                            AddSheet2("Less Common", StandardLessCommon, False)

                            AddSheet2("Microsoft Office Documents", False, True)
                            AddSheet2("Common", DocumentCommon, False)
                            AddSheet2("Less Common", DocumentLessCommon, False)

                            AddSheet2("Image Metadata", False, True)
                            AddSheet2("Image", Image, False)
                            AddSheet2("Photo - Common", PhotoCommon, False)
                            AddSheet2("Photo - Less Common", PhotoLessCommon, False)
                            AddSheet2("Photo GPS", PhotoGPS, False)

                            AddSheet2("Media Metadata", False, True)
                            AddSheet2("Media", Media, False)
                            AddSheet2("Audio", Audio, False)
                            AddSheet2("Music", Music, False)
                            AddSheet2("Video", Video, False)
                            AddSheet2("Recorded TV", RecordedTV, False)

                            AddSheet2("Outlook Metadata", False, True)
                            AddSheet2("Outlook", Outlook, False)
                            AddSheet2("Communication", Communication, False)
                            AddSheet2("Email - Common Metadata", EmailCommon, False)
                            AddSheet2("Calendar", Calendar, False)
                            AddSheet2("Contact - Common Metadata", ContactCommon, False)
                            AddSheet2("Task", Task, False)
                            AddSheet2("Journal and Note", JournalNote, False)
                            AddSheet2("Email - Less Common Metadata", EmailLessCommon, False)
                            AddSheet2("Contact - Less Common Metadata", ContactLessCommon, False)
                            AddSheet2("Body", CommunicationBody, False)

                            With .Sheets(2)
                                ' Type 2 is a formula condition. $B1 is relative by row, so each
                                ' row in A:B is tested against its own B cell.
                                .Columns("A:B").FormatConditions.Add(Type:=2, Formula1:="=$B1=""Yes""")
                                ' FormatConditions(1) and (2) are the two conditions just added,
                                ' in that order. This holds only because the new sheet had no
                                ' conditions on A:B before.
                                .Columns("A:B").FormatConditions(1).Font.Color = -16776961
                                ' StopIfTrue False lets a "Yes" row get both the font colour and
                                ' the borders.
                                .Columns("A:B").FormatConditions(1).StopIfTrue = False
                                .Columns("A:B").FormatConditions.Add(Type:=2, Formula1:="=$B1<>""""")
                                ' xlLeft, xlRight, xlTop and -4107 (xlBottom) are the left,
                                ' right, top and bottom edges. LineStyle 1 is continuous and
                                ' Weight 2 is thin.
                                .Columns("A:B").FormatConditions(2).Borders(xlLeft).LineStyle = 1
                                .Columns("A:B").FormatConditions(2).Borders(xlLeft).Weight = 2
                                .Columns("A:B").FormatConditions(2).Borders(xlRight).LineStyle = 1
                                .Columns("A:B").FormatConditions(2).Borders(xlRight).Weight = 2
                                .Columns("A:B").FormatConditions(2).Borders(xlTop).LineStyle = 1
                                .Columns("A:B").FormatConditions(2).Borders(xlTop).Weight = 2
                                .Columns("A:B").FormatConditions(2).Borders(-4107).LineStyle = 1
                                .Columns("A:B").FormatConditions(2).Borders(-4107).Weight = 2
                                .Columns("A:B").FormatConditions(2).StopIfTrue = False
                                .Columns("B:B").HorizontalAlignment = xlCentre
                            End With

                            .activeSheet.cells(1, 1) = "Cataloguing - Please Wait."
                            lngRowActual = lngTitle + 1
                            lngRowVirtual = lngRowActual

                            Try
                                ' -4143 is the normal window state. Any failure while sizing the
                                ' window is ignored so it cannot stop the catalogue.
                                .windowstate = -4143
                                .width = 400
                                .height = 400

                            Catch ex As Exception
                            End Try

                            .ScreenUpdating = False
                            .ActiveSheet.Range("A" & lngTitle).Activate()

                            AddTitles()

                            'Ok, so I have an slightly embarrassing prior programming, that when I appear to have completed the work, on the final run through any file that fails Allowed FileNames will activate it!
                            'Because this is the worst-case scenario. In a work environment, the user would like to have the spreadsheet active.
                            'Avoid that bug from reoccurring.

                            '** Suppress adding Titles from being called again.
                            blnAddTitles = False

                            .cells(1, 6) = "Original Path:"
                            ' This is a stop-style list taken from the three labels in Input
                            ' A3:A5. G1 matches F1 against those labels, so both must use the same
                            ' text.
                            .CELLS(1, 6).Validation.Add(Type:=3, AlertStyle:=1, Operator:=1, Formula1:="=Input!$A$3:$A$5")
                            'Then, I have to replace Original Path: with Input!$B$3
                            .cells(1, 7) = "=IF(F1=Input!A3,Input!B3,IF(F1=Input!A4,Input!B4,Input!B5))"
                            timTime = Now() 'Was running timTime3 around 8000 (X this)
                            timTime3 = Now()
                            timTime4 = Now()
                            Timer.Interval = 500
                            Debug.Print(Now())
                            ' DoAsyncWork runs on a pool thread alongside HandleFolder, and
                            ' nothing here waits for it to finish.
                            ThreadPool.QueueUserWorkItem(AddressOf DoAsyncWork)
                            HandleFolder(Args, 0)
                            FileCountOffset = -2
                            ' blnTheEnd is set before the last NextLine call, so that call already
                            ' sees the end state.
                            blnTheEnd = True
                            NextLine(True)
                            '- Ok, so if we have already grouped this, it smushes everything together.
                            '- Otherwise put it here, but not clear which is quicker.
                            EndFormatting()
                            ' -4137 maximises Excel once the run has finished.
                            .windowstate = -4137
                            '- I think that if we used to set the xlApp = Nothing then we got lock errors because uxes.cdo took too long to unlock the file.  Forget that for now.
                            '- Unless I sleep the application until 2 minutes passed since scanning the file began, unless the file is > 90% (say) scanned.

                        End With
                    Catch ex As Exception
                        '- I don't this the line changing this is working, and I've not yet made the ToAddMetadataString start on row 1 again.
                        '# I get so many errors that I am now ignoring them.
                        If Err.Number = 91 Then
                            MsgBox("Did you close Excel? Or have you got too many Excel applications open? Ending.")
                        Else
                            MsgBox("Error " & Err.Number & " has occurred")
                        End If
                        'Very occasionally the application will shut without showing this error!  How? Probably XLAPP that's not been defined will fire when setting yes ScreenUpdating.
                        xlApp.ScreenUpdating = True
                    End Try
                Catch ex As Exception
                    ' An exception from the inner handler also ends up here.
                    MsgBox("Unable to find Microsoft Excel! Have you got the full, activated version?")
                    ' This path skips subTheEnd and goes straight to the closing flags.
                    GoTo xlAppNotCreated
                End Try
' This is reached after a normal run and also from the column-limit check.
xlAppCreated:

                subTheEnd()
            End If
xlAppNotCreated:
        ' Every path sets these flags, including the no-argument and no-Excel paths.
        blnTheEnd = True
        ShouldClose = True
        RaiseEvent ProgressChanged(Me)

    End Sub

End Class
