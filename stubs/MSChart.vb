' Stand-in for the MSChart ActiveX control (AxMSChart20Lib.AxMSChart and MSChart20Lib), which
' needs COM and is not to be had off Windows. Compiled into WinProcLogV off Windows, with only the
' members that frmMain uses. It keeps a RowCount by ColumnCount table in which Data reads back what
' was set at the current Row and Column, and draws each column as a plain line from 0 to 100.

Namespace Global.MSChart20Lib
    Public Enum VtChChartType
        VtChChartType2dLine = 3
    End Enum
End Namespace

Namespace Global.AxMSChart20Lib
    Public Class AxMSChart
        Inherits Control
        Implements ComponentModel.ISupportInitialize

        ' Indexed (Row, Column) from 1; column 0 holds the row labels.
        Private m_Table(0, 0) As String

        Public Property AllowSelections As Boolean
        Public Property chartType As MSChart20Lib.VtChChartType
        Public Property Row As Integer
        Public Property Column As Integer
        Public Property DataSource As Object
        Public Property OcxState As AxHost.State

        ''' <summary>Setting it empties the table.</summary>
        Public Property RowCount As Integer
            Get
                Return UBound(m_Table, 1)
            End Get
            Set(ByVal value As Integer)
                m_Table = New String(value, ColumnCount) {}
            End Set
        End Property

        ''' <summary>Setting it empties the table.</summary>
        Public Property ColumnCount As Integer
            Get
                Return UBound(m_Table, 2)
            End Get
            Set(ByVal value As Integer)
                m_Table = New String(RowCount, value) {}
            End Set
        End Property

        Public Property RowLabel As String
            Get
                Return m_Table(Row, 0)
            End Get
            Set(ByVal value As String)
                m_Table(Row, 0) = value
            End Set
        End Property

        Public Property Data As String
            Get
                Return m_Table(Row, Column)
            End Get
            Set(ByVal value As String)
                m_Table(Row, Column) = value
                Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For cl As Integer = 1 To ColumnCount
                Dim points As New List(Of PointF)
                For ro As Integer = 1 To RowCount
                    If IsNumeric(m_Table(ro, cl)) Then
                        points.Add(New PointF(CSng(Width * (ro - 1) / Math.Max(RowCount - 1, 1)),
                                              CSng(Height * (1 - CDbl(m_Table(ro, cl)) / 100))))
                    End If
                Next
                If points.Count > 1 Then e.Graphics.DrawLines(If(cl = 1, Pens.Blue, Pens.Red), points.ToArray)
            Next
        End Sub
    End Class
End Namespace
