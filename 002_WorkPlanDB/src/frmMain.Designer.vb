<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DockPanelSkin1 As WeifenLuo.WinFormsUI.Docking.DockPanelSkin = New WeifenLuo.WinFormsUI.Docking.DockPanelSkin()
        Dim AutoHideStripSkin1 As WeifenLuo.WinFormsUI.Docking.AutoHideStripSkin = New WeifenLuo.WinFormsUI.Docking.AutoHideStripSkin()
        Dim DockPanelGradient1 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient()
        Dim TabGradient1 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim DockPaneStripSkin1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripSkin = New WeifenLuo.WinFormsUI.Docking.DockPaneStripSkin()
        Dim DockPaneStripGradient1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripGradient = New WeifenLuo.WinFormsUI.Docking.DockPaneStripGradient()
        Dim TabGradient2 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim DockPanelGradient2 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient()
        Dim TabGradient3 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim DockPaneStripToolWindowGradient1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripToolWindowGradient = New WeifenLuo.WinFormsUI.Docking.DockPaneStripToolWindowGradient()
        Dim TabGradient4 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim TabGradient5 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim DockPanelGradient3 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient()
        Dim TabGradient6 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim TabGradient7 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.DockPanel1 = New WeifenLuo.WinFormsUI.Docking.DockPanel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslMsg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslClear = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsddbEditors = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiEmergency = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiMonthlySchedule = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMonthlySchedule2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiWeeklySchedule = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiYearPlan = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiMstHoliday = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiMstWork = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMstPos = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiDuplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMstStaf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMstEmergency = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsddbExcel = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiPrintWeekly = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPrintMonthly = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPrintMonthly2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPrintYear = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiPrintCare = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsddbSetting = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmiConnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.tstbFocus = New System.Windows.Forms.ToolStripTextBox()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DockPanel1
        '
        Me.DockPanel1.ActiveAutoHideContent = Nothing
        Me.DockPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockPanel1.DockBackColor = System.Drawing.SystemColors.Control
        Me.DockPanel1.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel1.Name = "DockPanel1"
        Me.DockPanel1.Size = New System.Drawing.Size(652, 327)
        DockPanelGradient1.EndColor = System.Drawing.SystemColors.ControlLight
        DockPanelGradient1.StartColor = System.Drawing.SystemColors.ControlLight
        AutoHideStripSkin1.DockStripGradient = DockPanelGradient1
        TabGradient1.EndColor = System.Drawing.SystemColors.Control
        TabGradient1.StartColor = System.Drawing.SystemColors.Control
        TabGradient1.TextColor = System.Drawing.SystemColors.ControlDarkDark
        AutoHideStripSkin1.TabGradient = TabGradient1
        AutoHideStripSkin1.TextFont = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        DockPanelSkin1.AutoHideStripSkin = AutoHideStripSkin1
        TabGradient2.EndColor = System.Drawing.SystemColors.ControlLightLight
        TabGradient2.StartColor = System.Drawing.SystemColors.ControlLightLight
        TabGradient2.TextColor = System.Drawing.SystemColors.ControlText
        DockPaneStripGradient1.ActiveTabGradient = TabGradient2
        DockPanelGradient2.EndColor = System.Drawing.SystemColors.Control
        DockPanelGradient2.StartColor = System.Drawing.SystemColors.Control
        DockPaneStripGradient1.DockStripGradient = DockPanelGradient2
        TabGradient3.EndColor = System.Drawing.SystemColors.ControlLight
        TabGradient3.StartColor = System.Drawing.SystemColors.ControlLight
        TabGradient3.TextColor = System.Drawing.SystemColors.ControlText
        DockPaneStripGradient1.InactiveTabGradient = TabGradient3
        DockPaneStripSkin1.DocumentGradient = DockPaneStripGradient1
        DockPaneStripSkin1.TextFont = New System.Drawing.Font("Yu Gothic UI", 9.0!)
        TabGradient4.EndColor = System.Drawing.SystemColors.ActiveCaption
        TabGradient4.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient4.StartColor = System.Drawing.SystemColors.GradientActiveCaption
        TabGradient4.TextColor = System.Drawing.SystemColors.ActiveCaptionText
        DockPaneStripToolWindowGradient1.ActiveCaptionGradient = TabGradient4
        TabGradient5.EndColor = System.Drawing.SystemColors.Control
        TabGradient5.StartColor = System.Drawing.SystemColors.Control
        TabGradient5.TextColor = System.Drawing.SystemColors.ControlText
        DockPaneStripToolWindowGradient1.ActiveTabGradient = TabGradient5
        DockPanelGradient3.EndColor = System.Drawing.SystemColors.ControlLight
        DockPanelGradient3.StartColor = System.Drawing.SystemColors.ControlLight
        DockPaneStripToolWindowGradient1.DockStripGradient = DockPanelGradient3
        TabGradient6.EndColor = System.Drawing.SystemColors.InactiveCaption
        TabGradient6.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient6.StartColor = System.Drawing.SystemColors.GradientInactiveCaption
        TabGradient6.TextColor = System.Drawing.SystemColors.InactiveCaptionText
        DockPaneStripToolWindowGradient1.InactiveCaptionGradient = TabGradient6
        TabGradient7.EndColor = System.Drawing.Color.Transparent
        TabGradient7.StartColor = System.Drawing.Color.Transparent
        TabGradient7.TextColor = System.Drawing.SystemColors.ControlDarkDark
        DockPaneStripToolWindowGradient1.InactiveTabGradient = TabGradient7
        DockPaneStripSkin1.ToolWindowGradient = DockPaneStripToolWindowGradient1
        DockPanelSkin1.DockPaneStripSkin = DockPaneStripSkin1
        Me.DockPanel1.Theme = New DockTheme.PlainTheme()
        Me.DockPanel1.TabIndex = 1
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslMsg, Me.tsslClear})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 299)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(652, 28)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslMsg
        '
        Me.tsslMsg.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsslMsg.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.tsslMsg.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsslMsg.Name = "tsslMsg"
        Me.tsslMsg.Size = New System.Drawing.Size(569, 23)
        Me.tsslMsg.Spring = True
        Me.tsslMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsslClear
        '
        Me.tsslClear.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsslClear.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.tsslClear.Image = CType(resources.GetObject("tsslClear.Image"), System.Drawing.Image)
        Me.tsslClear.Name = "tsslClear"
        Me.tsslClear.Size = New System.Drawing.Size(68, 23)
        Me.tsslClear.Text = "クリア"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsddbEditors, Me.ToolStripSeparator2, Me.tsddbExcel, Me.ToolStripSeparator4, Me.tsddbSetting, Me.tstbFocus})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 2, 1, 3)
        Me.ToolStrip1.Size = New System.Drawing.Size(652, 40)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsddbEditors
        '
        Me.tsddbEditors.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiStart, Me.ToolStripSeparator1, Me.tsmiEmergency, Me.ToolStripSeparator6, Me.tsmiMonthlySchedule, Me.tsmiMonthlySchedule2, Me.ToolStripSeparator7, Me.tsmiWeeklySchedule, Me.ToolStripSeparator8, Me.tsmiYearPlan, Me.ToolStripSeparator9, Me.tsmiMstHoliday, Me.ToolStripSeparator10, Me.tsmiMstWork, Me.tsmiMstPos, Me.tsmiDuplicate, Me.tsmiMstStaf, Me.tsmiMstEmergency})
        Me.tsddbEditors.Image = CType(resources.GetObject("tsddbEditors.Image"), System.Drawing.Image)
        Me.tsddbEditors.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbEditors.Name = "tsddbEditors"
        Me.tsddbEditors.Size = New System.Drawing.Size(109, 32)
        Me.tsddbEditors.Text = "画面メニュー"
        '
        'tsmiStart
        '
        Me.tsmiStart.Image = CType(resources.GetObject("tsmiStart.Image"), System.Drawing.Image)
        Me.tsmiStart.Name = "tsmiStart"
        Me.tsmiStart.Size = New System.Drawing.Size(184, 22)
        Me.tsmiStart.Text = "ホーム"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        'tsmiEmergency
        '
        Me.tsmiEmergency.Image = CType(resources.GetObject("tsmiEmergency.Image"), System.Drawing.Image)
        Me.tsmiEmergency.Name = "tsmiEmergency"
        Me.tsmiEmergency.Size = New System.Drawing.Size(184, 22)
        Me.tsmiEmergency.Text = "救急当番"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(181, 6)
        '
        'tsmiMonthlySchedule
        '
        Me.tsmiMonthlySchedule.Image = CType(resources.GetObject("tsmiMonthlySchedule.Image"), System.Drawing.Image)
        Me.tsmiMonthlySchedule.Name = "tsmiMonthlySchedule"
        Me.tsmiMonthlySchedule.Size = New System.Drawing.Size(184, 22)
        Me.tsmiMonthlySchedule.Text = "月間勤務計画A"
        '
        'tsmiMonthlySchedule2
        '
        Me.tsmiMonthlySchedule2.Image = CType(resources.GetObject("tsmiMonthlySchedule2.Image"), System.Drawing.Image)
        Me.tsmiMonthlySchedule2.Name = "tsmiMonthlySchedule2"
        Me.tsmiMonthlySchedule2.Size = New System.Drawing.Size(184, 22)
        Me.tsmiMonthlySchedule2.Text = "月間勤務計画B"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(181, 6)
        '
        'tsmiWeeklySchedule
        '
        Me.tsmiWeeklySchedule.Image = CType(resources.GetObject("tsmiWeeklySchedule.Image"), System.Drawing.Image)
        Me.tsmiWeeklySchedule.Name = "tsmiWeeklySchedule"
        Me.tsmiWeeklySchedule.Size = New System.Drawing.Size(184, 22)
        Me.tsmiWeeklySchedule.Text = "週間勤務計画"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(181, 6)
        '
        'tsmiYearPlan
        '
        Me.tsmiYearPlan.Image = CType(resources.GetObject("tsmiYearPlan.Image"), System.Drawing.Image)
        Me.tsmiYearPlan.Name = "tsmiYearPlan"
        Me.tsmiYearPlan.Size = New System.Drawing.Size(184, 22)
        Me.tsmiYearPlan.Text = "年間配置計画"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(181, 6)
        '
        'tsmiMstHoliday
        '
        Me.tsmiMstHoliday.Image = CType(resources.GetObject("tsmiMstHoliday.Image"), System.Drawing.Image)
        Me.tsmiMstHoliday.Name = "tsmiMstHoliday"
        Me.tsmiMstHoliday.Size = New System.Drawing.Size(184, 22)
        Me.tsmiMstHoliday.Text = "休日、祝祭日設定"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(181, 6)
        '
        'tsmiMstWork
        '
        Me.tsmiMstWork.Image = CType(resources.GetObject("tsmiMstWork.Image"), System.Drawing.Image)
        Me.tsmiMstWork.Name = "tsmiMstWork"
        Me.tsmiMstWork.Size = New System.Drawing.Size(184, 22)
        Me.tsmiMstWork.Text = "業務マスタ"
        '
        'tsmiMstPos
        '
        Me.tsmiMstPos.Image = CType(resources.GetObject("tsmiMstPos.Image"), System.Drawing.Image)
        Me.tsmiMstPos.Name = "tsmiMstPos"
        Me.tsmiMstPos.Size = New System.Drawing.Size(184, 22)
        Me.tsmiMstPos.Text = "配置マスタ"
        '
        'tsmiDuplicate
        '
        Me.tsmiDuplicate.Image = CType(resources.GetObject("tsmiDuplicate.Image"), System.Drawing.Image)
        Me.tsmiDuplicate.Name = "tsmiDuplicate"
        Me.tsmiDuplicate.Size = New System.Drawing.Size(184, 22)
        Me.tsmiDuplicate.Text = "重複チェックマスタ"
        '
        'tsmiMstStaf
        '
        Me.tsmiMstStaf.Image = CType(resources.GetObject("tsmiMstStaf.Image"), System.Drawing.Image)
        Me.tsmiMstStaf.Name = "tsmiMstStaf"
        Me.tsmiMstStaf.Size = New System.Drawing.Size(184, 22)
        Me.tsmiMstStaf.Text = "人員マスタ"
        '
        'tsmiMstEmergency
        '
        Me.tsmiMstEmergency.Image = CType(resources.GetObject("tsmiMstEmergency.Image"), System.Drawing.Image)
        Me.tsmiMstEmergency.Name = "tsmiMstEmergency"
        Me.tsmiMstEmergency.Size = New System.Drawing.Size(184, 22)
        Me.tsmiMstEmergency.Text = "救急マスタ"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 35)
        '
        'tsddbExcel
        '
        Me.tsddbExcel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiPrintWeekly, Me.tsmiPrintMonthly, Me.tsmiPrintMonthly2, Me.tsmiPrintYear, Me.tsmiPrintCare})
        Me.tsddbExcel.Image = CType(resources.GetObject("tsddbExcel.Image"), System.Drawing.Image)
        Me.tsddbExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbExcel.Name = "tsddbExcel"
        Me.tsddbExcel.Size = New System.Drawing.Size(109, 32)
        Me.tsddbExcel.Text = "エクセル出力"
        '
        'tsmiPrintWeekly
        '
        Me.tsmiPrintWeekly.Name = "tsmiPrintWeekly"
        Me.tsmiPrintWeekly.Size = New System.Drawing.Size(220, 22)
        Me.tsmiPrintWeekly.Text = "週間勤務計画表"
        '
        'tsmiPrintMonthly
        '
        Me.tsmiPrintMonthly.Name = "tsmiPrintMonthly"
        Me.tsmiPrintMonthly.Size = New System.Drawing.Size(220, 22)
        Me.tsmiPrintMonthly.Text = "月間勤務計画表"
        '
        'tsmiPrintMonthly2
        '
        Me.tsmiPrintMonthly2.Name = "tsmiPrintMonthly2"
        Me.tsmiPrintMonthly2.Size = New System.Drawing.Size(220, 22)
        Me.tsmiPrintMonthly2.Text = "１ヶ月所定勤務内容総括表"
        '
        'tsmiPrintYear
        '
        Me.tsmiPrintYear.Name = "tsmiPrintYear"
        Me.tsmiPrintYear.Size = New System.Drawing.Size(220, 22)
        Me.tsmiPrintYear.Text = "年間業務配置計画表"
        '
        'tsmiPrintCare
        '
        Me.tsmiPrintCare.Name = "tsmiPrintCare"
        Me.tsmiPrintCare.Size = New System.Drawing.Size(220, 22)
        Me.tsmiPrintCare.Text = "配慮参考表"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 35)
        '
        'tsddbSetting
        '
        Me.tsddbSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiConnect})
        Me.tsddbSetting.Image = CType(resources.GetObject("tsddbSetting.Image"), System.Drawing.Image)
        Me.tsddbSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbSetting.Name = "tsddbSetting"
        Me.tsddbSetting.Size = New System.Drawing.Size(61, 32)
        Me.tsddbSetting.Text = "設定"
        '
        'tsmiConnect
        '
        Me.tsmiConnect.Image = CType(resources.GetObject("tsmiConnect.Image"), System.Drawing.Image)
        Me.tsmiConnect.Name = "tsmiConnect"
        Me.tsmiConnect.Size = New System.Drawing.Size(180, 22)
        Me.tsmiConnect.Text = "データベース接続"
        '
        'tstbFocus
        '
        Me.tstbFocus.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tstbFocus.BackColor = System.Drawing.SystemColors.Window
        Me.tstbFocus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tstbFocus.Name = "tstbFocus"
        Me.tstbFocus.Size = New System.Drawing.Size(1, 35)
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(652, 327)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.DockPanel1)
        Me.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "勤務配置計画"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DockPanel1 As WeifenLuo.WinFormsUI.Docking.DockPanel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslMsg As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tsddbEditors As ToolStripDropDownButton
    Friend WithEvents tsmiStart As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsmiEmergency As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents tsmiMonthlySchedule As ToolStripMenuItem
    Friend WithEvents tsmiMonthlySchedule2 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents tsmiWeeklySchedule As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents tsmiYearPlan As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents tsmiMstHoliday As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents tsmiMstWork As ToolStripMenuItem
    Friend WithEvents tsmiMstPos As ToolStripMenuItem
    Friend WithEvents tsmiMstStaf As ToolStripMenuItem
    Friend WithEvents tsmiMstEmergency As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tsddbExcel As ToolStripDropDownButton
    Friend WithEvents tsmiPrintWeekly As ToolStripMenuItem
    Friend WithEvents tsmiPrintMonthly As ToolStripMenuItem
    Friend WithEvents tsmiPrintMonthly2 As ToolStripMenuItem
    Friend WithEvents tsmiPrintYear As ToolStripMenuItem
    Friend WithEvents tsmiPrintCare As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsddbSetting As ToolStripDropDownButton
    Friend WithEvents tstbFocus As ToolStripTextBox
    Friend WithEvents tsmiConnect As ToolStripMenuItem
    Friend WithEvents tsmiDuplicate As ToolStripMenuItem
    Friend WithEvents tsslClear As ToolStripStatusLabel
End Class
