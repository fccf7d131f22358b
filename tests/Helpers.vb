Imports System.Reflection
Imports Mono.Data.Sqlite

Module Helpers
    ''' <summary>
    ''' The program folder: both exes and WinProcLog.mdb lie beside the tests. The programs add file
    ''' names to AppDomain.BaseDirectory, which ends in a separator for an exe, but not in the
    ''' domain that xunit makes under Mono; it is given the separator here.
    ''' </summary>
    Public ReadOnly BinDir As String = AppBase()

    Private Function AppBase() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        Dim setup As AppDomainSetup = CType(GetType(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(AppDomain.CurrentDomain), AppDomainSetup)
        setup.ApplicationBase = dir
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    ''' <summary>Raises a Private event handler of a form, as the control's event would.</summary>
    Public Sub Raise(ByVal target As Object, ByVal handler As String)
        target.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {Nothing, Nothing})
    End Sub

    ''' <summary>Rows of a day file, read straight from the SQLite file that the stand-in writes.</summary>
    Public Function Query(ByVal file As String, ByVal sql As String, ParamArray values() As Object) As DataTable
        Using conn As New SqliteConnection("Data Source=" & file)
            conn.Open()
            Using cmd As New SqliteCommand(sql, conn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Dim dt As New DataTable
                dt.Load(cmd.ExecuteReader())
                Return dt
            End Using
        End Using
    End Function

    ''' <summary>Today's trace log of the programs in the test folder.</summary>
    Public Function TraceLog(ByVal dir As String) As String
        Dim file As String = IO.Path.Combine(dir, "Log", "TraceLog" & Now.ToString("dd") & ".log")
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file, Text.Encoding.GetEncoding("Shift-JIS")), "")
    End Function
End Module
