' Formats columns M through the column named by strstartstart2 on the active sheet of xlApp, and
' does nothing while lenStandardCommon is zero or less. EndFormattingMeta1a reports progress, then
' replaces a heading with itself wherever it is found; EndFormattingMeta2 narrows, autofits, then
' caps or widens each column. The range uses strstartstart2 while the loop uses startstart2, so
' both must name the same last column.
Partial Public Class Engine

    Private startCommunicationBody&
    Private startstart2&

    Private strstartstart2$

'=================================
'Formatting the headings
    Sub EndFormattingMeta1()
   End Sub
    Sub EndFormattingMeta1a(ByVal strText)
        'strText is the heading to look for
        If lenStandardCommon > 0 Then
            CurrentPath = "Formatting spreadsheet - 10." & strText & "/14"
            RaiseEvent ProgressChanged(Me)

            With xlApp
                ' Find returns Nothing when the heading is absent, so Replace runs only after a
                ' hit.
                If .activesheet.columns("M:" & strstartstart2).find(What:=strText) Is Nothing = False Then

                    ' LookAt 2 matches any part of a cell, and SearchOrder 1 searches by rows.
                    .activesheet.Columns("M:" & strstartstart2).Replace(What:=strText, Replacement:=strText, LookAt:=2, SearchOrder:=1, MatchCase:=False, SearchFormat:=False, ReplaceFormat:=False)

                End If
            End With
        End If
    End Sub
'=================================
'Formatting the body of the sheet
    Sub EndFormattingMeta2()

    Dim strTemp$ 'the first cells of the columns capped at 30, such as "M1, P1"

	    strTemp = ""

        If lenStandardCommon > 0 Then

            With xlApp
                ' columns M to strstartstart2 start narrow
                .activesheet.columns("M:" & strstartstart2).columnwidth = 0.5

                'then fit their contents
                .ActiveSheet.Columns("M:" & strstartstart2).AutoFit

                'loop over the columns
                For I = 13 To startstart2

                    ' A column autofitted to 45 becomes 30 and wraps, and one at 8 becomes 12.
                    ' Widths above 12 up to 30, and widths under 0.6, stay as they are.
                    Select Case .activesheet.columns(I).columnwidth
                        Case Is > 30
                            .activesheet.columns(I).columnwidth = 30

                            If strTemp <> "" Then strTemp = strTemp & ", "
                            strTemp = strTemp & ColumnABC(I) & "1"

                            If Len(strTemp) > 100 Then
                            End If

                            If startCommunicationBody = 0 Or I < startCommunicationBody Then
                                .activesheet.columns(I).wraptext = True
                            End If

                        Case 0.6 To 12
                            .activesheet.columns(I).columnwidth = 12
                    End Select

                Next

                If Len(strTemp) > 0 Then strTemp = ""

            End With
        End If
    End Sub

End Class
