<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class exDataGridView
    Inherits System.Windows.Forms.DataGridView

    'DataGridView はフォーム デザイナーで使用するためにオーバーライドします。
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

    'フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ' メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
    ' コンポーネント デザイナーを使用して変更できます。  
    ' コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(exDataGridView))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiRecentFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiFilterReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSortInit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMenu.SuspendLayout()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "error1.gif")
        Me.ImageList1.Images.SetKeyName(1, "allow.gif")
        Me.ImageList1.Images.SetKeyName(2, "allow2.gif")
        '
        'cmsMenu
        '
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiOpen, Me.tsmiRecentFiles, Me.tsmiSave, Me.ToolStripSeparator1, Me.tsmiFilterReset, Me.tsmiSortInit, Me.ToolStripSeparator2, Me.tsmiCopy, Me.tsmiCSV, Me.ToolStripSeparator3, Me.tsmiSetting})
        Me.cmsMenu.Name = "MenuStrip1"
        Me.cmsMenu.Size = New System.Drawing.Size(221, 198)
        Me.cmsMenu.Text = "MenuStrip1"
        '
        'tsmiOpen
        '
        Me.tsmiOpen.Image = CType(resources.GetObject("tsmiOpen.Image"), System.Drawing.Image)
        Me.tsmiOpen.Name = "tsmiOpen"
        Me.tsmiOpen.Size = New System.Drawing.Size(220, 22)
        Me.tsmiOpen.Text = "フィルタファイルを開く..."
        '
        'tsmiRecentFiles
        '
        Me.tsmiRecentFiles.Name = "tsmiRecentFiles"
        Me.tsmiRecentFiles.Size = New System.Drawing.Size(220, 22)
        Me.tsmiRecentFiles.Text = "最近使ったフィルタ"
        '
        'tsmiSave
        '
        Me.tsmiSave.Image = CType(resources.GetObject("tsmiSave.Image"), System.Drawing.Image)
        Me.tsmiSave.Name = "tsmiSave"
        Me.tsmiSave.Size = New System.Drawing.Size(220, 22)
        Me.tsmiSave.Text = "フィルタの保存..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(217, 6)
        '
        'tsmiFilterReset
        '
        Me.tsmiFilterReset.Image = CType(resources.GetObject("tsmiFilterReset.Image"), System.Drawing.Image)
        Me.tsmiFilterReset.Name = "tsmiFilterReset"
        Me.tsmiFilterReset.Size = New System.Drawing.Size(220, 22)
        Me.tsmiFilterReset.Text = "全てのフィルタを解除"
        '
        'tsmiSortInit
        '
        Me.tsmiSortInit.Image = CType(resources.GetObject("tsmiSortInit.Image"), System.Drawing.Image)
        Me.tsmiSortInit.Name = "tsmiSortInit"
        Me.tsmiSortInit.Size = New System.Drawing.Size(220, 22)
        Me.tsmiSortInit.Text = "最初の並び順にする"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(217, 6)
        '
        'tsmiCopy
        '
        Me.tsmiCopy.Image = CType(resources.GetObject("tsmiCopy.Image"), System.Drawing.Image)
        Me.tsmiCopy.Name = "tsmiCopy"
        Me.tsmiCopy.Size = New System.Drawing.Size(220, 22)
        Me.tsmiCopy.Text = "クリップボードにコピー"
        '
        'tsmiCSV
        '
        Me.tsmiCSV.Image = CType(resources.GetObject("tsmiCSV.Image"), System.Drawing.Image)
        Me.tsmiCSV.Name = "tsmiCSV"
        Me.tsmiCSV.Size = New System.Drawing.Size(220, 22)
        Me.tsmiCSV.Text = "CSV出力..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(217, 6)
        '
        'tsmiSetting
        '
        Me.tsmiSetting.Image = CType(resources.GetObject("tsmiSetting.Image"), System.Drawing.Image)
        Me.tsmiSetting.Name = "tsmiSetting"
        Me.tsmiSetting.Size = New System.Drawing.Size(220, 22)
        Me.tsmiSetting.Text = "設定..."
        '
        'DataGridViewのデフォルトセルスタイル
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DefaultCellStyle = DataGridViewCellStyle1
        Me.RowTemplate.Height = 21
        Me.cmsMenu.ResumeLayout(False)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents cmsMenu As System.Windows.Forms.ContextMenuStrip
    Public WithEvents tsmiOpen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmiSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmiCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmiCSV As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmiSetting As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsmiRecentFiles As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmiFilterReset As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsmiSortInit As System.Windows.Forms.ToolStripMenuItem
End Class
