' Formats worksheet ranges and applies page setup through the Excel automation object xlApp.
' HighlightRows bolds a range and fills it with the color index that FolderBackgroundColorIndex
' returns for the given indent. PageSetupXL4M builds an Excel 4 PAGE.SETUP call from string
' arguments and runs it with ExecuteExcel4Macro.
Partial Public Class Engine

    Public Sub HighlightRows(strRange, intIndent)

        ' Both properties act on whichever sheet is active when this runs, so the target sheet
        ' must be activated first.
        xlApp.activesheet.range(strRange).Font.Bold = True
        xlApp.activesheet.range(strRange).Interior.ColorIndex = FolderBackgroundColorIndex(intIndent)


    End Sub


    ''' <summary>
    ''' Each argument is text inserted unchanged into the macro call. An empty argument leaves an
    ''' empty slot, and the position in the built string, not the parameter order, decides which
    ''' setting a value feeds.
    ''' </summary>
    Private Sub PageSetupXL4M(Optional ByVal LeftHead As String = "",
                              Optional ByVal CenterHead As String = "",
                              Optional ByVal RightHead As String = "",
                              Optional ByVal LeftFoot As String = "",
                              Optional ByVal CenterFoot As String = "",
                              Optional ByVal RightFoot As String = "",
                              Optional ByVal LeftMarginInches As String = "",
                              Optional ByVal RightMarginInches As String = "",
                              Optional ByVal TopMarginInches As String = "",
                              Optional ByVal BottomMarginInches As String = "",
                              Optional ByVal HeaderMarginInches As String = "",
                              Optional ByVal FooterMarginInches As String = "",
                              Optional ByVal PrintHeadings As String = "",
                              Optional ByVal PrintGridlines As String = "",
                              Optional ByVal PrintComments As String = "",
                              Optional ByVal PrintQuality As String = "",
                              Optional ByVal CenterHorizontally As String = "",
                              Optional ByVal CenterVertically As String = "",
                              Optional ByVal Orientation As String = "",
                              Optional ByVal Draft As String = "",
                              Optional ByVal PaperSize As String = "",
                              Optional ByVal FirstPageNumber As String = "",
                              Optional ByVal Order As String = "",
                              Optional ByVal BlackAndWhite As String = "",
                              Optional ByVal Zoom As String = "")

        ' &L, &C and &R are Excel header section codes, and a section is appended only when its
        ' text is non-empty; for example, LeftHead "Report" and RightHead "Page &P" give
        ' &LReport&RPage &P.
        If LeftHead <> "" Then head = "&L" & LeftHead
        If CenterHead <> "" Then head = head & "&C" & CenterHead
        If RightHead <> "" Then head = head & "&R" & RightHead
        ' The quotes make the macro read the header as one string literal.
        If head <> "" Then head = """" & head & """"

        ' The footer is built with the same section codes and quoting as the header.
        If LeftFoot <> "" Then foot = "&L" & LeftFoot
        If CenterFoot <> "" Then foot = foot & "&C" & CenterFoot
        If RightFoot <> "" Then foot = foot & "&R" & RightFoot
        If foot <> "" Then foot = """" & foot & """"

        'SET UP THE VARIABLES IF A STANDARD PRINT OF TEXT REPORT
        pgSetup = "PAGE.SETUP(" & head & "," & foot & "," & LeftMarginInches & "," &
        RightMarginInches & "," & TopMarginInches & "," & BottomMarginInches & "," & PrintHeadings & "," &
        PrintGridlines & "," & CenterHorizontally & "," & CenterVertically & "," & Orientation & "," &
        PaperSize & "," & Zoom & "," & FirstPageNumber & "," & Order & "," & BlackAndWhite & "," &
        PrintQuality & "," & HeaderMarginInches & "," & FooterMarginInches & "," & PrintComments & "," & Draft & ")"

        ' With only Orientation "2" set, the call is PAGE.SETUP(,,,,,,,,,,2,,,,,,,,,,), with ten
        ' empty slots before the 2 and ten after it.
        xlApp.ExecuteExcel4Macro(pgSetup)

    End Sub

End Class
