Imports WinProcLogV
Imports Xunit

''' <summary>
''' WinProcLogV behind its licence check: frmMain is made but not shown, since its Load ends the
''' process at the check; the file box and buttons are set and the handlers raised.
''' </summary>
Public Class ViewerTests
    Implements IDisposable

    ''' <summary>
    ''' xunit builds a new instance for each test, so every test gets its own frmMain, disposed in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly Form As New frmMain
    ''' <summary>
    ''' These are files that tests may write beside the exe; Dispose deletes them so each test
    ''' starts with default settings, no saved window and no key.
    ''' </summary>
    Private ReadOnly Saved() As String = {BinDir & "WinProcLogV.xml", BinDir & "FormInfo.txt", BinDir & "WinProcLogV.lic"}

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        For Each file As String In Saved
            IO.File.Delete(file)
        Next
    End Sub

    ''' <summary>
    ''' A day file holding, for each process, values at times of day "HH:mm:ss" (or a whole date).
    ''' </summary>
    Private Function ShowDayFile(ByVal ParamArray rows()() As Object) As DataGridView
        ' Each call works on a fresh copy of the template, so rows from an earlier call do not
        ' carry over.
        Dim file As String = IO.Path.GetTempFileName
        IO.File.Copy(BinDir & "WinProcLog.mdb", file, True)
        For Each row() As Object In rows
            Query(file, "INSERT INTO TBL_ProcLog(LogDate,ProcName,ProcVal) VALUES(@p0,@p1,@p2)",
                  Date.Parse(CStr(row(1))).ToString("yyyy-MM-dd HH:mm:ss"), row(0), row(2))
        Next
        Form.txtFile.Text = file
        Raise(Form, "btnSel_Click")
        Return Form.dgvList
    End Function

    ''' <summary>
    ''' In hour 13 the total has 2, 9 and 4, which average 5.0; 30/c appears only at 15:10, with
    ''' 0.2.
    ''' </summary>
    Private Shared ReadOnly Day()() As Object = {
        New Object() {"(Total)", "13:05:00", 2.0}, New Object() {"(Total)", "13:20:00", 9.0},
        New Object() {"(Total)", "13:50:00", 4.0}, New Object() {"(Total)", "15:00:00", 50.0},
        New Object() {"10/a", "13:30:00", 0.5}, New Object() {"20/b", "13:40:00", 3.0},
        New Object() {"30/c", "15:10:00", 0.2}}

    <Fact>
    Public Sub LicenceCheckRefusesAMissingOrInvalidKey()
        ' With no key file, reading it throws and LicCheck's catch returns False.
        Assert.False(clsLicense.LicCheck())
        IO.File.WriteAllText(BinDir & "WinProcLogV.lic", Convert.ToBase64String(New Byte(255) {}))
        Assert.False(clsLicense.LicCheck())
    End Sub

    <Fact>
    Public Sub WindowWithNothingSavedKeepsItsDesignedPlaceAndSize()
        ' No line is saved for frmOther, so ReadFromSize finds this open form by name and returns
        ' its own bounds.
        Using other As New Form With {.Name = "frmOther", .Left = 30, .Top = 40, .Width = 500, .Height = 300}
            other.Show()
            Dim x, y, width, height As Integer, state As FormWindowState
            clsFormInfo.ReadFromSize("frmOther", x, y, width, height, state)
            Assert.Equal({other.Left, other.Top, other.Width, other.Height}, {x, y, width, height})
            Assert.Equal(FormWindowState.Normal, state)
        End Using
    End Sub

    <Fact>
    Public Sub BrowseOpensInDatAndFillsTheFileBox()
        IO.Directory.CreateDirectory(BinDir & "Dat")
        IO.File.Copy(BinDir & "WinProcLog.mdb", BinDir & "Dat/20260102.mdb", True)
        AnswerDialog(Sub(dialog)
                         ' The editable combo box of the open dialog is its file name box; a bare
                         ' name typed there resolves to Dat, where the dialog opens.
                         Dim box As Control = Controls(dialog).First(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
                         box.Text = "20260102.mdb"
                         CType(dialog.AcceptButton, Button).PerformClick()
                     End Sub)
        Raise(Form, "btnFile_Click")
        Assert.Equal(BinDir & "Dat/20260102.mdb", Form.txtFile.Text)
    End Sub

    <Fact>
    Public Sub ShowDataAveragesEachHourPerProcess()
        Dim grid As DataGridView = ShowDayFile(Day)
        Assert.Equal({"HH:MM:SS", "(Total)", "10/a", "20/b", "30/c"},
                     grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        ' There is one row per hour of the day; only the hours that hold data, 13 and 15, are
        ' visible.
        Assert.Equal(24, grid.RowCount)
        Assert.Equal({13, 15}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).Select(Function(r) r.Index))
        ' Hour 13 holds the total's average of 5.0 and the single readings of a and b; c has
        ' nothing before 15:00.
        Assert.Equal({"13:00:00", "5.0", "0.5", "3.0", Nothing}, grid.Rows(13).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))
        Assert.Equal({13, 2}, {grid.CurrentCell.RowIndex, grid.CurrentCell.ColumnIndex})
    End Sub

    <Fact>
    Public Sub ShowDataOfAMissingFileSaysSo()
        Dim caption As String = Nothing
        AnswerDialog(Sub(dialog)
                         caption = dialog.Text
                         dialog.Close()
                     End Sub)
        Form.txtFile.Text = BinDir & "Dat/19990101.mdb"
        Raise(Form, "btnSel_Click")
        Assert.Equal("WinProcLogV", caption)
        ' The error message box carries the program title, and the grid is left with no rows.
        Assert.Equal(0, Form.dgvList.RowCount)
    End Sub

    <Fact>
    Public Sub ShowDataOfOneProcessOrNoneShowsNoError()
        Dim caption As String = Nothing
        Using AnswerDialog(Sub(dialog)
                               caption = dialog.Text
                               dialog.Close()
                           End Sub)
            Dim grid As DataGridView = ShowDayFile(New Object() {"(Total)", "13:05:00", 2.0})
            Assert.Equal("2.0", grid.Rows(13).Cells(1).Value)
            Assert.Equal({13, 1}, {grid.CurrentCell.RowIndex, grid.CurrentCell.ColumnIndex})
            ' A file with no rows gives no visible hour, still without any message box, as the
            ' Null check on the caption shows.
            Assert.Equal(0, ShowDayFile().Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Visible))
        End Using
        Assert.Null(caption)
    End Sub

    <Fact>
    Public Sub MaximumAndMinimumOfAnInterval()
        Form.rbtMax.Checked = True
        ' Max and Min take the highest and lowest of 2, 9 and 4 in hour 13.
        Assert.Equal("9.0", ShowDayFile(Day).Rows(13).Cells(1).Value)
        Form.rbtMin.Checked = True
        Assert.Equal("2.0", ShowDayFile(Day).Rows(13).Cells(1).Value)
    End Sub

    <Fact>
    Public Sub IntervalIsTakenFromTheTimeOfDay()
        Form.rbtMin30.Checked = True
        Dim grid As DataGridView = ShowDayFile(New Object() {"(Total)", "2020-01-01 13:45:10", 7.0},
                                               New Object() {"10/a", "13:29:59", 1.0})
        ' Half-hour intervals give 48 rows; 13:45:10 falls in row 27 (13 × 2 + 1), and its date
        ' part plays no role.
        Assert.Equal(48, grid.RowCount)
        Assert.Equal({"13:30:00", "7.0"}, {grid.Rows(27).Cells(0).Value, grid.Rows(27).Cells(1).Value})
        ' 13:29:59 stays in the 13:00 interval, row 26, in the 10/a column.
        Assert.Equal({"13:00:00", "1.0"}, {grid.Rows(26).Cells(0).Value, grid.Rows(26).Cells(2).Value})
    End Sub

    <Fact>
    Public Sub UnderOnePercentHidesColumnsFromThreeOn()
        Dim grid As DataGridView = ShowDayFile(Day)
        Form.chkCpu1Per.Checked = True
        ' In this data only the 30/c column, whose sole value is 0.2, is hidden; 10/a stays
        ' visible.
        Assert.Equal({True, True, True, True, False}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Visible))
        Form.chkCpu1Per.Checked = False
        Assert.True(grid.Columns(4).Visible)
    End Sub

    <Fact>
    Public Sub SelectingACellDrawsBothGraphs()
        Dim grid As DataGridView = ShowDayFile(Day)
        ' Load sets this last, behind the licence check.
        GetType(frmMain).GetField("m_FormInit", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Form, True)
        ' Choosing the 20/b cell in hour 13 draws the total in the first chart and 20/b in the
        ' second, both from 13:00:00 to the end of the day.
        grid.CurrentCell = grid.Rows(13).Cells(3)
        Assert.Equal("TIME=(13:00:00 - 24:00:00) NAME=[(Total)]", Form.lblGraph1.Text)
        Assert.Equal("TIME=(13:00:00 - 24:00:00) NAME=[20/b]", Form.lblGraph2.Text)
        Dim chart1 As AxMSChart20Lib.AxMSChart = Form.AxMSChart1
        Dim chart2 As AxMSChart20Lib.AxMSChart = Form.AxMSChart2
        chart1.Column = 1
        chart2.Column = 1
        Dim points = Function(chart As AxMSChart20Lib.AxMSChart) {1, 2, 3, 4}.Select(Function(ro)
                                                                                          chart.Row = ro
                                                                                          Return chart.Data
                                                                                      End Function).ToList
        ' The total reads 5.0 twice, then 50.0 twice; 20/b has 3.0 twice and nothing after that.
        Assert.Equal({"5.0", "5.0", "50.0", "50.0"}, points(chart1))
        Assert.Equal({"3.0", "3.0", Nothing, Nothing}, points(chart2))
    End Sub

    <Fact>
    Public Sub ClosingSavesSettingsAndWindowForTheNextStart()
        ' Ten-minute intervals and Min are saved as HourMin 2 and AveMax 2.
        Form.rbtMin10.Checked = True
        Form.rbtMin.Checked = True
        Form.chkCpu1Per.Checked = True
        Form.SetBounds(12, 34, 800, 600)
        ' The handler writes the settings and the window bounds; reading both back stands in for
        ' the next start.
        Raise(Form, "frmMain_FormClosed")
        clsEnv.initialize()
        Assert.Equal({2, 2}, {clsEnv.Fields.HourMin, clsEnv.Fields.AveMax})
        Assert.True(clsEnv.Fields.Cpu1Per)
        Dim x, y, width, height As Integer, state As FormWindowState
        clsFormInfo.ReadFromSize("frmMain", x, y, width, height, state)
        Assert.Equal({12, 34, 800, 600}, {x, y, width, height})
    End Sub

    ''' <summary>Answers the next modal dialog, which the returned timer of this thread finds while it is open.</summary>
    Private Shared Function AnswerDialog(ByVal answer As Action(Of Form)) As Timer
        ' A Windows Forms timer ticks on this thread even while a modal dialog runs its own
        ' message loop, so it can reach the dialog that blocks the test.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   ' Until a modal form is open, each tick does nothing; once one
                                   ' is found, the timer stops so the answer is given only once.
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing Then Exit Sub
                                   timer.Stop()
                                   answer(dialog)
                               End Sub
        timer.Start()
        Return timer
    End Function

    Private Shared Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Each control is followed by all its descendants, depth first, so controls nested inside
        ' the dialog's panels are found too.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function
End Class
