''' <summary>
''' Information common to the program; this file serves WinProcLog and WinProcLogV.
''' </summary>
Public Class clsMain
    ''' <summary>
    ''' Title of the program, shown in the caption, the label and message boxes: the name of the
    ''' exe that this class is compiled into.
    ''' </summary>
    Public Shared ReadOnly ProgTitle As String = GetType(clsMain).Assembly.GetName.Name
End Class
