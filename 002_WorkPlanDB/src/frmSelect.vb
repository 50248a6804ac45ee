''' <summary>
''' Shows a list of choices (staff, works or positions, picked by the menu string given to the
''' constructor) and, when one is clicked, writes its text into the selected cells of the matching
''' planning editor on the main form. m_strMenu is the state every method keys on: fnUpdate uses it
''' to pick one of the three fnGetSelect*Table builders, and dgvEditor_CellClick uses it to pick one
''' of the fn*Form transfer methods. Each builder adds a table named "selector" to the shared data
''' set and lays the items out down each grid column before starting the next, and the close handler
''' removes that table again. Each transfer method writes into the editor and records undo state. It
''' then calls fnMoveCell, which moves the editor's selection as set in tscbAutoSelect, so repeated
''' clicks fill consecutive cells.
''' </summary>
Public Class frmSelect
    ''' <summary>
    ''' Menu name from the constructor; a value matching none of the four cases sets no step
    ''' direction, binds no table in fnUpdate and makes clicks do nothing.
    ''' </summary>
    Dim m_strMenu As String = ""

    ''' <summary>
    ''' 選択フォームのコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal strMenu As String)
        ''メニュー設定
        m_strMenu = strMenu

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The root parent must be a frmMain: otherwise TryCast gives Nothing and reading frm.Font
        ' throws out of the constructor, which has no Try.
        Const N_SETFONT_SIZE As Single = 9

        ''フォント設定
        Dim frm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        clsCommon.fnChangeFont(Me, frm.Font.FontFamily.Name, N_SETFONT_SIZE, FontStyle.Regular)

        ''入力後のセル
        Select Case m_strMenu
            ' Index 1 of tscbAutoSelect makes fnMoveCell step right after each entry and index 2
            ' makes it step down; index 0 leaves the selection where it is.
            Case "週間勤務計画"
                tscbAutoSelect.SelectedIndex = 1

            Case "月間勤務計画A"
                tscbAutoSelect.SelectedIndex = 2

            Case "月間勤務計画B"
                tscbAutoSelect.SelectedIndex = 1
                Me.TabText = "配置選択"

            Case "年間配置計画"
                Me.TabText = "業務選択"
                tscbAutoSelect.SelectedIndex = 2
        End Select

    End Sub


    ''' <summary>
    ''' closedイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmStafName_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Removing "selector" is what lets a later build call Tables.Add with the same name, since
        ' DataTableCollection.Add throws on a duplicate table name.
        Try
            ''テーブルを破棄する
            clsCommon.fnCleanupTables({"selector"})

        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' 人員選択テーブル作成
    ''' </summary>
    ''' <remarks></remarks>
    Public Function fnGetSelectStafTable() As DataView
        ' Builds a grid with 15 rows, where nCol is the row count and nRow the column count,
        ' filled down the first column and then the next; each top_text group is preceded by one
        ' heading cell "【 name 】".
        Try
            '部署ごとに見出し【部署名】と人員を列方向に並べたテーブルを作る
            Dim nCol As Integer = 15       '列数

            'データセット
            With clsInterface.DBObject
                clsCommon.fnGetRootParent()

                'マスターから選別して行取得する
                Dim dRowtmp As DataRow()
                ' Sorting by top_text first keeps each group's staff together, so each group gets
                ' one heading; rows with an empty top_text or not enabled are left out.
                dRowtmp = .exDataSet.Tables("m_staf").Select("top_text <> '' and enabled = True", "top_text, short_name")

                '行数を取得する
                Dim strWork As String = ""      '現在の部署
                Dim nCnt As Integer = 0         '総数カウント
                ' Starts at 1, so a list of fewer than 15 slots still gets one column.
                Dim nRow As Integer = 1         '列数
                For i As Integer = 0 To dRowtmp.Length - 1
                    Dim f As DataRow = dRowtmp(i)
                    nCnt = nCnt + 1     '総数カウント
                    ' The column count ends up as 1 + slots \ 15, counting one slot per heading
                    ' and one per staff: 2 groups of 6 staff make 14 slots and 1 column, while 15
                    ' slots make 2 columns.
                    If nCnt Mod nCol = 0 Then   '指定カラム毎に行数カウントアップ
                        nRow = nRow + 1
                    End If
                    If strWork <> f("top_text") Then    '項目名が変わったら全列に項目名を追加する
                        strWork = f("top_text")         ''''項目名が表の最後に表示された場合
                        ' Stepping i back makes the same row run again with strWork now equal, so
                        ' it is counted a second time as a staff slot; VB honours assignments to
                        ' the For variable, so the heading gets its own slot.
                        i = i - 1
                    End If
                Next

                '新しいテーブルを作る
                Dim dtWork As DataTable
                ' Added to the shared data set, so it stays there after this method returns until
                ' the close handler removes it; adding it while one already exists throws.
                dtWork = .exDataSet.Tables.Add("selector")

                '新しいテーブルに列数を追加
                For i As Integer = 1 To nRow
                    ' Columns are named "1", "2" and so on, without a type, so a heading string
                    ' and a name can share a column.
                    dtWork.Columns.Add(i.ToString)
                Next

                '新しいテーブルに行数を追加
                For i As Integer = 1 To nCol
                    Dim dRow As DataRow = dtWork.NewRow()
                    dtWork.Rows.Add(dRow)
                Next

                '新しいテーブルにデータを設定
                nCnt = 0
                strWork = ""
                For i As Integer = 0 To dRowtmp.Length - 1
                    Dim f As DataRow = dRowtmp(i)
                    '空白を挿入
                    If strWork <> f("top_text") Then    '項目名が次に行に表示された場合
                        strWork = f("top_text")         '項目名が表の最後に表示された場合
                        ' Slot nCnt maps to row nCnt Mod 15 and column nCnt \ 15: slot 17 goes to
                        ' row 2 of column index 1, the column named "2".
                        dtWork.Rows(nCnt Mod nCol)(nCnt \ nCol) = "【 " + f("top_text") + " 】"
                        nCnt = nCnt + 1
                        ' Re-running the row with strWork now matching sends it to the Else
                        ' branch, so the staff name lands in the slot right after its heading.
                        i = i - 1
                    Else
                        'データテーブルに人員をセット
                        dtWork.Rows(nCnt Mod nCol)(nCnt \ nCol) = f("short_name")
                        nCnt = nCnt + 1
                    End If
                Next

                '新しいテーブルを返す
                Return New DataView(dtWork)
            End With

        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' 計画選択テーブル作成
    ''' </summary>
    ''' <remarks></remarks>
    Public Function fnGetSelectPlanTable() As DataView
        ' Lists enabled works in order_num order, 14 to a column, writing a heading from the
        ' long_name of each work's position whenever it differs from the last heading written.
        Try
            ''年間配置計画用

            ''まず全体の数を数える
            Dim nCol As Integer = 14       '列数(変更可能)

            '日勤シフト
            Dim dRowK As DataRow()
            Dim dRowP As DataRow()
            Dim nItems As Integer = 0
            With clsInterface.DBObject
                dRowK = .exDataSet.Tables("m_work").Select("work_id <> '' and enabled = True", "order_num")

                ' Counting pass that mirrors the fill loop below: one cell per heading written plus
                ' one cell per work.
                Dim strPrev As String = ""
                For Each f As DataRow In dRowK
                    ' Single quotes are doubled so the id can sit inside the quoted literal of a
                    ' DataTable.Select filter.
                    dRowP = .exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", f("cb_position_id").ToString().Replace("'", "''")), "order_num")
                    ' A work whose position is not found gets no heading of its own and appears
                    ' under the previous heading.
                    If dRowP.Length > 0 AndAlso strPrev <> dRowP(0)("long_name") Then
                        strPrev = dRowP(0)("long_name")
                        nItems = nItems + 1
                    End If
                    nItems = nItems + 1
                Next
            End With

            ' Rounds up. For example, 20 works + 5 headings = 25 gives 24 \ 14 + 1 = 2 columns,
            ' and 0 items still give 1 column.
            Dim nRow As Integer = (nItems - 1) \ nCol + 1     '行数

            '新しいテーブルを作る
            With clsInterface.DBObject
                Dim dtWork As DataTable
                ' Same shared "selector" table as the staff list, so it must not already exist.
                dtWork = .exDataSet.Tables.Add("selector")

                '新しいテーブルに列数を追加
                For i As Integer = 1 To nRow
                    dtWork.Columns.Add(i.ToString)
                Next

                '新しいテーブルに行数を追加
                For i As Integer = 1 To nCol
                    Dim dRow As DataRow = dtWork.NewRow()
                    dtWork.Rows.Add(dRow)
                Next

                '新しいテーブルにデータを設定
                Dim strWork As String = ""      '作業項目名
                Dim nCnt As Integer = 0         '総数カウント

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ''仕事名の作成
                For i As Integer = 0 To dRowK.Length - 1
                    Dim f As DataRow = dRowK(i)

                    dRowP = .exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", f("cb_position_id").ToString().Replace("'", "''")), "order_num")
                    '項目名を挿入
                    If dRowP.Length > 0 AndAlso strWork <> dRowP(0)("long_name") Then    '項目名が次に行に表示された場合
                        strWork = dRowP(0)("long_name")         '項目名
                        dtWork.Rows(nCnt Mod nCol)(nCnt \ nCol) = "【 " + dRowP(0)("long_name") + " 】"
                        nCnt = nCnt + 1
                        ' With the heading written, the row runs again and, strWork now matching,
                        ' its work_name fills the next slot.
                        i = i - 1
                    Else
                        'データテーブルに人員をセット
                        dtWork.Rows(nCnt Mod nCol)(nCnt \ nCol) = f("work_name")
                        nCnt = nCnt + 1
                    End If
                Next

                '新しいテーブルを返す
                Return New DataView(dtWork)
            End With

        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' 業務選択
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fnGetSelectWorkTable() As DataView
        Try
            ' Positions of category '001' or '002' are laid out 5 to a column, with no headings.
            Dim nCol As Integer = 5       '列数

            'データセット
            With clsInterface.DBObject
                '仕事一覧マスターから選別して行取得する
                Dim dRow As DataRow()
                dRow = .exDataSet.Tables("m_position").Select("(category_id = '001' or category_id = '002') and enabled = True", "order_num")

                ' Rounds up: 12 positions give 11 \ 5 + 1 = 3 columns, and none give -1 \ 5 + 1 =
                ' 1 column; position index 7 lands in row 2 of column index 1.
                Dim nRow As Integer = (dRow.Length - 1) \ nCol + 1

                '新しいテーブルを作る
                Dim dtWork As DataTable
                dtWork = .exDataSet.Tables.Add("selector")

                '新しいテーブルに列数を追加
                For i As Integer = 1 To nRow
                    dtWork.Columns.Add(i.ToString)
                Next

                '新しいテーブルに行数を追加
                For i As Integer = 1 To nCol
                    Dim tmpRow As DataRow = dtWork.NewRow()
                    dtWork.Rows.Add(tmpRow)
                Next

                '新しいテーブルにデータを設定
                For i As Integer = 0 To dRow.Length - 1
                    dtWork.Rows(i Mod nCol)(i \ nCol) = dRow(i)("short_name")
                Next

                '新しいテーブルを返す
                Return New DataView(dtWork)
            End With

        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' 選択一覧を表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub fnUpdate()
        ' Rebinds the list for the current menu, then colours every non-empty cell; the chosen
        ' builder needs "selector" to be absent from the data set.
        Try
            With clsInterface.DBObject
                Select Case m_strMenu
                    Case "週間勤務計画"
                        ' Both staff-based menus show the same staff list; they differ only in
                        ' where a click is sent.
                        dgvEditor.DataSource = fnGetSelectStafTable()

                    Case "月間勤務計画A"
                        dgvEditor.DataSource = fnGetSelectStafTable()

                    Case "月間勤務計画B"
                        dgvEditor.DataSource = fnGetSelectWorkTable()

                    Case "年間配置計画"
                        dgvEditor.DataSource = fnGetSelectPlanTable()

                        '列幅を拡げる
                        For i As Integer = 0 To dgvEditor.Columns.Count - 1
                            ' Only the yearly list widens its columns, to 120 pixels each.
                            dgvEditor.Columns(i).Width = 120
                        Next

                End Select

                ' Keyboard edits are blocked and dgvEditor_CellBeginEdit cancels the rest, so cell
                ' values change only when the list is rebuilt here.
                dgvEditor.EditMode = DataGridViewEditMode.EditProgrammatically
                For Each dRow As DataGridViewRow In dgvEditor.Rows
                    For i As Integer = 0 To dgvEditor.ColumnCount - 1
                        ' Empty slots at the end of the last column are skipped.
                        If shareLib.clsShare.fnIsNull(dRow.Cells(i).Value) Then  '内容がnullは以降処理しない
                            Continue For
                        End If

                        If m_strMenu = "月間勤務計画B" Then
                            '配置計画用の処理
                            Dim dRowP As DataRow()

                            '配色処理
                            dRowP = .exDataSet.Tables("m_position").Select(String.Format("short_name = '{0}'", dRow.Cells(i).Value.ToString().Replace("'", "''")))
                            ' The cell is matched back to m_position by short_name, and the first
                            ' match decides the colour: category '001' gets PaleGoldenrod, any
                            ' other category LightSalmon.
                            If dRowP.Length > 0 Then
                                '日勤の場合、背景色を変更　夜勤の場合　背景色を変更
                                dRow.Cells(i).Style.BackColor = IIf(dRowP(0)("category_id") = "001", Color.PaleGoldenrod, Color.LightSalmon)

                                ' The Tag holds "(column_num)", which dgvEditor_CellPainting draws
                                ' at the cell's right edge.
                                dRow.Cells(i).Tag = String.Format("({0})", dRowP(0)("column_num"))
                            End If
                        End If

                        '見出しの場合
                        If dRow.Cells(i).Value.ToString.Contains("【") Then
                            ' Runs after the category colour, so a heading cell is green whatever
                            ' else applied.
                            dRow.Cells(i).Style.BackColor = Color.PaleGreen      '見出しの色の設定
                        End If

                    Next
                Next

                Select Case m_strMenu
                    ' The weekly menu gets its colours from the weekly editor's fnSetColor,
                    ' applied to this list.
                    Case "週間勤務計画"
                        'カラー設定
                        TryCast(clsCommon.fnGetRootParent(), frmMain).m_frmWeeklyWork.fnSetColor(dgvEditor)

                End Select

                ' No cell starts highlighted, so a highlight appears only on the cell the user
                ' clicks.
                dgvEditor.ClearSelection()  '初期は選択しない

            End With
        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' CellPainting イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvEditor_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvEditor.CellPainting
        Try
            Select Case m_strMenu
                Case "月間勤務計画B"
                    ' For this menu each cell is painted by hand: background and value first, then
                    ' the Tag text right-aligned, vertically centred, at size 9.
                    e.PaintBackground(e.CellBounds, True)
                    e.PaintContent(e.CellBounds)

                    clsCommon.fnDrawString(e.Graphics,
                                            dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag,
                                            Color.Black,
                                            StringAlignment.Far,
                                            StringAlignment.Center,
                                            CType(0, StringFormatFlags),
                                            e.CellBounds,
                                            9,
                                            True
                               )

                    ' Stops the grid's own painting, which would otherwise draw over the Tag text.
                    e.Handled = True

            End Select

        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' Cancels every edit attempt, whatever starts it.
    ''' </summary>
    Private Sub dgvEditor_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvEditor.CellBeginEdit
        ' Mono はクリックでも編集を始め、一覧の上に編集欄が残るので止める
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Clickイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvEditor_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEditor.CellClick
        Try
            'クリックでセル選択を解除する
            dgvEditor.ClearSelection()

            ' The value is the text shown (a staff short_name, a work_name or a position
            ' short_name), and that same text is written into the editor.
            Dim objValue = dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

            '内容がnullは処理しない
            If shareLib.clsShare.fnIsNull(objValue) Then Exit Sub

            '見出しは処理しない
            If objValue.ToString.Contains("【") Then Exit Sub

            '各種入力フォームに転送
            Select Case m_strMenu
                Case "週間勤務計画"
                    fnWeeklyForm(objValue)

                Case "月間勤務計画A"
                    fnMonthlyForm(objValue)

                Case "月間勤務計画B"
                    fnMonthly2Form(objValue)

                Case "年間配置計画"
                    fnYearForm(objValue)

            End Select
        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' 週間計画の入力部に転送
    ''' </summary>
    ''' <param name="value">セルの値</param>
    ''' <remarks></remarks>
    Private Sub fnWeeklyForm(ByVal value As Object)
        Try
            Dim mainfrm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            Dim dgv As DataGridView = mainfrm.m_frmWeeklyWork.dgvEditor

            'ユニークな行を求める
            Dim htRow As New Hashtable
            ' Only cells in rows that are not read-only get the value; the Hashtable keys collect
            ' each written row index once, so fnDuplicate runs once per row even when several
            ' cells of that row are selected.
            For Each cell As DataGridViewCell In dgv.SelectedCells        '選択セルループ
                If dgv.Rows(cell.RowIndex).ReadOnly = False Then          '編集可能列は書き込む
                    cell.Value = value
                    htRow(cell.RowIndex) = ""
                End If
            Next

            'ギャランティー行を複写する
            For Each key As Integer In htRow.Keys
                ' Runs only after all writes. One undo buffering, the selection move, the
                ' recolouring and the activation follow in that order.
                mainfrm.m_frmWeeklyWork.fnDuplicate(key)
            Next

            'バッファリング
            mainfrm.m_frmWeeklyWork.fnUndoRedoBuffer()

            'セル移動
            fnMoveCell(dgv)

            '色付
            mainfrm.m_frmWeeklyWork.fnSetColor(dgvEditor)

            '表示
            mainfrm.m_frmWeeklyWork.Activate()

        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' 月間計画の入力部に転送
    ''' </summary>
    ''' <param name="value">セルの値</param>
    ''' <remarks></remarks>
    Private Sub fnMonthlyForm(ByVal value As Object)
        Try
            Dim mainfrm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            Dim dgv As DataGridView = mainfrm.m_frmMonthlyWork.dgvEditor

            'ユニークな行を求める
            Dim htRow As New Hashtable
            For Each cell As DataGridViewCell In dgv.SelectedCells        '選択セルループ
                ' Unlike the weekly editor, editability is checked per column and the keys
                ' collected are column indexes, so fnDuplicate receives a column index here.
                If dgv.Columns(cell.ColumnIndex).ReadOnly = False Then    '編集可能列は書き込む
                    cell.Value = value
                    htRow(cell.ColumnIndex) = ""
                End If
            Next

            'ギャランティー行を複写する
            For Each key As Integer In htRow.Keys
                mainfrm.m_frmMonthlyWork.fnDuplicate(key)
            Next

            'バッファリング
            mainfrm.m_frmMonthlyWork.fnUndoRedoBuffer()

            'セル移動
            fnMoveCell(dgv)

            '色付
            mainfrm.m_frmMonthlyWork.fnSetColor(dgvEditor)

            '表示
            mainfrm.m_frmMonthlyWork.Activate()
        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' 月間計画の入力部に転送
    ''' </summary>
    ''' <param name="value">セルの値</param>
    ''' <remarks></remarks>
    Private Sub fnMonthly2Form(ByVal value As Object)
        Try
            Dim mainfrm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            Dim dgv As DataGridView = mainfrm.m_frmMonthlyWork2.dgvEditor

            'ユニークな行を求める
            Dim htRow As New Hashtable
            ' This editor gets no fnDuplicate and no recolouring; the written cells are only
            ' repainted, then buffered for undo and the selection moved.
            For Each cell As DataGridViewCell In dgv.SelectedCells        '選択セルループ
                If dgv.Columns(cell.ColumnIndex).ReadOnly = False Then    '編集可能列は書き込む
                    cell.Value = value
                    dgv.InvalidateColumn(cell.ColumnIndex)              '変更する列を再描画する
                End If
            Next

            'バッファリング
            mainfrm.m_frmMonthlyWork2.fnUndoRedoBuffer()

            'セル移動
            fnMoveCell(dgv)

            '表示
            mainfrm.m_frmMonthlyWork2.Activate()

        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' 年間計画の入力部に転送
    ''' </summary>
    ''' <param name="value">セルの値</param>
    ''' <remarks></remarks>
    Private Sub fnYearForm(ByVal value As Object)
        ' After the writes, undo buffering with False, the selection move, activation and a full
        ' fnComputeCount follow in that order.
        Try
            Dim mainfrm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            Dim dgv As DataGridView = mainfrm.m_frmYearPlan.dgvEditor

            'デフォルト行を計算
            Dim htRow As New Hashtable
            For Each cell As DataGridViewCell In dgv.SelectedCells
                ' Writes straight into the bound DataRow through DataBoundItem, so the editor must
                ' be bound to DataView rows; fnCalcCount then gets the column name with "c"
                ' removed ("c12" gives 12) and 1 for even rows or 2 for odd rows (row 3 gives 3
                ' Mod 2 + 1 = 2).
                CType(dgv.Rows(cell.RowIndex).DataBoundItem, DataRowView).Row.Item(dgv.Columns(cell.ColumnIndex).Name) = value
                '人員数を更新
                mainfrm.m_frmWorkCounter.fnCalcCount(CInt(dgv.Columns(cell.ColumnIndex).Name.Replace("c", "")), cell.RowIndex Mod 2 + 1)
                htRow(cell.RowIndex) = ""
            Next

            'バッファリング
            mainfrm.m_frmYearPlan.fnUndoRedoBuffer(False)

            'セル移動
            fnMoveCell(dgv)

            '表示
            mainfrm.m_frmYearPlan.Activate()

            '人員数を計算
            mainfrm.m_frmYearPlan.fnComputeCount()
        Catch ex As Exception
            'エラー処理
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' 選択セルの移動
    ''' </summary>
    ''' <param name="dgv">対象のDatagridView</param>
    ''' <remarks></remarks>
    Private Sub fnMoveCell(ByVal dgv As DataGridView)
        ' Moves the editor's single selected cell one step so the next click in the list fills the
        ' next cell; any exception here is swallowed with no report.
        Try
            'データグリッドのセル選択されているか、複数選択されていないか
            '複数選択の場合は混乱を避ける為、処理を止める
            If dgv.SelectedCells.Count <> 1 Then Exit Sub 'cellが1つでないなら処理しない

            '選択されたセルを取得
            Dim cell = dgv.SelectedCells(0)

            '対象外は処理しない
            If dgv.Rows(cell.RowIndex).ReadOnly Then Exit Sub
            ' With several cells selected, or a read-only row or column, the selection stays as it
            ' is.
            If dgv.Columns(cell.ColumnIndex).ReadOnly Then Exit Sub

            Select Case tscbAutoSelect.SelectedIndex
                Case 1          ''右の列
                    ' At the last column the selection stays put; it does not wrap to the next
                    ' row.
                    If cell.ColumnIndex < dgv.Columns.Count - 1 Then
                        dgv.ClearSelection()
                        dgv.Rows(cell.RowIndex).Cells(cell.ColumnIndex + 1).Selected = True
                    End If

                Case 2          ''下の行
                    ' At the last row the selection stays put as well.
                    If cell.RowIndex < dgv.Rows.Count - 1 Then
                        dgv.ClearSelection()
                        dgv.Rows(cell.RowIndex + 1).Cells(cell.ColumnIndex).Selected = True
                    End If

                Case 0          ''移動しない

            End Select

        Catch ex As Exception
        End Try
    End Sub


End Class
