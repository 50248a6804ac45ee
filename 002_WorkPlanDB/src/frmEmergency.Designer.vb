<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmergency
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmergency))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.dgvEditor = New shareLib.exDataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.miFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbPrevMonth = New System.Windows.Forms.ToolStripButton()
        Me.tsbDate = New System.Windows.Forms.ToolStripButton()
        Me.tsbNextMonth = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.dgvEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.dgvEditor)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(596, 407)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(596, 459)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        'Mono の ToolStripPanel は2行分の高さに自動で伸びないため固定する
        Me.ToolStripContainer1.TopToolStripPanel.AutoSize = False
        '
        'dgvEditor
        '
        Me.dgvEditor.AllowUserToAddRows = False
        Me.dgvEditor.AllowUserToDeleteRows = False
        Me.dgvEditor.AllowUserToResizeColumns = False
        Me.dgvEditor.AllowUserToResizeRows = False
        Me.dgvEditor.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvEditor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvEditor.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEditor.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvEditor.exAlternatedColor = System.Drawing.Color.LemonChiffon
        Me.dgvEditor.exCancelNextCell = False
        Me.dgvEditor.exDoubleBuffered = True
        Me.dgvEditor.exFrozenBackColor = System.Drawing.Color.LemonChiffon
        Me.dgvEditor.exFrozenForeColor = System.Drawing.Color.RoyalBlue
        Me.dgvEditor.exIsAddRow = False
        Me.dgvEditor.exIsNextCellByKey = True
        Me.dgvEditor.exPaintSelected = True
        Me.dgvEditor.exProcessDataGridViewKey = True
        Me.dgvEditor.exReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.dgvEditor.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvEditor.exRowNumber = True
        Me.dgvEditor.exSelectColorAlpha = 64
        Me.dgvEditor.Location = New System.Drawing.Point(0, 0)
        Me.dgvEditor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dgvEditor.MultiSelect = False
        Me.dgvEditor.Name = "dgvEditor"
        Me.dgvEditor.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvEditor.RowTemplate.Height = 21
        Me.dgvEditor.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEditor.ShowCellErrors = False
        Me.dgvEditor.ShowCellToolTips = False
        Me.dgvEditor.ShowEditingIcon = False
        Me.dgvEditor.ShowRowErrors = False
        Me.dgvEditor.Size = New System.Drawing.Size(596, 407)
        Me.dgvEditor.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFile})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(596, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'miFile
        '
        Me.miFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSave, Me.ToolStripSeparator1, Me.miPrint})
        Me.miFile.Name = "miFile"
        Me.miFile.Size = New System.Drawing.Size(67, 20)
        Me.miFile.Text = "ファイル(F)"
        '
        'miSave
        '
        Me.miSave.Image = CType(resources.GetObject("miSave.Image"), System.Drawing.Image)
        Me.miSave.Name = "miSave"
        Me.miSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.miSave.Size = New System.Drawing.Size(153, 22)
        Me.miSave.Text = "保存(&S)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(150, 6)
        '
        'miPrint
        '
        Me.miPrint.Image = CType(resources.GetObject("miPrint.Image"), System.Drawing.Image)
        Me.miPrint.Name = "miPrint"
        Me.miPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.miPrint.Size = New System.Drawing.Size(153, 22)
        Me.miPrint.Text = "印刷(&P)"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrevMonth, Me.tsbDate, Me.tsbNextMonth, Me.ToolStripSeparator8, Me.tsbSave, Me.tsbPrint})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(596, 28)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 1
        '
        'tsbPrevMonth
        '
        Me.tsbPrevMonth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrevMonth.Image = CType(resources.GetObject("tsbPrevMonth.Image"), System.Drawing.Image)
        Me.tsbPrevMonth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrevMonth.Name = "tsbPrevMonth"
        Me.tsbPrevMonth.Size = New System.Drawing.Size(23, 25)
        Me.tsbPrevMonth.Text = "前月"
        '
        'tsbDate
        '
        Me.tsbDate.AutoSize = False
        Me.tsbDate.BackgroundImage = CType(resources.GetObject("tsbDate.BackgroundImage"), System.Drawing.Image)
        Me.tsbDate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tsbDate.ForeColor = System.Drawing.Color.Black
        Me.tsbDate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDate.Name = "tsbDate"
        Me.tsbDate.Size = New System.Drawing.Size(80, 25)
        Me.tsbDate.Text = "2012-09"
        '
        'tsbNextMonth
        '
        Me.tsbNextMonth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNextMonth.Image = CType(resources.GetObject("tsbNextMonth.Image"), System.Drawing.Image)
        Me.tsbNextMonth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNextMonth.Name = "tsbNextMonth"
        Me.tsbNextMonth.Size = New System.Drawing.Size(23, 25)
        Me.tsbNextMonth.Text = "翌月"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 28)
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 25)
        Me.tsbSave.Text = "保存"
        Me.tsbSave.ToolTipText = "保存(Ctrl+S)"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 25)
        Me.tsbPrint.Text = "印刷..."
        '
        'frmEmergency
        '
        Me.AllowEndUserDocking = False
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(596, 459)
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Document
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmEmergency"
        Me.TabText = "二次救急医療当番"
        Me.Text = "二次救急医療当番"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.dgvEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvEditor As shareLib.exDataGridView
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsbSave As ToolStripButton
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents miFile As ToolStripMenuItem
    Friend WithEvents miSave As ToolStripMenuItem
    Friend WithEvents tsbDate As ToolStripButton
    Friend WithEvents tsbNextMonth As ToolStripButton
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents tsbPrevMonth As ToolStripButton
    Friend WithEvents tsbPrint As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents miPrint As ToolStripMenuItem
End Class
