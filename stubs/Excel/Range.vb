' A stand-in for Microsoft Excel, used where Excel can't run: a block of cells on a sheet, from
' Row1, Column1 to Row2, Column2.
Imports System.Text.RegularExpressions

Public Class Range
    Inherits Formatting
    Implements IEnumerable

    Friend ReadOnly Sheet As Worksheet
    Friend ReadOnly Row1, Column1, Row2, Column2 As Integer

    Friend Sub New(sheet As Worksheet, row1 As Integer, column1 As Integer, row2 As Integer, column2 As Integer)
        Me.Sheet = sheet
        Me.Row1 = Math.Min(row1, row2) : Me.Row2 = Math.Max(row1, row2)
        Me.Column1 = Math.Min(column1, column2) : Me.Column2 = Math.Max(column1, column2)
    End Sub

    ' Reads the top-left cell. A 2-D array writes its top-left block, any other value every cell.
    Public Property Value As Object
        Get
            SyncLock ExcelApplication.CellLock
                Return Sheet.Cell(Row1, Column1)
            End SyncLock
        End Get
        Set(value As Object)
            Dim block = TryCast(value, Array)
            SyncLock ExcelApplication.CellLock
                For row = Row1 To Row2
                    For column = Column1 To Column2
                        Sheet.Cell(row, column) = If(block Is Nothing, value, block.GetValue(row - Row1, column - Column1))
                    Next
                Next
            End SyncLock
        End Set
    End Property

    Public Property Formula As Object
        Get
            Return Value
        End Get
        Set(value As Object)
            Me.Value = value
        End Set
    End Property

    Public Function Resize(rowCount As Integer, columnCount As Integer) As Range
        Return New Range(Sheet, Row1, Column1, Row1 + rowCount - 1, Column1 + columnCount - 1)
    End Function

    Public ReadOnly Property EntireRow As Range
        Get
            Return New Range(Sheet, Row1, 1, Row2, Worksheet.MaxColumns)
        End Get
    End Property

    Public ReadOnly Property EntireColumn As Range
        Get
            Return New Range(Sheet, 1, Column1, Worksheet.MaxRows, Column2)
        End Get
    End Property

    ' Deletes the range's rows, as the Engine calls it on whole rows.
    Public Sub Delete()
        SyncLock ExcelApplication.CellLock
            Sheet.DeleteRows(Row1, Row2)
        End SyncLock
    End Sub

    ' Copies the first row's formulas down, moving their relative row numbers on; $-fixed rows stay.
    Public Sub FillDown()
        SyncLock ExcelApplication.CellLock
            For column = Column1 To Column2
                Dim first = Sheet.Cell(Row1, column)
                Dim isFormula = TypeOf first Is String AndAlso CStr(first).StartsWith("=")
                For row = Row1 + 1 To Row2
                    Dim offset = row - Row1
                    Sheet.Cell(row, column) = If(Not isFormula, first,
                        Regex.Replace(CStr(first), "(?<![A-Za-z0-9_$])(\$?[A-Za-z]{1,3})(\$?)(\d+)(?![A-Za-z0-9_(])",
                            Function(m) m.Groups(1).Value & m.Groups(2).Value & If(m.Groups(2).Value = "$", m.Groups(3).Value, CStr(CInt(m.Groups(3).Value) + offset))))
                Next
            Next
        End SyncLock
    End Sub

    Public Property ColumnWidth As Double
        Get
            SyncLock ExcelApplication.CellLock
                Return If(Sheet.Widths.ContainsKey(Column1), Sheet.Widths(Column1), 8.43)
            End SyncLock
        End Get
        Set(value As Double)
            SyncLock ExcelApplication.CellLock
                For column = Column1 To Column2
                    Sheet.Widths(column) = value
                Next
            End SyncLock
        End Set
    End Property

    Public Sub [Select]()
        Sheet.App.Selection = Me
    End Sub

    ' Each column of the range in turn.
    Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        For column = Column1 To Column2
            Yield New Range(Sheet, Row1, column, Row2, column)
        Next
    End Function
End Class
