''' <summary>
''' 子フォームのメニュー・ツールバー・タイトル操作およびドッキング外観保存を行う Formクラス
''' </summary>
'''
''' <remarks>子フォームの操作を行う関係上、frmChildBaseと深い相互作用がある</remarks>
Public Class frmParentBase

#Region "メンバー変数"
    ''' <summary>
    ''' Callback passed to DockPanel1.LoadFromXml in fnDockingPosition; the docking library calls it
    ''' with each saved persist string to get the matching content back, so it has to be assigned
    ''' before a layout is loaded.
    ''' </summary>
    Protected m_ddc As WeifenLuo.WinFormsUI.Docking.DeserializeDockContent
    ''' <summary>
    ''' Twelve parallel slots: index i of each of these arrays, m_miArray, m_tsbArray and
    ''' m_keyShortcut describes one function key, F(i+1), so slot 0 is F1 and slot 11 is F12.
    ''' </summary>
    Protected m_strMenuText As String() = {"", "", "", "", "", "", "", "", "", "", "", ""}
    Protected m_strToolText1 As String() = {"", "", "", "", "", "", "", "", "", "", "", ""}
    Protected m_strToolText2 As String() = {"", "", "", "", "", "", "", "", "", "", "", ""}
    Protected m_strToolTipText As String() = {"", "", "", "", "", "", "", "", "", "", "", ""}
    ''' <summary>
    ''' Array.IndexOf on this array turns a key into its slot index, so a key not listed here has no
    ''' slot.
    ''' </summary>
    Protected m_keyShortcut As Keys() = {Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, _
                                         Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11, Keys.F12}
    ''' <summary>
    ''' Both lists are expected to hold at least twelve entries in slot order, ToolStripMenuItem
    ''' here and ToolStripButton in m_tsbArray, because the menu code casts them by position without
    ''' checking.
    ''' </summary>
    Protected m_miArray As ArrayList = New ArrayList
    Protected m_tsbArray As ArrayList = New ArrayList
    Protected m_strXML_DIR As String = ""
    Protected m_strSQL_DIR As String = ""
    ''' <summary>
    ''' Only stored and returned through exExecuting; nothing in this class reads it.
    ''' </summary>
    Private m_bExecuting As Boolean = False

    ''' <summary>
    ''' Shared, so every form deriving from frmParentBase sees the same clsAppInfo instance until
    ''' APP_INFO is reassigned.
    ''' </summary>
    Private Shared m_appInfo As clsAppInfo = New clsAppInfo

#End Region

#Region "プロパティー"
    ''' <summary>
    ''' 実行中フラグ
    ''' </summary>
    ''' <value>フラグの値</value>
    ''' <returns>フラグの値</returns>
    ''' <remarks>frmParentBase 自身のボタンクリック時に使用</remarks>
    Public Property exExecuting() As Boolean
        Get
            Return m_bExecuting
        End Get
        Set(ByVal Value As Boolean)
            m_bExecuting = Value
        End Set
    End Property

    ''' <summary>アプリケーションに関する情報</summary>
    Public Shared Property APP_INFO() As clsAppInfo
        Get
            Return m_appInfo
        End Get
        Set(value As clsAppInfo)
            m_appInfo = value
        End Set
    End Property

    ''' <summary>
    ''' SQLファイルを格納するディレクトリ。ただし現在は未使用
    ''' </summary>
    ''' <value>ディレクトリパス</value>
    ''' <returns>ディレクトリパス</returns>
    Protected Property SQL_DIR() As String
        Get
            Return m_strSQL_DIR
        End Get
        Set(ByVal Value As String)
            m_strSQL_DIR = Value
        End Set
    End Property

    ''' <summary>
    ''' XMLファイルを格納するディレクトリ
    ''' </summary>
    ''' <value>ディレクトリパス</value>
    ''' <returns>ディレクトリパス</returns>
    ''' <remarks>Classを継承した先で値を変更することでdefaultとは異なるディレクトリに格納できる</remarks>
    Protected Property XML_DIR() As String
        Get
            Return m_strXML_DIR
        End Get
        Set(ByVal Value As String)
            m_strXML_DIR = Value
        End Set
    End Property

#End Region

#Region "イベント"

    ''' <summary>
    ''' 読み込み時の処理
    ''' </summary>
    Private Sub frmParentBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' In the designer the handler leaves at once; at run time nothing further happens here
            ' either.
            If Me.DesignMode Then
                Return
            End If


        Catch ex As System.Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' 閉じた時の処理
    ''' </summary>
    Private Sub frmParentBase_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

    ''' <summary>
    ''' ドッキングパネル復元時に引数で受けた文字列と同じ型を返す
    ''' </summary>
    ''' <param name="strPersist">復元文字列</param>
    ''' <returns>同じ型のIDockContent</returns>
    ''' <remarks>Delegate関数のかわりにこの method を override してくれ</remarks>
    Protected Overridable Function fnGetContentFromPresistString(ByVal strPersist As String) As WeifenLuo.WinFormsUI.Docking.IDockContent

        Try

            ' The base version returns Nothing for every persist string, so no content is restored
            ' unless a derived form overrides this.
            Return Nothing

        Catch ex As System.Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' ドッキングの外観をファイルに書き込む、またはファイルから読み込む
    ''' </summary>
    ''' <param name="strFileName">ファイル名</param>
    ''' <param name="bOpen">読み込むならTrue</param>
    ''' <returns>書き出し・読み込みの成否</returns>
    ''' <remarks>DockPanel1.LoadFromXml または DockPanel1.SaveAsXml を呼ぶ。</remarks>
    Public Function fnDockingPosition(ByVal strFileName As String, Optional ByVal bOpen As Boolean = True) As Boolean
        Dim fs As IO.FileStream = Nothing
        Try
            ' Plain concatenation, so XML_DIR must end with a path separator or be empty; with
            ' XML_DIR layout\ and strFileName main the file is layout\main.config, and with the
            ' default empty XML_DIR it is main.config relative to the current directory.
            Dim strPath As String = Me.XML_DIR & strFileName & ".config"
            If bOpen Then
                ' A missing file returns False without touching the current docking layout.
                If Not IO.File.Exists(strPath) Then
                    Return False
                End If
                Me.DockPanel1.LoadFromXml(strPath, m_ddc)
            Else
                Me.DockPanel1.SaveAsXml(strPath)
            End If
            Return True

        Catch ex As System.Exception
            ' Any load or save error is passed to clsException.fnException and turned into a False
            ' result.
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        Finally
            If fs IsNot Nothing Then
                fs.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' メニュー・ボタン各項目の Enabled を順に0か1で取得する
    ''' </summary>
    ''' <returns>固定長に並んだ0と1(実質bit)の文字列</returns>
    ''' <remarks>
    ''' 12個目のメニュー・ボタンまで保持し、それ以上は無視する。
    ''' 保持の先は、frmchildBaseである必要はない
    ''' </remarks>
    Protected Function fnGetMenuAndToolbar() As String
        Try

            Dim strAryText As String = ""
            ' Only menu item states are read, not button states, though both setters update an
            ' item and its button in the same pass. Fewer than twelve items makes m_miArray(i)
            ' throw, and the catch returns an empty string.
            For i As Integer = 0 To 11
                strAryText = strAryText & _
                             CType(IIf(CType(m_miArray(i), ToolStripMenuItem).Enabled = True, "1,", "0,"), String)
            Next i
            ' Drops the trailing comma: with F1 and F3 enabled and the rest disabled the result is
            ' 1,0,1,0,0,0,0,0,0,0,0,0, the exact format the string overload of fnSetMenuAndToolbar
            ' accepts.
            Return strAryText.Substring(0, strAryText.Length - 1)

        Catch ex As System.Exception
            ' The reported location uses the name of the running form's immediate base type rather
            ' than its own type name.
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return ""
        End Try
    End Function

#End Region

#Region "メソッド"

    ''' <summary>
    ''' メニュー・ボタン操作(key指定)
    ''' </summary>
    ''' <param name="key">操作項目を表すshortcutkey</param>
    ''' <param name="bEnabled">Enabled値</param>
    ''' <remarks>
    ''' メニュー・ボタンの項目は、Function・メニュー項目・Image・ToolTipテキスト・shortcutkey・ボタン文字 であり、
    ''' それぞれのメンバ配列の同じindexが同じ項目にあたる。
    ''' </remarks>
    Protected Sub fnSetMenuAndToolbar(ByVal key As System.Windows.Forms.Keys, ByVal bEnabled As Boolean)
        Try
            ' A key absent from m_keyShortcut gives -1, and m_miArray(-1) then throws, which the
            ' catch reports without changing any item.
            Dim index As Integer = Array.IndexOf(m_keyShortcut, key)
            Dim miItem As ToolStripMenuItem = CType(m_miArray(index), ToolStripMenuItem)
            miItem.Enabled = bEnabled
            miItem.Text = CType(IIf(bEnabled = False, "", m_strMenuText(index)), String)
            ' IIf evaluates both branches, so ImageList1 must contain an image at index+1 even
            ' when disabling; image 0 is the shared disabled image, and F5 (index 4) uses image 5
            ' when enabled.
            miItem.Image = CType(IIf(bEnabled = False, ImageList1.Images.Item(0), ImageList1.Images.Item(index + 1)), Image)
            ' Casting Nothing to Keys gives Keys.None, which removes the shortcut while the item
            ' is disabled.
            miItem.ShortcutKeys = CType(IIf(bEnabled = False, Nothing, m_keyShortcut(index)), Keys)

            Dim tsbItem As ToolStripButton = CType(m_tsbArray(index), ToolStripButton)
            tsbItem.Enabled = bEnabled
            tsbItem.ToolTipText = CType(IIf(bEnabled = False, "", m_strToolTipText(index)), String)
            ' A disabled button shows m_strToolText2 instead of going blank, while the enabled
            ' text comes from m_strToolText1.
            tsbItem.Text = CType(IIf(bEnabled = False, m_strToolText2(index), m_strToolText1(index)), String)
            tsbItem.Image = CType(IIf(bEnabled = False, ImageList1.Images.Item(0), ImageList1.Images.Item(index + 1)), Image)
            tsbItem.AutoToolTip = bEnabled
            tsbItem.ForeColor = CType(IIf(bEnabled = False, _
                                          System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlDark), _
                                          System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)), Drawing.Color)

        Catch ex As System.Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' メニュー・ボタン操作(文字配列指定)
    ''' </summary>
    ''' <param name="strSetting">12項目までのbit文字列と同じ文字列</param>
    ''' <remarks>
    ''' メニュー・ボタンの項目は、Function・メニュー項目・Image・ToolTipテキスト・shortcutkey・ボタン文字 であり、
    ''' それぞれのメンバ配列の同じindexが同じ項目にあたる。
    ''' </remarks>
    Protected Sub fnSetMenuAndToolbar(ByVal strSetting As String)
        Try
            Dim strAryText As String() = strSetting.Split(","c)
            ' Anything but exactly twelve comma-separated values is ignored and leaves every item
            ' unchanged; 1,0 for example splits into two values and returns here.
            If strAryText.Length <> 12 Then
                Return
            End If
            For i As Integer = 0 To strAryText.Length - 1

                Dim miItem As ToolStripMenuItem = CType(m_miArray(i), ToolStripMenuItem)
                ' Only the exact value 0 disables; 1 or any other text, including 0 with a leading
                ' space, enables the slot.
                miItem.Enabled = CType(IIf(strAryText(i) = "0", False, True), Boolean)
                miItem.Text = CType(IIf(strAryText(i) = "0", "", m_strMenuText(i)), String)
                miItem.Image = CType(IIf(strAryText(i) = "0", ImageList1.Images.Item(0), ImageList1.Images.Item(i + 1)), Image)
                miItem.ShortcutKeys = CType(IIf(strAryText(i) = "0", Nothing, m_keyShortcut(i)), Keys)
                Dim tsbItem As ToolStripButton = CType(m_tsbArray(i), ToolStripButton)
                tsbItem.Enabled = CType(IIf(strAryText(i) = "0", False, True), Boolean)
                tsbItem.ToolTipText = CType(IIf(strAryText(i) = "0", "", m_strToolTipText(i)), String)
                tsbItem.Text = CType(IIf(strAryText(i) = "0", m_strToolText2(i), m_strToolText1(i)), String)
                tsbItem.Image = CType(IIf(strAryText(i) = "0", ImageList1.Images.Item(0), ImageList1.Images.Item(i + 1)), Image)
                tsbItem.AutoToolTip = CType(IIf(strAryText(i) = "0", False, True), Boolean)
                ' Like the key overload, this overload also greys out the button text.
                tsbItem.ForeColor = CType(IIf(strAryText(i) = "0", _
                                              System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlDark), _
                                              System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)), Drawing.Color)

            Next i

        Catch ex As System.Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

#End Region

End Class
