' Stand-in for the Jet OLE DB provider, which Mono lacks (its System.Data.OleDb throws
' NotImplementedException on Open). Compiled into the exe off Windows, where these classes take
' the place of Mono's, with only the members that clsOleDb calls. The SQL goes to SQLite through
' Mono.Data.Sqlite, so the .mdb files are SQLite files; Jet's #date# literals become the text
' that SQLite stores and compares.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Conn As SqliteConnection

        ''' <summary>Takes "Data Source" of an OLE DB connection string; Provider is not used.</summary>
        Public Sub New(ByVal connectionString As String)
            Dim cs As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Conn = New SqliteConnection("Data Source=" & CStr(cs("Data Source")))
        End Sub

        Public Sub Open()
            Conn.Open()
        End Sub

        Public Sub Close()
            Conn.Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Conn.BeginTransaction())
        End Function
    End Class

    Public Class OleDbTransaction
        Friend ReadOnly Tran As SqliteTransaction

        Friend Sub New(ByVal tran As SqliteTransaction)
            Me.Tran = tran
        End Sub

        Public Sub Commit()
            Tran.Commit()
        End Sub

        Public Sub Rollback()
            Tran.Rollback()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Cmd As SqliteCommand

        Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection, ByVal tran As OleDbTransaction)
            ' #2026/12/15 13:45:10# becomes '2026-12-15 13:45:10', the form SQLite keeps for DATETIME.
            sql = Regex.Replace(sql, "#([0-9/: -]+)#",
                                Function(m) "'" & Date.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss") & "'")
            Cmd = New SqliteCommand(sql, conn.Conn, tran.Tran)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly Cmd As OleDbCommand

        Public Sub New(ByVal cmd As OleDbCommand)
            Me.Cmd = cmd
        End Sub

        Public Function Fill(ByVal dt As DataTable) As Integer
            Return New SqliteDataAdapter(Cmd.Cmd).Fill(dt)
        End Function
    End Class

End Namespace
