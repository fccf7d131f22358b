' Appends timestamped lines to a log file chosen by day of month under a Log folder in the
' application directory. Before each write it deletes the file for the following day. That keeps
' about one month of files, each one emptied before its day comes round again. Every error,
' including a failed write, is swallowed so that logging never stops the caller.
Imports System.IO

Module modLog
    ''' <summary>エラー・処理ログをファイルに書込む</summary>
    ''' <param name="msg">メッセージ</param>
    ''' <param name="ex">例外</param>
    ''' <remarks>Logフォルダ配下の TraceLog[日].log に書き込む</remarks>
    Public Sub WriteTraceLog(ByVal msg As String, Optional ByVal ex As Exception = Nothing)
        Try
            Dim dttm As Date = Now
            Dim path As String = AppDomain.CurrentDomain.BaseDirectory & "Log"

            IO.Directory.CreateDirectory(path)

            Dim file1 As String = path & "\TraceLog" & dttm.ToString("dd") & ".log"
            ' On the 31st, for example, AddDays(1) yields "01", so that month's file for the 1st
            ' is removed.
            Dim file2 As String = path & "\TraceLog" & dttm.AddDays(1).ToString("dd") & ".log"

            ' File.Delete does not throw when the file is absent.
            IO.File.Delete(file2)

            msg = dttm.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & msg

            If ex IsNot Nothing Then
                ' Adds the exception message and stack trace on the lines after the timestamped
                ' message.
                msg = msg & vbCrLf & ex.Message & vbCrLf & ex.StackTrace
            End If

            'ログファイルへの書込み
            Dim fileHandler As StreamWriter = Nothing

            ' Opens file1 in append mode with Shift-JIS encoding.
            Try
                '書込み形式の設定
                fileHandler = New StreamWriter(file1, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
                '書込み実行
                fileHandler.WriteLine(msg)
                '書込みに失敗した場合ここでエラーとしても良いが、ログ出力のエラーが元で処理が停止するのは好ましく
                'ないのでエラーは握りつぶす

            Catch ex2 As Exception
            Finally
                ' The writer is Nothing if the constructor failed, so Close is skipped then.
                If fileHandler IsNot Nothing Then
                    'ファイルを閉じる
                    fileHandler.Close()
                End If
            End Try

        Catch ex0 As Exception
            '例外処理
        End Try
    End Sub

End Module
