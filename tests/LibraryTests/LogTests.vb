' Log writes to one shared folder, so no two tests of this assembly may run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test points the shared Log at a folder of its own and then reads back what was written.
''' Tests must not run in parallel because they all repoint the same log.
''' </summary>
Public Class LogTests

    ''' <summary>
    ''' A GUID-named temporary folder per test means the file read back holds only that test's own
    ''' lines.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "logtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Function TodaysLines(ByVal folder As String) As String()
        ' Log writes to folder\Log\<today, as dd-MMM-yyyy>.log when it is constructed with an
        ' empty file name.
        Return File.ReadAllLines(System.IO.Path.Combine(folder, "Log", DateTime.Now.ToString("dd-MMM-yyyy") & ".log"))
    End Function

    <Fact>
    Public Sub WriteLog_AppendsDatedTypedEntryToTheDaysFileInTheLogFolder()
        Dim folder As String = NewFolder()
        Dim unused As New Log.Log(folder, "")
        Log.Log.WriteLog("first")
        Log.Log.WriteLog("second", EventLogEntryType.Error)
        Dim lines As String() = TodaysLines(folder)
        Assert.Equal(2, lines.Length)
        ' The entry form is "dd-MMM-yyyy HH:mm:ss | letter ==> message". WriteLog with no type
        ' writes I (Information).
        Assert.Matches("^\d{2}-\w{3}-\d{4} \d{2}:\d{2}:\d{2} \| I ==> first$", lines(0))
        Assert.EndsWith(" | E ==> second", lines(1))
    End Sub

    <Fact>
    Public Sub WriteLog_WithCaller_AddsAppFormAndFunction()
        Dim folder As String = NewFolder()
        Dim unused As New Log.Log(folder, "")
        ' The arguments are passed as function, form and app, but the line shows them in reverse
        ' order: app | form | function.
        Log.Log.WriteLog("failed", "btnSave_Click", "Customer Orders", "BelneZo", EventLogEntryType.Warning)
        Assert.Matches("^\d{2}-\w{3}-\d{4} \d{2}:\d{2}:\d{2} \| W \| BelneZo \| Customer Orders \| btnSave_Click ==> failed$", TodaysLines(folder).Single())
    End Sub

    <Fact>
    Public Sub GetEventType_MapsEachTypeToItsLetter()
        Assert.Equal("E"c, Log.Log.GetEventType(EventLogEntryType.Error))
        Assert.Equal("F"c, Log.Log.GetEventType(EventLogEntryType.FailureAudit))
        Assert.Equal("I"c, Log.Log.GetEventType(EventLogEntryType.Information))
        Assert.Equal("S"c, Log.Log.GetEventType(EventLogEntryType.SuccessAudit))
        Assert.Equal("W"c, Log.Log.GetEventType(EventLogEntryType.Warning))
    End Sub

    <Fact>
    Public Sub NewLog_MovesLaterEntriesToTheGivenFolderAndFile()
        Dim first As String = NewFolder()
        Dim second As String = NewFolder()
        Dim unused As New Log.Log(first, "")
        Log.Log.WriteLog("to the first")
        ' A second construction redirects only later writes, so the first file keeps just its one
        ' entry.
        unused = New Log.Log(second, "orders.log")
        Log.Log.WriteLog("to the second")
        ' Substring(24) skips the 20-character timestamp ("dd-MMM-yyyy HH:mm:ss", 11 + 1 + 8) plus
        ' " | I", which is 4 more characters.
        Assert.Equal(" ==> to the first", TodaysLines(first).Single().Substring(24))
        Assert.Equal(" ==> to the second", File.ReadAllLines(System.IO.Path.Combine(second, "Log", "orders.log")).Single().Substring(24))
    End Sub

End Class
