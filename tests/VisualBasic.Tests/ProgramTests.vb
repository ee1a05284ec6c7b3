''' <summary>
''' Starts built console programs under Mono and compares what they print. The database test seeds
''' BaseTable through SqlContext, sends the event log of the child process to a fresh folder, runs
''' the SqlHost delete command twice, and then checks both the log entries and the rows left over.
''' </summary>
Public Class ProgramTests

    ''' <summary>
    ''' The trailing space lets arguments be appended straight after the executable path.
    ''' </summary>
    Const SqlHost As String = "stubs/SqlHost/bin/Debug/net48/SqlHost.exe "

    ' Runs a program of the repository under Mono as its users do, with Enter on standard input.
    Shared Function Run(program As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", "../../../../../" & program) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        ' ReadToEnd returns only once the program closes its output.
        p.StandardInput.WriteLine()
        Return p.StandardOutput.ReadToEnd()
    End Function

    <Fact>
    Public Sub TestAppPrintsTheLotteryAndItsThirdNumber()
        Assert.Equal("1,2,3,4,5,6" & vbLf & "3" & vbLf, Run("TestApp/bin/Debug/net48/TestApp.exe"))
    End Sub

    <Fact>
    Public Sub DeleteLogsEachRemovedRow()
        Dim cmd As SqlCommand = SqlContext.GetCommand()
        cmd.CommandText = "truncate BaseTable; insert into BaseTable select * from unnest(@ids, @names)"
        cmd.Parameters.AddWithValue("ids", {1, 2, 3})
        cmd.Parameters.AddWithValue("names", {"one", "two", "three"})
        cmd.ExecuteNonQuery()
        ' A new folder for each run keeps entries from earlier runs out of the count.
        Dim logDir As String = IO.Path.GetTempPath() & Guid.NewGuid().ToString()
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & logDir)

        ' The child process inherits the variable that was just set, so it logs into logDir.
        Run(SqlHost & "delete 1 3")
        Run(SqlHost & "delete 1") ' no longer there: no entry
        ' The last line of each file is its message, and sorting removes any dependence on file
        ' order.
        Assert.Equal({"Removed row:1|one", "Removed row:3|three"},
            IO.Directory.GetFiles(logDir & "/Application").Select(Function(f) IO.File.ReadAllText(f).Split(CChar(vbLf)).Last()).OrderBy(Function(e) e))
        ' Rows 1 and 3 are gone, so only row 2 should remain, which gives a count of 1.
        cmd.CommandText = "select count(*) from BaseTable"
        Assert.Equal(1L, cmd.ExecuteScalar())
    End Sub

End Class
