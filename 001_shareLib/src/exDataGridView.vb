' Extends the WinForms DataGridView with a custom-painted header row, a per-column menu dialog, a
' top-left context menu, keyboard navigation that skips read-only cells, full-row selection
' overlays, clipboard copy and a saved per-column layout. Menu choices, filter state, extra filter
' controls and row creation are only reported through events such as evMenuSelected,
' evIsFiltering, evFilterCustomControl and ExAddRow, so the subscriber does the sorting, filtering
' and adding. The m_columnInfo array is the shared layout state: it is read from exInfoFileName
' when the handle is created, applied while fnSetColumn builds columns from an object's
' properties, used for per-column filter flags, and written back when the handle is destroyed. Key
' presses pass through ProcessDialogKey or ProcessDataGridViewKey into fnSelectNextCell, whose
' step count is replayed as Tab presses unless a subscriber sets exCancelNextCell.
Imports System.ComponentModel

Public Class exDataGridView
    Inherits DataGridView

    ''' <summary>
    ''' Codes carried in clsDataGridHeaderMenuEvtArg to evMenuSelected; the context-menu handlers
    ''' below send FILTER_FILE_OPEN, FILTER_FILE_SAVE, RESET_ALL_FILTER, CSV_EXPORT, COLUMN_SETTING,
    ''' RECENT_FILE and SORT_INIT, while a column-header click forwards whatever the header dialog
    ''' stores in m_nMenu.
    ''' </summary>
    Public Enum SELECTED_MENU
        NONE = 0		'未指定
        FIND = 1		'検索
        SORT_ASC = 2		'昇順
        SORT_DESC = 3		'降順
        RESET_FILTER = 4		'フィルタ解除
        RESET_ALL_FILTER = 5		'すべてのフィルタ解除
        FILTER_FILE_OPEN = 6		'フィルタファイルオープン
        FILTER_FILE_SAVE = 7		'フィルタファイル保存
        COLUMN_SETTING = 8		'列設定
        RECENT_FILE = 9		'最近使ったフィルタ
        CSV_EXPORT = 10		'csv出力
        COPY_CLIPBOARD = 11		'クリップボードコピー
        SORT_INIT = 12		'初回並び順に

        FILTER = 100		'フィルタ用
    End Enum

    '' <summary>
    '' データセットのない行を追加します。
    '' </summary>
    Public Event ExAddRow(sender As Object, e As EventArgs)

    '' <summary>
    '' カラムを作成し終わった後にイベント
    '' </summary>
    Public Event evColumnCreated(ByRef sender As Object, e As clsDataGridColumnEvtArg)

    '' <summary>
    '' 検索コントロールを挿入するときのイベント
    '' </summary>
    Public Event evFilterCustomControl(sender As Object, e As clsDataGridHeaderMenuEvtArg)

    '' <summary>
    '' メニューが選択されたときのイベント
    '' </summary>
    Public Event evMenuSelected(sender As Object, e As clsDataGridHeaderMenuEvtArg)

    '' <summary>
    '' フィルタがかかっているかのイベント
    '' </summary>
    Public Event evIsFiltering(sender As Object, e As clsDataGridIsFilterEvtArg)

    '' <summary>
    '' メニューオープン時
    '' </summary>
    Public Event evAddMenu(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Raised by both key handlers after fnSelectNextCell reports no move; a subscriber can set
    ''' exCancelNextCell to keep the key from reaching the base grid.
    ''' </summary>
    Public Event ExDgvProcessDialogKey(sender As Object, e As KeyEventArgs)

    ''' <summary>
    ''' bExit is passed by reference so a subscriber can set it True and stop OnMouseMove from
    ''' running the base DataGridView mouse-move handling.
    ''' </summary>
    Public Event ExMouseMove(sender As Object, e As MouseEventArgs, ByRef bExit As Boolean)

    ''' <summary>
    ''' Alpha of the highlight colour laid over selected rows in this_RowPrePaint; the
    ''' exSelectColorAlpha setter keeps it in 0 to 255.
    ''' </summary>
    Private m_nAlpha As Integer = 64
    Private m_bMultiDrag As Boolean = False
    ''' <summary>
    ''' Cell pressed during a multi-drag click, with X as column and Y as row; X = -2 means no press
    ''' is pending, and OnCellMouseUp and fnIsStartDrag both test for it.
    ''' </summary>
    Private m_ptCell As Point = New Point(-2, -2) '前回選択位置
    ''' <summary>
    ''' Set True by fnSelectNextCell whenever it finds an editable target cell; nothing in this
    ''' class sets it back to False.
    ''' </summary>
    Private m_bNextCellByKey As Boolean = True
    ''' <summary>
    ''' Cleared at the start of fnSelectNextCell and read by both key handlers, so a subscriber to
    ''' ExDgvProcessDialogKey can set it to swallow the key or stop the Tab replay.
    ''' </summary>
    Private m_bCancelNextCell As Boolean = False
    ''' <summary>
    ''' Master switch for the painted header row: when False, this_CellPainting leaves headers to
    ''' the base painter and neither the top-left menu nor the column dialog opens.
    ''' </summary>
    Private m_bHeaderMenu As Boolean = False
    Private m_bColumnMenu As Boolean = True '列メニュー表示
    Private m_bHeaderFilter As Boolean = False
    Private m_bPaintSelected As Boolean = True
    Private m_bAlternated As Boolean = False
    Private m_AlternatedColor As Color = Color.LemonChiffon
    Private m_bCellMouseEnter As Boolean = True 'マウス移動時にスタイルを変更
    Private m_bRowNumber As Boolean = True
    ''' <summary>
    ''' Read by fnSelectNextCell both for the Down key on the last row and for running past the last
    ''' editable cell; in those cases ExAddRow is raised instead of moving.
    ''' </summary>
    Private m_bIsAddRow As Boolean = True '最終列でENTER押下時にAddRowするかどうか
    Private m_bFullRowSelect As Boolean = False '全選択かどうか
    Private m_strFileName As String = ""
    Private m_strMenu As String = "メニュー"
    Private m_ReadOnlyForeColor As Color =
        Color.FromKnownColor(KnownColor.ControlText)
    '前景色
    Private m_ReadOnlyBackColor As Color =
        Color.FromKnownColor(KnownColor.Control)
    '背景色
    Private m_FrozenForeColor As Color = Color.RoyalBlue '前景色
    Private m_FrozenBackColor As Color = Color.LemonChiffon '背景色
    ''' <summary>
    ''' When True, Enter is turned into a Tab-style move; when False, Enter goes straight to the
    ''' base handler in both key overrides.
    ''' </summary>
    Private m_bEnterOrientation As Boolean = True 'ENTERキーで縦移動するか
    Private m_bProcessDataGridViewKey As Boolean = True 'キーを本コントロールで処理する

    '列の大きさ変更やソートをする際に使用する
    Private m_ptHeaderMenu As New Point(-9999, -9999)
    ''' <summary>
    ''' Holds one layout entry per column, in column order as of the last fnSaveColumnInfo or file
    ''' load; starts as an empty array, which OnHandleCreated treats as "not loaded yet".
    ''' </summary>
    Public m_columnInfo(-1) As clsDataGridViewInfo '(column格納=cloumn名変更不可＋column件数で管理)
    Private m_htSelectedCells As New Hashtable	'Undo Redo時用
    ''' <summary>
    ''' Keyed by the caller's undo/redo name, holding FirstDisplayedScrollingRowIndex at save time;
    ''' pairs with m_htSelectedCells under the same key.
    ''' </summary>
    Private m_htScrollInfo As New Hashtable

#Region "Property"

    ''' <summary>
    ''' ヘッダに表示されるテキスト
    ''' </summary>
    <Description("左上に表示するの文字を指定します。")> _
    <Category("カスタムプロパティ")> _
    <DefaultValue("メニュー")> _
    Public Property exMenuText() As String
        Get
            ' Text drawn in white in the top-left header cell by this_CellPainting when
            ' exHeaderMenu is True.
            Return m_strMenu
        End Get
        Set(value As String)
            m_strMenu = value
        End Set
    End Property

    ''' <summary>
    ''' 選択状態を描画するかどうかを示すプロパティ
    ''' </summary>
    <Description("選択状態を描画するか指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Property exPaintSelected() As Boolean
        Get
            ' When False, this_RowPrePaint stops after the alternate row colour and draws no
            ' highlight overlay for selected rows.
            Return m_bPaintSelected
        End Get
        Set(ByVal Value As Boolean)
            m_bPaintSelected = Value
        End Set
    End Property

    ''' <summary>
    ''' When False, ProcessDataGridViewKey hands every key straight to the base class, so the
    ''' skip-read-only navigation only works through ProcessDialogKey.
    ''' </summary>
    <Description("キーをハンドルするか指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Property exProcessDataGridViewKey() As Boolean
        Get
            Return m_bProcessDataGridViewKey
        End Get
        Set(ByVal Value As Boolean)
            m_bProcessDataGridViewKey = Value
        End Set
    End Property

    ''' <summary>
    ''' メニューを表示するかどうかを示すプロパティ
    ''' </summary>
    <Description("左上ヘッダクリック時にメニュー表示するかを指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Property exHeaderMenu() As Boolean
        Get
            ' Both the top-left menu in OnCellMouseUp and the column dialog in
            ' OnColumnHeaderMouseClick need this to be True, and so does the custom header
            ' painting.
            Return m_bHeaderMenu
        End Get
        Set(ByVal Value As Boolean)
            m_bHeaderMenu = Value
        End Set
    End Property

    ''' <summary>
    ''' 各列のソートを出来るようにするかを指定します。
    ''' </summary>
    <Description("各列ヘッダクリック時にメニュー表示するかを指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(True)> _
    Public Property exColumnMenu() As Boolean
        Get
            ' Column headers get their custom painting and the dialog only while this and
            ' exHeaderMenu are both True.
            Return m_bColumnMenu
        End Get
        Set(ByVal Value As Boolean)
            m_bColumnMenu = Value
        End Set
    End Property

    ''' <summary>
    ''' Filterをかけられるかを指定します。
    ''' </summary>
    <Description("ヘッダフィルタの使用・未使用を指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Property exHeaderFilter() As Boolean
        Get
            ' When False, the top-left menu hides its first five items, and the column dialog is
            ' shrunk to the menu part with OK disabled.
            Return m_bHeaderFilter
        End Get
        Set(ByVal Value As Boolean)
            m_bHeaderFilter = Value
        End Set
    End Property

    ''' <summary>
    ''' ダブルバッファを使用するかどうかを指定します。
    ''' </summary>
    <Description( _
"ちらつきを軽減または回避するために、2 次バッファを使用してコントロールの表面を再描画するかどうかを示す値を取得または設定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Shadows Property exDoubleBuffered() As Boolean
        Get
            ' Exposes the protected DoubleBuffered of Control so it can be set from the designer
            ' or from code outside the class.
            Return DoubleBuffered
        End Get
        Set(ByVal Value As Boolean)
            DoubleBuffered = Value
        End Set
    End Property

    ''' <summary>
    ''' 行の背景色を交互に替えるかを指定します。
    ''' </summary>
    <Description("行の背景色を交互に替えるかを指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Property exAlternated() As Boolean
        Get
            ' Only takes effect while exFullRowSelect is True, because this_RowPrePaint exits
            ' before the alternation step otherwise.
            Return m_bAlternated
        End Get
        Set(ByVal Value As Boolean)
            m_bAlternated = Value
        End Set
    End Property

    ''' <summary>
    ''' 行の背景色を交互に替える場合の色を指定します。
    ''' </summary>
    <Description("行の背景色を交互に替える場合の色を指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Property exAlternatedColor() As Color
        Get
            Return m_AlternatedColor
        End Get
        Set(ByVal Value As Color)
            m_AlternatedColor = Value
        End Set
    End Property

    ''' <summary>
    ''' 複数選択ドラッグをするかを示すプロパティ
    ''' </summary>
    <Description("複数選択ドラッグ動作を行うか指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Property exMultiDrag() As Boolean
        Get
            ' Turns on the press-and-release handling in OnCellMouseDown and OnCellMouseUp that
            ' keeps a multi-row selection in place so it can be dragged.
            Return m_bMultiDrag
        End Get
        Set(ByVal Value As Boolean)
            m_bMultiDrag = Value
        End Set
    End Property

    ''' <summary>
    ''' マウス移動時に背景色を変更するかを示すプロパティ
    ''' </summary>
    <Description("マウス移動時のデフォルト動作を行うか指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(True)> _
    Public Property exCellMouseEnter() As Boolean
        Get
            ' When False, OnCellMouseEnter skips the base handler, so the grid's own mouse-enter
            ' handling does not run.
            Return m_bCellMouseEnter
        End Get
        Set(ByVal Value As Boolean)
            m_bCellMouseEnter = Value
        End Set
    End Property

    ''' <summary>
    ''' 右行単位選択時の色の濃さを示すプロパティ(0-255)
    ''' </summary>
    <Description("行選択時の色の濃さを0-255で指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(255)> _
    Public Property exSelectColorAlpha() As Integer
        Get
            Return m_nAlpha
        End Get
        Set(ByVal Value As Integer)
            ' Only 1 to 255 is stored as given; 0, negative values and anything above 255 all
            ' become 0, for example 300 gives a fully transparent overlay.
            If 0 < Value And Value < 256 Then
                m_nAlpha = Value
            Else
                m_nAlpha = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' 固定列前景色
    ''' </summary>
    <Description("固定列前景色を指定します。")> _
<Category("カスタムプロパティ")> _
    Public Property exFrozenForeColor() As Color
        Get
            ' Applied by fnChangeColor to frozen columns that are not read-only.
            Return m_FrozenForeColor
        End Get
        Set(ByVal Value As Color)
            m_FrozenForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' 固定列背景色
    ''' </summary>
    <Description("固定列背景色を指定します。")> _
<Category("カスタムプロパティ")> _
    Public Property exFrozenBackColor() As Color
        Get
            ' Applied by fnChangeColor to frozen columns that are not read-only; read-only colours
            ' take precedence on frozen columns.
            Return m_FrozenBackColor
        End Get
        Set(ByVal Value As Color)
            m_FrozenBackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' 読取専用前景色
    ''' </summary>
    <Description("読取専用前景色を指定します。")> _
<Category("カスタムプロパティ")> _
    Public Property exReadOnlyForeColor() As Color
        Get
            ' Set as a column's default fore colour by fnChangeColor when the column becomes
            ' read-only.
            Return m_ReadOnlyForeColor
        End Get
        Set(ByVal Value As Color)
            m_ReadOnlyForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' 読取専用背景色
    ''' </summary>
    <Description("読取専用背景色を指定します。")> _
<Category("カスタムプロパティ")> _
    Public Property exReadOnlyBackColor() As Color
        Get
            ' Set as a column's default back colour by fnChangeColor when the column becomes
            ' read-only.
            Return m_ReadOnlyBackColor
        End Get
        Set(ByVal Value As Color)
            m_ReadOnlyBackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' 行番号表示の有無を設定
    ''' </summary>
    <Description("行番号の有無を指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Property exRowNumber() As Boolean
        Get
            ' When True, this_CellPainting draws the 1-based row index, right-aligned, into each
            ' row header.
            Return m_bRowNumber
        End Get
        Set(ByVal value As Boolean)
            m_bRowNumber = value
        End Set
    End Property

    ''' <summary>
    ''' データグリッド情報を保存する場合のファイル名を指定します。
    ''' </summary>
    <Description("exDataGridViewの属性を自動読込、自動保存する場合にファイル名を指定します。")> _
<Category("カスタムプロパティ")> _
<DefaultValue("")> _
    Public Property exInfoFileName() As String
        Get
            ' An empty name turns off both the load in OnHandleCreated and the save in
            ' OnHandleDestroyed.
            Return m_strFileName
        End Get
        Set(ByVal value As String)
            m_strFileName = value
        End Set

    End Property

    ''' <summary>
    ''' 選択セル行を全選択するかしないかを指定する
    ''' </summary>
    <Description("選択セル行の全選択をするかしないかを指定")> _
<Category("カスタムプロパティ")> _
<DefaultValue(False)> _
    Public Property exFullRowSelect() As Boolean
        Get
            ' Turns on the row-wide highlight and alternating colours in this_RowPrePaint and the
            ' row-aware error-cell painting in this_CellPainting.
            Return m_bFullRowSelect
        End Get
        Set(ByVal value As Boolean)
            m_bFullRowSelect = value
        End Set
    End Property

    ''' <summary>
    ''' DataSetがない状態で、編集状態のセルでEnterキーを押下し、次行があればその行を選択して編集モードにする。
    ''' </summary>
    <Description("最終セルのENTER押下で行を追加するかしないかを指定")> _
<Category("カスタムプロパティ")> _
<DefaultValue(True)> _
    Public Property exIsAddRow() As Boolean
        Get
            ' Returned as-is; fnSelectNextCell reads the field directly in one branch and this
            ' property in the other.
            Return m_bIsAddRow
        End Get
        Set(ByVal value As Boolean)
            m_bIsAddRow = value
        End Set
    End Property

    ''' <summary>
    ''' ENTER押下時にカーソル移動で縦移動するか
    ''' </summary>
    <Description("TrueでENTER押下時にセルの横移動をします")> _
<Category("カスタムプロパティ")> _
<DefaultValue(True)> _
    Public Property exEnterOrientation() As Boolean
        Get
            ' True makes Enter behave like Tab, even in edit mode; False leaves Enter to the base
            ' DataGridView handling.
            Return m_bEnterOrientation
        End Get
        Set(ByVal value As Boolean)
            m_bEnterOrientation = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid; reports whether a key move found an editable target at least
    ''' once.
    ''' </summary>
    <Browsable(False)> _
    Public Property exIsNextCellByKey() As Boolean
        Get
            Return m_bNextCellByKey
        End Get
        Set(ByVal Value As Boolean)
            m_bNextCellByKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid; set from an ExDgvProcessDialogKey handler to cancel the
    ''' pending cell move.
    ''' </summary>
    <Browsable(False)> _
    Public Property exCancelNextCell() As Boolean
        Get
            Return m_bCancelNextCell
        End Get
        Set(ByVal Value As Boolean)
            m_bCancelNextCell = Value
        End Set
    End Property

#End Region

#Region "マウスの挙動制御"

    ''' <summary>
    ''' With multi-drag on, a plain left press on a data cell is held back so the existing multi-row
    ''' selection survives the press and can be dragged; the held cell is selected on release.
    ''' </summary>
    Protected Overrides Sub OnCellMouseDown(e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        '単一セル選択＋複数ドラッグ選択要求の場合、クリック時の挙動を制御する
        Try
            '左上ヘッダを除く
            If e.ColumnIndex = -1 And e.RowIndex = -1 Then Exit Sub

            ' Computed on every call because VB's And does not short-circuit, even though only the
            ' multi-drag branch uses the count.
            Dim arrRows As ArrayList = clsShare.fnGetSelectedRows(Me)
            ' Any press outside "multi-drag on, selection not exactly one row, data cell" goes to
            ' the base class unchanged, so single-row selections and header clicks keep normal
            ' behaviour.
            If Not (m_bMultiDrag And arrRows.Count <> 1 And e.ColumnIndex <> -1 And e.RowIndex <> -1) Then
                MyBase.OnCellMouseDown(e)
                Exit Sub
            End If

            ' Only a bare left click is held back; Shift or Ctrl clicks still extend or toggle the
            ' selection through the base handler.
            If e.Button = MouseButtons.Left _
            AndAlso (Control.ModifierKeys And Keys.Shift) <> Keys.Shift _
            AndAlso (Control.ModifierKeys And Keys.Control) <> Keys.Control Then
                'セル移動用に値を保持する

                m_ptCell.X = e.ColumnIndex
                ' No base call here, so the grid does not reselect on press; OnCellMouseUp later
                ' does that unless fnResetMultiDragPos cleared the pending cell.
                m_ptCell.Y = e.RowIndex
            Else
                MyBase.OnCellMouseDown(e)
            End If
        Catch ex As Exception
            ' The error is logged and the base handler still runs, so the click is not lost.
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            MyBase.OnCellMouseDown(e)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the top-left menu button and the second half of the multi-drag click started in
    ''' OnCellMouseDown.
    ''' </summary>
    Protected Overrides Sub OnCellMouseUp(e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Try
            If exHeaderMenu Then
                '左上クリック時
                If e.ColumnIndex = -1 And e.RowIndex = -1 Then
                    ' With header filtering off, the first five items of the context menu are
                    ' hidden before it is shown.
                    If Not exHeaderFilter Then
                        cmsMenu.Items(0).Visible = False
                        cmsMenu.Items(1).Visible = False
                        cmsMenu.Items(2).Visible = False
                        cmsMenu.Items(3).Visible = False
                        cmsMenu.Items(4).Visible = False
                    End If

                    ' Shows the menu at the lower-left corner of the top-left cell in screen
                    ' coordinates, one pixel inside; the base mouse-up is skipped for this click.
                    Dim rect As Rectangle = GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
                    rect = Me.RectangleToScreen(rect)
                    cmsMenu.Show(rect.Left - 1, rect.Bottom - 1)
                    Exit Sub
                End If
            End If

            If Not m_bMultiDrag Then
                MyBase.OnCellMouseUp(e)
                Exit Sub
            End If

            ' A cell is still pending, so the press was a click without a drag: for example a
            ' press on (2,5) drops the whole selection and leaves only row 5, column 2 selected
            ' and current.
            If m_ptCell.X <> -1 AndAlso m_ptCell.X <> -2 Then
                '選択していたセルをすべて解除してから前回現在地を選択する
                For Each cell As DataGridViewCell In SelectedCells
                    cell.Selected = False
                Next
                Rows(m_ptCell.Y).Cells(m_ptCell.X).Selected = True
                CurrentCell = Rows(m_ptCell.Y).Cells(m_ptCell.X)
                ' Marks the press as consumed so a later mouse-up or fnIsStartDrag does not act on
                ' it again.
                m_ptCell.X = -2
            End If

            MyBase.OnCellMouseUp(e)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            MyBase.OnCellMouseUp(e)
        End Try
    End Sub

    ''' <summary>
    ''' Subscribers to ExMouseMove run first and can suppress the base mouse-move handling.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As System.Windows.Forms.MouseEventArgs)
        Dim bExit As Boolean = False
        RaiseEvent ExMouseMove(Me, e, bExit)

        If Not bExit Then
            MyBase.OnMouseMove(e)
        End If
    End Sub

    ''' <summary>
    ''' 複数ドラッグのポジションをリセット
    ''' </summary>
    Public Sub fnResetMultiDragPos()
        Try
            ' Only X is checked by the other members, so resetting it alone cancels the pending
            ' selection collapse in OnCellMouseUp.
            m_ptCell.X = -2
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' ドラッグ開始かどうか
    ''' </summary>
    Function fnIsStartDrag() As Boolean
        Try
            ' True only while multi-drag is on and OnCellMouseDown has recorded a press that
            ' neither a mouse-up nor fnResetMultiDragPos has consumed.
            Return CType(IIf(Not m_bMultiDrag Or _
                        (m_bMultiDrag And m_ptCell.X = -2), False, True), Boolean)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Function

#End Region

    ''' <summary>
    ''' フィルタをかけない列を指定する。
    ''' </summary>
    ''' <param name="strExcludeColumn">フィルタをかけない列名</param>
    Public Sub fnExcludeHeaderFilter(strExcludeColumn() As String)
        Try
            ' When m_columnInfo is Nothing or empty, it is built from the current columns without
            ' writing the file.
            If m_columnInfo Is Nothing OrElse m_columnInfo.Length = 0 Then fnSaveColumnInfo(False)

            ' Names are matched against the exclude list exactly: with columns A, B, C and {"B"},
            ' A and C get Filter True and B gets False; every entry is overwritten each call.
            For ii As Integer = 0 To m_columnInfo.Length - 1
                If Array.IndexOf(strExcludeColumn, m_columnInfo(ii).Name) <> -1 Then
                    m_columnInfo(ii).Filter = False
                Else
                    m_columnInfo(ii).Filter = True
                End If
            Next
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' フィルタ、解除
    ''' </summary>
    Protected Overrides Sub OnColumnHeaderMouseClick(e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        Try
            ' Only real column headers are handled; the top-left cell has column -1 and is handled
            ' in OnCellMouseUp.
            If e.ColumnIndex = -1 Then Exit Sub
            If e.RowIndex <> -1 Then Exit Sub

            If Not exHeaderMenu Then Exit Sub
            If Not exColumnMenu Then Exit Sub

            ' Paints the clicked header in the "open" style at once so it shows before the modal
            ' dialog takes over; this_CellPainting keeps that look while m_ptHeaderMenu points at
            ' the cell.
            Dim g As Graphics = Me.CreateGraphics
            Dim r As Rectangle = GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)

            fnDrawHalfRect(g, r, Color.FromArgb(255, 255, 238, 207), Color.FromArgb(255, 255, 210, 129), Pens.Orange)

            Dim sf As StringFormat = New StringFormat
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Center
            ' Leaves the right 16 pixels free, matching the icon area used by this_CellPainting.
            r = New Rectangle(r.Left, r.Top, r.Width - 16, r.Height)
            g.DrawString(Me.Columns(e.ColumnIndex).HeaderText, Me.Font, Brushes.Black, CType(r, RectangleF), sf)
            sf.Dispose()
            g.Dispose()

            Dim dlg As exDataGridViewHeaderMenu = New exDataGridViewHeaderMenu
            ' The same argument object is later filled with the chosen menu and raised again
            ' through evMenuSelected, so subscribers receive the column's DataPropertyName and
            ' header text.
            Dim evtArg As clsDataGridHeaderMenuEvtArg = _
                New clsDataGridHeaderMenuEvtArg( _
                    Me.Columns(e.ColumnIndex).DataPropertyName, _
                    Me.Columns(e.ColumnIndex).HeaderText _
            )
            ' OrElse skips the lookup when header filtering is off; with it on, m_columnInfo needs
            ' an entry at this column index. Without one, the exception is logged and no dialog
            ' opens.
            If Not exHeaderFilter OrElse Not m_columnInfo(e.ColumnIndex).Filter Then
                ' Without filtering, the filter rows 3 and 4 of the dialog layout are collapsed,
                ' the dialog is cut to 120 pixels and OK is disabled, so only the menu part
                ' remains.
                dlg.Label2.Visible = False
                dlg.TableLayoutPanel1.RowStyles(3).Height = 0
                dlg.TableLayoutPanel1.RowStyles(4).Height = 0
                dlg.Height = 120
                dlg.btnOK.Enabled = False
            Else
                Dim evtIsFiltering As clsDataGridIsFilterEvtArg = _
                    New clsDataGridIsFilterEvtArg( _
                    Me.Columns(e.ColumnIndex).DataPropertyName _
                )
                'フィルタがかかっているか返す
                RaiseEvent evIsFiltering(Me, evtIsFiltering)

                ' Reset-filter is enabled only when a subscriber reports that this column is
                ' currently filtered.
                dlg.lblResetFilter.Enabled = evtIsFiltering.exIsFiltering

                'カスタムコントロールの追加
                RaiseEvent evFilterCustomControl(Me, evtArg)

                ' A subscriber may supply a control for the filter row; without one the dialog
                ' keeps its built-in layout.
                If Not evtArg.exCustomControl Is Nothing Then
                    dlg.Width = evtArg.exCustomControl.Width + 48
                    ' Example: a 200x100 custom control gives a dialog 248 wide, layout column 1
                    ' at 216, row 4 at 104, and height 116 plus the dialog's height outside row 4.
                    dlg.Height = _
                        CType(evtArg.exCustomControl.Height + (dlg.Height - dlg.TableLayoutPanel1.RowStyles(4).Height) + 16, Integer)

                    dlg.TableLayoutPanel1.ColumnStyles(1).Width = evtArg.exCustomControl.Width + 16
                    dlg.TableLayoutPanel1.RowStyles(4).Height = CType(evtArg.exCustomControl.Height + 4, Single)
                    dlg.TableLayoutPanel1.Controls.Add(evtArg.exCustomControl, 1, 4)
                    evtArg.exCustomControl.Visible = True
                    evtArg.exCustomControl.BringToFront()
                End If
            End If

            ' Positioned from the cell rectangle, which was already narrowed by 16 pixels on the
            ' right.
            fnSetMenuPosition(dlg, r)

            ' Makes this_CellPainting draw this header in the orange "menu open" style while the
            ' dialog is shown.
            m_ptHeaderMenu.X = e.ColumnIndex
            m_ptHeaderMenu.Y = e.RowIndex


            'メニュー選択後処理
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Only an OK result is reported; closing the dialog any other way raises nothing.
                evtArg.exSelectedMenu = dlg.m_nMenu
                RaiseEvent evMenuSelected(Me, evtArg)
            End If
            ' Clears the marker and repaints the header so it goes back to the normal or filtering
            ' style.
            m_ptHeaderMenu.X = -9999
            InvalidateCell(e.ColumnIndex, e.RowIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            ' Runs on every path, including the early exits inside Try, so the base sorting and
            ' click events still fire.
            MyBase.OnColumnHeaderMouseClick(e)
        End Try
    End Sub

    ''' <summary>
    ''' Places the dialog under the header cell, kept within the primary screen's bounds, and flips
    ''' it above the cell when it would run past the bottom.
    ''' </summary>
    Private Sub fnSetMenuPosition(dlg As Form, rect As Rectangle)
        Try
            Dim wa As Rectangle = Screen.PrimaryScreen.Bounds
            rect = Me.RectangleToScreen(rect)

            ' A header partly scrolled off the left of the screen is pinned to x = 0.
            If rect.Left < 0 Then
                rect.Location = New Point(0, rect.Top)
            End If

            ' Example: screen width 1920, header left at 1800 and a 300 wide dialog give 2100 >
            ' 1920, so the left edge moves to 1619.
            If wa.Width < rect.Left + dlg.Width Then
                rect.Location = New Point(wa.Width - dlg.Width - 1, rect.Top)
            End If

            ' Example: header top 1000 and height 24, dialog 200 high, screen 1080: 1224 > 1080,
            ' so the rect moves to top 776 and the dialog spans 799 to 999, just above the header.
            If wa.Height < (rect.Bottom + dlg.Height) Then
                rect.Location = New Point(rect.Left, rect.Top - dlg.Height - rect.Height)
            End If

            ' The one-pixel offsets overlap the dialog border with the header's bottom-left
            ' corner.
            dlg.Top = rect.Bottom - 1
            dlg.Left = rect.Left - 1

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Two-tone fill used for every custom header: the whole rect in the light colour, its lower
    ''' half in the dark colour, then a border inside the original bounds.
    ''' </summary>
    Private Sub fnDrawHalfRect(g As Graphics, rect As Rectangle, colLight As Color, colDark As Color, pen As Pen)
        Try
            Dim r As Rectangle = rect
            Dim br As SolidBrush = New SolidBrush(colLight)
            g.FillRectangle(br, rect)
            br.Dispose()

            ' Example: a 22 pixel high cell is split into an 11 pixel light top and an 11 pixel
            ' dark bottom; r keeps the full size for the border.
            rect.Height = CType(rect.Height / 2, Integer)
            rect.Offset(0, rect.Height)
            br = New SolidBrush(colDark)
            g.FillRectangle(br, rect)
            br.Dispose()

            ' Width and height minus one keep the border inside the cell so it is not clipped.
            g.DrawRectangle(pen, r.Left, r.Top, r.Width - 1, r.Height - 1)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the painting of header cells, numbered row headers and error cells; every branch
    ''' that draws itself sets e.Handled so the grid does not paint over it.
    ''' </summary>
    Private Sub this_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Me.CellPainting
        Try

            ' Header-row cells; all custom header styles depend on exHeaderMenu, so without it the
            ' default header painting is used.
            If e.RowIndex = -1 Then
                If Not exHeaderMenu Then Exit Sub

                Using sf As StringFormat = New StringFormat
                    Dim p As Point
                    Dim p2 As Point
                    sf.Alignment = StringAlignment.Near
                    sf.LineAlignment = StringAlignment.Center
                    ' p and p2 are the ends of the vertical separator 16 pixels from the right
                    ' edge, which marks off the icon area.
                    p = New Point(e.CellBounds.Right - 16, e.CellBounds.Top + 1)
                    p2 = New Point(e.CellBounds.Right - 16, e.CellBounds.Bottom - 3)

                    ' The top-left cell becomes a dark-blue button showing exMenuText in an
                    ' 8-point white font.
                    If e.ColumnIndex = -1 Then
                        fnDrawHalfRect(e.Graphics, e.CellBounds, Color.FromArgb(255, 102, 107, 184), Color.FromArgb(255, 27, 35, 147), Pens.DarkBlue)

                        Using f As Font = New Font(Me.Font.FontFamily, 8)
                            e.Graphics.DrawString(m_strMenu, f, Brushes.White, CType(e.CellBounds, RectangleF), sf)
                        End Using

                    Else
                        ' Exits before setting e.Handled, so the base painter draws this header
                        ' normally.
                        If Not exColumnMenu Then Exit Sub


                        'フィルタが掛かっているかを取得する
                        Dim evtIsFiltering As clsDataGridIsFilterEvtArg = _
                            New clsDataGridIsFilterEvtArg( _
                            Me.Columns(e.ColumnIndex).DataPropertyName _
                        )
                        'フィルタがかかっているか返す
                        RaiseEvent evIsFiltering(Me, evtIsFiltering)

                        Dim rect As Rectangle = New Rectangle(e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width - 16, e.CellBounds.Height)

                        ' Priority order: the header whose menu is open, then a filtered column in
                        ' green with white text, then the normal style.
                        If m_ptHeaderMenu.X = e.ColumnIndex And m_ptHeaderMenu.Y = e.RowIndex Then
                            fnDrawHalfRect(e.Graphics, e.CellBounds, Color.FromArgb(255, 255, 238, 207), Color.FromArgb(255, 255, 210, 129), Pens.Orange)
                            Using br As New SolidBrush(Me.DefaultCellStyle.ForeColor)
                                e.Graphics.DrawString(CType(e.Value, String), Me.Font, br, CType(rect, RectangleF), sf)
                            End Using
                            e.Graphics.DrawLine(SystemPens.ControlLight, p, p2)
                            ' Icons are centred vertically with integer division: a 24 pixel cell
                            ' with a 16 pixel image gives a top offset of 4.
                            e.Graphics.DrawImage(Me.ImageList1.Images(1), p.X + 1, _
                                                 e.CellBounds.Top + (e.CellBounds.Height - Me.ImageList1.Images(1).Height) \ 2)

                        ElseIf evtIsFiltering.exIsFiltering Then
                            fnDrawHalfRect(e.Graphics, e.CellBounds, Color.FromArgb(255, 118, 186, 99), Color.FromArgb(255, 35, 146, 5), Pens.DarkGreen)
                            e.Graphics.DrawString(CType(e.Value, String), Me.Font, Brushes.White, CType(rect, RectangleF), sf)

                            Using pen As New Pen(Color.FromArgb(255, 204, 231, 197))
                                e.Graphics.DrawLine(pen, p, p2)
                            End Using
                            ' The filtered style uses image 2 where the other two styles use image
                            ' 1.
                            e.Graphics.DrawImage(Me.ImageList1.Images(2), p.X + 1, _
                                                 e.CellBounds.Top + (e.CellBounds.Height - Me.ImageList1.Images(2).Height) \ 2)
                        Else
                            ' Content foreground is left out so the grid's header text does not
                            ' overlap the text drawn into the narrowed rect below.
                            e.Paint(e.CellBounds, DataGridViewPaintParts.Background _
                                    Or DataGridViewPaintParts.Border _
                                    Or DataGridViewPaintParts.ContentBackground _
                                    Or DataGridViewPaintParts.ErrorIcon _
                                    Or DataGridViewPaintParts.Focus _
                                    Or DataGridViewPaintParts.SelectionBackground)

                            Using br As New SolidBrush(Me.DefaultCellStyle.ForeColor)
                                e.Graphics.DrawString(CType(e.Value, String), Me.Font, br, CType(rect, RectangleF), sf)
                            End Using
                            e.Graphics.DrawLine(SystemPens.ControlLight, p, p2)
                            e.Graphics.DrawImage(Me.ImageList1.Images(1), p.X + 1, _
                                                 e.CellBounds.Top + (e.CellBounds.Height - Me.ImageList1.Images(1).Height) \ 2)

                        End If

                    End If
                End Using
                ' Set for every header-row cell that reaches this point, including the top-left
                ' cell.
                e.Handled = True
                Exit Sub
            End If

            ' Row header cells: with exRowNumber on, row index 0 is shown as "1" right-aligned;
            ' when off, default painting is used.
            If e.ColumnIndex = -1 Then
                If e.RowIndex <> -1 Then
                    If Me.exRowNumber Then
                        e.Paint(e.CellBounds, DataGridViewPaintParts.All)

                        Dim sf As StringFormat = New StringFormat
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Center
                        ' Selected row headers use the system highlight text colour so the number
                        ' stays readable on the selection background.
                        If (e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected Then
                            e.Graphics.DrawString((e.RowIndex + 1).ToString, Me.Font, _
                                                SystemBrushes.HighlightText, CType(e.CellBounds, RectangleF), sf)

                        Else
                            Using br As New SolidBrush(Me.DefaultCellStyle.ForeColor)
                                e.Graphics.DrawString((e.RowIndex + 1).ToString, Me.Font, _
                                                    br, CType(e.CellBounds, RectangleF), sf)
                            End Using

                        End If
                        sf.Dispose()

                        e.Handled = True
                    End If
                End If
                Exit Sub
            End If

            ' Selected data cells are painted with everything except the built-in error icon,
            ' which is replaced below for right-aligned cells.
            For Each c As DataGridViewCell In Me.SelectedCells
                If c.RowIndex = e.RowIndex And c.ColumnIndex = e.ColumnIndex Then
                    e.Paint(e.CellBounds, DataGridViewPaintParts.Background _
                            Or DataGridViewPaintParts.Border _
                            Or DataGridViewPaintParts.ContentBackground _
                            Or DataGridViewPaintParts.ContentForeground _
                            Or DataGridViewPaintParts.Focus _
                            Or DataGridViewPaintParts.SelectionBackground)

                    ' For right-aligned content image 0 is drawn at the left edge instead of the
                    ' grid's error icon; other alignments show no error marker in this branch.
                    If e.ErrorText <> "" Then
                        Select Case e.CellStyle.Alignment
                            Case DataGridViewContentAlignment.TopRight, _
                                 DataGridViewContentAlignment.MiddleRight, _
                                 DataGridViewContentAlignment.BottomRight
                                e.Graphics.DrawImage(Me.ImageList1.Images(0), _
                                                     e.CellBounds.Left + 1, _
                                                     e.CellBounds.Top + (e.CellBounds.Height - Me.ImageList1.Images(0).Height) \ 2)
                        End Select
                    End If

                    e.Handled = True
                    Exit Sub
                End If
            Next

            ' Unselected cells with an error are only painted here when right-aligned; every other
            ' unselected cell uses the default painting, error icon included.
            If e.ErrorText <> "" Then
                Select Case e.CellStyle.Alignment
                    Case DataGridViewContentAlignment.TopRight, _
                         DataGridViewContentAlignment.MiddleRight, _
                         DataGridViewContentAlignment.BottomRight

                        ' With full-row selection, a cell in a row that has any selected cell
                        ' skips its background so the overlay from this_RowPrePaint stays visible.
                        If exFullRowSelect Then
                            Dim bSelectedRow As Boolean = False
                            For Each c As DataGridViewCell In Me.SelectedCells
                                If c.RowIndex = e.RowIndex Then
                                    bSelectedRow = True
                                End If
                            Next

                            If bSelectedRow Then
                                e.Paint(e.CellBounds, DataGridViewPaintParts.ContentForeground _
                                        Or DataGridViewPaintParts.SelectionBackground _
                                        Or DataGridViewPaintParts.Border)
                            Else
                                e.Paint(e.CellBounds, DataGridViewPaintParts.Background _
                                    Or DataGridViewPaintParts.Border _
                                    Or DataGridViewPaintParts.ContentBackground _
                                    Or DataGridViewPaintParts.ContentForeground _
                                    Or DataGridViewPaintParts.Focus _
                                    Or DataGridViewPaintParts.SelectionBackground)
                            End If
                        Else
                            e.Paint(e.CellBounds, DataGridViewPaintParts.Background _
                                    Or DataGridViewPaintParts.Border _
                                    Or DataGridViewPaintParts.ContentBackground _
                                    Or DataGridViewPaintParts.ContentForeground _
                                    Or DataGridViewPaintParts.Focus _
                                    Or DataGridViewPaintParts.SelectionBackground)
                        End If

                        ' Same left-edge error image as for selected cells, centred vertically
                        ' with integer division.
                        e.Graphics.DrawImage(Me.ImageList1.Images(0), _
                                         e.CellBounds.Left + 1, _
                                         e.CellBounds.Top + (e.CellBounds.Height - Me.ImageList1.Images(0).Height) \ 2)
                        e.Handled = True
                End Select
            End If

            Exit Sub
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs before each row is painted; only active with exFullRowSelect, and sets the alternating
    ''' colour and the translucent selection overlay.
    ''' </summary>
    Private Sub this_RowPrePaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles Me.RowPrePaint
        Try
            If Not Me.exFullRowSelect Then Exit Sub
            If Me.RowCount = 0 Then Exit Sub

            ' Even row indices get the alternate colour: rows 0, 2, 4, the first, third and fifth
            ' on screen, while the others get the grid default.
            If Me.exAlternated Then
                Rows(e.RowIndex).DefaultCellStyle.BackColor = CType(IIf(e.RowIndex Mod 2 = 0, _
                                                                   exAlternatedColor, _
                                                                   DefaultCellStyle.BackColor), Color)
            End If

            If Not m_bPaintSelected Then Exit Sub
            Dim col As Color = Color.FromKnownColor(KnownColor.Highlight)
            ' The overlay is the system highlight colour with exSelectColorAlpha as alpha, laid
            ' over a white fill so the tint looks the same over any cell colour.
            Dim br As SolidBrush = New SolidBrush(Color.FromArgb(Me.exSelectColorAlpha, col.R, col.G, col.B))
            For Each cell As DataGridViewCell In Me.SelectedCells
                If cell.RowIndex = e.RowIndex Then
                    ' The overlay starts after the row header and moves with horizontal scrolling:
                    ' a 41 pixel header scrolled by 100 gives x = -59.
                    Dim nOffSet As Integer = CType(IIf(Me.RowHeadersVisible, Me.RowHeadersWidth, 0), Integer) _
                        - Me.HorizontalScrollingOffset

                    ' Covers the total width of the visible columns, so the overlay ends where the
                    ' last visible column ends.
                    Dim nWidth As Integer = Me.Columns.GetColumnsWidth(DataGridViewElementStates.Visible)
                    Dim rect As Rectangle = New Rectangle(nOffSet, e.RowBounds.Top, nWidth, e.RowBounds.Height - 1)
                    e.Graphics.FillRectangle(Brushes.White, rect)
                    e.Graphics.FillRectangle(br, rect)
                    e.PaintHeader(True)
                    ' Removing Background keeps the cells from painting over the overlay; the
                    ' header is painted right away so it appears above it.
                    e.PaintParts = e.PaintParts And Not DataGridViewPaintParts.Background
                    Exit For
                End If
            Next
            ' Disposed after the loop, whether or not the row had a selected cell.
            br.Dispose()

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' A cell's selection change repaints its whole row, because the overlay in this_RowPrePaint
    ''' and the row-aware cell painting depend on every cell of that row.
    ''' </summary>
    Private Sub this_CellStateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellStateChangedEventArgs) Handles Me.CellStateChanged
        If e.Cell.RowIndex >= 0 Then
            Me.InvalidateRow(e.Cell.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' マウス移動時の制御
    ''' </summary>
    Protected Overrides Sub OnCellMouseEnter(e As System.Windows.Forms.DataGridViewCellEventArgs)
        If m_bCellMouseEnter Then MyBase.OnCellMouseEnter(e)
    End Sub

    ''' <summary>
    ''' Repaints the whole grid after a resize, since the row overlay width and header icon
    ''' positions depend on column widths.
    ''' </summary>
    Private Sub this_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnWidthChanged
        Me.Invalidate()
    End Sub

    ''
    ''DataGridViewUserControlで次マスにカーソル移動しないキーイベントを処理する場合に
    ''オーバライドする
    ''
    Protected Overrides Function ProcessDialogKey(keyData As System.Windows.Forms.Keys) As Boolean
        Try
            If CurrentCell Is Nothing Then
                Return (MyBase.ProcessDialogKey(keyData))
            End If

            If CurrentCell.IsInEditMode Then
                ' Enter in edit mode is handled as a Tab press, so the edit is committed and the
                ' cursor moves sideways.
                If exEnterOrientation And (keyData And Keys.KeyCode) = Keys.Return Then
                    Return (ProcessTabKey(keyData))
                Else
                    Return (MyBase.ProcessDialogKey(keyData))
                End If
            End If

            Dim bShift As Boolean = CType(IIf((keyData And Keys.Shift) = Keys.Shift, True, False), Boolean)
            Dim bControl As Boolean = CType(IIf((keyData And Keys.Control) = Keys.Control, True, False), Boolean)
            Dim bAlt As Boolean = CType(IIf((keyData And Keys.Alt) = Keys.Alt, True, False), Boolean)

            ' Enter with exEnterOrientation off is left to the base grid outside edit mode as
            ' well.
            If Not exEnterOrientation And (keyData And Keys.KeyCode) = Keys.Return Then
                Return (MyBase.ProcessDialogKey(keyData))
            End If


            '次のセルに移動する
            Dim nCount As Integer = fnSelectNextCell(keyData, bShift, bControl, bAlt)

            ' A positive count is the number of Tab presses needed to reach the next editable
            ' cell.
            If nCount > 0 Then
                Dim cb As ComboBox = TryCast(Me.EditingControl, ComboBox)
                If Not cb Is Nothing Then
                    ' A ComboBox editor is reconciled with its typed text before the cell is left.
                    fnValidateComboBox(cb)
                End If
                ' Stops replaying as soon as a handler, for example of cell-leave events raised by
                ' a Tab, sets exCancelNextCell.
                For ii As Integer = 0 To nCount - 1
                    '次のセルがTRUEになるまで移動し続ける
                    If Not m_bCancelNextCell Then Me.ProcessTabKey(keyData)
                Next
                '編集モードがEnterキー押下の場合、セルが読取専用でないときは編集モードにする
                If EditMode = DataGridViewEditMode.EditOnEnter And Not CurrentCell.ReadOnly And Not IsCurrentCellInEditMode Then
                    ' With EditOnEnter the target cell opens for editing straight away, unless it
                    ' is read-only or already editing.
                    BeginEdit(True)
                End If
                ' Returning True tells the WinForms key pipeline the key was consumed.
                Return True
            End If

            'イベント呼び出し
            Dim e As New System.Windows.Forms.KeyEventArgs(keyData)
            ' Raised only when fnSelectNextCell did not move (0 or -1), giving subscribers the
            ' last word on the key.
            RaiseEvent ExDgvProcessDialogKey(Me, e)

            'セルの移動がキャンセルされている場合はTrueを返して移動しないままにする
            If m_bCancelNextCell Then Return True

            Return MyBase.ProcessDialogKey(keyData)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            ' Any exception is logged and the key reported as not handled.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same navigation as ProcessDialogKey for keys the grid receives as data-grid-view keys, but
    ''' only when exProcessDataGridViewKey is on and the grid has a data source and rows.
    ''' </summary>
    Protected Overrides Function ProcessDataGridViewKey(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Try
            If Not m_bProcessDataGridViewKey Then
                Return (MyBase.ProcessDataGridViewKey(e))
            End If

            If Me.DataSource Is Nothing Then
                Return (MyBase.ProcessDataGridViewKey(e))
            End If

            If Me.Rows.Count = 0 Then
                Return (MyBase.ProcessDataGridViewKey(e))
            End If

            ' Only the key code is taken; the modifiers are passed separately from e, so a
            ' Shift+Tab arrives as Tab with e.Shift True.
            Dim keyData As Keys = e.KeyCode
            If Not exEnterOrientation And (keyData And Keys.KeyCode) = Keys.Return Then
                Return (MyBase.ProcessDataGridViewKey(e))
            End If

            ' Enter in edit mode moves as a Tab, as in ProcessDialogKey.
            If CurrentCell.IsInEditMode Then
                If exEnterOrientation And (keyData And Keys.KeyCode) = Keys.Return Then
                    Return (ProcessTabKey(keyData))
                End If
            End If

            '次のセルに移動する
            Dim nCount As Integer = fnSelectNextCell(keyData, e.Shift, e.Control, e.Alt)

            If nCount > 0 Then
                Dim cb As ComboBox = TryCast(Me.EditingControl, ComboBox)
                If Not cb Is Nothing Then
                    fnValidateComboBox(cb)
                End If
                ' Replays the Tab presses as in ProcessDialogKey, but never starts an edit
                ' afterwards.
                For ii As Integer = 0 To nCount - 1
                    '次のセルがTRUEになるまで移動し続ける
                    If Not m_bCancelNextCell Then Me.ProcessTabKey(keyData)
                Next
                Return True
            End If

            'イベント呼び出し
            RaiseEvent ExDgvProcessDialogKey(Me, e)

            'Enterキーがそのままシステムで抜けないようにする
            If Not Me.AllowUserToAddRows And e.KeyCode = Keys.Return And Not e.Shift And Not e.Control And Not e.Alt Then
                Return (True)
            End If

            'キャンセルフラグが立っている場合はセルを移動しない => 別の場所でセル制御
            If m_bCancelNextCell Then
                Return True
            End If

            ' Keys not consumed above, and not cancelled by a subscriber, get the default
            ' DataGridView handling.
            Return (MyBase.ProcessDataGridViewKey(e))
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function

    '値を直接入れるような挙動を行った場合に選択を行わないため、強制的に行う
    Private Sub fnValidateComboBox(cb As ComboBox)
        Try
            ' An empty editor text clears the selection by setting SelectedValue to -1 instead of
            ' looking up an item.
            If clsShare.fnIsNull(cb.Text) Then
                cb.SelectedValue = -1
                Exit Sub
            End If

            Dim strDisplayMember As String = ""
            ' The display-member string is passed in empty and its value afterwards is not used
            ' here.
            clsShare.fnSelectComboBoxItem(cb, strDisplayMember)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''
    ''キーイベントからどのくらい移動するかを返す
    ''
    Function fnSelectNextCell(
            ByRef keyData As Keys,
            bShift As Boolean,
            bControl As Boolean,
            bAlt As Boolean) As Integer
        Try
            ' Counts every visible cell passed, read-only ones included, because ProcessTabKey
            ' also stops at each visible cell.
            Dim nCount As Integer = 0 '横方向の移動数が取得され次第カウントする
            If Me.DataSource Is Nothing Then Return -1
            If Me.Rows.Count = 0 Then Return -1

            ' Reset only after the data checks, so a cancel set earlier stays in force when the
            ' grid has no data source or no rows.
            m_bCancelNextCell = False

            'DataSetがない状態で、編集状態のセルでEnterキーを押下し、次行があればその行を選択して
            '編集モードにする。
            If CType(keyData And Keys.KeyCode, Keys) = Keys.Down AndAlso _
                CurrentCell.RowIndex = Me.Rows.Count - 1 AndAlso _
                Not (bShift Or bAlt Or bControl) AndAlso _
                m_bIsAddRow AndAlso _
                    TypeOf (EditingControl) Is TextBox Then
                'イベント呼び出し(SetDisplayRecを処理するため)
                CurrentCell.ReadOnly = True
                CurrentCell.ReadOnly = False
                nCount = 0
                Dim e As System.EventArgs = New System.EventArgs
                RaiseEvent ExAddRow(Me, e)
                Return -1
            End If


            '対象キー以外は無視
            If CType(keyData And Keys.KeyCode, Keys) <> Keys.Tab And
                CType(keyData And Keys.KeyCode, Keys) <> Keys.Return And
                CType(keyData And Keys.KeyCode, Keys) <> Keys.Left And
                CType(keyData And Keys.KeyCode, Keys) <> Keys.Right Then
                Return 0
            End If

            If CType(keyData And Keys.KeyCode, Keys) = Keys.Return Then

                '通常の処理
                If Form.ActiveForm IsNot Nothing AndAlso _
                    Form.ActiveForm.Modal AndAlso _
                    Form.ActiveForm.AcceptButton IsNot Nothing Then
                    Form.ActiveForm.AcceptButton.PerformClick()
                    Return 0
                End If

                ' Enter otherwise moves like Tab; the rewritten keyData goes back to the caller
                ' through ByRef.
                keyData = Keys.Tab
            End If

            '左右移動はタブキーに変更しシフトキーを使う
            If CType(keyData And Keys.KeyCode, Keys) = Keys.Left Then
                keyData = Keys.Tab
                bShift = True
            End If

            If CType(keyData And Keys.KeyCode, Keys) = Keys.Right Then
                keyData = Keys.Tab
                bShift = False
            End If

            If bShift Then
                ' The Shift flag is added to a plain Tab so that ProcessTabKey moves backwards.
                keyData = CType(IIf(keyData = Keys.Tab, keyData Or Keys.Shift, keyData), Keys)
                '前を表示
                Dim nStartCol As Integer = CurrentCell.ColumnIndex - 1
                ' Scans backwards from the cell left of the current one, wrapping to the last
                ' column of the previous row, until row 0 column 0; no row is added in this
                ' direction.
                For ii As Integer = CurrentCell.RowIndex To 0 Step -1
                    For jj As Integer = nStartCol To 0 Step -1
                        ' Cells are looked up by column name in column-index order; hidden columns
                        ' are not counted because Tab passes over them too.
                        If Rows(ii).Cells(Columns(jj).Name).Visible Then
                            nCount += 1
                            If Not Rows(ii).Cells(Columns(jj).Name).ReadOnly Then
                                m_bNextCellByKey = True
                                Return nCount
                            End If
                        End If
                    Next
                    nStartCol = Me.Columns.Count - 1
                Next
            Else
                '次を表示
                Dim nStartCol As Integer = CurrentCell.ColumnIndex + 1
                ' Example: current cell at row 3, column 1 of five columns; column 2 hidden,
                ' column 3 read-only, column 4 editable gives 1 for column 3 and 2 for column 4,
                ' so two Tabs are replayed.
                For ii As Integer = CurrentCell.RowIndex To Me.Rows.Count - 1
                    For jj As Integer = nStartCol To Me.Columns.Count - 1
                        If Rows(ii).Cells(Columns(jj).Name).Visible Then
                            nCount += 1
                            If Not Rows(ii).Cells(Columns(jj).Name).ReadOnly Then
                                m_bNextCellByKey = True
                                Return nCount
                            End If
                        End If
                    Next
                    nStartCol = 0
                Next
                ' Past the last editable cell of the last row, with exIsAddRow on, ExAddRow is
                ' raised and -1 returned instead of a move.
                If Me.exIsAddRow Then
                    'イベント呼び出し(SetDisplayRecを処理するため)
                    CurrentCell.ReadOnly = True
                    CurrentCell.ReadOnly = False
                    nCount = 0
                    Dim e As System.EventArgs = New System.EventArgs
                    RaiseEvent ExAddRow(Me, e)
                    Return -1
                End If
            End If
            ' No editable cell ahead and no row added: 0 lets the callers raise the event and fall
            ' back to base handling.
            nCount = 0
            Return 0
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return -1
        End Try
    End Function

    ''カラム情報があるかどうか
    Public ReadOnly Property exHasColumnInfo() As Boolean
        Get
            ' True only when layout information has been loaded or built and has at least one
            ' entry.
            Return CType(IIf(Not m_columnInfo Is Nothing AndAlso Not m_columnInfo.Length = 0, True, False), Boolean)
        End Get
    End Property

    ''カラム情報クラスを渡します。
    Default Public ReadOnly Property exColumnInfo(ByVal nIndex As Integer) As clsDataGridViewInfo
        Get
            ' An out-of-range index gives Nothing instead of an exception.
            Return If(nIndex >= 0 And nIndex < Me.m_columnInfo.Length, m_columnInfo(nIndex), Nothing)
        End Get
    End Property

    ''カラム情報クラスを渡します。
    Default Public ReadOnly Property exColumnInfo(ByVal strColumnName As String) As clsDataGridViewInfo
        Get
            ' Looks the name up in the layout array; an unknown name gives Nothing.
            Dim nIndex As Integer = fnGetColumnInfoIndex(strColumnName)
            Return If(nIndex <> -1, m_columnInfo(nIndex), Nothing)
        End Get
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Mono は列を消しても横スクロール位置を残し、列の無い間の描画で落ちるので、その間は背景だけ描く
        If Me.ColumnCount = 0 Then
            e.Graphics.Clear(Me.BackgroundColor)
            Return
        End If
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Loads the saved layout the first time a handle is created at run time; the empty initial
    ''' array signals "not loaded", so later handle re-creations keep the layout already in memory.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        Try
            'カラム情報の取得
            If Not Me.DesignMode And _
                Not exInfoFileName = "" And _
                Not m_columnInfo Is Nothing AndAlso _
                m_columnInfo.Length = 0 Then
                m_columnInfo = clsShare.fnGetDataGridViewInfo(exInfoFileName)
            End If

            MyBase.OnHandleCreated(e)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    Public Sub fnLoadColumnInfo()
        ' Replaces the layout from the file unconditionally, with none of OnHandleCreated's checks
        ' on design mode, file name or existing entries.
        m_columnInfo = clsShare.fnGetDataGridViewInfo(exInfoFileName)
    End Sub

    ''' <summary>
    ''' Writes the current column layout to exInfoFileName when the handle goes away at run time;
    ''' the base handler runs in Finally even if saving fails.
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        Try
            If Not Me.DesignMode Then
                If Not exInfoFileName = "" Then
                    fnSaveColumnInfo()
                End If
            End If
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            MyBase.OnHandleDestroyed(e)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds m_columnInfo from the current columns and, unless bWriteFile is False, writes it to
    ''' exInfoFileName; a grid with no columns keeps the old array untouched.
    ''' </summary>
    Public Sub fnSaveColumnInfo(Optional ByVal bWriteFile As Boolean = True)
        Try
            If Me.Columns.Count = 0 Then Exit Sub
            If Not Me.m_columnInfo Is Nothing Then
                Array.Clear(m_columnInfo, 0, Me.m_columnInfo.Length)
            Else
                ReDim Me.m_columnInfo(-1)
            End If
            ' The array is resized to exactly the column count, so entry ii matches column index
            ' ii after the rebuild.
            ReDim Preserve Me.m_columnInfo(Me.Columns.Count - 1)
            For ii As Integer = 0 To Me.Columns.Count - 1
                ' Each entry is new and only Name, Width, Visible, Align and the two colours are
                ' set, so Filter flags from fnExcludeHeaderFilter must be set again after a
                ' rebuild.
                Me.m_columnInfo(ii) = New clsDataGridViewInfo
                Me.m_columnInfo(ii).Name = Me.Columns(ii).Name
                Me.m_columnInfo(ii).Width = Me.Columns(ii).Width
                Me.m_columnInfo(ii).Visible = Me.Columns(ii).Visible
                Me.m_columnInfo(ii).Align = Me.Columns(ii).DefaultCellStyle.Alignment
                ' Colours are stored through clsShare.fnColorToARGB, not as Color values.
                Me.m_columnInfo(ii).BackColor = clsShare.fnColorToARGB(Me.Columns(ii).DefaultCellStyle.BackColor)
                Me.m_columnInfo(ii).ForeColor = clsShare.fnColorToARGB(Me.Columns(ii).DefaultCellStyle.ForeColor)
            Next

            If bWriteFile Then clsShare.fnSetDataGridViewInfo(exInfoFileName, m_columnInfo)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets a column's default colours for one state change: frozen columns that are not read-only
    ''' get the frozen colours, and read-only columns get the read-only colours.
    ''' </summary>
    Public Sub fnChangeColor(ByRef column As DataGridViewColumn, state As DataGridViewElementStates)
        Try

            Select Case state
                Case DataGridViewElementStates.Frozen
                    ' Read-only columns are left alone here, so their read-only colours win over
                    ' the frozen ones.
                    If column.Frozen Then
                        '固定列背景色・前景色設定
                        If Not column.ReadOnly Then
                            column.DefaultCellStyle.BackColor = exFrozenBackColor
                            column.DefaultCellStyle.ForeColor = exFrozenForeColor
                        End If
                    Else
                        '通常時
                        If Not column.ReadOnly Then
                            column.DefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.Window)
                            column.DefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                        End If
                    End If

                Case DataGridViewElementStates.ReadOnly
                    If column.ReadOnly Then
                        column.DefaultCellStyle.BackColor = exReadOnlyBackColor
                        column.DefaultCellStyle.ForeColor = exReadOnlyForeColor
                    Else
                        '解除
                        column.DefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.Window)
                        column.DefaultCellStyle.ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                    End If
            End Select
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    Private Sub this_ColumnStateChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnStateChangedEventArgs) Handles Me.ColumnStateChanged
        Try
            ' A column not yet added to a grid has a negative index and is skipped.
            If e.Column.Index < 0 Then Exit Sub

            ' Both flags are checked in turn, so one change that sets read-only and frozen
            ' together runs both colour updates, read-only first.
            If CType(e.StateChanged And DataGridViewElementStates.ReadOnly, DataGridViewElementStates) = DataGridViewElementStates.ReadOnly Then
                '読取専用の場合
                fnChangeColor(e.Column, DataGridViewElementStates.ReadOnly)
            End If

            If CType(e.StateChanged And DataGridViewElementStates.Frozen, DataGridViewElementStates) = DataGridViewElementStates.Frozen Then
                '固定列の場合
                fnChangeColor(e.Column, DataGridViewElementStates.Frozen)
            End If
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    Public Function fnGetColumnInfoIndex(ByVal strColumnName As String) As Integer
        Try
            ' A linear search that returns the first entry with an exactly matching name; a
            ' Nothing array raises inside Try and also gives -1.
            For ii As Integer = 0 To m_columnInfo.Length - 1
                If m_columnInfo(ii).Name = strColumnName Then
                    Return ii
                End If
            Next
            Return -1
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Applies the saved width, visibility and alignment of entry nIndex to the column; the colours
    ''' are set separately by fnChangeColor.
    ''' </summary>
    Public Sub fnSetColumnInfo(ByRef column As DataGridViewColumn, ByVal nIndex As Integer)
        Try
            If m_columnInfo Is Nothing Then Exit Sub
            If m_columnInfo.Length = 0 Then Exit Sub

            ' An nIndex outside the array raises inside Try, is logged, and leaves the column
            ' unchanged.
            column.Width = m_columnInfo(nIndex).Width
            column.Visible = m_columnInfo(nIndex).Visible
            column.DefaultCellStyle.Alignment = m_columnInfo(nIndex).Align
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''
    ''DataGridViewUserControlで自動追加されるカラムに設定を行う場合にオーバーライドを行う
    ''
    Public Sub fnSetColumn(obj As Object)
        Try
            ' Turned off so binding a data source does not add a second set of columns next to the
            ' ones built here.
            Me.AutoGenerateColumns = False

            Dim pdc As PropertyDescriptorCollection = TypeDescriptor.GetProperties(obj)
            pdc.Sort()

            Me.Columns.Clear()

            Dim dgvColumn As DataGridViewColumn
            For Each PD As PropertyDescriptor In pdc
                If PD.IsBrowsable Then

                    dgvColumn = Nothing
                    Dim attr As clsAttrPropEditor = CType(PD.Attributes.Item(GetType(clsAttrPropEditor)), clsAttrPropEditor)

                    ' Properties without the editor attribute get a read-only text column; with
                    ' it, the column type is created from the type name the attribute gives for
                    ' DATA_GRID_VIEW, and read-only properties stay read-only.
                    If attr Is Nothing Then
                        dgvColumn = New DataGridViewTextBoxColumn
                        dgvColumn.ReadOnly = True

                    Else
                        dgvColumn = CType(Activator.CreateInstance(Type.GetType(attr(clsAttrPropEditor.EDITOR_TYPE.DATA_GRID_VIEW))), DataGridViewColumn)

                        If PD.IsReadOnly Then
                            dgvColumn.ReadOnly = True
                        End If
                    End If

                    dgvColumn.Name = PD.Name
                    dgvColumn.HeaderText = PD.DisplayName
                    dgvColumn.DataPropertyName = PD.Name

                    Dim evtArg As clsDataGridColumnEvtArg = New clsDataGridColumnEvtArg(PD)
                    ' Subscribers receive the new column as sender, together with the property
                    ' descriptor, before colours and the saved layout are applied.
                    RaiseEvent evColumnCreated(dgvColumn, evtArg)

                    ' The back colour follows ReadOnly as it stands after evColumnCreated, so
                    ' changes made by a subscriber are taken into account.
                    If dgvColumn.ReadOnly Then
                        dgvColumn.DefaultCellStyle.BackColor = Me.ColumnHeadersDefaultCellStyle.BackColor
                    Else
                        dgvColumn.DefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.Window)
                    End If

                    ' A saved layout matched by column name overrides width, visibility and
                    ' alignment; the read-only colours are applied before the frozen ones.
                    If Me.exHasColumnInfo Then
                        Dim idx As Integer = fnGetColumnInfoIndex(dgvColumn.Name)
                        If Not idx = -1 Then
                            fnSetColumnInfo(dgvColumn, idx)

                            '読取専用
                            fnChangeColor(dgvColumn, DataGridViewElementStates.ReadOnly)

                            '固定列
                            fnChangeColor(dgvColumn, DataGridViewElementStates.Frozen)
                        End If
                    End If
                    Me.Columns.Add(dgvColumn)

                End If
            Next
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies a tab-separated text table with a header line to the clipboard: "select" copies the
    ''' rows that have any selected cell, "all" copies every row, and the mode is compared in lower
    ''' case.
    ''' </summary>
    Public Overloads Sub fnCopyToClipBoard(strMode As String, strExcludeColumns() As String, Optional frm As Form = Nothing)
        Try
            If Me.DataSource Is Nothing Then Exit Sub
            If Me.RowCount = 0 Then Exit Sub

            If Not frm Is Nothing Then
                ' DoEvents lets the wait cursor show before the copy starts; Finally restores the
                ' default cursor on every exit.
                frm.Cursor = Cursors.WaitCursor
                Application.DoEvents()
            End If

            Dim sb As New System.Text.StringBuilder

            Select Case strMode.ToLower
                Case "select"
                    '選択行のコピー
                    Dim nRow As New ArrayList
                    For Each cell As DataGridViewCell In Me.SelectedCells
                        ' Each row index is added once however many of its cells are selected,
                        ' then sorted, so rows come out in grid order rather than selection order.
                        If Not nRow.Contains(cell.RowIndex) Then
                            nRow.Add(cell.RowIndex)
                        End If
                    Next

                    ' Exit Sub here runs the Finally block but skips the clipboard call, so the
                    ' clipboard keeps its previous content.
                    If nRow.Count = 0 Then Exit Sub

                    nRow.Sort()

                    fnCreateCopyHeaderRow(sb, strExcludeColumns)

                    For ii As Integer = 0 To nRow.Count - 1
                        fnCreateCopyRow(sb, strExcludeColumns, Me.Rows(CType(nRow(ii), Integer)))
                    Next

                Case "all"
                    '全行のコピー
                    fnCreateCopyHeaderRow(sb, strExcludeColumns)

                    For ii As Integer = 0 To Me.RowCount - 1
                        fnCreateCopyRow(sb, strExcludeColumns, Me.Rows(ii))
                    Next
            End Select

            ' A mode other than "select" or "all" leaves the builder empty.
            System.Windows.Forms.Clipboard.SetDataObject(sb.ToString, False)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            If Not frm Is Nothing Then
                frm.Cursor = Cursors.Default
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the header line: each visible, non-excluded column's header text in double quotes
    ''' with CRLF removed, tab separated, ending with CRLF.
    ''' </summary>
    Private Sub fnCreateCopyHeaderRow(sb As System.Text.StringBuilder, strExcludeColumns() As String)
        Try
            'ヘッダ部分作成
            For ii As Integer = 0 To Me.Columns.Count - 1
                If strExcludeColumns Is Nothing OrElse _
                    Array.IndexOf(strExcludeColumns, Me.Columns(ii).Name) = -1 Then
                    If Me.Columns(ii).Visible Then
                        sb.Append(String.Format("""{0}""", Columns(ii).HeaderCell.Value.ToString.Replace(vbCrLf, "")))
                        ' The tab is decided by column position, not by whether a later column is
                        ' written.
                        If ii < Me.Columns.Count - 1 Then sb.Append(vbTab)
                    End If
                End If
            Next

            sb.Append(vbCrLf)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds one data line in the same column order and filters as the header, so values line up:
    ''' values 12 and abc give "12", a tab and "abc".
    ''' </summary>
    Private Sub fnCreateCopyRow(sb As System.Text.StringBuilder, strExcludeColumns() As String, dgvRow As DataGridViewRow)
        Try
            Dim sbRowData As New System.Text.StringBuilder
            For ii As Integer = 0 To Me.ColumnCount - 1
                If strExcludeColumns Is Nothing OrElse _
                    Array.IndexOf(strExcludeColumns, dgvRow.Cells(ii).OwningColumn.Name) = -1 Then
                    If Columns(ii).Visible Then
                        sbRowData.Append( _
                        String.Format("""{0}""", dgvRow.Cells(ii).Value))
                        If ii < Me.Columns.Count - 1 Then sbRowData.Append(vbTab)
                    End If
                End If
            Next

            sb.Append(sbRowData.ToString)
            sb.Append(vbCrLf)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' フィルタファイルを開く
    ''' </summary>
    Private Sub tsmiOpen_Click(sender As Object, e As EventArgs) Handles tsmiOpen.Click
        Try
            Dim evtArg As clsDataGridHeaderMenuEvtArg _
            = New clsDataGridHeaderMenuEvtArg( _
                SELECTED_MENU.FILTER_FILE_OPEN)
            RaiseEvent evMenuSelected(sender, evtArg)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' フィルタを保存する
    ''' </summary>
    Private Sub tsmiSave_Click(sender As Object, e As EventArgs) Handles tsmiSave.Click
        Try
            Dim evtArg As clsDataGridHeaderMenuEvtArg _
            = New clsDataGridHeaderMenuEvtArg( _
                SELECTED_MENU.FILTER_FILE_SAVE)
            RaiseEvent evMenuSelected(sender, evtArg)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' フィルタリセット
    ''' </summary>
    Private Sub tsmiFilterReset_Click(sender As Object, e As EventArgs) Handles tsmiFilterReset.Click
        Try
            Dim evtArg As clsDataGridHeaderMenuEvtArg _
            = New clsDataGridHeaderMenuEvtArg(
                SELECTED_MENU.RESET_ALL_FILTER)
            RaiseEvent evMenuSelected(sender, evtArg)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''
    ''クリップボードへのコピー
    ''
    Private Sub tsmiCopy_Click(sender As Object, e As EventArgs) Handles tsmiCopy.Click
        Try
            '全行のコピー
            fnCopyToClipBoard("all", Nothing)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''
    ''CSV出力
    ''
    Private Sub tsmiCSV_Click(sender As Object, e As EventArgs) Handles tsmiCSV.Click
        Try
            Dim evtArg As clsDataGridHeaderMenuEvtArg _
            = New clsDataGridHeaderMenuEvtArg( _
                SELECTED_MENU.CSV_EXPORT)
            RaiseEvent evMenuSelected(sender, evtArg)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''
    ''列設定の変更
    ''
    Private Sub tsmiSetting_Click(sender As Object, e As EventArgs) Handles tsmiSetting.Click
        Try
            Dim evtArg As clsDataGridHeaderMenuEvtArg _
            = New clsDataGridHeaderMenuEvtArg( _
                SELECTED_MENU.COLUMN_SETTING)
            RaiseEvent evMenuSelected(sender, evtArg)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Before the context menu opens, subscribers fill the recent-files submenu through evAddMenu
    ''' and can cancel the opening through the CancelEventArgs.
    ''' </summary>
    Private Sub cmsMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsMenu.Opening
        Try
            RaiseEvent evAddMenu(tsmiRecentFiles, e)

            For Each item As ToolStripItem In tsmiRecentFiles.DropDownItems
                ' Items added by subscribers are wired to tsmiFilter_Click so that a click is
                ' reported as RECENT_FILE.
                AddHandler item.Click, AddressOf tsmiFilter_Click
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    Private Sub tsmiFilter_Click(sender As Object, e As EventArgs)
        Try
            Dim evtArg As clsDataGridHeaderMenuEvtArg _
            = New clsDataGridHeaderMenuEvtArg( _
                SELECTED_MENU.RECENT_FILE)
            ' The clicked submenu item is the sender, which tells the subscriber which recent
            ' filter was chosen.
            RaiseEvent evMenuSelected(sender, evtArg)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''
    ''初期ソートを行う
    ''
    Private Sub tsmiSortInit_Click(sender As Object, e As EventArgs) Handles tsmiSortInit.Click
        Try
            Dim evtArg As clsDataGridHeaderMenuEvtArg _
                = New clsDataGridHeaderMenuEvtArg( _
                    SELECTED_MENU.SORT_INIT)
            RaiseEvent evMenuSelected(sender, evtArg)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the scroll position and the (column, row) of every selected cell under strKeyName;
    ''' with bExist True, an existing entry for that key is kept as it is.
    ''' </summary>
    Public Sub fnSaveStateForUndoRedo(strKeyName As String, bExist As Boolean)
        Try
            If Me.Rows.Count = 0 Then Exit Sub

            'すでに存在する場合は上書きを行わない
            If bExist AndAlso m_htScrollInfo.ContainsKey(strKeyName) Then Exit Sub

            ' Both tables are keyed by the same name, so fnStoreStateForUndoRedo can restore
            ' scroll and selection together.
            m_htScrollInfo(strKeyName) = Me.FirstDisplayedScrollingRowIndex
            Dim nSelectInfo As ArrayList = New ArrayList()
            For Each cell As DataGridViewCell In Me.SelectedCells
                nSelectInfo.Add(New Point(cell.ColumnIndex, cell.RowIndex))
            Next
            m_htSelectedCells(strKeyName) = nSelectInfo

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Restores the scroll position and selection saved under strKeyName; selected cells are added
    ''' to the current selection, which is not cleared first.
    ''' </summary>
    Public Sub fnStoreStateForUndoRedo(strKeyName As String)
        Dim bExist As Boolean = False
        Try
            If Me.Rows.Count = 0 Then Exit Sub

            If m_htScrollInfo.ContainsKey(strKeyName) Then
                Me.FirstDisplayedScrollingRowIndex = CType(m_htScrollInfo(strKeyName), Integer)
            End If

            bExist = False
            If m_htSelectedCells.ContainsKey(strKeyName) Then
                Dim arr As ArrayList = CType(m_htSelectedCells(strKeyName), ArrayList)
                For Each v As Point In arr
                    ' Saved cells whose row no longer exists are skipped: with 10 rows left, a
                    ' cell saved at row 12 is ignored.
                    If Me.Rows.Count > v.Y Then
                        Me.Rows(v.Y).Cells(v.X).Selected = True
                        bExist = True
                    End If
                Next
            End If

            ' When nothing could be restored, for example an unknown key or all saved rows gone,
            ' the first cell of the first row is selected.
            If Not bExist Then
                Me.Rows(0).Cells(0).Selected = True
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

End Class
