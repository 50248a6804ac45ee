<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgPrintWeekly
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPrintWeekly))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgvCalendar = New shareLib.exDataGridView()
        Me.chkColor = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbPrevYear = New System.Windows.Forms.ToolStripButton()
        Me.tslYear = New System.Windows.Forms.ToolStripLabel()
        Me.tsbNextYear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsbPrevMonth = New System.Windows.Forms.ToolStripButton()
        Me.tslMonth = New System.Windows.Forms.ToolStripLabel()
        Me.tsbNextMonth = New System.Windows.Forms.ToolStripButton()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvCalendar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSave.Location = New System.Drawing.Point(132, 8)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(89, 36)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(228, 8)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(89, 36)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvCalendar)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkColor)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnCancel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnSave)
        Me.SplitContainer1.Size = New System.Drawing.Size(331, 288)
        Me.SplitContainer1.SplitterDistance = 232
        Me.SplitContainer1.TabIndex = 1
        '
        'dgvCalendar
        '
        Me.dgvCalendar.AllowUserToAddRows = False
        Me.dgvCalendar.AllowUserToDeleteRows = False
        Me.dgvCalendar.AllowUserToResizeColumns = False
        Me.dgvCalendar.AllowUserToResizeRows = False
        Me.dgvCalendar.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvCalendar.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvCalendar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCalendar.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCalendar.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvCalendar.exAlternatedColor = System.Drawing.Color.LemonChiffon
        Me.dgvCalendar.exCancelNextCell = False
        Me.dgvCalendar.exFrozenBackColor = System.Drawing.Color.LemonChiffon
        Me.dgvCalendar.exFrozenForeColor = System.Drawing.Color.RoyalBlue
        Me.dgvCalendar.exIsNextCellByKey = True
        Me.dgvCalendar.exPaintSelected = True
        Me.dgvCalendar.exProcessDataGridViewKey = True
        Me.dgvCalendar.exReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.dgvCalendar.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvCalendar.exRowNumber = True
        Me.dgvCalendar.exSelectColorAlpha = 64
        Me.dgvCalendar.Location = New System.Drawing.Point(0, 0)
        Me.dgvCalendar.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvCalendar.MultiSelect = False
        Me.dgvCalendar.Name = "dgvCalendar"
        Me.dgvCalendar.RowHeadersVisible = False
        Me.dgvCalendar.RowTemplate.Height = 21
        Me.dgvCalendar.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvCalendar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCalendar.ShowCellErrors = False
        Me.dgvCalendar.ShowCellToolTips = False
        Me.dgvCalendar.ShowEditingIcon = False
        Me.dgvCalendar.ShowRowErrors = False
        Me.dgvCalendar.Size = New System.Drawing.Size(331, 232)
        Me.dgvCalendar.TabIndex = 1
        '
        'chkColor
        '
        Me.chkColor.AutoSize = True
        Me.chkColor.Checked = True
        Me.chkColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColor.Location = New System.Drawing.Point(9, 15)
        Me.chkColor.Name = "chkColor"
        Me.chkColor.Size = New System.Drawing.Size(93, 24)
        Me.chkColor.TabIndex = 2
        Me.chkColor.Text = "カラー出力"
        Me.chkColor.UseVisualStyleBackColor = True
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(331, 288)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(331, 313)
        Me.ToolStripContainer1.TabIndex = 2
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrevYear, Me.tslYear, Me.tsbNextYear, Me.ToolStripLabel1, Me.tsbPrevMonth, Me.tslMonth, Me.tsbNextMonth})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(331, 25)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 0
        '
        'tsbPrevYear
        '
        Me.tsbPrevYear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrevYear.Image = CType(resources.GetObject("tsbPrevYear.Image"), System.Drawing.Image)
        Me.tsbPrevYear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrevYear.Name = "tsbPrevYear"
        Me.tsbPrevYear.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrevYear.Text = "ToolStripButton1"
        '
        'tslYear
        '
        Me.tslYear.Name = "tslYear"
        Me.tslYear.Size = New System.Drawing.Size(48, 22)
        Me.tslYear.Text = "2018年"
        '
        'tsbNextYear
        '
        Me.tsbNextYear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNextYear.Image = CType(resources.GetObject("tsbNextYear.Image"), System.Drawing.Image)
        Me.tsbNextYear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNextYear.Name = "tsbNextYear"
        Me.tsbNextYear.Size = New System.Drawing.Size(23, 22)
        Me.tsbNextYear.Text = "ToolStripButton1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(44, 22)
        Me.ToolStripLabel1.Text = "　　　"
        '
        'tsbPrevMonth
        '
        Me.tsbPrevMonth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrevMonth.Image = CType(resources.GetObject("tsbPrevMonth.Image"), System.Drawing.Image)
        Me.tsbPrevMonth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrevMonth.Name = "tsbPrevMonth"
        Me.tsbPrevMonth.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrevMonth.Text = "ToolStripButton2"
        '
        'tslMonth
        '
        Me.tslMonth.Name = "tslMonth"
        Me.tslMonth.Size = New System.Drawing.Size(27, 22)
        Me.tslMonth.Text = "2月"
        '
        'tsbNextMonth
        '
        Me.tsbNextMonth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNextMonth.Image = CType(resources.GetObject("tsbNextMonth.Image"), System.Drawing.Image)
        Me.tsbNextMonth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNextMonth.Name = "tsbNextMonth"
        Me.tsbNextMonth.Size = New System.Drawing.Size(23, 22)
        Me.tsbNextMonth.Text = "ToolStripButton3"
        '
        'dlgPrintWeekly
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(331, 313)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPrintWeekly"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "週間勤務計画　エクセル出力"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvCalendar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents dgvCalendar As shareLib.exDataGridView
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsbPrevYear As ToolStripButton
    Friend WithEvents tslYear As ToolStripLabel
    Friend WithEvents tsbNextYear As ToolStripButton
    Friend WithEvents tsbPrevMonth As ToolStripButton
    Friend WithEvents tslMonth As ToolStripLabel
    Friend WithEvents tsbNextMonth As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents chkColor As CheckBox
End Class
