' Finishes a cataloguing run by formatting the active Excel worksheet through xlApp in fourteen
' stages, setting CurrentPath to the stage number and raising ProgressChanged before each one. It
' trims trailing zero rows, then sizes columns, borders the table, writes the title and date, and
' fills "Open" hyperlink formulas. It shades directory rows by indent level, then calls
' EndFormattingMeta1, EndFormattingMeta2 and AddTitles in that order, and finally autofits rows
' and filters. It relies on shared class state: lngTitle is the header row, lngRowActual the last
' data row, strstartstart the last column letter, and startstart2/startstart bound a column range;
' RowsToHighlight, lngDirectories and lngmaxIndent drive the shading.
Partial Public Class Engine

    Public Sub EndFormatting()
        CurrentPath = "Formatting spreadsheet - 01/14"
        RaiseEvent ProgressChanged(Me)
        ' Taken before the flag is cleared, so a cancelled or closed run is titled as partial.
        Dim blnPartial As Boolean = myShouldCancel
        ' Both flags are cleared here, so the engine reads as idle from this point on; the cancel
        ' request has already been kept in blnPartial.
        myIsBusy = False
        myShouldCancel = False
        xlApp.DisplayAlerts = False
        ' Columns startstart2+1 to startstart get width 30 without wrapping. When the range is
        ' empty, for example startstart2 = 5 and startstart = 5, the test 6 <= 5 fails and nothing
        ' is changed.
        If startstart2 + 1 <= startstart Then
            xlApp.activesheet.range(
                                            xlApp.activesheet.columns(startstart2 + 1),
                                            xlApp.activesheet.columns(startstart)
                                            ).columnwidth = 30
            xlApp.activesheet.range(
                                            xlApp.activesheet.columns(startstart2 + 1),
                                            xlApp.activesheet.columns(startstart)
                                            ).wraptext = False
        End If
        If xlApp.activesheet.cells(lngRowActual, 9).value = "0" Then
            xlApp.activesheet.rows(lngRowActual).entirerow.delete()
            lngRowActual -= 1
        End If
        If xlApp.activesheet.cells(lngRowActual, 9).value = "0" Then
            xlApp.activesheet.rows(lngRowActual).entirerow.delete()
            lngRowActual -= 1
        End If
        If xlApp.activesheet.cells(lngRowActual, 9).value = "0" Then
            xlApp.activesheet.rows(lngRowActual).entirerow.delete()
            lngRowActual -= 1
        End If

        ' The header row spans column A through the column letter in strstartstart.
        With xlApp.ActiveSheet.Range("A" & lngTitle & ":" & strstartstart & lngTitle)
            .Font.Name = FontName
            .Font.Bold = True
            .Font.Size = HeadingsFontSize
            .WrapText = True
            .VerticalAlignment = xlCentre
        End With
        CurrentPath = "Formatting spreadsheet - 02/14"
        RaiseEvent ProgressChanged(Me)
        xlApp.ActiveSheet.Columns("A:A").HorizontalAlignment = xlCentre
        xlApp.ActiveSheet.Columns("C:C").HorizontalAlignment = xlCentre
        xlApp.ActiveSheet.Columns("B:G").AutoFit()
        xlApp.ActiveSheet.Columns("M:M").AutoFit()
        If xlApp.activesheet.columns("B:B").columnWidth > 70 Then
            xlApp.activesheet.columns("B:B").columnWidth = 70
        End If
        For Each colColumn In xlApp.activesheet.columns("D:I")
            With colColumn
                If .columnWidth > 30 Then .columnWidth = 30
            End With
        Next
        xlApp.activesheet.columns("E:E").columnwidth = 14
        xlApp.activesheet.columns("H:H").columnwidth = 14
        xlApp.activesheet.columns("J:J").columnwidth = 17
        xlApp.activesheet.columns("K:K").columnwidth = 17
        xlApp.activesheet.columns("L:L").columnwidth = 20
        xlApp.activesheet.columns("M:M").columnwidth = 10
        CurrentPath = "Formatting spreadsheet - 03/14"
        RaiseEvent ProgressChanged(Me)
        ' Data rows get a fixed height of 12 for now; they are autofitted again at the end.
        With xlApp.Rows((lngTitle + 1) & ":" & lngRowActual)
            .RowHeight = 12
        End With
        With xlApp.range("A" & lngTitle & ":" & strstartstart & lngRowActual)
            .Activate
            ' Borders 5 and 6 are the diagonal borders and -4142 is xlNone. The remaining borders
            ' are set to continuous (1), thin (2) and automatic colour (-4105).
            .Borders(5).LineStyle = -4142
            .Borders(6).LineStyle = -4142
            With .Borders
                .LineStyle = 1
                .Weight = 2
                .ColorIndex = -4105
            End With
        End With
        CurrentPath = "Formatting spreadsheet - 04/14"
        RaiseEvent ProgressChanged(Me)
        With xlApp.Range("A1")
            ' Gives "Partial catalogue of …" when the run was cancelled, otherwise "Catalogue of
            ' …".
            .Value = IIf(blnPartial, "Partial c", "C") & "atalogue of " & Args
            .Font.Size = 20
        End With
        With xlApp.rows(1)
            .HorizontalAlignment = xlLeft
            .VerticalAlignment = xlTop
            .Font.Bold = True
            .RowHeight = 42.75
        End With
        With xlApp.activesheet.cells(1, 6)
            .HorizontalAlignment = xlRight
        End With
        xlApp.activesheet.cells(1, 6).font.size = 16
        xlApp.activesheet.cells(1, 7).font.size = 16
        CurrentPath = "Formatting spreadsheet - 05.1/14"
        RaiseEvent ProgressChanged(Me)
        ' The formula joins G$1 with the row's G value, adds B unless D is "Folder", encodes "#"
        ' and ":" as %23 and %3A, and wraps the result in HYPERLINK labelled "Open". IFERROR
        ' leaves the cell blank on error. With lngTitle = 4 the formula refers to g5, d5 and b5;
        ' G$1 stays fixed when it is filled down.
        xlApp.ActiveSheet.Cells((lngTitle + 1), 3).Formula = "=iferror(hyperlink(substitute(substitute(g$1 & g" & (lngTitle + 1) & " & if(d" & lngTitle + 1 & "=""Folder"",""""" & ", b" & (lngTitle + 1) & "" & "),""#"",""%23""),"":"",""%3A""),""Open""),"""")"

        ' 16711680 is &HFF0000, which is blue in Excel's BGR colour order.
        xlApp.ActiveSheet.Cells((lngTitle + 1), 3).font.color = 16711680
        xlApp.ActiveSheet.Cells((lngTitle + 1), 3).font.underline = xlUnderlineStyleSingle
        CurrentPath = "Formatting spreadsheet - 05.2/14"
        RaiseEvent ProgressChanged(Me)
        ' Copies the first formula down to lngRowActual, so each row's relative references shift
        ' to that row.
        xlApp.activesheet.range(xlApp.cells(lngTitle + 1, 3), xlApp.cells(lngRowActual, 3)).filldown()
        CurrentPath = "Formatting spreadsheet - 05.3/14"
        RaiseEvent ProgressChanged(Me)
        ' Column M links to G$1 joined with the row's G value only, without the B part.
        xlApp.ActiveSheet.Cells((lngTitle + 1), 13).Formula = "=iferror(hyperlink(substitute(substitute(g$1 & g" & lngTitle + 1 & ",""#"",""%23""),"":"",""%3A""),""Open""),"""")"
        xlApp.ActiveSheet.Cells((lngTitle + 1), 13).font.color = 16711680
        xlApp.ActiveSheet.Cells((lngTitle + 1), 13).font.underline = xlUnderlineStyleSingle
        CurrentPath = "Formatting spreadsheet - 05.4/14"
        RaiseEvent ProgressChanged(Me)
        xlApp.activesheet.range(xlApp.cells(lngTitle + 1, 13), xlApp.cells(lngRowActual, 13)).filldown()
        CurrentPath = "Formatting spreadsheet - 06/14"
        RaiseEvent ProgressChanged(Me)
        ' One batch string is kept per indent level, indexed 0 to lngmaxIndent.
        Dim strRanges(lngmaxIndent) As String
        CurrentPath = "Formatting spreadsheet - 07/14"
        RaiseEvent ProgressChanged(Me)
        ' RowsToHighlight(I, 2) is the indent level and (I, 1) the row number. Rows are batched
        ' per level as "r:r" entries joined by strExcelListSeparator, e.g. "7:7,12:12". A batch is
        ' flushed once it passes 200 characters, so it holds at most one entry over that
        ' length.
        For I = 1 To lngDirectories
            Dim intIndent As Integer = RowsToHighlight(I, 2)
            Dim intRow As Integer = RowsToHighlight(I, 1)
            If strRanges(intIndent) <> "" Then strRanges(intIndent) &= strExcelListSeparator
            strRanges(intIndent) &= intRow & ":" & intRow
            Debug.Print(strRanges(intIndent))
            If Len(strRanges(intIndent)) > 200 Then
                HighlightRows(strRanges(intIndent), intIndent)
                strRanges(intIndent) = ""
            End If
        Next
        CurrentPath = "Formatting spreadsheet - 08/14"
        RaiseEvent ProgressChanged(Me)
        ' Flushes any batches still under the length limit, so every listed row gets highlighted.
        For intIndent As Integer = 0 To lngmaxIndent
            If Len(strRanges(intIndent)) > 0 Then
                HighlightRows(strRanges(intIndent), intIndent)
                strRanges(intIndent) = ""
            End If
        Next
        xlApp.DisplayAlerts = False
        CurrentPath = "Formatting spreadsheet - 09/14"
        RaiseEvent ProgressChanged(Me)
        xlApp.DisplayAlerts = True
        xlApp.Range("B3").Select()
        ' Puts the current date and time in B2 in the system's general date format.
        xlApp.ActiveSheet.cells(2, 2) = "Catalogued on " & FormatDateTime(Now, DateFormat.GeneralDate)

        CurrentPath = "Formatting spreadsheet - 10/14"
        RaiseEvent ProgressChanged(Me)
        EndFormattingMeta1()
        CurrentPath = "Formatting spreadsheet - 11/14"
        RaiseEvent ProgressChanged(Me)
        xlApp.DisplayAlerts = True
        EndFormattingMeta2()
        CurrentPath = "Formatting spreadsheet - 12.000/14"
        RaiseEvent ProgressChanged(Me)
        AddTitles()
        CurrentPath = "Formatting spreadsheet - 13/14"
        RaiseEvent ProgressChanged(Me)
        ' The column range is set again after the meta and title steps, so these columns end at
        ' width 30 without wrapping.
        For I = startstart2 + 1 To startstart
            xlApp.activesheet.columns(I).columnwidth = 30
            xlApp.activesheet.columns(I).wraptext = False
        Next
        ' Autofitting replaces the fixed height of 12 set earlier.
        xlApp.Rows((lngTitle + 1) & ":" & lngRowActual).EntireRow.AutoFit
        CurrentPath = "Formatting spreadsheet - 14/14"
        RaiseEvent ProgressChanged(Me)
        ' The header row is selected so AutoFilter is applied to the table headings.
        xlApp.Range(lngTitle & ":" & lngTitle).Select()
        xlApp.Selection.AutoFilter()
        xlApp.ScreenUpdating = True
        xlApp.ActiveWindow.Zoom = 85
        On Error Resume Next
    End Sub

End Class
