Imports WinProcLog
Imports Xunit

''' <summary>clsOleDb's literals and transactions, on a copy of the template database.</summary>
Public Class OleDbTests
    <Fact>
    Public Sub LiteralsOfEachKind()
        Dim db As New clsOleDb
        ' The apostrophe is doubled inside the quotes, so a name like this one cannot end the
        ' literal early.
        Assert.Equal("'O''Brien'", db.ToDbVal("O'Brien", clsOleDb.DBCTY.STR))
        Assert.Equal("2.5", db.ToDbVal(2.5, clsOleDb.DBCTY.NUM))
        ' The slashes and the 24-hour clock both come from the invariant culture, so the literal
        ' is the same under any machine locale.
        Assert.Equal("#2026/12/15 13:45:10#", db.ToDbVal(New Date(2026, 12, 15, 13, 45, 10), clsOleDb.DBCTY.DTM))
        Assert.Equal("= 'a'", db.ToDbValW("a", clsOleDb.DBCTY.STR, "="))
    End Sub

    <Fact>
    Public Sub RollbackDiscardsARowAndCommitKeepsIt()
        Dim file As String = IO.Path.GetTempFileName
        IO.File.Copy(IO.Path.Combine(BinDir, "WinProcLog.mdb"), file, True)
        Dim db As New clsOleDb
        Dim logDate As New Date(2026, 12, 15, 13, 45, 10)
        db.SetParams("Microsoft.Jet.OLEDB.4.0", file)
        db.Connect()
        For Each name As String In {"discarded", "O'Brien"}
            ' Each pass opens a fresh transaction here, because the rollback or commit of the pass
            ' before cleared the one held.
            db.ExecuteSqlS("INSERT INTO TBL_ProcLog(LogDate,ProcName,ProcVal) VALUES(" &
                           db.ToDbVal(logDate, clsOleDb.DBCTY.DTM) & "," & db.ToDbVal(name, clsOleDb.DBCTY.STR) & ",1.5)")
            If name = "discarded" Then db.RollbackTransaction() Else db.CommitTransaction()
        Next
        ' This read starts a transaction of its own, which Disconnect drops without committing;
        ' only the committed row is left.
        Dim rows As DataTable = db.ExecuteSqlS("SELECT * FROM TBL_ProcLog")
        db.Disconnect()
        Assert.Equal(1, rows.Rows.Count)
        Assert.Equal("O'Brien", rows.Rows(0)("ProcName"))
        Assert.Equal(logDate, rows.Rows(0)("LogDate"))
    End Sub
End Class
