Imports System.Threading

''' <summary>
''' The program's start: a progress window that runs the Engine on a background thread and shows
''' what it reports.
''' </summary>
Public Class ProgressForm
    Inherits Form

    Private WithEvents Engine As New Engine
    Private ReadOnly lblPath As New Label With {.Location = New Point(12, 12), .Size = New Size(560, 40)}
    Private ReadOnly lblCounts As New Label With {.Location = New Point(12, 56), .Size = New Size(560, 20)}
    Private WithEvents btnCancel As New Button With {.Text = "Cancel", .Location = New Point(497, 84)}

    <STAThread>
    Shared Sub Main()
        Application.Run(New ProgressForm)
    End Sub

    Sub New()
        Text = "PelvoBex"
        ClientSize = New Size(584, 116)
        Controls.AddRange({lblPath, lblCounts, btnCancel})
        CancelButton = btnCancel
    End Sub

    Private Sub ProgressForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim worker As New Thread(AddressOf Engine.Start) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Engine.Cancel()
    End Sub

    ' Raised on the Engine's worker and pool threads: the window is updated on its own thread.
    Private Sub Engine_ProgressChanged(sender As Engine) Handles Engine.ProgressChanged
        If IsHandleCreated AndAlso Not IsDisposed Then BeginInvoke(New MethodInvoker(AddressOf ShowProgress))
    End Sub

    Private Sub ShowProgress()
        lblPath.Text = If(Engine.WasError, Engine.ErrorMessage, Engine.CurrentPath)
        lblCounts.Text = $"Files: {Engine.FileCount}   Folders: {Engine.FolderCount}   Time: {Engine.Time:hh\:mm\:ss}   Files per second: {Engine.FileRate}"
        If Engine.ShouldClose Then Close()
    End Sub

    ' Closing the window during a run finishes the workbook from what was catalogued so far.
    Private Sub ProgressForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not Engine.ShouldClose And Not Engine.WasError Then Engine.Closed()
    End Sub
End Class
