Imports System.IO
Imports System.Threading
Imports Xunit

' The program's jobs, each run as a user runs it: PelvoBex.exe under Mono, on the X display from
' the environment, in a new working directory; the Excel stand-in saves the workbook as Book1.txt.
Public Class RunTests
    Private Shared ReadOnly BigTree As New Lazy(Of String)(Function() MakeTree(Enumerable.Range(1, 20000).Select(Function(n) $"d{n \ 500}/f{n}.txt").ToArray()))

    <Fact>
    Sub CataloguesFoldersAndFilesInTheEnginesOrder()
        Dim root = MakeTree({"b.txt", "a.log", "sub/x.dat"}, {5, 3, 7})
        Dim book = Run(Quote(root))
        Dim catalogue = book("Catalogue")
        Assert.Equal("Catalogue of " & root, catalogue(1)(0))
        Assert.Equal({"ID", "Folder or File Name", "Open", "File Type", "Attributes", "Folder and File Name", "Path from Root",
                      "Size (bytes)", "Indent", "Created", "Last Written", "Last Accessed", "Folder"}, catalogue(4))
        Dim sub1 = Path.Combine(root, "sub")
        Assert.Equal({"1|\|Folder|" & root & "|0|0",
                      "2|a.log|.log|" & Path.Combine(root, "a.log") & "|3|1",
                      "3|b.txt|.txt|" & Path.Combine(root, "b.txt") & "|5|1",
                      "4|\sub|Folder|" & sub1 & "|0|1",
                      "5|x.dat|.dat|" & Path.Combine(sub1, "x.dat") & "|7|2"},
                     Rows(catalogue).Select(Function(row) String.Join("|", row(0), row(1), row(3), row(5), row(7), row(8))))
        Assert.Equal({root, "3", "2"}, {book("Input")(3)(1), book("Input")(9)(1), book("Input")(10)(1)})
    End Sub

    ' Rows are written in batches of 200; f199 lands on the first row of the second batch.
    <Fact>
    Sub ListsEveryFileOnceAcrossBatches()
        Dim names = Enumerable.Range(0, 450).Select(Function(n) $"f{n:000}").ToArray()
        Dim root = MakeTree(names)
        Using big = File.OpenWrite(Path.Combine(root, "f199"))
            big.SetLength(3L << 30)
        End Using
        Dim catalogue = Rows(Run(Quote(root))("Catalogue"))
        Assert.Equal(Enumerable.Range(1, 451).Select(Function(n) CStr(n)), catalogue.Select(Function(row) row(0)))
        Assert.Equal(names, catalogue.Skip(1).Select(Function(row) row(1)))
        Assert.Equal(CStr(3L << 30), catalogue(200)(7))
    End Sub

    <Fact>
    Sub TakesAFolderQuotedWithATrailingBackslash()
        Dim root = Path.Combine(MakeTree({"with space/c.txt"}), "with space")
        Dim catalogue = Run(Quote(root & "\"))("Catalogue")
        Assert.Equal("Catalogue of " & root, catalogue(1)(0))
        Assert.Equal("c.txt", Rows(catalogue)(1)(1))
        ' Only one backslash is dropped: under a folder path that still ends in one, names keep their first letter.
        Assert.Equal("c.txt", Rows(Run(Quote(root & "\\"))("Catalogue"))(1)(1))
    End Sub

    <Fact>
    Sub CataloguesTheDocumentsLibraryAsTheHomeFolder()
        Dim home = MakeTree({"mine.txt"})
        Dim catalogue = Run(Quote("::{031E4825-7B94-4dc3-B131-E946B44C8DD5}\Documents.library-ms"), home)("Catalogue")
        Assert.Equal("Catalogue of " & home, catalogue(1)(0))
        Assert.Equal("mine.txt", Rows(catalogue)(1)(1))
    End Sub

    ' The window and the message both carry the program's title; Return answers the message.
    <Fact>
    Sub WithoutAFolderShowsTheMessageAndWritesNoWorkbook()
        Dim book = Run("", whileRunning:=Sub(program)
                                              Dim windows As String()
                                              Do
                                                  Thread.Sleep(100)
                                                  windows = Tool("xdotool", "search --name ^PelvoBex$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                                              Loop Until windows.Length = 2 OrElse program.HasExited
                                              Assert.Equal(2, windows.Length)
                                              Tool("xdotool", "search --name ^PelvoBex$ key --window %@ Return")
                                          End Sub)
        Assert.Null(book)
    End Sub

    <Fact>
    Sub EscapeCancelsTheWalkAndSavesWhatWasCatalogued()
        Dim book = Run(Quote(BigTree.Value), whileRunning:=Sub(program)
                                                                WaitForWindow(program)
                                                                Tool("xdotool", "search --name ^PelvoBex$ key --window %@ Escape")
                                                            End Sub)
        Assert.Equal("Partial catalogue of " & BigTree.Value, book("Catalogue")(1)(0))
        Assert.InRange(Rows(book("Catalogue")).Count(Function(row) row.ElementAtOrDefault(3) = ".txt"), 0, 19999)
    End Sub

    <Fact>
    Sub ClosingTheWindowFinishesTheWorkbook()
        Dim book = Run(Quote(BigTree.Value), whileRunning:=Sub(program)
                                                                WaitForWindow(program)
                                                                Do Until program.WaitForExit(100)
                                                                    Tool("wmctrl", "-c PelvoBex")
                                                                Loop
                                                            End Sub)
        Assert.InRange(Rows(book("Catalogue")).Count(Function(row) row.ElementAtOrDefault(3) = ".txt"), 0, 19999)
    End Sub

    ' The folder's own row has indent 0, so it goes with the blank trailing rows.
    <Fact>
    Sub AFolderThatDoesNotExistGivesAnEmptyCatalogue()
        Dim missing = Path.Combine(MakeTree({}), "missing")
        Dim book = Run(Quote(missing))
        Assert.Equal("Catalogue of " & missing, book("Catalogue")(1)(0))
        Assert.Equal({"0", "1"}, {book("Input")(9)(1), book("Input")(10)(1)})
    End Sub

    <Fact>
    Sub BreezeEndroutineReportsTheResultFile()
        Dim engine As New Engine, reported As String = Nothing
        AddHandler engine.ProgressChanged, Sub(sender) reported = sender.ResultFilename
        engine.BreezeEndroutine()
        Dim programFolder = Path.GetDirectoryName(GetType(Engine).Assembly.Location)
        Assert.Equal(Path.Combine(Directory.GetParent(programFolder).FullName, "test.xlsx"), reported)
    End Sub

    ' Makes a new folder holding the given files (with the given sizes, else empty).
    Private Shared Function MakeTree(files As String(), Optional sizes As Integer() = Nothing) As String
        Dim root = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(root)
        For i = 0 To files.Length - 1
            Dim file = Path.Combine(root, files(i))
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, New String("x"c, If(sizes Is Nothing, 0, sizes(i))))
        Next
        Return root
    End Function

    ' Mono splits a process's arguments as a shell does: single quotes keep spaces and backslashes.
    Private Shared Function Quote(argument As String) As String
        Return "'" & argument & "'"
    End Function

    ' The catalogue's rows below the headings.
    Private Shared Function Rows(sheet As Dictionary(Of Integer, String())) As String()()
        Return sheet.Where(Function(row) row.Key > 4).OrderBy(Function(row) row.Key).Select(Function(row) row.Value).ToArray()
    End Function

    ' Waits for the window, then a fifth of a second more, so the run is under way.
    Private Shared Sub WaitForWindow(program As Process)
        Do Until Tool("xdotool", "search --name ^PelvoBex$") <> "" OrElse program.WaitForExit(100)
        Loop
        Thread.Sleep(200)
    End Sub

    Private Shared Function Tool(name As String, arguments As String) As String
        Using process = Diagnostics.Process.Start(New ProcessStartInfo(name, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            Return output
        End Using
    End Function

    ' Starts the program and waits for it to end; hands back the saved workbook's sheets (each
    ' row's number and its cells from column A), or Nothing when no workbook was saved.
    Private Shared Function Run(arguments As String, Optional home As String = Nothing,
                                Optional whileRunning As Action(Of Process) = Nothing) As Dictionary(Of String, Dictionary(Of Integer, String()))
        Dim folder = MakeTree({})
        Dim start As New ProcessStartInfo("mono", Quote(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PelvoBex.exe")) & " " & arguments) With
            {.UseShellExecute = False, .WorkingDirectory = folder}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        If home IsNot Nothing Then start.EnvironmentVariables("HOME") = home
        Using program = Process.Start(start)
            whileRunning?.Invoke(program)
            Dim ended = program.WaitForExit(120000)
            If Not ended Then program.Kill()
            ' xdotool leaves a key held down when the window goes between its press and release.
            Tool("xdotool", "keyup Escape Return")
            Assert.True(ended, "The program did not end.")
        End Using
        Dim saved = Path.Combine(folder, "Book1.txt")
        If Not File.Exists(saved) Then Return Nothing
        Dim sheets As New Dictionary(Of String, Dictionary(Of Integer, String()))
        For Each line In File.ReadAllLines(saved)
            Dim cells = line.Split(CChar(vbTab))
            If line.StartsWith("[") Then
                sheets(line.Trim("["c, "]"c)) = New Dictionary(Of Integer, String())
            Else
                sheets.Last().Value(CInt(cells(0))) = cells.Skip(1).ToArray()
            End If
        Next
        Return sheets
    End Function
End Class
