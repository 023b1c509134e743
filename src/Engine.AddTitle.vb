Partial Public Class Engine
    Public Sub AddTitle(ByVal intBase As Integer, ByVal intCol As Integer, ByVal strTitle As String, ByVal lngHorAlign As Long, _
        ByVal strNumberFormat As String, ByVal strFontName As String, ByVal intFontSize As Integer, ByVal strType As String)
        ' A zero column is skipped except for "Kind Text", which then lands on intBase itself. Or
        ' evaluates both tests.
        If intCol <> 0 Or strTitle = "Kind Text" Then
            ' intCol is relative to intBase. For example, base 3 and column 2 give sheet column 5.
            intCol = intCol + intBase
            ' The first pass, from PLBCode (blnAddTitles True), only formats the whole column. The
            ' second, from EndFormatting (blnAddTitles False), writes the headings.
            If Not blnAddTitles Then
                ' add column for blank record number divider
                If xlApp.activesheet.columns(intCol).columnwidth < 0.6 Then
                    xlApp.activesheet.columns(intCol).columnwidth = 0
                    xlApp.activesheet.cells(lngTitle, intCol).Font.Size = 3
                    ' intBlank keeps divider labels unique. For example, 7 gives "Blank007", and
                    ' the next divider gets "Blank008".
                    xlApp.activesheet.cells(lngTitle, intCol).Value = "Blank" & Format(intBlank, "000")
                    intBlank = intBlank + 1
                Else
                    xlApp.activesheet.cells(lngTitle, intCol).Value = strTitle
                    Select Case strType
                        Case "Audio"
                            ' Several types share a shade, for example Audio and Calendar.
                            ' Unlisted types fall to index 4.
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(14)
                        Case "Document"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(13)
                        Case "Image"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(12)
                        Case "Media"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(11)
                        Case "Music"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(10)
                        Case "Photo"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(9)
                        Case "System"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(8)
                        Case "Video"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(7)
                        Case "Standard"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(6)
                        Case "PhotoGPS"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(5)
                        Case "Calendar"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(14)
                        Case "Communication"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(12)
                        Case "CommunicationBody"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(11)
                        Case "ContactCommon"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(10)
                        Case "ContactLessCommon"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(9)
                        Case "Journal"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(8)
                        Case "Email"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(7)
                        Case "Note"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(6)
                        Case "Task"
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(5)
                        Case Else
                            xlApp.activesheet.cells(lngTitle, intCol).Interior.ColorIndex = FolderBackgroundColorIndex(4)

                    End Select

                    ' These titles keep their existing format and are not re-parsed.
                    Select Case strTitle
                        Case "Body", "Body Html Text", "Transport Message Headers"
                        Case "Folder or File Name", "Open", "Folder"
                        Case Else
                            xlApp.ActiveSheet.Columns(intCol).NumberFormat = strNumberFormat
                            ' For example, column 5 shows "Formatting spreadsheet - 12.005/14".
                            CurrentPath = "Formatting spreadsheet - 12." & Format(intCol, "000") & "/14"
                            RaiseEvent ProgressChanged(Me)
                            ' Setting NumberFormat does not convert cells already holding text.
                            ' Delimited re-parsing in place with no qualifier turns them into
                            ' typed values. Failures are ignored so the remaining columns still
                            ' get formatted.
                            Try
                                xlApp.ActiveSheet.columns(intCol).TextToColumns(Destination:= _
                                    xlApp.ActiveSheet.Columns(intCol), DataType:=1, _
                                    TextQualifier:=-4142)
                            Catch
                            End Try
                    End Select
                End If

            Else
                xlApp.ActiveSheet.Columns(intCol).HorizontalAlignment = lngHorAlign
                xlApp.ActiveSheet.Columns(intCol).NumberFormat = strNumberFormat
                xlApp.ActiveSheet.Columns(intCol).Font.Name = strFontName
                xlApp.ActiveSheet.Columns(intCol).Font.Size = intFontSize
            End If

        End If

    End Sub

End Class
