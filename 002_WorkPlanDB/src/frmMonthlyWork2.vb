' Shows and edits a staff work plan for a date window as a grid with two rows per staff member (AM
' and PM) and one column per day. fnUpdate loads master tables and existing plan rows into the
' shared DataSet from clsInterface.DBObject, builds the in-memory table d_work_plan and binds it
' to dgvEditor through a DataView. Paste, delete and cut write cell values;
' dgvEditor_CellValueChanged then spreads or clears pm_auto positions across each AM/PM pair, and
' each edit is snapshotted into TBL_nnnnn tables for undo and redo. Owner-drawn painting merges
' pairs and shows head counts. Saving turns d_work_plan into SQL, writes it over HTTP or ODBC, and
' refreshes d_work_plan_backup, which fnIsModify compares against to detect unsaved edits.
Imports WeifenLuo.WinFormsUI.Docking
Imports System.Text
Imports shareLib

Public Class frmMonthlyWork2

    Private m_htErrorCell As Hashtable = New Hashtable
    ''' <summary>
    ''' Position in the undo snapshot sequence: 0 means the grid matches TBL_00000, the snapshot
    ''' taken by fnUpdate. Undo is disabled at 0, and Redo is enabled only while a table named TBL_
    ''' plus index+1 as five digits exists in the DataSet.
    ''' </summary>
    Private m_nUndoRedoIndex As Integer = 0
    ''' <summary>
    ''' Inclusive date range of the grid's columns, and also the date range of every query and of
    ''' the save. Prev/Next week shift both ends by seven days, so the width of the window stays
    ''' fixed.
    ''' </summary>
    Private m_dtFrom As DateTime
    Private m_dtTo As DateTime
    ''' <summary>
    ''' Per-day text keyed by the date as "yyyyMMdd", filled by clsCommon.fnGetEmergencyInfo and
    ''' drawn in the third line of each column header.
    ''' </summary>
    Private m_htEmergency As Hashtable = New Hashtable

    Public Sub New()
        InitializeComponent()

        ' With the clipboard emptied here, Paste stays disabled until new text is copied, because
        ' Timer1 and the menus enable it only when Clipboard.ContainsText() is true.
        Windows.Forms.Clipboard.Clear()

        Dim frmRoot As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        ' Takes the font family from the root frmMain and applies it at 9 pt with the regular
        ' style.
        clsCommon.fnChangeFont(Me, frmRoot.Font.FontFamily.Name, 9, FontStyle.Regular)

        ' The grid shows only the date columns built in fnUpdate; the am_pm and staf_name columns
        ' of d_work_plan are never grid columns and are drawn in the row header instead.
        dgvEditor.AutoGenerateColumns = False

    End Sub

    'フォームアクティブ
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ' Polled enable state for the toolbar: each button is written only when its computed state
        ' differs from its current one, so a tick that finds nothing changed leaves the toolbar
        ' untouched.
        Try
            Dim db As clsSql = clsInterface.DBObject

            'ツールバーボタン/メニュー制限の設定
            If tsbCopy.Enabled <> IIf((dgvEditor.SelectedCells.Count = 0), False, True) Then tsbCopy.Enabled = IIf((dgvEditor.SelectedCells.Count = 0), False, True)
            If tsbPaste.Enabled <> IIf((Not Clipboard.ContainsText()) OrElse dgvEditor.SelectedCells.Count = 0, False, True) Then tsbPaste.Enabled = IIf((Not Clipboard.ContainsText()) OrElse dgvEditor.SelectedCells.Count = 0, False, True)
            If tsbDelete.Enabled <> IIf((dgvEditor.SelectedCells.Count = 0), False, True) Then tsbDelete.Enabled = IIf((dgvEditor.SelectedCells.Count = 0), False, True)
            If tsbCut.Enabled <> IIf((dgvEditor.SelectedCells.Count = 0), False, True) Then tsbCut.Enabled = IIf((dgvEditor.SelectedCells.Count = 0), False, True)

            '[元に戻す]
            If tsbUndo.Enabled <> IIf((m_nUndoRedoIndex = 0), False, True) Then tsbUndo.Enabled = IIf((m_nUndoRedoIndex = 0), False, True)

            Dim frmRoot As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)

            '[やり直し]
            Dim strTableName As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
            ' Redo is possible only when the snapshot after the current index exists; undoing
            ' leaves the later tables in place, so this check decides whether anything can be
            ' redone.
            If tsbRedo.Enabled <> db.exDataSet.Tables.Contains(strTableName) Then tsbRedo.Enabled = db.exDataSet.Tables.Contains(strTableName)

        Catch ex As Exception
            '終了時にはDBオブジェクトは開放されてしまっているので取得できない
        End Try

    End Sub

    ''' <summary>
    ''' Drops the work tables this form put into the shared DataSet, plus the undo/redo snapshot
    ''' tables, so another form does not find stale data under the same names.
    ''' </summary>
    Private Sub frmMonthlyWork_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim db As clsSql = clsInterface.DBObject
            clsCommon.fnCleanupTables(New String() {"d_work_plan", "temp_data", "temp"})
            clsCommon.fnClearUndoRedoTable()
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the whole editor. With strDate it recomputes the window from that date; with no
    ''' argument it reuses m_dtFrom and m_dtTo as they stand, which is how the week buttons work.
    ''' Any unsaved edits in d_work_plan are discarded, so callers check first (the buttons do it
    ''' through frmRoot.fnIsContinue).
    ''' </summary>
    Public Sub fnUpdate(Optional ByVal strDate As String = "")

        Dim frmProgress As New dlgProgress

        Try
            Dim db As clsSql = clsInterface.DBObject

            Me.Cursor = Cursors.WaitCursor
            ' The undo history belongs to the old grid contents, so the index restarts at the
            ' snapshot taken near the end of this method.
            m_nUndoRedoIndex = 0

            If strDate <> "" Then
                clsCommon.fnGetDateRange(DateTime.Parse(strDate), m_dtFrom, m_dtTo)
                ' Adds seven days past the range from fnGetDateRange; these seven trailing columns
                ' are built and loaded but hidden further down.
                m_dtTo = m_dtTo.AddDays(7)
            End If

            tsbDate.Text = m_dtFrom.ToString("yyyy/MM/dd～")
            dgvEditor.DataSource = Nothing
            dgvEditor.Columns.Clear()
            ' Grid columns and the old snapshot tables go before the rebuild, so nothing bound to
            ' the previous window is left behind.
            clsCommon.fnClearUndoRedoTable()

            '進捗状況画面を表示
            frmProgress.Text = "データを読み込んでいます"
            frmProgress.TopMost = True
            frmProgress.ProgressBar1.Step = 1
            frmProgress.ProgressBar1.Value = 0
            frmProgress.ProgressBar1.Minimum = 0
            ' One step per load stage; nIndex counts the stages and fnSetProgressBarValue is
            ' called after each one.
            frmProgress.ProgressBar1.Maximum = 9

            frmProgress.Show()
            frmProgress.Activate()
            System.Windows.Forms.Application.DoEvents()

            '-------------------------------------------------------------------
            '自分の担当の配置人数すべてを取得
            '-------------------------------------------------------------------
            Dim nIndex As Integer = 1
            ' SQL_STRINGS holds SQL templates by file name, and the @ placeholders are filled by
            ' plain text replacement, so the values become part of the SQL text itself.
            Dim strSQL As String = SQL_STRINGS("m_work.sql")

            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            db.exExecuteReader(strSQL, "m_work")
            fnSetProgressBarValue(frmProgress.ProgressBar1, nIndex)

            '-------------------------------------------------------------------
            'マスタテーブル（配置区分）[m_position]を取得する
            '-------------------------------------------------------------------
            nIndex = nIndex + 1

            strSQL = SQL_STRINGS("m_position.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            db.exExecuteReader(strSQL, "m_position")
            fnSetProgressBarValue(frmProgress.ProgressBar1, nIndex)

            'マスタテーブル（職員）[m_staf]を取得する
            nIndex = nIndex + 1

            strSQL = SQL_STRINGS("m_staf.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID) :  strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            db.exExecuteReader(strSQL, "m_staf")
            fnSetProgressBarValue(frmProgress.ProgressBar1, nIndex)

            'マスタテーブル（配置区分）[m_emergency]を取得する
            nIndex = nIndex + 1

            strSQL = SQL_STRINGS("m_emergency.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            db.exExecuteReader(strSQL, "m_emergency")
            fnSetProgressBarValue(frmProgress.ProgressBar1, nIndex)

            nIndex = nIndex + 1
            ' Fills m_htEmergency for m_dtFrom to m_dtTo from the m_emergency table loaded just
            ' above, so it has to run after that query.
            clsCommon.fnGetEmergencyInfo(m_dtFrom, m_dtTo, m_htEmergency, "m_emergency")

            '-------------------------------------------------------------------
            '該当月の祝日をすべて取得
            '-------------------------------------------------------------------
            strSQL = SQL_STRINGS("d_holiday.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            strSQL = strSQL.Replace("@date_from", m_dtFrom.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", m_dtTo.ToString("yyyy/MM/dd"))

            'データベース読み込み
            db.exExecuteReader(strSQL, "d_holiday")

            fnSetProgressBarValue(frmProgress.ProgressBar1, nIndex)

            '-------------------------------------------------------------------
            '対象月の勤務表情報を取得
            '-------------------------------------------------------------------
            nIndex = nIndex + 1

            '旧バージョンでは画面表示時ｄ_work_planを読み込んでいたが
            'ここではテンポラリテーブルtemp_dataをつくるだけで読み込まない
            '-------------------------------------------------------------------
            'マスタテーブル（配置区分）[m_plan]を取得する
            strSQL = SQL_STRINGS("d_work_plan.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            strSQL = strSQL.Replace("@date_from", m_dtFrom.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", m_dtTo.ToString("yyyy/MM/dd"))
            ' Rows of the saved plan land in temp_data; they are read only while building
            ' d_work_plan below and are not shown directly.
            db.exExecuteReader(strSQL, "temp_data")
            fnSetProgressBarValue(frmProgress.ProgressBar1, nIndex)

            '-------------------------------------------------------------------
            'テーブル生成(行テンプレート）
            '-------------------------------------------------------------------
            nIndex = nIndex + 1

            ' A DataSet cannot hold two tables with the same name, so the previous d_work_plan is
            ' removed before a fresh one is added.
            If db.exDataSet.Tables.Contains("d_work_plan") Then
                db.exDataSet.Tables.Remove("d_work_plan")
            End If

            db.exDataSet.Tables.Add("d_work_plan")
            db.exDataSet.Tables("d_work_plan").Columns.Add("am_pm", GetType(System.Int32))
            db.exDataSet.Tables("d_work_plan").Columns.Add("staf_name", GetType(System.String))

            Dim dt As DateTime
            dt = m_dtFrom
            While dt <= m_dtTo
                ' Each date column is named "yyyy/MM/dd". That string is the key the grid columns
                ' bind to, the plan_date compared in temp_data, the holiday compared in d_holiday
                ' and the value put into the save SQL.
                db.exDataSet.Tables("d_work_plan").Columns.Add(dt.ToString("yyyy/MM/dd"))
                dt = dt.AddDays(1)
            End While

            'テーブル生成(列テンプレート）
            dt = m_dtFrom
            While dt <= m_dtTo
                Dim dgvtbColumn As New DataGridViewTextBoxColumn
                dgvtbColumn.DefaultCellStyle.BackColor = Color.PaleGoldenrod
                ' The abbreviated day name kept here is drawn as the second header line by
                ' dgvEditor_CellPainting.
                dgvtbColumn.Tag = dt.ToString("ddd")
                dgvtbColumn.Name = dt.ToString("yyyy/MM/dd")
                dgvtbColumn.DataPropertyName = dgvtbColumn.Name
                ' Only a fallback: CellPainting sets e.Handled for header cells and draws its own
                ' text.
                dgvtbColumn.HeaderText = dt.Day
                dgvtbColumn.Width = 56
                dgvtbColumn.Resizable = DataGridViewTriState.NotSet
                dgvtbColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvEditor.Columns.Add(dgvtbColumn)

                m_htErrorCell(dgvEditor.Columns.Count - 1 & "_1") = ""
                m_htErrorCell(dgvEditor.Columns.Count - 1 & "_2") = ""
                dt = dt.AddDays(1)
            End While

            'ローリング勤務の場合残り6日は非表示にして固定
            dt = m_dtTo.AddDays(-6)
            While dt <= m_dtTo
                dgvEditor.Columns.Item(dt.ToString("yyyy/MM/dd")).Visible = False
                dt = dt.AddDays(1)
            End While
            fnSetProgressBarValue(frmProgress.ProgressBar1, nIndex)

            '職員数分ループ
            nIndex = nIndex + 1

            ' Only enabled staff with a non-empty staf_id get rows, in order_num order. That order
            ' fixes the row order of the grid, because the DataView below is not sorted.
            Dim rowsStaf As DataRow() = db.exDataSet.Tables("m_staf").Select("enabled = True and staf_id <> ''", "order_num")
            Dim rowStaf As DataRow
            For i As Integer = 0 To rowsStaf.Length - 1
                rowStaf = rowsStaf(i)

                Dim rowPlan As DataRow
                '日毎のイベントを追加（2週間分)
                For nAmPm As Integer = 1 To 2

                    rowPlan = db.exDataSet.Tables("d_work_plan").NewRow

                    rowPlan("am_pm") = nAmPm
                    ' The grid row keeps long_name, while temp_data and the save SQL use
                    ' short_name; m_staf converts between the two.
                    rowPlan("staf_name") = rowStaf("long_name")

                    For Each col As DataGridViewColumn In dgvEditor.Columns

                        rowPlan.Item(col.Name) = ""

                        ' Finds this staff member's saved positions for this date and half-day,
                        ' ordered by position_num.
                        strSQL = String.Format("plan_date = '{0}' and am_pm = '{1}' and staf_name = '{2}'", col.Name, rowPlan.Item("am_pm"), rowStaf.Item("short_name"))
                        Dim rowsPosis As DataRow() = db.exDataSet.Tables("temp_data").Select(strSQL, "plan_date, am_pm, position_num")

                        '初期データが存在する
                        If rowsPosis.Length <> 0 Then
                            For Each dr As DataRow In rowsPosis

                                strSQL = String.Format("position_id = '{0}'", dr.Item("position_id"))
                                Dim rows As DataRow() = db.exDataSet.Tables("m_position").Select(strSQL, "order_num")

                                If rows.Length > 0 Then
                                    ' A cell holds one short name. The first saved position fills
                                    ' it, and a later one replaces it only when that position is
                                    ' flagged night_shift. For example, positions A (num 1) then a
                                    ' night-shift N (num 2) give N, and N then A give N.
                                    If rowPlan.Item(col.Name) = "" Then
                                        rowPlan.Item(col.Name) = rows(0).Item("short_name")
                                    ElseIf rows(0).Item("night_shift") Then
                                        rowPlan.Item(col.Name) = rows(0).Item("short_name")
                                    End If
                                End If
                            Next
                        End If
                    Next
                    db.exDataSet.Tables("d_work_plan").Rows.Add(rowPlan)
                Next
            Next

            '勤務日程（テンプレート）を保存する
            fnSetProgressBarValue(frmProgress.ProgressBar1, nIndex)

            nIndex = nIndex + 1
            ' Marks the freshly built rows as unchanged, so both copies below start from the same
            ' clean state.
            db.exDataSet.Tables("d_work_plan").AcceptChanges()

            Dim dtBackup As DataTable
            If db.exDataSet.Tables.Contains("d_work_plan_backup") Then
                db.exDataSet.Tables.Remove("d_work_plan_backup")
            End If
            ' Baseline for fnIsModify: d_work_plan is compared against this copy to detect unsaved
            ' edits, and tsbSave_Click replaces it after each successful save.
            dtBackup = db.exDataSet.Tables("d_work_plan").Copy()
            dtBackup.TableName = "d_work_plan_backup"
            db.exDataSet.Tables.Add(dtBackup)

            'Undo/Redo用バッファに登録
            dtBackup = db.exDataSet.Tables("d_work_plan").Copy()
            ' Snapshot 0 of the undo history, matching m_nUndoRedoIndex = 0 set at the top of this
            ' method.
            dtBackup.TableName = "TBL_00000"
            db.exDataSet.Tables.Add(dtBackup)

            dgvEditor.RowTemplate.Height = 24
            ' An unsorted view keeps grid row order equal to table row order, which the AM/PM
            ' partner arithmetic depends on.
            Dim dvDataView As New DataView(db.exDataSet.Tables("d_work_plan"))
            dgvEditor.DataSource = dvDataView
            ' Cells change only through code (paste, delete, undo, redo); CellBeginEdit also
            ' cancels any edit the grid tries to start.
            dgvEditor.EditMode = DataGridViewEditMode.EditProgrammatically

            '日付及び曜日表示用行を作成
            dgvEditor.RowHeadersWidth = 128
            ' Room for three header lines drawn in CellPainting: the date, the day name 16 px
            ' lower, and the emergency text in the rest.
            dgvEditor.ColumnHeadersHeight = 96    ';ヘッダー2行表示

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        Finally
            ' Runs on success and on failure, so the progress dialog is closed either way.
            If frmProgress IsNot Nothing AndAlso frmProgress.Visible Then
                frmProgress.Close()
            End If

            Me.Cursor = Cursors.Default
            ' Toolbar state polling starts only after the first load, once the grid and snapshot
            ' tables exist.
            Timer1.Enabled = True
        End Try

    End Sub

    'データソースが変更された
    Private Sub dgvEditor_DataSourceChanged(sender As Object, e As EventArgs) Handles dgvEditor.DataSourceChanged
    End Sub

    'セル描画イベント
    Private Sub dgvEditor_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvEditor.CellPainting

        Try
            Dim db As clsSql = clsInterface.DBObject
            Dim dgv As DataGridView = CType(sender, DataGridView)

            ' Header cells: the top-left corner is a plain box, and each date header draws three
            ' stacked lines.
            If e.RowIndex = -1 Then  'ヘッダーセルの場合
                If e.ColumnIndex = -1 Then  '左上のセル
                    e.Graphics.FillRectangle(Brushes.Honeydew, e.CellBounds)
                    e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
                Else '月日及び曜日を表示
                    Dim col As DataGridViewColumn = dgv.Columns(e.ColumnIndex)
                    Dim dt As DateTime = DateTime.Parse(col.Name)
                    Dim clr As Color = clsCommon.fnGetDayOfWeekColor(dt, Color.Black)
                    Dim rc As Rectangle = e.CellBounds
                    ' Today's column header is pale green; other days take a day-of-week color
                    ' from clsCommon.
                    If Now.Date = dt Then
                        e.Graphics.FillRectangle(Brushes.PaleGreen, rc)
                    Else

                        Dim br As Brush = clsCommon.fnGetDayOfWeekBrush(dt, Brushes.Honeydew)
                        e.Graphics.FillRectangle(br, rc)

                    End If
                    e.Graphics.DrawRectangle(Pens.Gray, rc)
                    clsCommon.fnDrawString(e.Graphics, dt.ToString("M/d"), clr, StringAlignment.Center, StringAlignment.Near, 0, rc, 9)

                    ' Shrinks and shifts the rectangle 16 px at a time, so each text line sits
                    ' below the previous one.
                    rc.Height = rc.Height - 16
                    rc.Offset(0, 16)
                    clsCommon.fnDrawString(e.Graphics, col.Tag, clr, StringAlignment.Center, StringAlignment.Near, 0, rc, 9)

                    rc.Height = rc.Height - 16
                    rc.Offset(0, 16)
                    e.Graphics.DrawLine(Pens.LightGray, rc.Left, rc.Top, rc.Right, rc.Top)
                    clsCommon.fnDrawString(e.Graphics, m_htEmergency(dt.ToString("yyyyMMdd")), Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rc, 8)

                    ' A thick line at the left edge marks where a new month starts, except in the
                    ' first column, where there is no previous month to separate.
                    If dt.Day = 1 And e.ColumnIndex <> 0 Then
                        Dim pen As New Pen(Color.Black, 2)
                        e.Graphics.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
                        pen.Dispose()
                    End If

                End If
            Else  '月日及び曜日以外の行
                Dim row As DataRow = CType(dgv.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
                Dim brush As Brush = Brushes.Honeydew
                Dim rc As Rectangle = e.CellBounds

                If e.ColumnIndex = -1 Then  '行見出しを描画
                    ' The staff name box is twice the row height and, for the PM row, moved up one
                    ' row, so the AM and PM rows both paint the same box over the pair. This
                    ' relies on the AM row directly preceding the PM row.
                    rc = New Rectangle(e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width - 40, e.CellBounds.Height * 2)
                    If row.Item("am_pm") = 2 Then
                        rc.Offset(0, -e.CellBounds.Height)
                    End If
                    e.Graphics.FillRectangle(brush, rc)
                    e.Graphics.DrawRectangle(Pens.Gray, rc)
                    clsCommon.fnDrawString(e.Graphics, row.Item("staf_name"), Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rc)

                    '時間
                    rc = New Rectangle(e.CellBounds.Right - 40, e.CellBounds.Top, 40, e.CellBounds.Height)
                    brush = Brushes.Ivory
                    If row.Item("am_pm") = 2 Then
                        brush = Brushes.Azure
                    Else
                        ' Alternating band on AM rows: row 0 (staff 0) is white, row 2 (staff 1)
                        ' stays ivory, row 4 (staff 2) is white again. PM rows are always azure.
                        If e.RowIndex Mod 4 = 0 Then
                            brush = Brushes.White
                        End If
                    End If
                    e.Graphics.FillRectangle(brush, rc)
                    e.Graphics.DrawRectangle(Pens.Gray, rc)

                    If row.Item("am_pm") = 1 Then
                        clsCommon.fnDrawString(e.Graphics, "ＡＭ", Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rc)
                    Else
                        e.Graphics.DrawLine(Pens.LightGray, rc.Left + 1, rc.Top, rc.Right - 1, rc.Top)
                        clsCommon.fnDrawString(e.Graphics, "ＰＭ", Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rc)
                    End If

                Else

                    '勤務文字を描画
                    Dim rowsPosi As DataRow() = db.exDataSet.Tables("m_position").Select(String.Format("short_name = '{0}'", e.FormattedValue))

                    ' A pm_auto position is drawn as one box spanning both half-days unless this
                    ' cell or its partner is selected; then each half is drawn alone so the
                    ' selection shows on just one.
                    If rowsPosi.Length > 0 AndAlso rowsPosi(0).Item("pm_auto") Then
                        Dim nOff As Integer = IIf(row.Item("am_pm") = 1, 1, -1)
                        If dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected OrElse dgvEditor.Rows(e.RowIndex + nOff).Cells(e.ColumnIndex).Selected Then
                            fnDrawCell(rowsPosi, e, False)
                        Else
                            fnDrawCell(rowsPosi, e, True)
                        End If
                    Else
                        fnDrawCell(rowsPosi, e, False)
                    End If

                End If

            End If
            ' Marks every cell as fully painted here, so the grid's default drawing never runs on
            ' top.
            e.Handled = True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub dgvEditor_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvEditor.CellBeginEdit
        ' Mono はクリックやキーでも編集を始め、編集欄の古い値が入力を上書きするので止める
        e.Cancel = True
    End Sub

    Private Sub dgvEditor_CellStateChanged(sender As Object, e As DataGridViewCellStateChangedEventArgs) Handles dgvEditor.CellStateChanged
        Try
            ' Selecting a cell changes how its partner should be drawn (merged or split), so the
            ' partner is repainted too.
            If e.StateChanged = DataGridViewElementStates.Selected Then
                Dim nOffset As Integer = IIf(CType(dgvEditor.Rows(e.Cell.RowIndex).DataBoundItem, DataRowView).Row("am_pm") = 1, 1, -1)
                dgvEditor.InvalidateCell(e.Cell.ColumnIndex, e.Cell.RowIndex + nOffset)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Draws one data cell, or, when bCombine is true, a box twice the row height that for a PM row
    ''' starts one row higher, covering the AM/PM pair.
    ''' </summary>
    Private Sub fnDrawCell(rowsPosi() As DataRow, ByVal e As DataGridViewCellPaintingEventArgs, ByVal bCombine As Boolean)
        Try
            Dim db As clsSql = clsInterface.DBObject
            Dim rowPlan As DataRow = CType(dgvEditor.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
            Dim rcCell As New Rectangle(e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Width, e.CellBounds.Height)
            If bCombine Then
                rcCell.Height = rcCell.Height * 2
                If rowPlan.Item("am_pm") = 2 Then
                    rcCell.Offset(0, -e.CellBounds.Height)
                End If
            End If

            Dim dt As DateTime = DateTime.Parse(dgvEditor.Columns(e.ColumnIndex).Name)
            Dim brush As SolidBrush = Brushes.Ivory
            ' Background precedence: selected is blue, then holiday is blush, then a PM row is
            ' azure, then the AM banding rule, otherwise ivory. A merged box skips the AM/PM
            ' shades.
            If dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                brush = Brushes.RoyalBlue
            Else
                If clsCommon.fnIsHoliday(dt) Then
                    brush = Brushes.LavenderBlush
                Else
                    If bCombine = False Then
                        If rowPlan.Item("am_pm") = 2 Then
                            brush = Brushes.Azure
                        Else
                            If e.RowIndex Mod 4 = 0 Then
                                brush = Brushes.White
                            End If
                        End If
                    End If
                End If
            End If

            '文字の色を設定
            Dim clr As Color = Color.Black

            If dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                clr = Color.White
            Else
                ' Text turns magenta when the position is flagged holiday_error and the day is a
                ' holiday, or flagged weekday_error and the day is not; a selected cell's text is
                ' always white.
                If rowsPosi.Length > 0 AndAlso shareLib.clsShare.fnIsNull(e.FormattedValue) = False Then
                    If clsCommon.fnIsHoliday(dt) Then
                        If rowsPosi(0).Item("holiday_error") Then clr = Color.Magenta
                    Else
                        If rowsPosi(0).Item("weekday_error") Then clr = Color.Magenta
                    End If
                End If
            End If

            e.Graphics.FillRectangle(brush, rcCell)
            e.Graphics.DrawRectangle(Pens.Gray, rcCell)

            If bCombine = False Then
                If rowPlan.Item("am_pm") = 2 Then
                    e.Graphics.DrawLine(Pens.LightGray, rcCell.Left + 1, rcCell.Top, rcCell.Right - 1, rcCell.Top)
                End If
            End If

            If shareLib.clsShare.fnIsNull(e.FormattedValue) = False Then

                '選択された人数(同じ行動をする職員数)を取得(後で待機はカウントから除く)
                Dim strSql As String = String.Format("count([{0}])", dgvEditor.Columns(e.ColumnIndex).Name)
                Dim strWhere As String = String.Format("[{0}] = '{1}' and am_pm = {2}", dgvEditor.Columns(e.ColumnIndex).Name, e.FormattedValue, rowPlan.Item("am_pm"))

                ' Counts the rows in this date column with the same value and the same half-day.
                ' For example, three staff with the same position on one morning make each of
                ' their cells show that short name followed by 3.
                Dim nType As Integer = db.exDataSet.Tables("d_work_plan").Compute(strSql, strWhere)

                '配置マスタから外出に関する情報を取得する
                rowsPosi = db.exDataSet.Tables("m_position").Select(String.Format("short_name = '{0}'", e.FormattedValue))

                If rowsPosi.Length > 0 Then
                    ' Only positions whose category_id is not "003" show the count; those with
                    ' "003" show the short name alone in dark gray.
                    If rowsPosi(0).Item("category_id") <> "003" Then
                        '外出の場合は、文字色は着色し、先頭に数字を表示
                        clsCommon.fnDrawString(e.Graphics, e.FormattedValue + " " + nType.ToString, clr, StringAlignment.Center, StringAlignment.Center, 0, rcCell, 8)
                    Else
                        '外泊の場合は、文字色;=Gray,数字は表示しない
                        clsCommon.fnDrawString(e.Graphics, e.FormattedValue, Color.DarkGray, StringAlignment.Center, StringAlignment.Center, 0, rcCell, 8)
                    End If
                End If

            End If

            ' Thick month-boundary lines: on the left edge for day 1 and on the right edge for the
            ' last day of its month.
            If e.ColumnIndex <> 0 Then
                Dim pen As New Pen(Color.Black, 2)
                If dt.Day = 1 Then
                    e.Graphics.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
                Else
                    Dim strDateLast As Integer = dt.Day()
                    Dim dtLast As DateTime
                    ' Last day of the month: go to day 1, add a month, step back a day. For a date
                    ' in a 30-day month this gives day 30, so only the column for the 30th gets
                    ' the right-hand line.
                    dtLast = DateTime.Parse(dt.ToString("yyyy/MM/01"))
                    dtLast = dtLast.AddMonths(1)
                    dtLast = dtLast.AddDays(-1)

                    If strDateLast = dtLast.Day Then e.Graphics.DrawLine(pen, e.CellBounds.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Bottom)
                End If
                pen.Dispose()

            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    'セル値が変更された
    Private Sub dgvEditor_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEditor.CellValueChanged

        Try
            Dim db As clsSql = clsInterface.DBObject

            Dim strDate As String '列名・日付
            Dim strValue As String '値・勤務記号
            Dim rowPlan As DataRow '勤務計画行

            ' The column's DataPropertyName is its date string, which also names the d_work_plan
            ' column written below.
            strDate = dgvEditor.Columns(e.ColumnIndex).DataPropertyName
            strValue = dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            rowPlan = CType(dgvEditor.Rows(e.RowIndex).DataBoundItem, DataRowView).Row

            Dim dt As DateTime = DateTime.Parse(strDate)

            '配置区分マスタに登録されているか判断
            Dim rowsPosis As DataRow() = db.exDataSet.Tables("m_position").Select(String.Format("short_name = '{0}' and pm_auto = True", strValue))
            Dim rowsPlan As DataRow()

            ' A pm_auto position is written into this date for every d_work_plan row with this
            ' staff name, which means both the AM and the PM row of the pair.
            If rowsPosis.Length > 0 Then
                Dim strWhere As String = String.Format("staf_name = '{0}'", rowPlan.Item("staf_name"))
                rowsPlan = db.exDataSet.Tables("d_work_plan").Select(strWhere)

                For i As Integer = 0 To rowsPlan.Length - 1
                    rowsPlan(i).Item(strDate) = strValue
                Next
            Else

                ' Otherwise, if the partner cell holds a pm_auto position, the partner is cleared,
                ' because such a position only makes sense on both halves. Clearing it raises this
                ' event again for the partner, this time with an empty value.
                Dim nOff As Integer = IIf(rowPlan.Item("am_pm") = 1, 1, -1)
                Dim strVal As String = dgvEditor.Rows(e.RowIndex + nOff).Cells(e.ColumnIndex).Value

                rowsPosis = db.exDataSet.Tables("m_position").Select(String.Format("short_name = '{0}' and pm_auto = True", strVal))

                If rowsPosis.Length > 0 Then
                    dgvEditor.Rows(e.RowIndex + nOff).Cells(e.ColumnIndex).Value = ""
                End If

            End If

            '配置区分マスタに登録されているか判断
            rowsPosis = db.exDataSet.Tables("m_position").Select(String.Format("short_name = '{0}'", strValue))

            If rowsPosis.Length > 0 Then
                If shareLib.clsShare.fnIsNull(strValue) = False Then
                    If clsCommon.fnIsHoliday(dt) Then
                        If rowsPosis(0).Item("holiday_error") Then
                            dgvEditor.InvalidateCell(e.ColumnIndex, e.RowIndex)
                        End If
                    Else
                        If rowsPosis(0).Item("weekday_error") Then
                            dgvEditor.InvalidateCell(e.ColumnIndex, e.RowIndex)
                        End If
                    End If
                End If
            End If

            ' An empty value ends processing here, so clearing a cell never runs the extension
            ' step.
            If shareLib.clsShare.fnIsNull(strValue) Then Exit Sub

            '0.拡張処理を実施する
            fnExtentionProc(dt, strValue, rowPlan, e.RowIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    '対象日以降の休みを検索しそこに配置する
    Public Function fnSubstituteHoliday(ByVal dt As DateTime, ByVal strDstValue As String, ByVal nOffset As Integer, ByVal bNext As Boolean, ByVal nRowIndex As Integer) As String

        '休み
        Try
            ' Books a position (strDstValue is a position_id) into the first open non-holiday day
            ' after dt+nOffset for this row and its partner, and returns that day as "yyyy/MM/dd".
            ' It returns "" when dt is not a holiday, when the staff member already has that
            ' position, when nothing is found, or on error.
            Dim db As clsSql = clsInterface.DBObject
            Dim strSQL As String
            Dim drs As DataRow()
            Dim rowPlan As DataRow

            '休み日数の場合は処理を抜ける
            If clsCommon.fnIsHoliday(dt) = False Then
                Return ""
            End If

            rowPlan = CType(dgvEditor.Rows(nRowIndex).DataBoundItem, DataRowView).Row
            strSQL = String.Format("position_id = '{0}'", strDstValue)

            ' The position's short_name and column_num are read from the first match.
            drs = db.exDataSet.Tables("m_position").Select(strSQL)

            '対象日の翌日から探す
            Dim dtCur As DateTime = dt.AddDays(nOffset)
            ' The day is advanced before it is tested, so the first day tried is dt + nOffset + 1.
            While dtCur <= m_dtTo
                dtCur = dtCur.AddDays(1)

                Dim strCur As String = dtCur.ToString("yyyy/MM/dd")

                ' Only days with no entry in d_holiday are candidates.
                If db.exDataSet.Tables("d_holiday").Select(String.Format("holiday = '{0}'", strCur)).Length = 0 Then
                    Dim nCount As Integer = db.exDataSet.Tables("d_work_plan").Select(String.Format("[{0}] = '{1}'", strCur, drs(0).Item("short_name"))).Length

                    ' A day is full once column_num times two rows hold this position, since each
                    ' staff member takes up to two rows (AM and PM).
                    If nCount >= drs(0).Item("column_num") * 2 Then
                        Continue While
                    Else
                        ' Meeting the position already on this row: with bNext set, the flag is
                        ' cleared and the next day is skipped as well (one step here plus one at
                        ' the top of the loop); without it the search stops with "".
                        If rowPlan.Item(strCur) = drs(0).Item("short_name") Then
                            If bNext Then
                                bNext = False
                                dtCur = dtCur.AddDays(1)
                                Continue While
                            Else
                                Return ""
                            End If
                        End If

                        If rowPlan.Item(strCur) = "" Then
                            rowPlan.Item(strCur) = drs(0).Item("short_name")
                            ' The partner row gets the same position so the AM/PM pair stays
                            ' consistent, then the whole column is repainted because the head
                            ' counts in it change.
                            rowPlan = CType(dgvEditor.Rows(nRowIndex + IIf(rowPlan.Item("am_pm") = 1, 1, -1)).DataBoundItem, DataRowView).Row
                            rowPlan.Item(strCur) = drs(0).Item("short_name")
                            dgvEditor.InvalidateColumn(dgvEditor.Columns(strCur).Index)
                            Return dtCur.ToString("yyyy/MM/dd")
                        End If
                    End If
                End If
            End While


            Return ""

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
            Return ""
        End Try
    End Function

    '保存
    Private Sub tsbSave_Click(sender As System.Object, e As System.EventArgs) Handles tsbSave.Click, miSave.Click
        Try
            '今編集中のセルをエンドエディットする
            '-------------------------------------------------------------------
            Dim frmRoot As frmMain = CType(shareLib.clsShare.fnGetRootParent(), frmMain)
            frmRoot.tstbFocus.Visible = True
            frmRoot.tstbFocus.Focus()
            frmRoot.tstbFocus.Visible = False
            dgvEditor.Focus()

            Dim bWrite As Boolean = False

            'ここでプロトコルにより処理をわける
            Select Case PROTOCOL
                Case "HTTP"
                    bWrite = fnSaveHTTP()
                Case "SSH_SFTP"
                    bWrite = fnSaveODBC()
            End Select

            If bWrite Then
                clsCommon.fnShowMsgOnStatusBar(frmRoot.tsslMsg, "保存しました。", Color.White, Color.RoyalBlue, 1000, False)

                Dim db As clsSql = clsInterface.DBObject
                ' After a successful write the baseline becomes the saved state, so fnIsModify
                ' reports no changes until the next edit.
                If db.exDataSet.Tables.Contains("d_work_plan_backup") Then
                    db.exDataSet.Tables.Remove("d_work_plan_backup")
                End If

                Dim dtBackup As DataTable
                dtBackup = db.exDataSet.Tables("d_work_plan").Copy()
                dtBackup.TableName = "d_work_plan_backup"
                db.exDataSet.Tables.Add(dtBackup)
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    'HTTPでの保存
    Private Function fnSaveHTTP() As Boolean

        Try
            ' The entire save is one SQL string from fnCreateSQL, passed to clsCommon.fnWriteDB;
            ' failure shows a message and returns False.
            Dim strSQL As String = fnCreateSQL()
            If clsCommon.fnWriteDB(strSQL) = False Then
                clsCommon.fnMsgBox("保存時にエラーが発生しました。")
                Return False
            End If

            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
            Return False
        End Try

    End Function

    'ODBCでの保存
    Private Function fnSaveODBC() As Boolean

        'トランザクションを開始
        Dim dbConnection As Data.Odbc.OdbcConnection = Nothing
        Try
            Dim db As clsSql = clsInterface.DBObject
            ' The ODBC connection is opened here and closed in Finally, whether the save succeeds,
            ' is rolled back or throws.
            dbConnection = db.exConnectionObject
            dbConnection.Open()
            Dim dbTransaction As Data.Odbc.OdbcTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)

            '------------------------------------------------------------------
            'ここにDB保存処理を呼び出す
            Dim strSQL As String = fnCreateSQL()
            ' On a failed write the transaction is rolled back, so none of the statements in the
            ' string take effect.
            If clsCommon.fnWriteDB(dbTransaction, strSQL) = False Then
                dbTransaction.Rollback()
                clsCommon.fnMsgBox("保存時にエラーが発生しました。")
                Return False
            End If

            '------------------------------------------------------------------
            dbTransaction.Commit()
            dbConnection.Close()
            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
            Return False
        Finally
            If dbConnection IsNot Nothing Then
                dbConnection.Close()
            End If
        End Try

    End Function

    '保存処理
    Private Function fnCreateSQL() As String
        ' Builds the save SQL from the save_d_work_plan.sql template. After comments are removed
        ' and the placeholders replaced, the text is split on ";": parts 0 and 1 are copied as
        ' they are, and part 2 is split on "/" into a statement head and a per-row value template.
        ' Returns "" on error.
        Try
            Dim db As clsSql = clsInterface.DBObject
            Dim strSQL As String = SQL_STRINGS("save_d_work_plan.sql")

            strSQL = clsCommon.fnRemoveComment(strSQL)

            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            strSQL = strSQL.Replace("@date_from", m_dtFrom.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", m_dtTo.ToString("yyyy/MM/dd"))

            ' Only the first three ";"-separated parts are used.
            Dim strSQLs As String() = strSQL.Split(";")
            Dim strSQLSb As New StringBuilder
            strSQLSb.Append(strSQLs(0))
            strSQLSb.Append(";")
            strSQLSb.Append(strSQLs(1))
            strSQLSb.Append(";")

            Dim strValueSQL As String = strSQLs(2)
            Dim strSQLFirsts() As String = strValueSQL.Split("/")

            Dim rowsPlan As DataRow() = db.exDataSet.Tables("d_work_plan").Select("")
            Dim htPosiCount As New Hashtable

            Dim dt As DateTime = m_dtFrom
            While dt <= m_dtTo

                Dim strDt As String = dt.ToString("yyyy/MM/dd")

                ' position_num numbering starts over for each date.
                htPosiCount.Clear()
                Dim bInit As Boolean = False

                For i As Integer = 0 To rowsPlan.Length - 1
                    Dim rowDir As DataRow = rowsPlan(i)

                    If shareLib.clsShare.fnIsNull(rowDir.Item(strDt)) = False Then
                        ' The head is appended once per date and only when that date has at least
                        ' one filled cell, so a date with no entries adds no statement.
                        If bInit = False Then
                            strSQLSb.Append(strSQLFirsts(0))
                            bInit = True
                        End If
                        strSQL = strSQLFirsts(1).Replace("@plan_date", dt.ToString("yyyy/MM/dd"))
                        strSQL = strSQL.Replace("@day_of_week", dt.ToString("ddd"))
                        strSQL = strSQL.Replace("@am_pm", rowDir.Item("am_pm").ToString)

                        Dim rowsPosi As DataRow() = db.exDataSet.Tables("m_position").Select(String.Format("short_name = '{0}'", rowDir.Item(strDt)))
                        strSQL = strSQL.Replace("@position_id", rowsPosi(0).Item("position_id"))

                        ' Rows with the same position and half-day on one date are numbered in
                        ' grid order. For example, two staff on the same morning position get
                        ' position_num 1 and 2, and a third on the afternoon gets 1.
                        Dim strKey As String = rowsPosi(0).Item("position_id") + " " + rowDir.Item("am_pm").ToString
                        If htPosiCount.ContainsKey(strKey) Then
                            htPosiCount(strKey) = htPosiCount(strKey) + 1
                        Else
                            htPosiCount(strKey) = 1
                        End If
                        strSQL = strSQL.Replace("@position_num", htPosiCount(strKey))

                        ' The grid stores long_name, while the save uses the short_name from
                        ' m_staf.
                        Dim rowsStaf As DataRow() = db.exDataSet.Tables("m_staf").Select(String.Format("long_name = '{0}'", rowDir.Item("staf_name")))
                        strSQL = strSQL.Replace("@staf_name", rowsStaf(0).Item("short_name"))
                        strSQL = strSQL.Replace("@memo", "")
                        strSQLSb.Append(strSQL)
                        strSQLSb.Append(",")

                        '夜勤の処理をする
                        If rowsPosi(0).Item("night_shift") Then
                            strSQL = strSQLFirsts(1).Replace("@plan_date", dt.ToString("yyyy/MM/dd"))
                            strSQL = strSQL.Replace("@day_of_week", dt.ToString("ddd"))
                            strSQL = strSQL.Replace("@am_pm", rowDir.Item("am_pm").ToString)

                            rowsPosi = db.exDataSet.Tables("m_position").Select("in_night_shift = true")

                            If rowsPosi.Length > 0 Then

                                strSQL = strSQL.Replace("@position_id", rowsPosi(0).Item("position_id"))
                                strKey = rowsPosi(0).Item("position_id") + " " + rowDir.Item("am_pm").ToString
                                If htPosiCount.ContainsKey(strKey) Then
                                    htPosiCount(strKey) = htPosiCount(strKey) + 1
                                Else
                                    htPosiCount(strKey) = 1
                                End If

                                strSQL = strSQL.Replace("@position_num", htPosiCount(strKey))

                                rowsStaf = db.exDataSet.Tables("m_staf").Select(String.Format("long_name = '{0}'", rowDir.Item("staf_name")))
                                strSQL = strSQL.Replace("@staf_name", rowsStaf(0).Item("short_name"))
                                strSQL = strSQL.Replace("@memo", "")
                                strSQLSb.Append(strSQL)
                                strSQLSb.Append(",")
                            End If
                        End If

                    End If

                Next
                ' Closes the date's statement after its last value, which still ends with a comma.
                If bInit Then strSQLSb.Append(";")

                dt = dt.AddDays(1)
            End While

            strSQL = strSQLSb.ToString()
            ' Drops the comma before each ";", so every statement ends with its last value. For
            ' example, "(a),(b),;" becomes "(a),(b);".
            strSQL = strSQL.Replace(",;", ";")

            Return strSQL

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Asks whether to save unsaved edits. Returns No when there is no table, nothing has changed,
    ''' the user declines, or the save succeeds; returns Cancel when the user cancels or the save
    ''' fails. Yes is never returned.
    ''' </summary>
    Public Function fnIsModify() As DialogResult

        Try
            Dim db As clsSql = clsInterface.DBObject

            'テーブルがない場合はしない
            If db.exDataSet.Tables.Contains("d_work_plan") = False Then
                Return DialogResult.No
            End If

            '変更されていない場合はしない
            If clsCommon.fnIsModified("d_work_plan", "d_work_plan_backup") = 0 Then
                Return DialogResult.No
            End If

            'メッセージを出す
            Dim dr As DialogResult = clsCommon.fnMsgBox("編集中のデータを保存しますか？", MsgBoxStyle.YesNoCancel)
            Select Case dr
                Case DialogResult.Yes
                    Dim bWrite As Boolean = False
                    Select Case PROTOCOL
                        Case "HTTP"
                            bWrite = fnSaveHTTP()
                        Case "SSH_SFTP"
                            bWrite = fnSaveODBC()
                    End Select

                    ' A failed save returns Cancel, the same as if the user had cancelled.
                    If Not bWrite Then Return DialogResult.Cancel
                    Return DialogResult.No
                Case DialogResult.No
                    Return DialogResult.No
                Case DialogResult.Cancel
                    Return DialogResult.Cancel
                Case Else
                    Return DialogResult.No
            End Select

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
            Return DialogResult.No
        End Try

    End Function

    '[前週]
    Private Sub tsbPrevMonth_Click(sender As Object, e As EventArgs) Handles tsbPrevWeek.Click

        Dim frmRoot As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If frmRoot.fnIsContinue() = False Then Exit Sub

        '前の週を表示
        m_dtFrom = m_dtFrom.AddDays(-7)
        m_dtTo = m_dtTo.AddDays(-7)
        fnUpdate()

    End Sub

    '[翌週]
    Private Sub tsbNextMonth_Click(sender As Object, e As EventArgs) Handles tsbNextWeek.Click

        Dim frmRoot As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If frmRoot.fnIsContinue() = False Then Exit Sub

        '翌週を表示
        m_dtFrom = m_dtFrom.AddDays(7)
        m_dtTo = m_dtTo.AddDays(7)
        fnUpdate()
    End Sub


    '年月指定
    Private Sub tsbDate_Click(sender As Object, e As EventArgs) Handles tsbDate.Click

        Dim frmRoot As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If frmRoot.fnIsContinue() = False Then Exit Sub

        'update日付
        Dim frmDate As New dlgDate
        ' Only m_dtFrom comes from the dialog; fnUpdate then recomputes both ends from it.
        If frmDate.ShowDialog() = Windows.Forms.DialogResult.OK Then
            m_dtFrom = frmDate.m_dtResult
            fnUpdate(m_dtFrom.ToString("yyyy/MM/dd"))
        End If

    End Sub

    '印刷
    Private Sub tsbPrint_Click(sender As Object, e As EventArgs)
    End Sub

    '配置選択ウィンドウ
    Private Sub tsmiStaf_Click(sender As Object, e As EventArgs) Handles tsmiStaf.Click, miStaf.Click
        Try
            '配置選択ウィンドウを表示
            Dim frmRoot As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            ' Shows the selection window held by the root form.
            frmRoot.m_frmSelect.Show()
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    'コピー
    Private Sub tsmiCopy_Click(sender As Object, e As EventArgs) Handles tsmiCopy.Click, tsbCopy.Click, miCopy.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Exit Sub
            ' Copies the selected cells in the grid's own clipboard format.
            Clipboard.SetDataObject(dgvEditor.GetClipboardContent())

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    '貼り付け
    Private Sub tsmiPaste_Click(sender As Object, e As EventArgs) Handles tsmiPaste.Click, tsbPaste.Click, miPaste.Click

        Try
            ' The target is a single cell. The text is split into rows on CRLF, CR or LF,
            ' and into columns on tab. For example, "A\tB\r\nC" pasted at (r,c) fills (r,c),
            ' (r,c+1) and (r+1,c). Rows and columns past the grid's edge are dropped.
            If Not Clipboard.ContainsText() OrElse dgvEditor.SelectedCells.Count = 0 Then Exit Sub

            ' Pasting needs exactly one anchor cell.
            If dgvEditor.SelectedCells.Count > 1 Then
                clsCommon.fnMsgBox("貼り付け先のセルは複数選択しないでください。")
                Exit Sub
            End If

            Dim nRowIndex As Integer = dgvEditor.SelectedCells(0).RowIndex
            For Each rowData As String In Clipboard.GetText().Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(vbLf)

                If nRowIndex >= dgvEditor.RowCount Then Exit For
                Dim nColIndex As Integer = dgvEditor.SelectedCells(0).ColumnIndex

                For Each colData As String In rowData.Split(vbTab)
                    ' Stops each pasted line at the grid's last column or at the first hidden
                    ' column, so pasting never reaches the trailing hidden week.
                    If nColIndex >= dgvEditor.ColumnCount OrElse Not dgvEditor.Columns(nColIndex).Visible Then Exit For
                    ' Each write raises dgvEditor_CellValueChanged, so pm_auto spreading, partner
                    ' clearing and the extension step run cell by cell during the paste.
                    dgvEditor.Rows(nRowIndex).Cells(nColIndex).Value = colData
                    dgvEditor.InvalidateColumn(nColIndex)
                    nColIndex += 1
                Next
                nRowIndex += 1
            Next

            ' A single undo snapshot is taken after the whole paste, so one Undo reverts all of
            ' it.
            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    '削除
    Private Sub tsmiDelete_Click(sender As Object, e As EventArgs) Handles tsmiDelete.Click, tsbDelete.Click, miDelete.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Exit Sub

            Dim hashCol As Hashtable = New Hashtable
            ' Each cleared cell goes through dgvEditor_CellValueChanged, which also clears a
            ' pm_auto partner. The whole delete is then snapshotted once.
            For Each c As DataGridViewCell In dgvEditor.SelectedCells
                c.Value = ""
                hashCol.Item(c.ColumnIndex) = ""
                dgvEditor.InvalidateColumn(c.ColumnIndex)
            Next
            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub

    '切り取り
    Private Sub tsmiCut_Click(sender As Object, e As EventArgs) Handles tsmiCut.Click, tsbCut.Click, miCut.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Exit Sub

            'Cut実行
            tsmiCopy_Click(sender, e)
            tsmiDelete_Click(sender, e)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    '元に戻す
    Private Sub tsmiUndo_Click(sender As Object, e As EventArgs) Handles tsmiUndo.Click, tsbUndo.Click, miUndo.Click
        Try
            If m_nUndoRedoIndex = 0 Then Exit Sub
            ' Steps back one snapshot; the guard above keeps the index from going below 0.
            clsCommon.fnUndoRedo(dgvEditor, "d_work_plan", -1, m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    'やり直し
    Private Sub tsmiRedo_Click(sender As Object, e As EventArgs) Handles tsmiRedo.Click, tsbRedo.Click, miRedo.Click
        Try
            Dim db As clsSql = clsInterface.DBObject
            Dim strTbl As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
            ' Redo needs the next snapshot table to exist.
            If db.exDataSet.Tables.Contains(strTbl) = False Then Exit Sub

            clsCommon.fnUndoRedo(dgvEditor, "d_work_plan", 1, m_nUndoRedoIndex)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point that snapshots the grid's current state under the current undo index.
    ''' </summary>
    Public Sub fnUndoRedoBuffer()
        clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)
    End Sub

    '右クリックメニュー
    Private Sub cmsEdit_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsEdit.Opening

        Dim db As clsSql = clsInterface.DBObject

        'ツールバーボタン/メニュー制限の設定
        tsmiCopy.Enabled = IIf((dgvEditor.SelectedCells.Count = 0), False, True)
        tsmiPaste.Enabled = IIf((Not Clipboard.ContainsText()) OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiDelete.Enabled = IIf((dgvEditor.SelectedCells.Count = 0), False, True)
        tsmiCut.Enabled = IIf((dgvEditor.SelectedCells.Count = 0), False, True)


        '[元に戻す]
        tsmiUndo.Enabled = IIf((m_nUndoRedoIndex = 0), False, True)

        Dim frmRoot As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)

        '[やり直し]
        Dim strTableName As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
        tsmiRedo.Enabled = db.exDataSet.Tables.Contains(strTableName)
    End Sub

    '編集メニュー
    Private Sub miEdit_DropDownOpening(sender As Object, e As EventArgs) Handles miEdit.DropDownOpening

        Dim db As clsSql = clsInterface.DBObject

        'ツールバーボタン/メニュー制限の設定
        miCopy.Enabled = IIf((dgvEditor.SelectedCells.Count = 0), False, True)
        miPaste.Enabled = IIf((Not Clipboard.ContainsText()) OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        miDelete.Enabled = IIf((dgvEditor.SelectedCells.Count = 0), False, True)
        miCut.Enabled = IIf((dgvEditor.SelectedCells.Count = 0), False, True)


        '[元に戻す]
        miUndo.Enabled = IIf((m_nUndoRedoIndex = 0), False, True)

        Dim frmRoot As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)

        '[やり直し]
        Dim strTableName As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
        miRedo.Enabled = db.exDataSet.Tables.Contains(strTableName)

    End Sub

    '0.拡張処理を実施する
    Private Sub fnExtentionProc(ByVal dt As DateTime, ByVal strValue As String, row As DataRow, ByVal nRowIndex As Integer)

        Try

            Dim db As clsSql = clsInterface.DBObject
            Dim str As String

            str = HOSPITAL_ID & "_" & SECTOR_ID

            ' Runs only for the HOSPITAL_ID and SECTOR_ID pair "020_351"; for any other pair
            ' nothing happens.
            Select Case str
                Case "020_351"
                    Dim rowsPosis As DataRow() = db.exDataSet.Tables("m_position").Select(String.Format("short_name = '{0}'", strValue), "position_id")

                    If rowsPosis.Length = 0 Then Exit Sub

                    ' After a night_shift position, the day after dt is filled on this row and its
                    ' partner with the first position flagged out_night_shift. Both rows are
                    ' written directly through their DataRow.
                    If rowsPosis(0).Item("night_shift") Then

                        rowsPosis = db.exDataSet.Tables("m_position").Select("out_night_shift = True")

                        If rowsPosis.Length > 0 Then
                            Dim strDate As String = dt.AddDays(1).ToString("yyyy/MM/dd")

                            row.Item(strDate) = rowsPosis(0).Item("short_name")
                            ' Moves to the partner row (next row for AM, previous row for PM) so
                            ' the pair gets the same value.
                            row = CType(dgvEditor.Rows(nRowIndex + IIf(row("am_pm") = 1, 1, -1)).DataBoundItem, DataRowView).Row
                            row.Item(strDate) = rowsPosis(0).Item("short_name")
                        End If
                    End If
            End Select

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try

    End Sub
End Class
