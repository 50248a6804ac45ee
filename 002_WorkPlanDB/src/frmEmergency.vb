' Shows a month of emergency duty assignments as a grid with one row per duty and one column per
' day, and saves the ticked days back to the database. fnUpdate loads the displayed month's duty
' rows and the year's holidays into the shared dataset, binds the grid, and copies the loaded rows
' into a backup table. Saving goes over HTTP or ODBC depending on clsCommon.PROTOCOL; both paths
' use fnCreateSQL, which turns every ticked cell into one statement. fnIsModify compares the live
' table with the backup to decide whether to offer a save, and every month change first asks the
' main form whether to continue.
Option Explicit On

Imports System.Data.Odbc
Imports System.Reflection
Imports System.Text
Imports shareLib

Imports shareLib.clsShare
Imports shareLib.clsCommon
Imports shareLib.clsException
Imports shareLib.My.Resources

Public Class frmEmergency

    Private m_htErrorCell As New Hashtable

    Private m_nUndoRedoIndex As Integer = 0

    ' 重複チェック対象のコード項目名一覧
    Private m_htDuplicateCode As New Hashtable

    '表示月
    Private m_dtDate As Date

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Clipboard.Clear()

        ' The string for the first day of the current month is converted back to a Date, so
        ' m_dtDate starts at midnight on day 1 of this month.
        m_dtDate = Now().Date.ToString("yyyy/MM/01")

        Dim frm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        ' Uses the main form's font family at size 9. This assumes the root parent is a frmMain;
        ' otherwise frm is Nothing and the font call fails.
        clsCommon.fnChangeFont(Me, frm.Font.FontFamily.Name, 9, FontStyle.Regular)

    End Sub

    Private Sub frmEmergency_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Try
            ' Removes the grid's working table and the shared undo/redo data when the form closes.
            ' Any failure is reported, but the close still goes ahead.
            clsCommon.fnCleanupTables("d_emergency", "temp")
            clsCommon.fnClearUndoRedoTable()
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Reloads everything for the month in m_dtDate. The strDate argument is not read; callers set
    ''' m_dtDate before calling.
    ''' </summary>
    Public Sub fnUpdate(Optional ByVal strDate As String = "")

        Try

            Cursor = Cursors.WaitCursor

            Dim SQL As String
            Dim objSQL As clsSql = clsInterface.DBObject

            ' タイトル部
            tsbDate.Text = m_dtDate.ToString("yyyy/MM")

            '-------------------------------------------------------
            ' 祝日マスタの読込条件を取得
            '-------------------------------------------------------
            SQL = CType(clsCommon.SQL_STRINGS("d_holiday.sql"), String)
            SQL = SQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            SQL = SQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' Holidays are loaded for the whole calendar year of the displayed month, not just the
            ' month itself.
            SQL = SQL.Replace("@date_from", (m_dtDate.ToString("yyyy/01/01")))
            SQL = SQL.Replace("@date_to", m_dtDate.ToString("yyyy/12/31"))

            objSQL.exExecuteReader(SQL, "d_holiday", MissingSchemaAction.Add, True)

            '-------------------------------------------------------
            ' 二次救急医療当番を取得する
            '-------------------------------------------------------
            SQL = CType(clsCommon.SQL_STRINGS("d_emergency.sql"), String)
            SQL = SQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            SQL = SQL.Replace("@sector_id", clsCommon.SECTOR_ID)

            ' d_emergency.sql holds two statements separated by ';'. The first is a per-day column
            ' template with @c_name and @date; the second is the query that receives the joined
            ' columns through @columns.
            Dim SQLs() As String = SQL.Split(";"c)

            Dim sbColumns As New StringBuilder
            Dim dtFirstDate As Date = m_dtDate.ToString("yyyy/MM/01")
            ' Last day of the displayed month: add one month to day 1, then step back a day.
            Dim dtLastDate As Date = CDate(m_dtDate.AddMonths(1).AddDays(-1).ToString("yyyy/MM/dd"))
            Do While dtFirstDate <= dtLastDate
                Dim strSQL As String
                ' Each day gets a column named dayNN. For day 5 the template gets @c_name =
                ' "day05" and @date = that day's yyyy/MM/05.
                strSQL = SQLs(0).Replace("@c_name", "day" & dtFirstDate.ToString("dd"))
                strSQL = strSQL.Replace("@date", dtFirstDate.ToString("yyyy/MM/dd"))
                sbColumns.Append(strSQL)
                sbColumns.Append(",")
                sbColumns.Append(vbCrLf)
                dtFirstDate = dtFirstDate.AddDays(1)
            Loop
            ' Every fragment was followed by ",CRLF", and this extra ',' makes the tail ",CRLF,".
            ' The Replace below matches only that tail, because each earlier separator is followed
            ' by a fragment rather than a comma. For a 30-day month this leaves day01 to day30
            ' joined by ",CRLF".
            sbColumns.Append(",")

            SQL = sbColumns.ToString.Replace("," & vbNewLine & ",", "")
            SQL = SQLs(1).Replace("@columns", SQL)

            objSQL.exExecuteReader(SQL, "d_emergency", MissingSchemaAction.Add, True)

            '-------------------------------------------------------
            ' dgv を更新
            '-------------------------------------------------------
            Dim clsEmergency As New clsD_EMERGENCY
            dgvEditor.fnSetColumn(clsEmergency)
            For Each ClmTmp As DataGridViewColumn In dgvEditor.Columns
                ' Every grid column is given the same fixed width of 56.
                ClmTmp.Width = 56
            Next

            ' 列表示非表示（その月の末日までを表示し、以降は列を非表示にする）
            Dim strMonth() As String = m_dtDate.ToString("yyyy/MM").Split("/"c)
            ' Hides the day columns past the month's end. A 30-day month hides day31, and a 28-day
            ' February hides day29 through day31.
            For intDay As Integer = (DateTime.DaysInMonth(strMonth(0), strMonth(1)) + 1) To 31
                dgvEditor.Columns(String.Format("day{0:D2}", intDay)).Visible = False
            Next

            '-------------------------------------------------------
            ' 更新前データをバックアップテーブルへコピー
            '-------------------------------------------------------
            If (objSQL.exDataSet.Tables.Contains("d_emergency_backup")) Then
                objSQL.exDataSet.Tables.Remove("d_emergency_backup")
            End If
            ' This snapshot of the loaded rows is the baseline that fnIsModify compares against.
            ' tsbSave_Click refreshes it after each successful save.
            Dim dtTmp As DataTable = objSQL.exDataSet.Tables("d_emergency").Copy()
            dtTmp.TableName = "d_emergency_backup"
            objSQL.exDataSet.Tables.Add(dtTmp)

            ' 行高さ設定
            dgvEditor.RowTemplate.Height = 24

            ' Binding through a DataView is what lets CellPainting reach the underlying DataRow
            ' through DataBoundItem.
            Dim dv As New DataView(objSQL.exDataSet.Tables("d_emergency"))

            ' dgv へバインド
            dgvEditor.DataSource = dv

            ' 編集モードを開始する
            dgvEditor.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

            ' 行ヘッダー幅、列ヘッダー高さ設定
            dgvEditor.RowHeadersWidth = 128
            dgvEditor.ColumnHeadersHeight = 32

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub dgvEditor_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvEditor.CellPainting

        Try

            Dim frm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
            If (frm Is Nothing) Then
                Exit Sub
            End If

            Dim dgvTmp As DataGridView = CType(sender, DataGridView)

            If e.RowIndex = -1 Then
                If e.ColumnIndex = -1 Then
                    ' The top-left corner cell only gets a fill and a border.
                    e.Graphics.FillRectangle(Brushes.Honeydew, e.CellBounds)
                    e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
                Else
                    Dim clmTmp As DataGridViewColumn = dgvTmp.Columns(e.ColumnIndex)
                    ' Rebuilds the column's date from the displayed year and month plus the digits
                    ' after "day". This depends on every grid column being named dayNN.
                    Dim dtTmp As Date = CDate(CType(m_dtDate.ToString("yyyy/MM") & "/", String) & clmTmp.Name.Replace("day", ""))
                    Dim cFore = clsCommon.fnGetDayOfWeekColor(dtTmp, Color.Black)
                    Dim rcTmp As Rectangle = e.CellBounds
                    e.Graphics.FillRectangle(clsCommon.fnGetDayOfWeekBrush(dtTmp, Brushes.Honeydew), rcTmp)
                    e.Graphics.DrawRectangle(Pens.Gray, rcTmp)

                    clsCommon.fnDrawString(e.Graphics, dtTmp.ToString("M/d"), cFore, StringAlignment.Center, StringAlignment.Near, 0, rcTmp, 9, True)
                    ' The weekday abbreviation is drawn 16 pixels below the "M/d" text in the same
                    ' header cell.
                    rcTmp.Height -= 16
                    rcTmp.Offset(0, 16)
                    clsCommon.fnDrawString(e.Graphics, dtTmp.ToString("ddd"), cFore, StringAlignment.Center, StringAlignment.Near, 0, rcTmp, 9, True)
                End If
            Else
                Dim drTmp As DataRow = CType(dgvTmp.Rows(e.RowIndex).DataBoundItem, DataRowView).Row
                If e.ColumnIndex = -1 Then
                    Dim rcTmp As Rectangle = e.CellBounds
                    e.Graphics.FillRectangle(Brushes.Honeydew, e.CellBounds)
                    e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)

                    ' Row headers show the row's long_name column, vertically centred.
                    clsCommon.fnDrawString(e.Graphics, CStr(drTmp("long_name")), Color.Black, StringAlignment.Near, StringAlignment.Center, 0, rcTmp, 9, True)
                Else
                    Dim sb As Brush
                    ' A ticked cell is always yellow, even when selected. Only unticked cells show
                    ' the selection colour; any other cell gets the day-of-week brush with white
                    ' as the default.
                    If e.FormattedValue = True Then
                        sb = Brushes.Yellow
                    ElseIf dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                        sb = Brushes.LightSkyBlue
                    Else
                        Dim clmTmp As DataGridViewColumn = dgvTmp.Columns(e.ColumnIndex)
                        Dim dtTmp As Date = CDate(CType(m_dtDate.ToString("yyyy/MM") & "/", String) & clmTmp.Name.Replace("day", ""))
                        Dim cFore = clsCommon.fnGetDayOfWeekColor(dtTmp, Color.Black)

                        sb = clsCommon.fnGetDayOfWeekBrush(dtTmp, Brushes.White)
                    End If

                    e.Graphics.FillRectangle(sb, e.CellBounds)
                    e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)

                    ' Only the cell content is painted on top of the custom background and border.
                    e.PaintContent(e.CellBounds)
                End If
            End If

            ' Marking the event handled stops the grid's default painting from drawing over the
            ' custom background.
            e.Handled = True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    Private Sub dgvEditor_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvEditor.CurrentCellDirtyStateChanged

        Try

            ' 入力モードを終了する
            If dgvEditor.IsCurrentCellDirty Then
                ' Commits a tick as soon as it changes, so the value reaches the DataRow that
                ' fnCreateSQL selects from and fnIsModify compares.
                dgvEditor.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    Private Sub tsbSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click, miSave.Click

        Try

            Dim frm As frmMain = CType(clsShare.fnGetRootParent(), frmMain)
            ' Briefly moves focus to a hidden box on the main form and then back to the grid.
            ' Focus leaving the grid pushes any pending cell edit into the table before the SQL is
            ' built.
            frm.tstbFocus.Visible = True
            frm.tstbFocus.Focus()
            frm.tstbFocus.Visible = False

            dgvEditor.Focus()

            Dim blnRet As Boolean = False
            ' A PROTOCOL value other than these two leaves blnRet False, so nothing is saved and
            ' no message is shown.
            Select Case clsCommon.PROTOCOL
                Case "HTTP"
                    blnRet = fnSaveHTTP()
                Case "SSH_SFTP"
                    blnRet = fnSaveODBC()
            End Select
            If blnRet Then
                clsCommon.fnShowMsgOnStatusBar(frm.tsslMsg, "保存しました。", Color.White, Color.RoyalBlue, 1000, False)

                ' 保存が完了したら更新前データをバックアップテーブルへコピー
                Dim objSQL As clsSql = clsInterface.DBObject
                ' After a successful save the backup is replaced with the saved rows, so
                ' fnIsModify reports no changes until the next edit.
                If objSQL.exDataSet.Tables.Contains("d_emergency_backup") Then
                    objSQL.exDataSet.Tables.Remove("d_emergency_backup")
                End If
                Dim dtTmp As DataTable = objSQL.exDataSet.Tables("d_emergency").Copy()
                dtTmp.TableName = "d_emergency_backup"
                objSQL.exDataSet.Tables.Add(dtTmp)
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    Private Function fnSaveHTTP() As Boolean

        Try

            ' The whole statement batch from fnCreateSQL is sent in a single fnWriteDB call.
            Dim blnRet As Boolean = clsCommon.fnWriteDB(fnCreateSQL())
            If Not blnRet Then
                clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        End Try

    End Function

    Private Function fnSaveODBC() As Boolean

        Dim cn As OdbcConnection = Nothing

        Try

            'PostgreSQLに接続
            cn = clsInterface.DBObject.exConnectionObject
            ' Opens the shared connection for this save only; the Finally block closes it on every
            ' path.
            cn.Open()

            ' トランザクションを開始する
            Dim myTrans As OdbcTransaction = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Dim strSQL As String = fnCreateSQL()

            ' Any write failure rolls back the entire batch, so the month is either saved
            ' completely or not at all.
            If Not clsCommon.fnWriteDB(myTrans, strSQL) Then
                myTrans.Rollback()
                clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            ' コミットする
            myTrans.Commit()

            cn.Close()

            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodBase.GetCurrentMethod().Name, True, "")
            Return False
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

    End Function

    Private Function fnCreateSQL() As String

        Try

            Dim objSQL As clsSql = clsInterface.DBObject

            '-------------------------------------------------------
            ' SQL 文取得
            ' インデント用のタブやスペースや改行が実行時に SQL 文に含まれないように
            ' 「fnRemoveComment」を使用して除外する
            '-------------------------------------------------------
            Dim strSQL As String = CType(clsCommon.SQL_STRINGS("save_d_emergency.sql"), String)
            strSQL = clsCommon.fnRemoveComment(strSQL)

            ' intEndDay is the number of days in the displayed month, such as 31 for a 31-day
            ' month.
            Dim strMonth() As String = m_dtDate.ToString("yyyy/MM").Split("/"c)
            Dim intEndDay As Integer = DateTime.DaysInMonth(strMonth(0), strMonth(1))

            strSQL = strSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' @date_from takes m_dtDate as it stands, and @date_to takes the month's last day.
            strSQL = strSQL.Replace("@date_from", (m_dtDate.ToString("yyyy/MM/dd")))
            strSQL = strSQL.Replace("@date_to", String.Format("{0:D4}/{1:D2}/{2:D2}", m_dtDate.Year, m_dtDate.Month, intEndDay))
            ' save_d_emergency.sql must contain at least three ';'-separated statements. The first
            ' two are emitted once each; the third is a template repeated for every ticked cell.
            Dim strSQLs() As String = strSQL.Split(";"c)

            Dim sbRet As New StringBuilder
            sbRet.Append(strSQLs(0))
            sbRet.Append(";")
            sbRet.Append(strSQLs(1))
            sbRet.Append(";")

            For nDay As Integer = 1 To intEndDay
                Dim dtDate As String = String.Format("{0:D4}/{1:D2}/{2:D2}", m_dtDate.Year, m_dtDate.Month, nDay)
                ' Finds the rows ticked on day nDay. A row ticked on days 3 and 17 produces two
                ' statements with the same emergency_id and those two dates.
                Dim drArray() As DataRow = objSQL.exDataSet.Tables("d_emergency").Select(String.Format("day{0:D2} = 1", nDay))
                For Each dr As DataRow In drArray
                    strSQL = strSQLs(2)
                    strSQL = strSQL.Replace("@emergency_id", CType(dr("emergency_id"), String))
                    strSQL = strSQL.Replace("@emergency_date", dtDate)
                    ' The weekday text comes from ToString("ddd"), so it follows the current
                    ' culture's abbreviations.
                    strSQL = strSQL.Replace("@day_of_week", CDate(dtDate).ToString("ddd"))
                    sbRet.Append(strSQL)
                    sbRet.Append(";")
                Next
            Next

            Return (sbRet.ToString)

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodBase.GetCurrentMethod().Name, True, "")
            ' On error an empty batch is returned, and it is passed on to fnWriteDB unchanged.
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns No when it is fine to leave the current data and Cancel when the caller should stay.
    ''' Yes is never returned.
    ''' </summary>
    Public Function fnIsModify() As DialogResult

        Try

            ' If no month has been loaded there is nothing to compare, so leaving is allowed.
            If Not clsInterface.DBObject.exDataSet.Tables.Contains("d_emergency") Then
                Return (Windows.Forms.DialogResult.No)
            End If

            ' 編集中のセルを確定してから比較する（Mono では CurrentCellDirtyStateChanged が起きない）
            dgvEditor.EndEdit()
            ' A result of 0 from fnIsModified means the live table still matches the backup.
            If (clsCommon.fnIsModified("d_emergency", "d_emergency_backup", "", Nothing) = 0) Then
                Return (Windows.Forms.DialogResult.No)
            End If

            Dim dr As DialogResult = clsCommon.fnMsgBox("編集中のデータを保存しますか？", MsgBoxStyle.YesNoCancel, Nothing)

            Select Case dr
                Case Windows.Forms.DialogResult.Yes
                    Dim blnRet As Boolean = False
                    Select Case clsCommon.PROTOCOL
                        Case "HTTP"
                            blnRet = fnSaveHTTP()
                        Case "SSH_SFTP"
                            blnRet = fnSaveODBC()
                    End Select
                    ' A failed save returns Cancel so the pending navigation or close is stopped
                    ' and the edits are kept. A successful save returns No so the caller carries
                    ' on.
                    If Not blnRet Then
                        Return (Windows.Forms.DialogResult.Cancel)
                    Else
                        Return (Windows.Forms.DialogResult.No)
                    End If
                Case Windows.Forms.DialogResult.No
                    Return (Windows.Forms.DialogResult.No)
                Case Windows.Forms.DialogResult.Cancel
                    Return (Windows.Forms.DialogResult.Cancel)
                Case Else
                    Return (Windows.Forms.DialogResult.No)
            End Select

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodBase.GetCurrentMethod().Name, True, "")
            Return (Windows.Forms.DialogResult.No)
        End Try

    End Function

    Private Sub tsbPrevMonth_Click(sender As Object, e As EventArgs) Handles tsbPrevMonth.Click

        Dim frm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        ' The month only changes if the main form agrees to continue.
        If frm.fnIsContinue Then
            m_dtDate = m_dtDate.AddMonths(-1)
            fnUpdate()
        End If
    End Sub

    Private Sub tsbNextMonth_Click(sender As Object, e As EventArgs) Handles tsbNextMonth.Click

        Dim frm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If frm.fnIsContinue Then
            m_dtDate = m_dtDate.AddMonths(1)
            fnUpdate()
        End If
    End Sub

    Private Sub tsbDate_Click(sender As Object, e As EventArgs) Handles tsbDate.Click

        Dim frm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        If frm.fnIsContinue() Then
            Dim dlg As New dlgDate
            If DialogResult.OK = dlg.ShowDialog() Then
                ' The displayed month becomes whatever date the dialog returns in m_dtResult.
                m_dtDate = dlg.m_dtResult
                fnUpdate(m_dtDate.ToString("yyyy/MM/01"))
            End If
        End If
    End Sub


End Class
