Imports System.Xml.Serialization

''' <summary>
''' Settings of the program, kept as XML in one file beside the exe, named after the exe
''' (WinProcLog.xml, WinProcLogV.xml); this file serves both programs.
''' </summary>
Public Class clsEnv
    ''' <summary>
    ''' Setting values; the defaults apply when the file is missing or lacks a value.
    ''' </summary>
    Public Class EnvFields
        ' WinProcLog: the total counter, read with no instance name, and the per-process counter.
        Public CategoryName1 As String = "Processor"
        Public CounterName1 As String = "% Processor Time"
        Public CategoryName2 As String = "Process"
        Public CounterName2 As String = "% Processor Time"
        ' Names stored for the total and for the idle instance. DataLabel1 must sort before every
        ' process name ("pid/name"), since the viewer takes grid column 1 as the total.
        Public DataLabel1 As String = "(Total)"
        Public DataLabel2 As String = "Idle"
        ' Folder of the day files, relative to the program folder.
        Public DbFilePath As String = "Dat/"
        ' WinProcLogV: the texts the designer shows, hourly (HourMin 0) and average (AveMax 0).
        Public ProcLogLabel As String = "ProcLogLabel"
        Public Cpu1PerLabel As String = "CPU使用率が1%未満のプロセスを非表示にする"
        Public Cpu1Per As Boolean = False
        Public HourMin As Integer = 0
        Public AveMax As Integer = 0
    End Class

    Public Shared Fields As New EnvFields

    Private Shared ReadOnly FilePath As String = AppDomain.CurrentDomain.BaseDirectory & clsMain.ProgTitle & ".xml"

    ''' <summary>環境情報をファイルから読込む(ファイルが無ければ既定値)</summary>
    Public Shared Sub initialize()
        Fields = New EnvFields
        If IO.File.Exists(FilePath) Then
            Using sr As New IO.StreamReader(FilePath)
                Fields = CType(New XmlSerializer(GetType(EnvFields)).Deserialize(sr), EnvFields)
            End Using
        End If
    End Sub

    ''' <summary>環境情報をファイルに書込む</summary>
    Public Shared Sub serialize()
        Using sw As New IO.StreamWriter(FilePath)
            Call New XmlSerializer(GetType(EnvFields)).Serialize(sw, Fields)
        End Using
    End Sub
End Class
