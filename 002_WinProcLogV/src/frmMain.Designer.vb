<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.dgvList = New System.Windows.Forms.DataGridView
        Me.btnSel = New System.Windows.Forms.Button
        Me.lblGraph1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbtMin = New System.Windows.Forms.RadioButton
        Me.rbtMax = New System.Windows.Forms.RadioButton
        Me.rbtAve = New System.Windows.Forms.RadioButton
        Me.stbMain = New System.Windows.Forms.StatusStrip
        Me.stbProgress1 = New System.Windows.Forms.ToolStripProgressBar
        Me.stbProgress2 = New System.Windows.Forms.ToolStripProgressBar
        Me.chkCpu1Per = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rbtMin10 = New System.Windows.Forms.RadioButton
        Me.rbtMin1 = New System.Windows.Forms.RadioButton
        Me.rbtMin30 = New System.Windows.Forms.RadioButton
        Me.rbtHour = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnFile = New System.Windows.Forms.Button
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.lblProcLog = New System.Windows.Forms.Label
        Me.dlgReadFile = New System.Windows.Forms.OpenFileDialog
        Me.AxMSChart1 = New AxMSChart20Lib.AxMSChart
        Me.AxMSChart2 = New AxMSChart20Lib.AxMSChart
        Me.lblGraph2 = New System.Windows.Forms.Label
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.stbMain.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.AxMSChart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxMSChart2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.AllowUserToResizeRows = False
        Me.dgvList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvList.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvList.Location = New System.Drawing.Point(9, 72)
        Me.dgvList.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.dgvList.MultiSelect = False
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.RowHeadersVisible = False
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvList.Size = New System.Drawing.Size(934, 219)
        Me.dgvList.TabIndex = 1
        '
        'btnSel
        '
        Me.btnSel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSel.Location = New System.Drawing.Point(840, 5)
        Me.btnSel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnSel.Name = "btnSel"
        Me.btnSel.Size = New System.Drawing.Size(84, 47)
        Me.btnSel.TabIndex = 4
        Me.btnSel.Text = "データ表示"
        Me.btnSel.UseVisualStyleBackColor = True
        '
        'lblGraph1
        '
        Me.lblGraph1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGraph1.AutoSize = True
        Me.lblGraph1.Location = New System.Drawing.Point(40, 306)
        Me.lblGraph1.Name = "lblGraph1"
        Me.lblGraph1.Size = New System.Drawing.Size(41, 12)
        Me.lblGraph1.TabIndex = 3
        Me.lblGraph1.Text = "GRAPH1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rbtMin)
        Me.GroupBox1.Controls.Add(Me.rbtMax)
        Me.GroupBox1.Controls.Add(Me.rbtAve)
        Me.GroupBox1.Location = New System.Drawing.Point(654, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(178, 43)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "時間間隔内の複数データ処理"
        '
        'rbtMin
        '
        Me.rbtMin.AutoSize = True
        Me.rbtMin.Location = New System.Drawing.Point(123, 19)
        Me.rbtMin.Name = "rbtMin"
        Me.rbtMin.Size = New System.Drawing.Size(47, 16)
        Me.rbtMin.TabIndex = 2
        Me.rbtMin.Text = "最小"
        Me.rbtMin.UseVisualStyleBackColor = True
        '
        'rbtMax
        '
        Me.rbtMax.AutoSize = True
        Me.rbtMax.Location = New System.Drawing.Point(66, 19)
        Me.rbtMax.Name = "rbtMax"
        Me.rbtMax.Size = New System.Drawing.Size(47, 16)
        Me.rbtMax.TabIndex = 1
        Me.rbtMax.Text = "最大"
        Me.rbtMax.UseVisualStyleBackColor = True
        '
        'rbtAve
        '
        Me.rbtAve.AutoSize = True
        Me.rbtAve.Checked = True
        Me.rbtAve.Location = New System.Drawing.Point(9, 19)
        Me.rbtAve.Name = "rbtAve"
        Me.rbtAve.Size = New System.Drawing.Size(47, 16)
        Me.rbtAve.TabIndex = 0
        Me.rbtAve.TabStop = True
        Me.rbtAve.Text = "平均"
        Me.rbtAve.UseVisualStyleBackColor = True
        '
        'stbMain
        '
        Me.stbMain.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stbProgress1, Me.stbProgress2})
        Me.stbMain.Location = New System.Drawing.Point(0, 621)
        Me.stbMain.Name = "stbMain"
        Me.stbMain.Size = New System.Drawing.Size(953, 22)
        Me.stbMain.TabIndex = 5
        Me.stbMain.Text = "StatusStrip1"
        '
        'stbProgress1
        '
        Me.stbProgress1.Name = "stbProgress1"
        Me.stbProgress1.Size = New System.Drawing.Size(500, 16)
        '
        'stbProgress2
        '
        Me.stbProgress2.Name = "stbProgress2"
        Me.stbProgress2.Size = New System.Drawing.Size(300, 16)
        '
        'chkCpu1Per
        '
        Me.chkCpu1Per.AutoSize = True
        Me.chkCpu1Per.Location = New System.Drawing.Point(7, 35)
        Me.chkCpu1Per.Name = "chkCpu1Per"
        Me.chkCpu1Per.Size = New System.Drawing.Size(270, 16)
        Me.chkCpu1Per.TabIndex = 5
        Me.chkCpu1Per.Text = "CPU使用率が1%未満のプロセスを非表示にする"
        Me.chkCpu1Per.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.rbtMin10)
        Me.GroupBox2.Controls.Add(Me.rbtMin1)
        Me.GroupBox2.Controls.Add(Me.rbtMin30)
        Me.GroupBox2.Controls.Add(Me.rbtHour)
        Me.GroupBox2.Location = New System.Drawing.Point(428, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(217, 43)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "データを集計する時間間隔"
        '
        'rbtMin10
        '
        Me.rbtMin10.AutoSize = True
        Me.rbtMin10.Location = New System.Drawing.Point(117, 18)
        Me.rbtMin10.Name = "rbtMin10"
        Me.rbtMin10.Size = New System.Drawing.Size(47, 16)
        Me.rbtMin10.TabIndex = 2
        Me.rbtMin10.Text = "10分"
        Me.rbtMin10.UseVisualStyleBackColor = True
        '
        'rbtMin1
        '
        Me.rbtMin1.AutoSize = True
        Me.rbtMin1.Location = New System.Drawing.Point(168, 19)
        Me.rbtMin1.Name = "rbtMin1"
        Me.rbtMin1.Size = New System.Drawing.Size(41, 16)
        Me.rbtMin1.TabIndex = 3
        Me.rbtMin1.Text = "1分"
        Me.rbtMin1.UseVisualStyleBackColor = True
        '
        'rbtMin30
        '
        Me.rbtMin30.AutoSize = True
        Me.rbtMin30.Location = New System.Drawing.Point(66, 19)
        Me.rbtMin30.Name = "rbtMin30"
        Me.rbtMin30.Size = New System.Drawing.Size(47, 16)
        Me.rbtMin30.TabIndex = 1
        Me.rbtMin30.Text = "30分"
        Me.rbtMin30.UseVisualStyleBackColor = True
        '
        'rbtHour
        '
        Me.rbtHour.AutoSize = True
        Me.rbtHour.Checked = True
        Me.rbtHour.Location = New System.Drawing.Point(9, 19)
        Me.rbtHour.Name = "rbtHour"
        Me.rbtHour.Size = New System.Drawing.Size(53, 16)
        Me.rbtHour.TabIndex = 0
        Me.rbtHour.TabStop = True
        Me.rbtHour.Text = "1時間"
        Me.rbtHour.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.btnFile)
        Me.Panel1.Controls.Add(Me.txtFile)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.chkCpu1Per)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.btnSel)
        Me.Panel1.Location = New System.Drawing.Point(9, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(934, 59)
        Me.Panel1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "ファイル"
        '
        'btnFile
        '
        Me.btnFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFile.Location = New System.Drawing.Point(364, 9)
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(57, 21)
        Me.btnFile.TabIndex = 1
        Me.btnFile.Text = "参照..."
        Me.btnFile.UseVisualStyleBackColor = True
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.Location = New System.Drawing.Point(60, 10)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(303, 19)
        Me.txtFile.TabIndex = 0
        Me.txtFile.Text = "Dat\WinProcLog.mdb"
        '
        'lblProcLog
        '
        Me.lblProcLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProcLog.Location = New System.Drawing.Point(467, 294)
        Me.lblProcLog.Name = "lblProcLog"
        Me.lblProcLog.Size = New System.Drawing.Size(476, 13)
        Me.lblProcLog.TabIndex = 9
        Me.lblProcLog.Text = "ProcLogLabel"
        Me.lblProcLog.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'AxMSChart1
        '
        Me.AxMSChart1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AxMSChart1.DataSource = Nothing
        Me.AxMSChart1.Location = New System.Drawing.Point(-6, 294)
        Me.AxMSChart1.Name = "AxMSChart1"
        Me.AxMSChart1.OcxState = CType(resources.GetObject("AxMSChart1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMSChart1.Size = New System.Drawing.Size(966, 180)
        Me.AxMSChart1.TabIndex = 10
        '
        'AxMSChart2
        '
        Me.AxMSChart2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AxMSChart2.DataSource = Nothing
        Me.AxMSChart2.Location = New System.Drawing.Point(-6, 456)
        Me.AxMSChart2.Name = "AxMSChart2"
        Me.AxMSChart2.OcxState = CType(resources.GetObject("AxMSChart2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMSChart2.Size = New System.Drawing.Size(966, 180)
        Me.AxMSChart2.TabIndex = 11
        '
        'lblGraph2
        '
        Me.lblGraph2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGraph2.AutoSize = True
        Me.lblGraph2.Location = New System.Drawing.Point(40, 468)
        Me.lblGraph2.Name = "lblGraph2"
        Me.lblGraph2.Size = New System.Drawing.Size(41, 12)
        Me.lblGraph2.TabIndex = 12
        Me.lblGraph2.Text = "GRAPH2"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(953, 643)
        Me.Controls.Add(Me.lblGraph2)
        Me.Controls.Add(Me.lblProcLog)
        Me.Controls.Add(Me.lblGraph1)
        Me.Controls.Add(Me.dgvList)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.stbMain)
        Me.Controls.Add(Me.AxMSChart2)
        Me.Controls.Add(Me.AxMSChart1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.stbMain.ResumeLayout(False)
        Me.stbMain.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.AxMSChart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxMSChart2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
    Friend WithEvents btnSel As System.Windows.Forms.Button
    Friend WithEvents lblGraph1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtMin As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMax As System.Windows.Forms.RadioButton
    Friend WithEvents rbtAve As System.Windows.Forms.RadioButton
    Friend WithEvents stbMain As System.Windows.Forms.StatusStrip
    Friend WithEvents stbProgress1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents stbProgress2 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents chkCpu1Per As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtMin1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMin30 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtHour As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMin10 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents lblProcLog As System.Windows.Forms.Label
    Friend WithEvents dlgReadFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AxMSChart2 As AxMSChart20Lib.AxMSChart
    Friend WithEvents lblGraph2 As System.Windows.Forms.Label
    Friend WithEvents AxMSChart1 As AxMSChart20Lib.AxMSChart

End Class
