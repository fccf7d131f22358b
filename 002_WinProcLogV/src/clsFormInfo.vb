''' <summary>
''' Position, size and state of forms, kept per form name in FormInfo.txt beside the exe: one line
''' a form, holding its name, x, y, width, height and state separated by tabs.
''' </summary>
Public Class clsFormInfo
    Private Shared ReadOnly FilePath As String = AppDomain.CurrentDomain.BaseDirectory & "FormInfo.txt"

    ''' <summary>サイズ情報読込; with nothing saved, the open form's designed place and size.</summary>
    Public Shared Sub ReadFromSize(ByVal formName As String, ByRef x As Integer, ByRef y As Integer,
                                   ByRef width As Integer, ByRef height As Integer, ByRef state As FormWindowState)
        Dim saved() As String = Nothing
        If IO.File.Exists(FilePath) Then
            For Each line As String In IO.File.ReadAllLines(FilePath)
                If line.StartsWith(formName & vbTab) Then saved = line.Split(CChar(vbTab))
            Next
        End If
        If saved Is Nothing Then
            Dim frm As Form = Application.OpenForms(formName)
            x = frm.Left
            y = frm.Top
            width = frm.Width
            height = frm.Height
            state = frm.WindowState
        Else
            x = CInt(saved(1))
            y = CInt(saved(2))
            width = CInt(saved(3))
            height = CInt(saved(4))
            state = CType(CInt(saved(5)), FormWindowState)
        End If
    End Sub

    ''' <summary>サイズ情報を保存</summary>
    Public Shared Sub SaveFromSize(ByVal formName As String, ByVal x As Integer, ByVal y As Integer,
                                   ByVal width As Integer, ByVal height As Integer, ByVal state As FormWindowState)
        Dim lines As New List(Of String)
        If IO.File.Exists(FilePath) Then lines.AddRange(IO.File.ReadAllLines(FilePath))
        lines.RemoveAll(Function(line) line.StartsWith(formName & vbTab))
        lines.Add(String.Join(vbTab, formName, x, y, width, height, CInt(state)))
        IO.File.WriteAllLines(FilePath, lines)
    End Sub
End Class
