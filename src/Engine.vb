''' <summary>
''' Engine runs one job at a time and reports its state through the ProgressChanged event, which
''' passes the engine itself so handlers can read FileCount, Time, WasError, ResultFilename and the
''' other public properties. Start marks the engine busy, calls PLBCode and then raises the event;
''' any exception is caught, stored in WasError and ErrorMessage, and also reported through the
''' event. Cancel and Closed only set a flag, and BreezeEndroutine ends a run by recording the
''' elapsed time, naming the result file, notifying listeners and clearing both flags. The Boolean
''' properties choose column groups, AddStart gives each chosen group a start offset, and the chk
''' functions say whether any member of a family is chosen.
''' </summary>
Public Delegate Sub ProgressChangedEventHandler(ByVal sender As Engine)

Partial Public Class Engine

    ''' <summary>
    ''' Set by Start and cleared when a run fails or in BreezeEndroutine; while it is True a call to
    ''' Start does nothing.
    ''' </summary>
    Dim myIsBusy As Boolean = False
    ''' <summary>
    ''' Set by Cancel and Closed and cleared by BreezeEndroutine. Start only reads it to set
    ''' WasCancelled, so a Cancel before Start still lets PLBCode run.
    ''' </summary>
    Dim myShouldCancel As Boolean = False

    ''' <summary>
    ''' Handlers get no event arguments, only the sender, and read progress from the engine's
    ''' properties.
    ''' </summary>
    Public Event ProgressChanged As ProgressChangedEventHandler

    Dim ToAddMetaDataStringMaxCols As Integer = 200 + 6

    ''' <summary>
    ''' VB bounds are inclusive, so each of these arrays has ToAddMaxRows + 1 = 201 rows; this one
    ''' has 7 string columns (0 to 6).
    ''' </summary>
    Dim ToAddString(ToAddMaxRows, ToAddStringMaxCols) As String
    Dim ToAddInt(ToAddMaxRows, ToAddIntMaxCols) As Integer
    Dim ToAddLong(ToAddMaxRows, ToAddLongMaxCols) As Long
    Dim ToAddLongUsed As Boolean = False
    Dim ToAddDates(ToAddMaxRows, ToAddDatesMaxCols) As Date

    ''' <summary>
    ''' With ToAddMetaDataStringMaxCols at 206, this array has 201 by 207 cells.
    ''' </summary>
    Dim ToAddMetadataString(ToAddMaxRows, ToAddMetaDataStringMaxCols) As String
    Dim ToAddMetadataInt(ToAddMaxRows, ToAddMetaDataIntMaxCols) As Integer
    Dim ToAddMetadataDates(ToAddMaxRows, ToAddMetaDataDatesMaxCols) As Date

    Dim lngFileSize As Long

    Dim FontName As String
    Dim FontSize As Integer
    Dim HeadingsFontSize As Integer
    Dim HeadingsBackgroundColorIndex As Integer
    ''' <summary>
    ''' The bound 14 gives 15 entries, indexed 0 to 14.
    ''' </summary>
    Dim FolderBackgroundColorIndex(14) As Integer

    Dim Args As String

    Dim fso
    Dim strFolder As String
    Dim fils
    Dim fil
    Dim sfols
    ' Folder path
    Dim strFolder2 As String

    Dim lngRowActual As Long
    Dim lngRowVirtual As Long
    Dim FolPathLength As Long
    Dim lngRowFolder As Long
    Dim lngRowFolderIndentFrom As Long
    Dim lngFolderCount As Long
    ' Alignment variables
    Dim xlCentre As Long
    Dim xlRight As Long
    Dim xlLeft As Long
    Dim strTemp As String
    Dim lngTitle As Long = 4

    Dim intnum As Integer
    Dim intnum2 As Integer

    Dim UPN()
    Dim I As Long
    Dim DocParts
    Dim PropVal
    Dim xlTop As Integer = -4160
    Const ToAddDatesMaxCols As Integer = 2
    Const ToAddStringMaxCols As Integer = 6
    Const ToAddIntMaxCols As Integer = 1
    Const ToAddLongMaxCols As Integer = 0
    Const ToAddMetaDataIntMaxCols As Integer = 1
    Const ToAddMetaDataDatesMaxCols As Integer = 2
    Const intVersion As Integer = 0
    Dim xlUnderlineStyleSingle As Integer = 2

    Dim intAddNum As Integer
    Dim strCurrentFile As String
    Dim strCurrentFile2
    Dim fiCurrentFile As System.IO.FileInfo


    Dim pgSetup As String
    Dim head As String
    Dim foot As String
    Const ToAddMaxRows As Integer = 200

    ''' <summary>
    ''' This array has 1048577 by 3 Longs, about 25 MB, and it is allocated whenever an Engine is
    ''' constructed.
    ''' </summary>
    Dim RowsToHighlight(1048576, 2) As Long

    Dim lngDirectories As Long
    Dim lngMaximumRows As Long

    Dim Dummy As Long

    Dim blnAccess As Boolean

    Dim lngmaxIndent As Long

    Dim timTime As Date
    Dim timTime2 As Date
    Dim timResult As New TimeSpan

    Dim timTime3 As Date
    Dim timTime4 As Date

    Dim blnIsRoot As Boolean

    'string array of files

    Dim strFiles() As String
    Dim lngFileCount As Long
    Dim lngFileCounter As Long

    Dim MetaDataFileImage
    Dim MetaDataFilePhoto
    Dim MetaDataFileMedia
    Dim MetaDataFileVideo
    Dim MetaDataFileAudio
    Dim MetaDataFileMusic

    Dim MetaDataFileDocument
    Dim blnAddTitles As Boolean
    Dim startDocumentCommon As Long
    ''' <summary>
    ''' Each len constant is the number of columns its group takes when AddStart places it.
    ''' </summary>
    Const lenDocumentCommon As Integer = 10

    Dim startDocumentLessCommon As Long
    Const lenDocumentLessCommon As Integer = 15

    Dim startAudio As Long
    Const lenAudio As Integer = 10
    Dim startVideo As Long
    Const lenVideo As Integer = 14
    Dim startMedia As Long
    Const lenMedia As Integer = 32
    Dim startMusic As Long
    Const lenMusic As Integer = 18

    Dim startPhotoCommon As Long
    Const lenPhotoCommon As Integer = 12

    Dim startPhotoLessCommon As Long
    Const lenPhotoLessCommon As Integer = 73

    Dim startPhotoGPS As Long
    Const lenPhotoGPS As Integer = 52

    Dim strExcelListSeparator As String

    Const lenCalendar As Integer = 11
    Dim startCalendar As Long

    Const lenOutlook As Integer = 5
    Dim startOutlook As Long

    Const lenCommunication As Integer = 25
    Dim startCommunication As Long
    Dim lenCommunicationBody = 3

    Const lenContactCommon As Integer = 38
    Dim startContactCommon As Long
    Const lenContactLessCommon As Integer = 41
    Dim startContactLessCommon As Long

    Const lenJournal As Integer = 5
    Dim startJournal As Long

    Const lenEmailCommon As Integer = 8
    Dim startEmailCommon As Long
    Const lenEmailLessCommon As Integer = 33
    Dim startEmailLessCommon As Long

    Const lenNote As Integer = 5
    Dim startNote As Long

    Const lenTask As Integer = 15
    Dim startTask As Long

    Const lenRecordedTV As Integer = 16
    Dim startRecordedTV As Long

    Dim startImage As Long
    Const lenImage As Integer = 14

    Dim startMeta As Long = 14

    ''' <summary>
    ''' This is the running column offset that AddStart advances. It starts at 0, so the first
    ''' enabled group begins at column 0.
    ''' </summary>
    Dim startstart As Long = 0

    Const startSystem As Integer = 0

    Dim startStandardCommon As Long
    Dim lenStandardCommon = 9

    Dim startStandardAuthors As Long
    Const lenStandardAuthors As Integer = 1
    Dim startStandardCategories As Long
    Const lenStandardCategories As Integer = 1
    Dim startStandardComments As Long
    Const lenStandardComments As Integer = 1
    Dim startStandardTags As Long
    Const lenStandardTags As Integer = 1

    Dim startStandardLessCommon As Long
    Const lenStandardLessCommon As Integer = 2

    Dim intDebug As Long
    Const intKindText As Integer = 0
    Const intPerceivedType As Integer = 1
    Dim strstartstart As String

    ''' <summary>
    ''' Now is evaluated when the instance is created, so Time counts from construction and not from
    ''' the call to Start.
    ''' </summary>
    Dim datstart As Date = Now

    Dim answercalc As Double


    Dim Timer As New System.Timers.Timer
    Dim intFileLimit As Long
    ' this is needed for the tree to represent the file system - empty first line
    Dim intBlank As Long = 1

    Dim blnTheEnd As Boolean = False
    Dim FileCountOffset As Integer = 0

    Public Property StandardCommon As Boolean
    Public Property StandardAuthors As Boolean
    Public Property StandardCategories As Boolean
    Public Property StandardComments As Boolean
    Public Property StandardTags As Boolean
    Public Property StandardLessCommon As Boolean
    Public Property DocumentCommon As Boolean
    Public Property DocumentLessCommon As Boolean
    Public Property Image As Boolean
    Public Property PhotoCommon As Boolean
    Public Property PhotoLessCommon As Boolean
    Public Property PhotoGPS As Boolean
    Public Property Media As Boolean
    Public Property Audio As Boolean
    Public Property Music As Boolean
    Public Property Video As Boolean
    Public Property RecordedTV As Boolean
    Public Property Outlook As Boolean
    Public Property Communication As Boolean
    Public Property EmailCommon As Boolean
    Public Property Calendar As Boolean
    Public Property ContactCommon As Boolean
    Public Property Task As Boolean
    Public Property JournalNote As Boolean
    Public Property EmailLessCommon As Boolean
    Public Property ContactLessCommon As Boolean
    Public Property CommunicationBody As Boolean

    Public Property ShouldClose As Boolean = False

    Public Property FileCount As Integer
    Public Property FolderCount As Integer
    Public Property Time As System.TimeSpan
    Public Property FileRate As System.Single
    Public Property CurrentPath As String
    Public Property WasError As Boolean
    Public Property ErrorMessage As String

    Public Property WasCancelled As Boolean
    Public Property ResultFilename As String

    Public Sub Start()
        Try
            ' Re-entry returns silently while a run is busy; EndFormatting, BreezeEndroutine and a
            ' failed run clear myIsBusy.
            If myIsBusy Then
                Exit Sub
            End If
            myIsBusy = True
            ' Cancellation is only recorded here; the run below still goes ahead.
            If myShouldCancel Then
                WasCancelled = True
                Debug.WriteLine("Process cancelled!")
            End If
            PLBCode()
            ' The event is raised only after PLBCode returns.
            RaiseEvent ProgressChanged(Me)
        Catch ex As Exception
            ' Clearing the busy flag lets a later Start try again after a failure.
            myIsBusy = False
            WasError = True
            ErrorMessage = ex.Message
            ' The inner Try keeps an exception thrown by a handler from leaving Start.
            Try
                RaiseEvent ProgressChanged(Me)
            Catch
            End Try
        End Try
    End Sub

    Public Sub Cancel()
        myShouldCancel = True
    End Sub

    ''' <summary>
    ''' Steps run in this order: flag cancellation, call EndFormatting, set the window state, call
    ''' subTheEnd, then set blnTheEnd and ShouldClose before raising the event, so handlers see that
    ''' the engine is closing.
    ''' </summary>
    Public Sub Closed()
        myShouldCancel = True
        EndFormatting()
        xlApp.windowstate = -4137
        subTheEnd()
        blnTheEnd = True
        ShouldClose = True
        RaiseEvent ProgressChanged(Me)
    End Sub

    Private Function getAppParentFolder() As String
        ' This returns the parent of the folder that holds the executing assembly, so a program at
        ' …\app\bin\x.exe gives …\app.
        Return IO.Directory.GetParent(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)).ToString()
    End Function

    ''' <summary>
    ''' Worked example: with startstart at 0 and DocumentCommon on, intstart becomes 0 and
    ''' startstart becomes 10. If DocumentLessCommon is on next, its start is 10 and startstart
    ''' becomes 25. A group that is off keeps its old start and takes no columns.
    ''' </summary>
    Public Sub AddStart(blnCondition, ByRef intstart, intLength)
        ' When the group is on, intstart takes the running offset startstart and startstart then
        ' advances by intLength.
        If blnCondition Then
            intstart = startstart
            startstart = startstart + intLength
        End If
    End Sub

    Public Sub BreezeEndroutine()
        Time = Now - datstart
        ' The result always goes to test.xlsx in the application's parent folder.
        ResultFilename = IO.Path.Combine(getAppParentFolder(), "test.xlsx")
        RaiseEvent ProgressChanged(Me)
        ' The flags are cleared only after the event, so handlers that run during it still see the
        ' engine as busy.
        myIsBusy = False
        myShouldCancel = False
    End Sub

    Public Sub BreezeUpdateForm()
        ' Both counts come from I. For I = 21, FolderCount is 3 and FileCount is 21. CInt rounds,
        ' so for I = 10, 10/7 ≈ 1.43 gives 1.
        FolderCount = CInt(I / 7)
        FileCount = CInt(I)
        CurrentPath = "hithere"
        ' Mod binds tighter than +, so this is 10 + (FolderCount Mod 3); a FolderCount of 3 gives
        ' 10.
        FileRate = 10 + FolderCount Mod 3
        Time = Now - datstart
    End Sub

    Public Function chkStandard() As Object
        ' Or on Booleans evaluates every operand, and the result is returned boxed as Object.
        Return StandardCommon Or StandardAuthors Or StandardCategories Or StandardComments Or StandardTags Or StandardLessCommon
    End Function

    Public Function chkDocument() As Object
        Return DocumentCommon Or DocumentLessCommon
    End Function

    Public Function chkPhoto() As Object
        Return PhotoCommon Or PhotoLessCommon Or PhotoGPS
    End Function

End Class
