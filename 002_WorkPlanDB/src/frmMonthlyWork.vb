' Edits a work plan over a date range. fnUpdate loads master and saved plan data into the shared
' DataSet and pivots it into d_work_plan, which has one row per position slot and half-day and one
' text column per date, shown in dgvEditor through a filtered DataView. Each edit path writes
' cells, reruns fnDuplicate on the columns it touched and stores an undo snapshot. fnDuplicate
' fills m_htErrorCell, which the custom painting reads to draw conflicts in red. Saving builds a
' SQL batch from d_work_plan and refreshes d_work_plan_backup, and fnIsModify compares against
' that copy to find unsaved changes. fnUpdate must run first, since it builds every table used
' elsewhere and starts Timer1.
Imports System.Data.Odbc
Imports shareLib.clsShare
Public Class frmMonthlyWork

    ''' <summary>
    ''' Red-text conflict lists keyed by "&lt;grid column index&gt;_&lt;am_pm&gt;", e.g. "3_2" for
    ''' the PM half of the fourth date column. Each value is a string of staff codes, each followed
    ''' by a comma. fnUpdate seeds every key with "" so the String casts in painting never meet
    ''' Nothing.
    ''' </summary>
    Private m_htErrorCell As New Hashtable

    ''' <summary>
    ''' Position in the undo snapshot sequence. 0 is the freshly loaded state saved as TBL_00000,
    ''' and Redo is offered only while a snapshot named for index + 1 exists. It is reset to 0 on
    ''' every reload, which discards the undo history.
    ''' </summary>
    Private m_nUndoRedoIndex As Integer = 0
    Private m_htDuplicateCode As New Hashtable

    ''' <summary>
    ''' Inclusive first date of the loaded range; the grid has one column per day from here through
    ''' m_dtTo.
    ''' </summary>
    Private m_dtFrom As Date
    ''' <summary>
    ''' Inclusive last loaded date. fnUpdate pushes it 7 days past the range given by
    ''' clsCommon.fnGetDateRange and hides those last 7 columns, so their data is loaded and saved
    ''' but not shown or pasted into.
    ''' </summary>
    Private m_dtTo As Date '対象這う日付

    ''' <summary>
    ''' Count of enabled staff with a non-empty staf_id, drawn in the top-left header cell and
    ''' refreshed by fnUpdate.
    ''' </summary>
    Private m_nTotalStaf As Integer = 0  '総月より人員数
    ''' <summary>
    ''' Per-day emergency text keyed by "yyyyMMdd", filled by clsCommon.fnGetEmergencyInfo for the
    ''' loaded range and drawn at the bottom of each date header.
    ''' </summary>
    Private m_htEmergency As New Hashtable

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        '// クリップボードを開放
        Clipboard.Clear()
        ' Applies the main form's font family at 9 pt to this form. fnGetRootParent must yield a
        ' frmMain here, because the TryCast result is used without a check.
        Dim frmMain As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        clsCommon.fnChangeFont(Me, frmMain.Font.FontFamily.Name, 9.0!, FontStyle.Regular)
        ' Turned off so only the date columns built in fnUpdate appear; the descriptive columns of
        ' d_work_plan stay bound but are not shown.
        dgvEditor.AutoGenerateColumns = False

    End Sub

    ''' <summary>
    ''' Polls on every tick to keep the toolbar buttons in step, since clipboard contents and undo
    ''' tables can change without any grid event. Unlike the other handlers, exceptions here are
    ''' dropped without a report.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try
            Dim DBObject As clsSql = clsInterface.DBObject

            ' IIf returns Object, so each comparison is late-bound. The Enabled property is
            ' written only when the computed state differs from the current one.
            If tsbCopy.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then
                tsbCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            End If
            ' Paste needs text on the clipboard and a selection. The paste handler itself also
            ' refuses when more than one cell is selected.
            If tsbPaste.Enabled <> IIf(Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0, False, True) Then
                tsbPaste.Enabled = IIf(Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)
            End If
            If tsbDelete.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then
                tsbDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            End If
            If tsbCut.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then
                tsbCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            End If

            '// UNDOボタン制御
            If tsbUndo.Enabled <> IIf(m_nUndoRedoIndex = 0, False, True) Then
                tsbUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)
            End If
            '// REDOボタン制御
            clsCommon.fnGetRootParent()
            ' Redo snapshots are named TBL_ plus the index padded to five digits, so at index 4
            ' Redo depends on a table named TBL_00005.
            Dim strKey As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
            If tsbRedo.Enabled <> DBObject.exDataSet.Tables.Contains(strKey) Then
                tsbRedo.Enabled = DBObject.exDataSet.Tables.Contains(strKey)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Drops this form's working tables and undo snapshots from the shared DataSet, so the next
    ''' time the form opens it starts from an empty state.
    ''' </summary>
    Private Sub frmMonthlyWork_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            Dim DBObject As clsSql = clsInterface.DBObject
            clsCommon.fnCleanupTables(New String() {"d_work_plan", "temp_data", "temp"})
            clsCommon.fnClearUndoRedoTable()
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the whole editor. Given a date string, it recomputes the range from it; given none
    ''' (week navigation), it reuses m_dtFrom and m_dtTo as the caller already shifted them. It
    ''' loads master data, builds d_work_plan, saves the baseline copies and binds the grid. A
    ''' failure anywhere is reported, and the Finally still closes the progress dialog and starts
    ''' Timer1.
    ''' </summary>
    Public Sub fnUpdate(Optional ByVal strDate As String = "")

        Dim dlg As New dlgProgress

        Try
            Dim DBObject As clsSql = clsInterface.DBObject
            Cursor = System.Windows.Forms.Cursors.WaitCursor

            '//------------------------------------------------------------------
            '// 変数の初期化処理 
            '//------------------------------------------------------------------
            m_nUndoRedoIndex = 0

            '//------------------------------------------------------------------
            '// 基準日を元に編集エリアに表示する月の情報を求める
            '//------------------------------------------------------------------
            If strDate <> "" Then
                ' fnGetDateRange sets both bounds by reference. m_dtTo is then extended by one
                ' week, so a range ending on day N now ends on day N+7.
                clsCommon.fnGetDateRange(DateTime.Parse(strDate), m_dtFrom, m_dtTo)
                m_dtTo = m_dtTo.AddDays(7)
            End If
            ' Label of the date button; it shows only the start date followed by a tilde.
            tsbDate.Text = m_dtFrom.ToString("yyyy/MM/dd～")

            '//------------------------------------------------------------------
            '// 表示データテーブルと表示系テーブルの初期化処理
            '//------------------------------------------------------------------
            dgvEditor.DataSource = Nothing
            dgvEditor.Columns.Clear()

            '//------------------------------------------------------------------
            '// Undo/Redo制御テーブルを初期化
            '//------------------------------------------------------------------
            clsCommon.fnClearUndoRedoTable()

            '//-----------------------------------------------------------------
            '// プログレスバーダイアログの表示
            '//-----------------------------------------------------------------
            dlg.Text = "データを読み込んでいます"
            dlg.TopMost = True
            dlg.ProgressBar1.Step = 1
            dlg.ProgressBar1.Value = 0
            dlg.ProgressBar1.Minimum = 0
            ' Nine steps follow: five master loads, holidays, plan rows, columns and rows. The bar
            ' therefore stops one short of this maximum before the dialog closes.
            dlg.ProgressBar1.Maximum = 10
            dlg.Show()
            dlg.Activate()
            ' Lets the dialog paint before the blocking loads start.
            Application.DoEvents()

            '//------------------------------------------------------------------
            '// 検索用マスターデータの取得
            '//------------------------------------------------------------------
            Dim nProgressIndex As Integer = 1

            Dim strSQL As String
            ' Each query is read from a named SQL file, its placeholders are filled by plain text
            ' replacement, and the result is loaded into a DataSet table of the given name.
            strSQL = clsCommon.SQL_STRINGS("m_work.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            DBObject.exExecuteReader(strSQL, "m_work", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nProgressIndex)
            nProgressIndex += 1

            strSQL = clsCommon.SQL_STRINGS("m_position.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            DBObject.exExecuteReader(strSQL, "m_position", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nProgressIndex)
            nProgressIndex += 1

            strSQL = clsCommon.SQL_STRINGS("m_position_duplicate2.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' Pairs of positions that may hold the same staff in one half-day. fnDuplicate looks
            ' pairs up by row_position_id and column_position_id.
            DBObject.exExecuteReader(strSQL, "m_position_duplicate", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nProgressIndex)
            nProgressIndex += 1

            strSQL = clsCommon.SQL_STRINGS("m_staf.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            DBObject.exExecuteReader(strSQL, "m_staf", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nProgressIndex)
            nProgressIndex += 1

            strSQL = clsCommon.SQL_STRINGS("m_emergency.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            DBObject.exExecuteReader(strSQL, "m_emergency", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nProgressIndex)
            nProgressIndex += 1

            ' Needs m_emergency already loaded and the final, extended date range, so it must
            ' follow both the range extension and the emergency query.
            clsCommon.fnGetEmergencyInfo(m_dtFrom, m_dtTo, m_htEmergency, "m_emergency")

            ' Compute returns Object. When no rows match, count yields 0.
            m_nTotalStaf = DBObject.exDataSet.Tables("m_staf").Compute("count(long_name)", "staf_id <> '' and enabled = True")

            strSQL = clsCommon.SQL_STRINGS("d_holiday.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' Holidays are fetched for the extended range, so the hidden week also gets holiday
            ' coloring and holiday checks.
            strSQL = strSQL.Replace("@date_from", m_dtFrom.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", m_dtTo.ToString("yyyy/MM/dd"))
            DBObject.exExecuteReader(strSQL, "d_holiday", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nProgressIndex)
            nProgressIndex += 1

            strSQL = clsCommon.SQL_STRINGS("d_work_plan.sql")
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            strSQL = strSQL.Replace("@date_from", m_dtFrom.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", m_dtTo.ToString("yyyy/MM/dd"))
            ' Saved plan rows go into temp_data, one row per date, half-day, position and slot,
            ' and are pivoted into d_work_plan below.
            DBObject.exExecuteReader(strSQL, "temp_data", MissingSchemaAction.Add, True)

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nProgressIndex)
            nProgressIndex += 1

            '//------------------------------------------------------------------
            '// 初期編集テーブルの作成処理
            '//------------------------------------------------------------------
            If DBObject.exDataSet.Tables.Contains("d_work_plan") = True Then
                DBObject.exDataSet.Tables.Remove("d_work_plan")
            End If

            ' Recreated on every load so its date columns match the new range exactly.
            DBObject.exDataSet.Tables.Add("d_work_plan")
            ' The first nine columns describe the row. Every later column is a date named
            ' yyyy/MM/dd that holds a staff name or an empty string.
            DBObject.exDataSet.Tables("d_work_plan").Columns.Add("position_id", GetType(String))
            DBObject.exDataSet.Tables("d_work_plan").Columns.Add("position_num", GetType(Integer))

            DBObject.exDataSet.Tables("d_work_plan").Columns.Add("column_num", GetType(Integer))
            DBObject.exDataSet.Tables("d_work_plan").Columns.Add("position_name", GetType(String))
            DBObject.exDataSet.Tables("d_work_plan").Columns.Add("back_color", GetType(String))
            DBObject.exDataSet.Tables("d_work_plan").Columns.Add("category_id", GetType(String))
            DBObject.exDataSet.Tables("d_work_plan").Columns.Add("am_pm", GetType(Integer))
            DBObject.exDataSet.Tables("d_work_plan").Columns.Add("pm_auto", GetType(Boolean))
            DBObject.exDataSet.Tables("d_work_plan").Columns.Add("staf_calc_target", GetType(Boolean))

            Dim dt As Date = m_dtFrom
            While dt <= m_dtTo
                ' Add without a type gives a String column. The name format must match the grid
                ' column names and the @plan_date text used when saving.
                DBObject.exDataSet.Tables("d_work_plan").Columns.Add(dt.ToString("yyyy/MM/dd"))
                dt = dt.AddDays(1)
            End While

            dt = m_dtFrom
            While dt <= m_dtTo
                ' Grid columns are created only for dates. DataPropertyName equals the name, so
                ' each column binds to the d_work_plan column of the same name. The name also
                ' doubles as the date that painting and editing parse back.
                Dim column As New DataGridViewTextBoxColumn()
                column.DefaultCellStyle.BackColor = Color.PaleGoldenrod
                ' The day-of-week text is kept in Tag and drawn on the second line of the header.
                column.Tag = dt.ToString("ddd")
                column.Name = dt.ToString("yyyy/MM/dd")
                column.DataPropertyName = column.Name
                column.HeaderText = dt.Day
                column.Width = 56
                column.Resizable = DataGridViewTriState.NotSet
                column.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvEditor.Columns.Add(column)

                ' Count - 1 right after Add is the index of the new column, so these keys match
                ' the ones fnDuplicate and painting build from ColumnIndex.
                m_htErrorCell(dgvEditor.Columns.Count - 1 & "_1") = ""
                m_htErrorCell(dgvEditor.Columns.Count - 1 & "_2") = ""

                dt = dt.AddDays(1)
            End While

            ' Hides the trailing seven columns added past the requested range. The paste handler
            ' stops at the first hidden column.
            dt = m_dtTo.AddDays(-6)
            While dt <= m_dtTo
                dgvEditor.Columns.Item(dt.ToString("yyyy/MM/dd")).Visible = False
                dt = dt.AddDays(1)
            End While

            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nProgressIndex)
            nProgressIndex += 1

            '//-----------------------------------------------------------------
            '// 勤務内容、行列数を元に初期編集テーブルの列を作成
            '//-----------------------------------------------------------------                      
            For Each dr As DataRow In DBObject.exDataSet.Tables("m_position").Select("enabled = True And column_num <> 0", "order_num")

                ' One block of rows is built for each enabled position with a nonzero column_num,
                ' in order_num order. column_num is the number of staff slots the position has.
                Dim nColumnNum As Integer = System.Int32.Parse(dr("column_num"))

                ' Each slot gets an AM row (1) and a PM row (2). column_num 3 therefore yields six
                ' rows in the order slot 1 AM, slot 1 PM, slot 2 AM, and so on; row-header
                ' painting relies on this order.
                For j As Integer = 1 To nColumnNum
                    For nAmPM As Integer = 1 To 2
                        Dim r As DataRow = DBObject.exDataSet.Tables("d_work_plan").NewRow
                        r("position_id") = dr("position_id")
                        r("position_num") = j
                        r("position_name") = dr("long_name")
                        r("column_num") = dr("column_num")
                        r("category_id") = dr("category_id")
                        r("am_pm") = nAmPM
                        r("pm_auto") = dr("pm_auto")
                        r("staf_calc_target") = dr("staf_calc_target")
                        r("back_color") = dr("back_color")
                        For Each column As DataGridViewColumn In dgvEditor.Columns
                            ' The values are quoted, so the filter compares them as text, and the
                            ' column name is the date in the same yyyy/MM/dd form as plan_date.
                            Dim strFilter As String = String.Format("plan_date = '{0}' and am_pm = '{1}' and position_id = '{2}' and position_num = '{3}'", column.Name, r("am_pm"), r("position_id"), j)
                            Dim drWork() As DataRow = DBObject.exDataSet.Tables("temp_data").Select(strFilter, "plan_date, am_pm, position_num")
                            ' Only the first match is used. A cell with no saved entry becomes an
                            ' empty string rather than DBNull, which the header counts exclude
                            ' through their <> '' test.
                            If drWork.Length = 0 Then
                                r(column.Name) = ""
                            Else
                                r(column.Name) = drWork(0).Item("staf_name")
                            End If
                        Next
                        DBObject.exDataSet.Tables("d_work_plan").Rows.Add(r)
                    Next
                Next
            Next
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, nProgressIndex)
            nProgressIndex += 1

            ' Marks the built rows as unchanged, so later edits show up as modifications against
            ' this state.
            DBObject.exDataSet.Tables("d_work_plan").AcceptChanges()
            If DBObject.exDataSet.Tables.Contains("d_work_plan_backup") = True Then
                DBObject.exDataSet.Tables.Remove("d_work_plan_backup")
            End If

            ' d_work_plan_backup is the last saved state that fnIsModify compares with. TBL_00000
            ' below is the undo base for index 0.
            Dim dt1 As DataTable = DBObject.exDataSet.Tables("d_work_plan").Copy
            dt1.TableName = "d_work_plan_backup"
            DBObject.exDataSet.Tables.Add(dt1)

            Dim dt2 As DataTable = DBObject.exDataSet.Tables("d_work_plan").Copy
            dt2.TableName = "TBL_00000"
            DBObject.exDataSet.Tables.Add(dt2)

            ' Row-header painting places each position label by multiplying the row height, so all
            ' rows must share this height.
            dgvEditor.RowTemplate.Height = 24
            Dim dv As New DataView(DBObject.exDataSet.Tables("d_work_plan"))
            ' Hides the PM rows of pm_auto positions, whose PM values are copied from AM in
            ' dgvEditor_CellValueChanged. Category 003 positions are also hidden unless Show All
            ' is checked. Hidden rows stay in d_work_plan and are still counted, checked and
            ' saved.
            dv.RowFilter = "(pm_auto = False or (pm_auto = True and am_pm = 1)) and category_id <> '003'"
            ' Binding raises DataSourceChanged, which reruns fnDuplicate over every column.
            dgvEditor.DataSource = dv
            ' Cells are never edited in place. Values change only when code assigns a cell's
            ' Value, as paste, delete and the mark commands do.
            dgvEditor.EditMode = DataGridViewEditMode.EditProgrammatically
            dgvEditor.RowHeadersWidth = 136
            dgvEditor.ColumnHeadersHeight = 120

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        Finally

            If dlg IsNot Nothing AndAlso dlg.Visible Then dlg.Close()
            Cursor = System.Windows.Forms.Cursors.Default
            ' The polling timer starts only after a load, so it does not read the undo tables
            ' before fnUpdate has created them.
            Timer1.Enabled = True

        End Try

    End Sub

    ''' <summary>
    ''' 指定した列の重複チェックを行い表示を行う。
    ''' </summary>
    ''' <param name="nColumnIndex"></param>
    ''' <remarks></remarks>
    Public Sub fnDuplicate(ByVal nColumnIndex As Integer)

        Try
            Dim DBObject As clsSql = clsInterface.DBObject

            ' Rebuilds the red conflict lists for one date column. For each half-day it walks
            ' every row of d_work_plan, including rows hidden by the view, and tracks the position
            ' in which each staff code was last seen.
            Dim strColumnName As String = dgvEditor.Columns(nColumnIndex).DataPropertyName

            For nAmPm As Integer = 1 To 2

                ' Maps each staff code to the position where it was last accepted, or to "ERROR"
                ' once a disallowed pairing is found. An error stays final for the rest of the
                ' pass, because later repeats are no longer checked.
                Dim htWork As New Hashtable
                For Each dr As DataRow In DBObject.exDataSet.Tables("d_work_plan").Select(String.Format("am_pm = {0}", nAmPm), "position_id, position_num, am_pm")

                    If fnIsNull(dr(strColumnName)) = False Then
                        Dim strCode As String = dr(strColumnName)
                        If htWork.ContainsKey(strCode) = False Then
                            htWork(strCode) = dr("position_id")
                        ElseIf htWork(strCode) <> "ERROR" Then
                            ' A repeat is allowed only if m_position_duplicate lists the pair
                            ' (current position, previous position). For example, code X in
                            ' position A and then B is accepted when a row B/A exists, and a third
                            ' occurrence in C is then checked against B, not A. The same code
                            ' twice in one position needs a row pairing that position with itself.
                            Dim strFilter As String = String.Format("row_position_id = '{0}' and column_position_id = '{1}'", dr("position_id"), htWork(strCode))
                            Dim aryDR() As DataRow = DBObject.exDataSet.Tables("m_position_duplicate").Select(strFilter)
                            If aryDR.Length = 0 Then
                                htWork(strCode) = "ERROR"
                            Else
                                htWork(strCode) = dr("position_id")
                            End If
                        End If
                    End If
                Next

                Dim strKeyErrorCell As String = String.Format("{0}_{1}", nColumnIndex, nAmPm)
                ' Cleared before refilling, so codes that no longer conflict stop being drawn in
                ' red.
                m_htErrorCell(strKeyErrorCell) = ""
                For Each strKey As String In htWork.Keys
                    If htWork(strKey) = "ERROR" Then
                        ' Each code is followed by a comma, e.g. "X,Y,", and painting searches for
                        ' the value plus a comma.
                        m_htErrorCell(strKeyErrorCell) += strKey & ","
                    End If
                Next
            Next

            ' ｴﾗｰコードは暗黙の了解として 空白("") が入っている事に注意
            For Each dr As DataRow In DBObject.exDataSet.Tables("d_work_plan").Select("", "position_id, position_num, am_pm")
                ' pm_auto is Boolean, so the comparison with 0 holds for pm_auto rows. Only those
                ' rows, whose AM and PM hold the same value, are handled in this second pass.
                If dr("pm_auto") <> 0 AndAlso fnIsNull(dr(strColumnName)) = False Then
                    Dim strKeyErrorCell As String = String.Format("{0}_{1}", nColumnIndex, 1)
                    If CType(m_htErrorCell(strKeyErrorCell), String).Contains(dr(strColumnName)) Then
                        m_htErrorCell(strKeyErrorCell) += dr(strColumnName) + ","
                    End If

                    strKeyErrorCell = String.Format("{0}_{1}", nColumnIndex, 2)
                    If CType(m_htErrorCell(strKeyErrorCell), String).Contains(dr(strColumnName)) Then
                        m_htErrorCell(strKeyErrorCell) += dr(strColumnName) + ","
                    End If
                End If
            Next

            ' Repaints the column so the new red marks show.
            dgvEditor.InvalidateColumn(nColumnIndex)
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fires when fnUpdate binds the view and recomputes conflicts for every column.
    ''' </summary>
    Private Sub dgvEditor_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvEditor.DataSourceChanged

        Try
            For i As Integer = 0 To dgvEditor.Columns.Count - 1
                fnDuplicate(i)
            Next

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Draws every cell itself and sets e.Handled, so the default grid painting never runs. The
    ''' header row (-1) draws the staff total or the per-date summary. Body rows draw either the
    ''' merged position label in the row header or the staff name with its color rules.
    ''' </summary>
    Private Sub dgvEditor_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvEditor.CellPainting

        Try
            Dim DBObject As clsSql = clsInterface.DBObject
            Dim dgv As DataGridView = sender

            If e.RowIndex = -1 Then
                '//--------------------------------------------------------------
                '// コラム・ヘッダー部分を描画
                '// パターンは以下７つ            
                '// １．左上セル
                '// ２．月のセル
                '// ３．日付のセル
                '//--------------------------------------------------------------
                If e.ColumnIndex = -1 Then
                    '//----------------------------------------------------------
                    '// １．左上セル
                    '//----------------------------------------------------------
                    e.Graphics.FillRectangle(Brushes.Honeydew, e.CellBounds)
                    e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
                    clsCommon.fnDrawString(e.Graphics, String.Format("人員 {0}名", m_nTotalStaf), Color.Blue, StringAlignment.Center, StringAlignment.Center, 0, e.CellBounds, 11.0!, True)
                Else
                    '//----------------------------------------------------------
                    '// 日付コラムのセルを描画
                    '//----------------------------------------------------------
                    Dim column As DataGridViewColumn = dgv.Columns(e.ColumnIndex)
                    ' Column names are yyyy/MM/dd strings, so the date is parsed back from the
                    ' name.
                    Dim dt As Date = DateTime.Parse(column.Name)
                    Dim dayColor As Color = clsCommon.fnGetDayOfWeekColor(dt, Color.Black)
                    Dim rect As Rectangle = e.CellBounds
                    ' Today's column is highlighted whatever its weekday.
                    If Now.Date = dt Then
                        e.Graphics.FillRectangle(Brushes.PaleGreen, rect)
                    Else
                        Dim dayBrush As Brush = clsCommon.fnGetDayOfWeekBrush(dt, Brushes.Honeydew)
                        e.Graphics.FillRectangle(dayBrush, rect)
                    End If
                    e.Graphics.DrawRectangle(Pens.Gray, rect)
                    clsCommon.fnDrawString(e.Graphics, dt.ToString("M/d"), dayColor, StringAlignment.Center, StringAlignment.Near, 0, rect, 9.0!, True)

                    ' Header layout from top to bottom: date at 0, weekday at 16, AM count at 32,
                    ' PM count at 45, and emergency text from 58 down to the bottom of the
                    ' 120-pixel header.
                    rect.Height = rect.Height - 16
                    rect.Offset(0, 16)
                    clsCommon.fnDrawString(e.Graphics, column.Tag, dayColor, StringAlignment.Center, StringAlignment.Near, 0, rect, 9.0!, True)

                    Dim strCriteria As String
                    Dim strExpression As String
                    Dim nStafNum As Integer

                    rect.Height = rect.Height - 16
                    rect.Offset(0, 16)
                    e.Graphics.DrawLine(Pens.LightGray, rect.Left, rect.Top, rect.Right, rect.Top)
                    ' Counts the non-empty AM cells in the whole table for positions with
                    ' staf_calc_target set and outside category 003. Three filled AM slots give
                    ' "AM  3名", since {0,3} pads the number to width 3.
                    strCriteria = String.Format("[{0}] <> '' and am_pm = 1 and category_id <> '003' and staf_calc_target = True", column.Name)
                    strExpression = String.Format("count([{0}])", column.Name)
                    nStafNum = CInt(DBObject.exDataSet.Tables("d_work_plan").Compute(strExpression, strCriteria))
                    clsCommon.fnDrawString(e.Graphics, String.Format("AM{0,3}名", nStafNum), Color.ForestGreen, StringAlignment.Near, StringAlignment.Near, 0, rect, 8.0!, True)

                    rect.Height = CInt(rect.Height - 13)
                    rect.Offset(0, 13)
                    e.Graphics.DrawLine(Pens.LightGray, rect.Left, rect.Top, rect.Right, rect.Top)
                    ' The PM count includes the hidden PM rows of pm_auto positions, because they
                    ' hold copies of the AM values.
                    strCriteria = String.Format("[{0}] <> '' and am_pm = 2 and category_id <> '003' and staf_calc_target = True", column.Name)
                    strExpression = String.Format("count([{0}])", column.Name)
                    nStafNum = CInt(DBObject.exDataSet.Tables("d_work_plan").Compute(strExpression, strCriteria))
                    clsCommon.fnDrawString(e.Graphics, String.Format("PM{0,3}名", nStafNum), Color.MediumBlue, StringAlignment.Near, StringAlignment.Near, 0, rect, 8.0!, True)

                    rect.Height = CInt(rect.Height - 13)
                    rect.Offset(0, 13)
                    e.Graphics.DrawLine(Pens.LightGray, rect.Left, rect.Top, rect.Right, rect.Top)
                    ' Looks the day up by yyyyMMdd; a day without an entry gives Nothing.
                    clsCommon.fnDrawString(e.Graphics, m_htEmergency(dt.ToString("yyyyMMdd")), Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rect, 8.0!, True)

                    ' A thick left border marks the start of a month, except in the first column.
                    If dt.Day = 1 And Not e.ColumnIndex = 0 Then
                        Dim borderPen As New Pen(Color.Black, 2)
                        e.Graphics.DrawLine(borderPen, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
                        borderPen.Dispose()
                    End If

                End If
            Else
                ' Every grid row is bound to a DataRowView of the view built in fnUpdate.
                Dim dr As DataRow = CType(dgv.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
                If e.ColumnIndex = -1 Then
                    '//--------------------------------------------------------------
                    '// 左コラムセルを描画
                    '//--------------------------------------------------------------                    
                    Dim rowBackColor As Color = Color.FromName(dr("back_color"))
                    ' back_color holds a color name; Color.FromName turns an unknown name into a
                    ' fully transparent color.
                    Dim rowBrush As SolidBrush = New SolidBrush(rowBackColor)
                    Dim rect As Rectangle = e.CellBounds
                    If dr("pm_auto") = 0 Then
                        ' Zero-based index of this row inside its position block, computed as
                        ' slot*2 - (am_pm Mod 2) - 1, since Mod binds tighter than minus. Slot 2
                        ' AM gives 4-1-1 = 2, and slot 2 PM gives 4-0-1 = 3.
                        Dim nPosistionNum As Integer = System.Int32.Parse(dr("position_num")) * 2 - dr("am_pm") Mod 2 - 1
                        ' Each row draws the whole label rectangle, shifted up by its index times
                        ' the row height. Every row of a block therefore paints the same
                        ' rectangle, and the label reads as one cell spanning column_num*2 rows,
                        ' as long as all rows of the block are visible and of equal height.
                        Dim nTopOffset As Integer = e.CellBounds.Top - dgv.Rows(e.RowIndex).Height * nPosistionNum
                        Dim nHeight As Integer = dgv.Rows(e.RowIndex).Height * dr("column_num") * 2
                        rect = New Rectangle(e.CellBounds.Left, nTopOffset, e.CellBounds.Width - 40, nHeight)
                        e.Graphics.FillRectangle(rowBrush, rect)
                        e.Graphics.DrawRectangle(Pens.Gray, rect)
                        e.Graphics.DrawLine(Pens.Black, rect.Left, rect.Top, rect.Right, rect.Top)
                        clsCommon.fnDrawString(e.Graphics, dr("position_name"), Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rect, 9.0!, True)

                        ' The right 40 pixels of the header hold the AM/PM tag for this single
                        ' row.
                        rect = New Rectangle(e.CellBounds.Right - 40, e.CellBounds.Top, 40, e.CellBounds.Height)
                        e.Graphics.FillRectangle(rowBrush, rect)
                        e.Graphics.DrawRectangle(Pens.Gray, rect)
                        ' PM rows get a light separator, and the AM row of slot 1 gets a black
                        ' line marking the top of the block.
                        If dr("am_pm") = 2 Then
                            e.Graphics.DrawLine(Pens.LightGray, rect.Left + 1, rect.Top, rect.Right - 1, rect.Top)
                        ElseIf dr("position_num") = 1 Then
                            e.Graphics.DrawLine(Pens.Black, rect.Left + 1, rect.Top, rect.Right - 1, rect.Top)
                        End If
                        e.Graphics.DrawLine(Pens.Black, rect.Right, rect.Top, rect.Right, rect.Bottom)
                        e.Graphics.DrawLine(Pens.Gray, rect.Right, rect.Top + rect.Height \ 2, e.CellBounds.Right, rect.Top + rect.Height \ 2)

                        If dr("am_pm") = 1 Then
                            clsCommon.fnDrawString(e.Graphics, "ＡＭ", Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rect, 9.0!, True)
                        Else
                            clsCommon.fnDrawString(e.Graphics, "ＰＭ", Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rect, 9.0!, True)
                        End If

                    Else
                        ' For pm_auto positions only the AM rows are shown, one per slot, so the
                        ' index is slot - 1 and the block spans column_num rows.
                        Dim nPosistionNum As Integer = System.Int32.Parse(dr("position_num")) - 1
                        Dim nTopOffset As Integer = e.CellBounds.Top - dgv.Rows(e.RowIndex).Height * nPosistionNum
                        Dim nHeight As Integer = dgv.Rows(e.RowIndex).Height * dr("column_num")
                        rect = New Rectangle(e.CellBounds.Left, nTopOffset, e.CellBounds.Width, nHeight)
                        e.Graphics.FillRectangle(rowBrush, rect)
                        e.Graphics.DrawRectangle(Pens.Gray, rect)
                        e.Graphics.DrawLine(Pens.Black, rect.Left + 1, rect.Top, rect.Right - 1, rect.Top)
                        clsCommon.fnDrawString(e.Graphics, dr("position_name"), Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rect, 9.0!, True)

                    End If
                    rowBrush.Dispose()
                Else
                    '//----------------------------------------------------------
                    '// 日付コラムのセル
                    '//----------------------------------------------------------
                    Dim dt As Date = DateTime.Parse(dgv.Columns(e.ColumnIndex).Name)

                    ' Background priority: selected first, then holiday, then PM row, otherwise
                    ' Ivory.
                    Dim backBrush As Brush = Brushes.Ivory
                    If dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True Then
                        backBrush = Brushes.RoyalBlue
                    ElseIf clsCommon.fnIsHoliday(dt, "d_holiday") = True Then
                        backBrush = Brushes.LavenderBlush
                    ElseIf dr("am_pm") = 2 Then
                        backBrush = Brushes.Azure
                    End If

                    Dim cellForeColor As Color = Color.Black
                    If dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected = True Then
                        cellForeColor = Color.White
                    Else
                        Dim strKey As String = String.Format("{0}_{1}", e.ColumnIndex, dr("am_pm"))
                        ' Red when the value plus a comma appears in this column's conflict list
                        ' for the row's half-day.
                        If CType(m_htErrorCell(strKey), String).Contains(e.FormattedValue + ",") = True Then
                            cellForeColor = Color.Red
                        Else
                            ' Otherwise the text is magenta if the position is flagged for this
                            ' kind of day: holiday_error on holidays, weekday_error on other days.
                            ' Empty cells get the color too but draw no text.
                            Dim drWork() As DataRow = DBObject.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", dr("position_id")), "position_id")
                            If drWork.Length > 0 Then
                                If clsCommon.fnIsHoliday(dt, "d_holiday") = True Then
                                    If drWork(0)("holiday_error") = True Then
                                        cellForeColor = Color.Magenta
                                    End If
                                Else
                                    If drWork(0)("weekday_error") = True Then
                                        cellForeColor = Color.Magenta
                                    End If
                                End If
                            End If

                        End If
                    End If

                    e.Graphics.FillRectangle(backBrush, e.CellBounds)
                    e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)

                    ' Same separator rules as the row header, so the lines continue across the
                    ' grid.
                    If dr("am_pm") = 2 Then
                        e.Graphics.DrawLine(Pens.LightGray, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
                    ElseIf dr("position_num") = 1 Then
                        e.Graphics.DrawLine(Pens.Black, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
                    End If
                    clsCommon.fnDrawString(e.Graphics, e.FormattedValue, cellForeColor, StringAlignment.Center, StringAlignment.Center, 0, e.CellBounds, 9.0!, True)

                    ' Month borders: a thick left line on day 1 and a thick right line on the
                    ' month's last day. The last day is found as the first of the month plus one
                    ' month minus one day, e.g. day 30 in a 30-day month.
                    If Not e.ColumnIndex = 0 Then
                        Dim borderPen As New Pen(Color.Black, 2)
                        If dt.Day = 1 Then
                            e.Graphics.DrawLine(borderPen, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
                        Else
                            If dt.Day = DateTime.Parse(dt.ToString("yyyy/MM/01")).AddMonths(1).AddDays(-1).Day Then
                                e.Graphics.DrawLine(borderPen, e.CellBounds.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Bottom)
                            End If
                        End If
                        borderPen.Dispose()
                    End If
                End If
            End If
            ' Suppresses default painting for every cell, headers included.
            e.Handled = True

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    Private Sub dgvEditor_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvEditor.CellBeginEdit
        ' Mono はクリックやキーでも編集を始め、編集欄の古い値が入力を上書きするので止める
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Keeps the staff picker grid of the main form's select window in step with the current
    ''' selection.
    ''' </summary>
    Private Sub dgvEditor_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvEditor.SelectionChanged

        Try
            Dim frmMain As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            fnSetColor(frmMain.m_frmSelect.dgvEditor)
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' With exactly one cell selected, grays out each staff name in dgvSelect that already appears
    ''' in the selected date column. With no cell or several cells selected, resets all names to
    ''' black.
    ''' </summary>
    Public Sub fnSetColor(ByVal dgvSelect As DataGridView)

        Try
            If dgvEditor.SelectedCells.Count = 1 Then
                Dim cell As DataGridViewCell = dgvEditor.SelectedCells.Item(0)
                For Each r As DataGridViewRow In dgvSelect.Rows
                    For i As Integer = 0 To dgvSelect.ColumnCount - 1
                        fnConfigured(r.Cells(i), dgvEditor.Columns(cell.ColumnIndex))
                    Next
                Next
            Else
                For Each r As DataGridViewRow In dgvSelect.Rows
                    For i As Integer = 0 To dgvSelect.ColumnCount - 1
                        r.Cells(i).Style.ForeColor = Color.Black
                    Next
                Next
            End If

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sets one picker cell to dark gray when its value equals the value of any editor row in the
    ''' given date column, and to black otherwise. Empty cells and values containing "【" keep
    ''' whatever color they already had.
    ''' </summary>
    Private Sub fnConfigured(ByVal cellMe As DataGridViewCell, ByVal column As DataGridViewColumn)
        Try
            If fnIsNull(cellMe.Value) Then Return

            If cellMe.Value.ToString.Contains("【") Then
                Return
            End If

            For Each rw As DataGridViewRow In dgvEditor.Rows
                ' Late-bound comparison of the cell values. Only rows currently in the view are
                ' compared, so hidden PM rows and category 003 rows do not gray a name.
                If rw.Cells(column.Name).Value = cellMe.Value Then
                    cellMe.Style.ForeColor = Color.DarkGray
                    Return
                End If
            Next
            cellMe.Style.ForeColor = Color.Black
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Runs whenever code assigns a bound cell's Value. It copies an AM value into the hidden PM
    ''' row of a pm_auto position, repaints the cell for the magenta rule and, for non-empty values,
    ''' runs site-specific extensions. Dates collected in htChangeValue get their conflicts
    ''' recomputed in Finally, which also runs after the early Return.
    ''' </summary>
    Private Sub dgvEditor_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEditor.CellValueChanged

        ' Dates whose columns need fnDuplicate to run again; filled by the copy step and by
        ' fnExtentionProc.
        Dim htChangeValue As New Hashtable

        Try
            Dim DBObject As clsSql = clsInterface.DBObject

            Dim strColumnName As String = dgvEditor.Columns(e.ColumnIndex).DataPropertyName
            Dim strValue As String = dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            Dim rowMe As DataRow = CType(dgvEditor.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
            ' The column's DataPropertyName is the date text, so it parses to the edited day.
            Dim dt As Date = DateTime.Parse(strColumnName)

            ' Finds the PM row of the same slot, but only for pm_auto positions; for other
            ' positions nothing matches and nothing is copied. Editing slot 2 AM of a pm_auto
            ' position thus writes the same value into slot 2 PM.
            Dim drWork() As DataRow = DBObject.exDataSet.Tables("d_work_plan").Select(String.Format("position_id = '{0}' and pm_auto = True and position_num = {1} and am_pm = 2", rowMe("position_id"), rowMe("position_num")))
            If drWork.Length > 0 Then
                drWork(0)(strColumnName) = strValue
                ' Clearing a value copies the empty string but queues no recheck here; delete and
                ' paste recheck their own columns.
                If shareLib.clsShare.fnIsNull(strValue) = False Then
                    htChangeValue(dt.ToString("yyyy/MM/dd")) = ""
                End If
            End If

            Dim drWork2() As DataRow = DBObject.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", rowMe("position_id")), "position_id")
            ' The cell is repainted only when the position is flagged for this kind of day.
            If drWork2.Length > 0 AndAlso Not shareLib.clsShare.fnIsNull(strValue) Then
                If clsCommon.fnIsHoliday(dt, "d_holiday") = True Then
                    If drWork2(0)("holiday_error") = True Then
                        dgvEditor.InvalidateCell(e.ColumnIndex, e.RowIndex)
                    End If
                Else
                    If drWork2(0)("weekday_error") = True Then
                        dgvEditor.InvalidateCell(e.ColumnIndex, e.RowIndex)
                    End If
                End If
            End If

            If shareLib.clsShare.fnIsNull(strValue) Then Return

            fnExtentionProc(dt, strValue, rowMe, htChangeValue)

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        Finally
            ' Keys are yyyy/MM/dd dates. A date outside the loaded columns is skipped.
            For Each key As String In htChangeValue.Keys
                If key <> "" Then
                    Dim strTodoDate As String = DateTime.Parse(key).ToString("yyyy/MM/dd")
                    If dgvEditor.Columns.Contains(strTodoDate) = True Then
                        Dim ColumnMe As DataGridViewColumn = dgvEditor.Columns.Item(strTodoDate)
                        fnDuplicate(ColumnMe.Index)
                    End If
                End If
            Next
        End Try

    End Sub

    ''' <summary>
    ''' Looks for a day after a holiday on which to place strValue into the AM and PM rows of a slot
    ''' of position strDstCode. Returns "" when the position has no rows or dt is not a holiday.
    ''' Otherwise it scans days starting at dt + nOffset + 1 and returns the date it filled, or ""
    ''' when the value is already there or no day is found.
    ''' </summary>
    Public Function fnSubstituteHoliday(ByVal dt As Date, ByVal strDstCode As String, ByVal strValue As String, ByVal nOffset As Integer, ByVal bNext As Boolean) As String

        Try
            Dim drs() As DataRow = clsInterface.DBObject.exDataSet.Tables("d_work_plan").Select(String.Format("position_id = '{0}'", strDstCode), "position_id, position_num, am_pm")
            If drs.Length = 0 Then
                Return ""
            End If

            If clsCommon.fnIsHoliday(dt, "d_holiday") = False Then
                Return ""
            End If

            ' The day is advanced before use, so with nOffset 0 the first day tried is dt + 1.
            Dim dtWork As Date = dt.AddDays(nOffset)
            While dtWork <= m_dtTo
                dtWork = dtWork.AddDays(1)

                Dim strKey As String = dtWork.ToString("yyyy/MM/dd")
                ' drs is sorted by slot, then half-day, so each AM row is followed by its PM row,
                ' which receives the same value.
                For i As Integer = 0 To drs.Length - 1
                    Dim dr As DataRow = drs(i)
                    If dr("am_pm") = 2 Then
                        Continue For
                    End If

                    ' A holiday ends the slot scan for that day, and the scan moves on to the next
                    ' day.
                    If clsCommon.fnIsHoliday(dtWork, "d_holiday") = True Then
                        Exit For
                    Else
                        ' If the slot already holds strValue and bNext is set, the scan jumps one
                        ' more day and retries the same row: i is decremented, and the For
                        ' increments it back. The flag is cleared, so a second hit returns "".
                        If fnIsNull(dr(strKey)) = False AndAlso dr(strKey) = strValue Then
                            If bNext Then
                                bNext = False      '  この処理は、２回目突入時に確実ブレイクすることで確実退出させる。
                                dtWork = dtWork.AddDays(1)
                                strKey = dtWork.ToString("yyyy/MM/dd")
                                i = i - 1
                            Else
                                Return ""
                            End If
                        ElseIf fnIsNull(dr(strKey)) = True Then
                            ' The first empty AM slot on a non-holiday day is filled together with
                            ' its PM partner. Slots holding another value are passed over.
                            dr(strKey) = strValue
                            drs(i + 1)(strKey) = strValue
                            Return dtWork.ToString("yyyy/MM/dd")
                        End If
                    End If
                Next
            End While
            Return ""
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Save from the toolbar or the menu. Only the PROTOCOL values HTTP and SSH_SFTP save anything;
    ''' any other value does nothing and shows no message.
    ''' </summary>
    Private Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click, miSave.Click

        Try
            Dim frmMain As frmMain = shareLib.clsShare.fnGetRootParent()
            ' Moving focus to a text box on the main form and back ends any pending cell change
            ' before the table is read.
            frmMain.tstbFocus.Visible = True
            frmMain.tstbFocus.Focus()
            frmMain.tstbFocus.Visible = False
            dgvEditor.Focus()

            Dim bSuccess As Boolean = False
            Select Case clsCommon.PROTOCOL
                Case "HTTP"
                    bSuccess = fnSaveHTTP()

                Case "SSH_SFTP"
                    bSuccess = fnSaveODBC()
            End Select

            If bSuccess = True Then
                clsCommon.fnShowMsgOnStatusBar(frmMain.tsslMsg, "保存しました。", Color.White, Color.RoyalBlue, 1000, False)
                Dim DBObject As clsSql = clsInterface.DBObject
                ' After a successful save the backup is replaced with the current table, so
                ' fnIsModify reports no change until the next edit.
                If DBObject.exDataSet.Tables.Contains("d_work_plan_backup") = True Then
                    DBObject.exDataSet.Tables.Remove("d_work_plan_backup")
                End If

                Dim dt1 As DataTable = DBObject.exDataSet.Tables("d_work_plan").Copy
                dt1.TableName = "d_work_plan_backup"
                DBObject.exDataSet.Tables.Add(dt1)
            End If
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sends the whole batch from fnCreateSQL through clsCommon.fnWriteDB and shows a message on
    ''' failure. Returns True only on success.
    ''' </summary>
    Private Function fnSaveHTTP() As Boolean

        Try
            Dim strSQL As String

            strSQL = fnCreateSQL()

            If clsCommon.fnWriteDB(strSQL) = False Then
                clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            Return True
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs the same batch inside one ReadCommitted ODBC transaction: it is committed on success
    ''' and rolled back when fnWriteDB returns False. The Finally closes the connection on every
    ''' path.
    ''' </summary>
    Private Function fnSaveODBC() As Boolean

        Dim cn As System.Data.Odbc.OdbcConnection = Nothing
        Try
            Dim DBObject As clsSql = clsInterface.DBObject
            cn = DBObject.exConnectionObject()
            cn.Open()
            Dim tran As OdbcTransaction = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Dim strSQL As String

            strSQL = fnCreateSQL()

            If clsCommon.fnWriteDB(tran, strSQL) = False Then
                tran.Rollback()
                clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            tran.Commit()
            cn.Close()

            Return True
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
            Return False
        Finally
            If Not cn Is Nothing Then
                cn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Builds the save batch from save_d_work_plan.sql. After comments are removed and placeholders
    ''' filled, the text is split on ";": the first two statements are copied as they are, and the
    ''' third is split on "/" into an insert head and a per-value template. Each d_work_plan row
    ''' with any filled date adds the head, one filled template per non-empty date separated by
    ''' commas, and a closing ";".
    ''' </summary>
    Private Function fnCreateSQL() As String
        Try
            Dim DBObject As clsSql = clsInterface.DBObject

            Dim strSQL As String
            strSQL = clsCommon.SQL_STRINGS("save_d_work_plan.sql")
            strSQL = clsCommon.fnRemoveComment(strSQL)    'コメントをカット
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            strSQL = strSQL.Replace("@date_from", m_dtFrom.ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", m_dtTo.ToString("yyyy/MM/dd"))

            ' The template must have at least three ";"-separated parts and a "/" in its third
            ' part. Otherwise indexing throws and the method returns "".
            Dim astr As String() = strSQL.Split(";")
            Dim sb As New System.Text.StringBuilder

            sb.Append(astr(0))
            sb.Append(";")
            sb.Append(astr(1))
            sb.Append(";")

            Dim ylen() As String = astr(2).Split("/")

            ' Covers every row, including rows hidden by the view, and every date through m_dtTo,
            ' including the hidden trailing week.
            For Each dr1 As DataRow In DBObject.exDataSet.Tables("d_work_plan").Select("", "position_id, position_num, am_pm")
                Dim bFlg As Boolean = False
                Dim dt As Date = m_dtFrom
                While dt <= m_dtTo
                    Dim strPlanDate As String = dt.ToString("yyyy/MM/dd")
                    If fnIsNull(dr1(strPlanDate)) = False Then
                        ' The head is written once per row, before the row's first value.
                        If bFlg = False Then
                            sb.Append(ylen(0))
                            bFlg = True
                        End If

                        strSQL = ylen(1).Replace("@plan_date", strPlanDate)
                        strSQL = strSQL.Replace("@day_of_week", dt.ToString("ddd"))
                        strSQL = strSQL.Replace("@am_pm", dr1.Item("am_pm").ToString)
                        strSQL = strSQL.Replace("@position_id", dr1("position_id"))
                        strSQL = strSQL.Replace("@position_num", dr1("position_num"))
                        ' Single quotes in names are doubled for the SQL literal; the other values
                        ' are inserted as they are.
                        strSQL = strSQL.Replace("@staf_name", dr1.Item(strPlanDate).ToString.Replace("'", "''"))
                        strSQL = strSQL.Replace("@memo", "")
                        sb.Append(strSQL)
                        sb.Append(",")
                    End If
                    dt = dt.AddDays(1)
                End While

                If bFlg = True Then
                    sb.Append(";")
                End If

            Next
            strSQL = sb.ToString
            ' Removes the comma before each closing ";". A row with two filled dates gives "head
            ' v1,v2,;", which becomes "head v1,v2;". Rows with no values add nothing.
            strSQL = strSQL.Replace(",;", ";")

            Return strSQL

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Asks whether to save unsaved edits. Returns No when the caller may go on: no table, no
    ''' changes, saved, or the user declined. Returns Cancel when the caller should stop: the user
    ''' cancelled or the save failed.
    ''' </summary>
    Public Function fnIsModify() As DialogResult

        Try
            Dim DBObject As clsSql = clsInterface.DBObject
            If DBObject.exDataSet.Tables.Contains("d_work_plan") = False Then
                Return DialogResult.No
            End If

            ' fnIsModified compares the live table with the last saved copy; a result of 0 is
            ' taken as no change.
            If clsCommon.fnIsModified("d_work_plan", "d_work_plan_backup", "", Nothing) = 0 Then
                Return DialogResult.No
            End If

            Dim iAnswer As System.Windows.Forms.DialogResult
            iAnswer = clsCommon.fnMsgBox("編集中のデータを保存しますか？", MsgBoxStyle.YesNoCancel, Nothing)

            Select Case iAnswer
                Case Windows.Forms.DialogResult.Yes
                    Dim bSuccess As Boolean = False
                    Select Case clsCommon.PROTOCOL
                        Case "HTTP"
                            bSuccess = fnSaveHTTP()

                        Case "SSH_SFTP"
                            bSuccess = fnSaveODBC()
                    End Select
                    If bSuccess = False Then
                        Return DialogResult.Cancel
                    Else
                        Return DialogResult.No
                    End If
                Case Windows.Forms.DialogResult.No
                    Return DialogResult.No
                Case Windows.Forms.DialogResult.Cancel
                    Return DialogResult.Cancel
                Case Else
                    Return DialogResult.No
            End Select
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
            Return DialogResult.No
        End Try

    End Function

    ''' <summary>
    ''' Moves back one week. Both bounds shift by 7 days, and fnUpdate is called without a date, so
    ''' the range is not recomputed.
    ''' </summary>
    Private Sub tsbPrevMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrevWeek.Click
        Dim frmMain As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        ' A False result from the main form cancels the move and leaves the view unchanged.
        If frmMain.fnIsContinue = False Then Return

        m_dtFrom = m_dtFrom.AddDays(-7)
        m_dtTo = m_dtTo.AddDays(-7)

        fnUpdate()

    End Sub

    ''' <summary>
    ''' Moves forward one week the same way.
    ''' </summary>
    Private Sub tsbNextMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNextWeek.Click
        Dim frmMain As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If frmMain.fnIsContinue = False Then Return

        m_dtFrom = m_dtFrom.AddDays(7)
        m_dtTo = m_dtTo.AddDays(7)

        fnUpdate()

    End Sub

    ''' <summary>
    ''' Jumps to a picked date. The picker result is passed as text to fnUpdate, which recomputes
    ''' the range from it with fnGetDateRange.
    ''' </summary>
    Private Sub tsbDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDate.Click
        Dim frmMain As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If frmMain.fnIsContinue = False Then Return

        Dim dlg As New dlgDate
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            m_dtFrom = dlg.m_dtResult
            fnUpdate(m_dtFrom.ToString("yyyy/MM/dd"))
        End If
    End Sub

    Private Sub tsbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Wraps each selected non-empty value in parentheses after stripping any "*", so "*X" becomes
    ''' "(X)"; values that already contain "(" are left alone. Each assignment raises
    ''' CellValueChanged, the column's conflicts are then rechecked, and one undo snapshot covers
    ''' the whole command.
    ''' </summary>
    Private Sub miBrackets_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miBrackets.Click, tsmiBrackets.Click

        Try
            '// セルが選択されていなければ終了
            If dgvEditor.SelectedCells.Count = 0 Then
                Return
            End If

            Dim htChangedRowIndex As New Hashtable
            For Each cell As DataGridViewCell In dgvEditor.SelectedCells

                If fnIsNull(cell.Value) Then Continue For

                If cell.Value.ToString.Contains("(") Then Continue For

                cell.Value = "(" & cell.Value.ToString.Replace("*", "") & ")"
                fnDuplicate(cell.ColumnIndex)
            Next

            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Puts a leading "*" on each selected non-empty value after stripping parentheses, so "(X)"
    ''' becomes "*X". Rows set ReadOnly and values that already contain "*" are skipped. The two
    ''' marks thus replace each other.
    ''' </summary>
    Private Sub miAsterisk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miAsterisk.Click, tsmiAsterisk.Click

        Try
            '// セルが選択されていなければ終了
            If dgvEditor.SelectedCells.Count = 0 Then
                Return
            End If

            Dim htChangedRowIndex As New Hashtable
            For Each cell As DataGridViewCell In dgvEditor.SelectedCells

                ' 読み取り専用の場合はスキップ
                If dgvEditor.Rows(cell.RowIndex).ReadOnly = True Then Continue For

                If fnIsNull(cell.Value) Then Continue For

                If cell.Value.ToString.Contains("*") Then Continue For

                '// 前後の "(" と ")" を除く
                cell.Value = "*" & cell.Value.ToString.Replace("(", "").Replace(")", "")
                fnDuplicate(cell.ColumnIndex)
            Next

            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Shows the staff picker window held by the main form.
    ''' </summary>
    Private Sub tsmiStaf_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiStaf.Click, miStaf.Click
        Try
            Dim frmMain As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            frmMain.m_frmSelect.Show()
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    Private Sub tsmiCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiCopy.Click, miCopy.Click, tsbCopy.Click

        Try

            '// セルが選択されていなければ終了
            If dgvEditor.SelectedCells.Count = 0 Then
                Return
            End If

            ' Puts the selected cells on the clipboard in the grid's text form.
            Clipboard.SetDataObject(dgvEditor.GetClipboardContent())

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Pastes clipboard text starting at the single selected cell, line by line downward and field
    ''' by field to the right. It then reruns the conflict checks over the pasted columns and
    ''' records one undo snapshot.
    ''' </summary>
    Private Sub tsmiPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiPaste.Click, miPaste.Click, tsbPaste.Click
        Try

            If Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0 Then
                '// バッファに文字列がなければキャンセル
                Return
            End If

            ' A target of several cells is refused with a message.
            If dgvEditor.SelectedCells.Count > 1 Then
                clsCommon.fnMsgBox("貼り付け先のセルは複数選択しないでください。", MsgBoxStyle.OkOnly, Nothing)
                Return
            End If

            ' 基点列と基点行を保存
            Dim nColumnIndex As Integer = dgvEditor.SelectedCells.Item(0).ColumnIndex
            Dim nRowIndex As Integer = dgvEditor.SelectedCells.Item(0).RowIndex

            ' CRLF, CR and LF (Mono's grid copy) split rows. Tab splits
            ' columns. Cells past the last row or the last shown column are skipped.
            For Each clipboardRow As String In Clipboard.GetText.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(vbLf)
                '// 行数が足りなくなったらループを抜ける
                If nRowIndex >= dgvEditor.RowCount Then
                    Exit For
                End If

                Dim nLoopColum As Integer = dgvEditor.SelectedCells.Item(0).ColumnIndex
                For Each clipboardColumn As String In clipboardRow.Split(vbTab)
                    '// 列数が足りなくなったらループを抜ける
                    If nLoopColum >= dgvEditor.ColumnCount OrElse Not dgvEditor.Columns(nLoopColum).Visible Then
                        ' The hidden columns are the trailing week, so a paste never writes past
                        ' the requested range.
                        Exit For
                    End If

                    ' Each assignment goes through CellValueChanged.
                    dgvEditor.Rows.Item(nRowIndex).Cells.Item(nLoopColum).Value = clipboardColumn
                    nLoopColum += 1
                Next
                ' Records the last column written by the current line, so after the loop it holds
                ' the right edge of the last line. With the anchor in column 2 and lines of three
                ' fields it becomes 4, and columns 2 to 4 are rechecked.
                nColumnIndex = nLoopColum - 1
                nRowIndex += 1
            Next

            '//------------------------------------------------------------------
            '// 変更後の内容で編集の重複を再チェック
            '//------------------------------------------------------------------
            Dim nStart As Integer = dgvEditor.SelectedCells.Item(0).ColumnIndex
            For nIndex As Integer = nStart To nColumnIndex
                fnDuplicate(nIndex)
            Next nIndex

            '// UNDOバッファを保存 
            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears every selected cell and reruns the conflict checks once per touched column, since the
    ''' Hashtable keys drop repeats. It then refreshes the picker's gray marks and records an undo
    ''' snapshot.
    ''' </summary>
    Private Sub tsmiDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiDelete.Click, miDelete.Click, tsbDelete.Click

        Try
            '// セルが選択されていなければ終了
            If dgvEditor.SelectedCells.Count = 0 Then
                Return
            End If

            Dim ht As New Hashtable
            For Each cell As DataGridViewCell In dgvEditor.SelectedCells
                cell.Value = ""
                ht(cell.ColumnIndex) = ""
            Next

            For Each nColumnIndex As Integer In ht.Keys
                fnDuplicate(nColumnIndex)
            Next

            Dim frmMain As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            fnSetColor(frmMain.m_frmSelect.dgvEditor)

            '// UNDOバッファを保存 
            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Cut is copy followed by delete with the same arguments; each of them repeats the selection
    ''' check.
    ''' </summary>
    Private Sub tsmiCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiCut.Click, miCut.Click, tsbCut.Click

        Try
            '// セルが選択されていなければ終了
            If dgvEditor.SelectedCells.Count = 0 Then
                Return
            End If

            tsmiCopy_Click(sender, e)
            tsmiDelete_Click(sender, e)

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Steps back one snapshot through clsCommon.fnUndoRedo, then rebuilds all conflict lists,
    ''' since any column may have changed.
    ''' </summary>
    Private Sub tsmiUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiUndo.Click, miUndo.Click, tsbUndo.Click
        Try
            '// 最初の状態だったら変更を戻せない
            If m_nUndoRedoIndex = 0 Then
                Return
            End If

            clsCommon.fnUndoRedo(dgvEditor, "d_work_plan", -1, m_nUndoRedoIndex, "")
            For i As Integer = 0 To dgvEditor.Columns.Count - 1
                fnDuplicate(i)
            Next

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Steps forward only when the snapshot for the next index exists, the same test the timer uses
    ''' to enable Redo.
    ''' </summary>
    Private Sub tsmiRedo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiRedo.Click, miRedo.Click, tsbRedo.Click
        Try
            Dim DBObject As clsSql = clsInterface.DBObject
            Dim strKey As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
            If DBObject.exDataSet.Tables.Contains(strKey) = False Then
                Return
            End If

            clsCommon.fnUndoRedo(dgvEditor, "d_work_plan", 1, m_nUndoRedoIndex, "")
            For i As Integer = 0 To dgvEditor.Columns.Count - 1
                fnDuplicate(i)
            Next

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lets other code take an undo snapshot with this form's grid, table and index.
    ''' </summary>
    Public Sub fnUndoRedoBuffer()
        clsCommon.fnUndoRedoBuffer(dgvEditor, "d_work_plan", m_nUndoRedoIndex)
    End Sub

    ''' <summary>
    ''' Show All toggles whether category 003 positions appear; the PM rows of pm_auto positions
    ''' stay hidden either way.
    ''' </summary>
    Private Sub miShowAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miShowAll.Click
        Try

            Dim dv As DataView = CType(dgvEditor.DataSource, DataView)
            If miShowAll.Checked = True Then
                dv.RowFilter = "pm_auto = False or (pm_auto = True and am_pm = 1)"
            Else
                dv.RowFilter = "(pm_auto = False or (pm_auto = True and am_pm = 1)) and category_id <> '003'"
            End If

            ' Row heights are reset to 24 because the merged row-header label is placed by
            ' multiplying the row height.
            For i As Integer = 0 To dgvEditor.Rows.Count - 1
                Dim dr As DataRow = DirectCast(dgvEditor.Rows(i).DataBoundItem, DataRowView).Row
                dgvEditor.Rows(i).Height = 24
            Next
            For i As Integer = 0 To dgvEditor.Columns.Count - 1
                fnDuplicate(i)
            Next

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Context menu items follow the same enable rules as the timer's toolbar sync, evaluated each
    ''' time the menu opens; brackets need a selection.
    ''' </summary>
    Private Sub cmsEdit_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsEdit.Opening

        Dim DBObject As clsSql = clsInterface.DBObject

        tsmiCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiPaste.Enabled = IIf(Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)

        clsCommon.fnGetRootParent()
        Dim strKey As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
        tsmiRedo.Enabled = DBObject.exDataSet.Tables.Contains(strKey)
        tsmiBrackets.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)

    End Sub

    ''' <summary>
    ''' The main Edit menu's counterpart, using the same rules.
    ''' </summary>
    Private Sub miEdit_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles miEdit.DropDownOpening

        Dim DBObject As clsSql = clsInterface.DBObject

        miCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miPaste.Enabled = IIf(Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        miDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)

        clsCommon.fnGetRootParent()
        Dim strKey As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
        miRedo.Enabled = DBObject.exDataSet.Tables.Contains(strKey)
        miBrackets.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)

    End Sub


    ''' <summary>
    ''' Site-specific follow-up after a non-empty cell value, run only for one hospital and sector
    ''' id combination. When the edited position is a night-shift position, the value is also
    ''' written into the next day's first two rows (slot 1 AM and PM) of the first position flagged
    ''' out_night_shift, and that day is queued for a conflict recheck.
    ''' </summary>
    Private Sub fnExtentionProc(ByVal dt As Date, ByVal strValue As String, ByVal row As DataRow, ByVal htDuplicate As Hashtable)

        Try
            Dim DBObject As clsSql = clsInterface.DBObject
            Dim strNextDay As String = ""

            ' The key is HOSPITAL_ID and SECTOR_ID joined by an underscore; any other combination
            ' does nothing.
            Dim strOrgPosition As String = clsCommon.HOSPITAL_ID & "_" & clsCommon.SECTOR_ID
            Select Case strOrgPosition
                Case "020_351"
                    Dim drPosition() As DataRow = DBObject.exDataSet.Tables("m_position").Select(String.Format("position_id = '{0}'", row("position_id")), "position_id")
                    If drPosition.Length = 0 Then Return

                    If drPosition(0).Item("night_shift") = True Then
                        '//------------------------------------------------------------------
                        '// 転科か否かの判定に関してはポジションマスター”T_M_POSITION"の"out_night_shift"フィールドで行う
                        '//------------------------------------------------------------------
                        '//------------------------------------------------------------------
                        '// 転科の配列を作成
                        '//------------------------------------------------------------------
                        drPosition = DBObject.exDataSet.Tables("m_position").Select("out_night_shift = True")
                        ' The Select has no sort, so the first out_night_shift row in table order
                        ' is used.
                        If drPosition.Length > 0 Then
                            Dim drWork() As DataRow = DBObject.exDataSet.Tables("d_work_plan").Select(String.Format("position_id = '{0}'", drPosition(0)("position_id")), "position_id, position_num, am_pm")
                            ' Needs at least the AM and PM rows of one slot, which the sort places
                            ' first.
                            If drWork.Length >= 2 Then
                                ' The next day may fall in the hidden trailing week, whose values
                                ' are saved like the rest.
                                strNextDay = dt.AddDays(1).ToString("yyyy/MM/dd")
                                '//------------------------------------------------------------------
                                '// 宿直ポジションにある選択人員を転科へコピー
                                '//------------------------------------------------------------------
                                drWork(0)(strNextDay) = strValue
                                drWork(1)(strNextDay) = strValue
                                ' Queued in the caller's Hashtable, so the Finally of
                                ' dgvEditor_CellValueChanged rechecks that column.
                                htDuplicate(strNextDay) = ""
                            End If
                        End If
                    End If

            End Select

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

End Class
