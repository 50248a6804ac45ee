<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMonthlyWork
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMonthlyWork))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmsEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssCms4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiBrackets = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiAsterisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiStaf = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.dgvEditor = New shareLib.exDataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.miFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.miCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.miCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.miPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.miDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.miBrackets = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAsterisk = New System.Windows.Forms.ToolStripMenuItem()
        Me.miView = New System.Windows.Forms.ToolStripMenuItem()
        Me.miShowAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.miStaf = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbPrevWeek = New System.Windows.Forms.ToolStripButton()
        Me.tsbDate = New System.Windows.Forms.ToolStripButton()
        Me.tsbNextWeek = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbUndo = New System.Windows.Forms.ToolStripButton()
        Me.tsbRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbCut = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsbPaste = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmsEdit.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.dgvEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsEdit
        '
        Me.cmsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiUndo, Me.tsmiRedo, Me.ToolStripSeparator4, Me.tsmiCut, Me.tsmiCopy, Me.tsmiPaste, Me.tssCms4, Me.tsmiDelete, Me.ToolStripSeparator13, Me.tsmiBrackets, Me.tsmiAsterisk, Me.ToolStripSeparator2, Me.tsmiStaf})
        Me.cmsEdit.Name = "cmsEdit"
        Me.cmsEdit.Size = New System.Drawing.Size(165, 226)
        '
        'tsmiUndo
        '
        Me.tsmiUndo.Image = CType(resources.GetObject("tsmiUndo.Image"), System.Drawing.Image)
        Me.tsmiUndo.Name = "tsmiUndo"
        Me.tsmiUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.tsmiUndo.Size = New System.Drawing.Size(164, 22)
        Me.tsmiUndo.Text = "元に戻す"
        '
        'tsmiRedo
        '
        Me.tsmiRedo.Image = CType(resources.GetObject("tsmiRedo.Image"), System.Drawing.Image)
        Me.tsmiRedo.Name = "tsmiRedo"
        Me.tsmiRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.tsmiRedo.Size = New System.Drawing.Size(164, 22)
        Me.tsmiRedo.Text = "やり直し"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(161, 6)
        '
        'tsmiCut
        '
        Me.tsmiCut.Image = CType(resources.GetObject("tsmiCut.Image"), System.Drawing.Image)
        Me.tsmiCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiCut.Name = "tsmiCut"
        Me.tsmiCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.tsmiCut.Size = New System.Drawing.Size(164, 22)
        Me.tsmiCut.Text = "切り取り"
        '
        'tsmiCopy
        '
        Me.tsmiCopy.Image = CType(resources.GetObject("tsmiCopy.Image"), System.Drawing.Image)
        Me.tsmiCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiCopy.Name = "tsmiCopy"
        Me.tsmiCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmiCopy.Size = New System.Drawing.Size(164, 22)
        Me.tsmiCopy.Text = "コピー"
        '
        'tsmiPaste
        '
        Me.tsmiPaste.Image = CType(resources.GetObject("tsmiPaste.Image"), System.Drawing.Image)
        Me.tsmiPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiPaste.Name = "tsmiPaste"
        Me.tsmiPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.tsmiPaste.Size = New System.Drawing.Size(164, 22)
        Me.tsmiPaste.Text = "貼り付け"
        '
        'tssCms4
        '
        Me.tssCms4.Name = "tssCms4"
        Me.tssCms4.Size = New System.Drawing.Size(161, 6)
        '
        'tsmiDelete
        '
        Me.tsmiDelete.Image = CType(resources.GetObject("tsmiDelete.Image"), System.Drawing.Image)
        Me.tsmiDelete.Name = "tsmiDelete"
        Me.tsmiDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.tsmiDelete.Size = New System.Drawing.Size(164, 22)
        Me.tsmiDelete.Text = "削除"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(161, 6)
        '
        'tsmiBrackets
        '
        Me.tsmiBrackets.Image = CType(resources.GetObject("tsmiBrackets.Image"), System.Drawing.Image)
        Me.tsmiBrackets.Name = "tsmiBrackets"
        Me.tsmiBrackets.Size = New System.Drawing.Size(164, 22)
        Me.tsmiBrackets.Text = "かっこ入力"
        '
        'tsmiAsterisk
        '
        Me.tsmiAsterisk.Image = CType(resources.GetObject("tsmiAsterisk.Image"), System.Drawing.Image)
        Me.tsmiAsterisk.Name = "tsmiAsterisk"
        Me.tsmiAsterisk.Size = New System.Drawing.Size(164, 22)
        Me.tsmiAsterisk.Text = "*アスタリスク入力"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(161, 6)
        '
        'tsmiStaf
        '
        Me.tsmiStaf.Image = CType(resources.GetObject("tsmiStaf.Image"), System.Drawing.Image)
        Me.tsmiStaf.Name = "tsmiStaf"
        Me.tsmiStaf.Size = New System.Drawing.Size(164, 22)
        Me.tsmiStaf.Text = "人員選択ウィンドウ"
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
        Me.dgvEditor.ContextMenuStrip = Me.cmsEdit
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvEditor.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvEditor.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvEditor.exAlternatedColor = System.Drawing.Color.LemonChiffon
        Me.dgvEditor.exCancelNextCell = False
        Me.dgvEditor.exDoubleBuffered = True
        Me.dgvEditor.exFrozenBackColor = System.Drawing.Color.LemonChiffon
        Me.dgvEditor.exFrozenForeColor = System.Drawing.Color.RoyalBlue
        Me.dgvEditor.exIsNextCellByKey = True
        Me.dgvEditor.exPaintSelected = True
        Me.dgvEditor.exProcessDataGridViewKey = True
        Me.dgvEditor.exReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.dgvEditor.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvEditor.exSelectColorAlpha = 64
        Me.dgvEditor.Location = New System.Drawing.Point(0, 0)
        Me.dgvEditor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dgvEditor.Name = "dgvEditor"
        Me.dgvEditor.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvEditor.RowTemplate.Height = 21
        Me.dgvEditor.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFile, Me.miEdit, Me.miView, Me.miTool})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(596, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'miFile
        '
        Me.miFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSave})
        Me.miFile.Name = "miFile"
        Me.miFile.Size = New System.Drawing.Size(67, 20)
        Me.miFile.Text = "ファイル(F)"
        '
        'miSave
        '
        Me.miSave.Image = CType(resources.GetObject("miSave.Image"), System.Drawing.Image)
        Me.miSave.Name = "miSave"
        Me.miSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.miSave.Size = New System.Drawing.Size(151, 22)
        Me.miSave.Text = "保存(&S)"
        '
        'miEdit
        '
        Me.miEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miUndo, Me.miRedo, Me.ToolStripSeparator5, Me.miCut, Me.miCopy, Me.miPaste, Me.ToolStripSeparator6, Me.miDelete, Me.ToolStripSeparator12, Me.miBrackets, Me.miAsterisk})
        Me.miEdit.Name = "miEdit"
        Me.miEdit.Size = New System.Drawing.Size(57, 20)
        Me.miEdit.Text = "編集(E)"
        '
        'miUndo
        '
        Me.miUndo.Image = CType(resources.GetObject("miUndo.Image"), System.Drawing.Image)
        Me.miUndo.Name = "miUndo"
        Me.miUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.miUndo.Size = New System.Drawing.Size(157, 22)
        Me.miUndo.Text = "元に戻す"
        '
        'miRedo
        '
        Me.miRedo.Image = CType(resources.GetObject("miRedo.Image"), System.Drawing.Image)
        Me.miRedo.Name = "miRedo"
        Me.miRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.miRedo.Size = New System.Drawing.Size(157, 22)
        Me.miRedo.Text = "やり直し"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(154, 6)
        '
        'miCut
        '
        Me.miCut.Image = CType(resources.GetObject("miCut.Image"), System.Drawing.Image)
        Me.miCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miCut.Name = "miCut"
        Me.miCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.miCut.Size = New System.Drawing.Size(157, 22)
        Me.miCut.Text = "切り取り"
        '
        'miCopy
        '
        Me.miCopy.Image = CType(resources.GetObject("miCopy.Image"), System.Drawing.Image)
        Me.miCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miCopy.Name = "miCopy"
        Me.miCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.miCopy.Size = New System.Drawing.Size(157, 22)
        Me.miCopy.Text = "コピー"
        '
        'miPaste
        '
        Me.miPaste.Image = CType(resources.GetObject("miPaste.Image"), System.Drawing.Image)
        Me.miPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miPaste.Name = "miPaste"
        Me.miPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.miPaste.Size = New System.Drawing.Size(157, 22)
        Me.miPaste.Text = "貼り付け"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(154, 6)
        '
        'miDelete
        '
        Me.miDelete.Image = CType(resources.GetObject("miDelete.Image"), System.Drawing.Image)
        Me.miDelete.Name = "miDelete"
        Me.miDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.miDelete.Size = New System.Drawing.Size(157, 22)
        Me.miDelete.Text = "削除"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(154, 6)
        '
        'miBrackets
        '
        Me.miBrackets.Image = CType(resources.GetObject("miBrackets.Image"), System.Drawing.Image)
        Me.miBrackets.Name = "miBrackets"
        Me.miBrackets.Size = New System.Drawing.Size(157, 22)
        Me.miBrackets.Text = "かっこ入力"
        '
        'miAsterisk
        '
        Me.miAsterisk.Image = CType(resources.GetObject("miAsterisk.Image"), System.Drawing.Image)
        Me.miAsterisk.Name = "miAsterisk"
        Me.miAsterisk.Size = New System.Drawing.Size(157, 22)
        Me.miAsterisk.Text = "*アスタリスク入力"
        '
        'miView
        '
        Me.miView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miShowAll})
        Me.miView.Name = "miView"
        Me.miView.Size = New System.Drawing.Size(58, 20)
        Me.miView.Text = "表示(&V)"
        '
        'miShowAll
        '
        Me.miShowAll.CheckOnClick = True
        Me.miShowAll.Name = "miShowAll"
        Me.miShowAll.Size = New System.Drawing.Size(142, 22)
        Me.miShowAll.Text = "検査も表示(&I)"
        '
        'miTool
        '
        Me.miTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miStaf})
        Me.miTool.Name = "miTool"
        Me.miTool.Size = New System.Drawing.Size(60, 20)
        Me.miTool.Text = "ツール(&T)"
        '
        'miStaf
        '
        Me.miStaf.Image = CType(resources.GetObject("miStaf.Image"), System.Drawing.Image)
        Me.miStaf.Name = "miStaf"
        Me.miStaf.Size = New System.Drawing.Size(164, 22)
        Me.miStaf.Text = "人員選択ウィンドウ"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrevWeek, Me.tsbDate, Me.tsbNextWeek, Me.ToolStripSeparator8, Me.tsbSave, Me.ToolStripSeparator1, Me.tsbUndo, Me.tsbRedo, Me.ToolStripSeparator10, Me.tsbCut, Me.tsbCopy, Me.tsbPaste, Me.ToolStripSeparator11, Me.tsbDelete})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(596, 28)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 1
        '
        'tsbPrevWeek
        '
        Me.tsbPrevWeek.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrevWeek.Image = CType(resources.GetObject("tsbPrevWeek.Image"), System.Drawing.Image)
        Me.tsbPrevWeek.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrevWeek.Name = "tsbPrevWeek"
        Me.tsbPrevWeek.Size = New System.Drawing.Size(23, 25)
        Me.tsbPrevWeek.Text = "前週"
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
        Me.tsbDate.ToolTipText = "年月指定..."
        '
        'tsbNextWeek
        '
        Me.tsbNextWeek.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNextWeek.Image = CType(resources.GetObject("tsbNextWeek.Image"), System.Drawing.Image)
        Me.tsbNextWeek.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNextWeek.Name = "tsbNextWeek"
        Me.tsbNextWeek.Size = New System.Drawing.Size(23, 25)
        Me.tsbNextWeek.Text = "翌週"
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 28)
        '
        'tsbUndo
        '
        Me.tsbUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUndo.Image = CType(resources.GetObject("tsbUndo.Image"), System.Drawing.Image)
        Me.tsbUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUndo.Name = "tsbUndo"
        Me.tsbUndo.Size = New System.Drawing.Size(23, 25)
        Me.tsbUndo.Text = "元に戻す"
        '
        'tsbRedo
        '
        Me.tsbRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRedo.Image = CType(resources.GetObject("tsbRedo.Image"), System.Drawing.Image)
        Me.tsbRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRedo.Name = "tsbRedo"
        Me.tsbRedo.Size = New System.Drawing.Size(23, 25)
        Me.tsbRedo.Text = "やり直し(Ctrl+Y)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 28)
        '
        'tsbCut
        '
        Me.tsbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCut.Image = CType(resources.GetObject("tsbCut.Image"), System.Drawing.Image)
        Me.tsbCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCut.Name = "tsbCut"
        Me.tsbCut.Size = New System.Drawing.Size(23, 25)
        Me.tsbCut.Text = "切り取り"
        Me.tsbCut.ToolTipText = "切り取り(Ctrl+X)"
        '
        'tsbCopy
        '
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopy.Image = CType(resources.GetObject("tsbCopy.Image"), System.Drawing.Image)
        Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(23, 25)
        Me.tsbCopy.Text = "コピー"
        Me.tsbCopy.ToolTipText = "コピー(Ctrl+C)"
        '
        'tsbPaste
        '
        Me.tsbPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPaste.Image = CType(resources.GetObject("tsbPaste.Image"), System.Drawing.Image)
        Me.tsbPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPaste.Name = "tsbPaste"
        Me.tsbPaste.Size = New System.Drawing.Size(23, 25)
        Me.tsbPaste.Text = "貼り付け"
        Me.tsbPaste.ToolTipText = "貼り付け(Ctrl+V)"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 28)
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(23, 25)
        Me.tsbDelete.Text = "削除"
        Me.tsbDelete.ToolTipText = "削除(Del)"
        '
        'frmMonthlyWork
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
        Me.Name = "frmMonthlyWork"
        Me.TabText = "月間勤務計画A"
        Me.Text = "月間勤務計画A"
        Me.cmsEdit.ResumeLayout(False)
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
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssCms4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiStaf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents miEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbPrevWeek As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNextWeek As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiBrackets As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miBrackets As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miStaf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miShowAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAsterisk As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAsterisk As ToolStripMenuItem
End Class
