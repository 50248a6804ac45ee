<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDate
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDate))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbPrevYear = New System.Windows.Forms.ToolStripButton()
        Me.tslYear = New System.Windows.Forms.ToolStripLabel()
        Me.tsbNextYear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tsbPrevMonth = New System.Windows.Forms.ToolStripButton()
        Me.tslMonth = New System.Windows.Forms.ToolStripLabel()
        Me.tsbNextMonth = New System.Windows.Forms.ToolStripButton()
        Me.tscbYearType = New System.Windows.Forms.ToolStripComboBox()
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
        Me.btnSave.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSave.Location = New System.Drawing.Point(51, 23)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(78, 32)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(141, 23)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(78, 32)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnCancel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnSave)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(265, 74)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(265, 99)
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
        Me.ToolStrip1.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrevYear, Me.tslYear, Me.tsbNextYear, Me.ToolStripLabel1, Me.tscbYearType, Me.tsbPrevMonth, Me.tslMonth, Me.tsbNextMonth})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(265, 25)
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
        Me.tslYear.Size = New System.Drawing.Size(54, 22)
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
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(48, 22)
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
        Me.tslMonth.Size = New System.Drawing.Size(30, 22)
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
        'tscbYearType
        '
        Me.tscbYearType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tscbYearType.Items.AddRange(New Object() {"上半期", "下半期", "年間"})
        Me.tscbYearType.Name = "tscbYearType"
        Me.tscbYearType.Size = New System.Drawing.Size(121, 23)
        Me.tscbYearType.Visible = False
        '
        'dlgDate
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(265, 99)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "年月指定"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbPrevYear As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslYear As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbNextYear As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrevMonth As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslMonth As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbNextMonth As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbYearType As System.Windows.Forms.ToolStripComboBox
End Class
