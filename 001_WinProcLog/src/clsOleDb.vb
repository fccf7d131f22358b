Imports System.Data.OleDb
Imports System.Globalization

''' <summary>
''' Database access through OleDb: one connection and at most one open transaction. This file
''' serves WinProcLog and WinProcLogV.
''' </summary>
Public Class clsOleDb
    ''' <summary>Kind of a value for ToDbVal: text, number or date/time.</summary>
    Public Enum DBCTY
        STR
        NUM
        DTM
    End Enum

    Private m_ConnStr As String
    Private m_Conn As OleDbConnection
    Private m_Tran As OleDbTransaction

    ''' <summary>接続情報の設定</summary>
    ''' <param name="provider">OLE DB プロバイダ</param>
    ''' <param name="dataSource">データベースファイル</param>
    Public Sub SetParams(ByVal provider As String, ByVal dataSource As String)
        m_ConnStr = "Provider=" & provider & ";Data Source=" & dataSource
    End Sub

    ''' <summary>データベース接続</summary>
    Public Sub Connect()
        m_Conn = New OleDbConnection(m_ConnStr)
        m_Conn.Open()
    End Sub

    ''' <summary>データベース切断; a transaction still open is discarded.</summary>
    Public Sub Disconnect()
        m_Tran = Nothing
        m_Conn.Close()
    End Sub

    ''' <summary>
    ''' Runs one SQL statement and returns its rows. A transaction is opened when none is open;
    ''' CommitTransaction or RollbackTransaction ends it.
    ''' </summary>
    Public Function ExecuteSqlS(ByVal sql As String) As DataTable
        If m_Tran Is Nothing Then m_Tran = m_Conn.BeginTransaction()
        Dim dt As New DataTable
        Dim da As New OleDbDataAdapter(New OleDbCommand(sql, m_Conn, m_Tran))
        da.Fill(dt)
        Return dt
    End Function

    ''' <summary>コミット</summary>
    Public Sub CommitTransaction()
        m_Tran.Commit()
        m_Tran = Nothing
    End Sub

    ''' <summary>ロールバック; nothing happens when no transaction is open.</summary>
    Public Sub RollbackTransaction()
        Dim tran As OleDbTransaction = m_Tran
        m_Tran = Nothing
        If tran IsNot Nothing Then tran.Rollback()
    End Sub

    ''' <summary>Jet SQL literal of a value: 'text' with quotes doubled, a number, #date#.</summary>
    Public Function ToDbVal(ByVal value As Object, ByVal type As DBCTY) As String
        Select Case type
            Case DBCTY.NUM
                Return CDbl(value).ToString(CultureInfo.InvariantCulture)
            Case DBCTY.DTM
                Return "#" & CDate(value).ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture) & "#"
            Case Else
                Return "'" & Replace(CStr(value), "'", "''") & "'"
        End Select
    End Function

    ''' <summary>Operator and literal for a WHERE clause, for example "= 'name'".</summary>
    Public Function ToDbValW(ByVal value As Object, ByVal type As DBCTY, ByVal ope As String) As String
        Return ope & " " & ToDbVal(value, type)
    End Function
End Class
