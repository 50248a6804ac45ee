<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMaster
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaster))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.dgvEditor = New shareLib.exDataGridView()
        Me.cmsEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssCms1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiAddNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiInsertNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssCms2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiAddCopyRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiInsertCopyRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssCms3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssCms4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssCms5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.miFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMs1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miAddNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.miInsertNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMs2 = New System.Windows.Forms.ToolStripSeparator()
        Me.miAddCopyRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.miInsertCopyRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMs3 = New System.Windows.Forms.ToolStripSeparator()
        Me.miCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.miCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMs4 = New System.Windows.Forms.ToolStripSeparator()
        Me.miDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssMs5 = New System.Windows.Forms.ToolStripSeparator()
        Me.miUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBar = New System.Windows.Forms.ToolStrip()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.tssTs1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbUndo = New System.Windows.Forms.ToolStripButton()
        Me.tsbRedo = New System.Windows.Forms.ToolStripButton()
        Me.tssTs3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAddNew = New System.Windows.Forms.ToolStripButton()
        Me.tsbInsertNew = New System.Windows.Forms.ToolStripButton()
        Me.tssTs4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAddCopyRow = New System.Windows.Forms.ToolStripButton()
        Me.tsbInsertCopyRow = New System.Windows.Forms.ToolStripButton()
        Me.tssTs5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbCut = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.tssTs6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.tssTs7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbUp = New System.Windows.Forms.ToolStripButton()
        Me.tsbDown = New System.Windows.Forms.ToolStripButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.dgvEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsEdit.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.tsBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.dgvEditor)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1143, 645)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1143, 694)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsBar)
        'Mono の ToolStripPanel は2行分の高さに自動で伸びないため固定する
        Me.ToolStripContainer1.TopToolStripPanel.AutoSize = False
        '
        'dgvEditor
        '
        Me.dgvEditor.AllowUserToAddRows = False
        Me.dgvEditor.AllowUserToDeleteRows = False
        Me.dgvEditor.AllowUserToResizeRows = False
        Me.dgvEditor.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvEditor.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgvEditor.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvEditor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEditor.ContextMenuStrip = Me.cmsEdit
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
        Me.dgvEditor.exFrozenBackColor = System.Drawing.Color.LemonChiffon
        Me.dgvEditor.exFrozenForeColor = System.Drawing.Color.RoyalBlue
        Me.dgvEditor.exIsNextCellByKey = True
        Me.dgvEditor.exPaintSelected = True
        Me.dgvEditor.exProcessDataGridViewKey = True
        Me.dgvEditor.exReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.dgvEditor.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvEditor.exRowNumber = True
        Me.dgvEditor.exSelectColorAlpha = 64
        Me.dgvEditor.Location = New System.Drawing.Point(0, 0)
        Me.dgvEditor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dgvEditor.Name = "dgvEditor"
        Me.dgvEditor.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgvEditor.RowHeadersVisible = False
        Me.dgvEditor.RowTemplate.Height = 21
        Me.dgvEditor.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvEditor.ShowCellErrors = False
        Me.dgvEditor.ShowCellToolTips = False
        Me.dgvEditor.ShowEditingIcon = False
        Me.dgvEditor.ShowRowErrors = False
        Me.dgvEditor.Size = New System.Drawing.Size(1143, 645)
        Me.dgvEditor.TabIndex = 0
        '
        'cmsEdit
        '
        Me.cmsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiUndo, Me.tsmiRedo, Me.tssCms1, Me.tsmiAddNew, Me.tsmiInsertNew, Me.tssCms2, Me.tsmiAddCopyRow, Me.tsmiInsertCopyRow, Me.tssCms3, Me.tsmiCut, Me.tsmiCopy, Me.tssCms4, Me.tsmiDelete, Me.tssCms5, Me.tsmiUp, Me.tsmiDown})
        Me.cmsEdit.Name = "cmsEdit"
        Me.cmsEdit.Size = New System.Drawing.Size(205, 276)
        '
        'tsmiUndo
        '
        Me.tsmiUndo.Image = CType(resources.GetObject("tsmiUndo.Image"), System.Drawing.Image)
        Me.tsmiUndo.Name = "tsmiUndo"
        Me.tsmiUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.tsmiUndo.Size = New System.Drawing.Size(204, 22)
        Me.tsmiUndo.Text = "元に戻す"
        '
        'tsmiRedo
        '
        Me.tsmiRedo.Image = CType(resources.GetObject("tsmiRedo.Image"), System.Drawing.Image)
        Me.tsmiRedo.Name = "tsmiRedo"
        Me.tsmiRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.tsmiRedo.Size = New System.Drawing.Size(204, 22)
        Me.tsmiRedo.Text = "やり直し"
        '
        'tssCms1
        '
        Me.tssCms1.Name = "tssCms1"
        Me.tssCms1.Size = New System.Drawing.Size(201, 6)
        '
        'tsmiAddNew
        '
        Me.tsmiAddNew.Image = CType(resources.GetObject("tsmiAddNew.Image"), System.Drawing.Image)
        Me.tsmiAddNew.Name = "tsmiAddNew"
        Me.tsmiAddNew.Size = New System.Drawing.Size(204, 22)
        Me.tsmiAddNew.Text = "新規行の追加"
        '
        'tsmiInsertNew
        '
        Me.tsmiInsertNew.Image = CType(resources.GetObject("tsmiInsertNew.Image"), System.Drawing.Image)
        Me.tsmiInsertNew.Name = "tsmiInsertNew"
        Me.tsmiInsertNew.Size = New System.Drawing.Size(204, 22)
        Me.tsmiInsertNew.Text = "新規行の挿入"
        '
        'tssCms2
        '
        Me.tssCms2.Name = "tssCms2"
        Me.tssCms2.Size = New System.Drawing.Size(201, 6)
        '
        'tsmiAddCopyRow
        '
        Me.tsmiAddCopyRow.Image = CType(resources.GetObject("tsmiAddCopyRow.Image"), System.Drawing.Image)
        Me.tsmiAddCopyRow.Name = "tsmiAddCopyRow"
        Me.tsmiAddCopyRow.Size = New System.Drawing.Size(204, 22)
        Me.tsmiAddCopyRow.Text = "コピーした行の追加"
        '
        'tsmiInsertCopyRow
        '
        Me.tsmiInsertCopyRow.Image = CType(resources.GetObject("tsmiInsertCopyRow.Image"), System.Drawing.Image)
        Me.tsmiInsertCopyRow.Name = "tsmiInsertCopyRow"
        Me.tsmiInsertCopyRow.Size = New System.Drawing.Size(204, 22)
        Me.tsmiInsertCopyRow.Text = "コピーした行の挿入"
        '
        'tssCms3
        '
        Me.tssCms3.Name = "tssCms3"
        Me.tssCms3.Size = New System.Drawing.Size(201, 6)
        '
        'tsmiCut
        '
        Me.tsmiCut.Image = CType(resources.GetObject("tsmiCut.Image"), System.Drawing.Image)
        Me.tsmiCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiCut.Name = "tsmiCut"
        Me.tsmiCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.tsmiCut.Size = New System.Drawing.Size(204, 22)
        Me.tsmiCut.Text = "切り取り"
        '
        'tsmiCopy
        '
        Me.tsmiCopy.Image = CType(resources.GetObject("tsmiCopy.Image"), System.Drawing.Image)
        Me.tsmiCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiCopy.Name = "tsmiCopy"
        Me.tsmiCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmiCopy.Size = New System.Drawing.Size(204, 22)
        Me.tsmiCopy.Text = "コピー"
        '
        'tssCms4
        '
        Me.tssCms4.Name = "tssCms4"
        Me.tssCms4.Size = New System.Drawing.Size(201, 6)
        '
        'tsmiDelete
        '
        Me.tsmiDelete.Image = CType(resources.GetObject("tsmiDelete.Image"), System.Drawing.Image)
        Me.tsmiDelete.Name = "tsmiDelete"
        Me.tsmiDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.tsmiDelete.Size = New System.Drawing.Size(204, 22)
        Me.tsmiDelete.Text = "削除"
        '
        'tssCms5
        '
        Me.tssCms5.Name = "tssCms5"
        Me.tssCms5.Size = New System.Drawing.Size(201, 6)
        '
        'tsmiUp
        '
        Me.tsmiUp.Image = CType(resources.GetObject("tsmiUp.Image"), System.Drawing.Image)
        Me.tsmiUp.Name = "tsmiUp"
        Me.tsmiUp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.tsmiUp.Size = New System.Drawing.Size(204, 22)
        Me.tsmiUp.Text = "１つ上に移動"
        '
        'tsmiDown
        '
        Me.tsmiDown.Image = CType(resources.GetObject("tsmiDown.Image"), System.Drawing.Image)
        Me.tsmiDown.Name = "tsmiDown"
        Me.tsmiDown.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.tsmiDown.Size = New System.Drawing.Size(204, 22)
        Me.tsmiDown.Text = "１つ下に移動"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFile, Me.miEdit})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1143, 24)
        Me.MenuStrip1.TabIndex = 3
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
        Me.miSave.Size = New System.Drawing.Size(180, 22)
        Me.miSave.Text = "保存(&S)"
        '
        'miEdit
        '
        Me.miEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miUndo, Me.miRedo, Me.tssMs1, Me.miAddNew, Me.miInsertNew, Me.tssMs2, Me.miAddCopyRow, Me.miInsertCopyRow, Me.tssMs3, Me.miCut, Me.miCopy, Me.tssMs4, Me.miDelete, Me.tssMs5, Me.miUp, Me.miDown})
        Me.miEdit.Name = "miEdit"
        Me.miEdit.Size = New System.Drawing.Size(57, 20)
        Me.miEdit.Text = "編集(E)"
        '
        'miUndo
        '
        Me.miUndo.Image = CType(resources.GetObject("miUndo.Image"), System.Drawing.Image)
        Me.miUndo.Name = "miUndo"
        Me.miUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.miUndo.Size = New System.Drawing.Size(204, 22)
        Me.miUndo.Text = "元に戻す"
        '
        'miRedo
        '
        Me.miRedo.Image = CType(resources.GetObject("miRedo.Image"), System.Drawing.Image)
        Me.miRedo.Name = "miRedo"
        Me.miRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.miRedo.Size = New System.Drawing.Size(204, 22)
        Me.miRedo.Text = "やり直し"
        '
        'tssMs1
        '
        Me.tssMs1.Name = "tssMs1"
        Me.tssMs1.Size = New System.Drawing.Size(201, 6)
        '
        'miAddNew
        '
        Me.miAddNew.Image = CType(resources.GetObject("miAddNew.Image"), System.Drawing.Image)
        Me.miAddNew.Name = "miAddNew"
        Me.miAddNew.Size = New System.Drawing.Size(204, 22)
        Me.miAddNew.Text = "新規行の追加"
        '
        'miInsertNew
        '
        Me.miInsertNew.Image = CType(resources.GetObject("miInsertNew.Image"), System.Drawing.Image)
        Me.miInsertNew.Name = "miInsertNew"
        Me.miInsertNew.Size = New System.Drawing.Size(204, 22)
        Me.miInsertNew.Text = "新規行の挿入"
        '
        'tssMs2
        '
        Me.tssMs2.Name = "tssMs2"
        Me.tssMs2.Size = New System.Drawing.Size(201, 6)
        '
        'miAddCopyRow
        '
        Me.miAddCopyRow.Image = CType(resources.GetObject("miAddCopyRow.Image"), System.Drawing.Image)
        Me.miAddCopyRow.Name = "miAddCopyRow"
        Me.miAddCopyRow.Size = New System.Drawing.Size(204, 22)
        Me.miAddCopyRow.Text = "コピーした行の追加"
        '
        'miInsertCopyRow
        '
        Me.miInsertCopyRow.Image = CType(resources.GetObject("miInsertCopyRow.Image"), System.Drawing.Image)
        Me.miInsertCopyRow.Name = "miInsertCopyRow"
        Me.miInsertCopyRow.Size = New System.Drawing.Size(204, 22)
        Me.miInsertCopyRow.Text = "コピーした行の挿入"
        '
        'tssMs3
        '
        Me.tssMs3.Name = "tssMs3"
        Me.tssMs3.Size = New System.Drawing.Size(201, 6)
        '
        'miCut
        '
        Me.miCut.Image = CType(resources.GetObject("miCut.Image"), System.Drawing.Image)
        Me.miCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miCut.Name = "miCut"
        Me.miCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.miCut.Size = New System.Drawing.Size(204, 22)
        Me.miCut.Text = "切り取り"
        '
        'miCopy
        '
        Me.miCopy.Image = CType(resources.GetObject("miCopy.Image"), System.Drawing.Image)
        Me.miCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miCopy.Name = "miCopy"
        Me.miCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.miCopy.Size = New System.Drawing.Size(204, 22)
        Me.miCopy.Text = "コピー"
        '
        'tssMs4
        '
        Me.tssMs4.Name = "tssMs4"
        Me.tssMs4.Size = New System.Drawing.Size(201, 6)
        '
        'miDelete
        '
        Me.miDelete.Image = CType(resources.GetObject("miDelete.Image"), System.Drawing.Image)
        Me.miDelete.Name = "miDelete"
        Me.miDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.miDelete.Size = New System.Drawing.Size(204, 22)
        Me.miDelete.Text = "削除"
        '
        'tssMs5
        '
        Me.tssMs5.Name = "tssMs5"
        Me.tssMs5.Size = New System.Drawing.Size(201, 6)
        '
        'miUp
        '
        Me.miUp.Image = CType(resources.GetObject("miUp.Image"), System.Drawing.Image)
        Me.miUp.Name = "miUp"
        Me.miUp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Up), System.Windows.Forms.Keys)
        Me.miUp.Size = New System.Drawing.Size(204, 22)
        Me.miUp.Text = "１つ上に移動"
        '
        'miDown
        '
        Me.miDown.Image = CType(resources.GetObject("miDown.Image"), System.Drawing.Image)
        Me.miDown.Name = "miDown"
        Me.miDown.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Down), System.Windows.Forms.Keys)
        Me.miDown.Size = New System.Drawing.Size(204, 22)
        Me.miDown.Text = "１つ下に移動"
        '
        'tsBar
        '
        Me.tsBar.Dock = System.Windows.Forms.DockStyle.None
        Me.tsBar.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSave, Me.tssTs1, Me.tsbUndo, Me.tsbRedo, Me.tssTs3, Me.tsbAddNew, Me.tsbInsertNew, Me.tssTs4, Me.tsbAddCopyRow, Me.tsbInsertCopyRow, Me.tssTs5, Me.tsbCut, Me.tsbCopy, Me.tssTs6, Me.tsbDelete, Me.tssTs7, Me.tsbUp, Me.tsbDown})
        Me.tsBar.Location = New System.Drawing.Point(0, 24)
        Me.tsBar.Name = "tsBar"
        Me.tsBar.Size = New System.Drawing.Size(1143, 25)
        Me.tsBar.Stretch = True
        Me.tsBar.TabIndex = 4
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "保存"
        Me.tsbSave.ToolTipText = "保存(Ctrl+S)"
        '
        'tssTs1
        '
        Me.tssTs1.Name = "tssTs1"
        Me.tssTs1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbUndo
        '
        Me.tsbUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUndo.Image = CType(resources.GetObject("tsbUndo.Image"), System.Drawing.Image)
        Me.tsbUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUndo.Name = "tsbUndo"
        Me.tsbUndo.Size = New System.Drawing.Size(23, 22)
        Me.tsbUndo.Text = "元に戻す"
        '
        'tsbRedo
        '
        Me.tsbRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRedo.Image = CType(resources.GetObject("tsbRedo.Image"), System.Drawing.Image)
        Me.tsbRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRedo.Name = "tsbRedo"
        Me.tsbRedo.Size = New System.Drawing.Size(23, 22)
        Me.tsbRedo.Text = "やり直し(Ctrl+Y)"
        '
        'tssTs3
        '
        Me.tssTs3.Name = "tssTs3"
        Me.tssTs3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbAddNew
        '
        Me.tsbAddNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddNew.Image = CType(resources.GetObject("tsbAddNew.Image"), System.Drawing.Image)
        Me.tsbAddNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddNew.Name = "tsbAddNew"
        Me.tsbAddNew.Size = New System.Drawing.Size(23, 22)
        Me.tsbAddNew.Text = "新規行の追加"
        '
        'tsbInsertNew
        '
        Me.tsbInsertNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbInsertNew.Image = CType(resources.GetObject("tsbInsertNew.Image"), System.Drawing.Image)
        Me.tsbInsertNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbInsertNew.Name = "tsbInsertNew"
        Me.tsbInsertNew.Size = New System.Drawing.Size(23, 22)
        Me.tsbInsertNew.Text = "新規行の挿入"
        '
        'tssTs4
        '
        Me.tssTs4.Name = "tssTs4"
        Me.tssTs4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbAddCopyRow
        '
        Me.tsbAddCopyRow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbAddCopyRow.Image = CType(resources.GetObject("tsbAddCopyRow.Image"), System.Drawing.Image)
        Me.tsbAddCopyRow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddCopyRow.Name = "tsbAddCopyRow"
        Me.tsbAddCopyRow.Size = New System.Drawing.Size(23, 22)
        Me.tsbAddCopyRow.Text = "コピーした行の追加"
        '
        'tsbInsertCopyRow
        '
        Me.tsbInsertCopyRow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbInsertCopyRow.Image = CType(resources.GetObject("tsbInsertCopyRow.Image"), System.Drawing.Image)
        Me.tsbInsertCopyRow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbInsertCopyRow.Name = "tsbInsertCopyRow"
        Me.tsbInsertCopyRow.Size = New System.Drawing.Size(23, 22)
        Me.tsbInsertCopyRow.Text = "コピーした行の挿入"
        '
        'tssTs5
        '
        Me.tssTs5.Name = "tssTs5"
        Me.tssTs5.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCut
        '
        Me.tsbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCut.Image = CType(resources.GetObject("tsbCut.Image"), System.Drawing.Image)
        Me.tsbCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCut.Name = "tsbCut"
        Me.tsbCut.Size = New System.Drawing.Size(23, 22)
        Me.tsbCut.Text = "切り取り"
        Me.tsbCut.ToolTipText = "切り取り(Ctrl+X)"
        '
        'tsbCopy
        '
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopy.Image = CType(resources.GetObject("tsbCopy.Image"), System.Drawing.Image)
        Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(23, 22)
        Me.tsbCopy.Text = "コピー"
        Me.tsbCopy.ToolTipText = "コピー(Ctrl+C)"
        '
        'tssTs6
        '
        Me.tssTs6.Name = "tssTs6"
        Me.tssTs6.Size = New System.Drawing.Size(6, 25)
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(23, 22)
        Me.tsbDelete.Text = "削除"
        Me.tsbDelete.ToolTipText = "削除(Del)"
        '
        'tssTs7
        '
        Me.tssTs7.Name = "tssTs7"
        Me.tssTs7.Size = New System.Drawing.Size(6, 25)
        '
        'tsbUp
        '
        Me.tsbUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUp.Image = CType(resources.GetObject("tsbUp.Image"), System.Drawing.Image)
        Me.tsbUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUp.Name = "tsbUp"
        Me.tsbUp.Size = New System.Drawing.Size(23, 22)
        Me.tsbUp.Text = "１つ上に移動"
        '
        'tsbDown
        '
        Me.tsbDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDown.Image = CType(resources.GetObject("tsbDown.Image"), System.Drawing.Image)
        Me.tsbDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDown.Name = "tsbDown"
        Me.tsbDown.Size = New System.Drawing.Size(23, 22)
        Me.tsbDown.Text = "１つ下に移動"
        '
        'frmMaster
        '
        Me.AllowEndUserDocking = False
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1143, 694)
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmMaster"
        Me.TabText = "マスタ設定"
        Me.Text = "マスタ設定"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.dgvEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsEdit.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tsBar.ResumeLayout(False)
        Me.tsBar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents dgvEditor As shareLib.exDataGridView
    Friend WithEvents Timer1 As Timer
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents miFile As ToolStripMenuItem
    Friend WithEvents miSave As ToolStripMenuItem
    Friend WithEvents miEdit As ToolStripMenuItem
    Friend WithEvents miUndo As ToolStripMenuItem
    Friend WithEvents miRedo As ToolStripMenuItem
    Friend WithEvents tssMs1 As ToolStripSeparator
    Friend WithEvents miAddNew As ToolStripMenuItem
    Friend WithEvents miInsertNew As ToolStripMenuItem
    Friend WithEvents tssMs2 As ToolStripSeparator
    Friend WithEvents miAddCopyRow As ToolStripMenuItem
    Friend WithEvents miInsertCopyRow As ToolStripMenuItem
    Friend WithEvents tssMs3 As ToolStripSeparator
    Friend WithEvents miCut As ToolStripMenuItem
    Friend WithEvents miCopy As ToolStripMenuItem
    Friend WithEvents tssMs4 As ToolStripSeparator
    Friend WithEvents miDelete As ToolStripMenuItem
    Friend WithEvents tssMs5 As ToolStripSeparator
    Friend WithEvents miUp As ToolStripMenuItem
    Friend WithEvents miDown As ToolStripMenuItem
    Friend WithEvents tsBar As ToolStrip
    Friend WithEvents tsbSave As ToolStripButton
    Friend WithEvents tssTs1 As ToolStripSeparator
    Friend WithEvents tsbUndo As ToolStripButton
    Friend WithEvents tsbRedo As ToolStripButton
    Friend WithEvents tssTs3 As ToolStripSeparator
    Friend WithEvents tsbAddNew As ToolStripButton
    Friend WithEvents tsbInsertNew As ToolStripButton
    Friend WithEvents tssTs4 As ToolStripSeparator
    Friend WithEvents tsbAddCopyRow As ToolStripButton
    Friend WithEvents tsbInsertCopyRow As ToolStripButton
    Friend WithEvents tssTs5 As ToolStripSeparator
    Friend WithEvents tsbCut As ToolStripButton
    Friend WithEvents tsbCopy As ToolStripButton
    Friend WithEvents tssTs6 As ToolStripSeparator
    Friend WithEvents tsbDelete As ToolStripButton
    Friend WithEvents tssTs7 As ToolStripSeparator
    Friend WithEvents tsbUp As ToolStripButton
    Friend WithEvents tsbDown As ToolStripButton
    Friend WithEvents cmsEdit As ContextMenuStrip
    Friend WithEvents tsmiUndo As ToolStripMenuItem
    Friend WithEvents tsmiRedo As ToolStripMenuItem
    Friend WithEvents tssCms1 As ToolStripSeparator
    Friend WithEvents tsmiAddNew As ToolStripMenuItem
    Friend WithEvents tsmiInsertNew As ToolStripMenuItem
    Friend WithEvents tssCms2 As ToolStripSeparator
    Friend WithEvents tsmiAddCopyRow As ToolStripMenuItem
    Friend WithEvents tsmiInsertCopyRow As ToolStripMenuItem
    Friend WithEvents tssCms3 As ToolStripSeparator
    Friend WithEvents tsmiCut As ToolStripMenuItem
    Friend WithEvents tsmiCopy As ToolStripMenuItem
    Friend WithEvents tssCms4 As ToolStripSeparator
    Friend WithEvents tsmiDelete As ToolStripMenuItem
    Friend WithEvents tssCms5 As ToolStripSeparator
    Friend WithEvents tsmiUp As ToolStripMenuItem
    Friend WithEvents tsmiDown As ToolStripMenuItem
End Class
