' A stand-in for Microsoft Excel, used where Excel can't run: the application that
' CreateObject("Excel.Application") makes. It serves the Engine's calls on the active workbook.
<Runtime.InteropServices.ProgId("Excel.Application")>
Public Class ExcelApplication

    ' Excel serves one call at a time: every member that reads or writes cells or widths takes this lock.
    Friend Shared ReadOnly CellLock As New Object

    Public ReadOnly Version As String = "16.0"
    Public Visible, ScreenUpdating, DisplayAlerts, WindowState, Width, Height As Object
    Public Selection As Object
    Public ReadOnly ActiveWindow As New Formatting
    Public ActiveWorkbook As Workbook
    Public ReadOnly Workbooks As New Workbooks(Me)

    ' 5 is xlListSeparator.
    Public Function International(index As Integer) As Object
        Return If(index = 5, ",", Nothing)
    End Function

    Public ReadOnly Property Application As ExcelApplication
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As Worksheet
        Get
            Return ActiveWorkbook.ActiveSheet
        End Get
    End Property

    Public Function Sheets(Optional index As Object = Nothing) As Object
        Return ActiveWorkbook.Sheets(index)
    End Function

    Public Function Range(cell1 As Object, Optional cell2 As Object = Nothing) As Range
        Return ActiveSheet.Range(cell1, cell2)
    End Function

    Public Property Cells(row As Integer, column As Integer) As Object
        Get
            Return ActiveSheet.Cells(row, column)
        End Get
        Set(value As Object)
            ActiveSheet.Cells(row, column) = value
        End Set
    End Property

    Public Function Rows(index As Object) As Range
        Return ActiveSheet.Rows(index)
    End Function

    Public Function Columns(index As Object) As Range
        Return ActiveSheet.Columns(index)
    End Function

    Public Function Dialogs(index As Integer) As Dialog
        Return New Dialog(ActiveWorkbook)
    End Function

    Public Sub ExecuteExcel4Macro(macro As String)
    End Sub
End Class

' A stand-in for Microsoft Excel's Save As dialog (xlDialogSaveAs): Show saves the workbook as text.
Public Class Dialog
    Private ReadOnly Book As Workbook

    Friend Sub New(book As Workbook)
        Me.Book = book
    End Sub

    Public Sub Show()
        Book.SaveAsText()
    End Sub
End Class
