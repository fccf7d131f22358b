''' <summary>
''' Reads a process log kept in an Access .mdb file, groups each process's ProcVal readings into
''' time-of-day buckets, and shows them as a grid with two line charts. Load restores settings from
''' clsEnv and window geometry from clsFormInfo, builds a dated default file path, and sets
''' m_FormInit only after all of that succeeds; FormClosed writes the same settings back.
''' btnSel_Click connects m_ObjDb, fills dgvList with one row per bucket and one column per process,
''' and then reuses chkCpu1Per_CheckedChanged to hide low-value columns. Selecting a cell in column
''' 2 or later redraws both charts through SetChart, which starts each time from GraphInit. Each
''' handler sends exceptions to SystemError.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' A single connection object is shared by every btnSel click; it is connected per click and
    ''' disconnected in that click's Finally.
    ''' </summary>
    Private m_ObjDb As New clsOleDb      '==OleDbクラス
    ''' <summary>
    ''' Stays False until Load has run to its end, so a failed Load leaves chart drawing switched
    ''' off in dgvList_CurrentCellChanged.
    ''' </summary>
    Private m_FormInit As Boolean = False

    '*********************************************************************
    '*　機能：フォームロード処理
    '*　引数：sender : 呼び出し元
    '*　　　：e      : イベント
    '*　戻値：
    '*********************************************************************
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Frame 0 is the running method, so clsnm and funcnm name this class and handler for the
        ' trace log and error text; every handler repeats this pattern.
        Dim objStackTrace As New System.Diagnostics.StackTrace(False)
        Dim clsnm As String = objStackTrace.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = objStackTrace.GetFrame(0).GetMethod.Name

        Try

            WriteTraceLog(clsnm & "-----開始-----", Nothing)

            '==環境情報取得
            clsEnv.initialize()

            ' ライセンスキー確認
            If clsLicense.LicCheck() = False Then
                ' On an invalid key the form logs, shows the error and then End stops the
                ' application at once, so no later step of Load runs.
                WriteTraceLog(clsnm & "." & funcnm & "---ライセンスキーが無効です。", Nothing)
                MessageBox.Show("ライセンスキーが無効です。", clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            '==バージョン(プロダクトバージョン)をFormのキャプションに表示
            Dim vi As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
            ' The caption uses the product version of the running assembly's file.
            Me.Text = clsMain.ProgTitle & " (Ver." & vi.ProductVersion & ")"

            '==サイズ情報読込
            Dim sPosX As Integer
            Dim sPosY As Integer
            Dim sWidth As Integer
            Dim sHeight As Integer
            Dim sState As FormWindowState
            ' Geometry is read under the form's Name, which is the same key SaveFromSize uses in
            ' FormClosed, so the window reopens where it was closed.
            clsFormInfo.ReadFromSize(Me.Name, sPosX, sPosY, sWidth, sHeight, sState)
            Me.Left = sPosX
            Me.Top = sPosY
            Me.Width = sWidth
            Me.Height = sHeight
            Me.WindowState = sState

            '==環境情報反映
            lblProcLog.Text = clsEnv.Fields.ProcLogLabel
            chkCpu1Per.Text = clsEnv.Fields.Cpu1PerLabel
            chkCpu1Per.Checked = clsEnv.Fields.Cpu1Per
            ' HourMin codes: 1 = 30 minutes, 2 = 10 minutes, 3 = 1 minute, any other value =
            ' hourly. FormClosed writes the same codes, so the choice round-trips.
            If clsEnv.Fields.HourMin = 1 Then
                rbtMin30.Checked = True
            ElseIf clsEnv.Fields.HourMin = 2 Then
                rbtMin10.Checked = True
            ElseIf clsEnv.Fields.HourMin = 3 Then
                rbtMin1.Checked = True
            Else
                rbtHour.Checked = True
            End If
            ' AveMax codes: 1 = maximum, 2 = minimum, any other value = average.
            If clsEnv.Fields.AveMax = 1 Then
                rbtMax.Checked = True
            ElseIf clsEnv.Fields.AveMax = 2 Then
                rbtMin.Checked = True
            Else
                rbtAve.Checked = True
            End If

            '==DBファイル名に日付を反映
            Dim nowpath As String = AppDomain.CurrentDomain.BaseDirectory
            ' A path is treated as absolute when it starts with "\\" (UNC) or has ':' as its
            ' second character (drive letter); otherwise it is relative to the application folder.
            ' For example, "Dat\Log" becomes the base folder plus "Dat\Log", then today's
            ' yyyyMMdd, then ".mdb". A DbFilePath shorter than two characters makes Substring
            ' throw into the Catch below.
            If clsEnv.Fields.DbFilePath.Substring(0, 2) <> "\\" And clsEnv.Fields.DbFilePath.Substring(1, 1) <> ":" Then
                '==相対パス指定
                txtFile.Text = nowpath & clsEnv.Fields.DbFilePath & Now.ToString("yyyyMMdd") & ".mdb"
            Else
                '==絶対パス指定
                txtFile.Text = clsEnv.Fields.DbFilePath & Now.ToString("yyyyMMdd") & ".mdb"
            End If

            ' After the charts are cleared, 100 is put in row 1, column 2 of the first chart, the
            ' same value SetChart sets on the second chart; the next GraphInit clears it again.
            GraphInit()
            AxMSChart1.Row = 1
            AxMSChart1.Column = 2
            AxMSChart1.Data = 100

            ' Set last, so any exception above leaves the flag False.
            m_FormInit = True

        Catch ex As Exception
            SystemError(clsnm & "." & funcnm, ex)
        Finally
        End Try
    End Sub

    '*********************************************************************
    '*　機能：フォームクロース処理
    '*　引数：sender : 呼び出し元
    '*　　　：e      : イベント
    '*　戻値：
    '*********************************************************************
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim objStackTrace As New System.Diagnostics.StackTrace(False)
        Dim clsnm As String = objStackTrace.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = objStackTrace.GetFrame(0).GetMethod.Name

        Try

            '==環境情報反映
            clsEnv.Fields.Cpu1Per = chkCpu1Per.Checked
            ' Starting from 0 means that when no other button is checked the value saved is the
            ' hourly code that Load falls back to; AveMax below does the same for average.
            clsEnv.Fields.HourMin = 0
            If rbtMin30.Checked Then
                clsEnv.Fields.HourMin = 1
            ElseIf rbtMin10.Checked Then
                clsEnv.Fields.HourMin = 2
            ElseIf rbtMin1.Checked Then
                clsEnv.Fields.HourMin = 3
            End If
            clsEnv.Fields.AveMax = 0
            If rbtMax.Checked Then
                clsEnv.Fields.AveMax = 1
            ElseIf rbtMin.Checked Then
                clsEnv.Fields.AveMax = 2
            End If
            ' Serialized only after every field has been copied from the controls, so the saved
            ' file holds the current choices.
            clsEnv.serialize()

            '==サイズ情報を保存
            clsFormInfo.SaveFromSize(Me.Name, Me.Left, Me.Top, Me.Width, Me.Height, Me.WindowState)

            WriteTraceLog(clsnm & "-----終了-----", Nothing)

        Catch ex As Exception
            SystemError(clsnm & "." & funcnm, ex)
        End Try
    End Sub

    '*********************************************************************
    '*　機能：指定ボタンクリック
    '*　引数：sender : 呼び出し元
    '*　　　：e      : イベント
    '*　戻値：
    '*********************************************************************
    Private Sub btnSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSel.Click
        Dim objStackTrace As New System.Diagnostics.StackTrace(False)
        Dim clsnm As String = objStackTrace.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = objStackTrace.GetFrame(0).GetMethod.Name

        Try

            ' The path is checked before connecting so a missing file gives a plain message
            ' instead of a provider error.
            If IO.File.Exists(txtFile.Text) = False Then
                MessageBox.Show("指定ファイルが存在しません。　" & vbCrLf & vbCrLf & txtFile.Text, clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtFile.Focus()
                Exit Sub
            End If
            ' Resetting the current folder makes a relative path typed in txtFile resolve against
            ' the application folder, whatever folder the file dialog last left current.
            IO.Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
            ' The Jet 4.0 OLE DB provider is used for the .mdb file.
            m_ObjDb.SetParams("Microsoft.Jet.OLEDB.4.0", txtFile.Text)
            m_ObjDb.Connect()

            '==集計時間間隔設定
            Dim lIntervalSec As Integer = 3600
            ' Interval in seconds for one bucket; if no button is checked it stays hourly.
            If rbtHour.Checked Then
                lIntervalSec = 3600
            ElseIf rbtMin30.Checked Then
                lIntervalSec = 30 * 60
            ElseIf rbtMin10.Checked Then
                lIntervalSec = 10 * 60
            ElseIf rbtMin1.Checked Then
                lIntervalSec = 1 * 60
            End If

            Dim obj As DataGridView = dgvList
            Dim dt As DataTable

            ' The grid and both progress bars are reset; DoEvents lets the form repaint between
            ' the long steps below.
            obj.Rows.Clear()
            stbProgress1.Value = 0
            stbProgress2.Value = 0
            Application.DoEvents()

            '==プロセス一覧取得
            dt = m_ObjDb.ExecuteSqlS("SELECT DISTINCT(ProcName) FROM TBL_ProcLog ORDER BY ProcName ASC")

            '==DataGridView列設定
            obj.ColumnCount = dt.Rows.Count + 1
            ' Column 0 is the time column and columns 1 onward are the processes in ProcName
            ' order. Columns 1 and 2 are frozen where the file has that many processes.
            obj.Columns.Item(0).Frozen = True
            obj.Columns.Item(0).Width = 65
            obj.Columns.Item(0).HeaderText = "HH:MM:SS"
            obj.Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable
            If obj.ColumnCount > 1 Then obj.Columns.Item(1).Frozen = True
            If obj.ColumnCount > 2 Then obj.Columns.Item(2).Frozen = True
            For i As Integer = 0 To dt.Rows.Count - 1
                obj.Columns.Item(i + 1).Width = 65
                ' The header text is the process name, and the per-column query below uses it as
                ' the ProcName filter value.
                obj.Columns.Item(i + 1).HeaderText = dt.Rows(i)("ProcName")
                obj.Columns.Item(i + 1).SortMode = DataGridViewColumnSortMode.NotSortable
            Next i

            '==集計配列(0)作成
            Dim ProcBuf(86400 / lIntervalSec - 1, obj.ColumnCount - 1) As Double
            '==集計配列(1)作成
            Dim ProcCns(UBound(ProcBuf, 1), UBound(ProcBuf, 2)) As Double
            '==集計配列(2)作成
            Dim ProcStr(UBound(ProcBuf, 1), UBound(ProcBuf, 2)) As String

            ' The arrays just built have 86400 / interval rows (24 hourly, 48 for 30 minutes, 144
            ' for 10 minutes, 1440 for 1 minute) and one column per grid column. ProcBuf holds the
            ' sum or extreme value, ProcCns the count, and ProcStr the text shown.
            stbProgress1.Value = 10
            Application.DoEvents()

            '==プロセス毎にSQL実行
            For cl As Integer = 0 To obj.ColumnCount - 1
                ' Bar 1 runs from 10 to 70 and bar 2 from 10 to 100 across the columns; with 5
                ' columns at cl = 4, bar 1 shows 4*60/5+10 = 58 and bar 2 shows 4*90/5+10 = 82.
                ' Because cl starts at 0, column 0's header "HH:MM:SS" is also queried as a
                ' ProcName; any rows it returns land in column 0, which the output loop never
                ' reads.
                stbProgress1.Value = cl * 60 / obj.ColumnCount + 10
                stbProgress2.Value = cl * 90 / obj.ColumnCount + 10
                Application.DoEvents()

                '==プロセス情報取得
                dt = m_ObjDb.ExecuteSqlS("SELECT * FROM TBL_ProcLog WHERE ProcName " & _
                                         m_ObjDb.ToDbValW(obj.Columns(cl).HeaderText, clsOleDb.DBCTY.STR, "=") & _
                                         " ORDER BY LogDate ASC")
                '==DataTableの最初から順に集計
                For i As Integer = 0 To dt.Rows.Count - 1
                    '==処理時刻を求める
                    Dim ProcTime As Date = dt.Rows(i)("LogDate")
                    '==集計時間間隔に処理時刻を合わせる
                    Dim ts As TimeSpan = ProcTime.Subtract(ProcTime.Date)
                    ' The bucket index is seconds since midnight divided by the interval,
                    ' truncated. For example, 13:47:05 with 10-minute buckets gives 49625 / 600 =
                    ' 82.7, so 82, the 13:40:00 bucket. The last second of the day, 86399, gives
                    ' 143, which is still inside the 144 rows.
                    Dim Ptime As Integer = Int(ts.TotalSeconds / lIntervalSec)
                    '==処理値を求める
                    Dim PVal As Double = dt.Rows(i)("ProcVal")

                    ' The mode is read from the radio buttons at each sample. Average adds to the
                    ' sum and count. Max and min keep a single value and set the count to 1 as a
                    ' "has data" flag, so a bucket's first value is always taken, even a zero or
                    ' negative one.
                    If rbtAve.Checked Then
                        '==平均を求める
                        '==集計配列(0)に加算
                        ProcBuf(Ptime, cl) = ProcBuf(Ptime, cl) + PVal
                        '==集計配列(1)に回数をカウント
                        ProcCns(Ptime, cl) = ProcCns(Ptime, cl) + 1
                    ElseIf rbtMax.Checked Then
                        '==最大を求める
                        If ProcCns(Ptime, cl) <= 0 Or ProcBuf(Ptime, cl) < PVal Then
                            '==集計配列(0)に設定
                            ProcBuf(Ptime, cl) = PVal
                            '==集計配列(1)をセット
                            ProcCns(Ptime, cl) = 1
                        End If
                    ElseIf rbtMin.Checked Then
                        '==最小値を求める
                        If ProcCns(Ptime, cl) <= 0 Or ProcBuf(Ptime, cl) > PVal Then
                            '==集計配列(0)に設定
                            ProcBuf(Ptime, cl) = PVal
                            '==集計配列(1)をセット
                            ProcCns(Ptime, cl) = 1
                        End If
                    End If
                Next
            Next

            ' Aggregation is done; the rest of bar 1 (70 to 100) tracks row building.
            stbProgress1.Value = 70
            Application.DoEvents()

            ' Midnight today is used only to format each bucket's start time as HH:mm:ss.
            Dim basetime As Date = Now.Date
            ' The sentinel is lowered to the index of the first bucket that has any data; if no
            ' bucket has data it stays above RowCount and no cell is selected later.
            Dim nFirstRow As Integer = 999999999
            '==集計時間単位にDataGridViewの行追加
            For ro As Integer = 0 To UBound(ProcBuf, 1)
                ' Bar 1 moves from 70 to 100 and bar 2 from 0 to 100 over the buckets.
                stbProgress1.Value = ro * 30 / (UBound(ProcBuf, 1) + 1) + 70
                stbProgress2.Value = ro * 100 / (UBound(ProcBuf, 1) + 1)
                Application.DoEvents()

                Dim bIsProcData As Boolean = False
                '==列毎に平均値を求める
                For cl As Integer = 1 To UBound(ProcCns, 2)
                    '==加算数が0以外なら平均を求め、行データ値とする
                    If ProcCns(ro, cl) > 0 Then
                        ' Dividing by the count gives the mean in average mode; in max/min mode
                        ' the count is 1, so the kept value passes through unchanged. For example,
                        ' a sum of 7.5 over 3 samples shows "2.5".
                        ProcStr(ro, cl) = (ProcBuf(ro, cl) / ProcCns(ro, cl)).ToString("0.0")
                        '==値が設定されるレコードの先頭行を求める
                        If nFirstRow > 0 Then If nFirstRow > ro Then nFirstRow = ro
                        bIsProcData = True
                    End If
                Next cl

                '==行追加
                Dim NewRow As New DataGridViewRow()
                ' CreateCells gives the row one cell per grid column, so cell indexes match the
                ' ProcStr columns.
                NewRow.CreateCells(obj)

                '==時刻格納
                NewRow.Cells(0).Value = basetime.AddSeconds(ro * lIntervalSec).ToString("HH:mm:ss")
                ' Rows with no data in any process column are added hidden rather than skipped.
                ' This keeps the row index equal to the bucket index, which SetChart and nFirstRow
                ' rely on, and keeps the row count at 86400 / interval.
                If bIsProcData Then
                    '==行データ格納
                    For cl As Integer = 1 To UBound(ProcStr, 2)
                        ' Empty buckets leave the cell Value as Nothing, which SetChart and the 1%
                        ' check test for.
                        If ProcStr(ro, cl) <> "" Then NewRow.Cells(cl).Value = ProcStr(ro, cl)
                    Next cl
                Else
                    '==無効行を非表示
                    NewRow.Visible = False
                End If

                '==行追加
                obj.Rows.Add(NewRow)
            Next ro

            ' Both bars are returned to 0 once the grid is built.
            stbProgress1.Value = 0
            stbProgress2.Value = 0
            Application.DoEvents()

            '==Cpu1%指定チェック
            chkCpu1Per_CheckedChanged(Nothing, Nothing)

            '==先頭行を選択
            If nFirstRow < obj.RowCount Then obj.CurrentCell = dgvList.Rows(nFirstRow).Cells(Math.Min(2, obj.ColumnCount - 1))
            ' The line above selects the first bucket with data in column 2, or in the last column
            ' when there are fewer. Since m_FormInit is already True, this raises
            ' CurrentCellChanged and draws the charts. Column 2 is never hidden by the 1% check,
            ' which starts at column 3.
            obj.Focus()

        Catch ex As Exception
            SystemError(clsnm & "." & funcnm, ex)
        Finally
            ' Disconnect runs after success or failure, including when Connect itself threw; an
            ' error from it is dropped so it does not replace the error already reported.
            Try
                m_ObjDb.Disconnect()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    '*********************************************************************
    '*　機能：Cpu1%指定チェック ONだと全てが1未満のプロセスを非表示にする
    '*　引数：sender : 呼び出し元
    '*　　　：e      : イベント
    '*　戻値：
    '*********************************************************************
    Private Sub chkCpu1Per_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCpu1Per.CheckedChanged
        Dim objStackTrace As New System.Diagnostics.StackTrace(False)
        Dim clsnm As String = objStackTrace.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = objStackTrace.GetFrame(0).GetMethod.Name

        Try
            Dim obj As DataGridView = dgvList

            If chkCpu1Per.Checked Then
                ' Only columns 3 and later can be hidden; the time column and the two frozen
                ' process columns always stay visible. A column is hidden when no cell reaches 1:
                ' cells holding "0.3" and "0.8" hide it, and "1.0" keeps it.
                For cl As Integer = obj.ColumnCount - 1 To 3 Step -1
                    ' The bars rise as cl counts down; with 10 columns, cl = 9 gives (10-9)*100/10
                    ' = 10.
                    stbProgress1.Value = (obj.ColumnCount - cl) * 100 / obj.ColumnCount
                    stbProgress2.Value = (obj.ColumnCount - cl) * 100 / obj.ColumnCount
                    Application.DoEvents()

                    Dim bIsOver1 As Boolean = False
                    ' Hidden rows are scanned too. Their cells are Nothing, which the late-bound
                    ' comparison treats as 0, so they never count as reaching 1.
                    For ro As Integer = 0 To obj.RowCount - 1
                        If obj.Rows(ro).Cells(cl).Value >= 1 Then
                            bIsOver1 = True
                        End If
                    Next
                    If bIsOver1 = False Then
                        obj.Columns(cl).Visible = False
                    Else
                        obj.Columns(cl).Visible = True
                    End If
                Next
            Else
                ' Unchecking shows every column from 3 onward again, whatever was hidden before.
                For cl As Integer = 3 To obj.ColumnCount - 1
                    stbProgress1.Value = cl * 100 / obj.ColumnCount
                    stbProgress2.Value = cl * 100 / obj.ColumnCount
                    Application.DoEvents()

                    obj.Columns(cl).Visible = True
                Next
            End If

            ' Both bars are cleared after either branch.
            stbProgress1.Value = 0
            stbProgress2.Value = 0
            Application.DoEvents()

        Catch ex As Exception
            SystemError(clsnm & "." & funcnm, ex)
        Finally
        End Try
    End Sub

    '*********************************************************************
    '*　機能：グラフ描画
    '*　引数：rno : 選択行index
    '*　　　：cno : 選択列index
    '*　戻値：
    '*********************************************************************
    Private Sub SetChart(ByVal rno As Integer, ByVal cno As Integer)

        '==グラフ初期セット
        GraphInit()

        ' GraphInit has already cleared both charts, so a row without a time label leaves them
        ' empty and only the titles are reset.
        If dgvList.Rows(rno).Cells(0).Value Is Nothing Or _
           dgvList.Rows(rno).Cells(0).Value = "" Then
            lblGraph1.Text = "GRAPH1"
            lblGraph2.Text = "GRAPH2"
            Exit Sub
        End If

        ' Each chart shows a window of up to 50 rows (the RowCount set by GraphInit) starting at
        ' rno. NextTime is the label of the first row after that window, or "24:00:00" when the
        ' window reaches the end. With 10-minute buckets and rno = 60 (10:00:00), row 110 gives
        ' "18:20:00"; with hourly buckets (24 rows), any rno gives "24:00:00".
        Dim NextTime As String = "24:00:00"
        If rno + AxMSChart1.RowCount < dgvList.RowCount Then
            NextTime = dgvList.Rows(rno + AxMSChart1.RowCount).Cells(0).Value
        End If

        '==グラフ１のヘッダー部を作成
        lblGraph1.Text = "TIME=(" & dgvList.Rows(rno).Cells(0).Value & " - " & _
                  NextTime & ")" & " NAME=[" & dgvList.Columns(1).HeaderText & "]"
        '==グラフ１のデータ部を作成
        For ro As Integer = 1 To AxMSChart1.RowCount
            ' When the window runs past the last grid row, the rest of the chart stays as
            ' GraphInit cleared it.
            If rno + (ro - 1) >= dgvList.RowCount Then Exit For
            ' The first chart always plots grid column 1, the first process in name order,
            ' whatever column is selected; point labels are offsets 0 to 49, not times.
            AxMSChart1.Row = ro
            AxMSChart1.RowLabel = ro - 1
            AxMSChart1.Column = 1
            ' Each step also copies its value into the next chart point. The next step overwrites
            ' that point only when it reads as empty or its own cell has a value, so a gap repeats
            ' the previous bucket's value: for example, 2.0, Nothing, 3.0 plot as 2.0, 2.0, 3.0.
            If AxMSChart1.Data = "" Or dgvList.Rows(rno + (ro - 1)).Cells(1).Value IsNot Nothing Then
                AxMSChart1.Data = dgvList.Rows(rno + (ro - 1)).Cells(1).Value
            End If

            '==次の行があれば、同じものを表示する
            If ro + 1 <= AxMSChart1.RowCount Then
                AxMSChart1.Row = ro + 1
                AxMSChart1.Data = dgvList.Rows(rno + (ro - 1)).Cells(1).Value
            End If
        Next ro

        '==グラフ２のヘッダー部を作成
        lblGraph2.Text = "TIME=(" & dgvList.Rows(rno).Cells(0).Value & " - " & _
                  NextTime & ")" & " NAME=[" & dgvList.Columns(cno).HeaderText & "]"
        '==グラフ２のデータ部を作成
        For ro As Integer = 1 To AxMSChart2.RowCount
            If rno + (ro - 1) >= dgvList.RowCount Then Exit For
            AxMSChart2.Row = ro
            ' The second chart fills its points the same way, with the same gap carry-forward,
            ' from the selected column cno.
            AxMSChart2.RowLabel = ro - 1
            AxMSChart2.Column = 1
            If AxMSChart2.Data = "" Or dgvList.Rows(rno + (ro - 1)).Cells(cno).Value IsNot Nothing Then
                AxMSChart2.Data = dgvList.Rows(rno + (ro - 1)).Cells(cno).Value
            End If

            '==次の行があれば、同じものを表示する
            If ro + 1 <= AxMSChart2.RowCount Then
                AxMSChart2.Row = ro + 1
                AxMSChart2.Data = dgvList.Rows(rno + (ro - 1)).Cells(cno).Value
            End If
        Next ro

        '==行1・列2は100で固定
        AxMSChart2.Row = 1
        ' This is the only point set in the second series; every other point stays as GraphInit
        ' cleared it.
        AxMSChart2.Column = 2
        AxMSChart2.Data = 100
    End Sub

    '*********************************************************************
    '*　機能：グラフ初期セット
    '*　引数：なし
    '*　戻値：
    '*********************************************************************
    Private Sub GraphInit()
        '==グラフ初期セット
        AxMSChart1.AllowSelections = False
        ' The first chart is set to a 2D line with 2 series and 50 points labelled 0 to 49, all
        ' cleared. The 50 here sets the window size that SetChart uses.
        AxMSChart1.chartType = MSChart20Lib.VtChChartType.VtChChartType2dLine
        AxMSChart1.TabStop = False
        AxMSChart1.ColumnCount = 2
        AxMSChart1.RowCount = 50
        For ro As Integer = 1 To AxMSChart1.RowCount
            AxMSChart1.Row = ro
            AxMSChart1.RowLabel = ro - 1
            For cl As Integer = 1 To AxMSChart1.ColumnCount
                AxMSChart1.Column = cl
                ' Setting Data to Nothing on every point removes values left from the previous
                ' selection.
                AxMSChart1.Data = Nothing
            Next cl
        Next ro

        ' The second chart gets exactly the same layout so both windows line up.
        AxMSChart2.AllowSelections = False
        AxMSChart2.chartType = MSChart20Lib.VtChChartType.VtChChartType2dLine
        AxMSChart2.TabStop = False
        AxMSChart2.ColumnCount = 2
        AxMSChart2.RowCount = 50
        For ro As Integer = 1 To AxMSChart2.RowCount
            AxMSChart2.Row = ro
            AxMSChart2.RowLabel = ro - 1
            For cl As Integer = 1 To AxMSChart2.ColumnCount
                AxMSChart2.Column = cl
                AxMSChart2.Data = Nothing
            Next cl
        Next ro
    End Sub

    '*********************************************************************
    '*　機能：選択セル変更処理
    '*　引数：sender : 呼び出し元
    '*　　　：e      : イベント
    '*　戻値：
    '*********************************************************************
    Private Sub dgvList_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvList.CurrentCellChanged
        Dim objStackTrace As New System.Diagnostics.StackTrace(False)
        Dim clsnm As String = objStackTrace.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = objStackTrace.GetFrame(0).GetMethod.Name

        Try
            ' Chart drawing is skipped until Load has finished. Selecting the time column or
            ' column 1 does not redraw, because column 1 is what the first chart always shows.
            If m_FormInit AndAlso dgvList.CurrentCell IsNot Nothing Then
                If dgvList.CurrentCell.ColumnIndex >= 2 Then
                    SetChart(dgvList.CurrentCell.RowIndex, dgvList.CurrentCell.ColumnIndex)
                End If
            End If
        Catch ex As Exception
            SystemError(clsnm & "." & funcnm, ex)
        Finally
        End Try
    End Sub

    '*********************************************************************
    '*　機能：平均・最大・最小ラジオボタン変更処理
    '*　引数：sender : 呼び出し元
    '*　　　：e      : イベント
    '*　戻値：
    '*********************************************************************
    Private Sub rbtAve_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
                        Handles rbtAve.CheckedChanged, rbtMin.CheckedChanged, rbtMax.CheckedChanged
        Dim objStackTrace As New System.Diagnostics.StackTrace(False)
        Dim clsnm As String = objStackTrace.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = objStackTrace.GetFrame(0).GetMethod.Name

        Try
            If m_FormInit = True Then
            End If
        Catch ex As Exception
            SystemError(clsnm & "." & funcnm, ex)
        Finally
        End Try
    End Sub

    '*********************************************************************
    '*　機能：DBファイル参照ボタンクリック
    '*　引数：sender : 呼び出し元
    '*　　　：e      : イベント
    '*　戻値：
    '*********************************************************************
    Private Sub btnFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFile.Click
        Dim objStackTrace As New System.Diagnostics.StackTrace(False)
        Dim clsnm As String = objStackTrace.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = objStackTrace.GetFrame(0).GetMethod.Name

        Try
            ' The dialog opens in a Dat folder under the application folder, created first if
            ' absent, and the current folder is reset to the application folder before it opens.
            Dim nowpath As String = AppDomain.CurrentDomain.BaseDirectory
            IO.Directory.SetCurrentDirectory(nowpath)
            IO.Directory.CreateDirectory(nowpath & "Dat")
            dlgReadFile.InitialDirectory = nowpath & "Dat"
            dlgReadFile.FileName = ""
            dlgReadFile.DefaultExt = ".mdb"
            dlgReadFile.Filter = "MDBファイル(*.mdb)|*.mdb|すべてのファイル(*.*)|*.*"
            ' txtFile changes only on OK; cancelling keeps the previous path.
            If dlgReadFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtFile.Text = dlgReadFile.FileName
            End If
        Catch ex As Exception
            SystemError(clsnm & "." & funcnm, ex)
        Finally
        End Try
    End Sub

    '*********************************************************************
    '*　機能：システムエラー処理
    '*　引数：funcnm : 処理名
    '*　　　：ex     : 例外情報
    '*　戻値：
    '*********************************************************************
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception)
        ' The two-argument form always shows the message box.
        SystemError(funcnm, ex, True)
    End Sub

    '*********************************************************************
    '*　機能：システムエラー処理
    '*　引数：funcnm : 処理名
    '*　　　：ex     : 例外情報
    '*　　　：dsp    : メッセージ表示の有無(true = 表示あり)
    '*　戻値：
    '*********************************************************************
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception, ByVal dsp As Boolean)
        Try
            ' The error is logged before it is shown. The whole body is wrapped so a failure in
            ' logging or display never escapes from the Catch blocks that call this.
            WriteTraceLog(funcnm, ex)
            If dsp Then
                MessageBox.Show("＜システムエラー＞" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & _
                     ex.Message, clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex2 As Exception
        End Try
    End Sub

End Class
