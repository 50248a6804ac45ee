<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWorkCounter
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        dgvEditor = New shareLib.exDataGridView()
        ToolStripContainer1 = New ToolStripContainer()
        CType(dgvEditor, ComponentModel.ISupportInitialize).BeginInit()
        ToolStripContainer1.ContentPanel.SuspendLayout()
        ToolStripContainer1.SuspendLayout()
        SuspendLayout()
        ' 
        ' dgvEditor
        ' 
        dgvEditor.AllowUserToAddRows = False
        dgvEditor.AllowUserToDeleteRows = False
        dgvEditor.AllowUserToResizeColumns = False
        dgvEditor.AllowUserToResizeRows = False
        dgvEditor.BackgroundColor = SystemColors.Window
        dgvEditor.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        dgvEditor.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        dgvEditor.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = Color.White
        DataGridViewCellStyle3.Font = New Font("MS UI Gothic", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        DataGridViewCellStyle3.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = DataGridViewTriState.[False]
        dgvEditor.DefaultCellStyle = DataGridViewCellStyle3
        dgvEditor.Dock = DockStyle.Fill
        dgvEditor.EditMode = DataGridViewEditMode.EditProgrammatically
        dgvEditor.exAlternatedColor = Color.LemonChiffon
        dgvEditor.exCancelNextCell = False
        dgvEditor.exDoubleBuffered = True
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
        dgvEditor.Margin = New Padding(0)
        dgvEditor.MultiSelect = False
        dgvEditor.Name = "dgvEditor"
        dgvEditor.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        dgvEditor.RowTemplate.Height = 21
        dgvEditor.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgvEditor.ShowCellErrors = False
        dgvEditor.ShowCellToolTips = False
        dgvEditor.ShowEditingIcon = False
        dgvEditor.ShowRowErrors = False
        dgvEditor.Size = New Size(514, 425)
        dgvEditor.TabIndex = 1
        ' 
        ' ToolStripContainer1
        ' 
        ToolStripContainer1.ContentPanel.Controls.Add(dgvEditor)
        ToolStripContainer1.ContentPanel.Size = New Size(514, 425)
        ToolStripContainer1.Dock = DockStyle.Fill
        ToolStripContainer1.Location = New Point(0, 0)
        ToolStripContainer1.Name = "ToolStripContainer1"
        ToolStripContainer1.Size = New Size(514, 450)
        ToolStripContainer1.TabIndex = 2
        ToolStripContainer1.Text = "ToolStripContainer1"
        ' 
        ' frmWorkCounter
        ' 
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(514, 450)
        CloseButton = False
        CloseButtonVisible = False
        Controls.Add(ToolStripContainer1)
        DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockLeft Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockRight Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockTop Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
        Font = New Font("MS UI Gothic", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        HideOnClose = True
        Name = "frmWorkCounter"
        ShowInTaskbar = False
        TabText = "配置人数"
        Text = "配置人数"
        CType(dgvEditor, ComponentModel.ISupportInitialize).EndInit()
        ToolStripContainer1.ContentPanel.ResumeLayout(False)
        ToolStripContainer1.ResumeLayout(False)
        ToolStripContainer1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents dgvEditor As shareLib.exDataGridView
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
End Class
