' Writes the results of a cataloguing run to the second sheet of an Excel workbook through the
' late-bound xlApp. AddSheet2 lays out labelled Yes/No rows, and each call advances the shared row
' counter lngRowActual. DoAsyncWork refreshes the form once a second until subTheEnd sets
' blnTheEnd or a cancel is requested. subTheEnd then writes the final counts and the time, and
' shows Excel.
Partial Public Class Engine

    Private xlApp As Object
    Public Sub subTheEnd()
        FileCountOffset = -2
        UpdateForm()
        blnTheEnd = True
        xlApp.sheets(2).cells(11, 2) = Time.ToString
        CurrentPath = "Cataloguing completed. Please save the Excel workbook."
        RaiseEvent ProgressChanged(Me)
        xlApp.sheets(2).cells(9, 2) = FileCount
        xlApp.sheets(2).cells(10, 2) = FolderCount
        ' Rounds to one decimal, e.g. 12.34 gives Int(123.9) / 10 = 12.3.
        xlApp.sheets(2).cells(12, 2) = Int(FileRate * 10 + 0.5) / 10
        xlApp.Sheets(2).Columns("B:B").EntireColumn.AutoFit
        xlApp.WindowState = -4137 'xlMaximized
        xlApp.Visible = True
        xlApp.Application.Dialogs(5).Show
    End Sub

    Protected Sub DoAsyncWork(ByVal state As Object)

        ' Both flags are checked only once per second, so stopping can lag by up to a second.
        While Not myShouldCancel And Not blnTheEnd

            System.Threading.Thread.Sleep(1000)

            UpdateForm()
        End While

    End Sub


    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateForm()
    End Sub


    Public Sub AddSheet2(ByVal strName As String, ByVal blnValue As Boolean, Optional ByVal isHeading As Boolean = False)
        ' A heading uses three rows: a blank row, the heading, then another blank row.
        If isHeading Then
            lngRowActual = lngRowActual + 1
        End If
        xlApp.sheets(2).cells(lngRowActual, 1) = strName
        If isHeading Then
            xlApp.sheets(2).rows(lngRowActual).Interior.Color = 15773696
            xlApp.sheets(2).cells(lngRowActual, 1).font.bold = True
            xlApp.sheets(2).cells(lngRowActual, 1).font.underline = xlUnderlineStyleSingle
            lngRowActual = lngRowActual + 1
        Else
            If blnValue Then
                xlApp.sheets(2).cells(lngRowActual, 2) = "Yes"
            Else
                xlApp.sheets(2).cells(lngRowActual, 2) = "No"
            End If
        End If

        lngRowActual = lngRowActual + 1
    End Sub

    Public Function ColumnABC(ByVal lngColumn As Long)
        If lngColumn >= 1 And lngColumn <= 26 Then
            Return Chr(64 + lngColumn)
        Else
            ' Works for two-letter columns, e.g. 28 gives Chr(64 + 1) + Chr(65 + 1) = "AB", up to
            ' 702, which gives "ZZ".
            Return Chr(64 + Int((lngColumn - 1) / 26)) + Chr(65 + (lngColumn - 1) Mod 26)
        End If
    End Function
End Class
