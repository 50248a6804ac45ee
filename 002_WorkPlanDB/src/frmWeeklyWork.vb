' Edits a month of staff assignments in a grid that has two rows per day (AM, then PM) and one
' column for each slot of each enabled position. fnUpdate loads the master tables, holidays, the
' year plan and the existing assignments into the shared clsInterface.DBObject data set. It then
' builds the d_work_plan table and its grid columns, and keeps two copies: d_work_plan_backup for
' change detection and TBL_00000 as the undo base. Each edit command writes cells, calls
' fnDuplicate to rebuild the per-row duplicate-name lists that the custom painting reads, and
' records an undo snapshot. Saving turns d_work_plan into one SQL batch through fnCreateSQL and
' replaces the backup only when the write succeeds.
#Region "使用クラス"

Imports System.Collections.Generic
Imports System.Reflection
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.Odbc
Imports System.Text
Imports shareLib

#End Region

''' <summary>
''' Grid row r stands for the date m_dtTop + r \ 2, and it is AM when r is even and PM when r is
''' odd. Painting, editing, the duplicate check and saving all depend on this pairing, so rows must
''' stay in d_work_plan order. m_htErrorCell is keyed by grid row index in the code below and holds
''' that row's flagged names as a "name," list.
''' </summary>
Public Class frmWeeklyWork

#Region "データメンバ"

    'グリッドのエラーセル{key=セルの列インデックス, value=セルの値"担当者名,"}
    Private m_htErrorCell As New Hashtable
    ''' <summary>
    ''' Displayed month as "yyyy-MM". The month buttons and the date dialog change it and then call
    ''' fnUpdate. fnCreateSQL and fnSubstituteHoliday recompute the date range from it.
    ''' </summary>
    Private m_strDate As String = ""

    'UndoRedoテーブルの番号(0から)
    Private m_nUndoRedoIndex As Integer = 0

#End Region

#Region "コンストラクタ"

    '''------------------------------------------------------------------------------------
    ''' <summary>
    '''     オブジェクトの初期化。 </summary>
    '''------------------------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()

        ' Clearing the clipboard on open means Paste starts disabled, because the timer enables it
        ' only when the clipboard holds text.
        Clipboard.Clear()

        ' m_dtTop starts at the first day of the current month. fnUpdate replaces it with the
        ' range start from clsCommon.fnGetDateRange, and every row-to-date calculation uses that
        ' later value.
        m_strDate = Now.Date.ToString("yyyy-MM")
        m_dtTop = DateTime.Parse(String.Format("{0}-01", m_strDate))

        clsCommon.fnChangeFont(Me, TryCast(clsCommon.fnGetRootParent(), frmMain).Font.FontFamily.Name, 9, FontStyle.Regular)

        ' Columns are created by hand in fnUpdate, so each grid column name matches a d_work_plan
        ' column of the same name.
        dgvEditor.AutoGenerateColumns = False

    End Sub

#End Region

#Region "パブリックメソッド"

#End Region

#Region "イベント処理"

    ''' <summary>
    ''' Polls the selection, the clipboard and the undo position on each tick to keep the toolbar
    ''' buttons in step. Each Enabled property is assigned only when it differs from the computed
    ''' value, which avoids needless toolbar redraws. The timer is switched on only at the end of
    ''' fnUpdate.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            Dim sql As clsSql = clsInterface.DBObject

            'コピー
            If Me.tsbCopy.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then
                Me.tsbCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            End If

            '貼り付け
            If Me.tsbPaste.Enabled <> IIf(Not Clipboard.ContainsText OrElse dgvEditor.SelectedCells.Count = 0, False, True) Then
                Me.tsbPaste.Enabled = IIf(Not Clipboard.ContainsText OrElse dgvEditor.SelectedCells.Count = 0, False, True)
            End If

            '削除
            If Me.tsbDelete.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then
                Me.tsbDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            End If

            '切り取り
            If Me.tsbCut.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then
                Me.tsbCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            End If

            '元に戻す
            If Me.tsbUndo.Enabled <> IIf(m_nUndoRedoIndex = 0, False, True) Then
                ' Undo is off at index 0, which is the TBL_00000 snapshot taken when the month was
                ' loaded.
                Me.tsbUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)
            End If

            'やり直し()
            'データセットのUndoRedoテーブル番号
            Dim frm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            ' Redo is available when a snapshot numbered one past the current index exists; for
            ' example, index 2 looks for "TBL_00003".
            Dim strTableName As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
            If Me.tsbRedo.Enabled <> sql.exDataSet.Tables.Contains(strTableName) Then
                Me.tsbRedo.Enabled = sql.exDataSet.Tables.Contains(strTableName)
            End If

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' Drops the form's working tables and undo snapshots from the shared data set on close, so the
    ''' next load starts from empty tables.
    ''' </summary>
    Private Sub frmWeeklyWork_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim sql As clsSql = clsInterface.DBObject

            clsCommon.fnCleanupTables({"d_work_plan", "temp_data", "temp", "d_year_plan"})
            clsCommon.fnClearUndoRedoTable()

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
    End Sub

    ''' <summary>
    ''' First date shown. Row r of the grid is the date m_dtTop + r \ 2; for example, row 7 is three
    ''' days later, PM.
    ''' </summary>
    Private m_dtTop As Date
    ''' <summary>
    ''' Emergency-contact text per date, keyed "yyyyMMdd" and filled by
    ''' clsCommon.fnGetEmergencyInfo. The PM row header draws it.
    ''' </summary>
    Private m_htEmergency As New Hashtable
    ''' <summary>
    ''' Reloads everything for m_strDate, and the order of steps matters. Master tables come first,
    ''' because the grid columns come from m_position and the cell filters use those column names.
    ''' Assignments come next, and the backup and undo base are copied last, after AcceptChanges, so
    ''' they match the loaded state. The ten progress steps match Maximum = 10, one per load stage.
    ''' </summary>
    Public Sub fnUpdate()
        Dim dlg As New dlgProgress

        Try
            Me.Cursor = Cursors.WaitCursor

            tsbDate.Text = m_strDate

            ' Reset together with the cleared undo tables, so the index and the TBL_ snapshots
            ' restart from 0 at the same time.
            m_nUndoRedoIndex = 0

            '既存のデータをクリア
            dgvEditor.DataSource = Nothing
            dgvEditor.Columns.Clear()

            clsCommon.fnClearUndoRedoTable()

            '日付取得
            Dim sql As clsSql = clsInterface.DBObject
            Dim dtBtm As Date

            ' The code relies on this call to set m_dtTop and dtBtm, the first and last dates
            ' shown. Every query range below is built from them.
            clsCommon.fnGetDateRange(DateTime.Parse(String.Format("{0}-01", m_strDate)), m_dtTop, dtBtm)

            'データ取得中の説明を表示する
            dlg.Text = "データを読み込んでいます"
            dlg.TopMost = True
            dlg.ProgressBar1.Step = 1
            dlg.ProgressBar1.Value = 0
            dlg.ProgressBar1.Minimum = 0
            dlg.ProgressBar1.Maximum = 10
            dlg.Show()
            dlg.Activate()
            ' DoEvents lets the progress dialog paint before the blocking queries start.
            Application.DoEvents()

            Dim nStepIndex As Integer = 1    'プログレスインデックス

            '部所属テーブル取得
            Dim strSQL As String = clsCommon.SQL_STRINGS("m_work.sql")
            ' Placeholders are filled by plain text replacement, so each SQL file must contain
            ' exactly these tokens. The same pattern repeats for each table below.
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            sql.exExecuteReader(strSQL, "m_work", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)
            nStepIndex += 1

            '配置テーブル取得
            strSQL = clsCommon.SQL_STRINGS("m_position.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            sql.exExecuteReader(strSQL, "m_position", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)
            nStepIndex += 1

            '重複配置テーブル取得
            strSQL = clsCommon.SQL_STRINGS("m_position_duplicate2.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' The file m_position_duplicate2.sql is loaded under the table name
            ' m_position_duplicate. fnDuplicate reads that table to decide which pairs of
            ' positions may share a name on the same half day.
            sql.exExecuteReader(strSQL, "m_position_duplicate", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)
            nStepIndex += 1

            '人員テーブル取得
            strSQL = clsCommon.SQL_STRINGS("m_staf.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            sql.exExecuteReader(strSQL, "m_staf", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)
            nStepIndex += 1

            '緊急連絡先テーブル取得
            strSQL = clsCommon.SQL_STRINGS("m_emergency.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            sql.exExecuteReader(strSQL, "m_emergency", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)
            nStepIndex += 1

            '緊急連絡先Hashtableに格納
            clsCommon.fnGetEmergencyInfo(m_dtTop, dtBtm, m_htEmergency, "m_emergency")

            '曜日・休日テーブル取得
            strSQL = clsCommon.SQL_STRINGS("d_holiday.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            strSQL = strSQL.Replace("@date_from", m_dtTop.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", dtBtm.ToString("yyyy/MM/dd"))
            ' d_holiday covers only m_dtTop to dtBtm. The extra week of assignments loaded further
            ' down is not part of this range.
            sql.exExecuteReader(strSQL, "d_holiday", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)
            nStepIndex += 1

            '年間予定
            strSQL = clsCommon.SQL_STRINGS("d_year_plan2.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' Year-plan rows are keyed by month, so both bounds are cut to the first of the month.
            ' tsmiDefault filters the table the same way with "yyyy/MM/01".
            strSQL = strSQL.Replace("@date_from", m_dtTop.ToString("yyyy/MM/01"))
            strSQL = strSQL.Replace("@date_to", dtBtm.ToString("yyyy/MM/01"))
            sql.exExecuteReader(strSQL, "d_year_plan", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)
            nStepIndex += 1

            '週間日付をカラムとするテーブルを作成する
            If sql.exDataSet.Tables.Contains("d_work_plan") Then sql.exDataSet.Tables.Remove("d_work_plan")
            ' Rebuilt on every reload, so its columns always match the current m_position rows.
            Dim tbl1 As DataTable = sql.exDataSet.Tables.Add("d_work_plan")
            With tbl1
                .Columns.Add("plan_date", GetType(Date))
                .Columns.Add("am_pm", GetType(Integer))
                ' Only enabled positions with at least one slot become columns, in order_num
                ' order. The align commands use the same filter and order and index slots 1 to
                ' column_num.
                Dim columns() As DataRow = sql.exDataSet.Tables("m_position").Select("enabled = True And column_num <> 0", "order_num")
                For Each column As DataRow In columns
                    Dim nIndexColumn As Integer = 1
                    For index As Integer = 1 To Integer.Parse(column("column_num"))
                        Dim tcItem As New DataGridViewTextBoxColumn
                        ' Tag holds column_num on a position's first slot and 0 on the others.
                        ' Painting uses it to draw one merged header across the group and a black
                        ' left edge at each group start.
                        tcItem.Tag = IIf(index = 1, Integer.Parse(column("column_num")), 0)
                        tcItem.DefaultCellStyle.BackColor = Color.FromName(column("back_color"))
                        ' Column names are "position_id_slot"; for example, a position "P1" with
                        ' column_num 3 gives "P1_1", "P1_2" and "P1_3". The code splits these
                        ' names on "_" and uses parts 0 and 1, so position_id values must not
                        ' contain "_".
                        tcItem.Name = column("position_id") + "_" + nIndexColumn.ToString
                        tcItem.DataPropertyName = tcItem.Name
                        tcItem.HeaderText = column("long_name")
                        ' Each slot is 17 pixels wide, so a three-slot position gets a 51-pixel
                        ' merged header.
                        tcItem.Width = 17
                        tcItem.Resizable = DataGridViewTriState.NotSet
                        tcItem.SortMode = DataGridViewColumnSortMode.NotSortable
                        dgvEditor.Columns.Add(tcItem)

                        ' The data column gets the same name, which the grid column binds to
                        ' through DataPropertyName.
                        .Columns.Add(tcItem.Name, GetType(String))

                        nIndexColumn += 1
                    Next
                Next
                clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)
                nStepIndex += 1

                '職員勤務情報テーブル取得
                '表示日の最後の日付の一週間後まで取得する（期間内のデータがソートされるため）
                ' e.g. "2012/09/16"
                Dim dtEnd7 As Date = dtBtm.AddDays(7)
                ' Assignments are read for a week past dtBtm. This way rows exist for the days
                ' that fnSubstituteHoliday and fnExtentionProc may fill just after the shown
                ' range, and fnCreateSQL saves the same extended range.
                strSQL = clsCommon.SQL_STRINGS("d_work_plan.sql")
                strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
                strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
                strSQL = strSQL.Replace("@date_from", m_dtTop.ToString("yyyy/MM/dd"))
                strSQL = strSQL.Replace("@date_to", dtEnd7.ToString("yyyy/MM/dd"))
                sql.exExecuteReader(strSQL, "temp_data", MissingSchemaAction.Add, True)

                clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)
                nStepIndex += 1

                'データセットの中から、年月分のレコードを取出してテーブルに格納する
                Dim dtt As Date = m_dtTop
                ' Builds two rows per date, from m_dtTop to dtEnd7 inclusive. For example, 35
                ' shown dates plus 7 give 42 dates, which is 84 rows, 70 of them visible.
                Do While dtt <= dtEnd7
                    ' e.g. "2012/09/01"
                    Dim strDate As String = dtt.ToString("yyyy/MM/dd")

                    '1日分の行を作成。日付とA/Pフラグそして人員をコピー
                    Dim nRowIndex As Integer = 1    '作成した行数

                    Do While nRowIndex <= 2
                        Dim rwItem As DataRow = sql.exDataSet.Tables("d_work_plan").NewRow
                        ' The date is written as a "yyyy/MM/dd" string into the Date column, which
                        ' the DataTable converts. Filters elsewhere compare plan_date with
                        ' literals in this same format.
                        rwItem.Item("plan_date") = strDate
                        rwItem.Item("am_pm") = nRowIndex
                        '該当するカラム数だけ繰り返し格納先の行にセットする
                        For Each dcItem As DataGridViewColumn In dgvEditor.Columns
                            Dim strPosiID() As String = dcItem.Name.Split("_")
                            ' Each cell takes the first temp_data row for its date, half day,
                            ' position and slot. Further matches are ignored, and no match stores
                            ' an empty string rather than DBNull.
                            strSQL = String.Format("plan_date = '{0}' and am_pm = {1} and position_id = '{2}' and position_num = {3}", _
                                            dtt.ToString("yyyy/MM/dd"), nRowIndex, strPosiID(0), strPosiID(1))
                            Dim rows() As DataRow = sql.exDataSet.Tables("temp_data").Select(strSQL, "plan_date, am_pm, position_num")

                            'データがない時
                            If rows.Length = 0 Then
                                rwItem.Item(dcItem.Name) = ""
                            Else
                                rwItem.Item(dcItem.Name) = rows(0)("staf_name")
                            End If
                        Next
                        'テーブルに追加
                        sql.exDataSet.Tables("d_work_plan").Rows.Add(rwItem)
                        nRowIndex += 1
                    Loop
                    dtt = dtt.AddDays(1)
                Loop

                ' AcceptChanges marks the built rows as unchanged before copying, so the backup
                ' and the undo base equal the loaded state.
                sql.exDataSet.Tables("d_work_plan").AcceptChanges()
                clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nStepIndex)

                '作業バックアップテーブルを作成する
                If sql.exDataSet.Tables.Contains("d_work_plan_backup") Then sql.exDataSet.Tables.Remove("d_work_plan_backup")
                ' d_work_plan_backup is the saved state that fnIsModify compares against
                ' d_work_plan. tsbSave_Click replaces it after each successful save.
                Dim tbl As DataTable = sql.exDataSet.Tables("d_work_plan").Copy
                tbl.TableName = "d_work_plan_backup"
                sql.exDataSet.Tables.Add(tbl)

                '保存処理テーブル
                Dim dtWorkBackup As DataTable = sql.exDataSet.Tables("d_work_plan").Copy
                ' TBL_00000 is the undo base that matches m_nUndoRedoIndex = 0.
                ' clsCommon.fnUndoRedoBuffer and fnUndoRedo work with the numbered TBL_ tables
                ' that follow it.
                dtWorkBackup.TableName = "TBL_00000"
                sql.exDataSet.Tables.Add(dtWorkBackup)

                'グリッドに設定
                dgvEditor.RowTemplate.Height = 58 '2行分

                Dim dv As New DataView(sql.exDataSet.Tables("d_work_plan"))
                ' The filter hides the extra week, but those rows stay in d_work_plan and are
                ' still saved. The view has only a RowFilter and no Sort, so it keeps table order
                ' and therefore the even-AM, odd-PM pairing.
                dv.RowFilter = String.Format("plan_date <= '{0}'", dtBtm.ToString("yyyy/MM/dd"))    ' e.g. "2012/09/01"
                ' Setting the data source raises DataSourceChanged, whose handler runs fnDuplicate
                ' on every row.
                dgvEditor.DataSource = dv
                ' EditProgrammatically, together with the cancelled CellBeginEdit, keeps users
                ' from typing into cells. Values change only through paste, delete, the marker and
                ' fill commands, and the data set.
                dgvEditor.EditMode = DataGridViewEditMode.EditProgrammatically
                dgvEditor.RowHeadersWidth = 80
                dgvEditor.ColumnHeadersHeight = 96
                dgvEditor.CurrentCell = Nothing

                '表示月が今月の時、今日の位置にスクロールする
                If Now.ToString("yyyy-MM") = m_strDate Then
                    ' Example: if today is four days after m_dtTop, this scrolls to and selects
                    ' row 8, today's AM row.
                    Dim dtDiff As Integer = DateDiff(DateInterval.Day, m_dtTop, Now.Date)
                    dgvEditor.FirstDisplayedScrollingRowIndex = Math.Abs(dtDiff) * 2
                    dgvEditor.Rows(Math.Abs(dtDiff) * 2).Cells(0).Selected = True
                End If
            End With


        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        Finally
            If Not dlg Is Nothing AndAlso dlg.Visible Then dlg.Close()
            Me.Cursor = Cursors.Default
            ' The timer is started only here, so toolbar state tracking begins after the first
            ' load, even a failed one.
            Timer1.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the duplicate-name lists in m_htErrorCell for one day; any row index of the pair
    ''' may be passed, since it is first moved to the AM row. Within a row, a name may repeat only
    ''' when m_position_duplicate pairs the later position (row_position_id) with the position where
    ''' the name was last seen (column_position_id). Example: "A" in P1_1 and again in P2_1 looks up
    ''' row P2, column P1. With no match, "A" is marked "ERROR" and the row's list becomes "A,".
    ''' </summary>
    Public Sub fnDuplicate(ByVal nRowIndex As Integer)
        Try
            Dim sql As clsSql = clsInterface.DBObject

            '現在の行のam_pm=1なら、nRowIndex、そうでなければnRowIndex-1をキーとする。
            nRowIndex = IIf(CType((dgvEditor.Rows.Item(nRowIndex).DataBoundItem), DataRowView).Row.Item("am_pm") = 1, nRowIndex, nRowIndex - 1)

            Dim dgvRow As DataGridViewRow = Nothing

            'キーと、次の行(対象行)を対象とする
            For index As Integer = nRowIndex To nRowIndex + 1
                '重複チェックにエラーが見つかった時、エラーを表示する位置はキーだが、
                '行インデックスは対象行から持ってくるのでエラーの場合の
                '扱いは少しだけ複雑になる
                m_htErrorCell(index) = ""
                ' Each row's list was just reset to empty, so a name cleared by an edit drops out
                ' on this call.
                dgvRow = dgvEditor.Rows.Item(index)
                '行の有効なセルを配置Noに分けてHashtableに格納する
                Dim htPosiNum As New Hashtable
                For index1 As Integer = 0 To dgvEditor.ColumnCount - 1
                    If clsShare.fnIsNull(dgvRow.Cells(index1).Value) = False Then
                        Dim strPosiNum() As String = dgvEditor.Columns(index1).Name.Split("_")

                        If htPosiNum.ContainsKey(dgvRow.Cells(index1).Value) = False Then
                            ' The first time a name is seen, the position it sits in is recorded.
                            htPosiNum(dgvRow.Cells(index1).Value) = strPosiNum(0)
                        ElseIf htPosiNum(dgvRow.Cells(index1).Value) <> "ERROR" Then
                            Dim strSQL As String = String.Format("row_position_id = '{0}' and column_position_id = '{1}'", strPosiNum(0), htPosiNum(dgvRow.Cells(index1).Value))
                            Dim rows() As DataRow = sql.exDataSet.Tables("m_position_duplicate").Select(strSQL)
                            If rows.Length = 0 Then
                                htPosiNum(dgvRow.Cells(index1).Value) = "ERROR"
                            Else
                                htPosiNum(dgvRow.Cells(index1).Value) = strPosiNum(0)
                            End If
                        End If

                    End If
                Next
                For Each key As String In htPosiNum.Keys
                    If htPosiNum(key) = "ERROR" Then
                        ' Lists are "name," strings such as "A,B,". fnDrawCell looks for the cell
                        ' text followed by "," to colour it red.
                        m_htErrorCell(index) += key + ","
                    End If
                Next
            Next

            'キーである行のエラーセルと同一行
            dgvRow = dgvEditor.Rows.Item(nRowIndex)
            ' For positions with pm_auto set, a name flagged in either half of the day is also
            ' added to the other half's list, because such positions show AM and PM as one merged
            ' cell. The test is a substring match on the list text.
            For index As Integer = 0 To dgvEditor.ColumnCount - 1
                If clsShare.fnIsNull(dgvRow.Cells(index).Value) = False Then
                    Dim strValue() As String = dgvEditor.Columns(index).Name.Split("_")
                    Dim rowPosi() As DataRow = sql.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", strValue(0)), "position_id")
                    '重複チェックにかかる項目なら
                    If Not (rowPosi(0)("pm_auto") = 0) Then

                        'キーのエラーセルに含まれている時、対象行のエラーセルに加える
                        If m_htErrorCell(nRowIndex).ToString.Contains(dgvRow.Cells(index).Value) Then
                            m_htErrorCell(nRowIndex + 1) += dgvRow.Cells(index).Value + ","
                        End If
                        '対象行のエラーセルに含まれている時、キーのエラーセルに加える
                        If m_htErrorCell(nRowIndex + 1).ToString.Contains(dgvRow.Cells(index).Value) Then
                            m_htErrorCell(nRowIndex) += dgvRow.Cells(index).Value + ","
                        End If
                    End If
                End If
            Next
            ' Both rows are repainted so the new red text shows at once.
            dgvEditor.InvalidateRow(nRowIndex)
            dgvEditor.InvalidateRow(nRowIndex + 1)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
        Return

    End Sub

    ''' <summary>
    ''' Runs the duplicate check for every row after a new binding. Each day is processed twice,
    ''' once from its AM index and once from its PM index, and both give the same lists.
    ''' </summary>
    Private Sub dgvEditor_DataSourceChanged(sender As Object, e As EventArgs) Handles dgvEditor.DataSourceChanged
        Try
            For Each dgvr As DataGridViewRow In dgvEditor.Rows
                fnDuplicate(dgvr.Index)
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Draws every cell, headers included, and sets e.Handled so the grid draws nothing itself. The
    ''' top-left corner shows the current clock year and column headers show the merged position
    ''' label. Row headers show the date, AM/PM and emergency text, and data cells are passed to
    ''' fnDrawCell.
    ''' </summary>
    Private Sub dgvEditor_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvEditor.CellPainting
        Try
            Dim sql As clsSql = clsInterface.DBObject
            Dim dgv As DataGridView = sender

            If e.RowIndex = -1 Then
                If e.ColumnIndex = -1 Then  '行、列ともにヘッダー行のとき
                    e.Graphics.FillRectangle(Brushes.Honeydew, e.CellBounds)
                    e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
                    clsCommon.fnDrawString(e.Graphics, Now.ToString("yyyy年"), Color.Black, StringAlignment.Center, StringAlignment.Center, 0, e.CellBounds, 9.0!, True)
                Else    '列ヘッダーのとき
                    Dim dc As DataGridViewColumn = dgv.Columns.Item(e.ColumnIndex)
                    Dim strColumnName() As String = dgvEditor.Columns(e.ColumnIndex).Name.Split("_")
                    '先頭列の列数を取り出す
                    Dim nColSpan As Integer = dgvEditor.Columns.Item(strColumnName(0) + "_1").Tag
                    Dim nColumnSeq As Integer = Integer.Parse(strColumnName(1)) - 1

                    ' Example: slot P1_3 in a three-slot group of 17-pixel columns has nColumnSeq
                    ' 2, so the rectangle starts 34 pixels left of this cell and is 51 pixels
                    ' wide. Every slot paints the same rectangle, so the vertical label lines up
                    ' across the group.
                    Dim intLeft As Integer = e.CellBounds.Left - dgv.Columns.Item(e.ColumnIndex).Width * nColumnSeq
                    Dim intWidth As Integer = dgv.Columns.Item(e.ColumnIndex).Width * nColSpan
                    Dim brush As New SolidBrush(dc.DefaultCellStyle.BackColor)
                    Dim rect As New Rectangle(intLeft, e.CellBounds.Top, intWidth, e.CellBounds.Height)
                    e.Graphics.FillRectangle(brush, rect)
                    brush.Dispose()

                    e.Graphics.DrawRectangle(Pens.Black, rect)
                    clsCommon.fnDrawString(e.Graphics, dc.HeaderText, Color.Black, StringAlignment.Near, StringAlignment.Center, StringFormatFlags.DirectionVertical, rect, 9.0!, True)
                End If
            Else
                '日付でもヘッダーでもないので、行と列の値を取得する

                Dim dr As DataRow = CType(dgv.Rows.Item(e.RowIndex).DataBoundItem, DataRowView).Row
                Dim dt As Date
                ' The date comes from the row position alone; the round trip through a string
                ' drops any time part.
                dt = CType(m_dtTop.AddDays(e.RowIndex \ 2).ToString("yyyy/MM/dd"), Date)
                If e.ColumnIndex = -1 Then
                    '基本の背景色を描画
                    If Now.Date = dt Then   '今日の色
                        e.Graphics.FillRectangle(Brushes.PaleGreen, e.CellBounds)
                    Else
                        Dim brushDate As Brush = clsCommon.fnGetDayOfWeekBrush(dt, Brushes.Honeydew)
                        e.Graphics.FillRectangle(brushDate, e.CellBounds)
                    End If
                    Dim recEmergency As Rectangle = e.CellBounds
                    ' The right 20 pixels of the row header hold the vertical AM/PM label. The
                    ' date and the emergency text go in the narrower rectangle.
                    recEmergency.Width -= 20
                    '緊急連絡時以外の罫線は外枠と行単位 text, top_num
                    e.Graphics.DrawLine(Pens.Gray, recEmergency.Left, recEmergency.Top, recEmergency.Left, recEmergency.Bottom)
                    e.Graphics.DrawLine(Pens.Gray, recEmergency.Right, recEmergency.Top, recEmergency.Right, recEmergency.Bottom)
                    e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Bottom)

                    ' Even rows open a day and get the top rule, the date and weekday in a weekday
                    ' colour, and ＡＭ. Odd rows draw the short divider, the day's emergency text
                    ' looked up by "yyyyMMdd" at 7.5 points, and ＰＭ.
                    If e.RowIndex Mod 2 = 0 Then
                        e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)

                        '月日・曜日
                        Dim strDay As String = dt.ToString("M/d") + Chr(13) + Chr(10) + dt.ToString("ddd")
                        Dim colorDay As Color = clsCommon.fnGetDayOfWeekColor(dt, Color.Black)
                        clsCommon.fnDrawString(e.Graphics, strDay, colorDay, StringAlignment.Center, StringAlignment.Far, 0, recEmergency, 9.0!, True)

                        '組AM
                        clsCommon.fnDrawString(e.Graphics, "ＡＭ", Color.Black, StringAlignment.Center, StringAlignment.Far, StringFormatFlags.DirectionVertical, e.CellBounds, 9.0!, True)
                    Else
                        '区切り線
                        e.Graphics.DrawLine(Pens.Gray, recEmergency.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
                        '緊急連絡時
                        clsCommon.fnDrawString(e.Graphics, CType(m_htEmergency(dt.ToString("yyyyMMdd")), String), Color.Black, StringAlignment.Center, StringAlignment.Center, 0, recEmergency, 7.5!, True)
                        '組PM
                        clsCommon.fnDrawString(e.Graphics, "ＰＭ", Color.Black, StringAlignment.Center, StringAlignment.Far, StringFormatFlags.DirectionVertical, e.CellBounds, 9.0!, True)
                    End If

                Else    '上記以外(日付列)の描画は列タグ(先頭列「配置or部課名ID_列数」、残りは 0)を頼りに、行に対するカスタム描画をする
                    Dim strColumnName() As String = dgvEditor.Columns(e.ColumnIndex).Name.Split("_")
                    Dim rowsPosi() As DataRow = sql.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", strColumnName(0)), "position_id")
                    '自動配置の時
                    If rowsPosi(0)("pm_auto") Then
                        '相手のカレントがPMでAMにもカレントがある時、合成する
                        'AMとPM間の活性チェック
                        Dim nDelta As Integer = IIf(dr.Item("am_pm") = 1, 1, -1)
                        ' For pm_auto positions, AM and PM are drawn as one two-row cell unless
                        ' either half is selected. nDelta points at the other half: +1 from an AM
                        ' row, -1 from a PM row.
                        If dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected OrElse _
                            dgvEditor.Rows(e.RowIndex + nDelta).Cells(e.ColumnIndex).Selected Then
                            Call fnDrawCell(rowsPosi, e, False)
                        Else
                            Call fnDrawCell(rowsPosi, e, True)
                        End If
                    Else
                        Call fnDrawCell(rowsPosi, e, False)
                    End If

                End If

            End If  'If e.RowIndex = -1 

            ' Handled is set on every path, including the row header, so the grid's own drawing
            ' never paints over the custom one.
            e.Handled = True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Selecting one half of a day repaints the other half, because pm_auto cells are drawn merged
    ''' or split depending on the selection of both halves.
    ''' </summary>
    Private Sub dgvEditor_CellStateChanged(sender As Object, e As DataGridViewCellStateChangedEventArgs) Handles dgvEditor.CellStateChanged
        Try
            If e.StateChanged = DataGridViewElementStates.Selected Then
                Dim nDelta As Integer = IIf(CType(dgvEditor.Rows.Item(e.Cell.RowIndex).DataBoundItem, DataRowView).Row.Item("am_pm") = 1, 1, -1)
                dgvEditor.InvalidateCell(e.Cell.ColumnIndex, e.Cell.RowIndex + nDelta)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvEditor_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvEditor.CellBeginEdit
        ' Mono はクリックやキーでも編集を始め、編集欄の古い値が保存時に入力を上書きするので止める
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Paints one data cell: background, borders, text colour, then the value written vertically.
    ''' When bCombine is True, the text rectangle is two rows high and the PM half shifts it up one
    ''' row. This way the AM and PM cells each draw their own part of one centred label, clipped to
    ''' their own bounds.
    ''' </summary>
    Private Sub fnDrawCell(ByVal rowsPosi() As DataRow, ByVal e As DataGridViewCellPaintingEventArgs, ByVal bCombine As Boolean)
        Try
            'AMとPMは連続した行であることを前提として処理する。

            Dim dr As DataRow = CType(dgvEditor.Rows.Item(e.RowIndex).DataBoundItem, DataRowView).Row
            Dim dt As Date
            dt = CType(m_dtTop.AddDays(e.RowIndex \ 2).ToString("yyyy/MM/dd"), Date)


            ' Background priority: selected cell, then read-only row, then AM row or merged cell
            ' (holiday or normal tint), then plain white for a split PM row.
            If dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                e.Graphics.FillRectangle(Brushes.RoyalBlue, e.CellBounds)
            ElseIf dgvEditor.Rows(e.RowIndex).ReadOnly Then
                e.Graphics.FillRectangle(Brushes.Gainsboro, e.CellBounds)
            ElseIf e.RowIndex Mod 2 = 0 Or bCombine Then
                If clsCommon.fnIsHoliday(dt, "d_holiday") Then
                    e.Graphics.FillRectangle(Brushes.LavenderBlush, e.CellBounds)
                Else
                    e.Graphics.FillRectangle(Brushes.Ivory, e.CellBounds)
                End If
            Else
                e.Graphics.FillRectangle(Brushes.White, e.CellBounds)
            End If


            ' A non-zero Tag marks the first slot of a position group, which gets a black left
            ' edge. The last grid column closes the table with a black right edge.
            e.Graphics.DrawLine(Pens.LightGray, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
            e.Graphics.DrawLine(Pens.LightGray, e.CellBounds.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Bottom)

            '列から先頭の列を取得し名前を分解する
            If dgvEditor.Columns.Item(e.ColumnIndex).Tag > 0 Then
                e.Graphics.DrawLine(Pens.Black, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
            Else
                If e.ColumnIndex = dgvEditor.Columns.Count - 1 Then
                    e.Graphics.DrawLine(Pens.Black, e.CellBounds.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Bottom)
                End If
            End If


            '-----------------------------------------------
            '文字色を設定
            '-----------------------------------------------
            Dim foreColor As Color = Color.Black
            ' Text colour priority: white when selected, then red when the value plus "," is in
            ' this row's duplicate list. Next comes magenta when the position flags holiday_error
            ' on a holiday or weekday_error on another day, and black otherwise.
            If dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                foreColor = Color.White
            ElseIf CType(m_htErrorCell(e.RowIndex), String).Contains(e.FormattedValue + ",") Then
                '当該行のエラーセルに含まれている場合(重複),赤色
                foreColor = Color.Red
            ElseIf CType(m_htErrorCell(e.RowIndex), String).Contains(e.FormattedValue + ",") Then
                foreColor = Color.Red
            ElseIf clsCommon.fnIsHoliday(dt, "d_holiday") Then
                '祝日以外の休日チェック、紫
                If rowsPosi(0)("holiday_error") Then
                    foreColor = Color.Magenta
                End If
            ElseIf rowsPosi(0)("weekday_error") Then
                '配置毎の平日エラーチェック(Magenta)
                foreColor = Color.Magenta
            End If

            '罫線
            If e.RowIndex Mod 2 = 0 Then
                ' Even rows draw the day's top rule. Odd rows draw the bottom rule, and they draw
                ' the light divider between AM and PM only when the cell is not merged.
                e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
            Else
                If Not bCombine Then
                    e.Graphics.DrawLine(Pens.LightGray, e.CellBounds.Left + 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Top)
                End If
                e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Bottom, e.CellBounds.Right, e.CellBounds.Bottom)
            End If

            '2行統合の時、先頭行と後続行ではセルサイズを変更する
            '文字列の書き込み矩形を作成
            Dim recString As New Rectangle(e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width, e.CellBounds.Height)
            ' The doubled rectangle can extend past the cell, so the SetClip that follows keeps
            ' each half drawing only inside its own bounds.
            If bCombine Then
                recString.Height *= 2
                If dr.Item("am_pm") = 2 Then
                    recString.Offset(0, -e.CellBounds.Height)
                End If
            End If

            'Cellの境界内の文字列を描画するBrushを取得します。
            '親セルのスタイルから取得した色で文字列を描画. 但し、担当者列の数が複数の場合のセル範囲外を描画しないようにする
            e.Graphics.SetClip(e.CellBounds, Drawing2D.CombineMode.Replace)
            '文字描画
            clsCommon.fnDrawString(e.Graphics, e.FormattedValue, foreColor, StringAlignment.Center, StringAlignment.Center, StringFormatFlags.DirectionVertical, recString, 9.0!, False)
            '必ずResetClipを呼び出し、描画を通常の状態に戻します。
            e.Graphics.ResetClip()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Recolours the staff list on frmMain's m_frmSelect each time the selection moves.
    ''' </summary>
    Private Sub dgvEditor_SelectionChanged(sender As Object, e As EventArgs) Handles dgvEditor.SelectionChanged
        Try
            Dim rootParent As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            fnSetColor(rootParent.m_frmSelect.dgvEditor)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' With exactly one cell selected, each cell of dgvSelect is checked against that cell's editor
    ''' row. With no cells or several cells selected, all dgvSelect cells go back to black.
    ''' </summary>
    Public Sub fnSetColor(dgvSelect As DataGridView)
        Try
            If dgvEditor.SelectedCells.Count = 1 Then
                Dim cellSelected As DataGridViewCell = dgvEditor.SelectedCells.Item(0)
                'データグリッドビューの要素毎に処理する =================================================================
                For Each rowSelect As DataGridViewRow In dgvSelect.Rows
                    '行を調べて有効なセルを取得
                    For index1 As Integer = 0 To dgvSelect.ColumnCount - 1
                        fnConfigured(rowSelect.Cells(index1), dgvEditor.Rows(cellSelected.RowIndex))
                    Next

                Next
            Else
                For Each row As DataGridViewRow In dgvSelect.Rows
                    For column As Integer = 0 To dgvSelect.ColumnCount - 1
                        row.Cells(column).Style.ForeColor = Color.Black
                    Next
                Next
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Greys a staff-list cell when its name already appears in the given editor row in a position
    ''' that is not stand_by = True, and otherwise sets it black. Empty cells and cells containing
    ''' "【" return without a colour change, so they keep their previous colour.
    ''' </summary>
    Private Sub fnConfigured(cellMe As DataGridViewCell, row As DataGridViewRow)
        Dim dgCell As DataGridViewCell

        Try
            dgCell = cellMe

            If clsShare.fnIsNull(dgCell.Value) Then Return

            '【を含む場合も対象外
            If dgCell.Value.ToString.Contains("【") Then Return

            Dim sql As clsSql = clsInterface.DBObject

            For Each column As DataGridViewColumn In dgvEditor.Columns
                'あるカラムにセルと同じ値があるなら
                If row.Cells(column.Index).Value = dgCell.Value Then
                    Dim strColumnName() As String = column.Name.Split("_")
                    Dim rows1() As DataRow = sql.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}' And stand_by = True", strColumnName(0)), "order_num")
                    If rows1.Length = 0 Then
                        cellMe.Style.ForeColor = Color.DarkGray
                        Return
                    End If
                End If
            Next
            cellMe.Style.ForeColor = Color.Black

            Return

        Catch ex As System.Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' After a cell changes, copies the value to the other half of the day for pm_auto positions,
    ''' repaints the cell when its position flags holiday or weekday errors, and passes non-empty
    ''' values to fnExtentionProc. htDuplicate collects "yyyy/MM/dd" dates that need the duplicate
    ''' check again. The Finally block runs fnDuplicate for every grid row of those dates, even
    ''' after an early return or an error.
    ''' </summary>
    Private Sub dgvEditor_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEditor.CellValueChanged
        Dim htDuplicate As New Hashtable
        Try

            Dim sql As clsSql = clsInterface.DBObject
            'セル内容の変更イベント時、同じ行の整合性チェックを行うので、入力値を一時保存し、
            '整合性チェック後に元に戻す
            Dim strPosi As String = dgvEditor.Columns.Item(e.ColumnIndex).DataPropertyName
            Dim strValue As String = dgvEditor.Rows.Item(e.RowIndex).Cells.Item(e.ColumnIndex).Value

            ' An even row pairs with the next row and an odd row with the previous one; for
            ' example, row 6 pairs with 7 and row 7 with 6.
            Dim nOrgRowIndex As Integer = IIf(e.RowIndex Mod 2 = 0, e.RowIndex + 1, e.RowIndex - 1)
            Dim drOrgWork As DataRow = CType(dgvEditor.Rows.Item(nOrgRowIndex).DataBoundItem, DataRowView).Row

            Dim dtCellDate As Date
            dtCellDate = m_dtTop.AddDays(e.RowIndex \ 2)

            Dim strValue2() As String = dgvEditor.Columns.Item(e.ColumnIndex).Name.Split("_")

            'AMPM両方の時(配置チェックのため)
            Dim rows() As DataRow = sql.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}' and pm_auto = true", strValue2(0)), "position_id")
            If rows.Length > 0 Then
                ' Writing the partner row keeps both halves of a merged cell equal, which the
                ' merged painting assumes.
                drOrgWork.Item(strPosi) = strValue
                If clsShare.fnIsNull(strValue) = False Then htDuplicate(dtCellDate.ToString("yyyy/MM/dd")) = ""
            End If
            rows = sql.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", strValue2(0)), "position_id")
            If rows.Length > 0 Then
                If clsShare.fnIsNull(strValue) = False Then
                    If clsCommon.fnIsHoliday(dtCellDate, "d_holiday") Then
                        If rows(0)("holiday_error") Then
                            dgvEditor.InvalidateCell(e.ColumnIndex, e.RowIndex)
                        End If
                    ElseIf rows(0)("weekday_error") Then
                        dgvEditor.InvalidateCell(e.ColumnIndex, e.RowIndex)
                    End If
                End If
            End If

            '入力値が空の時は以降の処理をしない
            If clsShare.fnIsNull(strValue) Then Return


            '入力間違い対応
            fnExtentionProc(dtCellDate, e.RowIndex, strValue, strValue2(0), htDuplicate)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        Finally
            For Each dgvr As DataGridViewRow In dgvEditor.Rows
                Dim row As DataRow = CType(dgvr.DataBoundItem, DataRowView).Row
                ' plan_date is parsed and reformatted so the keys compare in the same "yyyy/MM/dd"
                ' form that fnExtentionProc and fnSubstituteHoliday put into htDuplicate.
                If htDuplicate.ContainsKey(DateTime.Parse(row("plan_date")).ToString("yyyy/MM/dd")) = True Then
                    fnDuplicate(dgvr.Index)
                End If
            Next

        End Try
    End Sub

    '''------------------------------------------------------------------------------------
    ''' <summary>
    ''' 指定日を起点として指定日より後(nOffset=1の時は前)の代休日を探す
    ''' </summary>
    '''
    ''' <param name="dt">基準になる日付</param>
    ''' <param name="nOffset">0:翌日から、1:前日から探す</param>
    '''
    ''' <returns>代休日が見つかった時、その日付文字列。見つからない時、空白</returns>
    '''------------------------------------------------------------------------------------
    Public Function fnSubstituteHoliday(ByVal dt As Date, ByVal strDstCode As String, ByVal strValue As String, ByVal nOffset As Integer, ByVal bNext As Boolean) As String
        Dim dt1 As Date
        Dim dt2 As Date

        Try
            Dim sql As clsSql = clsInterface.DBObject

            '代休発生元の確認
            Dim rowWork() As DataRow = sql.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", strDstCode), "position_id")
            If rowWork.Length = 0 Then
                Return ""
            Else
                If clsCommon.fnIsHoliday(dt, "d_holiday") = False Then
                    Return ""
                End If
            End If

            dt = dt.AddDays(nOffset)    '最初の一日をパス

            clsCommon.fnGetDateRange(DateTime.Parse(String.Format("{0}-01", m_strDate)), dt1, dt2)
            dt2 = dt2.AddDays(7)
            Dim dtt As Date = dt
            Do While dtt <= dt2
                dtt = dtt.AddDays(1)

                ' Example: dt is a Saturday and nOffset is 0. The first date tested is Sunday,
                ' which is skipped when fnIsHoliday reports it as a holiday, and Monday is tested
                ' next.
                If clsCommon.fnIsHoliday(dtt, "d_holiday") Then Continue Do

                Dim rows() As DataRow = sql.exDataSet.Tables("d_work_plan").Select(String.Format("plan_date = '{0}' and am_pm = 1", dtt.ToString("yyyy/MM/dd")))
                If rows.Length > 0 Then
                    For Each row As DataRow In rows
                        For index As Integer = 1 To rowWork(0)("column_num")
                            If row(String.Format("{0}_{1}", strDstCode, index)) = strValue Then
                                If bNext Then
                                    bNext = False
                                    ' Setting index past column_num makes Continue For end the
                                    ' slot loop, so the search moves on to the next day.
                                    index = rowWork(0)("column_num") + 1
                                    Continue For
                                Else
                                    Return ""
                                End If
                            ElseIf row(String.Format("{0}_{1}", strDstCode, index)) = "" Then
                                'メモに入らないようにする
                                rows = sql.exDataSet.Tables("d_work_plan").Select(String.Format("plan_date = '{0}'", dtt.ToString("yyyy/MM/dd")))
                                ' The slot is filled in every row of that date, so the value lands
                                ' in both halves.
                                For Each rowduplicate As DataRow In rows
                                    rowduplicate(String.Format("{0}_{1}", strDstCode, index)) = strValue
                                Next
                                Return dtt.ToString("yyyy/MM/dd")
                            End If
                        Next
                    Next
                End If
            Loop

            Return ""
        Catch ex As Exception
            ' Any failure returns "", the same result as "not found".
            Return ""
        End Try
    End Function

#End Region

#Region "プライベートメソッド"

    ''' <summary>
    ''' Moves one month back once frmMain.fnIsContinue allows it, then reloads. fnUpdate resets the
    ''' undo index and clears the snapshots, so undo history does not survive the move.
    ''' </summary>
    Private Sub tsbPrevMonth_Click(sender As Object, e As EventArgs) Handles tsbPrevMonth.Click
        Dim rootParent As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If rootParent.fnIsContinue = False Then Return
        Dim dt As Date = DateTime.Parse(m_strDate & "/01")
        dt = dt.AddMonths(-1)   '前月へ
        m_strDate = String.Format("{0:D4}-{1:D2}", dt.Year, dt.Month)
        Call fnUpdate()
    End Sub

    ''' <summary>
    ''' Moves one month forward under the same rules as the previous-month button.
    ''' </summary>
    Private Sub tsbNextMonth_Click(sender As Object, e As EventArgs) Handles tsbNextMonth.Click
        Dim rootParent As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If rootParent.fnIsContinue = False Then Return
        Dim dt As Date = DateTime.Parse(m_strDate & "/01")
        dt = dt.AddMonths(1)    '翌月へ
        m_strDate = String.Format("{0:D4}-{1:D2}", dt.Year, dt.Month)
        Call fnUpdate()
    End Sub

    ''' <summary>
    ''' Reloads the month chosen in dlgDate. Cancelling the dialog keeps the current month and its
    ''' data.
    ''' </summary>
    Private Sub tsbDate_Click(sender As Object, e As EventArgs) Handles tsbDate.Click
        Dim rootParent As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If rootParent.fnIsContinue = False Then Return
        Dim dlg As New dlgDate
        If dlg.ShowDialog() = DialogResult.OK Then
            m_strDate = dlg.m_dtResult.ToString("yyyy-MM")
            fnUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Commits any pending input by briefly focusing frmMain's tstbFocus, then saves according to
    ''' clsCommon.PROTOCOL. "HTTP" goes through fnSaveHTTP and "SSH_SFTP" through fnSaveODBC; any
    ''' other value writes nothing and shows no message. d_work_plan_backup is replaced only after a
    ''' successful write, so fnIsModify stops reporting changes.
    ''' </summary>
    Private Sub tsbSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click, miSave.Click
        Try
            Dim parent As frmMain = clsShare.fnGetRootParent()
            '入力中セルを確定させる (2015/11/25)
            parent.tstbFocus.Visible = True
            parent.tstbFocus.Focus()
            parent.tstbFocus.Visible = False
            dgvEditor.Focus()

            Dim bResult As Boolean = False
            Select Case clsCommon.PROTOCOL
                Case "HTTP"
                    bResult = fnSaveHTTP()
                Case "SSH_SFTP"
                    bResult = fnSaveODBC()
            End Select
            If bResult Then
                clsCommon.fnShowMsgOnStatusBar(parent.tsslMsg, "保存しました。", Color.White, Color.RoyalBlue, 1000, False)
                '保存が成功すればデータセットのバックアップテーブルを更新する
                Dim sql As clsSql = clsInterface.DBObject
                If sql.exDataSet.Tables.Contains("d_work_plan_backup") Then sql.exDataSet.Tables.Remove("d_work_plan_backup")
                Dim tbl As DataTable = sql.exDataSet.Tables("d_work_plan").Copy
                tbl.TableName = "d_work_plan_backup"
                sql.exDataSet.Tables.Add(tbl)
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
    End Sub

    Private Function fnSaveHTTP() As Boolean

        Try

            If Not clsCommon.fnWriteDB(fnCreateSQL()) Then
                clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs the whole batch from fnCreateSQL in one ReadCommitted transaction, and a failed write
    ''' rolls it back. The Finally block closes the connection on every path.
    ''' </summary>
    Private Function fnSaveODBC() As Boolean

        Dim cn As OdbcConnection = Nothing

        Try

            cn = clsInterface.DBObject.exConnectionObject
            cn.Open()
            Dim mTransaction As OdbcTransaction = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Dim strSQL As String = fnCreateSQL()    'SQL文配列作成
            If Not clsCommon.fnWriteDB(mTransaction, strSQL) Then
                mTransaction.Rollback() 'トランザクションのロールバックを指示
                clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            mTransaction.Commit()   'トランザクションのコミットを指示
            cn.Close()

            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return False
        Finally
            If Not cn Is Nothing Then cn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds one SQL text from save_d_work_plan.sql. The template is split on ";": statements 0
    ''' and 1 are copied with the date range filled in, and statement 2 supplies a head and a
    ''' per-cell value template. Each d_work_plan row with data gets the head once, then one filled
    ''' value template per non-empty cell followed by ",", then a closing ";".
    ''' </summary>
    Private Function fnCreateSQL() As String

        Dim strSQL As String
        Dim sql As clsSql

        Try
            sql = clsInterface.DBObject

            strSQL = clsCommon.SQL_STRINGS("save_d_work_plan.sql")
            strSQL = clsCommon.fnRemoveComment(strSQL)

            '日付取得
            Dim dt1 As Date
            Dim dt2 As Date

            clsCommon.fnGetDateRange(DateTime.Parse(String.Format("{0}-01", m_strDate)), dt1, dt2)
            ' The range ends a week after the displayed range, the same extended range fnUpdate
            ' loaded, so the hidden rows are written too.
            dt2 = dt2.AddDays(7)
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            strSQL = strSQL.Replace("@date_from", dt1.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", dt2.ToString("yyyy/MM/dd"))

            Dim strSQLList() As String = strSQL.Split(";")
            Dim sb As New System.Text.StringBuilder
            sb.Append(strSQLList(0))
            sb.Append(";")
            sb.Append(strSQLList(1))
            sb.Append(";")
            ' Statement 2 is split on "/". Only the first piece (the head) and the second piece
            ' (the value template) are used, and the per-cell placeholders are replaced after the
            ' split.
            Dim rowSQL() As String = strSQLList(2).Split("/")
            Dim rows() As DataRow = sql.exDataSet.Tables("d_work_plan").Select("", "plan_date, am_pm")
            For i As Integer = 0 To rows.Length - 1
                Dim row As DataRow = rows(i)
                Dim dt As Date = row("plan_date")

                Dim bData As Boolean = False
                For j As Integer = 0 To dgvEditor.Columns.Count - 1
                    If clsShare.fnIsNull(row(dgvEditor.Columns.Item(j).Name)) = False Then
                        If bData = False Then
                            sb.Append(rowSQL(0))
                            bData = True
                        End If
                        strSQL = rowSQL(1).Replace("@plan_date", dt.ToString("yyyy/MM/dd"))
                        strSQL = strSQL.Replace("@day_of_week", dt.ToString("ddd"))
                        strSQL = strSQL.Replace("@am_pm", row("am_pm").ToString)

                        Dim strWork() As String = dgvEditor.Columns.Item(j).Name.Split("_")
                        strSQL = strSQL.Replace("@position_id", strWork(0))
                        strSQL = strSQL.Replace("@position_num", strWork(1))

                        ' Single quotes in names are doubled for the SQL literal. The position
                        ' placeholders come from the column name; for example, "P1_2" gives
                        ' position_id P1 and position_num 2.
                        strSQL = strSQL.Replace("@staf_name", CStr(row(dgvEditor.Columns.Item(j).Name)).Replace("'", "''"))
                        strSQL = strSQL.Replace("@memo", "")
                        sb.Append(strSQL)
                        sb.Append(",")
                    End If
                Next
                '保存するデータがある時レコードの終わりを表す";"を追加する
                If bData Then sb.Append(";")
            Next

            strSQL = sb.ToString
            ' Example: a row with two filled cells produces "head v1,v2,;", and this turns it into
            ' "head v1,v2;". Rows with no data add nothing.
            strSQL = strSQL.Replace(",;", ";")
            Return strSQL

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Asks whether to save only when d_work_plan differs from d_work_plan_backup, compared on
    ''' plan_date and am_pm. Returns Cancel when the user cancels or the save fails. Returns No in
    ''' every other case: no table, no change, a successful save, or an error.
    ''' </summary>
    Public Function fnIsModify() As DialogResult
        Try
            Dim sql As clsSql = clsInterface.DBObject

            If Not sql.exDataSet.Tables.Contains("d_work_plan") Then Return DialogResult.No

            If clsCommon.fnIsModified("d_work_plan", "d_work_plan_backup", "plan_date,am_pm", Nothing) Then
                Select Case clsCommon.fnMsgBox("編集中のデータを保存しますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.MsgBoxSetForeground, Nothing)
                    Case DialogResult.Yes
                        'データの登録
                        Dim bResult As Boolean = False
                        Select Case clsCommon.PROTOCOL
                            Case "HTTP"
                                bResult = fnSaveHTTP()
                            Case "SSH_SFTP"
                                bResult = fnSaveODBC()
                        End Select
                        If bResult = False Then   '失敗
                            Return DialogResult.Cancel
                        Else
                            Return DialogResult.No
                        End If
                    Case DialogResult.No
                        Return DialogResult.No
                    Case DialogResult.Cancel
                        Return DialogResult.Cancel
                    Case Else
                        Return DialogResult.No
                End Select
            Else
                Return DialogResult.No
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return DialogResult.No
        End Try
    End Function

    Private Sub tsbPrint_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' かっこ入力機能
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub miBrackets_Click(sender As Object, e As EventArgs) Handles miBrackets.Click, tsmiBrackets.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Return

            '行インデックスをキーとする値の変更された行のHashtable
            Dim htChanged As New Hashtable
            For Each cell As DataGridViewCell In dgvEditor.SelectedCells
                ' Wraps each editable, non-empty selected value in parentheses and removes any
                ' "*", so the two markers never appear together; for example, "*A" becomes "(A)".
                ' Values that already contain "(" are left as they are.
                If Not dgvEditor.Rows(cell.RowIndex).ReadOnly AndAlso
                              Not clsShare.fnIsNull(cell.Value) AndAlso Not cell.Value.ToString.Contains("(") Then
                    cell.Value = ("(" & cell.Value.ToString.Replace("*", "") & ")")
                    fnDuplicate(cell.RowIndex)
                End If
            Next

            ' One undo snapshot is taken after all selected cells change, so a single Undo reverts
            ' the whole command.
            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try

    End Sub

    Private Sub miAsterisk_Click(sender As Object, e As EventArgs) Handles miAsterisk.Click, tsmiAsterisk.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Return

            '行インデックスをキーとする値の変更された行のHashtable
            Dim htChanged As New Hashtable
            For Each cell As DataGridViewCell In dgvEditor.SelectedCells
                ' Prefixes "*" and removes the parentheses, so "(A)" becomes "*A". Values that
                ' already contain "*" are skipped.
                If Not dgvEditor.Rows(cell.RowIndex).ReadOnly AndAlso
                              Not clsShare.fnIsNull(cell.Value) AndAlso Not cell.Value.ToString.Contains("*") Then
                    cell.Value = ("*" & cell.Value.ToString.Replace("(", "").Replace(")", ""))
                    fnDuplicate(cell.RowIndex)
                End If
            Next

            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try

    End Sub

    ''' <summary>
    ''' コピー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmiCopy_Click(sender As Object, e As EventArgs) Handles tsmiCopy.Click, miCopy.Click, tsbCopy.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Return

            'コピーが選択された時 選択セルをクリップボードへ (Mono では SendKeys が届かない)
            Clipboard.SetDataObject(dgvEditor.GetClipboardContent())

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
    End Sub

    ''' <summary>
    ''' 貼り付け
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmiPaste_Click(sender As Object, e As EventArgs) Handles tsmiPaste.Click, miPaste.Click, tsbPaste.Click
        Try
            ' Pastes a block starting at the single selected cell; a selection of several cells is
            ' refused with a message.
            If Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0 Then Return

            If dgvEditor.SelectedCells.Count > 1 Then
                clsCommon.fnMsgBox("貼り付け先のセルは複数選択しないでください。", MsgBoxStyle.OkOnly, Nothing)
                Return
            End If

            'キーは処理行　値は処理列
            Dim nRowIndex As Integer = dgvEditor.SelectedCells.Item(0).RowIndex
            ' Lines are split on CRLF, CR or LF (Mono's grid copy), and cells are split on
            ' tabs. The block starts at the selected cell; rows and columns past the grid edge are
            ' dropped.
            Dim strClipboard() As String = Clipboard.GetText.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(vbLf)
            ' Example: two lines, "A<tab>B" and "C", pasted at row 4 column 2 set (4,2)=A, (4,3)=B
            ' and (5,2)=C.
            For Each row As String In strClipboard
                If nRowIndex >= dgvEditor.RowCount Then Exit For

                Dim nColumnIndex As Integer = dgvEditor.SelectedCells.Item(0).ColumnIndex
                Dim strCell() As String = row.Split(Chr(9))
                For Each value As String In strCell
                    If nColumnIndex >= dgvEditor.ColumnCount Then Exit For
                    ' Cells of read-only rows keep their values.
                    If dgvEditor.Rows(nRowIndex).ReadOnly = False Then
                        dgvEditor.Rows.Item(nRowIndex).Cells(nColumnIndex).Value = value
                        nColumnIndex += 1
                    End If
                Next
                ' Each written row gets its duplicate check before the next row is pasted, and one
                ' undo snapshot follows the whole paste.
                fnDuplicate(nRowIndex)
                nRowIndex += 1
            Next

            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
    End Sub

    ''' <summary>
    ''' 削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmiDelete_Click(sender As Object, e As EventArgs) Handles tsmiDelete.Click, miDelete.Click, tsbDelete.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Return

            '行インデックスをキーとする値の変更された行のHashtable
            Dim htChanged As New Hashtable
            ' Clears the editable selected cells and collects their row indexes, so fnDuplicate
            ' runs once per row even when several cells share a row.
            For Each cell As DataGridViewCell In dgvEditor.SelectedCells
                If Not dgvEditor.Rows(cell.RowIndex).ReadOnly Then
                    cell.Value = ""
                    htChanged(cell.RowIndex) = ""
                End If
            Next

            '正常化処理
            For Each index As Integer In htChanged.Keys
                fnDuplicate(index)
            Next

            Dim rootParent As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            ' The staff list colours are refreshed, since a cleared name may no longer grey any
            ' entry.
            fnSetColor(rootParent.m_frmSelect.dgvEditor)

            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
    End Sub

    ''' <summary>
    ''' 切り取り
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmiCut_Click(sender As Object, e As EventArgs) Handles tsmiCut.Click, miCut.Click, tsbCut.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Return

            ' Mono では SendKeys が届かないため、コピーと削除を直接呼ぶ
            tsmiCopy_Click(sender, e)
            ' The delete step records the undo snapshot, so Cut is undone in one step.
            tsmiDelete_Click(sender, e)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
    End Sub

    Private Sub tsmiUndo_Click(sender As Object, e As EventArgs) Handles miUndo.Click, tsbUndo.Click, tsmiUndo.Click
        Try
            ' Index 0 is the loaded state, so there is nothing older to return to.
            If m_nUndoRedoIndex = 0 Then Return

            ' After the grid is restored from the older snapshot, every row's duplicate list is
            ' rebuilt, because the restored values may differ anywhere.
            clsCommon.fnUndoRedo(dgvEditor, "d_work_plan", -1, m_nUndoRedoIndex, "")
            'Undo,Redoの間はキャンセルする(workTmpを操作するため他のテーブルを参照するイベントでおかしな動きになることがある)

            '-----------------------------------------------------
            'エラーのクリア
            '-----------------------------------------------------
            '当該日付にエラーがある場合、エラーセルを更新する
            For Each dgvr As DataGridViewRow In dgvEditor.Rows
                fnDuplicate(dgvr.Index)
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub tsmiRedo_Click(sender As Object, e As EventArgs) Handles miRedo.Click, tsbRedo.Click, tsmiRedo.Click
        Try
            Dim sql As clsSql = clsInterface.DBObject
            'データセットのUndoRedoテーブル番号
            Dim strTableName As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
            ' Redo needs the snapshot one past the current index; for example, index 3 needs
            ' "TBL_00004".
            If Not sql.exDataSet.Tables.Contains(strTableName) Then Return

            clsCommon.fnUndoRedo(dgvEditor, "d_work_plan", 1, m_nUndoRedoIndex, "")
            'Undo,Redoの間はキャンセルする(workTmpを操作するため他のテーブルを参照するイベントでおかしな動きになることがある)

            '-----------------------------------------------------
            'エラーのクリア
            '-----------------------------------------------------
            '当該日付にエラーがある場合、エラーセルを更新する
            For Each dgvr As DataGridViewRow In dgvEditor.Rows
                fnDuplicate(dgvr.Index)
            Next

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Lets other forms record an undo snapshot of d_work_plan after they change the grid.
    ''' </summary>
    Public Sub fnUndoRedoBuffer()
        clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

    End Sub

    ''' <summary>
    ''' Enables the context menu items by the same rules the timer applies to the toolbar. Bracket
    ''' input and default input additionally need a selected cell.
    ''' </summary>
    Private Sub cmsEdit_Opening(sender As Object, e As CancelEventArgs) Handles cmsEdit.Opening
        Dim sql As clsSql = clsInterface.DBObject
        'コピー
        Me.tsmiCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        '貼り付け
        Me.tsmiPaste.Enabled = IIf(Not Clipboard.ContainsText OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        '削除
        Me.tsmiDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        '切り取り
        Me.tsmiCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        '元に戻す
        Me.tsmiUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)

        'やり直し()
        'データセットのUndoRedoテーブル番号
        Dim frm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        Dim strTableName As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
        Me.tsmiRedo.Enabled = sql.exDataSet.Tables.Contains(strTableName)

        'かっこ入力
        Me.tsmiBrackets.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)

        'デフォルト入力
        Me.tsmiDefault.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)

    End Sub

    ''' <summary>
    ''' Applies the same rules to the main Edit menu items when that menu opens.
    ''' </summary>
    Private Sub miEdit_DropDownOpening(sender As Object, e As EventArgs) Handles miEdit.DropDownOpening
        Dim sql As clsSql = clsInterface.DBObject
        'コピー
        Me.miCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        '貼り付け
        Me.miPaste.Enabled = IIf(Not Clipboard.ContainsText OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        '削除
        Me.miDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        '切り取り
        Me.miCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        '元に戻す
        Me.miUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)

        'やり直し()
        'データセットのUndoRedoテーブル番号
        Dim frm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        Dim strTableName As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
        Me.miRedo.Enabled = sql.exDataSet.Tables.Contains(strTableName)

        'かっこ入力
        Me.miBrackets.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)

        'デフォルト入力
        Me.miDefault.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
    End Sub

    ''' <summary>
    ''' 日付毎選択した対象者を優先登録する機能
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmiDefault_Click(sender As Object, e As EventArgs) Handles miDefault.Click, tsmiDefault.Click
        ' Refills one half-day row from the year plan. All slots of category_id '003' positions in
        ' that row are cleared, then the year-plan rows for that month and half day are placed in
        ' work_id, staf_name order.
        Try
            '選択セルなので１セルのみ
            If dgvEditor.SelectedCells.Count > 1 Then
                clsCommon.fnMsgBox("セルは複数選択しないでください。", MsgBoxStyle.OkOnly, Nothing)
                Return
            End If
            ' Row and column come from the single selected cell, and the row alone decides the
            ' date and the half day.
            Dim row As Integer = dgvEditor.SelectedCells.Item(0).RowIndex
            '読み取り専用行でないこと
            If dgvEditor.Rows(row).ReadOnly Then
                clsCommon.fnMsgBox("選択セルは読み取り専用です。", MsgBoxStyle.OkOnly, Nothing)
                Return
            End If
            '担当者のカラムであること(一部には警察の灰色＊、携帯番号を入れるかもしれない)
            Dim column As Integer = dgvEditor.SelectedCells.Item(0).ColumnIndex

            'クリックの時、当直順が第一位の人を選択する
            Dim dt1 As Date = m_dtTop.AddDays(row \ 2)

            'AMPMの選択は時刻を入れるので行の偶奇が使える
            Dim htId As New Hashtable
            Dim sql As clsSql = clsInterface.DBObject
            ' Year-plan rows are stored per month, so the date is cut to the first of the month.
            ' The half day comes from row parity; for example, row 9 (PM) gives am_pm 2.
            Dim strSQL As String = String.Format("plan_date = '{0}' and am_pm = {1}", dt1.ToString("yyyy/MM/01"), (row Mod 2) + 1)
            Dim rowsData() As DataRow = sql.exDataSet.Tables("d_year_plan").Select(strSQL, "work_id, staf_name")
            'データがない時は処理しない
            If rowsData.Length = 0 Then Return

            ' Reached only when year-plan rows exist, so a day with no plan is never cleared.
            Dim rowWork As DataRow = CType(dgvEditor.Rows.Item(row).DataBoundItem, DataRowView).Row

            '選択された列も含めて行データをクリアする
            For Each col1 As DataColumn In sql.exDataSet.Tables("d_work_plan").Columns
                '「削除」メニューで選択セルは削除済みだが、列単位に繰り返しになるためヘッダーがrow,am_pmの時はスルー
                If col1.ColumnName <> "plan_date" AndAlso col1.ColumnName <> "am_pm" Then
                    Dim strColumn() As String = col1.ColumnName.Split("_")
                    strSQL = String.Format("position_id = '{0}' and category_id = '003'", strColumn(0))
                    Dim rows() As DataRow = sql.exDataSet.Tables("m_position").Select(strSQL, "position_id")

                    ' Columns of positions outside category '003' keep their values.
                    If rows.Length = 0 Then Continue For    '携帯番号と警察灰色＊の部分はスルー
                    rowWork.Item(col1.ColumnName) = ""
                End If
            Next

            '上の処理を行った後のテーブル内で、その日付・ampmデータでないとエラーにならない
            For Each row2 As DataRow In rowsData
                'データのエラーチェックは列インデックスだけあればいい
                If row2.Item("position_id") = "" Then
                    Continue For
                Else
                    'データの従う列の定義
                    Dim rowList() As DataRow = sql.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}' and category_id = '003'", row2.Item("position_id")), "position_id")

                    If rowList.Length = 0 Then Continue For    '携帯番号と警察いろ＊の部分はスルー
                    '配置の中に同じ組合せのキーは存在しない。
                    If htId.ContainsKey(row2.Item("position_id")) = False Then
                        ' htId counts the rows seen per position, which gives the next slot
                        ' number. Example: three year-plan rows for a two-slot position fill _1
                        ' and _2, and the third is dropped.
                        htId(row2.Item("position_id")) = 1
                    Else
                        htId(row2.Item("position_id")) += 1
                    End If

                    '初めて出会う試験科目、又は前回の試験科目より高い列インデックス
                    If htId(row2.Item("position_id")) <= rowList(0)("column_num") Then
                        Dim strField As String = row2.Item("position_id") + "_" + htId(row2.Item("position_id")).ToString
                        rowWork.Item(strField) = row2.Item("staf_name")
                    End If
                End If
            Next
            ' The selected row index is passed as is, because fnDuplicate finds the other half
            ' itself.
            fnDuplicate(row)

            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
    End Sub


    ''' <summary>
    ''' 日付毎(AMまたはPM)に名前で整列する機能
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmiAlignName_Click(sender As Object, e As EventArgs) Handles miAlignName.Click, tsmiAlignName.Click
        ' Sorts the names inside each position group for one day so that names working both AM and
        ' PM sit in the same slot. Each slot value goes into tbl1 with a rank from
        ' fnCopyNameForAlign, and plain names present in only one half drop to rank 2. Each half
        ' is then sorted by rank, top_text and name and written back slot by slot.
        Try
            If dgvEditor.SelectedCells.Count > 1 Then
                clsCommon.fnMsgBox("セルは複数選択しないでください。", MsgBoxStyle.OkOnly, Nothing)
                Return
            End If
            Dim row As Integer = dgvEditor.SelectedCells.Item(0).RowIndex

            ' Moves to the AM row, because both halves are processed together.
            row = IIf(row Mod 2 = 0, row, row - 1)
            '読み取り専用行でないこと
            If dgvEditor.Rows(row).ReadOnly Then
                clsCommon.fnMsgBox("選択行は読み取り専用です。", MsgBoxStyle.OkOnly, Nothing)
                Return
            End If
            ' A day with duplicate errors can still be sorted if the user confirms.
            If m_htErrorCell(row).ToString <> "" OrElse m_htErrorCell(row + 1).ToString <> "" Then
                If clsCommon.fnMsgBox("選択行(AMまたはPM)に重複エラーがあります。整列を続けますか？", MsgBoxStyle.OkCancel, Nothing) = MsgBoxResult.Cancel Then Return
            End If
            Dim rowAM As DataRow = CType(dgvEditor.Rows(row).DataBoundItem, DataRowView).Row
            Dim rowPM As DataRow = CType(dgvEditor.Rows(row + 1).DataBoundItem, DataRowView).Row

            'データグリッドビューの要素毎に処理する =================================================================
            'データの従う列の定義
            Dim sql As clsSql = clsInterface.DBObject
            Dim rowList() As DataRow = sql.exDataSet.Tables("m_position").Select("enabled = True And column_num <> 0", "order_num")

            'オーダーでソートして要素数分のコピーテーブルを作り、その順に行ごとに該当列と情報を更新する
            Dim tbl1 As New DataTable
            tbl1.Columns.Add("am_pm")
            Dim cl2 As New DataColumn("order_seq", GetType(Integer))
            tbl1.Columns.Add(cl2)
            tbl1.Columns.Add("top_text")
            tbl1.Columns.Add("staf_name")
            For Each rowCol As DataRow In rowList
                tbl1.Clear()
                '行に含まれるカラム一つずつ名前をコピー
                For nColumn As Integer = 1 To rowCol("column_num")
                    Dim strField As String = String.Format("{0}_{1}", rowCol("position_id"), nColumn)
                    fnCopyNameForAlign(tbl1, rowAM(strField), 1)
                    fnCopyNameForAlign(tbl1, rowPM(strField), 2)
                Next
                'AM、又はPMが空白で残りの半分がある時、右にまとめてセット
                Dim rows1() As DataRow = tbl1.Select("am_pm = 1 and order_seq = 1")
                ' Example: AM holds B and A, and PM holds A and C. A keeps rank 1 in both halves
                ' while B and C drop to rank 2, so both halves start with A.
                For Each row1 As DataRow In rows1
                    Dim rowsAM As DataRow() = tbl1.Select(String.Format("am_pm = 2 and staf_name = '{0}' and order_seq = 1", row1.Item("staf_name")))
                    If rowsAM.Length = 0 Then
                        row1.Item("order_seq") = 2
                    End If
                Next
                rows1 = tbl1.Select("am_pm = 2 and order_seq = 1")
                For Each row1 As DataRow In rows1
                    Dim rowsPM As DataRow() = tbl1.Select(String.Format("am_pm = 1 and staf_name = '{0}' and order_seq = 1", row1.Item("staf_name")))
                    If rowsPM.Length = 0 Then
                        row1.Item("order_seq") = 2
                    End If
                Next

                Dim rowsAM1() As DataRow = tbl1.Select("am_pm = 1", "order_seq, top_text, staf_name")
                Dim rowsPM1() As DataRow = tbl1.Select("am_pm = 2", "order_seq, top_text, staf_name")
                ' tbl1 holds exactly column_num rows per half, one per slot, so indexes 0 to
                ' column_num - 1 are always present.
                For nColumnIndex As Integer = 1 To rowCol("column_num")
                    Dim strField As String = String.Format("{0}_{1}", rowCol("position_id"), nColumnIndex)
                    rowAM(strField) = rowsAM1(nColumnIndex - 1)("staf_name")
                    rowPM(strField) = rowsPM1(nColumnIndex - 1)("staf_name")
                Next
                'データグリッドビューの要素毎に処理する =================================================================
            Next

            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
    End Sub


    ''' <summary>
    ''' Adds one slot value to tbl with a rank: 1 for a plain name, 3 for "(…)", 4 for "*…". The
    ''' rank is 5 when the name, stripped of markers, has no m_staf row with a non-empty staf_id.
    ''' Such unmatched and empty values are stored as "", so the sort writes them back empty at the
    ''' end of the group.
    ''' </summary>
    Private Sub fnCopyNameForAlign(tbl As DataTable, ByVal strValue As String, ByVal nAMPM As Integer)
        Try
            Dim sql As clsSql = clsInterface.DBObject

            Dim rowNew As DataRow = tbl.NewRow
            tbl.Rows.Add(rowNew)
            rowNew.Item("am_pm") = nAMPM
            Dim strShortName = strValue.Replace("(", "").Replace(")", "").Replace("*", "")
            Dim rowsStaf() As DataRow = sql.exDataSet.Tables("m_staf").Select(String.Format("short_name = '{0}' and staf_id <> ''", strShortName))
            If rowsStaf.Length = 0 Then
                rowNew.Item("top_text") = ""
                rowNew.Item("staf_name") = ""
                rowNew.Item("order_seq") = 5
            Else
                rowNew.Item("top_text") = rowsStaf(0)("top_text")
                rowNew.Item("staf_name") = strValue
                'orderはLong_nameではなく、下位処理に
                If rowNew.Item("staf_name").ToString.Contains("(") Then
                    rowNew.Item("order_seq") = 3
                ElseIf rowNew.Item("staf_name").ToString.Contains("*") Then
                    rowNew.Item("order_seq") = 4
                Else
                    rowNew.Item("order_seq") = 1
                End If
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' 日付毎(AMまたはPM)に順序で整列する機能
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmiAlignOrder_Click(sender As Object, e As EventArgs) Handles miAlignOrder.Click, tsmiAlignOrder.Click
        ' Sorts each half of the day separately by the staff order from m_staf, without matching
        ' AM against PM.
        Try
            If dgvEditor.SelectedCells.Count > 1 Then
                clsCommon.fnMsgBox("セルは複数選択しないでください。", MsgBoxStyle.OkOnly, Nothing)
                Return
            End If
            Dim row As Integer = dgvEditor.SelectedCells.Item(0).RowIndex

            row = IIf(row Mod 2 = 0, row, row - 1)
            '読み取り専用行でないこと
            If dgvEditor.Rows(row).ReadOnly Then
                clsCommon.fnMsgBox("選択行は読み取り専用です。", MsgBoxStyle.OkOnly, Nothing)
                Return
            End If
            If m_htErrorCell(row).ToString <> "" OrElse m_htErrorCell(row + 1).ToString <> "" Then
                If clsCommon.fnMsgBox("選択行(AMまたはPM)に重複エラーがあります。整列を続けますか？", MsgBoxStyle.OkCancel, Nothing) = MsgBoxResult.Cancel Then Return
            End If

            'データグリッドビューの要素毎に処理する =================================================================
            'データの従う列の定義
            Dim sql As clsSql = clsInterface.DBObject
            Dim rowList() As DataRow = sql.exDataSet.Tables("m_position").Select("enabled = True And column_num <> 0", "order_num")

            'オーダーでソートして要素数分のコピーテーブルを作り、その順に行ごとに該当列と情報を更新する
            Dim tbl1 As New DataTable
            Dim cl2 As New DataColumn("order_seq", GetType(Integer))
            tbl1.Columns.Add(cl2)
            tbl1.Columns.Add("staf_name")

            For index As Integer = 0 To 1
                Dim rowData As DataRow = CType(dgvEditor.Rows(row + index).DataBoundItem, DataRowView).Row
                For Each rowCol As DataRow In rowList
                    tbl1.Clear()
                    '行に含まれるカラム一つずつ名前をコピー
                    For nColumnIndex As Integer = 1 To rowCol("column_num")
                        Dim strField As String = String.Format("{0}_{1}", rowCol("position_id"), nColumnIndex)
                        fnCopyNameForAlign(tbl1, rowData(strField))
                    Next
                    ' Sort keys come from the two-argument fnCopyNameForAlign: m_staf order_num
                    ' for plain names, 1000 for "(…)", 1001 for "*…", and 10000 for unknown or
                    ' empty values. Marked names therefore follow plain ones only while order_num
                    ' stays below 1000.
                    Dim rowsData As DataRow() = tbl1.Select("", "order_seq")
                    For nColumnIndex As Integer = 1 To rowCol("column_num")
                        Dim strField As String = String.Format("{0}_{1}", rowCol("position_id"), nColumnIndex)
                        rowData(strField) = rowsData(nColumnIndex - 1)("staf_name")
                    Next
                    'データグリッドビューの要素毎に処理する =================================================================
                Next
            Next

            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as the three-argument form, but it ranks plain names by order_num and sets no
    ''' am_pm or top_text.
    ''' </summary>
    Private Sub fnCopyNameForAlign(tbl As DataTable, ByVal strValue As String)
        Try
            Dim sql As clsSql = clsInterface.DBObject
            Dim rowNew As DataRow = tbl.NewRow
            tbl.Rows.Add(rowNew)
            Dim strShortName = strValue.Replace("(", "").Replace(")", "").Replace("*", "")
            Dim rowsStaf() As DataRow = sql.exDataSet.Tables("m_staf").Select(String.Format("short_name = '{0}' and staf_id <> ''", strShortName))
            If rowsStaf.Length = 0 Then
                rowNew.Item("staf_name") = ""
                rowNew.Item("order_seq") = 10000
            Else
                rowNew.Item("staf_name") = strValue
                'orderはLong_nameではなく、下位処理に
                If rowNew.Item("staf_name").ToString.Contains("(") Then
                    rowNew.Item("order_seq") = 1000
                ElseIf rowNew.Item("staf_name").ToString.Contains("*") Then
                    rowNew.Item("order_seq") = 1001
                Else
                    rowNew.Item("order_seq") = rowsStaf(0)("order_num")
                End If
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows frmMain's staff selection form.
    ''' </summary>
    Private Sub miStaf_Click(sender As Object, e As EventArgs) Handles miStaf.Click, tsmiStaf.Click
        Try
            Dim rootParent As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            rootParent.m_frmSelect.Show()

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Checks every day and lists the dates with problems in frmMain's status bar. fnDuplicate runs
    ''' only on AM rows, which rebuilds both halves before the PM row is read. A row is in error
    ''' when its duplicate list is non-empty, or when any filled cell's position flags holiday_error
    ''' on a holiday or weekday_error on another day.
    ''' </summary>
    Private Sub miErrorCheck_Click(sender As Object, e As EventArgs) Handles miErrorCheck.Click, tsmiErrorCheck.Click
        Try
            Dim sql As clsSql = clsInterface.DBObject

            Dim strErrMsg = ""
            '当該日付にエラーがある場合、エラー日付の文字列を作成する(1,000,000件の場合)
            For index As Integer = 0 To dgvEditor.Rows.Count - 1
                '正常化処理はAM行のみ
                If index Mod 2 = 0 Then
                    fnDuplicate(index)
                End If
                Dim dataWork As DataRow = CType(dgvEditor.Rows(index).DataBoundItem, DataRowView).Row
                Dim bError As Boolean = False
                If CStr(m_htErrorCell(index)) <> "" Then
                    bError = True
                Else
                    For Each column As DataGridViewColumn In dgvEditor.Columns
                        If clsShare.fnIsNull(dataWork(column.DataPropertyName)) = False Then
                            Dim strColumn() As String = column.Name.Split("_")
                            Dim rowPosi() As DataRow = sql.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", strColumn(0)), "position_id")

                            If clsCommon.fnIsHoliday(dataWork("plan_date"), "d_holiday") Then
                                If rowPosi(0)("holiday_error") = False Then Continue For
                            ElseIf rowPosi(0)("weekday_error") = False Then
                                Continue For  '日付列が日付により設定する列
                            End If
                            bError = True
                            Exit For
                        End If
                    Next

                End If
                'エラー処理
                If bError Then
                    Dim strDate As String = DateTime.Parse(dataWork("plan_date")).ToString("MM/dd (ddd), ")
                    ' A date already listed is not added again, for example when both AM and PM
                    ' have errors.
                    If strErrMsg.Contains(strDate) Then Continue For
                    strErrMsg += strDate
                End If
            Next
            Dim rootParent As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            If strErrMsg <> "" Then
                ' The extra "," turns the trailing ", " into ", ,", which the Replace below
                ' removes; for example, "X, Y, " becomes "X, Y, ," and then "X, Y".
                strErrMsg += ","
                clsCommon.fnShowMsgOnStatusBar(rootParent.tsslMsg, String.Format("エラーがあります。{0}", strErrMsg.Replace(", ,", "")), Color.White, Color.Red, 0, False)
            Else
                clsCommon.fnShowMsgOnStatusBar(rootParent.tsslMsg, "エラーはありません。", Color.White, Color.Blue, 0, False)
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies extra placement rules only for the site whose HOSPITAL_ID and SECTOR_ID join to
    ''' "020_351"; other sites do nothing. Each date it writes to is added to htDuplicate so the
    ''' caller rechecks those rows.
    ''' </summary>
    Private Sub fnExtentionProc(ByVal dt As Date, ByVal nOrgRowIndex As Integer, ByVal strValue As String, ByVal strPositionID As String, ByVal htDuplicate As Hashtable)
        Try
            Dim sql As clsSql = clsInterface.DBObject

            '入力間違い時の特殊処理(053)
            Dim strSubDate As String = ""
            Dim strSiteID As String = clsCommon.HOSPITAL_ID & "_" & clsCommon.SECTOR_ID
            Select Case strSiteID   '2013/03/18 例外処理を追加。
                Case "020_351"
                    ' nOrgRowIndex is the edited row, and nPairRowIndex is the other half of the
                    ' same day.
                    Dim nPairRowIndex As Integer = IIf(nOrgRowIndex Mod 2 = 0, nOrgRowIndex + 1, nOrgRowIndex - 1)

                    Dim rowPosi() As DataRow = sql.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", strPositionID), "position_id")
                    If rowPosi.Length = 0 Then Return
                    '土曜配置の自動入力
                    '土曜出勤の入力
                    If rowPosi(0)("holiday_work") Then
                        ' For a holiday_work position, the first substitute_holiday position in
                        ' table order gets the same name on the next free non-holiday day,
                        ' starting the day after dt.
                        Dim rows() As DataRow = sql.exDataSet.Tables("m_position").Select("substitute_holiday = True")
                        If rows.Length > 0 Then
                            'その土曜日以後で日曜を除く休日ですぐに見つかる日に日付・メンバーがセットされる
                            strSubDate = fnSubstituteHoliday(dt, rows(0)("position_id"), strValue, 0, False)
                            'メモが付く場合は日付を追加しておく
                            htDuplicate(strSubDate) = ""
                        End If
                    End If
                    '深夜勤の時間外月曜・火曜間AM・PM入れ替え
                    If rowPosi(0)("night_shift") Then
                        Dim rows() As DataRow
                        ' For a night_shift position, the in_night_shift position's first slot
                        ' moves from the edited half to the other half of the same day.
                        rows = sql.exDataSet.Tables("m_position").Select("in_night_shift = True")
                        If rows.Length > 0 Then
                            'AMからPMへ移動
                            'もともと日付が一致なので、新しい行にコピーするだけ
                            CType(dgvEditor.Rows.Item(nPairRowIndex).DataBoundItem, DataRowView).Row.Item(rows(0)("position_id") & "_1") = strValue
                            'AMからPMと日付はクリアする
                            CType(dgvEditor.Rows.Item(nOrgRowIndex).DataBoundItem, DataRowView).Row.Item(rows(0)("position_id") & "_1") = ""

                        End If

                        ' The out_night_shift position's first slot is set to the name on both
                        ' rows of the next day. Those rows exist even at the end of the range,
                        ' because fnUpdate loads an extra week.
                        rows = sql.exDataSet.Tables("m_position").Select("out_night_shift = True")
                        If rows.Length > 0 Then
                            strSubDate = dt.AddDays(1).ToString("yyyy/MM/dd")
                            htDuplicate(strSubDate) = ""
                            'すでにform上のデータセットに行があるので、それにセットするだけで画面表示できる
                            Dim rowsWork() As DataRow = sql.exDataSet.Tables("d_work_plan").Select(String.Format("plan_date = '{0}'", strSubDate))
                            For Each rowWork As DataRow In rowsWork
                                rowWork.Item(rows(0)("position_id") & "_1") = strValue
                            Next

                        End If

                        '日をまたぐので日付が異なる(Ctrl+X,Ctrl+V動作に必要なため画面には表示しない)
                        '休日でスキップされているとき
                        rows = sql.exDataSet.Tables("m_position").Select("night_shift_holiday = True")
                        ' night_shift_holiday fills a substitute day starting two days after dt
                        ' (offset 1). If the next day is also a holiday, a second search starts
                        ' from that day, passes over the first day already holding the name once,
                        ' and fills the next free slot after it.
                        If rows.Length > 0 Then
                            strSubDate = fnSubstituteHoliday(dt, rows(0)("position_id"), strValue, 1, False)
                            '本組であることを保証する
                            htDuplicate(strSubDate) = ""

                            dt = dt.AddDays(1)
                            'AllのAM/PM翌日のために分ける
                            If clsCommon.fnIsHoliday(dt, "d_holiday") Then
                                strSubDate = fnSubstituteHoliday(dt, rows(0)("position_id"), strValue, 0, True)
                                htDuplicate(strSubDate) = ""
                            End If
                        End If

                    End If

            End Select

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

#End Region

End Class
