' A logger that samples Windows performance counters on a timer and stores the readings in a daily
' Access database. On load it reads the processor count through GetSystemInfo, fills the PerCnts
' array through PerCntInit and starts tmrPerCnt. The first tick comes after one second and later
' ticks come every PerTimer milliseconds. Each tick inserts one TBL_ProcLog row per valid counter
' and then calls PerCntInit again, so the set of process instances is rebuilt every cycle. PerCnts
' and PerCntn are shared between PerCntInit and the tick handler, and only the first PerCntn slots
' hold counters that have been read once.
Imports System.Runtime.InteropServices

Public Class frmMain
    <DllImport("kernel32", CharSet:=CharSet.Ansi, ExactSpelling:=True, _
    SetLastError:=True)> _
    Private Shared Sub GetSystemInfo(ByRef lpSystemInfo As SYSTEM_INFO)
    End Sub

    ''' <summary>
    ''' Receives the Win32 SYSTEM_INFO through the ByRef call, so the field order and sizes must
    ''' keep this sequence; only dwNumberOfProcessors is read afterwards.
    ''' </summary>
    Private Structure SYSTEM_INFO
        Public dwOemID As Integer
        Public dwPageSize As Integer
        Public lpMinimumApplicationAddress As IntPtr
        Public lpMaximumApplicationAddress As IntPtr
        Public dwActiveProcessorMask As IntPtr
        Public dwNumberOfProcessors As Integer
        Public dwProcessorType As Integer
        Public dwAllocationGranularity As Integer
        Public dwReserved As Integer
    End Structure

    ''' <summary>
    ''' Divisor for per-process readings; it starts at 1 and Load never leaves it at zero or below.
    ''' </summary>
    Private CpuNum As Integer = 1
    ''' <summary>
    ''' Gives 512 slots in all, so PerCntInit stops adding process instances once slot 511 is
    ''' filled.
    ''' </summary>
    Private PerCnts(511) As PerformanceCounter
    ''' <summary>
    ''' Count of leading PerCnts slots that are valid, set by PerCntInit and looped over by the tick
    ''' handler.
    ''' </summary>
    Private PerCntn As Integer
    ''' <summary>
    ''' Interval in milliseconds for every tick after the first; 60000 unless the first command-line
    ''' argument replaces it.
    ''' </summary>
    Private PerTimer As Integer = 60000

    'データベース操作クラス
    Private m_ObjDb As New clsOleDb

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Frame 0 is this method, so these give the class and method names used in log and error
        ' text.
        Dim CLSNM As String = New StackTrace(False).GetFrame(0).GetMethod.ReflectedType.FullName
        Dim FUNCNM As String = New StackTrace(False).GetFrame(0).GetMethod.Name

        Try
            'ログ出力
            WriteTraceLog(CLSNM & "-----開始-----")

            '環境変数の初期設定
            clsEnv.initialize()

            'メイン画面タイトル
            Me.Text = clsMain.ProgTitle & " (Ver." &
                  FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductVersion & ")"

            lblMessage.Text = clsMain.ProgTitle & "を実行中です。"
            ' Lets the label repaint before the slower counter setup below runs.
            Application.DoEvents()

            'ｶﾚﾝﾄﾃﾞｨﾚｸﾄﾘをアプリケーションのところに
            Dim curDir As String = AppDomain.CurrentDomain.BaseDirectory
            ' The tick handler copies the template "WinProcLog.mdb" by a relative path, which
            ' resolves against this directory.
            IO.Directory.SetCurrentDirectory(curDir)
            IO.Directory.CreateDirectory(curDir & "Dat")

            Dim info As New SYSTEM_INFO
            GetSystemInfo(info)
            ' For example, a machine reporting 8 processors makes later per-process readings get
            ' divided by 8.
            Me.CpuNum = info.dwNumberOfProcessors
            If Me.CpuNum <= 0 Then Me.CpuNum = 1

            ' Each slot is given the per-process category and counter here, so PerCntInit only has
            ' to set instance names for those slots.
            For i = 0 To UBound(PerCnts)
                PerCnts(i) = New PerformanceCounter
                PerCnts(i).CategoryName = clsEnv.Fields.CategoryName2
                PerCnts(i).CounterName = clsEnv.Fields.CounterName2
            Next
            'パフォーマンスカウンタの生成
            Call PerCntInit()

            Dim args() As String = Environment.GetCommandLineArgs

            If UBound(args) >= 1 Then
                If IsNumeric(args(1)) Then
                    If Math.Round(Val(args(1)) * 1000) >= 1 And Val(args(1)) * 1000 <= Integer.MaxValue Then
                        ' The argument is in seconds, for example "2.5" gives 2500 ms. A value
                        ' that is not numeric, rounds to under 1 ms or exceeds the timer's range keeps
                        ' the default.
                        PerTimer = CInt(Val(args(1)) * 1000)
                    End If
                End If
            End If
            ' The first sample comes one second after load; the tick handler then switches the
            ' interval to PerTimer.
            Me.tmrPerCnt.Interval = 1000
            Me.tmrPerCnt.Enabled = True

        Catch Ex As Exception
            '例外処理
            SystemError(CLSNM & "." & FUNCNM, Ex)
        End Try
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim CLSNM As String = New StackTrace(False).GetFrame(0).GetMethod.ReflectedType.FullName
        Dim FUNCNM As String = New StackTrace(False).GetFrame(0).GetMethod.Name

        Try
            'ログ出力
            WriteTraceLog(CLSNM & "-----終了-----")

        Catch Ex As Exception
            '例外処理
            SystemError(CLSNM & "." & FUNCNM, Ex)
        End Try
    End Sub

    Private Sub PerCntInit()
        ' Slot 0 holds the total counter when it can be read. If it cannot, the count stays 0 and
        ' slot 0 goes back to the per-process counter for the first instance.
        PerCntn = 0
        Try
            PerCnts(Me.PerCntn).CategoryName = clsEnv.Fields.CategoryName1
            PerCnts(Me.PerCntn).CounterName = clsEnv.Fields.CounterName1
            ' This first NextValue both tests that the counter can be read, since it throws if
            ' not, and primes it, so the value read on the next tick covers the time since this
            ' call.
            PerCnts(Me.PerCntn).NextValue()
            PerCntn += 1
        Catch ex As Exception
            PerCnts(Me.PerCntn).CategoryName = clsEnv.Fields.CategoryName2
            PerCnts(Me.PerCntn).CounterName = clsEnv.Fields.CounterName2
        End Try

        Dim PcCat2 As New PerformanceCounterCategory(clsEnv.Fields.CategoryName2)
        Dim pcNames() As String = PcCat2.GetInstanceNames
        ' The loop also ends early through the length check once every array slot is taken.
        For i = 0 To UBound(pcNames)
            If PerCnts.Length <= Me.PerCntn Then Exit For
            Dim str As String = pcNames(i).ToLower

            ' The comparison uses the lowered name, so "_Total" in any case is skipped.
            If str <> "_total" Then
                PerCnts(Me.PerCntn).InstanceName = pcNames(i)
                ' An instance that ends between listing and reading throws here; PerCntn is not
                ' advanced, so the next name reuses that slot.
                Try
                    PerCnts(Me.PerCntn).NextValue()
                    PerCntn += 1
                Catch ex As Exception

                End Try
            End If
        Next

    End Sub

    Private Sub tmrPerCnt_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPerCnt.Tick
        Dim CLSNM As String = New StackTrace(False).GetFrame(0).GetMethod.ReflectedType.FullName
        Dim FUNCNM As String = New StackTrace(False).GetFrame(0).GetMethod.Name

        Try
            ' Stopping the timer keeps ticks from overlapping while the database work runs;
            ' Finally always restarts it.
            Me.tmrPerCnt.Enabled = False

            Dim LogDate As Date = Now
            ' Gives one database per calendar day, named by the yyyyMMdd form of the sample time.
            Dim DbFileName As String = clsEnv.Fields.DbFilePath & LogDate.ToString("yyyyMMdd") & ".mdb"
            If Not IO.File.Exists(DbFileName) Then
                IO.File.Copy("WinProcLog.mdb", DbFileName)
            End If
            m_ObjDb.SetParams("Microsoft.Jet.OLEDB.4.0", DbFileName)
            'データベース接続
            Call m_ObjDb.Connect()


            ' Slots from PerCntn upward may hold stale instance names from an earlier cycle, so
            ' only the valid range is read.
            For i = 0 To PerCntn - 1
                If (PerCnts(i).CategoryName.ToLower = clsEnv.Fields.CategoryName2.ToLower) And _
                   (PerCnts(i).CounterName.ToLower = clsEnv.Fields.CounterName2.ToLower) Then
                    Try
                        ' The idle instance is stored under DataLabel2 instead of its own name.
                        If PerCnts(i).InstanceName.ToLower = "idle" Then
                            Dim ProcVal As Double = PerCnts(i).NextValue
                            ' For example, a reading of 200 with CpuNum 4 is stored as 50.
                            ProcVal = ProcVal / CpuNum
                            Me.m_ObjDb.ExecuteSqlS("INSERT INTO TBL_ProcLog(LogDate,ProcName,ProcVal) VALUES(" &
                                                    m_ObjDb.ToDbVal(LogDate, clsOleDb.DBCTY.DTM) & "," &
                                                    m_ObjDb.ToDbVal(clsEnv.Fields.DataLabel2, clsOleDb.DBCTY.STR) & "," &
                                                    m_ObjDb.ToDbVal(ProcVal, clsOleDb.DBCTY.NUM) & ")")
                        Else
                            Dim ProcVal As Double = PerCnts(i).NextValue
                            ProcVal = ProcVal / CpuNum
                            Dim ProcName As String = PerCnts(i).InstanceName
                            ' For example, a 40-character instance name keeps only its first 32
                            ' characters.
                            If ProcName.Length > 32 Then
                                ProcName = ProcName.Substring(0, 32)
                            End If
                            Me.m_ObjDb.ExecuteSqlS("INSERT INTO TBL_ProcLog(LogDate,ProcName,ProcVal) VALUES(" &
                                                    m_ObjDb.ToDbVal(LogDate, clsOleDb.DBCTY.DTM) & "," &
                                                    m_ObjDb.ToDbVal(ProcName, clsOleDb.DBCTY.STR) & "," &
                                                    m_ObjDb.ToDbVal(ProcVal, clsOleDb.DBCTY.NUM) & ")")
                        End If
                        'コミット
                        Call m_ObjDb.CommitTransaction()
                    Catch Ex As Exception
                        'ロールバック
                        Call m_ObjDb.RollbackTransaction()
                    End Try

                ElseIf (PerCnts(i).CategoryName.ToLower = clsEnv.Fields.CategoryName1.ToLower) And _
                   (PerCnts(i).CounterName.ToLower = clsEnv.Fields.CounterName1.ToLower) Then
                    ' The total counter is stored as read, without dividing by CpuNum.
                    Try
                        Me.m_ObjDb.ExecuteSqlS("INSERT INTO TBL_ProcLog(LogDate,ProcName,ProcVal) VALUES(" &
                                                m_ObjDb.ToDbVal(LogDate, clsOleDb.DBCTY.DTM) & "," &
                                                m_ObjDb.ToDbVal(clsEnv.Fields.DataLabel1, clsOleDb.DBCTY.STR) & "," &
                                                m_ObjDb.ToDbVal(PerCnts(i).NextValue, clsOleDb.DBCTY.NUM) & ")")
                        'コミット
                        Call m_ObjDb.CommitTransaction()
                    Catch Ex As Exception
                        'ロールバック
                        Call m_ObjDb.RollbackTransaction()
                    End Try
                End If
            Next

            ' Rebuilding here picks up processes started since the last cycle and drops ended
            ' ones, and it primes the new counters for the next tick.
            PerCntInit()

        Catch Ex As Exception
            '例外処理
            SystemError(CLSNM & "." & FUNCNM, Ex)

        Finally
            ' Disconnect errors are ignored so that the timer is still re-enabled below.
            Try
                'データベース切断
                Call m_ObjDb.Disconnect()
            Catch ex As Exception

            End Try
            Me.tmrPerCnt.Interval = PerTimer
            Me.tmrPerCnt.Enabled = True
        End Try
    End Sub

    ''' <summary>システム例外エラー例外処理</summary>
    ''' <param name="funcnm">関数名</param>
    ''' <param name="ex">例外</param>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception)
        ' Calls the three-argument form with the message box turned on.
        Call SystemError(funcnm, ex, True)
    End Sub
    ''' <summary>システム例外エラー例外処理</summary>
    ''' <param name="funcnm">関数名</param>
    ''' <param name="ex">例外</param>
    ''' <param name="dsp">True:メッセージ表示を行う</param>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception, ByVal dsp As Boolean)
        Try
            'エラーログ書き込み
            WriteTraceLog(funcnm, ex)
            ' The box is shown only when dsp is True and the session is interactive, so a
            ' non-interactive run does not block on it.
            If dsp And Environment.UserInteractive Then
                System.Windows.Forms.MessageBox.Show("＜システムエラー＞" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & ex.Message, _
                                                     clsMain.ProgTitle, _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Error)
            End If
        Catch Ex2 As Exception
        End Try
    End Sub
End Class
