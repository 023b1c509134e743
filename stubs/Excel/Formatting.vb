' A stand-in for Microsoft Excel, used where Excel can't run: fonts, fills, borders, conditional
' formats, validation, page setup and the window. It keeps what the Engine sets and does nothing
' more; each part it hands out is itself.
Public Class Formatting
    Public Name, Bold, Size, Color, ColorIndex, Underline, LineStyle, Weight, StopIfTrue As Object
    Public HorizontalAlignment, VerticalAlignment, IndentLevel, NumberFormat, WrapText, RowHeight As Object
    Public Zoom, FitToPagesWide, FitToPagesTall, PrintTitleRows, PrintTitleColumns, FreezePanes As Object

    Public ReadOnly Property Font As Formatting
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Interior As Formatting
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Validation As Formatting
        Get
            Return Me
        End Get
    End Property

    Public Function Borders(Optional index As Object = Nothing) As Formatting
        Return Me
    End Function

    Public Function FormatConditions(Optional index As Object = Nothing) As Formatting
        Return Me
    End Function

    Public Sub Add(Optional [Type] As Object = Nothing, Optional AlertStyle As Object = Nothing,
                   Optional [Operator] As Object = Nothing, Optional Formula1 As Object = Nothing)
    End Sub

    Public Sub TextToColumns(Optional Destination As Object = Nothing, Optional DataType As Object = Nothing,
                             Optional TextQualifier As Object = Nothing)
    End Sub

    Public Sub AutoFit()
    End Sub

    Public Sub Group()
    End Sub

    Public Sub Activate()
    End Sub

    Public Sub AutoFilter()
    End Sub
End Class
