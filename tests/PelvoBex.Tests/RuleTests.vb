Imports Xunit

' The Engine's rules that need no Excel.
Public Class RuleTests
    Private ReadOnly Engine As New Engine

    <Fact>
    Sub ConvertAttributesGivesLettersInFixedOrder()
        Assert.Equal("RHSDALZ", Engine.ConvertAttributes(2048 + 1024 + 32 + 16 + 4 + 2 + 1))
        Assert.Equal("HA", Engine.ConvertAttributes(32 + 2))
        Assert.Equal("-", Engine.ConvertAttributes(0))
        Assert.Equal("", Engine.ConvertAttributes(128))
    End Sub

    <Fact>
    Sub ColumnABCNamesColumnsByNumber()
        Assert.Equal({"A", "Z", "AA", "AZ", "ZZ"}, {1, 26, 27, 52, 702}.Select(Function(n) CStr(Engine.ColumnABC(n))))
    End Sub

    <Fact>
    Sub ValuesTranslateToText()
        Check(AddressOf Engine.strSensitivity, 0, "Personal", 1, "Private", 2, "Confidential", 3, "Normal", 9, 9)
        Check(AddressOf Engine.strFlagIcon, 5, "Blue", 3, "Green", 0, "", 2, "Orange", 1, "Purple", 6, "Red", 4, "Yellow", 9, 9)
        Check(AddressOf Engine.strFlagStatus, 0, "Complete", 1, "Marked", 2, "", 9, 9)
        Check(AddressOf Engine.strMeetingStatus, 4, "Meeting cancelled", 3, "Meeting cancelled but still in calendar",
              1, "Meeting scheduled", 5, "", 0, "No attendees", 2, "Received", 9, 9)
        Check(AddressOf Engine.strBusyStatus, 2, "Busy", 0, "Free", 4, "", 3, "Out of Office", 1, "Tentative", 9, 9)
        Check(AddressOf Engine.strResponseStatus, 2, "Meeting accepted.", 3, "Meeting declined.", 5, "",
              4, "Recipient has not responded", 0, "Organiser", 1, "Tentatively accepted", 9, 9)
        Check(AddressOf Engine.strSelectedMailingAddress, 0, "Business", 1, "Home", 3, "", 2, "Other", 9, 9)
        Check(AddressOf Engine.strGender, 0, "Female", 1, "Male", 2, "", 9, 9)
        Check(AddressOf Engine.strNoteColor, 0, "Blue", 1, "Green", 5, "", 2, "Pink", 4, "White", 3, "Yellow", 9, 9)
        Check(AddressOf Engine.strDelegator, 1, 1, "Ann", "Ann")
        Check(AddressOf Engine.strTaskDelegationState, 3, "Task accepted", 4, "Task declined", 0, "No match", 5, "",
              2, "Task accepted", 1, "Not responded", 9, 9)
        Check(AddressOf Engine.strTaskOwnership, 1, "Delegated to another user", 0, "Not assigned", 3, "", 2, "Current user", 9, 9)
        Check(AddressOf Engine.strTaskStatus, 2, "Task completed", 4, "Task deferred", 1, "Task in progress", 5, "",
              0, "Task not started", 3, "Waiting on others", 9, 9)
        Check(AddressOf Engine.strPriority, 0, "Low", 1, "Normal", 2, "High", 3, "", 9, 9)
        Check(AddressOf Engine.strDate, New Date, "", #1/2/2003 4:05:06 AM#, #1/2/2003 4:05:06 AM#)
        Check(AddressOf Engine.strBoolean, True, "Y", False, "N", "True", "Y", "False", "N", "maybe", "maybe")
        Dim joined As Object = Nothing
        Engine.AddValueAsObject(joined, {"a", "b", "c"})
        Assert.Equal("a; b; c", joined)
        Engine.AddValueAsObject(joined, Nothing)
        Assert.Equal("", joined)
    End Sub

    ' A handler that throws makes the run fail inside Start; a later Start runs again.
    <Fact>
    Sub StartReportsAFailureAndCanStartAgain()
        Dim calls = 0
        AddHandler Engine.ProgressChanged, Sub(sender)
                                               calls += 1
                                               Throw New InvalidOperationException("Stopped.")
                                           End Sub
        Engine.Start()
        Assert.True(Engine.WasError)
        Assert.Equal("Stopped.", Engine.ErrorMessage)
        Dim firstRun = calls
        Engine.Start()
        Assert.Equal(2 * firstRun, calls)
    End Sub

    ' Pairs of a value and the text it translates to.
    Private Shared Sub Check(translate As Func(Of Object, Object), ParamArray pairs() As Object)
        For i = 0 To pairs.Length - 1 Step 2
            Assert.Equal(pairs(i + 1), translate(pairs(i)))
        Next
    End Sub
End Class
