<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMasterDuplicateCheck
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'フォームを上書きしてコンポーネントの一覧をクリーンアップします。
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
        components = New ComponentModel.Container()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmMasterDuplicateCheck))
        ToolStripContainer1 = New ToolStripContainer()
        dgvEditor = New shareLib.exDataGridView()
        MenuStrip1 = New MenuStrip()
        miFile = New ToolStripMenuItem()
        miSave = New ToolStripMenuItem()
        tsBar = New ToolStrip()
        tsbSave = New ToolStripButton()
        ToolStripContainer1.ContentPanel.SuspendLayout()
        ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        ToolStripContainer1.SuspendLayout()
        CType(dgvEditor, ComponentModel.ISupportInitialize).BeginInit()
        MenuStrip1.SuspendLayout()
        tsBar.SuspendLayout()
        SuspendLayout()
        ' 
        ' ToolStripContainer1
        ' 
        ' 
        ' ToolStripContainer1.ContentPanel
        ' 
        ToolStripContainer1.ContentPanel.Controls.Add(dgvEditor)
        ToolStripContainer1.ContentPanel.Margin = New Padding(3, 4, 3, 4)
        ToolStripContainer1.ContentPanel.Size = New Size(1143, 645)
        ToolStripContainer1.Dock = DockStyle.Fill
        ToolStripContainer1.Location = New Point(0, 0)
        ToolStripContainer1.Margin = New Padding(3, 4, 3, 4)
        ToolStripContainer1.Name = "ToolStripContainer1"
        ToolStripContainer1.Size = New Size(1143, 694)
        ToolStripContainer1.TabIndex = 0
        ToolStripContainer1.Text = "ToolStripContainer1"
        ' 
        ' ToolStripContainer1.TopToolStripPanel
        ' 
        ToolStripContainer1.TopToolStripPanel.Controls.Add(MenuStrip1)
        ToolStripContainer1.TopToolStripPanel.Controls.Add(tsBar)
        'Mono の ToolStripPanel は2行分の高さに自動で伸びないため固定する
        ToolStripContainer1.TopToolStripPanel.AutoSize = False
        ' 
        ' dgvEditor
        ' 
        dgvEditor.AllowUserToAddRows = False
        dgvEditor.AllowUserToDeleteRows = False
        dgvEditor.AllowUserToResizeRows = False
        dgvEditor.BackgroundColor = SystemColors.Window
        dgvEditor.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        dgvEditor.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        dgvEditor.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = Color.White
        DataGridViewCellStyle1.Font = New Font("メイリオ", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        DataGridViewCellStyle1.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = DataGridViewTriState.[False]
        dgvEditor.DefaultCellStyle = DataGridViewCellStyle1
        dgvEditor.Dock = DockStyle.Fill
        dgvEditor.EditMode = DataGridViewEditMode.EditProgrammatically
        dgvEditor.exAlternatedColor = Color.LemonChiffon
        dgvEditor.exCancelNextCell = False
        dgvEditor.exFrozenBackColor = Color.LemonChiffon
        dgvEditor.exFrozenForeColor = Color.RoyalBlue
        dgvEditor.exIsNextCellByKey = True
        dgvEditor.exPaintSelected = True
        dgvEditor.exProcessDataGridViewKey = True
        dgvEditor.exReadOnlyBackColor = SystemColors.Control
        dgvEditor.exReadOnlyForeColor = SystemColors.ControlText
        dgvEditor.exRowNumber = True
        dgvEditor.exSelectColorAlpha = 64
        dgvEditor.Location = New Point(0, 0)
        dgvEditor.Margin = New Padding(3, 4, 3, 4)
        dgvEditor.Name = "dgvEditor"
        dgvEditor.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        dgvEditor.RowHeadersVisible = False
        dgvEditor.RowTemplate.Height = 21
        dgvEditor.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvEditor.ShowCellErrors = False
        dgvEditor.ShowCellToolTips = False
        dgvEditor.ShowEditingIcon = False
        dgvEditor.ShowRowErrors = False
        dgvEditor.Size = New Size(1143, 645)
        dgvEditor.TabIndex = 0
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.Dock = DockStyle.None
        MenuStrip1.Items.AddRange(New ToolStripItem() {miFile})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Size = New Size(1143, 24)
        MenuStrip1.TabIndex = 3
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' miFile
        ' 
        miFile.DropDownItems.AddRange(New ToolStripItem() {miSave})
        miFile.Name = "miFile"
        miFile.Size = New Size(67, 20)
        miFile.Text = "ファイル(F)"
        ' 
        ' miSave
        ' 
        miSave.Image = CType(resources.GetObject("miSave.Image"), Image)
        miSave.Name = "miSave"
        miSave.ShortcutKeys = CType((Keys.Control Or Keys.S), Keys)
        miSave.Size = New Size(180, 22)
        miSave.Text = "保存(&S)"
        ' 
        ' tsBar
        ' 
        tsBar.Dock = DockStyle.None
        tsBar.Font = New Font("メイリオ", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        tsBar.GripStyle = ToolStripGripStyle.Hidden
        tsBar.Items.AddRange(New ToolStripItem() {tsbSave})
        tsBar.Location = New Point(0, 24)
        tsBar.Name = "tsBar"
        tsBar.Size = New Size(1143, 25)
        tsBar.Stretch = True
        tsBar.TabIndex = 4
        ' 
        ' tsbSave
        ' 
        tsbSave.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), Image)
        tsbSave.ImageTransparentColor = Color.Magenta
        tsbSave.Name = "tsbSave"
        tsbSave.Size = New Size(23, 22)
        tsbSave.Text = "保存"
        tsbSave.ToolTipText = "保存(Ctrl+S)"
        ' 
        ' frmMasterDuplicateCheck
        ' 
        AllowEndUserDocking = False
        AutoScaleDimensions = New SizeF(7F, 18F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1143, 694)
        CloseButton = False
        CloseButtonVisible = False
        Controls.Add(ToolStripContainer1)
        Font = New Font("メイリオ", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Margin = New Padding(3, 4, 3, 4)
        Name = "frmMasterDuplicateCheck"
        TabText = "マスタ設定"
        Text = "マスタ設定"
        ToolStripContainer1.ContentPanel.ResumeLayout(False)
        ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        ToolStripContainer1.TopToolStripPanel.PerformLayout()
        ToolStripContainer1.ResumeLayout(False)
        ToolStripContainer1.PerformLayout()
        CType(dgvEditor, ComponentModel.ISupportInitialize).EndInit()
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        tsBar.ResumeLayout(False)
        tsBar.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents dgvEditor As shareLib.exDataGridView
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents miFile As ToolStripMenuItem
    Friend WithEvents miSave As ToolStripMenuItem
    Friend WithEvents tsBar As ToolStrip
    Friend WithEvents tsbSave As ToolStripButton
End Class
