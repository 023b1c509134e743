' A stand-in for Microsoft Excel, used where Excel can't run: the workbook and its list of sheets.
Imports System.Globalization
Imports System.IO

Public Class Workbooks
    Private ReadOnly App As ExcelApplication

    Friend Sub New(app As ExcelApplication)
        Me.App = app
    End Sub

    Public Function Add() As Workbook
        App.ActiveWorkbook = New Workbook(App)
        Return App.ActiveWorkbook
    End Function
End Class

Public Class Workbook
    Public ReadOnly Name As String = "Book1"
    Public ActiveSheet As Worksheet
    Private ReadOnly App As ExcelApplication
    Private ReadOnly SheetList As New List(Of Worksheet)

    Friend Sub New(app As ExcelApplication)
        Me.App = app
        ActiveSheet = New Worksheet(app, "Sheet1")
        SheetList.Add(ActiveSheet)
    End Sub

    ' Called bare, the workbook stands for its Sheets collection (Count, Add); else a sheet by
    ' number or name.
    Public Function Sheets(Optional index As Object = Nothing) As Object
        If index Is Nothing Then Return Me
        If IsNumeric(index) Then Return SheetList(CInt(index) - 1)
        Return SheetList.Find(Function(sheet) String.Equals(sheet.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return SheetList.Count
        End Get
    End Property

    ' A new sheet goes before the active one and becomes active.
    Public Function Add() As Worksheet
        Dim sheet As New Worksheet(App, "Sheet" & SheetList.Count + 1)
        SheetList.Insert(SheetList.IndexOf(ActiveSheet), sheet)
        ActiveSheet = sheet
        Return sheet
    End Function

    ' Writes Name.txt in the current directory: for each sheet "[Name]", then a line for each
    ' row up to the last that holds a value: the row number and the row's values, tab-separated.
    Friend Sub SaveAsText()
        Dim lines As New List(Of String)
        SyncLock ExcelApplication.CellLock
            For Each sheet In SheetList
                lines.Add("[" & sheet.Name & "]")
                For row = 1 To sheet.LastRow
                    Dim current = row
                    Dim values = Enumerable.Range(1, sheet.LastColumn(row)).Select(Function(column) AsText(sheet.Cell(current, column)))
                    lines.Add(row & vbTab & String.Join(vbTab, values))
                Next
            Next
        End SyncLock
        File.WriteAllLines(Name & ".txt", lines)
    End Sub

    Private Shared Function AsText(value As Object) As String
        If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function
End Class
