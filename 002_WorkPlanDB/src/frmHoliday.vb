''' <summary>
''' Shows and edits one year's holiday calendar as twelve month grids, driven by a tree of weekday
''' rules and by clicks on single days. fnUpdate loads the tree checks and the stored holidays for
''' the year held in m_strDate. It builds a shared "calendar" table with one row per week and binds
''' each grid to a filtered view of its month. It also keeps a "calendar_backup" copy so fnIsModify
''' can tell whether anything changed. Checking tree nodes recomputes whole weekday columns,
''' clicking a cell toggles one day, and saving turns the tree checks and every flagged day into one
''' SQL batch sent over HTTP or ODBC.
''' </summary>
Public Class frmHoliday

    ''' <summary>
    ''' Four-digit year currently displayed, such as "2024"; every query, date parse and saved date
    ''' in this form is built from it.
    ''' </summary>
    Private m_strDate As String = ""
    ''' <summary>
    ''' Kept False while fnUpdate fills the tree from the database, so tvHoliday_AfterCheck ignores
    ''' those checks and does not rewrite the calendar; it becomes True only when a load finishes
    ''' without error.
    ''' </summary>
    Private m_bInitialized As Boolean = False
    ' ==========================================================================================
    '   機能 : パブリック コンストラクタ
    '   引数 : なし
    '   戻値 : なし
    ' ==========================================================================================
    Public Sub New()
        ' Any failure here is reported through the shared exception handler, so the form can still
        ' open with partly built grids.
        Try
            InitializeComponent()

            ' Starts on the current year; the grids stay empty until fnUpdate is called.
            m_strDate = Now.Date.ToString("yyyy")

            ' The root parent must be frmMain, because its font family is applied to this form at
            ' size 9.
            Dim ParentMDIForm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            clsCommon.fnChangeFont(Me, ParentMDIForm.Font.FontFamily.Name, 9, Drawing.FontStyle.Regular)

            ' Index 0 is January through index 11 for December; the loops below and the Tag value
            ' depend on this order.
            Dim objDGV() As shareLib.exDataGridView = _
              {dgvCalendar1, dgvCalendar2, dgvCalendar3, _
               dgvCalendar4, dgvCalendar5, dgvCalendar6, _
               dgvCalendar7, dgvCalendar8, dgvCalendar9, _
               dgvCalendar10, dgvCalendar11, dgvCalendar12}

            ' Each grid gets seven day columns named "1" to "7", Monday to Sunday, matching the
            ' column names of the "calendar" table built in fnUpdate.
            For intIndex As Integer = 1 To objDGV.Length

                For intColIndex As Integer = 1 To 7
                    ' DataGridViewにカラムを追加
                    Dim tbColumn As New DataGridViewTextBoxColumn()
                    tbColumn.Name = intColIndex.ToString()
                    ' The binding name equals the column name, so with AutoGenerateColumns off the
                    ' grid shows only these seven columns and not the fixed_, month or seq
                    ' columns.
                    tbColumn.DataPropertyName = intColIndex.ToString()
                    ' Picks the header letter by position: column 1 takes the first letter
                    ' (Monday) and column 7 the last (Sunday).
                    tbColumn.HeaderText = "月火水木金土日".Substring(intColIndex - 1, 1)
                    ' Each column takes one seventh of the grid width; for a 350-pixel grid that
                    ' is 50.
                    tbColumn.Width = CInt(objDGV(intIndex - 1).Width / 7)
                    tbColumn.Resizable = DataGridViewTriState.NotSet
                    tbColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                    tbColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    objDGV(intIndex - 1).Columns.Add(tbColumn)
                Next intColIndex

                ' All twelve grids share one click handler and one paint handler; the handlers
                ' find the month from the sending grid.
                AddHandler objDGV(intIndex - 1).CellClick, AddressOf dgvCalendar_CellClick
                AddHandler objDGV(intIndex - 1).CellPainting, AddressOf dgvCalendar_CellPainting
                objDGV(intIndex - 1).AutoGenerateColumns = False
                ' Tag holds the month number, 1 for January to 12 for December.
                objDGV(intIndex - 1).Tag = intIndex
            Next intIndex
        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                   Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the calendar layout on resize: the width is split evenly over the seven day columns,
    ''' and the height into sevenths, which leaves room for the header row plus the six week rows a
    ''' month can span at most.
    ''' </summary>
    Private Sub frmHoliday_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged

        Dim objDGV() As DataGridView = _
        {dgvCalendar1, dgvCalendar2, dgvCalendar3, _
         dgvCalendar4, dgvCalendar5, dgvCalendar6, _
         dgvCalendar7, dgvCalendar8, dgvCalendar9, _
         dgvCalendar10, dgvCalendar11, dgvCalendar12}

        For intIndex As Integer = 1 To objDGV.Length

            For Each col As DataGridViewColumn In objDGV(intIndex - 1).Columns
                col.Width = CInt(objDGV(intIndex - 1).Width / 7)
            Next col
            For Each row As DataGridViewRow In objDGV(intIndex - 1).Rows
                row.Height = CInt(objDGV(intIndex - 1).Height / 7)
            Next row
        Next intIndex

    End Sub

    ''' <summary>
    ''' Drops the working tables from the shared data set and clears the undo/redo table when the
    ''' form closes, so a later form starts from a fresh state.
    ''' </summary>
    Private Sub frmWeeklyWork_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Call clsCommon.fnCleanupTables(New String() {"calendar", "d_holiday_tv", "temp"})
            Call clsCommon.fnClearUndoRedoTable()

        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                   Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ' ==========================================================================================
    '   機能 : 修正した情報をデータベースへ反映する
    '   引数 : なし
    '   戻値 : なし
    ' ==========================================================================================
    Public Sub fnUpdate()

        ' Order matters: the tree is reset and filled first, the stored holidays are loaded next,
        ' and only then is the calendar table built, because fnIsHoliday reads the freshly loaded
        ' "d_holiday" table.
        Try
            Dim objSql As clsSql = clsInterface.DBObject()

            ' フォームのカーソルを砂時計にする
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Set before the tree is touched, so the checks restored below do not fire the weekday
            ' recalculation in tvHoliday_AfterCheck.
            m_bInitialized = False

            ' Shows the year on the toolbar.
            tsbDate.Text = m_strDate

            ' チェックボックスを全てOFFにし、表示を更新してから再度ONにする（更新が遅いため）
            tvHoliday.CheckBoxes = False
            ' Switching CheckBoxes off and on again clears every existing check, so only the rules
            ' loaded for this year end up checked.
            tvHoliday.CheckBoxes = True
            tvHoliday.Nodes(0).ExpandAll()
            tvHoliday.Nodes(0).EnsureVisible()

            ' The SQL text is a template; its @ placeholders are replaced by plain text
            ' substitution before it runs.
            Dim sqlEntity As String = clsCommon.SQL_STRINGS("d_holiday_tv.sql")

            sqlEntity = sqlEntity.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            sqlEntity = sqlEntity.Replace("@sector_id", clsCommon.SECTOR_ID)
            sqlEntity = sqlEntity.Replace("@yyyy", m_strDate)

            objSql.exExecuteReader(sqlEntity, _
                                   "d_holiday_tv", _
                                   MissingSchemaAction.Add, _
                                   True)

            ' Each returned row names a parent node under the root (such as a weekly rule) and a
            ' weekday node under it; that node is checked. A name not in the tree would raise and
            ' stop the load here.
            For Each dr As DataRow In objSql.exDataSet.Tables("d_holiday_tv").Select()
                CType(tvHoliday.Nodes(0).Nodes.Item(dr.Item("parent_node")).nodes(dr.Item("check_node")), TreeNode).Checked = True
            Next
            '=================================================================================
            '   カレンダーデータを取得し、カレンダーに添付する
            '=================================================================================
            sqlEntity = clsCommon.SQL_STRINGS("d_holiday.sql")
            sqlEntity = sqlEntity.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            sqlEntity = sqlEntity.Replace("@sector_id", clsCommon.SECTOR_ID)
            sqlEntity = sqlEntity.Replace("@date_from", m_strDate & "/01/01")
            sqlEntity = sqlEntity.Replace("@date_to", m_strDate & "/12/31")

            ' Loads the stored holiday dates for the whole year, from January 1 to December 31.
            Call objSql.exExecuteReader(sqlEntity, _
                                        "d_holiday", _
                                        MissingSchemaAction.Add, _
                                        True)

            ' The table is rebuilt from scratch on every load, so grids never show data left over
            ' from another year.
            If objSql.exDataSet.Tables.Contains("calendar") Then
                objSql.exDataSet.Tables.Remove("calendar")
            End If
            Dim dt As DataTable = objSql.exDataSet.Tables.Add("calendar")
            ' Columns "1" to "7" hold the day-of-month numbers for Monday to Sunday, and "fixed_1"
            ' to "fixed_7" hold the matching holiday flags.
            For intIndex As Integer = 1 To 7
                dt.Columns.Add(intIndex.ToString())
            Next intIndex
            For intIndex As Integer = 1 To 7
                dt.Columns.Add("fixed_" & intIndex.ToString())
            Next intIndex
            ' "month" lets each grid filter out its own rows, and "seq" numbers the weeks inside a
            ' month.
            dt.Columns.Add("month")
            dt.Columns.Add("seq")

            Dim objDGV() As DataGridView = _
                {dgvCalendar1, dgvCalendar2, dgvCalendar3, _
                 dgvCalendar4, dgvCalendar5, dgvCalendar6, _
                 dgvCalendar7, dgvCalendar8, dgvCalendar9, _
                 dgvCalendar10, dgvCalendar11, dgvCalendar12}

            ' Walks each month day by day and starts a new table row whenever the next day is a
            ' Monday, so each row is one Monday-to-Sunday week.
            For intIndex As Integer = 1 To objDGV.Length

                Dim seq As Integer = 1
                Dim valueDr As DataRow = dt.NewRow()
                dt.Rows.Add(valueDr)
                valueDr("seq") = seq

                ' The year text and month number form a date string such as "2024/3/01".
                Dim firstDayInMonth As DateTime = DateTime.Parse(String.Format("{0}/{1}/01", m_strDate, intIndex))
                ' Maps the weekday to a zero-based column with Monday first: Monday (1) gives 0
                ' and Sunday (0) is treated as 7 and gives 6. For example, 2024/05/01 is a
                ' Wednesday, which gives 2, so day 1 goes into column "3".
                Dim iDayOfweek As Integer = IIf(firstDayInMonth.DayOfWeek = DayOfWeek.Sunday, 7, firstDayInMonth.DayOfWeek) - 1
                While firstDayInMonth.Month = intIndex
                    'テーブル構造
                    valueDr(iDayOfweek Mod 7) = firstDayInMonth.Day
                    ' Sunday is treated as 7 here too, so the flag lands in the fixed_ column that
                    ' matches the day column just written; the initial flag comes from fnIsHoliday
                    ' against the loaded "d_holiday" table.
                    valueDr("fixed_" & IIf(firstDayInMonth.DayOfWeek = DayOfWeek.Sunday, 7, firstDayInMonth.DayOfWeek)) = clsCommon.fnIsHoliday(firstDayInMonth, "d_holiday")

                    ' Set on every day written, so each week row carries its month.
                    valueDr("month") = intIndex.ToString()

                    firstDayInMonth = firstDayInMonth.AddDays(1)
                    ' If the month ends on a Sunday, this also adds one row for the next Monday.
                    ' That row gets no month value, so the month filter below leaves it out of
                    ' every grid.
                    If firstDayInMonth.DayOfWeek = DayOfWeek.Monday Then
                        valueDr = dt.NewRow()
                        seq = seq + 1
                        dt.Rows.Add(valueDr)
                        valueDr("seq") = seq
                    End If
                    ' Mod 7 above keeps the column inside 0 to 6 as this counter keeps growing
                    ' across weeks.
                    iDayOfweek += 1
                End While

                ' Each grid gets its own view over the shared table, so edits made through any
                ' grid change the same DataRow objects used by fnCreateSQL and
                ' tvHoliday_AfterCheck.
                Dim dataView As New DataView(dt)
                dataView.RowFilter = String.Format("month = '{0}'", intIndex)

                ' Set before binding, so the new rows are created at one seventh of the grid
                ' height, matching the resize handler.
                objDGV(intIndex - 1).RowTemplate.Height = CInt(objDGV(intIndex - 1).Height / 7)
                objDGV(intIndex - 1).DataSource = dataView
                ' Clears the current cell so no day looks selected after binding.
                objDGV(intIndex - 1).CurrentCell = Nothing
            Next intIndex

            If objSql.exDataSet.Tables.Contains("calendar_backup") Then
                objSql.exDataSet.Tables.Remove("calendar_backup")
            End If

            ' The backup is a copy taken right after loading; fnIsModify compares "calendar"
            ' against it to find unsaved edits.
            dt = objSql.exDataSet.Tables("calendar").Copy()
            dt.TableName = "calendar_backup"
            objSql.exDataSet.Tables.Add(dt)

            ' フォームの初期化フラグをセットする
            m_bInitialized = True
        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                   Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        Finally
            ' フォームのカーソルをデフォルトに戻す
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Toggles the holiday flag of one clicked day. The selection is cleared first so the selection
    ''' highlight does not hide the red or black day colour.
    ''' </summary>
    Private Sub dgvCalendar_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        Try
            Dim dgvCalendar As DataGridView = TryCast(sender, DataGridView)
            dgvCalendar.ClearSelection()

            ' Header cells and row headers report an index of -1 and are not days.
            If e.RowIndex = -1 Or e.ColumnIndex = -1 Then
                Exit Sub
            End If

            ' Empty cells are positions before the first or after the last day of the month and
            ' have no flag to toggle.
            If shareLib.clsShare.fnIsNull(dgvCalendar.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                Exit Sub
            End If
            Dim dr As DataRow = DirectCast(dgvCalendar.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
            ' Grid column index 0 to 6 maps to fixed_1 to fixed_7 in the bound row. Only the data
            ' changes here; the colour changes when the cell is painted again.
            dr("fixed_" & (e.ColumnIndex + 1).ToString()) = IIf(dr("fixed_" & (e.ColumnIndex + 1).ToString()) = True, False, True)

        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                         Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ' 日付をカレンダー状に描画する

    Private Sub dgvCalendar_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)

        Try

            ' Drawing is skipped unless the form sits under frmMain.
            If Not TypeOf (clsCommon.fnGetRootParent()) Is frmMain Then
                Exit Sub
            End If
            Dim dgvCalendar As DataGridView = DirectCast(sender, DataGridView)

            If e.RowIndex = -1 Or e.ColumnIndex = -1 Then
                Exit Sub
            End If

            ' Only the seven day columns are drawn by this handler.
            If e.ColumnIndex > 6 Then
                Exit Sub
            End If

            Dim dr As DataRow = DirectCast(dgvCalendar.Rows(e.RowIndex).DataBoundItem, DataRowView).Row

            ' Empty positions outside the month keep the grid's default painting.
            If shareLib.clsShare.fnIsNull(dr(e.ColumnIndex)) Then
                Exit Sub
            End If
            ' Draws the cell without its content, so the day number can be drawn by hand below.
            e.Paint(e.CellBounds, DataGridViewPaintParts.Background Or _
            DataGridViewPaintParts.Border Or _
            DataGridViewPaintParts.ContentBackground Or _
            DataGridViewPaintParts.ErrorIcon Or _
            DataGridViewPaintParts.Focus)

            ' A selected cell is painted over in white, so selection never replaces the holiday
            ' colour.
            If dgvCalendar.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                e.Graphics.FillRectangle(Brushes.White, e.CellBounds)
            End If

            ' The month is taken from the grid name, so "dgvCalendar10" gives 10; the handler
            ' relies on the grids keeping this naming.
            Dim intMonth As Integer = Integer.Parse(dgvCalendar.Name.Replace("dgvCalendar", ""))
            Dim dtDate As DateTime = DateTime.MinValue

            Try
                ' Rebuilds the full date, such as "2024/10/15", to find which fixed_ column
                ' belongs to this cell.
                dtDate = DateTime.Parse(String.Format("{0}/{1}/{2}", m_strDate, intMonth, dr(e.ColumnIndex)))
                Dim fixed_Column As String = "fixed_" & IIf(dtDate.DayOfWeek = DayOfWeek.Sunday, 7, dtDate.DayOfWeek)
                ' Flagged days are drawn in red and other days in black.
                If CBool(dr(fixed_Column)) Then
                    clsCommon.fnDrawString( _
                        e.Graphics, _
                        e.FormattedValue, _
                        Color.Red, _
                        StringAlignment.Center, _
                        StringAlignment.Center, _
                        0, _
                        e.CellBounds, _
                        9, _
                        True)
                Else
                    clsCommon.fnDrawString( _
                        e.Graphics, _
                        e.FormattedValue, _
                        Color.Black, _
                        StringAlignment.Center, _
                        StringAlignment.Center, _
                        0, _
                        e.CellBounds, _
                        9, _
                        True)
                End If

            Catch expA As Exception

                ' If the date cannot be built or the flag cannot be read, the number is still
                ' drawn, in black.
                clsCommon.fnDrawString( _
                        e.Graphics, _
                        e.FormattedValue, _
                        Color.Black, _
                        StringAlignment.Center, _
                        StringAlignment.Center, _
                        0, _
                        e.CellBounds, _
                        9, _
                        True)

            End Try

            ' Marks the cell as painted, so the grid does not draw its own text over the custom
            ' text.
            e.Handled = True

        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                 Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ' 前年ボタンクリック時の処理

    Private Sub tsbPrevYear_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
                                                     Handles tsbPrevYear.Click

        ' fnIsContinue on the main form decides whether the year may change; the year stays the
        ' same when it returns False.
        Dim ParentMDIForm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If ParentMDIForm.fnIsContinue() Then
            Dim Date_PrevYear As DateTime = DateTime.Parse(m_strDate & "/01/01")
            ' Going back one month from January 1 lands in December of the year before; for
            ' example 2024/01/01 becomes 2023/12/01, which gives "2023".
            Date_PrevYear = Date_PrevYear.AddMonths(-1)
            m_strDate = String.Format("{0:D4}", Date_PrevYear.Year)

            fnUpdate()

        End If
    End Sub
    ' 翌年ボタンクリック時の処理

    Private Sub tsbNextYear_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
                                                     Handles tsbNextYear.Click

        Dim ParentMDIForm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If ParentMDIForm.fnIsContinue() Then
            Dim DateNextYear As DateTime = DateTime.Parse(m_strDate & "/01/01")
            DateNextYear = DateNextYear.AddYears(1)
            ' Formatting with D4 keeps the year at four digits, such as "2025".
            m_strDate = String.Format("{0:D4}", DateNextYear.Year)

            ' Reloads the tree and all grids for the new year.
            fnUpdate()

        End If
    End Sub
    ' 保存ボタンクリック時の処理
    Private Sub tsbSave_Click(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles tsbSave.Click, miSave.Click

        Try
            ' Focusing a box on the parent form moves focus away from this form's controls before
            ' the save reads their state.
            Dim ParentMDIForm As frmMain = DirectCast(shareLib.clsShare.fnGetRootParent(), frmMain)
            ParentMDIForm.tstbFocus.Visible = True
            ParentMDIForm.tstbFocus.Focus()
            ParentMDIForm.tstbFocus.Visible = False

            Dim bCheck As Boolean = False
            ' The save path depends on the configured protocol; any other value leaves bCheck
            ' False, so nothing is written and nothing is reported.
            Select Case clsCommon.PROTOCOL
                Case "HTTP"
                    bCheck = fnSaveHTTP()
                Case "SSH_SFTP"
                    bCheck = fnSaveODBC()
            End Select

            If bCheck Then

                Call clsCommon.fnShowMsgOnStatusBar(ParentMDIForm.tsslMsg, "保存しました。", Color.White, Color.RoyalBlue, 1000, False)
                Dim objSql As clsSql = clsInterface.DBObject()
                ' After a successful save the backup is refreshed from the current calendar, so
                ' fnIsModify reports no pending changes.
                If objSql.exDataSet.Tables.Contains("calendar_backup") Then
                    objSql.exDataSet.Tables.Remove("calendar_backup")
                End If

                Dim dt As DataTable = objSql.exDataSet.Tables("calendar").Copy()
                dt.TableName = "calendar_backup"
                objSql.exDataSet.Tables.Add(dt)
                '=================================================================================
                '   カレンダーデータを再取得する
                '=================================================================================
                Dim sqlEntity As String = clsCommon.SQL_STRINGS("d_holiday.sql")
                sqlEntity = sqlEntity.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
                sqlEntity = sqlEntity.Replace("@sector_id", clsCommon.SECTOR_ID)
                sqlEntity = sqlEntity.Replace("@date_from", m_strDate & "/01/01")
                sqlEntity = sqlEntity.Replace("@date_to", m_strDate & "/12/31")

                Call objSql.exExecuteReader(sqlEntity, _
                                            "d_holiday", _
                                            MissingSchemaAction.Add, _
                                            True)

            End If

        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                 Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Sends the whole batch built by fnCreateSQL in one write and returns False, after showing a
    ''' message, when the write fails or raises.
    ''' </summary>
    Private Function fnSaveHTTP() As Boolean

        Try

            If Not clsCommon.fnWriteDB(fnCreateSQL()) Then
                Call clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                   Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Runs the batch inside one ReadCommitted transaction on the shared ODBC connection: it
    ''' commits on success and rolls back when fnWriteDB reports failure. The connection is closed
    ''' in Finally on every path.
    ''' </summary>
    Private Function fnSaveODBC() As Boolean

        Dim objODBCConnect As System.Data.Odbc.OdbcConnection = Nothing

        Try

            Dim objSql As clsSql = clsInterface.DBObject()
            objODBCConnect = objSql.exConnectionObject
            objODBCConnect.Open()

            Dim transaction As System.Data.Odbc.OdbcTransaction = objODBCConnect.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Dim cmdSQL As String = fnCreateSQL()

            If Not clsCommon.fnWriteDB(transaction, cmdSQL) Then
                transaction.Rollback()
                Call clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If
            transaction.Commit()
            objODBCConnect.Close()
        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                   Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False

        Finally
            If Not objODBCConnect Is Nothing Then
                objODBCConnect.Close()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds the save batch from a template whose text is split on ";" into at least six parts.
    ''' Parts 0, 1, 3 and 4 are copied as they are, part 2 is repeated once for each checked weekday
    ''' rule, and part 5 is a head plus a row template joined by "/", used for the flagged days. On
    ''' error it returns "", which the save methods then pass to fnWriteDB.
    ''' </summary>
    Private Function fnCreateSQL() As String

        Try
            Dim objSql As clsSql = clsInterface.DBObject()

            Dim sqlEntity As String = clsCommon.SQL_STRINGS("save_d_holiday.sql")

            '非表示コメントを除外する
            sqlEntity = clsCommon.fnRemoveComment(sqlEntity)

            sqlEntity = sqlEntity.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            sqlEntity = sqlEntity.Replace("@sector_id", clsCommon.SECTOR_ID)
            sqlEntity = sqlEntity.Replace("@year_num", m_strDate)
            sqlEntity = sqlEntity.Replace("@date_from", m_strDate & "/01/01")
            sqlEntity = sqlEntity.Replace("@date_to", m_strDate & "/12/31")

            ' The split happens after the placeholders are filled, so the "/" in the inserted
            ' dates is not used as a separator here.
            Dim arrSql() As String = sqlEntity.Split(";"c)
            Dim sbSql As New System.Text.StringBuilder
            sbSql.Append(arrSql(0))
            sbSql.Append(";")
            sbSql.Append(arrSql(1))
            sbSql.Append(";")

            For intDayIndex As Integer = 1 To 7
                ' Finds every node named "1" to "7" at any depth, that is, each weekday under each
                ' rule parent; the parent name and node name fill one copy of part 2.
                For Each n As TreeNode In tvHoliday.Nodes.Find(intDayIndex.ToString(), True)
                    If n.Checked Then
                        sqlEntity = arrSql(2).Replace("@parent_node", n.Parent.Name)
                        sqlEntity = sqlEntity.Replace("@check_node", n.Name)
                        sbSql.Append(sqlEntity)
                        sbSql.Append(";")
                    End If
                Next
            Next intDayIndex
            sbSql.Append(arrSql(3))
            sbSql.Append(";")
            sbSql.Append(arrSql(4))
            sbSql.Append(";")

            ' Part 5 is split on "/" into the statement head (index 0) and the template for one
            ' holiday (index 1).
            Dim arrHolidaySql() As String = arrSql(5).Split("/"c)
            Dim bIsExistHoliday As Boolean = False

            Dim objDGV() As DataGridView = _
              {dgvCalendar1, dgvCalendar2, dgvCalendar3, _
               dgvCalendar4, dgvCalendar5, dgvCalendar6, _
               dgvCalendar7, dgvCalendar8, dgvCalendar9, _
               dgvCalendar10, dgvCalendar11, dgvCalendar12}
            '=================================================================================
            '   休日フラグが立っている対象に対してsqlを発行する
            '=================================================================================
            For intMonth As Integer = 1 To 12

                For intRowIndex As Integer = 0 To objDGV(intMonth - 1).Rows.Count - 1
                    Dim dr As DataRow = DirectCast(objDGV(intMonth - 1).Rows(intRowIndex).DataBoundItem, DataRowView).Row
                    For intCellIndex As Integer = 1 To 7
                        ' Days outside the month have no flag and are skipped.
                        If Not shareLib.clsShare.fnIsNull(dr("fixed_" & intCellIndex.ToString())) Then
                            If dr("fixed_" & intCellIndex.ToString()) = True Then
                                ' The head is added only before the first flagged day, so a year
                                ' with no flagged days adds no holiday statement.
                                If Not bIsExistHoliday Then
                                    sbSql.Append(arrHolidaySql(0))
                                    bIsExistHoliday = True
                                End If
                                '@year_num, @holiday
                                sqlEntity = arrHolidaySql(1).Replace("@holiday", _
                                                                     String.Format("{0:D4}/{1:D2}/{2:D2}", _
                                                       m_strDate, intMonth, Integer.Parse(objDGV(intMonth - 1).Rows(intRowIndex).Cells(intCellIndex.ToString()).Value)))
                                sbSql.Append(sqlEntity)
                                sbSql.Append(",")
                            End If
                        End If
                    Next intCellIndex
                Next intRowIndex
            Next intMonth
            If bIsExistHoliday Then
                ' Each holiday row ends with a comma, so the batch ends in ",;" and the Replace
                ' below turns that into ";"; with days A and B the tail becomes "A,B;".
                sbSql.Append(";")
            End If

            sqlEntity = sbSql.ToString()
            sqlEntity = sqlEntity.Replace(",;", ";")
            Return sqlEntity

        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                   Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Asks whether to save only when "calendar" differs from its backup. It returns No when there
    ''' is nothing to save, when the user declines, or after a successful save, and Cancel when the
    ''' user cancels or the save fails.
    ''' </summary>
    Public Function fnIsModify() As DialogResult

        Try

            Dim ParentMDIForm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            Dim objSql As clsSql = clsInterface.DBObject()

            If Not objSql.exDataSet.Tables.Contains("calendar") Then
                Return DialogResult.No
            End If

            ' A result of 0 from fnIsModified means no differences, so no prompt is shown.
            If clsCommon.fnIsModified("calendar", "calendar_backup", String.Empty, Nothing) = 0 Then
                Return DialogResult.No
            End If

            Dim result As DialogResult = CType(clsCommon.fnMsgBox("編集中のデータを保存しますか？", MsgBoxStyle.YesNoCancel, Nothing), DialogResult)

            Select Case result
                Case DialogResult.Yes
                    Dim bCheck As Boolean = False
                    Select Case clsCommon.PROTOCOL
                        Case "HTTP"
                            bCheck = fnSaveHTTP()
                        Case "SSH_SFTP"
                            bCheck = fnSaveODBC()
                    End Select

                    If Not bCheck Then
                        Return DialogResult.Cancel
                    End If

                    ' A successful save also returns No, meaning no further action is needed.
                    Return DialogResult.No

                Case DialogResult.No
                    Return DialogResult.No
                Case DialogResult.Cancel
                    Return DialogResult.Cancel
                Case Else
                    Return DialogResult.No
            End Select

        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                   Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            ' Errors are reported and treated as nothing to save.
            Return DialogResult.No
        End Try
    End Function
    ' Nodeがチェックされた時の処理
    Private Sub tvHoliday_AfterCheck(ByVal sender As Object, _
                                     ByVal e As System.Windows.Forms.TreeViewEventArgs) _
                                     Handles tvHoliday.AfterCheck

        Try

            ' Ignores the checks made by fnUpdate while it restores saved rules.
            If Not m_bInitialized Then
                Exit Sub
            End If
            Try
                ' Only weekday nodes have numeric names; rule parents such as "EveryWeek" fail to
                ' parse here and change nothing.
                Dim intNum As Integer = Integer.Parse(e.Node.Name)
            Catch expA As Exception
                Exit Sub
            End Try


            ' Collects the node for this weekday under every rule parent, so the new flag depends
            ' on all rules at once.
            Dim nodes() As TreeNode = tvHoliday.Nodes.Find(e.Node.Name, True)

            Dim ParentMDIForm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            Dim objSql As clsSql = clsInterface.DBObject()

            Dim objDGV() As DataGridView = _
                  {dgvCalendar1, dgvCalendar2, dgvCalendar3, _
                   dgvCalendar4, dgvCalendar5, dgvCalendar6, _
                   dgvCalendar7, dgvCalendar8, dgvCalendar9, _
                   dgvCalendar10, dgvCalendar11, dgvCalendar12}
            '=================================================================================
            '   休日曜日が選択されたらデータセットを書き換える
            '=================================================================================
            For intIndex As Integer = 1 To 12

                Dim _strFilter As String = String.Format("month = '{0}'", intIndex)
                ' Rewrites the flag of every day of this weekday in the year, replacing any
                ' single-day clicks on those days.
                For Each dr As DataRow In objSql.exDataSet.Tables("calendar").Select(_strFilter)
                    If Not shareLib.clsShare.fnIsNull(dr(e.Node.Name)) Then
                        Dim dtDate As DateTime = DateTime.Parse(String.Format("{0}/{1}/{2}", m_strDate, intIndex, dr(e.Node.Name)))

                        ' Gives which occurrence of its weekday in the month the day is, the same
                        ' as rounding up Day / 7: day 14 gives 2, day 15 gives 3 and days 29 to 31
                        ' give 5.
                        Dim days As Integer = dtDate.Day \ 7 + IIf((dtDate.Day Mod 7) = 0, 0, 1)
                        Dim iHoliDay As Integer = 0

                        ' Counts the checked rules that match: EveryWeek always matches, and each
                        ' numbered-week parent matches only its own occurrence, so a fifth
                        ' occurrence is flagged only by EveryWeek.
                        For Each n As TreeNode In nodes
                            If n.Parent.Name = "EveryWeek" Then
                                iHoliDay += IIf(n.Checked, 1, 0)
                            End If
                            If days = 1 AndAlso n.Parent.Name = "1stWeek" Then
                                '第一
                                iHoliDay += IIf(n.Checked, 1, 0)
                            End If
                            If days = 2 AndAlso n.Parent.Name = "2ndWeek" Then
                                '第二
                                iHoliDay += IIf(n.Checked, 1, 0)
                            End If
                            If days = 3 AndAlso n.Parent.Name = "3rdWeek" Then
                                '第三
                                iHoliDay += IIf(n.Checked, 1, 0)
                            End If
                            If days = 4 AndAlso n.Parent.Name = "4thWeek" Then
                                '第四
                                iHoliDay += IIf(n.Checked, 1, 0)
                            End If
                        Next n
                        ' A day is a holiday when at least one matching rule is checked. For
                        ' example, with "3rdWeek/3" checked, Wednesday the 15th becomes a holiday
                        ' but Wednesday the 8th does not.
                        dr("fixed_" & e.Node.Name) = IIf(iHoliDay = 0, False, True)
                    End If
                Next dr
            Next intIndex

            For intIndex As Integer = 1 To 12

                ' Changing the data does not repaint the grids on its own, so each grid is redrawn
                ' to show the new colours.
                objDGV(intIndex - 1).Invalidate()
                objDGV(intIndex - 1).CurrentCell = Nothing

            Next intIndex

        Catch exp As Exception
            Call shareLib.clsException.fnException(Application.ProductName, _
                                                   Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

End Class
