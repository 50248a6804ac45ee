' A main window hosts a docking panel in which one menu's forms are shown at a time. Each
' navigation handler first calls fnIsContinue, which asks the current menu's form whether unsaved
' changes may be dropped. Only then does it call fnSelectMenu. That method saves the current
' layout to a per-menu ".config" file, closes the current forms, builds the next menu's forms and
' restores their saved layout. m_strPrevMenu names the current menu and is the shared state these
' methods branch on. Window geometry is kept in WindowPos.xml through fnWindowState, and the print
' handlers pass a date and an action in a Hashtable to their print classes.
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports WeifenLuo.WinFormsUI.Docking
Imports shareLib

Public Class frmMain

    ''' <summary>
    ''' Set to True by FormClosing and cleared by ApplicationIdleHandler once the message queue
    ''' drains, so a second close request made during the same busy period is cancelled.
    ''' </summary>
    Private m_bEventProcessing As Boolean = False
    ''' <summary>
    ''' Passed to DockPanel1.LoadFromXml so that each content name stored in a layout file is
    ''' resolved to the form instance currently held in the fields below.
    ''' </summary>
    Private m_ddc As DeserializeDockContent
    ''' <summary>
    ''' Passed ByRef to fnWindowState, so a successful load from WindowPos.xml replaces this
    ''' instance with the deserialized one, and the later save writes from it.
    ''' </summary>
    Private m_appInfo As New clsAppInfo

    '前回メニュー
    Public m_strPrevMenu As String = "ホーム"

    ''' <summary>
    ''' Created in the constructor, unlike the other form fields, because frmMain_Load restores the
    ''' "ホーム" layout before any menu switch and the layout callback needs an instance to return.
    ''' </summary>
    Public m_frmHome As frmHome = Nothing       'ホーム

    'マスタ登録
    Public m_frmMaster As frmMaster = Nothing   '配置/業務/人員マスタ

    '重複チェックマスタ
    Public m_frmMasterDuplicateCheck As frmMasterDuplicateCheck = Nothing

    ''' <summary>
    ''' These fields stay Nothing until fnSelectMenu first opens their menu. Once that menu is left
    ''' they keep referring to the closed forms until the menu is opened again.
    ''' </summary>
    Public m_frmEmergency As frmEmergency = Nothing '救急当番
    Public m_frmHoliday As frmHoliday = Nothing     '休日、祝祭日設定

    'スケジュール登録
    Public m_frmSelect As frmSelect = Nothing       '計画作成対象選択
    ''' <summary>
    ''' The planning forms in this group are always shown together with a new m_frmSelect, created
    ''' for the same menu name and docked alongside them.
    ''' </summary>
    Public m_frmWeeklyWork As frmWeeklyWork = Nothing    '週間勤務計画
    Public m_frmMonthlyWork As frmMonthlyWork = Nothing  '月間勤務計画
    Public m_frmMonthlyWork2 As frmMonthlyWork2 = Nothing  '月間勤務計画B
    Public m_frmYearPlan As frmYearPlan = Nothing   '年間配置/業務表
    Public m_frmWorkCounter As frmWorkCounter = Nothing '業務回数表

    '-----------------------------------------------------------------------------
    ' [機能]コンストラクタ
    ' [引数]なし
    ' [戻値]なし
    '-----------------------------------------------------------------------------
    Public Sub New()

        ' Any failure while building the window is reported through clsException, and construction
        ' still completes, so the form can open partly initialised.
        Try
            ' この呼び出しはデザイナで必要です。
            InitializeComponent()

            ' InitializeComponent() 呼び出しの後で初期化を追加します。
            AddHandler System.Windows.Forms.Application.Idle, AddressOf ApplicationIdleHandler

            ' Must exist before m_ddc is used by frmMain_Load, because
            ' fnGetContentFromPresistString returns this field for the frmHome entry of the saved
            ' layout.
            m_frmHome = New frmHome()

            'WindowPlacement position
            m_ddc = New DeserializeDockContent(AddressOf fnGetContentFromPresistString)

            Me.DockPanel1.BringToFront()

            ' Restores position, size and window state before the form is first shown. If
            ' WindowPos.xml does not exist, the values come from the fresh m_appInfo created with
            ' the field.
            fnWindowState(True, Me, BIN_DIR + "WindowPos.xml", m_appInfo)

            ' Appends the configured hospital name in brackets to the designer title.
            Me.Text = Me.Text & " - 【" & HOSPITAL_NAME & "】"

            ' With the HTTP protocol, the settings drop-down and its separator are hidden.
            If PROTOCOL = "HTTP" Then
                ToolStripSeparator4.Visible = False
                tsddbSetting.Visible = False
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Application.Idle fires each time the message queue empties, so this clears the processing
    ''' flag and resets any busy cursor left by the last handled event.
    ''' </summary>
    Private Sub ApplicationIdleHandler(ByVal sender As Object, ByVal e As EventArgs)
        m_bEventProcessing = False
        If (Me.Cursor <> Cursors.Default) Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Exposes the same flag that ApplicationIdleHandler resets, so any code setting it to True
    ''' only blocks closing until the next idle.
    ''' </summary>
    Public Property exIsProcessing() As Boolean
        Get
            Return m_bEventProcessing
        End Get
        Set(value As Boolean)
            m_bEventProcessing = value
        End Set
    End Property

    '-----------------------------------------------------------------------------
    ' [機能]フォームロード時に呼ばれるファンクション
    ' [引数]sender - in - 呼出し元
    '       e      - in - イベント情報
    ' [戻値]なし
    '-----------------------------------------------------------------------------
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' Skips the layout restore when the form is hosted by the designer.
            If Me.DesignMode Then Exit Sub

            'Get and Show  the last status
            fnDockingPosition("ホーム")

            'Load Document
            m_frmHome.Show(Me.DockPanel1)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)

        End Try

    End Sub

    Private Sub frmMain_Closed(sender As Object, e As EventArgs) Handles Me.Closed

        Try
            ' The forwarded port is removed before the SSH session is disconnected. Nothing
            ' happens when no SSH connection was ever made.
            If exSSH IsNot Nothing Then
                exSSH.RemoveForwardedPort(exFWPORT)
                exSSH.Disconnect()
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' A close already being processed in this busy period is refused. For example, a second
        ' Alt+F4 pressed while fnIsContinue's prompt is still open is cancelled here.
        If exIsProcessing Then
            e.Cancel = True
            Exit Sub
        End If
        ' The flag stays True until the next idle, so if the user cancels in fnIsContinue, a later
        ' close attempt works again once the UI is idle.
        exIsProcessing = True
        ' fnIsContinue returns False only when the current menu's form answered Cancel to its
        ' unsaved-changes check.
        If Not fnIsContinue() Then
            'Cancel was put
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The current menu's dock layout is saved under its name first, then the window
            ' geometry is written to WindowPos.xml. Each save reports its own errors.
            fnDockingPosition(m_strPrevMenu, False)
            fnWindowState(False, Me, BIN_DIR + "WindowPos.xml", m_appInfo)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
        End Try

    End Sub

    '-----------------------------------------------------------------------------
    ' [機能]保存しているフォーム名からコントロールの参照を返す
    ' [引数]strPersist - in - フォーム名
    ' [戻値]コントロール
    '-----------------------------------------------------------------------------
    Protected Function fnGetContentFromPresistString(ByVal strPersist As String) As WeifenLuo.WinFormsUI.Docking.IDockContent

        ' Compares against the namespace-qualified type name that the dock panel wrote for each
        ' content. The returned field can still be Nothing when that menu's form has not been
        ' created.
        Try
            'Hom menu
            If strPersist = GetType(frmHome).ToString Then
                Return m_frmHome
            End If

            'Master manu
            If strPersist = GetType(frmMaster).ToString Then
                Return m_frmMaster
            End If

            '重複チェックマスタ
            If strPersist = GetType(frmMasterDuplicateCheck).ToString Then
                Return m_frmMasterDuplicateCheck
            End If

            '救急当番
            If strPersist = GetType(frmEmergency).ToString Then
                Return m_frmEmergency
            End If

            '休日、祝祭日設定
            If strPersist = GetType(frmHoliday).ToString Then
                Return m_frmHoliday
            End If

            '個別スケジュール
            '週間勤務計画
            If strPersist = GetType(frmWeeklyWork).ToString Then
                Return m_frmWeeklyWork
            End If
            '月間勤務計画A
            If strPersist = GetType(frmMonthlyWork).ToString Then
                Return m_frmMonthlyWork
            End If
            '月間勤務計画B
            If strPersist = GetType(frmMonthlyWork2).ToString Then
                Return m_frmMonthlyWork2
            End If
            '年間配置計画
            If strPersist = GetType(frmYearPlan).ToString Then
                Return m_frmYearPlan
            End If
            '年間業務回数
            If strPersist = GetType(frmWorkCounter).ToString Then
                Return m_frmWorkCounter
            End If

            '計画作成対象選択
            If strPersist = GetType(frmSelect).ToString Then
                Return m_frmSelect
            End If
            ' Any name that matches none of the known form types yields Nothing.
            Return Nothing

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            ' An exception also yields Nothing after being reported, so one bad entry does not
            ' abort the caller's layout load.
            Return Nothing
        Finally
        End Try

    End Function

    '-----------------------------------------------------------------------------
    ' [機能]初期ポジションを表示/保存する
    ' [引数]strFileName - in - ファイル名（拡張子は除く）
    '       bOpen       - in - True:表示する False:保存する
    ' [戻値]True:表示成功 False:表示失敗
    '-----------------------------------------------------------------------------
    Public Function fnDockingPosition(strFileName As String, Optional bOpen As Boolean = True) As Boolean

        Dim objStream As FileStream = Nothing

        Try
            ' One layout file per menu name; for example, strFileName "週間勤務計画" becomes BIN_DIR +
            ' "週間勤務計画.config".
            Dim strTargetFile As String = BIN_DIR + strFileName + ".config"

            If bOpen Then
                'Loads from XML lately saved state of dock panel (file .config)
                If File.Exists(strTargetFile) = False Then Return False
                ' fnSelectMenu closes the previous menu's forms before calling this, so the panel
                ' holds only the new menu's freshly created forms when the layout is applied.
                Me.DockPanel1.LoadFromXml(strTargetFile, m_ddc)

            Else
                'Save dockpanel state to the XML file
                Me.DockPanel1.SaveAsXml(strTargetFile)

            End If
            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            ' Errors are reported and turned into False, so callers continue and show their forms
            ' normally.
            Return False
        Finally
            If objStream IsNot Nothing Then objStream.Close()
        End Try

    End Function

    '-----------------------------------------------------------------------------
    ' [機能]ウインドウの状態を保存する
    ' [引数]bLoad    - in - True:Load False:Save
    '       frm      - in - 元にするフォームオブジェクト
    '       filename - in - 情報を保存するファイル名
    '       appInfo  - in - 保存する時の情報
    ' [戻り値]なし
    '-----------------------------------------------------------------------------
    Public Sub fnWindowState(ByVal bLoad As Boolean, ByRef frm As Form, ByVal strFileName As String, ByRef appInfo As clsAppInfo)

        Dim objStream As FileStream = Nothing

        Try

            ' True reads the file into appInfo and applies it to frm. False copies frm's state
            ' into appInfo and writes it.
            If bLoad = True Then
                'ファイルの存在判定
                If File.Exists(strFileName) = True Then
                    'シリアライズ
                    Dim objXML As New XmlSerializer(GetType(clsAppInfo))

                    'ファイルからコンピュータに読み込む
                    objStream = New FileStream(strFileName, FileMode.Open)
                    'デシリアライズ
                    appInfo = CType(objXML.Deserialize(objStream), clsAppInfo)

                    objStream.Close()
                End If
                ' Guards against a Nothing passed in by the caller, in which case the default
                ' clsAppInfo values are applied.
                If appInfo Is Nothing Then appInfo = New clsAppInfo

                'ロード
                frm.Left = appInfo.X
                ' Bounds are set before WindowState, so a window restored as maximized still keeps
                ' these normal bounds for when it is un-maximized.
                frm.Top = appInfo.Y
                frm.Width = appInfo.Width
                frm.Height = appInfo.Height
                frm.WindowState = appInfo.WindowState
            Else
                ' A Nothing appInfo is replaced so the save below always has an object to fill and
                ' serialize.
                If appInfo Is Nothing Then appInfo = New clsAppInfo

                'セーブ
                appInfo.WindowState = IIf(frm.WindowState = FormWindowState.Minimized, FormWindowState.Normal, frm.WindowState)
                ' The window is forced to Normal before reading its bounds, so the saved rectangle
                ' is the restored size. For example, a maximized window saves WindowState =
                ' Maximized with its normal X/Y/Width/Height, and a minimized one saves Normal so
                ' the next start is not minimized.
                frm.WindowState = FormWindowState.Normal
                appInfo.X = frm.Left
                appInfo.Y = frm.Top
                appInfo.Width = frm.Width
                appInfo.Height = frm.Height

                'シリアライズ
                Dim objXML As New XmlSerializer(GetType(clsAppInfo))

                'ファイルへの書き出し準備
                objStream = New FileStream(strFileName, FileMode.Create)
                '書き出し
                objXML.Serialize(objStream, appInfo)

                ' FileMode.Create truncates any existing file, so each save fully replaces the
                ' previous geometry.
                objStream.Close()
            End If

            Exit Sub

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        Finally
            ' Also closes the stream when Serialize or Deserialize throws. A second Close on an
            ' already closed FileStream has no effect.
            If objStream IsNot Nothing Then objStream.Close()
        End Try

    End Sub

    '-----------------------------------------------------------------------------
    ' [機能]現在の入力が完了しているかをチェックする
    ' [引数]なし
    ' [戻値]True:完了 False:未完了
    '-----------------------------------------------------------------------------
    Public Function fnIsContinue() As Boolean

        ' Decides from m_strPrevMenu which form to ask, and only a Cancel from fnIsModify stops
        ' the caller. "ホーム" and any name not listed always continue.
        Try

            'どのフォームが開いているか
            '救急当番
            Select Case m_strPrevMenu

                Case "救急当番"
                    If m_frmEmergency.fnIsModify() = DialogResult.Cancel Then Return False

                Case "週間勤務計画"
                    If m_frmWeeklyWork.fnIsModify() = DialogResult.Cancel Then Return False

                Case "月間勤務計画A"
                    If m_frmMonthlyWork.fnIsModify() = DialogResult.Cancel Then Return False

                Case "月間勤務計画B"
                    If m_frmMonthlyWork2.fnIsModify() = DialogResult.Cancel Then Return False

                Case "年間配置計画"
                    If m_frmYearPlan.fnIsModify() = DialogResult.Cancel Then Return False

                Case "休日、祝祭日設定"

                    If m_frmHoliday.fnIsModify() = DialogResult.Cancel Then Return False

                ' The four master menus share one frmMaster instance, so they share one check.
                Case "配置マスタ", "業務マスタ", "人員マスタ", "救急マスタ"
                    If m_frmMaster.fnIsModify() = DialogResult.Cancel Then Return False

                Case "重複チェックマスタ"
                    If m_frmMasterDuplicateCheck.fnIsModify() = DialogResult.Cancel Then Return False

            End Select

            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            ' An error during the check is reported and then treated as permission to continue, so
            ' failures never block navigation or closing.
            Return True
        End Try

    End Function

    '-----------------------------------------------------------------------------
    ' [機能]選択パネルを閉じる
    ' [引数]strNextMenu - in - 移動先のメニュー
    ' [戻値]なし
    '-----------------------------------------------------------------------------
    Public Sub fnSelectMenu(strNextMenu As String)

        ' Runs in two phases: tear down the menu named by m_strPrevMenu, then build strNextMenu.
        ' Callers are expected to have passed fnIsContinue first.
        Try
            ' Clears any message left on the status bar by the previous menu.
            fnShowMsgOnStatusBar(Me.tsslMsg, "")
            '現在のメニューを閉じる
            Select Case m_strPrevMenu
                Case "ホーム"
                    ' Each case saves the layout under the old menu name while its forms are still
                    ' docked, then closes them. For example, leaving "月間勤務計画A" writes
                    ' 月間勤務計画A.config, then closes m_frmSelect and m_frmMonthlyWork.
                    fnDockingPosition(m_strPrevMenu, False)
                    m_frmHome.Close()

                Case "配置マスタ", "業務マスタ", "人員マスタ", "救急マスタ"
                    fnDockingPosition(m_strPrevMenu, False)
                    m_frmMaster.Close()

                Case "重複チェックマスタ"
                    fnDockingPosition(m_strPrevMenu, False)
                    m_frmMasterDuplicateCheck.Close()

                Case "救急当番"
                    fnDockingPosition(m_strPrevMenu, False)
                    m_frmEmergency.Close()

                Case "休日、祝祭日設定"
                    fnDockingPosition(m_strPrevMenu, False)
                    m_frmHoliday.Close()

                Case "週間勤務計画"
                    fnDockingPosition(m_strPrevMenu, False)
                    m_frmSelect.Close()
                    m_frmWeeklyWork.Close()

                Case "月間勤務計画A"
                    fnDockingPosition(m_strPrevMenu, False)
                    m_frmSelect.Close()
                    m_frmMonthlyWork.Close()

                Case "月間勤務計画B"
                    fnDockingPosition(m_strPrevMenu, False)
                    m_frmSelect.Close()
                    m_frmMonthlyWork2.Close()

                Case "年間配置計画"
                    fnDockingPosition(m_strPrevMenu, False)
                    m_frmYearPlan.Close()
                    m_frmWorkCounter.Close()
                    m_frmSelect.Close()

            End Select

            ' An empty name only closes the current menu and leaves m_strPrevMenu naming the menu
            ' just closed.
            If strNextMenu = "" Then Exit Sub

            '次に切り替えるメニュー表示
            Select Case strNextMenu
                Case "ホーム"

                    ' Each switch builds new instances and assigns the fields before
                    ' fnDockingPosition. The layout load resolves through
                    ' fnGetContentFromPresistString, which returns whatever these fields hold at
                    ' that moment.
                    m_frmHome = New frmHome
                    fnDockingPosition(strNextMenu)
                    m_frmHome.Show(Me.DockPanel1)
                    m_frmHome.Activate()

                    m_strPrevMenu = strNextMenu

                Case "配置マスタ", "業務マスタ", "人員マスタ", "救急マスタ"
                    ' The menu name is passed to the constructor, so one form class serves all
                    ' four master menus.
                    m_frmMaster = New frmMaster(strNextMenu)
                    fnDockingPosition(strNextMenu)
                    m_frmMaster.Show(Me.DockPanel1)
                    ' fnUpdate runs after Show, once the form is placed in the dock panel.
                    m_frmMaster.fnUpdate()
                    m_frmMaster.Activate()

                Case "重複チェックマスタ"
                    m_frmMasterDuplicateCheck = New frmMasterDuplicateCheck
                    fnDockingPosition(strNextMenu)
                    m_frmMasterDuplicateCheck.Show(Me.DockPanel1)
                    m_frmMasterDuplicateCheck.fnUpdate()
                    m_frmMasterDuplicateCheck.Activate()

                Case "救急当番"
                    m_frmEmergency = New frmEmergency
                    fnDockingPosition(strNextMenu)
                    m_frmEmergency.Show(Me.DockPanel1)
                    m_frmEmergency.fnUpdate()
                    m_frmEmergency.Activate()

                Case "休日、祝祭日設定"
                    m_frmHoliday = New frmHoliday
                    fnDockingPosition(strNextMenu)
                    m_frmHoliday.Show(Me.DockPanel1)
                    m_frmHoliday.fnUpdate()
                    m_frmHoliday.Activate()

                Case "週間勤務計画"
                    m_frmWeeklyWork = New frmWeeklyWork
                    ' frmSelect receives the menu name, which ties the selection panel to the plan
                    ' type being edited.
                    m_frmSelect = New frmSelect(strNextMenu)

                    fnDockingPosition(strNextMenu)
                    m_frmSelect.Show(Me.DockPanel1)
                    m_frmWeeklyWork.Show(Me.DockPanel1)
                    m_frmWeeklyWork.fnUpdate()
                    m_frmSelect.fnUpdate()
                    ' The selection panel is activated last, so it gets the focus rather than the
                    ' plan grid.
                    m_frmSelect.Activate()

                Case "月間勤務計画A"
                    m_frmMonthlyWork = New frmMonthlyWork
                    m_frmSelect = New frmSelect(strNextMenu)

                    fnDockingPosition(strNextMenu)
                    m_frmSelect.Show(Me.DockPanel1)
                    m_frmMonthlyWork.Show(Me.DockPanel1)
                    ' The monthly plan opens at the first day of the current month, passed as a
                    ' "yyyy/MM/01" string.
                    m_frmMonthlyWork.fnUpdate(Now.ToString("yyyy/MM/01"))
                    m_frmSelect.fnUpdate()
                    m_frmSelect.Activate()

                Case "月間勤務計画B"
                    m_frmMonthlyWork2 = New frmMonthlyWork2
                    m_frmSelect = New frmSelect(strNextMenu)

                    fnDockingPosition(strNextMenu)
                    m_frmSelect.Show(Me.DockPanel1)
                    m_frmMonthlyWork2.Show(Me.DockPanel1)
                    m_frmMonthlyWork2.fnUpdate(Now.ToString("yyyy/MM/01"))
                    m_frmSelect.fnUpdate()
                    m_frmSelect.Activate()

                Case "年間配置計画"
                    ' The year plan menu builds three forms. All three must be assigned before the
                    ' layout load so each saved entry finds its instance.
                    m_frmWorkCounter = New frmWorkCounter
                    m_frmYearPlan = New frmYearPlan
                    m_frmSelect = New frmSelect(strNextMenu)

                    fnDockingPosition(strNextMenu)
                    m_frmWorkCounter.Show(Me.DockPanel1)
                    m_frmYearPlan.Show(Me.DockPanel1)
                    m_frmSelect.Show(Me.DockPanel1)

                    ' The forms are refreshed in the order year plan, selection panel, then
                    ' counter table.
                    m_frmYearPlan.fnUpdate()
                    m_frmSelect.fnUpdate()
                    m_frmWorkCounter.fnUpdate()
                    m_frmSelect.Activate()


            End Select

            ' Records the new menu so the next switch, fnIsContinue and the close-time layout save
            ' all refer to it.
            m_strPrevMenu = strNextMenu

        Catch ex As Exception
            ' On error the status bar text and colours are reset to the system defaults.
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
            Me.tsslMsg.ForeColor = System.Drawing.SystemColors.ControlText
            Me.tsslMsg.BackColor = System.Drawing.SystemColors.Control
            Me.tsslMsg.Text = ""
        Finally
        End Try

    End Sub

    'サーバー接続
    Private Sub tsmiConnect_Click(sender As Object, e As EventArgs) Handles tsmiConnect.Click

        Try
            ' A connection is made only for SSH_SFTP. If the SSH step fails, the database
            ' connection is not attempted.
            If PROTOCOL = "SSH_SFTP" Then
                'SSH SFTP接続
                If Not fnConnectSSH() Then
                    Exit Sub
                End If
                'DBへの接続
                fnConnectDB()
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
    End Sub

    'ホーム起動
    Private Sub tsmiStart_Click(sender As Object, e As EventArgs) Handles tsmiStart.Click

        ' Same pattern for every navigation handler: if the current form vetoes leaving, the menu
        ' is not changed at all.
        If Not fnIsContinue() Then
            Exit Sub
        End If

        ' Switching to "ホーム" rebuilds the home form even when it is already the current menu.
        fnSelectMenu("ホーム")

    End Sub

    '業務マスタ
    Private Sub tsbMstWork_Click(sender As Object, e As EventArgs) Handles tsmiMstWork.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        ' Opens the shared master form in its work-master mode.
        fnSelectMenu("業務マスタ")

    End Sub

    '配置マスタ
    Private Sub tsbMstPos_Click(sender As Object, e As EventArgs) Handles tsmiMstPos.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        ' Opens the shared master form in its placement-master mode.
        fnSelectMenu("配置マスタ")

    End Sub

    '重複チェックマスタ
    Private Sub tsmiDuplicate_Click(sender As Object, e As EventArgs) Handles tsmiDuplicate.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        fnSelectMenu("重複チェックマスタ")

    End Sub

    '人員マスタ
    Private Sub tsbMstStaf_Click(sender As Object, e As EventArgs) Handles tsmiMstStaf.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        ' Opens the shared master form in its staff-master mode.
        fnSelectMenu("人員マスタ")

    End Sub

    '救急マスタ
    Private Sub tsmiMstEmergency_Click(sender As Object, e As EventArgs) Handles tsmiMstEmergency.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        ' Opens the shared master form in its emergency-master mode.
        fnSelectMenu("救急マスタ")

    End Sub

    '救急当番
    Private Sub tsmiEmergency_Click(sender As Object, e As EventArgs) Handles tsmiEmergency.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        fnSelectMenu("救急当番")

    End Sub

    '休日/祝祭日ボタン
    Private Sub tsmiMstHoliday_Click(sender As Object, e As EventArgs) Handles tsmiMstHoliday.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        fnSelectMenu("休日、祝祭日設定")

    End Sub

    '週間勤務計画
    Private Sub tsbWeeklySchedule_Click(sender As Object, e As EventArgs) Handles tsmiWeeklySchedule.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        fnSelectMenu("週間勤務計画")

    End Sub

    '月間勤務計画
    Private Sub tsbMonthlySchedule_Click(sender As Object, e As EventArgs) Handles tsmiMonthlySchedule.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        ' This menu item maps to the "月間勤務計画A" menu name that fnSelectMenu and fnIsContinue branch
        ' on.
        fnSelectMenu("月間勤務計画A")

    End Sub

    '月間勤務計画
    Private Sub tsbMonthlySchedule2_Click(sender As Object, e As EventArgs) Handles tsmiMonthlySchedule2.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        ' This menu item maps to the "月間勤務計画B" menu name, which uses frmMonthlyWork2.
        fnSelectMenu("月間勤務計画B")

    End Sub

    '年間業務配置、年間業務書く
    Private Sub tsbYearPlan_Click(sender As Object, e As EventArgs) Handles tsmiYearPlan.Click

        If Not fnIsContinue() Then
            Exit Sub
        End If

        ' Opens the year plan menu, which also shows the work counter table.
        fnSelectMenu("年間配置計画")

    End Sub

    '週間勤務計画封筒
    Public Sub tsmiPrintWeekly_Click(sender As Object, e As EventArgs) Handles tsmiPrintWeekly.Click

        Try
            ' Nothing is printed unless the dialog returns OK.
            Dim dlgPrint As New dlgPrintWeekly
            If dlgPrint.ShowDialog = DialogResult.OK Then

                Dim edArg As New Hashtable
                edArg.Add("日付", dlgPrint.m_dtResult.ToString("yyyy/MM/dd"))
                ' This report is opened with the "プレビュー" action, unlike the other reports, which
                ' use "保存".
                edArg.Add("動作", "プレビュー")
                edArg.Add("カラー出力", dlgPrint.chkColor.Checked)
                Dim objPrint As New clsPrintWeekly
                Dim strResult As String = objPrint.fnPrint(edArg)
                ' fnPrint returns an empty string on success. Any other text is shown to the user
                ' as a message.
                If strResult <> "" Then
                    Call fnMsgBox(strResult, MsgBoxStyle.OkOnly, Nothing)
                End If
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try

    End Sub

    '前月業務計画総括表
    Private Sub tsmiPrintMonthly_Click(sender As Object, e As EventArgs) Handles tsmiPrintMonthly.Click

        Try

            Dim dlgDayeDisp As New dlgDate
            If dlgDayeDisp.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            Dim edArg As New Hashtable
            edArg.Add("日付", dlgDayeDisp.m_dtResult.ToString("yyyy/MM/dd"))
            edArg.Add("動作", "保存")

            Dim objPrint As New clsPrintMonthly
            ' The returned string from this print class is not checked, so no message is shown for
            ' this report.
            objPrint.fnPrint(edArg)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
        Exit Sub

    End Sub

    '前月業務計画総括表
    Private Sub tsmiPrintMonthly2_Click(sender As Object, e As EventArgs) Handles tsmiPrintMonthly2.Click

        Try

            Dim dlgDayeDisp As New dlgDate
            If dlgDayeDisp.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            Dim edArg As New Hashtable
            edArg.Add("日付", dlgDayeDisp.m_dtResult.ToString("yyyy/MM/dd"))
            edArg.Add("動作", "保存")

            Dim objPrint As New clsPrintMonthly2
            ' Same flow as the previous handler, but through clsPrintMonthly2.
            objPrint.fnPrint(edArg)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
        Exit Sub

    End Sub

    '年間業務配置計画
    Private Sub tsmiPrintYear_Click(sender As Object, e As EventArgs) Handles tsmiPrintYear.Click

        Try

            Dim dlgDayeDisp As New dlgDate
            ' Reuses the date dialog as a year picker by hiding the month navigation and showing
            ' the period combo, preselected to index 0.
            dlgDayeDisp.ToolStripLabel1.Visible = False
            dlgDayeDisp.tsbNextMonth.Visible = False
            dlgDayeDisp.tsbPrevMonth.Visible = False
            dlgDayeDisp.tslMonth.Visible = False
            dlgDayeDisp.tscbYearType.Visible = True
            dlgDayeDisp.tscbYearType.SelectedIndex = 0

            If dlgDayeDisp.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            Dim edArg As New Hashtable
            edArg.Add("日付", dlgDayeDisp.m_dtResult.ToString("yyyy/MM/dd"))
            edArg.Add("動作", "保存")

            Dim strResult As String = ""
            ' Index 0 prints the first half, 1 the second half and 2 the full year. Any other
            ' index leaves strResult empty, so nothing is printed and no message appears.
            Select Case dlgDayeDisp.tscbYearType.SelectedIndex
                Case 0
                    '上期
                    Dim clsPrintYearHalf As New clsPrintYearHalf("（上半期）")
                    strResult = clsPrintYearHalf.fnPrint(edArg)

                Case 1
                    '下期
                    Dim clsPrintYearHalf As New clsPrintYearHalf("（下半期）")
                    strResult = clsPrintYearHalf.fnPrint(edArg)

                Case 2
                    '通年
                    Dim clsPrintYear As New clsPrintYear
                    strResult = clsPrintYear.fnPrint(edArg)

            End Select

            If strResult <> "" Then
                Call fnMsgBox(strResult, MsgBoxStyle.OkOnly, Nothing)
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
        Exit Sub

    End Sub

    '配慮参考表
    Private Sub tsmiPrintCare_Click(sender As Object, e As EventArgs) Handles tsmiPrintCare.Click

        Try

            Dim dlgDayeDisp As New dlgDate
            ' Month navigation is hidden, but unlike the year report, ToolStripLabel1 stays
            ' visible and no period combo is shown.
            dlgDayeDisp.tsbNextMonth.Visible = False
            dlgDayeDisp.tsbPrevMonth.Visible = False
            dlgDayeDisp.tslMonth.Visible = False

            If dlgDayeDisp.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            Dim edArg As New Hashtable
            edArg.Add("日付", dlgDayeDisp.m_dtResult.ToString("yyyy/MM/dd"))
            edArg.Add("動作", "保存")


            Dim objPrint As New clsPrintCare
            Dim strResult As String = objPrint.fnPrint(edArg)
            ' A non-empty result from fnPrint is shown to the user as a message.
            If strResult <> "" Then
                Call fnMsgBox(strResult, MsgBoxStyle.OkOnly, Nothing)
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True)
        End Try
        Exit Sub

    End Sub

    '-----------------------------------------------------------------------------
    ' [機能]状態表示をクリア
    ' [引数]sender - in - 呼出し元
    '       e      - in - イベント情報
    ' [戻値]なし
    '-----------------------------------------------------------------------------
    Private Sub tsslClear_Click(sender As Object, e As EventArgs) Handles tsslClear.Click
        ' Clicking the clear label empties the status bar message.
        fnShowMsgOnStatusBar(Me.tsslMsg, "")
    End Sub


End Class
