' A stand-in for Microsoft Excel, used where Excel can't run: a sheet holding cell values by row
' and column.
Imports System.Text.RegularExpressions

Public Class Worksheet
    Friend Const MaxRows As Integer = 1048576, MaxColumns As Integer = 16384

    Public Name As String
    Public ReadOnly PageSetup As New Formatting
    Friend ReadOnly App As ExcelApplication
    Friend ReadOnly Widths As New Dictionary(Of Integer, Double)
    Private Data As New Dictionary(Of Integer, Dictionary(Of Integer, Object))

    Friend Sub New(app As ExcelApplication, name As String)
        Me.App = app
        Me.Name = name
    End Sub

    Public Sub [Select]()
        App.ActiveWorkbook.ActiveSheet = Me
    End Sub

    Public Property Cells(row As Integer, column As Integer) As Object
        Get
            Return New Range(Me, row, column, row, column)
        End Get
        Set(value As Object)
            SyncLock ExcelApplication.CellLock
                Cell(row, column) = value
            End SyncLock
        End Set
    End Property

    ' An address ("A1", "A4:M20", "B:G", "5:10"; of "7:7,12:12" the first area), or the span of
    ' two ranges.
    Public Function Range(cell1 As Object, Optional cell2 As Object = Nothing) As Range
        If cell2 IsNot Nothing Then
            Dim first As Range = Range(cell1), last As Range = Range(cell2)
            Return New Range(Me, Math.Min(first.Row1, last.Row1), Math.Min(first.Column1, last.Column1),
                             Math.Max(first.Row2, last.Row2), Math.Max(first.Column2, last.Column2))
        End If
        If TypeOf cell1 Is Range Then Return cell1
        Dim area = Split(CStr(cell1), App.International(5))(0)
        Dim m = Regex.Match(area, "^\$?([A-Z]*)\$?(\d*)(?::\$?([A-Z]*)\$?(\d*))?$", RegexOptions.IgnoreCase)
        If Not m.Success Then Throw New ArgumentException("Not a range address: " & area)
        Dim lastColumn = If(m.Groups(3).Success, m.Groups(3).Value, m.Groups(1).Value)
        Dim lastRow = If(m.Groups(4).Success, m.Groups(4).Value, m.Groups(2).Value)
        Return New Range(Me, If(m.Groups(2).Value = "", 1, CInt(m.Groups(2).Value)), ColumnNumber(m.Groups(1).Value, 1),
                         If(lastRow = "", MaxRows, CInt(lastRow)), ColumnNumber(lastColumn, MaxColumns))
    End Function

    Private Shared Function ColumnNumber(letters As String, whenNone As Integer) As Integer
        If letters = "" Then Return whenNone
        Return letters.ToUpperInvariant().Aggregate(0, Function(number, letter) number * 26 + AscW(letter) - 64)
    End Function

    Public Function Rows(index As Object) As Range
        If IsNumeric(index) Then Return New Range(Me, CInt(index), 1, CInt(index), MaxColumns)
        Return Range(index)
    End Function

    Public Function Columns(index As Object) As Range
        If IsNumeric(index) Then Return New Range(Me, 1, CInt(index), MaxRows, CInt(index))
        Return Range(index)
    End Function

    ' The cells, without the lock: callers take it. An empty text or Nothing empties the cell.
    Friend Property Cell(row As Integer, column As Integer) As Object
        Get
            Dim values As Dictionary(Of Integer, Object) = Nothing
            Dim value As Object = Nothing
            If Data.TryGetValue(row, values) Then values.TryGetValue(column, value)
            Return value
        End Get
        Set(value As Object)
            Dim values As Dictionary(Of Integer, Object) = Nothing
            If Not Data.TryGetValue(row, values) Then
                values = New Dictionary(Of Integer, Object)
                Data(row) = values
            End If
            If value Is Nothing OrElse "".Equals(value) Then values.Remove(column) Else values(column) = value
            If values.Count = 0 Then Data.Remove(row)
        End Set
    End Property

    Friend ReadOnly Property LastRow As Integer
        Get
            Return If(Data.Count = 0, 0, Data.Keys.Max())
        End Get
    End Property

    Friend ReadOnly Property LastColumn(row As Integer) As Integer
        Get
            Return If(Data.ContainsKey(row), Data(row).Keys.Max(), 0)
        End Get
    End Property

    ' Removes rows first to last; the rows below move up.
    Friend Sub DeleteRows(first As Integer, last As Integer)
        Data = Data.Where(Function(row) row.Key < first OrElse row.Key > last).
            ToDictionary(Function(row) If(row.Key > last, row.Key - (last - first + 1), row.Key), Function(row) row.Value)
    End Sub
End Class
