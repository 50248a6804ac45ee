<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHoliday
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
    Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("月曜日")
    Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("火曜日")
    Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("水曜日")
    Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("木曜日")
    Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("金曜日")
    Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("土曜日")
    Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("日曜日")
    Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("毎週", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6, TreeNode7})
    Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("月曜日")
    Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("火曜日")
    Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("水曜日")
    Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("木曜日")
    Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("金曜日")
    Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("土曜日")
    Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("日曜日")
    Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("第一", New System.Windows.Forms.TreeNode() {TreeNode9, TreeNode10, TreeNode11, TreeNode12, TreeNode13, TreeNode14, TreeNode15})
    Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("月曜日")
    Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("火曜日")
    Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("水曜日")
    Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("木曜日")
    Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("金曜日")
    Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("土曜日")
    Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("日曜日")
    Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("第二", New System.Windows.Forms.TreeNode() {TreeNode17, TreeNode18, TreeNode19, TreeNode20, TreeNode21, TreeNode22, TreeNode23})
    Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("月曜日")
    Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("火曜日")
    Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("水曜日")
    Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("木曜日")
    Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("金曜日")
    Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("土曜日")
    Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("日曜日")
    Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("第三", New System.Windows.Forms.TreeNode() {TreeNode25, TreeNode26, TreeNode27, TreeNode28, TreeNode29, TreeNode30, TreeNode31})
    Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("月曜日")
    Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("火曜日")
    Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("水曜日")
    Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("木曜日")
    Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("金曜日")
    Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("土曜日")
    Dim TreeNode39 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("日曜日")
    Dim TreeNode40 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("第四", New System.Windows.Forms.TreeNode() {TreeNode33, TreeNode34, TreeNode35, TreeNode36, TreeNode37, TreeNode38, TreeNode39})
    Dim TreeNode41 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("休日", New System.Windows.Forms.TreeNode() {TreeNode8, TreeNode16, TreeNode24, TreeNode32, TreeNode40})
    Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHoliday))
    Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
    Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
    Me.tvHoliday = New System.Windows.Forms.TreeView()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.dgvCalendar12 = New shareLib.exDataGridView()
    Me.dgvCalendar11 = New shareLib.exDataGridView()
    Me.dgvCalendar10 = New shareLib.exDataGridView()
    Me.dgvCalendar9 = New shareLib.exDataGridView()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.dgvCalendar8 = New shareLib.exDataGridView()
    Me.dgvCalendar7 = New shareLib.exDataGridView()
    Me.dgvCalendar6 = New shareLib.exDataGridView()
    Me.dgvCalendar5 = New shareLib.exDataGridView()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.dgvCalendar4 = New shareLib.exDataGridView()
    Me.dgvCalendar2 = New shareLib.exDataGridView()
    Me.cmsEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.tsmiClear = New System.Windows.Forms.ToolStripMenuItem()
    Me.dgvCalendar3 = New shareLib.exDataGridView()
    Me.dgvCalendar1 = New shareLib.exDataGridView()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
    Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
    Me.miSave = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.tsbSave = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
    Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
    Me.tsbPrevYear = New System.Windows.Forms.ToolStripButton()
    Me.tsbDate = New System.Windows.Forms.ToolStripButton()
    Me.tsbNextYear = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.ToolStripContainer1.ContentPanel.SuspendLayout()
    Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
    Me.ToolStripContainer1.SuspendLayout()
    CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SplitContainer1.Panel1.SuspendLayout()
    Me.SplitContainer1.Panel2.SuspendLayout()
    Me.SplitContainer1.SuspendLayout()
    Me.Panel1.SuspendLayout()
    Me.TableLayoutPanel1.SuspendLayout()
    CType(Me.dgvCalendar12, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar11, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar10, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar9, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar8, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar7, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar6, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar5, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar4, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.cmsEdit.SuspendLayout()
    CType(Me.dgvCalendar3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.dgvCalendar1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.MenuStrip1.SuspendLayout()
    Me.ToolStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'ToolStripContainer1
    '
    '
    'ToolStripContainer1.ContentPanel
    '
    Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
    Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1243, 649)
    Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ToolStripContainer1.Name = "ToolStripContainer1"
    Me.ToolStripContainer1.Size = New System.Drawing.Size(1243, 701)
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
    'SplitContainer1
    '
    Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
    Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
    Me.SplitContainer1.IsSplitterFixed = True
    Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
    Me.SplitContainer1.Name = "SplitContainer1"
    '
    'SplitContainer1.Panel1
    '
    Me.SplitContainer1.Panel1.Controls.Add(Me.tvHoliday)
    '
    'SplitContainer1.Panel2
    '
    Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
    Me.SplitContainer1.Size = New System.Drawing.Size(1243, 649)
    Me.SplitContainer1.SplitterDistance = 210
    Me.SplitContainer1.SplitterWidth = 2
    Me.SplitContainer1.TabIndex = 1
    '
    'tvHoliday
    '
    Me.tvHoliday.BackColor = System.Drawing.Color.Ivory
    Me.tvHoliday.CheckBoxes = True
    Me.tvHoliday.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tvHoliday.Location = New System.Drawing.Point(0, 0)
    Me.tvHoliday.Name = "tvHoliday"
    TreeNode1.Name = "1"
    TreeNode1.Text = "月曜日"
    TreeNode2.Name = "2"
    TreeNode2.Text = "火曜日"
    TreeNode3.Name = "3"
    TreeNode3.Text = "水曜日"
    TreeNode4.Name = "4"
    TreeNode4.Text = "木曜日"
    TreeNode5.Name = "5"
    TreeNode5.Text = "金曜日"
    TreeNode6.Name = "6"
    TreeNode6.Text = "土曜日"
    TreeNode7.Name = "7"
    TreeNode7.Text = "日曜日"
    TreeNode8.Name = "EveryWeek"
    TreeNode8.Text = "毎週"
    TreeNode9.Name = "1"
    TreeNode9.Text = "月曜日"
    TreeNode10.Name = "2"
    TreeNode10.Text = "火曜日"
    TreeNode11.Name = "3"
    TreeNode11.Text = "水曜日"
    TreeNode12.Name = "4"
    TreeNode12.Text = "木曜日"
    TreeNode13.Name = "5"
    TreeNode13.Text = "金曜日"
    TreeNode14.Name = "6"
    TreeNode14.Text = "土曜日"
    TreeNode15.Name = "7"
    TreeNode15.Text = "日曜日"
    TreeNode16.Name = "1stWeek"
    TreeNode16.Text = "第一"
    TreeNode17.Name = "1"
    TreeNode17.Text = "月曜日"
    TreeNode18.Name = "2"
    TreeNode18.Text = "火曜日"
    TreeNode19.Name = "3"
    TreeNode19.Text = "水曜日"
    TreeNode20.Name = "4"
    TreeNode20.Text = "木曜日"
    TreeNode21.Name = "5"
    TreeNode21.Text = "金曜日"
    TreeNode22.Name = "6"
    TreeNode22.Text = "土曜日"
    TreeNode23.Name = "7"
    TreeNode23.Text = "日曜日"
    TreeNode24.Name = "2ndWeek"
    TreeNode24.Text = "第二"
    TreeNode25.Name = "1"
    TreeNode25.Text = "月曜日"
    TreeNode26.Name = "2"
    TreeNode26.Text = "火曜日"
    TreeNode27.Name = "3"
    TreeNode27.Text = "水曜日"
    TreeNode28.Name = "4"
    TreeNode28.Text = "木曜日"
    TreeNode29.Name = "5"
    TreeNode29.Text = "金曜日"
    TreeNode30.Name = "6"
    TreeNode30.Text = "土曜日"
    TreeNode31.Name = "7"
    TreeNode31.Text = "日曜日"
    TreeNode32.Name = "3rdWeek"
    TreeNode32.Text = "第三"
    TreeNode33.Name = "1"
    TreeNode33.Text = "月曜日"
    TreeNode34.Name = "2"
    TreeNode34.Text = "火曜日"
    TreeNode35.Name = "3"
    TreeNode35.Text = "水曜日"
    TreeNode36.Name = "4"
    TreeNode36.Text = "木曜日"
    TreeNode37.Name = "5"
    TreeNode37.Text = "金曜日"
    TreeNode38.Name = "6"
    TreeNode38.Text = "土曜日"
    TreeNode39.Name = "7"
    TreeNode39.Text = "日曜日"
    TreeNode40.Name = "4thWeek"
    TreeNode40.Text = "第四"
    TreeNode41.Name = "root_node"
    TreeNode41.Text = "休日"
    Me.tvHoliday.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode41})
    Me.tvHoliday.Size = New System.Drawing.Size(210, 649)
    Me.tvHoliday.TabIndex = 0
    '
    'Panel1
    '
    Me.Panel1.AutoScroll = True
    Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(1031, 649)
    Me.Panel1.TabIndex = 24
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetPartial
    Me.TableLayoutPanel1.ColumnCount = 4
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar12, 3, 5)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar11, 2, 5)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar10, 1, 5)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar9, 0, 5)
    Me.TableLayoutPanel1.Controls.Add(Me.Label12, 3, 4)
    Me.TableLayoutPanel1.Controls.Add(Me.Label11, 2, 4)
    Me.TableLayoutPanel1.Controls.Add(Me.Label10, 1, 4)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar8, 3, 3)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar7, 2, 3)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar6, 1, 3)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar5, 0, 3)
    Me.TableLayoutPanel1.Controls.Add(Me.Label8, 3, 2)
    Me.TableLayoutPanel1.Controls.Add(Me.Label7, 2, 2)
    Me.TableLayoutPanel1.Controls.Add(Me.Label6, 1, 2)
    Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 2)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar4, 3, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar2, 1, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar3, 2, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.dgvCalendar1, 0, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.Label4, 3, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Label3, 2, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Label2, 1, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 4)
    Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 6
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(1031, 649)
    Me.TableLayoutPanel1.TabIndex = 24
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.Color.Cornsilk
    Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label1.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label1.Location = New System.Drawing.Point(3, 3)
    Me.Label1.Margin = New System.Windows.Forms.Padding(0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(254, 25)
    Me.Label1.TabIndex = 12
    Me.Label1.Text = "１月"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'dgvCalendar12
    '
    Me.dgvCalendar12.AllowUserToAddRows = False
    Me.dgvCalendar12.AllowUserToDeleteRows = False
    Me.dgvCalendar12.AllowUserToResizeColumns = False
    Me.dgvCalendar12.AllowUserToResizeRows = False
    Me.dgvCalendar12.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar12.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar12.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar12.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar12.DefaultCellStyle = DataGridViewCellStyle1
    Me.dgvCalendar12.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar12.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar12.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar12.exCancelNextCell = False
    Me.dgvCalendar12.exDoubleBuffered = True
    Me.dgvCalendar12.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar12.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar12.exIsNextCellByKey = True
    Me.dgvCalendar12.exPaintSelected = True
    Me.dgvCalendar12.exProcessDataGridViewKey = True
    Me.dgvCalendar12.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar12.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar12.exRowNumber = True
    Me.dgvCalendar12.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar12.Location = New System.Drawing.Point(774, 461)
    Me.dgvCalendar12.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar12.Name = "dgvCalendar12"
    Me.dgvCalendar12.RowHeadersVisible = False
    Me.dgvCalendar12.RowTemplate.Height = 21
    Me.dgvCalendar12.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar12.ShowCellErrors = False
    Me.dgvCalendar12.ShowCellToolTips = False
    Me.dgvCalendar12.ShowEditingIcon = False
    Me.dgvCalendar12.ShowRowErrors = False
    Me.dgvCalendar12.Size = New System.Drawing.Size(254, 185)
    Me.dgvCalendar12.TabIndex = 11
    '
    'dgvCalendar11
    '
    Me.dgvCalendar11.AllowUserToAddRows = False
    Me.dgvCalendar11.AllowUserToDeleteRows = False
    Me.dgvCalendar11.AllowUserToResizeColumns = False
    Me.dgvCalendar11.AllowUserToResizeRows = False
    Me.dgvCalendar11.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar11.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar11.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar11.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle2.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar11.DefaultCellStyle = DataGridViewCellStyle2
    Me.dgvCalendar11.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar11.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar11.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar11.exCancelNextCell = False
    Me.dgvCalendar11.exDoubleBuffered = True
    Me.dgvCalendar11.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar11.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar11.exIsNextCellByKey = True
    Me.dgvCalendar11.exPaintSelected = True
    Me.dgvCalendar11.exProcessDataGridViewKey = True
    Me.dgvCalendar11.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar11.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar11.exRowNumber = True
    Me.dgvCalendar11.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar11.Location = New System.Drawing.Point(517, 461)
    Me.dgvCalendar11.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar11.Name = "dgvCalendar11"
    Me.dgvCalendar11.RowHeadersVisible = False
    Me.dgvCalendar11.RowTemplate.Height = 21
    Me.dgvCalendar11.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar11.ShowCellErrors = False
    Me.dgvCalendar11.ShowCellToolTips = False
    Me.dgvCalendar11.ShowEditingIcon = False
    Me.dgvCalendar11.ShowRowErrors = False
    Me.dgvCalendar11.Size = New System.Drawing.Size(254, 185)
    Me.dgvCalendar11.TabIndex = 10
    '
    'dgvCalendar10
    '
    Me.dgvCalendar10.AllowUserToAddRows = False
    Me.dgvCalendar10.AllowUserToDeleteRows = False
    Me.dgvCalendar10.AllowUserToResizeColumns = False
    Me.dgvCalendar10.AllowUserToResizeRows = False
    Me.dgvCalendar10.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar10.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar10.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar10.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle3.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar10.DefaultCellStyle = DataGridViewCellStyle3
    Me.dgvCalendar10.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar10.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar10.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar10.exCancelNextCell = False
    Me.dgvCalendar10.exDoubleBuffered = True
    Me.dgvCalendar10.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar10.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar10.exIsNextCellByKey = True
    Me.dgvCalendar10.exPaintSelected = True
    Me.dgvCalendar10.exProcessDataGridViewKey = True
    Me.dgvCalendar10.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar10.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar10.exRowNumber = True
    Me.dgvCalendar10.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar10.Location = New System.Drawing.Point(260, 461)
    Me.dgvCalendar10.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar10.Name = "dgvCalendar10"
    Me.dgvCalendar10.RowHeadersVisible = False
    Me.dgvCalendar10.RowTemplate.Height = 21
    Me.dgvCalendar10.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar10.ShowCellErrors = False
    Me.dgvCalendar10.ShowCellToolTips = False
    Me.dgvCalendar10.ShowEditingIcon = False
    Me.dgvCalendar10.ShowRowErrors = False
    Me.dgvCalendar10.Size = New System.Drawing.Size(254, 185)
    Me.dgvCalendar10.TabIndex = 9
    '
    'dgvCalendar9
    '
    Me.dgvCalendar9.AllowUserToAddRows = False
    Me.dgvCalendar9.AllowUserToDeleteRows = False
    Me.dgvCalendar9.AllowUserToResizeColumns = False
    Me.dgvCalendar9.AllowUserToResizeRows = False
    Me.dgvCalendar9.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar9.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar9.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar9.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle4.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar9.DefaultCellStyle = DataGridViewCellStyle4
    Me.dgvCalendar9.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar9.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar9.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar9.exCancelNextCell = False
    Me.dgvCalendar9.exDoubleBuffered = True
    Me.dgvCalendar9.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar9.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar9.exIsNextCellByKey = True
    Me.dgvCalendar9.exPaintSelected = True
    Me.dgvCalendar9.exProcessDataGridViewKey = True
    Me.dgvCalendar9.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar9.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar9.exRowNumber = True
    Me.dgvCalendar9.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar9.Location = New System.Drawing.Point(3, 461)
    Me.dgvCalendar9.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar9.Name = "dgvCalendar9"
    Me.dgvCalendar9.RowHeadersVisible = False
    Me.dgvCalendar9.RowTemplate.Height = 21
    Me.dgvCalendar9.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar9.ShowCellErrors = False
    Me.dgvCalendar9.ShowCellToolTips = False
    Me.dgvCalendar9.ShowEditingIcon = False
    Me.dgvCalendar9.ShowRowErrors = False
    Me.dgvCalendar9.Size = New System.Drawing.Size(254, 185)
    Me.dgvCalendar9.TabIndex = 8
    '
    'Label12
    '
    Me.Label12.BackColor = System.Drawing.Color.Cornsilk
    Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label12.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label12.Location = New System.Drawing.Point(777, 433)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(248, 25)
    Me.Label12.TabIndex = 23
    Me.Label12.Text = "１２月"
    Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label11
    '
    Me.Label11.BackColor = System.Drawing.Color.Cornsilk
    Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label11.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label11.Location = New System.Drawing.Point(520, 433)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(248, 25)
    Me.Label11.TabIndex = 22
    Me.Label11.Text = "１１月"
    Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label10
    '
    Me.Label10.BackColor = System.Drawing.Color.Cornsilk
    Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label10.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label10.Location = New System.Drawing.Point(263, 433)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(248, 25)
    Me.Label10.TabIndex = 21
    Me.Label10.Text = "１０月"
    Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'dgvCalendar8
    '
    Me.dgvCalendar8.AllowUserToAddRows = False
    Me.dgvCalendar8.AllowUserToDeleteRows = False
    Me.dgvCalendar8.AllowUserToResizeColumns = False
    Me.dgvCalendar8.AllowUserToResizeRows = False
    Me.dgvCalendar8.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar8.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar8.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar8.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle5.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar8.DefaultCellStyle = DataGridViewCellStyle5
    Me.dgvCalendar8.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar8.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar8.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar8.exCancelNextCell = False
    Me.dgvCalendar8.exDoubleBuffered = True
    Me.dgvCalendar8.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar8.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar8.exIsNextCellByKey = True
    Me.dgvCalendar8.exPaintSelected = True
    Me.dgvCalendar8.exProcessDataGridViewKey = True
    Me.dgvCalendar8.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar8.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar8.exRowNumber = True
    Me.dgvCalendar8.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar8.Location = New System.Drawing.Point(774, 246)
    Me.dgvCalendar8.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar8.Name = "dgvCalendar8"
    Me.dgvCalendar8.RowHeadersVisible = False
    Me.dgvCalendar8.RowTemplate.Height = 21
    Me.dgvCalendar8.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar8.ShowCellErrors = False
    Me.dgvCalendar8.ShowCellToolTips = False
    Me.dgvCalendar8.ShowEditingIcon = False
    Me.dgvCalendar8.ShowRowErrors = False
    Me.dgvCalendar8.Size = New System.Drawing.Size(254, 184)
    Me.dgvCalendar8.TabIndex = 7
    '
    'dgvCalendar7
    '
    Me.dgvCalendar7.AllowUserToAddRows = False
    Me.dgvCalendar7.AllowUserToDeleteRows = False
    Me.dgvCalendar7.AllowUserToResizeColumns = False
    Me.dgvCalendar7.AllowUserToResizeRows = False
    Me.dgvCalendar7.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar7.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar7.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle6.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle6.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar7.DefaultCellStyle = DataGridViewCellStyle6
    Me.dgvCalendar7.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar7.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar7.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar7.exCancelNextCell = False
    Me.dgvCalendar7.exDoubleBuffered = True
    Me.dgvCalendar7.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar7.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar7.exIsNextCellByKey = True
    Me.dgvCalendar7.exPaintSelected = True
    Me.dgvCalendar7.exProcessDataGridViewKey = True
    Me.dgvCalendar7.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar7.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar7.exRowNumber = True
    Me.dgvCalendar7.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar7.Location = New System.Drawing.Point(517, 246)
    Me.dgvCalendar7.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar7.Name = "dgvCalendar7"
    Me.dgvCalendar7.RowHeadersVisible = False
    Me.dgvCalendar7.RowTemplate.Height = 21
    Me.dgvCalendar7.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar7.ShowCellErrors = False
    Me.dgvCalendar7.ShowCellToolTips = False
    Me.dgvCalendar7.ShowEditingIcon = False
    Me.dgvCalendar7.ShowRowErrors = False
    Me.dgvCalendar7.Size = New System.Drawing.Size(254, 184)
    Me.dgvCalendar7.TabIndex = 6
    '
    'dgvCalendar6
    '
    Me.dgvCalendar6.AllowUserToAddRows = False
    Me.dgvCalendar6.AllowUserToDeleteRows = False
    Me.dgvCalendar6.AllowUserToResizeColumns = False
    Me.dgvCalendar6.AllowUserToResizeRows = False
    Me.dgvCalendar6.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar6.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar6.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle7.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle7.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar6.DefaultCellStyle = DataGridViewCellStyle7
    Me.dgvCalendar6.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar6.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar6.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar6.exCancelNextCell = False
    Me.dgvCalendar6.exDoubleBuffered = True
    Me.dgvCalendar6.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar6.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar6.exIsNextCellByKey = True
    Me.dgvCalendar6.exPaintSelected = True
    Me.dgvCalendar6.exProcessDataGridViewKey = True
    Me.dgvCalendar6.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar6.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar6.exRowNumber = True
    Me.dgvCalendar6.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar6.Location = New System.Drawing.Point(260, 246)
    Me.dgvCalendar6.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar6.Name = "dgvCalendar6"
    Me.dgvCalendar6.RowHeadersVisible = False
    Me.dgvCalendar6.RowTemplate.Height = 21
    Me.dgvCalendar6.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar6.ShowCellErrors = False
    Me.dgvCalendar6.ShowCellToolTips = False
    Me.dgvCalendar6.ShowEditingIcon = False
    Me.dgvCalendar6.ShowRowErrors = False
    Me.dgvCalendar6.Size = New System.Drawing.Size(254, 184)
    Me.dgvCalendar6.TabIndex = 5
    '
    'dgvCalendar5
    '
    Me.dgvCalendar5.AllowUserToAddRows = False
    Me.dgvCalendar5.AllowUserToDeleteRows = False
    Me.dgvCalendar5.AllowUserToResizeColumns = False
    Me.dgvCalendar5.AllowUserToResizeRows = False
    Me.dgvCalendar5.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar5.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar5.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle8.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar5.DefaultCellStyle = DataGridViewCellStyle8
    Me.dgvCalendar5.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar5.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar5.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar5.exCancelNextCell = False
    Me.dgvCalendar5.exDoubleBuffered = True
    Me.dgvCalendar5.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar5.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar5.exIsNextCellByKey = True
    Me.dgvCalendar5.exPaintSelected = True
    Me.dgvCalendar5.exProcessDataGridViewKey = True
    Me.dgvCalendar5.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar5.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar5.exRowNumber = True
    Me.dgvCalendar5.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar5.Location = New System.Drawing.Point(3, 246)
    Me.dgvCalendar5.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar5.Name = "dgvCalendar5"
    Me.dgvCalendar5.RowHeadersVisible = False
    Me.dgvCalendar5.RowTemplate.Height = 21
    Me.dgvCalendar5.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar5.ShowCellErrors = False
    Me.dgvCalendar5.ShowCellToolTips = False
    Me.dgvCalendar5.ShowEditingIcon = False
    Me.dgvCalendar5.ShowRowErrors = False
    Me.dgvCalendar5.Size = New System.Drawing.Size(254, 184)
    Me.dgvCalendar5.TabIndex = 4
    '
    'Label8
    '
    Me.Label8.BackColor = System.Drawing.Color.Cornsilk
    Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label8.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label8.Location = New System.Drawing.Point(777, 218)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(248, 25)
    Me.Label8.TabIndex = 19
    Me.Label8.Text = "８月"
    Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.Color.Cornsilk
    Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label7.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label7.Location = New System.Drawing.Point(520, 218)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(248, 25)
    Me.Label7.TabIndex = 18
    Me.Label7.Text = "７月"
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label6
    '
    Me.Label6.BackColor = System.Drawing.Color.Cornsilk
    Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label6.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label6.Location = New System.Drawing.Point(260, 218)
    Me.Label6.Margin = New System.Windows.Forms.Padding(0)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(254, 25)
    Me.Label6.TabIndex = 17
    Me.Label6.Text = "６月"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label5
    '
    Me.Label5.BackColor = System.Drawing.Color.Cornsilk
    Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label5.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label5.Location = New System.Drawing.Point(3, 218)
    Me.Label5.Margin = New System.Windows.Forms.Padding(0)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(254, 25)
    Me.Label5.TabIndex = 16
    Me.Label5.Text = "５月"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'dgvCalendar4
    '
    Me.dgvCalendar4.AllowUserToAddRows = False
    Me.dgvCalendar4.AllowUserToDeleteRows = False
    Me.dgvCalendar4.AllowUserToResizeColumns = False
    Me.dgvCalendar4.AllowUserToResizeRows = False
    Me.dgvCalendar4.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar4.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar4.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle9.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar4.DefaultCellStyle = DataGridViewCellStyle9
    Me.dgvCalendar4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar4.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar4.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar4.exCancelNextCell = False
    Me.dgvCalendar4.exDoubleBuffered = True
    Me.dgvCalendar4.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar4.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar4.exIsNextCellByKey = True
    Me.dgvCalendar4.exPaintSelected = True
    Me.dgvCalendar4.exProcessDataGridViewKey = True
    Me.dgvCalendar4.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar4.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar4.exRowNumber = True
    Me.dgvCalendar4.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar4.Location = New System.Drawing.Point(774, 31)
    Me.dgvCalendar4.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar4.Name = "dgvCalendar4"
    Me.dgvCalendar4.RowHeadersVisible = False
    Me.dgvCalendar4.RowTemplate.Height = 21
    Me.dgvCalendar4.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar4.ShowCellErrors = False
    Me.dgvCalendar4.ShowCellToolTips = False
    Me.dgvCalendar4.ShowEditingIcon = False
    Me.dgvCalendar4.ShowRowErrors = False
    Me.dgvCalendar4.Size = New System.Drawing.Size(254, 184)
    Me.dgvCalendar4.TabIndex = 3
    '
    'dgvCalendar2
    '
    Me.dgvCalendar2.AllowUserToAddRows = False
    Me.dgvCalendar2.AllowUserToDeleteRows = False
    Me.dgvCalendar2.AllowUserToResizeColumns = False
    Me.dgvCalendar2.AllowUserToResizeRows = False
    Me.dgvCalendar2.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar2.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar2.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgvCalendar2.ContextMenuStrip = Me.cmsEdit
    DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle10.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle10.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar2.DefaultCellStyle = DataGridViewCellStyle10
    Me.dgvCalendar2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar2.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar2.exCancelNextCell = False
    Me.dgvCalendar2.exDoubleBuffered = True
    Me.dgvCalendar2.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar2.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar2.exIsNextCellByKey = True
    Me.dgvCalendar2.exPaintSelected = True
    Me.dgvCalendar2.exProcessDataGridViewKey = True
    Me.dgvCalendar2.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar2.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar2.exRowNumber = True
    Me.dgvCalendar2.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar2.Location = New System.Drawing.Point(260, 31)
    Me.dgvCalendar2.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar2.Name = "dgvCalendar2"
    Me.dgvCalendar2.RowHeadersVisible = False
    Me.dgvCalendar2.RowTemplate.Height = 21
    Me.dgvCalendar2.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar2.ShowCellErrors = False
    Me.dgvCalendar2.ShowCellToolTips = False
    Me.dgvCalendar2.ShowEditingIcon = False
    Me.dgvCalendar2.ShowRowErrors = False
    Me.dgvCalendar2.Size = New System.Drawing.Size(254, 184)
    Me.dgvCalendar2.TabIndex = 1
    '
    'cmsEdit
    '
    Me.cmsEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiClear})
    Me.cmsEdit.Name = "cmsEdit"
    Me.cmsEdit.Size = New System.Drawing.Size(123, 26)
    '
    'tsmiClear
    '
    Me.tsmiClear.Image = CType(resources.GetObject("tsmiClear.Image"), System.Drawing.Image)
    Me.tsmiClear.Name = "tsmiClear"
    Me.tsmiClear.Size = New System.Drawing.Size(122, 22)
    Me.tsmiClear.Text = "休日解除"
    '
    'dgvCalendar3
    '
    Me.dgvCalendar3.AllowUserToAddRows = False
    Me.dgvCalendar3.AllowUserToDeleteRows = False
    Me.dgvCalendar3.AllowUserToResizeColumns = False
    Me.dgvCalendar3.AllowUserToResizeRows = False
    Me.dgvCalendar3.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar3.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar3.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle12.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle12.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar3.DefaultCellStyle = DataGridViewCellStyle12
    Me.dgvCalendar3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar3.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar3.exCancelNextCell = False
    Me.dgvCalendar3.exDoubleBuffered = True
    Me.dgvCalendar3.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar3.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar3.exIsNextCellByKey = True
    Me.dgvCalendar3.exPaintSelected = True
    Me.dgvCalendar3.exProcessDataGridViewKey = True
    Me.dgvCalendar3.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar3.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar3.exRowNumber = True
    Me.dgvCalendar3.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar3.Location = New System.Drawing.Point(517, 31)
    Me.dgvCalendar3.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar3.Name = "dgvCalendar3"
    Me.dgvCalendar3.RowHeadersVisible = False
    Me.dgvCalendar3.RowTemplate.Height = 21
    Me.dgvCalendar3.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar3.ShowCellErrors = False
    Me.dgvCalendar3.ShowCellToolTips = False
    Me.dgvCalendar3.ShowEditingIcon = False
    Me.dgvCalendar3.ShowRowErrors = False
    Me.dgvCalendar3.Size = New System.Drawing.Size(254, 184)
    Me.dgvCalendar3.TabIndex = 2
    '
    'dgvCalendar1
    '
    Me.dgvCalendar1.AllowUserToAddRows = False
    Me.dgvCalendar1.AllowUserToDeleteRows = False
    Me.dgvCalendar1.AllowUserToResizeColumns = False
    Me.dgvCalendar1.AllowUserToResizeRows = False
    Me.dgvCalendar1.BackgroundColor = System.Drawing.SystemColors.Window
    Me.dgvCalendar1.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgvCalendar1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
    Me.dgvCalendar1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgvCalendar1.ContextMenuStrip = Me.cmsEdit
    DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle11.BackColor = System.Drawing.Color.White
    DataGridViewCellStyle11.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.dgvCalendar1.DefaultCellStyle = DataGridViewCellStyle11
    Me.dgvCalendar1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dgvCalendar1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
    Me.dgvCalendar1.exAlternatedColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar1.exCancelNextCell = False
    Me.dgvCalendar1.exDoubleBuffered = True
    Me.dgvCalendar1.exFrozenBackColor = System.Drawing.Color.LemonChiffon
    Me.dgvCalendar1.exFrozenForeColor = System.Drawing.Color.RoyalBlue
    Me.dgvCalendar1.exIsNextCellByKey = True
    Me.dgvCalendar1.exPaintSelected = True
    Me.dgvCalendar1.exProcessDataGridViewKey = True
    Me.dgvCalendar1.exReadOnlyBackColor = System.Drawing.SystemColors.Control
    Me.dgvCalendar1.exReadOnlyForeColor = System.Drawing.SystemColors.ControlText
    Me.dgvCalendar1.exRowNumber = True
    Me.dgvCalendar1.exSelectColorAlpha = CType(64, Short)
    Me.dgvCalendar1.Location = New System.Drawing.Point(3, 31)
    Me.dgvCalendar1.Margin = New System.Windows.Forms.Padding(0)
    Me.dgvCalendar1.Name = "dgvCalendar1"
    Me.dgvCalendar1.RowHeadersVisible = False
    Me.dgvCalendar1.RowTemplate.Height = 21
    Me.dgvCalendar1.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.dgvCalendar1.ShowCellErrors = False
    Me.dgvCalendar1.ShowCellToolTips = False
    Me.dgvCalendar1.ShowEditingIcon = False
    Me.dgvCalendar1.ShowRowErrors = False
    Me.dgvCalendar1.Size = New System.Drawing.Size(254, 184)
    Me.dgvCalendar1.TabIndex = 0
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.Color.Cornsilk
    Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label4.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label4.Location = New System.Drawing.Point(774, 3)
    Me.Label4.Margin = New System.Windows.Forms.Padding(0)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(254, 25)
    Me.Label4.TabIndex = 15
    Me.Label4.Text = "４月"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.Color.Cornsilk
    Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label3.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label3.Location = New System.Drawing.Point(517, 3)
    Me.Label3.Margin = New System.Windows.Forms.Padding(0)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(254, 25)
    Me.Label3.TabIndex = 14
    Me.Label3.Text = "３月"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.Color.Cornsilk
    Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label2.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label2.Location = New System.Drawing.Point(260, 3)
    Me.Label2.Margin = New System.Windows.Forms.Padding(0)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(254, 25)
    Me.Label2.TabIndex = 13
    Me.Label2.Text = "２月"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label9
    '
    Me.Label9.BackColor = System.Drawing.Color.Cornsilk
    Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label9.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label9.Location = New System.Drawing.Point(6, 433)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(248, 25)
    Me.Label9.TabIndex = 20
    Me.Label9.Text = "９月"
    Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'MenuStrip1
    '
    Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
    Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
    Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
    Me.MenuStrip1.Name = "MenuStrip1"
    Me.MenuStrip1.Size = New System.Drawing.Size(1243, 24)
    Me.MenuStrip1.TabIndex = 0
    Me.MenuStrip1.Text = "MenuStrip1"
    '
    'ToolStripMenuItem1
    '
    Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSave})
    Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    Me.ToolStripMenuItem1.Size = New System.Drawing.Size(67, 20)
    Me.ToolStripMenuItem1.Text = "ファイル(F)"
    '
    'miSave
    '
    Me.miSave.Image = CType(resources.GetObject("miSave.Image"), System.Drawing.Image)
    Me.miSave.Name = "miSave"
    Me.miSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
    Me.miSave.Size = New System.Drawing.Size(151, 22)
    Me.miSave.Text = "保存(&S)"
    '
    'ToolStrip1
    '
    Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
    Me.ToolStrip1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSave, Me.ToolStripLabel1, Me.ToolStripSeparator8, Me.tsbPrevYear, Me.tsbDate, Me.tsbNextYear, Me.ToolStripSeparator1})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.Size = New System.Drawing.Size(1243, 28)
    Me.ToolStrip1.Stretch = True
    Me.ToolStrip1.TabIndex = 1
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
    'ToolStripLabel1
    '
    Me.ToolStripLabel1.AutoSize = False
    Me.ToolStripLabel1.Name = "ToolStripLabel1"
    Me.ToolStripLabel1.Size = New System.Drawing.Size(192, 25)
    Me.ToolStripLabel1.Text = "　　　　　　"
    '
    'ToolStripSeparator8
    '
    Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
    Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 28)
    '
    'tsbPrevYear
    '
    Me.tsbPrevYear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbPrevYear.Image = CType(resources.GetObject("tsbPrevYear.Image"), System.Drawing.Image)
    Me.tsbPrevYear.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbPrevYear.Name = "tsbPrevYear"
    Me.tsbPrevYear.Size = New System.Drawing.Size(23, 25)
    Me.tsbPrevYear.Text = "前年"
    '
    'tsbDate
    '
    Me.tsbDate.AutoSize = False
    Me.tsbDate.BackgroundImage = CType(resources.GetObject("tsbDate.BackgroundImage"), System.Drawing.Image)
    Me.tsbDate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.tsbDate.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.tsbDate.ForeColor = System.Drawing.Color.Black
    Me.tsbDate.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbDate.Name = "tsbDate"
    Me.tsbDate.Size = New System.Drawing.Size(80, 25)
    Me.tsbDate.Text = "2012"
    '
    'tsbNextYear
    '
    Me.tsbNextYear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbNextYear.Image = CType(resources.GetObject("tsbNextYear.Image"), System.Drawing.Image)
    Me.tsbNextYear.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbNextYear.Name = "tsbNextYear"
    Me.tsbNextYear.Size = New System.Drawing.Size(23, 25)
    Me.tsbNextYear.Text = "翌年"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 28)
    '
    'frmHoliday
    '
    Me.AllowEndUserDocking = False
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1243, 701)
    Me.CloseButton = False
    Me.CloseButtonVisible = False
    Me.Controls.Add(Me.ToolStripContainer1)
    Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Document
    Me.DoubleBuffered = True
    Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MainMenuStrip = Me.MenuStrip1
    Me.Name = "frmHoliday"
    Me.TabText = "休日、祝祭日設定"
    Me.Text = "休日、祝祭日設定"
    Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
    Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
    Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
    Me.ToolStripContainer1.ResumeLayout(False)
    Me.ToolStripContainer1.PerformLayout()
    Me.SplitContainer1.Panel1.ResumeLayout(False)
    Me.SplitContainer1.Panel2.ResumeLayout(False)
    CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SplitContainer1.ResumeLayout(False)
    Me.Panel1.ResumeLayout(False)
    Me.TableLayoutPanel1.ResumeLayout(False)
    CType(Me.dgvCalendar12, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar11, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar10, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar9, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar8, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar7, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar6, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar5, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar4, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.cmsEdit.ResumeLayout(False)
    CType(Me.dgvCalendar3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.dgvCalendar1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.MenuStrip1.ResumeLayout(False)
    Me.MenuStrip1.PerformLayout()
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
  Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
  Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
  Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
  Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents miSave As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents tsbPrevYear As System.Windows.Forms.ToolStripButton
  Friend WithEvents tsbDate As System.Windows.Forms.ToolStripButton
  Friend WithEvents tsbNextYear As System.Windows.Forms.ToolStripButton
  Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
  Friend WithEvents dgvCalendar12 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar11 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar10 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar9 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar8 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar7 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar6 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar5 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar4 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar3 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar2 As shareLib.exDataGridView
  Friend WithEvents dgvCalendar1 As shareLib.exDataGridView
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents Label11 As System.Windows.Forms.Label
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents tvHoliday As System.Windows.Forms.TreeView
  Friend WithEvents cmsEdit As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents tsmiClear As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
