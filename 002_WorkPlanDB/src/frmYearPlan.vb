' A yearly work-plan editor: each staff member has an AM row and a PM row, and there is one column
' per month from April to the following March. fnUpdate loads the master tables and the plan into
' the shared DataSet and binds the grid. It also stores a "d_year_plan_backup" copy, which
' fnIsModify compares against, and a "TBL_00000" snapshot that starts the undo chain. Paste,
' delete and cut change cells only through code; each then records a new snapshot through
' fnUndoRedoBuffer and recalculates the totals on the main form's work counter. Saving builds one
' SQL script from the grid and sends it over HTTP or through an ODBC transaction, depending on
' clsCommon.PROTOCOL.
Imports WeifenLuo.WinFormsUI.Docking
Imports shareLib
Imports System.Data.Odbc
Imports System.Text

Public Class frmYearPlan
    Inherits DockContent

#Region " Member Variable "
    ''' <summary>
    ''' Four-digit start year of the fiscal year shown, such as "2024" for April 2024 to March 2025.
    ''' Every load and save date is built from this string.
    ''' </summary>
    Private m_strDate As String = ""
    ''' <summary>
    ''' Number of the current undo snapshot. Zero is the "TBL_00000" baseline that fnUpdate creates,
    ''' so undo is disabled at zero.
    ''' </summary>
    Private m_nUndoRedoIndex As Integer = 0
#End Region

#Region " 初期化 "

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()

        ' Starts with an empty clipboard, so the paste commands stay disabled until something is
        ' copied.
        Clipboard.Clear()

        ' The first year shown is the current calendar year, taken as the start of the
        ' April-to-March range.
        m_strDate = Now.Date.ToString("yyyy")

        ' Copies the main form's font family, at 9 points, onto every control of this form.
        Dim main As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        clsCommon.fnChangeFont(Me, main.Font.FontFamily.Name, 9, FontStyle.Regular)

        ' 列見出しのビジュアルスタイルの利用を無効にする
        dgvEditor.EnableHeadersVisualStyles = False
        ' 列見出しセルの背景色を設定
        dgvEditor.ColumnHeadersDefaultCellStyle.BackColor = Color.LightSkyBlue

    End Sub

    ''' <summary>
    ''' Polls the state of the grid and clipboard so the toolbar buttons stay enabled or disabled
    ''' without event wiring. Each button is assigned only when its state differs from the computed
    ''' value, which avoids repainting the toolbar on every tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Any exception here is caught and ignored, so a failed poll leaves the buttons as they
        ' were and the next tick tries again.
        Try
            Dim db As clsSql = clsInterface.DBObject

            If (tsbCopy.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True)) Then
                tsbCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            End If
            If (tsbPaste.Enabled <> IIf(Clipboard.ContainsText() = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)) Then
                tsbPaste.Enabled = IIf(Clipboard.ContainsText() = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)
            End If
            If (tsbDelete.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True)) Then
                tsbDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            End If
            If (tsbCut.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True)) Then
                tsbCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            End If
            ' Undo needs a snapshot before the current one, and index 0 is the baseline.
            If (tsbUndo.Enabled <> IIf(m_nUndoRedoIndex = 0, False, True)) Then
                tsbUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)
            End If

            Dim main As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)

            ' Redo is possible only when a later snapshot exists; for example, at index 2 this
            ' checks for a table named "TBL_00003".
            Dim nCount As Integer = m_nUndoRedoIndex + 1
            Dim strTableName = String.Format("TBL_{0:D5}", nCount)
            If (tsbRedo.Enabled <> db.exDataSet.Tables.Contains(strTableName)) Then
                tsbRedo.Enabled = db.exDataSet.Tables.Contains(strTableName)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " フォーム "
    ''' <summary>
    ''' Removes this form's working tables and every undo snapshot from the shared DataSet, so a
    ''' reopened form starts without stale data.
    ''' </summary>
    Private Sub frmYearPlan_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim db As clsSql = clsInterface.DBObject
            clsCommon.fnCleanupTables("d_year_plan")
            clsCommon.fnClearUndoRedoTable()
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub
#End Region

#Region " データ・グリッド設定 "

    ''' <summary>
    ''' Reloads the whole year from the database and rebuilds the grid. It resets the undo state
    ''' first, because every older snapshot belongs to the previous load. Year navigation calls it,
    ''' and it turns on the polling timer when it finishes, even after an error.
    ''' </summary>
    Public Sub fnUpdate()
        Dim dlg As dlgProgress = New dlgProgress

        Try
            Me.Cursor = Cursors.WaitCursor

            tsbDate.Text = m_strDate
            ' Undo history is dropped before new data arrives, and the grid is unbound so it
            ' cannot paint from tables that are being replaced.
            m_nUndoRedoIndex = 0
            dgvEditor.DataSource = Nothing
            dgvEditor.Columns.Clear()
            clsCommon.fnClearUndoRedoTable()

            tsbDate.Text = m_strDate

            Dim db = clsInterface.DBObject

            dlg.Text = "データを読み込んでいます"
            dlg.TopMost = True
            dlg.ProgressBar1.Step = 1
            dlg.ProgressBar1.Value = 0
            dlg.ProgressBar1.Minimum = 0
            ' Four queries each advance the bar by one step, from 1 to 4, out of a maximum of 5.
            dlg.ProgressBar1.Maximum = 5
            dlg.Show()
            dlg.Activate()
            Application.DoEvents()

            Dim progressBarValue As Integer = 1

            ' Each query is a named SQL template whose @ placeholders are replaced as plain text
            ' with the hospital and sector IDs. The results become DataSet tables under the given
            ' names.
            Dim strSQL As String = CType(clsCommon.SQL_STRINGS("m_work.sql"), String)
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            db.exExecuteReader(strSQL, "m_work", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, progressBarValue)
            progressBarValue += 1

            strSQL = CType(clsCommon.SQL_STRINGS("m_position.sql"), String)
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            db.exExecuteReader(strSQL, "m_position", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, progressBarValue)
            progressBarValue += 1

            strSQL = CType(clsCommon.SQL_STRINGS("m_staf.sql"), String)
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            db.exExecuteReader(strSQL, "m_staf", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, progressBarValue)
            progressBarValue += 1

            strSQL = CType(clsCommon.SQL_STRINGS("d_year_plan.sql"), String)
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' The plan covers April 1 through March 31 of the next year; for "2024" the range is
            ' 2024/04/01 to 2025/03/31.
            strSQL = strSQL.Replace("@date_from", Date.Parse(String.Format("{0}/04/01", m_strDate)).ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", Date.Parse(String.Format("{0}/03/31", m_strDate)).AddYears(1).ToString("yyyy/MM/dd"))
            ' @year1 and @year2 are the two calendar years that the fiscal year spans, such as
            ' 2024 and 2025.
            strSQL = strSQL.Replace("@year1", Date.Parse($"{m_strDate}/01/01").ToString("yyyy"))
            strSQL = strSQL.Replace("@year2", Date.Parse($"{m_strDate}/01/01").AddYears(1).ToString("yyyy"))
            db.exExecuteReader(strSQL, "d_year_plan", MissingSchemaAction.Add, True)
            clsCommon.fnSetProgressBarValue(dlg.ProgressBar1, progressBarValue)
            progressBarValue += 1

            ' データグリッドビューをセットアップ
            Dim dtGrid As clsD_YEAR_PLAN = New clsD_YEAR_PLAN()
            ' Creates the grid columns from the column definition in clsD_YEAR_PLAN. The header
            ' loop below assumes they come in month order starting from April.
            dgvEditor.fnSetColumn(dtGrid)

            ' The backup copy is the saved state that fnIsModify compares the live table against.
            ' Any older backup is removed first, because DataSet table names must be unique.
            If db.exDataSet.Tables.Contains("d_year_plan_backup") Then db.exDataSet.Tables.Remove("d_year_plan_backup")
            Dim dtBackup As DataTable = db.exDataSet.Tables("d_year_plan").Copy
            dtBackup.TableName = "d_year_plan_backup"
            db.exDataSet.Tables.Add(dtBackup)

            ' Stores the freshly loaded data as snapshot 0, the state that undo returns to at
            ' index 0.
            Dim dt As DataTable = db.exDataSet.Tables("d_year_plan").Copy
            dt.TableName = "TBL_00000"
            db.exDataSet.Tables.Add(dt)

            ' Labels the columns 4月 through 12月 and then wraps to 1月 through 3月; once nMonth
            ' reaches 13 it becomes 1.
            Dim nMonth As Integer = 4
            For Each column As DataGridViewColumn In dgvEditor.Columns
                column.HeaderText = CType(nMonth, String) & "月"
                nMonth += 1
                nMonth = IIf(nMonth > 12, nMonth - 12, nMonth)
            Next
            dgvEditor.ColumnHeadersHeight = 32
            dgvEditor.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            dgvEditor.RowTemplate.Height = 22
            dgvEditor.RowHeadersWidth = 100

            ' The grid is bound through a DataView of the live table, so edits to grid cells go
            ' straight into "d_year_plan".
            dgvEditor.DataSource = New DataView(db.exDataSet.Tables("d_year_plan"))
            ' Cells can change only through code, that is paste, delete, cut, undo and redo. Each
            ' of those paths records a snapshot.
            dgvEditor.EditMode = DataGridViewEditMode.EditProgrammatically
            dgvEditor.CurrentCell = Nothing

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            If (dlg IsNot Nothing AndAlso dlg.Visible = True) Then dlg.Close()
            Me.Cursor = Cursors.Default
            Timer1.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Cancels every edit the user starts, so typed changes cannot bypass the undo snapshots.
    ''' </summary>
    Private Sub dgvEditor_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvEditor.CellBeginEdit
        ' Mono は EditProgrammatically でもクリックで編集を始めるので止める
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Draws every cell by hand. Row headers show the staff name and an AM or PM label. Data cells
    ''' use the colours of the matching work type, and each pair of AM and PM rows is framed as one
    ''' block. Column headers (row index -1) keep default painting.
    ''' </summary>
    Private Sub dgvEditor_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvEditor.CellPainting
        Try
            Dim db As clsSql = clsInterface.DBObject

            If (e.RowIndex = -1) Then Exit Sub

            ' The bound DataRow gives the staff name and the cell values, so the text drawn always
            ' matches the table and not the grid's own cell formatting.
            Dim row As DataRow = CType(dgvEditor.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
            If (e.ColumnIndex = -1) Then
                Dim rect As Rectangle = e.CellBounds
                e.Graphics.FillRectangle(Brushes.Honeydew, rect)

                ' Keeps the right 28 pixels of the header for the AM or PM label, so the centred
                ' staff name does not overlap it.
                rect.Width = rect.Width - 28
                e.Graphics.DrawLine(Pens.Gray, rect.Left, rect.Top, rect.Left, rect.Bottom)
                e.Graphics.DrawLine(Pens.Gray, rect.Right, rect.Top, rect.Right, rect.Bottom)
                e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Bottom)
                ' Even rows are the AM half of a staff member's pair. They draw the top border and
                ' the staff name, aligned to the bottom so it sits near the PM row. Odd rows are
                ' the PM half and draw the bottom border.
                If (e.RowIndex Mod 2 = 0) Then
                    e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
                    clsCommon.fnDrawString(e.Graphics, row("staf_name"), Color.Black, StringAlignment.Center, StringAlignment.Far, 0, rect, 9.0F, True)
                    clsCommon.fnDrawString(e.Graphics, "ＡＭ", Color.Black, StringAlignment.Far, StringAlignment.Far, 0, e.CellBounds, 9.0F, True)
                Else
                    e.Graphics.DrawLine(Pens.Gray, rect.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
                    clsCommon.fnDrawString(e.Graphics, "ＰＭ", Color.Black, StringAlignment.Far, StringAlignment.Far, 0, e.CellBounds, 9.0F, True)
                    e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Bottom, e.CellBounds.Right, e.CellBounds.Bottom)
                End If
            Else
                Dim backColor As Color = Color.White
                Dim foreColor As Color = Color.Black
                ' Selection is drawn by hand as white text on royal blue, because e.Handled = True
                ' below stops the default selection painting.
                If dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                    foreColor = Color.White
                    backColor = Color.RoyalBlue
                Else
                    ' The bound row has two columns before the first month value, so grid column k
                    ' reads row item k + 2. That value is looked up by work_name in "m_work", with
                    ' single quotes doubled for the filter expression. If no work type matches,
                    ' the cell stays black on white.
                    Dim rowsWork() As DataRow = db.exDataSet.Tables("m_work").Select(String.Format("work_name = '{0}'", row(e.ColumnIndex + 2).ToString().Replace("'", "''")))
                    If (rowsWork.Length > 0) Then
                        ' The colours are stored as colour names, such as "Red", and are turned
                        ' into colours with Color.FromName.
                        foreColor = Color.FromName(rowsWork(0)("fore_color"))
                        backColor = Color.FromName(rowsWork(0)("back_color"))
                    End If
                End If

                Dim backBrush As SolidBrush = New SolidBrush(backColor)
                e.Graphics.FillRectangle(backBrush, e.CellBounds)
                backBrush.Dispose()
                e.Graphics.DrawRectangle(Pens.LightGray, e.CellBounds)
                clsCommon.fnDrawString(
                    e.Graphics,
                    row(e.ColumnIndex + 2).ToString(),
                    foreColor,
                    StringAlignment.Center, StringAlignment.Center, 0,
                    e.CellBounds, 9.0F, True)

                ' Column names are "c" followed by a month number. Months 1, 4, 7 and 10 (mod 3 =
                ' 1) get a black left edge that marks each quarter; for example, c4 gives 4 mod 3
                ' = 1 and draws the line, while c5 gives 2 and does not.
                If Integer.Parse(dgvEditor.Columns(e.ColumnIndex).Name.Replace("c", "")) Mod 3 = 1 Then
                    e.Graphics.DrawLine(Pens.Black, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
                End If

                If (e.RowIndex Mod 2 = 0) Then
                    e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
                Else
                    e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Bottom, e.CellBounds.Right, e.CellBounds.Bottom)
                End If
            End If

            ' Marks the cell as painted so the grid does not draw over it.
            e.Handled = True
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

#End Region

#Region " ツールバー "
    ''' <summary>
    ''' Asks the main form whether to go on before leaving (fnIsContinue), then shows the previous
    ''' fiscal year. One month before 2024/01/01 is 2023/12/01, so the year becomes "2023".
    ''' </summary>
    Private Sub tsbPrevYear_Click(sender As Object, e As EventArgs) Handles tsbPrevYear.Click
        Dim main As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If (main.fnIsContinue() = False) Then Exit Sub

        Dim date1 As Date = Date.Parse(m_strDate & "/01/01")
        date1 = date1.AddMonths(-1)
        m_strDate = String.Format("{0:D4}", date1.Year)
        fnUpdate()
        ' The work counter form is reloaded after this grid, so it reflects the newly loaded year.
        main.m_frmWorkCounter.fnUpdate()
    End Sub

    ''' <summary>
    ''' Moves forward one fiscal year, for example from "2024" to "2025", after the same prompt to
    ''' continue.
    ''' </summary>
    Private Sub tsbNextYear_Click(sender As Object, e As EventArgs) Handles tsbNextYear.Click
        Dim main As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If (main.fnIsContinue() = False) Then Exit Sub

        Dim date1 As Date = Date.Parse(m_strDate & "/01/01")
        date1 = date1.AddYears(1)
        m_strDate = String.Format("{0:D4}", date1.Year)
        fnUpdate()
        main.m_frmWorkCounter.fnUpdate()
    End Sub

#End Region

#Region " メニュー "
    ''' <summary>
    ''' Saves the grid over the configured protocol. After a successful save, the backup table is
    ''' replaced with a copy of the live table, so fnIsModify then sees no changes.
    ''' </summary>
    Private Sub tsbSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click, miSave.Click
        Try

            ' Shows and focuses the main form's tstbFocus box, hides it again, then returns focus
            ' to the grid before the save runs.
            Dim main As frmMain = CType(clsShare.fnGetRootParent(), frmMain)
            main.tstbFocus.Visible = True
            main.tstbFocus.Focus()
            main.tstbFocus.Visible = False

            dgvEditor.Focus()

            Dim bSuccess As Boolean = False
            ' Only "HTTP" and "SSH_SFTP" start a save; with any other value bSuccess stays False
            ' and nothing is written.
            Select Case clsCommon.PROTOCOL
                Case "HTTP"
                    bSuccess = fnSaveHTTP()

                Case "SSH_SFTP"
                    bSuccess = fnSaveODBC()
            End Select

            If (bSuccess) Then
                Call clsCommon.fnShowMsgOnStatusBar(main.tsslMsg, "保存しました。", Color.White, Color.RoyalBlue, 1000, False)
                Dim db = clsInterface.DBObject
                If db.exDataSet.Tables.Contains("d_year_plan_backup") Then db.exDataSet.Tables.Remove("d_year_plan_backup")
                Dim dt As DataTable = db.exDataSet.Tables("d_year_plan").Copy
                dt.TableName = "d_year_plan_backup"
                db.exDataSet.Tables.Add(dt)
            End If

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends the generated script through clsCommon.fnWriteDB. It returns False, after telling the
    ''' user, when the write fails.
    ''' </summary>
    Private Function fnSaveHTTP() As Boolean
        Try
            Dim strSQL As String = fnCreateSQL()
            If (clsCommon.fnWriteDB(strSQL) = False) Then
                clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If
            Return True

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Runs the generated script inside one ReadCommitted transaction on the shared ODBC
    ''' connection, so either every statement is committed or the write is rolled back. The Finally
    ''' block closes the connection on every path.
    ''' </summary>
    Private Function fnSaveODBC() As Boolean
        Dim Connection As OdbcConnection = Nothing
        Try
            Connection = clsInterface.DBObject.exConnectionObject
            Connection.Open()
            Dim Transaction As OdbcTransaction =
                Connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Dim strSQL As String = fnCreateSQL()
            If (clsCommon.fnWriteDB(Transaction, strSQL) = False) Then

                Transaction.Rollback() ' ロールバック
                clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False

            End If

            Transaction.Commit() ' コミット
            Connection.Close()
            Return True

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            Return False

        Finally
            If (Connection IsNot Nothing) Then Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the save script from the "save_d_year_plan.sql" template and every grid row. The
    ''' template's first two ';'-separated statements are used as they are. The third is split at
    ''' '/' into an insert prefix and a per-value template, and the prefix is written once for each
    ''' row that has any value. For example, a row with values only in c4 and c5 gives "prefix
    ''' t4,t5;".
    ''' </summary>
    Private Function fnCreateSQL() As String
        Try
            Dim db As clsSql = clsInterface.DBObject
            Dim strSQL As String = CType(clsCommon.SQL_STRINGS("save_d_year_plan.sql"), String)
            strSQL = clsCommon.fnRemoveComment(strSQL)
            Dim date1 As Date
            Dim date2 As Date
            clsCommon.fnGetDateRange(Date.Parse($"{m_strDate}-01"), date1, date2)
            date2 = date2.AddDays(7)
            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' These are the same April-to-March dates that fnUpdate loads, so the script covers
            ' exactly the year on screen.
            strSQL = strSQL.Replace("@date_from", Date.Parse(String.Format("{0}/04/01", m_strDate)).ToString("yyyy/MM/dd"))
            strSQL = strSQL.Replace("@date_to", Date.Parse(String.Format("{0}/03/31", m_strDate)).AddYears(1).ToString("yyyy/MM/dd"))

            Dim strs As String() = strSQL.Split(New Char() {";"c})
            Dim SQLs As StringBuilder = New StringBuilder
            SQLs.Append(strs(0))
            SQLs.Append(";")
            SQLs.Append(strs(1))
            SQLs.Append(";")

            Dim strs2 As String() = strs(2).Split(New Char() {"/"c})

            ' Walks the grid rows in display order, with one statement per AM or PM row that has
            ' data. Rows with no values add nothing.
            For nRow As Integer = 0 To dgvEditor.Rows.Count - 1
                Dim row As DataRow = CType(dgvEditor.Rows(nRow).DataBoundItem, DataRowView).Row
                Dim bFlag As Boolean = False
                For nCol As Integer = 0 To dgvEditor.Columns.Count - 1
                    Dim column As DataGridViewColumn = dgvEditor.Columns(nCol)
                    ' Empty (null) cells are skipped, so only filled months become values; a
                    ' cleared cell that holds "" is not null and is still written.
                    If (clsShare.fnIsNull(row(column.Name)) = False) Then
                        If (bFlag = False) Then
                            SQLs.Append(strs2(0))
                            bFlag = True
                        End If

                        Dim nMonth As Integer = Integer.Parse(column.DataPropertyName.Replace("c", ""))
                        ' Months 4 to 12 fall in the start year and months 1 to 3 in the next
                        ' year; with "2024", c2 becomes plan date 2025/02/01. The date is always
                        ' the first of the month.
                        Dim nYear As Integer = If(nMonth >= 4 And nMonth <= 12, Integer.Parse(m_strDate),
                                                  Integer.Parse(m_strDate) + 1)

                        strSQL = strs2(1).Replace("@staf_name", fnEscapeSqlText(row("staf_name")))
                        strSQL = strSQL.Replace("@plan_date", CType($"{nYear:D4}/{nMonth:D2}/{1:D2}", String))
                        strSQL = strSQL.Replace("@am_pm", fnEscapeSqlText(row("am_pm")))
                        ' Maps the displayed work name back to its work_id and cb_position_id.
                        ' Text that matches no work type writes empty strings in both places.
                        Dim rowsWork() As DataRow = db.exDataSet.Tables("m_work").Select(String.Format("work_name = '{0}'", row(column.DataPropertyName).ToString().Replace("'", "''")))
                        If (rowsWork.Length > 0) Then
                            strSQL = strSQL.Replace("@work_id", fnEscapeSqlText(rowsWork(0)("work_id")))
                            strSQL = strSQL.Replace("@position_id", fnEscapeSqlText(rowsWork(0)("cb_position_id")))
                        Else
                            strSQL = strSQL.Replace("@work_id", "")
                            strSQL = strSQL.Replace("@position_id", "")
                        End If
                        ' Every value ends with a comma. The ",;" replacement below removes the
                        ' last comma before each row's closing semicolon.
                        SQLs.Append(strSQL)
                        SQLs.Append(",")
                    End If
                Next
                If (bFlag = True) Then SQLs.Append(";")
            Next

            strSQL = SQLs.ToString
            strSQL = strSQL.Replace(",;", ";")
            Return strSQL

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            ' An empty script is returned on error. The callers pass it on to fnWriteDB.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside SQL string literals and turns Nothing into "". A DBNull
    ''' value also gives "" through ToString.
    ''' </summary>
    Private Shared Function fnEscapeSqlText(ByVal value As Object) As String
        If (value Is Nothing) Then Return ""
        Return value.ToString().Replace("'", "''")
    End Function

    ''' <summary>
    ''' Asks whether to save when the live table differs from the backup. It returns Cancel to stop
    ''' the caller's action (the user cancelled, or the save failed) and No to let it go on. No is
    ''' also returned when nothing changed or no data is loaded.
    ''' </summary>
    Public Function fnIsModify() As DialogResult
        Try
            Dim db = clsInterface.DBObject
            If (db.exDataSet.Tables.Contains("d_year_plan") = False) Then Return DialogResult.No

            ' A result of 0 means clsCommon.fnIsModified found no difference between the two
            ' tables, so no prompt is shown.
            Dim nReturn As Integer = clsCommon.fnIsModified("d_year_plan", "d_year_plan_backup", "", Nothing)
            If (nReturn = 0) Then Return DialogResult.No

            Dim result As DialogResult = CType(clsCommon.fnMsgBox("編集中のデータを保存しますか？", MsgBoxStyle.YesNoCancel, Nothing), DialogResult)
            Select Case result
                Case DialogResult.Yes
                    Dim bSuccess As Boolean = False
                    Select Case clsCommon.PROTOCOL
                        Case "HTTP"
                            bSuccess = fnSaveHTTP()

                        Case "SSH_SFTP"
                            bSuccess = fnSaveODBC()
                    End Select
                    If (bSuccess = False) Then Return DialogResult.Cancel

                    ' A successful save also returns No, so the caller goes on just as it does
                    ' when nothing needed saving.
                    Return DialogResult.No

                Case DialogResult.No
                    Return DialogResult.No

                Case DialogResult.Cancel
                    Return DialogResult.Cancel

                Case Else
                    Return DialogResult.No

            End Select

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            Return DialogResult.No

        End Try
    End Function

    Private Sub tsbPrint_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub tsmiWork_Click(sender As Object, e As EventArgs) Handles tsmiWork.Click, miWork.Click
        Try
            Dim main As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            ' Shows the work selection form owned by the main form.
            main.m_frmSelect.Show()
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Puts the selected cells on the clipboard directly from the grid, in the grid's own clipboard
    ''' format.
    ''' </summary>
    Private Sub tsmiCopy_Click(sender As Object, e As EventArgs) Handles tsmiCopy.Click, tsbCopy.Click, miCopy.Click
        Try
            If (dgvEditor.SelectedCells.Count = 0) Then Return
            ' 選択セルをクリップボードへ (Mono では SendKeys が届かない)
            Clipboard.SetDataObject(dgvEditor.GetClipboardContent())

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Pastes tab-separated text starting at the one selected cell, row by row and column by
    ''' column. For example, with the cell at row 3, column 2 selected,
    ''' "A&lt;tab&gt;B&lt;newline&gt;C" sets (3,2)=A, (3,3)=B and (4,2)=C. A single undo snapshot is
    ''' then taken for the whole paste.
    ''' </summary>
    Private Sub tsmiPaste_Click(sender As Object, e As EventArgs) Handles tsmiPaste.Click, tsbPaste.Click, miPaste.Click
        Try
            If (Clipboard.ContainsText() = False) OrElse (dgvEditor.SelectedCells.Count = 0) Then Return

            ' Only one anchor cell is accepted, because the paste area is defined by the clipboard
            ' text and not by the selection.
            If (dgvEditor.SelectedCells.Count > 1) Then
                clsCommon.fnMsgBox("貼り付け先のセルは複数選択しないでください。", MsgBoxStyle.OkOnly, Nothing)
                Return
            End If

            Dim modifies As Hashtable = New Hashtable
            Dim nRowIndex As Integer = dgvEditor.SelectedCells(0).RowIndex
            ' CRLF, CR and LF (Mono's grid copy) split lines, and tab splits cells.
            ' Values past the last row or column are dropped.
            Dim rows() As String = Clipboard.GetText.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(vbLf)

            For Each row As String In rows
                If (nRowIndex >= dgvEditor.RowCount) Then Exit For

                ' Every pasted line starts again at the anchor's column.
                Dim nColumnIndex As Integer = dgvEditor.SelectedCells(0).ColumnIndex
                Dim cols() As String = row.Split(New Char() {vbTab})
                For Each col As String In cols

                    If (nColumnIndex >= dgvEditor.ColumnCount) Then Exit For

                    dgvEditor.Rows(nRowIndex).Cells(nColumnIndex).Value = col
                    nColumnIndex += 1

                Next
                modifies(nRowIndex) = ""
                nRowIndex += 1
            Next

            Call fnUndoRedoBuffer(True)

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears every selected cell to an empty string and then records one snapshot, so one undo
    ''' brings back the whole deletion.
    ''' </summary>
    Private Sub tsmiDelete_Click(sender As Object, e As EventArgs) Handles tsmiDelete.Click, tsbDelete.Click, miDelete.Click
        Try
            If (dgvEditor.SelectedCells.Count = 0) Then Return

            Dim modifies As Hashtable = New Hashtable
            For Each cell As DataGridViewCell In dgvEditor.SelectedCells
                cell.Value = ""
                modifies(cell.RowIndex) = ""
            Next

            Call fnUndoRedoBuffer(True)

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Cut is a copy followed by a delete. The copy has to run first, or the clipboard would get
    ''' empty cells.
    ''' </summary>
    Private Sub tsmiCut_Click(sender As Object, e As EventArgs) Handles tsmiCut.Click, tsbCut.Click, miCut.Click
        Try
            If (dgvEditor.SelectedCells.Count = 0) Then Return
            ' Mono では SendKeys が届かないため、コピーと削除を直接呼ぶ
            tsmiCopy_Click(sender, e)
            tsmiDelete_Click(sender, e)

            ' fnUndoRedoBuffer() は tsmiDelete_Click の中で呼ばれるので
            ' ここでは呼び出さない

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Steps back one snapshot through clsCommon.fnUndoRedo and then recalculates the work counter
    ''' totals for the restored values.
    ''' </summary>
    Private Sub tsmiUndo_Click(sender As Object, e As EventArgs) Handles tsmiUndo.Click, tsbUndo.Click, miUndo.Click
        Try
            If (m_nUndoRedoIndex = 0) Then Return

            Call clsCommon.fnUndoRedo(dgvEditor, "d_year_plan", -1, m_nUndoRedoIndex, "")
            fnComputeCount()

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Steps forward only when the next snapshot table exists, and then recalculates the totals.
    ''' </summary>
    Private Sub tsmiRedo_Click(sender As Object, e As EventArgs) Handles tsmiRedo.Click, tsbRedo.Click, miRedo.Click
        Try
            Dim db = clsInterface.DBObject
            Dim nCount As Integer = m_nUndoRedoIndex + 1
            Dim strTableName As String = String.Format("TBL_{0:D5}", nCount)
            If (db.exDataSet.Tables.Contains(strTableName) = False) Then Return

            Call clsCommon.fnUndoRedo(dgvEditor, "d_year_plan", +1, m_nUndoRedoIndex, "")
            fnComputeCount()

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enables the context menu items by the same rules the timer uses for the toolbar, checked
    ''' when the menu opens.
    ''' </summary>
    Private Sub cmsEdit_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsEdit.Opening
        Dim db As clsSql = clsInterface.DBObject

        tsmiCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiPaste.Enabled = IIf(Clipboard.ContainsText() = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)
        Dim main As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        Dim nCount As Integer = m_nUndoRedoIndex + 1
        Dim strTableName As String = String.Format("TBL_{0:D5}", nCount)
        tsmiRedo.Enabled = db.exDataSet.Tables.Contains(strTableName)
    End Sub

    ''' <summary>
    ''' Applies the same enable rules to the main Edit menu when it drops down.
    ''' </summary>
    Private Sub miEdit_DropDownOpening(sender As Object, e As EventArgs) Handles miEdit.DropDownOpening
        Dim db As clsSql = clsInterface.DBObject

        miCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miPaste.Enabled = IIf(Clipboard.ContainsText() = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        miDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)
        Dim main As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        Dim nCount As Integer = m_nUndoRedoIndex + 1
        Dim strTableName As String = String.Format("TBL_{0:D5}", nCount)
        miRedo.Enabled = db.exDataSet.Tables.Contains(strTableName)
    End Sub

    ''' <summary>
    ''' Records the grid's current state as a new undo snapshot through the shared helper, which
    ''' works with m_nUndoRedoIndex. It then recalculates the work counter totals unless bCompute is
    ''' False.
    ''' </summary>
    Public Sub fnUndoRedoBuffer(Optional ByVal bCompute As Boolean = True)
        Try
            clsCommon.fnUndoRedoBuffer(dgvEditor, "d_year_plan", m_nUndoRedoIndex)
            If (bCompute = True) Then
                fnComputeCount()
            End If
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the main form's work counter for 12 rows and 2 columns by calling fnCalcCount
    ''' on each cell. Nothing happens while the counter grid has no data bound.
    ''' </summary>
    Public Sub fnComputeCount()
        Try
            Dim main As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            If (main.m_frmWorkCounter.dgvEditor.DataSource Is Nothing) Then Exit Sub

            For nColumn As Integer = 1 To 2
                For nRow As Integer = 1 To 12
                    main.m_frmWorkCounter.fnCalcCount(nRow, nColumn)
                Next
            Next
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

#End Region

End Class
