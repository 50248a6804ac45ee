' Edits a grid of positions against positions for the current hospital and sector, where each
' checkbox cell holds a flag for one pair of positions. fnUpdate reads the position list, builds
' one query column per position, loads the result into the shared DataSet table "master" and
' snapshots it as "master_backup". Cell edits are committed on click, pushed into the undo/redo
' buffer, and unchecked cells are painted yellow. Saving turns every unchecked cell into a
' generated SQL batch, sent over HTTP or through an ODBC transaction depending on PROTOCOL, then
' refreshes the backup that fnIsModify compares against.
Imports System.Reflection.Assembly
Imports WorkPlanDB.clsCommon
Imports WorkPlanDB.clsInterface
Imports shareLib


Public Class frmMasterDuplicateCheck

    ''' <summary>
    ''' Position in the undo/redo history; reset to 0 on every reload in fnUpdate and handed to
    ''' fnUndoRedoBuffer on each cell change.
    ''' </summary>
    Private m_nUndoRedoIndex As Integer = 0 '復元、やり直しポインタ

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Clipboard.Clear()

        '以下追加分
        Dim root As frmMain = TryCast(fnGetRootParent(), frmMain)
        ' The form must sit under frmMain: TryCast yields Nothing otherwise and reading root.Font
        ' fails here.
        clsShare.fnChangeFont(Me, root.Font.FontFamily.Name, 9, FontStyle.Regular)

        ' フォームの設定
        Me.TabText = "重複チェックマスタ"

        'dgvEditorの設定を行う
        dgvEditor.EnableHeadersVisualStyles = False
        dgvEditor.ColumnHeadersDefaultCellStyle.BackColor = Color.LightSkyBlue

        '項目情報の復元
        dgvEditor.exInfoFileName = BIN_DIR & "dgv_重複チェックマスタ" & HOSPITAL_ID & ".xml"
        dgvEditor.fnLoadColumnInfo()  '項目をXMLファイルから復元　←　設計時に作成されるコードのInitializeコンポーネントの後で呼ぶこと
        ' Turned off so that binding the DataView in fnUpdate shows only the restored column
        ' layout, not one column per table field.
        dgvEditor.AutoGenerateColumns = False  '自動追加を解除


    End Sub

    Private Sub frmMaster_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Passes this form's working tables and its undo/redo history to the cleanup helpers
            ' when the form closes; any error is logged, not rethrown.
            fnCleanupTables(New String() {"master", "m_position", "temp"})
            fnClearUndoRedoTable()
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the data and rebuilds the grid. The order matters: the column SQL and the grid
    ''' headers both come from the same ordered m_position rows (drs), so position n always maps to
    ''' column c00n and grid column n-1.
    ''' </summary>
    Public Sub fnUpdate()
        Try

            Dim db As clsSql = clsInterface.DBObject

            Me.Cursor = Cursors.WaitCursor

            m_nUndoRedoIndex = 0 '復元、やり直しポインタ

            'テーブルからデータを読み込む
            Dim strSQL As String = ""

            'm_position
            strSQL = SQL_STRINGS("m_position.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            db.exExecuteReader(strSQL, "m_position", MissingSchemaAction.Add, True)

            ' master
            strSQL = SQL_STRINGS("m_position_duplicate.sql")
            strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
            strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
            strSQL = fnRemoveComment(strSQL)
            ' After comment removal the template is split on ';': part 0 is the fragment repeated
            ' once per position, part 1 is the main query holding the @columns slot.
            Dim strSQLs() As String = strSQL.Split(";")

            Dim strColumns As New Text.StringBuilder
            Dim strCW As String
            Dim id As Integer = 1
            'c001 ,c002 ,c003 ,
            Dim drs As DataRow() = db.exDataSet.Tables("m_position").Select("position_id <> ''", "order_num")
            For Each dr As DataRow In drs
                ' Column names follow order_num, so with three positions they are c001, c002,
                ' c003; fnCreateSQL reads them back with the same filter and sort.
                strCW = strSQLs(0).Replace("@c_name", String.Format("c{0:D3}", id))
                strCW = strCW.Replace("@id", dr("position_id"))
                strColumns.Append(strCW)
                strColumns.Append(",")
                strColumns.Append(vbCrLf)
                id += 1
            Next
            ' The extra comma turns the last separator into ',\r\n,', which the Replace below
            ' removes: fragments A and B give 'A,\r\nB,\r\n,' and then 'A,\r\nB'.
            strColumns.Append(",")

            strSQL = strColumns.ToString.Replace("," & vbCrLf & ",", "")
            strSQL = strSQLs(1).Replace("@columns", strSQL)

            db.exExecuteReader(strSQL, "master", MissingSchemaAction.Add, True)

            'dgvにカラムを設定する
            dgvEditor.fnSetColumn(New clsM_POSITION_DUPLICATE)
            dgvEditor.RowHeadersVisible = True  '表示する
            dgvEditor.RowHeadersWidth = 128
            ' ColumnHeadersHeight only takes effect when the size mode is not AutoSize, so
            ' resizing is enabled long enough to set 120 px and then locked.
            dgvEditor.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing '行高さ変更可にする
            dgvEditor.ColumnHeadersHeight = 120 'ヘッダ高さパターン2
            dgvEditor.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing  '行高さ変更不可にする
            ' Hides every column past the number of positions, up to index 199, which the column
            ' layout is expected to contain; with 12 positions, columns 12 to 199 are hidden.
            id = drs.Length
            While id <= 199
                dgvEditor.Columns(id).Visible = False
                id += 1
            End While

            For id = 0 To drs.Length - 1
                ' Header text is the position's long_name, drawn vertically by CellPainting; 24 px
                ' leaves room for just a checkbox.
                dgvEditor.Columns(id).HeaderText = drs(id)("long_name")
                dgvEditor.Columns(id).Width = 24
            Next

            'バックアップテーブルの作成
            If db.exDataSet.Tables.Contains("master_backup") Then
                db.exDataSet.Tables.Remove("master_backup")
            End If
            ' Snapshot of the loaded data; fnIsModify compares "master" with it, and tsbSave_Click
            ' replaces it after a successful save.
            Dim dt As DataTable = db.exDataSet.Tables("master").Copy
            dt.TableName = "master_backup"
            db.exDataSet.Tables.Add(dt)

            '私しか使わない一時テーブルの作成
            dt = db.exDataSet.Tables("master").Copy
            dt.TableName = "TBL_00000"
            db.exDataSet.Tables.Add(dt)

            dgvEditor.RowTemplate.Height = 22  '行高さを設定

            '並び順に表示（DBと表示は無関係に）
            Dim dv As New DataView(db.exDataSet.Tables("master"))
            ' The grid follows order_num whatever order the rows arrive from the database.
            dv.Sort = "order_num"
            dgvEditor.DataSource = dv
            dgvEditor.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2 'セルを選択状態でキー入力で編集する（改行できればこの設定は良くない）

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Owner-draws headers and cells and sets Handled so the default painting is skipped; when the
    ''' root parent is not frmMain the method returns early and default painting is used.
    ''' </summary>
    Private Sub dgvEditor_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvEditor.CellPainting
        Try
            If TypeOf (fnGetRootParent()) IsNot frmMain Then
                Exit Sub
            End If

            Dim dgv As DataGridView = sender
            Dim rc As Rectangle = e.CellBounds

            'ヘッダだけ描画
            If e.RowIndex = -1 Then
                e.Graphics.FillRectangle(Brushes.Honeydew, e.CellBounds)
                e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)

                If e.ColumnIndex >= 0 Then
                    Dim gridCol As DataGridViewColumn = dgv.Columns(e.ColumnIndex)
                    fnDrawString(e.Graphics, gridCol.HeaderText, Color.Black, StringAlignment.Near, StringAlignment.Center, StringFormatFlags.DirectionVertical, rc, 9, True)  '9pt
                End If
                'ヘッダだけ描画それ以外のセルを描画
            Else
                ' Each grid row is a DataRowView from the sorted view in fnUpdate, so the row
                ' header shows that row's long_name.
                Dim dr As DataRow = CType(dgv.Rows(e.RowIndex).DataBoundItem, DataRowView).Row

                If e.ColumnIndex = -1 Then
                    e.Graphics.FillRectangle(Brushes.Honeydew, e.CellBounds)
                    e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
                    fnDrawString(e.Graphics, dr("long_name"), Color.Black, StringAlignment.Near, StringAlignment.Center, 0, rc, 9, True)  '9pt
                Else
                    Dim b As Brush
                    ' Unchecked cells are yellow, and these are exactly the cells fnCreateSQL
                    ' writes out; the selection colour only applies to checked cells.
                    If e.FormattedValue = False Then
                        b = Brushes.Yellow
                    ElseIf dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Selected Then
                        b = Brushes.LightSkyBlue
                    Else
                        b = Brushes.White
                    End If
                    e.Graphics.FillRectangle(b, e.CellBounds)
                    e.Graphics.DrawRectangle(Pens.Gray, e.CellBounds)
                    ' Draws the checkbox itself over the background filled above.
                    e.PaintContent(e.CellBounds)
                End If
            End If

            e.Handled = True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub dgvEditor_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvEditor.CurrentCellDirtyStateChanged
        Try
            'チェックボックスを1回のクリックで確定
            If dgvEditor.IsCurrentCellDirty Then
                ' Commits a checkbox change at once, so CellValueChanged fires on the click
                ' instead of when the cell loses focus.
                dgvEditor.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' セルの値が正常に変更されたときに発生するイベントでテーブル値を変更する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub dgvEditor_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEditor.CellValueChanged

        Try
            If e.RowIndex = -1 OrElse e.ColumnIndex = -1 Then Exit Sub
            If clsShare.fnIsNull(dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                ' A null cell becomes False; this assignment raises CellValueChanged again for the
                ' same cell, where the value is no longer null.
                dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False
            End If

            '復元、やり直しバッファに追加
            fnUndoRedoBuffer(dgvEditor, "master", m_nUndoRedoIndex)
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' 上書き保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub tsbSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click, miSave.Click

        Try
            ' Moving focus onto the main window's hidden box and back ends any cell edit in
            ' progress, so the latest value is in the table before the SQL is built.
            Dim root As frmMain = CType(clsShare.fnGetRootParent(), frmMain)
            root.tstbFocus.Visible = True
            root.tstbFocus.Focus()
            root.tstbFocus.Visible = False
            dgvEditor.Focus()

            Dim isSave As Boolean = False

            ' Any other PROTOCOL value leaves isSave False: nothing is written and no message is
            ' shown.
            Select Case PROTOCOL
                Case "HTTP"
                    isSave = fnSaveHTTP()
                Case "SSH_SFTP"
                    isSave = fnSaveODBC()
            End Select


            If isSave Then
                fnShowMsgOnStatusBar(root.tsslMsg, "保存しました。", Color.White, Color.RoyalBlue, 1000, False)

                Dim db As clsSql = clsInterface.DBObject
                'バックアップテーブルの作成
                If db.exDataSet.Tables.Contains("master_backup") Then
                    db.exDataSet.Tables.Remove("master_backup")
                End If

                ' Refreshes the snapshot, so fnIsModify treats the saved state as unmodified.
                Dim dt As DataTable = db.exDataSet.Tables("master").Copy
                dt.TableName = "master_backup"
                db.exDataSet.Tables.Add(dt)
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try

    End Sub

    Private Function fnSaveHTTP() As Boolean
        Try
            ' The whole batch from fnCreateSQL goes out in one fnWriteDB call; on failure the user
            ' is told and False is returned.
            If Not fnWriteDB(fnCreateSQL()) Then
                fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            Return False
        End Try

    End Function
    Private Function fnSaveODBC() As Boolean
        Dim dbCon As Odbc.OdbcConnection = Nothing
        Try
            dbCon = clsInterface.DBObject.exConnectionObject

            dbCon.Open()
            ' All statements run in one ReadCommitted transaction and are rolled back if fnWriteDB
            ' reports failure; the Finally block closes the connection on every path, including
            ' the early return.
            Dim dbTrans As Odbc.OdbcTransaction = dbCon.BeginTransaction(IsolationLevel.ReadCommitted)
            Dim strSQL As String = fnCreateSQL()

            If Not fnWriteDB(dbTrans, strSQL) Then
                dbTrans.Rollback()
                fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            dbTrans.Commit()

            dbCon.Close()
            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            Return False
        Finally
            dbCon?.Close()
        End Try

    End Function
    ''' <summary>
    ''' Builds the save batch. Cells that convert to a non-zero value produce nothing, and each
    ''' master row with at least one cell equal to 0 becomes one statement. Example: row P1 with
    ''' c001=1, c002=0, c003=0 over positions A, B, C yields the head part followed by the row
    ''' template for (P1,B,0) and (P1,C,0), comma-separated and ending in ';'.
    ''' </summary>
    Private Function fnCreateSQL() As String
        Try
            Dim db As clsSql = clsInterface.DBObject
            Dim m_position_duplicateSQL As String = clsCommon.SQL_STRINGS("save_m_position_duplicate.sql")
            m_position_duplicateSQL = clsCommon.fnRemoveComment(m_position_duplicateSQL)
            m_position_duplicateSQL = m_position_duplicateSQL.Replace("@hospital_id", clsCommon.HOSPITAL_ID)
            m_position_duplicateSQL = m_position_duplicateSQL.Replace("@sector_id", clsCommon.SECTOR_ID)
            ' The template must split into at least three parts: parts 0 and 1 are copied
            ' unchanged, and part 2 is split on '/' into a statement head and a per-cell row
            ' template.
            Dim Sqls() As String = m_position_duplicateSQL.Split(";")
            Dim resultSQL As New Text.StringBuilder

            resultSQL.Append(Sqls(0))
            resultSQL.Append(";")
            resultSQL.Append(Sqls(1))
            resultSQL.Append(";")
            Dim Sqls2 As String() = Sqls(2).Split("/")
            ' Same filter and order as fnUpdate, so index j matches column c{j+1:D3}.
            Dim drsColumns As DataRow() = db.exDataSet.Tables("m_position").Select("position_id <> ''", "order_num")  '今登録されている項目
            Dim drs As DataRow() = db.exDataSet.Tables("master").Select("", "order_num")

            For i As Integer = 0 To drs.Length - 1 'master tableのレコード数
                Dim dr As DataRow = drs(i)
                Dim isExists As Boolean = False
                For j As Integer = 0 To drsColumns.Length - 1   'm_position tableのレコード数
                    ' Converts the cell to Integer; an unchecked Boolean False becomes 0, so
                    ' @duplicate_check is always filled with 0 below.
                    Dim result As Integer = dr($"c{j + 1:D3}")
                    If result = 0 Then  'チェックしていない
                        ' The head is written once per master row, before its first unchecked
                        ' cell.
                        If isExists = False Then  '既に重複するレコードが存在しないか?
                            resultSQL.Append(Sqls2(0))
                            isExists = True
                        End If

                        m_position_duplicateSQL = Sqls2(1).Replace("@row_position_id", dr("position_id"))
                        m_position_duplicateSQL = m_position_duplicateSQL.Replace("@column_position_id", drsColumns(j)("position_id"))
                        m_position_duplicateSQL = m_position_duplicateSQL.Replace("@duplicate_check", result)
                        resultSQL.Append(m_position_duplicateSQL)
                        resultSQL.Append(",")
                    End If
                Next

                If isExists Then
                    resultSQL.Append(";")
                End If
            Next

            m_position_duplicateSQL = resultSQL.ToString
            ' Every row template is followed by a comma, so the last one before each ';' is
            ' dropped here.
            m_position_duplicateSQL = m_position_duplicateSQL.Replace(",;", ";")  'カンマは要らない
            Return m_position_duplicateSQL
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            ' On error the message is logged and an empty string is returned to the save
            ' functions.
            Return ""
        End Try


    End Function


    ''' <summary>
    ''' 変更があるかどうか
    ''' </summary>
    Public Function fnIsModify() As DialogResult
        Try
            Dim db As clsSql = clsInterface.DBObject

            ' Before fnUpdate has loaded "master" there is nothing to compare, so nothing needs
            ' saving.
            If Not db.exDataSet.Tables.Contains("master") Then Return DialogResult.No

            ' When no row differs from the snapshot, the user is not asked.
            If fnIsModified("master", "master_backup", "", Nothing) = 0 Then
                Return DialogResult.No
            End If

            Dim response As DialogResult = CType(fnMsgBox("編集中のデータを保存しますか？", MsgBoxStyle.YesNoCancel, Nothing), DialogResult)

            Select Case response
                Case DialogResult.Yes
                    Dim isSave As Boolean = False

                    Select Case PROTOCOL
                        Case "HTTP"
                            isSave = fnSaveHTTP()
                        Case "SSH_SFTP"
                            isSave = fnSaveODBC()
                    End Select

                    ' A failed save returns Cancel, the same result as when the user chooses
                    ' Cancel; a successful save returns No, like declining to save.
                    If Not isSave Then
                        Return DialogResult.Cancel
                    End If

                    Return DialogResult.No

                Case DialogResult.No
                    Return DialogResult.No
                Case DialogResult.Cancel
                    Return DialogResult.Cancel
            End Select

            Return DialogResult.No

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            Return DialogResult.No
        End Try
    End Function
End Class
