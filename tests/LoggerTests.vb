Imports WinProcLog
Imports Xunit

''' <summary>WinProcLog: start, a tick, the interval argument and closing, as the program runs them.</summary>
Public Class LoggerTests
    Implements IDisposable

    Private ReadOnly DayFile As String = IO.Path.Combine(BinDir, "Dat", Now.ToString("yyyyMMdd") & ".mdb")

    <Fact>
    Public Sub StartShowsTitleAndLogsStartLine()
        Dim logged As Integer = TraceLog(BinDir).Length
        Using frm As New frmMain
            frm.Show()
            Assert.StartsWith("WinProcLog (Ver.", frm.Text)
            Assert.Equal("WinProcLogを実行中です。", frm.lblMessage.Text)
            Assert.Contains("WinProcLog.frmMain-----開始-----", TraceLog(BinDir).Substring(logged))
            ' Per-process readings are divided by the processor count that GetSystemInfo gives.
            Assert.Equal(Environment.ProcessorCount, CInt(frm.GetType.GetField("CpuNum", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm)))
        End Using
    End Sub

    <Fact>
    Public Sub TickStoresTotalAndEachProcessInTheDayFile()
        Using frm As New frmMain
            frm.Show()
            Raise(frm, "tmrPerCnt_Tick")
        End Using
        Dim rows As DataTable = Query(DayFile, "SELECT ProcName FROM TBL_ProcLog WHERE LogDate = (SELECT MAX(LogDate) FROM TBL_ProcLog)")
        Dim names As List(Of String) = rows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ProcName"))).ToList
        Assert.Single(names, Function(n) n = "(Total)")
        Assert.Single(names, Function(n) n.StartsWith(Process.GetCurrentProcess.Id & "/"))
        Assert.True(names.Count > 2)
    End Sub

    <Fact>
    Public Sub IntervalIsTheFirstArgumentInSeconds()
        ' The first tick comes after 1 s and the next after the interval: within 5 s more, "2.5"
        ' ticks again, while a missing, non-numeric or non-positive argument keeps 60 s.
        Dim runs As New Dictionary(Of String, String)
        For Each arg As String In {"2.5", "", "abc", "-1"}
            runs(arg) = RunCopy(arg, True)
        Next
        WaitAll(runs.Values)
        For Each run As KeyValuePair(Of String, String) In runs
            Dim ticks As Integer = Query(DayFileOf(run.Value), "SELECT DISTINCT LogDate FROM TBL_ProcLog").Rows.Count
            If run.Key = "2.5" Then Assert.True(ticks >= 2, "2.5: " & ticks) Else Assert.Equal(1, ticks)
        Next
    End Sub

    <Fact>
    Public Sub ClosingLogsEndLine()
        Dim frm As New frmMain
        frm.Show()
        Dim logged As Integer = TraceLog(BinDir).Length
        frm.Close()
        Assert.Contains("WinProcLog.frmMain-----終了-----", TraceLog(BinDir).Substring(logged))
    End Sub

    <Fact>
    Public Sub ErrorOfATickIsLogged()
        ' Without the template the first tick cannot make the day file.
        Dim dir As String = RunCopy("", False)
        WaitAll({dir})
        Dim log As String = TraceLog(dir)
        Assert.Contains("WinProcLog.frmMain.tmrPerCnt_Tick", log)
        Assert.Contains("WinProcLog.mdb", log)
    End Sub

    ''' <summary>Copies of the program folder, each with the WinProcLog.exe started there.</summary>
    Private ReadOnly Running As New Dictionary(Of String, Process)

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each dir As String In Running.Keys
            IO.Directory.Delete(dir, True)
        Next
    End Sub

    ''' <summary>Starts WinProcLog.exe with an argument in a copy of the program folder.</summary>
    Private Function RunCopy(ByVal arg As String, ByVal withTemplate As Boolean) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString)
        IO.Directory.CreateDirectory(dir)
        For Each file As String In IO.Directory.GetFiles(BinDir)
            If withTemplate OrElse IO.Path.GetFileName(file) <> "WinProcLog.mdb" Then
                IO.File.Copy(file, IO.Path.Combine(dir, IO.Path.GetFileName(file)))
            End If
        Next
        Running(dir) = Process.Start("mono", """" & IO.Path.Combine(dir, "WinProcLog.exe") & """ " & arg)
        Return dir
    End Function

    ''' <summary>Waits until each run has started (its start line is logged), then 6 s more, and ends them.</summary>
    Private Sub WaitAll(ByVal dirs As IEnumerable(Of String))
        Dim limit As Date = Now.AddSeconds(60)
        While Now < limit AndAlso dirs.Any(Function(d) Not TraceLog(d).Contains("開始"))
            Threading.Thread.Sleep(200)
        End While
        Threading.Thread.Sleep(6000)
        For Each dir As String In dirs
            Running(dir).Kill()
            Running(dir).WaitForExit()
        Next
    End Sub

    Private Shared Function DayFileOf(ByVal dir As String) As String
        Return IO.Path.Combine(dir, "Dat", Now.ToString("yyyyMMdd") & ".mdb")
    End Function
End Class
