' Edits one of four master tables (業務, 配置, 人員 or 救急), chosen by the menu string passed to the
' constructor. fnUpdate loads that master into the shared DBObject data set as the table "master".
' It also keeps a "master_backup" copy for change checks and a "TBL_00000" snapshot as the base
' for undo, then binds the grid to a view sorted by order_num. The edit handlers change "master"
' in place, keep order_num in step and call fnUndoRedoBuffer after each change, while a timer and
' the menu-opening handlers enable buttons to match the selection, the clipboard and the undo
' position. Saving gives "new" rows real ids, builds one SQL batch from the rows and writes it
' over HTTP or inside an ODBC transaction.
Imports shareLib
Imports System.Reflection
Imports System.Data.Odbc
Imports Newtonsoft.Json.Linq

Public Class frmMaster
    ''' <summary>
    ''' Menu name that picks the master kind; every Select Case in the form branches on it, and a
    ''' value outside the four names loads no columns and writes no rows.
    ''' </summary>
    Dim m_strMenu As String = ""
    ''' <summary>
    ''' Position in the snapshot sequence: 0 means the TBL_00000 base from the last load, and redo
    ''' is possible while a table named for this value plus one exists.
    ''' </summary>
    Dim m_nUndoRedoIndex As Integer = 0

    ''' <summary>
    ''' The menu name is stored before InitializeComponent so that everything after it (tab text,
    ''' the per-menu column layout file) can use it.
    ''' </summary>
    Public Sub New(ByVal strMenu As String)
        m_strMenu = strMenu
        'この呼び出しはデザイナで必要です。
        InitializeComponent()
        ' Emptying the clipboard at open means the paste buttons start disabled until something is
        ' copied in this session.
        Clipboard.Clear()

        '画面サイズ×文字サイズ
        Dim mfm As frmMain = TryCast(clsCommon.fnGetRootParent(), frmMain)
        clsShare.fnChangeFont(Me, mfm.Font.FontFamily.Name, 9, FontStyle.Regular)
        Me.TabText = m_strMenu
        dgvEditor.EnableHeadersVisualStyles = False 'コラムヘッダ背景色変更のため、追記
        dgvEditor.ColumnHeadersDefaultCellStyle.BackColor = Color.LightSkyBlue
        ' Column layout is stored per menu, for example BIN_DIR & "dgv_人員マスタ.xml", so each master
        ' kind keeps its own widths and order.
        dgvEditor.exInfoFileName = BIN_DIR & "dgv_" & m_strMenu & ".xml"
        dgvEditor.fnLoadColumnInfo()
        ' Columns come from fnSetColumn in fnUpdate, not from the bound table, so fields of the
        ' table with no defined column stay hidden.
        dgvEditor.AutoGenerateColumns = False
    End Sub

    ''' <summary>
    ''' Polls the grid, clipboard and undo state and enables toolbar buttons to match; each line
    ''' compares before assigning so an unchanged button is not set again on every tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            If tsbCopy.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then tsbCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            If tsbInsertNew.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then tsbInsertNew.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            ' Adding pasted rows needs only clipboard text, but inserting them also needs a
            ' selected cell to give the insertion point.
            If tsbAddCopyRow.Enabled <> IIf(Clipboard.ContainsText = False, False, True) Then tsbAddCopyRow.Enabled = IIf(Clipboard.ContainsText = False, False, True)
            If tsbInsertCopyRow.Enabled <> IIf(Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0, False, True) Then tsbInsertCopyRow.Enabled = IIf(Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)
            If tsbDelete.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then tsbDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            If tsbCut.Enabled <> IIf(dgvEditor.SelectedCells.Count = 0, False, True) Then tsbCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
            If tsbUndo.Enabled <> IIf(m_nUndoRedoIndex = 0, False, True) Then tsbUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)
            With DBObject
                ' Redo is offered only when the next snapshot exists; at index 0 this looks for
                ' "TBL_00001".
                Dim strTable As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
                If tsbRedo.Enabled <> .exDataSet.Tables.Contains(strTable) Then tsbRedo.Enabled = .exDataSet.Tables.Contains(strTable)
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmMaster_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Drops the loaded tables from the shared data set so another master editor starts
            ' without stale rows, then removes the undo snapshots.
            fnCleanupTables(New String() {"master", "m_position", "temp"})
            fnClearUndoRedoTable()
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Public Sub fnUpdate()
        Try
            With DBObject
                Me.Cursor = Cursors.WaitCursor
                ' Any earlier undo history is void once fresh data is loaded, so the index goes
                ' back to the base.
                m_nUndoRedoIndex = 0

                Dim strSql As String = ""
                Select Case m_strMenu
                    Case "業務マスタ"
                        ' The work master also loads positions into "m_position"; paste uses that
                        ' table to turn a position long_name back into its position_id.
                        strSql = SQL_STRINGS("m_position.sql")
                        strSql = strSql.Replace("@hospital_id", HOSPITAL_ID)
                        strSql = strSql.Replace("@sector_id", SECTOR_ID)
                        .exExecuteReader(strSql, "m_position", MissingSchemaAction.Add, True)

                        strSql = SQL_STRINGS("m_work.sql")
                        strSql = strSql.Replace("@hospital_id", HOSPITAL_ID)
                        strSql = strSql.Replace("@sector_id", SECTOR_ID)
                        Call .exExecuteReader(strSql, "master", MissingSchemaAction.Add, True)
                        Dim xmWork As New clsM_WORK
                        dgvEditor.fnSetColumn(xmWork)
                    Case "配置マスタ"
                        strSql = SQL_STRINGS("m_position.sql")
                        strSql = strSql.Replace("@hospital_id", HOSPITAL_ID)
                        strSql = strSql.Replace("@sector_id", SECTOR_ID)
                        .exExecuteReader(strSql, "master", MissingSchemaAction.Add, True)
                        Dim xmPosition As New clsM_POSITION
                        dgvEditor.fnSetColumn(xmPosition)
                    Case "人員マスタ"
                        strSql = SQL_STRINGS("m_staf.sql")
                        strSql = strSql.Replace("@hospital_id", HOSPITAL_ID)
                        strSql = strSql.Replace("@sector_id", SECTOR_ID)
                        .exExecuteReader(strSql, "master", MissingSchemaAction.Add, True)
                        dgvEditor.fnSetColumn(New clsM_STAF)
                    Case "救急マスタ"
                        strSql = SQL_STRINGS("m_emergency.sql")
                        strSql = strSql.Replace("@hospital_id", HOSPITAL_ID)
                        strSql = strSql.Replace("@sector_id", SECTOR_ID)
                        .exExecuteReader(strSql, "master", MissingSchemaAction.Add, True)
                        dgvEditor.fnSetColumn(New clsM_EMERGENCY)
                End Select

                ' master_backup is the saved state that fnIsModify compares against; it is
                ' replaced, never merged, because the data set would reject a second table with
                ' the same name.
                If .exDataSet.Tables.Contains("master_backup") Then .exDataSet.Tables.Remove("master_backup")
                Dim tblBackup As DataTable = .exDataSet.Tables("master").Copy()
                tblBackup.TableName = "master_backup"
                .exDataSet.Tables.Add(tblBackup)

                ' TBL_00000 is the undo base; it is a separate copy so that later edits to
                ' "master" do not change it.
                Dim tbl As DataTable = .exDataSet.Tables("master").Copy()
                tbl.TableName = "TBL_00000"
                .exDataSet.Tables.Add(tbl)

                dgvEditor.RowTemplate.Height = 22
                ' Binding through a DataView sorted on order_num means that changing order_num
                ' (insert, move up/down, paste) reorders the grid with no manual row moves.
                Dim dvw = New DataView(.exDataSet.Tables("master"))
                dvw.Sort = "order_num"
                dgvEditor.DataSource = dvw
                dgvEditor.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            End With

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        Finally
            Me.Cursor = Cursors.Default
            ' The timer starts only after the first load, so the button checks never run against a
            ' data set with no "master" table.
            Timer1.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Called for each generated column; all columns are made unsortable so the grid order always
    ''' follows order_num. Combo columns get their lists here, with the value and display members
    ''' that the formatting and paste code later use for lookups.
    ''' </summary>
    Private Sub dgvEditor_evColumnCreated(ByRef column As Object, e As clsDataGridColumnEvtArg) Handles dgvEditor.evColumnCreated
        Try
            column.SortMode = DataGridViewColumnSortMode.NotSortable '操作を無効にする
            Dim columnCombo As DataGridViewComboBoxColumn = TryCast(column, DataGridViewComboBoxColumn)
            If columnCombo IsNot Nothing Then
                columnCombo.FlatStyle = FlatStyle.Flat
                With e.exPropertyDescriptor
                    Select Case .Name
                        Case "fore_color", "back_color"
                            ' Color combos use the name for both value and display, which makes
                            ' dgvEditor_CellFormatting skip them and makes the editing control
                            ' draw them with swatches.
                            columnCombo.ValueMember = "name"
                            columnCombo.DisplayMember = "name"
                            Dim listColors As New ArrayList()
                            Call fnGetCodeName3(listColors)
                            columnCombo.DataSource = listColors
                        Case "cb_position_id"
                            ' The position combo stores position_id but shows long_name;
                            ' CellFormatting maps the stored id back to the name for display.
                            columnCombo.ValueMember = "position_id"
                            columnCombo.DisplayMember = "long_name"
                            Dim listPositions As New ArrayList()
                            Call fnGetCodeName1(listPositions)
                            columnCombo.DataSource = listPositions
                        Case "category_id"
                            columnCombo.ValueMember = "category_id"
                            columnCombo.DisplayMember = "category_name"
                            Dim listCategorys As New ArrayList()
                            Call fnGetCodeName2(listCategorys)
                            columnCombo.DataSource = listCategorys
                    End Select
                End With
            End If
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.BaseType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' For checkbox and combo columns the edit is committed as soon as the cell turns dirty, so
    ''' CellValueChanged fires on the click itself instead of only when the user leaves the cell.
    ''' </summary>
    Private Sub dgvEditor_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles dgvEditor.CurrentCellDirtyStateChanged
        Try
            Select Case dgvEditor.Columns(dgvEditor.CurrentCell.ColumnIndex).DataPropertyName
                Case "pm_auto", "holiday_error", "weekday_error", "enabled", "back_color",
                 "fore_color", "staf_calc_target", "care_target", "cb_position_id", "holiday_work",
                 "night_shift", "in_night_shift", "out_night_shift", "night_shift_holiday", "stand_by", "substitute_holiday"  '真偽のコンボボックスはcheckboxに変更, チェックボックスもアクティブにする
                    'クリックでアクティブ
                    If dgvEditor.IsCurrentCellDirty Then
                        dgvEditor.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    End If
            End Select
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles each committed value change: fixes combo values, fills empty checkboxes, applies the
    ''' linked rules and colors, then records an undo snapshot.
    ''' </summary>
    Private Sub dgvEditor_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEditor.CellValueChanged
        Try
            ' Mono のコンボボックスセルは表示名で確定するため、選択項目の値(ValueMember)に置き換える
            Dim cboEdit = TryCast(dgvEditor.EditingControl, DataGridViewComboBoxEditingControl)
            ' Writing SelectedValue raises this event again; the second pass finds the values
            ' equal and goes on to the rules and snapshot, so this pass exits to avoid taking two
            ' snapshots.
            If cboEdit IsNot Nothing AndAlso cboEdit.SelectedValue IsNot Nothing AndAlso Not cboEdit.SelectedValue.Equals(dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = cboEdit.SelectedValue : Exit Sub
            ' An empty (DBNull) value in one of these columns becomes False, so the checkbox and
            ' the later Boolean comparisons always see a real value.
            Select Case dgvEditor.Columns(dgvEditor.CurrentCell.ColumnIndex).DataPropertyName
                Case "pm_auto", "holiday_error", "weekday_error", "enabled", "back_color",
                 "fore_color", "staf_calc_target", "care_target", "cb_position_id", "holiday_work",
                 "night_shift", "in_night_shift", "out_night_shift", "night_shift_holiday", "stand_by", "substitute_holiday"  '真偽のコンボボックスはcheckboxに変更, チェックボックスもアクティブにする
                    'クリックでアクティブ
                    If shareLib.clsShare.fnIsNull(dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = True Then dgvEditor.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False
            End Select

            Select Case dgvEditor.Columns(e.ColumnIndex).DataPropertyName
                Case "holiday_error"
                    ' Holiday and weekday errors exclude each other: ticking one clears the other
                    ' in the same row.
                    If dgvEditor.Rows(e.RowIndex).Cells("holiday_error").Value = True Then '祝日にチェックを入れると平日のチェックは外す
                        dgvEditor.Rows(e.RowIndex).Cells("weekday_error").Value = False
                    End If
                Case "weekday_error"
                    If dgvEditor.Rows(e.RowIndex).Cells("weekday_error").Value = True Then '平日にチェックを入れると祝日のチェックは外す
                        dgvEditor.Rows(e.RowIndex).Cells("holiday_error").Value = False
                    End If
                ' A color change is shown at once on the name cells of the same row; fnSetColor
                ' does the same for all rows after a reload or row change.
                Case "fore_color", "back_color"
                    Select Case m_strMenu
                        Case "業務マスタ"
                            dgvEditor.Rows(e.RowIndex).Cells("work_name").Style.ForeColor = Color.FromName(dgvEditor.Rows(e.RowIndex).Cells("fore_color").Value)
                            dgvEditor.Rows(e.RowIndex).Cells("work_name").Style.BackColor = Color.FromName(dgvEditor.Rows(e.RowIndex).Cells("back_color").Value)
                        Case "配置マスタ"
                            dgvEditor.Rows(e.RowIndex).Cells("long_name").Style.BackColor = Color.FromName(dgvEditor.Rows(e.RowIndex).Cells("back_color").Value)
                            dgvEditor.Rows(e.RowIndex).Cells("short_name").Style.BackColor = Color.FromName(dgvEditor.Rows(e.RowIndex).Cells("back_color").Value)
                    End Select
            End Select

            ' Every committed change, including the rule changes above, becomes one snapshot step
            ' for undo.
            fnUndoRedoBuffer(dgvEditor, "master", m_nUndoRedoIndex)
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub dgvEditor_DataSourceChanged(sender As Object, e As EventArgs) Handles dgvEditor.DataSourceChanged
        Try
            ' Rebinding rebuilds the grid rows and their styles, so the name-cell colors have to
            ' be applied again.
            Call fnSetColor()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs for each cell shown. For a combo column whose stored value differs from its label, it
    ''' scans the column's list, reads the ValueMember property of each item by name through
    ''' CallByName, and shows the DisplayMember of the first match, e.g. a stored position_id shows
    ''' as that position's long_name.
    ''' </summary>
    Private Sub dgvEditor_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvEditor.CellFormatting
        ' Mono のコンボボックスセルは値をそのまま表示するため、値(ValueMember)に対応する名称(DisplayMember)を表示する
        Dim col = TryCast(dgvEditor.Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
        ' Non-combo cells and combos whose value and label are the same field are left as they
        ' are.
        If col Is Nothing OrElse col.ValueMember = col.DisplayMember Then Exit Sub
        For Each item As Object In col.DataSource
            If Equals(CallByName(item, col.ValueMember, CallType.Get), e.Value) Then e.Value = CallByName(item, col.DisplayMember, CallType.Get) : Exit For
        Next
    End Sub

    ''' <summary>
    ''' Runs when a cell starts editing. A text box editor needs Ctrl+Z, Ctrl+Y, Ctrl+X, Ctrl+C and
    ''' Delete for its own text, so the menu shortcuts are removed while it is open;
    ''' dgvEditor_CellEndEdit puts them back.
    ''' </summary>
    Private Sub dgvEditor_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvEditor.EditingControlShowing
        Try
            If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
                miUndo.ShortcutKeys = Keys.None
                miRedo.ShortcutKeys = Keys.None
                miDelete.ShortcutKeys = Keys.None
                miCut.ShortcutKeys = Keys.None
                miCopy.ShortcutKeys = Keys.None
                miUp.ShowShortcutKeys = False
                miDown.ShowShortcutKeys = False
                tsmiUndo.ShortcutKeys = Keys.None
                tsmiRedo.ShortcutKeys = Keys.None
                tsmiDelete.ShortcutKeys = Keys.None
                tsmiCut.ShortcutKeys = Keys.None
                tsmiCopy.ShortcutKeys = Keys.None
                tsmiUp.ShowShortcutKeys = False
                tsmiDown.ShowShortcutKeys = False
            End If
            If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then
                Dim cbo = DirectCast(e.Control, DataGridViewComboBoxEditingControl)
                ' Mono は編集開始時に現在の値を選択しないため、ここで選択する
                cbo.SelectedValue = dgvEditor.CurrentCell.Value
                ' Only the color combos (value member "name") are owner-drawn with a color swatch;
                ' other combos are switched back to normal drawing because the grid reuses one
                ' editing control.
                If cbo.ValueMember = "name" Then '色のコンボボックス
                    ' Removing before adding means the handler is attached once even though this
                    ' event fires every time the reused control is shown.
                    RemoveHandler cbo.DrawItem, AddressOf ColorCode_DrawItem  '重複してコールされない処理
                    cbo.DrawMode = DrawMode.OwnerDrawFixed
                    AddHandler cbo.DrawItem, AddressOf ColorCode_DrawItem
                Else
                    cbo.DrawMode = DrawMode.Normal
                End If
            End If
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Draws one color combo item: a 13 by 13 swatch in the item color near the left edge with a
    ''' black border, then the color name to its right.
    ''' </summary>
    Private Sub ColorCode_DrawItem(sender As Object, e As DrawItemEventArgs)
        Try
            ' Index -1 is raised when there is no item to draw, such as an empty edit area.
            If e.Index = -1 Then Return

            With DBObject
                Dim cbo = DirectCast(sender, DataGridViewComboBoxEditingControl)
                e.DrawBackground()
                ' The color name is read from row e.Index of "m_color", so that table's row order
                ' has to match the item order of the combo list.
                Dim row As DataRow = .exDataSet.Tables("m_color").Rows.Item(e.Index)
                Dim sb = New SolidBrush(Color.FromName(row("name")))
                Dim rc = New Rectangle(e.Bounds.Left + 3, e.Bounds.Top + 3, 13, 13)
                rc.Width = rc.Height
                e.Graphics.FillRectangle(sb, rc)
                sb.Dispose()
                e.Graphics.DrawRectangle(Pens.Black, rc)
                ' The text area is the item bounds moved right by its own height and narrowed by
                ' the same amount; with a 20 px high item the text starts 20 px in and is 20 px
                ' narrower.
                rc = e.Bounds
                rc.Width -= rc.Height
                rc.Offset(rc.Height, 0)
                Dim textColor As Color

                If (e.State And DrawItemState.Disabled) <> 0 Then
                    textColor = SystemColors.GrayText
                ElseIf (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    textColor = SystemColors.HighlightText
                Else
                    textColor = ForeColor
                End If

                Dim fontDefault As New Font(DefaultFont.FontFamily.Name, DefaultFont.Size, FontStyle.Regular)
                ' Clipping to the text area keeps a long name from drawing over the swatch.
                e.Graphics.SetClip(rc, Drawing2D.CombineMode.Replace)
                sb = New SolidBrush(textColor)
                e.Graphics.DrawString(row("name"), fontDefault, sb, rc)
                sb.Dispose()
                fontDefault.Dispose()
                e.Graphics.ResetClip()
                e.DrawFocusRectangle()
            End With
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Puts back the shortcuts removed while a text box was being edited, so menu keys work again
    ''' in the grid.
    ''' </summary>
    Private Sub dgvEditor_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEditor.CellEndEdit
        Try
            miUndo.ShortcutKeys = Keys.Control Or Keys.Z
            miRedo.ShortcutKeys = Keys.Control Or Keys.Y
            miDelete.ShortcutKeys = Keys.DELETE
            miCut.ShortcutKeys = Keys.Control Or Keys.X
            miCopy.ShortcutKeys = Keys.Control Or Keys.C
            miUp.ShowShortcutKeys = True
            miDown.ShowShortcutKeys = True
            tsmiUndo.ShortcutKeys = Keys.Control Or Keys.Z
            tsmiRedo.ShortcutKeys = Keys.Control Or Keys.Y
            tsmiDelete.ShortcutKeys = Keys.DELETE
            tsmiCut.ShortcutKeys = Keys.Control Or Keys.X
            tsmiCopy.ShortcutKeys = Keys.Control Or Keys.C
            tsmiUp.ShowShortcutKeys = True
            tsmiDown.ShowShortcutKeys = True
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves with the method chosen by PROTOCOL; a value other than the two handled leaves bRet
    ''' False, so nothing is written and no message is shown.
    ''' </summary>
    Private Sub tsbSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click, miSave.Click
        Try
            Dim mf As frmMain = clsShare.fnGetRootParent()
            ' Moving focus briefly to a box on the main form and back ends any open cell edit, so
            ' the value being typed is committed to "master" before the SQL is built.
            mf.tstbFocus.Visible = True
            mf.tstbFocus.Focus()
            mf.tstbFocus.Visible = False
            dgvEditor.Focus()

            Dim bRet As Boolean = False
            Select Case PROTOCOL
                Case "HTTP"
                    bRet = fnSaveHTTP()

                Case "SSH_SFTP"
                    bRet = fnSaveODBC()

            End Select

            If bRet Then
                clsCommon.fnShowMsgOnStatusBar(mf.tsslMsg, "保存しました。", Color.White, Color.RoyalBlue, 1000, False)

                'バックアップテーブル更新
                With DBObject
                    ' After a good save the backup becomes the saved data, so fnIsModify reports
                    ' no changes until the next edit.
                    If .exDataSet.Tables.Contains("master_backup") Then .exDataSet.Tables.Remove("master_backup")
                    Dim tblBackup As DataTable = .exDataSet.Tables("master").Copy()
                    tblBackup.TableName = "master_backup"
                    .exDataSet.Tables.Add(tblBackup)
                End With
            End If

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Replaces "new" ids, builds the full SQL batch and sends it with the single-argument
    ''' fnWriteDB; a failed write shows a message and returns False.
    ''' </summary>
    Private Function fnSaveHTTP() As Boolean
        Try
            Call fnSetNewKey()

            If fnWriteDB(fnCreateSQL()) = False Then
                Call clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            Return True
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same save as the HTTP path, but the batch runs in one ODBC transaction at ReadCommitted, so
    ''' a failed write is rolled back and leaves the tables as they were.
    ''' </summary>
    Private Function fnSaveODBC() As Boolean
        Dim cn As OdbcConnection = Nothing
        Try
            'コミットモードに切り替える
            cn = DBObject.exConnectionObject
            cn.Open()
            Dim transaction As OdbcTransaction = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Call fnSetNewKey()

            '全削除->INSERT
            Dim strSql As String = fnCreateSQL()
            ' The batch starts with the template's delete statements and then one insert per row,
            ' so a rollback here undoes the deletes as well.
            If fnWriteDB(transaction, strSql) = False Then
                transaction.Rollback()
                Call clsCommon.fnMsgBox("保存時にエラーが発生しました。", MsgBoxStyle.OkOnly, Nothing)
                Return False
            End If

            transaction.Commit()
            cn.Close()

            Return True
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return False
        Finally
            ' The connection is closed in every case, including after a commit that already closed
            ' it or an exception before the commit.
            If cn IsNot Nothing Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Gives every row whose key is still "new" (from fnInitRow or a paste with a clashing id) a
    ''' real id before the SQL is built. Each row is set before the next call to fnGetMaxCode, so
    ''' that call sees it, and several new rows get ids that keep counting up.
    ''' </summary>
    Private Sub fnSetNewKey()
        Try
            Dim strKey As String = ""
            Select Case m_strMenu
                Case "業務マスタ"
                    strKey = "work_id"
                Case "配置マスタ"
                    strKey = "position_id"
                Case "人員マスタ"
                    strKey = "staf_id"
                Case "救急マスタ"
                    strKey = "emergency_id"
            End Select
            With DBObject
                Dim rows() As DataRow = .exDataSet.Tables("master").Select($"{strKey} = 'new'")
                For Each row As DataRow In rows
                    row(strKey) = fnGetMaxCode(strKey)
                Next
            End With
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one SQL batch from the template of the current master. The template is split on ";":
    ''' the first two statements are copied once, and the third is filled in once for each row in
    ''' order_num order, with values quoted by fnEscapeSql.
    ''' </summary>
    Private Function fnCreateSQL() As String
        Try
            With DBObject
                Dim strTargetSQL As String = ""
                Select Case m_strMenu
                    Case "業務マスタ"
                        strTargetSQL = SQL_STRINGS("save_m_work.sql")
                    Case "配置マスタ"
                        strTargetSQL = SQL_STRINGS("save_m_position.sql")
                    Case "人員マスタ"
                        strTargetSQL = SQL_STRINGS("save_m_staf.sql")
                    Case "救急マスタ"
                        strTargetSQL = SQL_STRINGS("save_m_emergency.sql")
                End Select

                ' An empty filter with "order_num" as sort returns every current row in grid
                ' order; that order decides the new numbering below.
                Dim rows() As DataRow = .exDataSet.Tables("master").Select("", "order_num")

                strTargetSQL = fnRemoveComment(strTargetSQL)
                strTargetSQL = strTargetSQL.Replace("@hospital_id", HOSPITAL_ID)
                strTargetSQL = strTargetSQL.Replace("@sector_id", SECTOR_ID)
                ' Splitting on ";" needs at least three statements in the template and no
                ' semicolon inside any of them.
                Dim strSqls() As String = strTargetSQL.Split(";")
                Dim sb As New Text.StringBuilder
                sb.Append(strSqls(0))
                sb.Append(";")
                sb.Append(strSqls(1))
                sb.Append(";")
                ' Rows are renumbered 1, 2, 3… in sort order, both in the SQL and in the row
                ' itself, so gaps vanish on save; for example order_num 3, 7, 9 are written and
                ' kept as 1, 2, 3.
                Dim nOrderNum As Integer = 1 '順序番号
                Select Case m_strMenu
                    Case "業務マスタ"
                        For Each row As DataRow In rows
                            strTargetSQL = strSqls(2)
                            strTargetSQL = strTargetSQL.Replace("@work_id", fnEscapeSql(row("work_id")))
                            strTargetSQL = strTargetSQL.Replace("@work_name", fnEscapeSql(row("work_name")))
                            strTargetSQL = strTargetSQL.Replace("@cb_position_id", fnEscapeSql(row("cb_position_id")))
                            strTargetSQL = strTargetSQL.Replace("@fore_color", fnEscapeSql(row("fore_color")))
                            strTargetSQL = strTargetSQL.Replace("@back_color", fnEscapeSql(row("back_color")))
                            ' order_num is an Integer from the counter, so it is inserted without
                            ' escaping.
                            strTargetSQL = strTargetSQL.Replace("@order_num", nOrderNum)
                            strTargetSQL = strTargetSQL.Replace("@enabled", fnEscapeSql(row("enabled")))
                            sb.Append(strTargetSQL)
                            sb.Append(";")

                            '順序番号更新
                            row("order_num") = nOrderNum
                            nOrderNum += 1
                        Next
                    Case "配置マスタ"
                        For Each row As DataRow In rows
                            strTargetSQL = strSqls(2)
                            strTargetSQL = strTargetSQL.Replace("@position_id", fnEscapeSql(row("position_id")))
                            strTargetSQL = strTargetSQL.Replace("@long_name", fnEscapeSql(row("long_name")))
                            strTargetSQL = strTargetSQL.Replace("@short_name", fnEscapeSql(row("short_name")))
                            strTargetSQL = strTargetSQL.Replace("@column_num", fnEscapeSql(row("column_num")))
                            strTargetSQL = strTargetSQL.Replace("@category_id", fnEscapeSql(row("category_id")))
                            strTargetSQL = strTargetSQL.Replace("@pm_auto", fnEscapeSql(row("pm_auto")))
                            strTargetSQL = strTargetSQL.Replace("@holiday_error", fnEscapeSql(row("holiday_error")))
                            strTargetSQL = strTargetSQL.Replace("@weekday_error", fnEscapeSql(row("weekday_error")))
                            strTargetSQL = strTargetSQL.Replace("@staf_calc_target", fnEscapeSql(row("staf_calc_target")))
                            strTargetSQL = strTargetSQL.Replace("@order_num", nOrderNum)
                            strTargetSQL = strTargetSQL.Replace("@enabled", fnEscapeSql(row("enabled")))
                            strTargetSQL = strTargetSQL.Replace("@holiday_work", fnEscapeSql(row("holiday_work")))
                            ' The three longer night-shift placeholders are replaced before
                            ' "@night_shift", because "@night_shift_holiday" starts with
                            ' "@night_shift" and would otherwise be partly replaced.
                            strTargetSQL = strTargetSQL.Replace("@in_night_shift", fnEscapeSql(row("in_night_shift")))
                            strTargetSQL = strTargetSQL.Replace("@out_night_shift", fnEscapeSql(row("out_night_shift")))
                            strTargetSQL = strTargetSQL.Replace("@night_shift_holiday", fnEscapeSql(row("night_shift_holiday")))
                            strTargetSQL = strTargetSQL.Replace("@night_shift", fnEscapeSql(row("night_shift")))
                            strTargetSQL = strTargetSQL.Replace("@stand_by", fnEscapeSql(row("stand_by")))
                            strTargetSQL = strTargetSQL.Replace("@back_color", fnEscapeSql(row("back_color")))
                            strTargetSQL = strTargetSQL.Replace("@substitute_holiday", fnEscapeSql(row("substitute_holiday")))
                            sb.Append(strTargetSQL)
                            sb.Append(";")

                            '順序番号更新
                            row("order_num") = nOrderNum
                            nOrderNum += 1
                        Next
                    Case "人員マスタ"
                        For Each row As DataRow In rows
                            strTargetSQL = strSqls(2)
                            strTargetSQL = strTargetSQL.Replace("@staf_id", fnEscapeSql(row("staf_id")))
                            strTargetSQL = strTargetSQL.Replace("@long_name", fnEscapeSql(row("long_name")))
                            strTargetSQL = strTargetSQL.Replace("@short_name", fnEscapeSql(row("short_name")))
                            strTargetSQL = strTargetSQL.Replace("@top_text", fnEscapeSql(row("top_text")))
                            strTargetSQL = strTargetSQL.Replace("@care_target", fnEscapeSql(row("care_target")))
                            strTargetSQL = strTargetSQL.Replace("@order_num", nOrderNum)
                            strTargetSQL = strTargetSQL.Replace("@enabled", fnEscapeSql(row("enabled")))
                            sb.Append(strTargetSQL)
                            sb.Append(";")

                            '順序番号更新
                            row("order_num") = nOrderNum
                            nOrderNum += 1
                        Next
                    Case "救急マスタ"
                        For Each row As DataRow In rows
                            strTargetSQL = strSqls(2)
                            strTargetSQL = strTargetSQL.Replace("@emergency_id", fnEscapeSql(row("emergency_id")))
                            strTargetSQL = strTargetSQL.Replace("@long_name", fnEscapeSql(row("long_name")))
                            strTargetSQL = strTargetSQL.Replace("@short_name", fnEscapeSql(row("short_name")))
                            strTargetSQL = strTargetSQL.Replace("@order_num", nOrderNum)
                            sb.Append(strTargetSQL)
                            sb.Append(";")

                            '順序番号更新
                            row("order_num") = nOrderNum
                            nOrderNum += 1
                        Next
                End Select

                Return sb.ToString
            End With
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            ' An empty string on failure is what the save methods then pass on to fnWriteDB.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' SQL文字列に埋め込む値の単一引用符をエスケープ
    ''' </summary>
    Private Function fnEscapeSql(ByVal value As Object) As String
        ' Doubles each single quote so a value can sit inside a quoted SQL literal; "O'Neil"
        ' becomes "O''Neil".
        Return CStr(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Works out the next id for a master: takes the rows whose key is neither "new" nor empty,
    ''' sorted by that key, reads the third column (index 2) of the last one as an integer and adds
    ''' one, padded to three digits. If that value is 7 the result is "008"; with no such rows it is
    ''' "001".
    ''' </summary>
    Function fnGetMaxCode(ByVal strSort As String) As String
        Try
            ' The sort is on the key as text, so the last row is the largest only while all ids
            ' have the same width.
            Dim rows() As DataRow = DBObject.exDataSet.Tables("master").Select($"{strSort} <> 'new' and {strSort} <> ''", strSort)
            If rows.Length > 0 Then
                Dim nNum As Integer = Integer.Parse(rows(rows.Length - 1)(2))
                Return String.Format("{0:D3}", nNum + 1)
            Else
                Return "001"
            End If
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Asks whether to save when "master" differs from "master_backup". Returns No when there is
    ''' nothing to save, the user declines or the save worked, and Cancel when the user cancels or
    ''' the save fails.
    ''' </summary>
    Public Function fnIsModify() As DialogResult
        Try
            With DBObject
                If Not .exDataSet.Tables.Contains("master") Then Return DialogResult.No
                ' A count of 0 from fnIsModified means no difference from the last load or save,
                ' so no question is asked.
                If fnIsModified("master", "master_backup", "", Nothing) = 0 Then Return DialogResult.No

                Dim ret As DialogResult = clsCommon.fnMsgBox("編集中のデータを保存しますか？", MsgBoxStyle.YesNoCancel, Nothing)
                Select Case ret
                    Case DialogResult.Yes
                        Dim bRet As Boolean = False
                        Select Case PROTOCOL
                            Case "HTTP"
                                bRet = fnSaveHTTP()

                            Case "SSH_SFTP"
                                bRet = fnSaveODBC()

                        End Select

                        ' A failed save turns into Cancel so the edits stay open instead of being
                        ' lost.
                        If bRet = False Then Return DialogResult.Cancel
                        Return DialogResult.No
                    Case DialogResult.No
                        Return DialogResult.No
                    Case DialogResult.Cancel
                        Return DialogResult.Cancel
                End Select
            End With
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try

        ' Reached after an exception, or when the dialog gives a result other than the three
        ' handled.
        Return DialogResult.No
    End Function

    ''' <summary>
    ''' Steps back one snapshot; at index 0 the grid already shows the loaded data and there is
    ''' nothing to undo.
    ''' </summary>
    Private Sub tsmiUndo_Click(sender As Object, e As EventArgs) Handles tsbUndo.Click, tsmiUndo.Click, miUndo.Click
        Try
            If m_nUndoRedoIndex = 0 Then Exit Sub

            ' The "order_num" argument is passed so the restored data is handled by the same sort
            ' order that the grid view uses.
            fnUndoRedo(dgvEditor, "master", -1, m_nUndoRedoIndex, "order_num")
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub tsmiRedo_Click(sender As Object, e As EventArgs) Handles tsbRedo.Click, tsmiRedo.Click, miRedo.Click
        Try
            With DBObject
                Dim strTable As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
                ' Redo needs the snapshot after the current one, e.g. "TBL_00003" when the index
                ' is 2.
                If Not .exDataSet.Tables.Contains(strTable) Then Exit Sub
                fnUndoRedo(dgvEditor, "master", 1, m_nUndoRedoIndex, "order_num")
            End With
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends a default row; fnInitRow gives it the highest order_num plus one, so the sorted view
    ''' puts it last, which is why the last grid row is selected.
    ''' </summary>
    Private Sub miAddNew_Click(sender As Object, e As EventArgs) Handles miAddNew.Click, tsbAddNew.Click, tsmiAddNew.Click
        Try
            With DBObject
                Dim newRow As DataRow = .exDataSet.Tables("master").NewRow()
                Call fnInitRow(newRow)

                .exDataSet.Tables("master").Rows.Add(newRow)

                dgvEditor.FirstDisplayedScrollingRowIndex = dgvEditor.Rows.Count - 1 '最終行へ移動
                dgvEditor.CurrentCell = dgvEditor.Rows(dgvEditor.Rows.Count - 1).Cells(0)
                ' Scrolling is set again if the cell is still off screen, for when the first
                ' scroll call did not bring it into view.
                If dgvEditor.CurrentCell.Displayed = False Then dgvEditor.FirstDisplayedScrollingRowIndex = dgvEditor.CurrentCell.RowIndex

                fnUndoRedoBuffer(dgvEditor, "master", m_nUndoRedoIndex)

                Call fnSetColor()
            End With
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a default row at the first selected cell's row: the new row takes that row's
    ''' order_num and every row with an equal or higher order_num moves down by one. With the
    ''' selected row at 4, rows 4, 5, 6 become 5, 6, 7 and the new row is 4.
    ''' </summary>
    Private Sub miInsertNew_Click(sender As Object, e As EventArgs) Handles miInsertNew.Click, tsbInsertNew.Click, tsmiInsertNew.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Exit Sub

            With DBObject
                Dim newRow As DataRow = .exDataSet.Tables("master").NewRow()
                Call fnInitRow(newRow)

                Dim row As DataRow
                Dim nIndex As Integer = dgvEditor.SelectedCells(0).RowIndex
                row = CType(dgvEditor.Rows(nIndex).DataBoundItem, DataRowView).Row
                newRow.Item("order_num") = row("order_num")

                ' The number is put straight into the filter text; order_num is numeric, so no
                ' quoting is needed.
                Dim rows() As DataRow = .exDataSet.Tables("master").Select($"order_num >= {row("order_num")}", "order_num")
                For Each a_row As DataRow In rows
                    row = a_row
                    row("order_num") += 1
                Next

                .exDataSet.Tables("master").Rows.Add(newRow)

                ' After the shift the new row sits at the old index, so selecting nIndex selects
                ' the inserted row.
                dgvEditor.CurrentCell = dgvEditor.Rows(nIndex).Cells(0)
                If dgvEditor.CurrentCell.Displayed = False Then dgvEditor.FirstDisplayedScrollingRowIndex = dgvEditor.CurrentCell.RowIndex

                fnUndoRedoBuffer(dgvEditor, "master", m_nUndoRedoIndex)

                Call fnSetColor()
            End With
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends rows from tab-separated clipboard text, one line per row in the column order of the
    ''' grid, as produced by miCopy_Click.
    ''' </summary>
    Private Sub miAddCopyRow_Click(sender As Object, e As EventArgs) Handles miAddCopyRow.Click, tsbAddCopyRow.Click, tsmiAddCopyRow.Click
        Try
            ' Line feeds are dropped and the text is split on carriage returns, so both CRLF and
            ' CR line ends work; a trailing line break gives an empty last line, which fails the
            ' column count check and ends the loop.
            Dim strPastes() As String = Clipboard.GetText.Replace(vbLf, "").Split(vbCr)
            With DBObject
                ' The row count before pasting is the index of the first pasted row, used to
                ' select it afterwards.
                Dim nRowCount As Integer = dgvEditor.Rows.Count 'カーソル位置移動用
                For Each strPaste As String In strPastes
                    If Not fnCheckPasteFormat(strPaste) Then
                        Exit Sub
                    End If
                    Dim strCells() As String = strPaste.Split(vbTab)
                    ' A line whose field count differs from the grid's column count stops the
                    ' paste.
                    If dgvEditor.Columns.Count <> strCells.Length Then Exit Sub
                    Dim newRow As DataRow = .exDataSet.Tables("master").NewRow()
                    Call fnInitRow(newRow)

                    Dim nColumn As Integer = 0
                    For Each strCell As String In strCells
                        Select Case dgvEditor.Columns(nColumn).DataPropertyName
                            Case "position_id", "work_id", "staf_id", "emergency_id" 'プライマリーキー
                                ' A pasted id is kept only if no row already has it; otherwise the
                                ' row keeps "new" from fnInitRow and gets a fresh id on save.
                                If .exDataSet.Tables("master").Select($"{dgvEditor.Columns(nColumn).DataPropertyName} = '{strCell.Replace("'", "''")}'").Length = 0 Then newRow(dgvEditor.Columns(nColumn).DataPropertyName) = strCell
                            Case "category_id"
                                ' Copy takes displayed values, so a category arrives as its name
                                ' and is looked up in "m_category" to get back its id; an unknown
                                ' name leaves the id empty.
                                Dim rows() As DataRow = .exDataSet.Tables("m_category").Select($"category_name = '{strCell.Replace("'", "''")}'") 'キーを取得する
                                If rows.Length > 0 Then
                                    newRow(dgvEditor.Columns(nColumn).DataPropertyName) = rows(0).Item("category_id")
                                Else
                                    newRow(dgvEditor.Columns(nColumn).DataPropertyName) = ""
                                End If
                            Case "cb_position_id"
                                ' The position combo shows long_name, so the pasted name is turned
                                ' back into a position_id through "m_position"; an unknown name
                                ' leaves it empty.
                                Dim rows() As DataRow = .exDataSet.Tables("m_position").Select($"long_name = '{strCell.Replace("'", "''")}'") 'キーを取得する
                                If rows.Length > 0 Then
                                    newRow(dgvEditor.Columns(nColumn).DataPropertyName) = rows(0).Item("position_id")
                                Else
                                    newRow(dgvEditor.Columns(nColumn).DataPropertyName) = ""
                                End If
                            Case "pm_auto", "enabled", "holiday_error", "weekday_error", "staf_calc_target", "care_target",
                                 "holiday_work", "night_shift", "in_night_shift", "out_night_shift", "night_shift_holiday",
                                 "stand_by", "substitute_holiday"
                                ' Only the exact text "True" gives True; any other text, including
                                ' "true", gives False.
                                newRow(dgvEditor.Columns(nColumn).DataPropertyName) = IIf(strCell = "True", True, False)
                            ' order_num keeps the value from fnInitRow so pasted rows go after all
                            ' others; column_num keeps its default.
                            Case "column_num", "order_num" '列番号、順序番号は無視
                            Case Else
                                newRow(dgvEditor.Columns(nColumn).DataPropertyName) = strCell
                        End Select
                        nColumn += 1
                    Next

                    .exDataSet.Tables("master").Rows.Add(newRow)
                Next
                dgvEditor.CurrentCell = dgvEditor.Rows(nRowCount).Cells(0)
                If dgvEditor.CurrentCell.Displayed = False Then dgvEditor.FirstDisplayedScrollingRowIndex = dgvEditor.CurrentCell.RowIndex

                fnUndoRedoBuffer(dgvEditor, "master", m_nUndoRedoIndex)

                Call fnSetColor()
            End With
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts clipboard rows at the first selected cell's row. Existing rows from that order_num
    ''' onward are first moved down by the number of lines, then each pasted row takes the next free
    ''' number in the gap. With the selected row at 5 and three lines, rows 5 and up move by 3 and
    ''' the pasted rows get 5, 6, 7.
    ''' </summary>
    Private Sub miInsertCopyRow_Click(sender As Object, e As EventArgs) Handles miInsertCopyRow.Click, tsbInsertCopyRow.Click, tsmiInsertCopyRow.Click
        Try
            If Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0 Then Exit Sub 'テキストデータがないときは中止
            Dim strPastes() As String = Clipboard.GetText.Replace(vbLf, "").Split(vbCr)

            With DBObject
                Dim nIndex As Integer = dgvEditor.SelectedCells(0).RowIndex
                Dim row = CType(dgvEditor.Rows(nIndex).DataBoundItem, DataRowView).Row
                Dim nOrder As Integer = row("order_num")
                Dim rows() As DataRow = .exDataSet.Tables("master").Select($"order_num >= {nOrder}", "order_num")
                For Each a_row As DataRow In rows
                    row = a_row
                    ' The shift uses the count of all lines, including an empty trailing one, so
                    ' the gap can be one wider than the number of rows pasted.
                    row("order_num") += strPastes.Length
                Next

                For Each strPaste As String In strPastes
                    If Not fnCheckPasteFormat(strPaste) Then
                        Exit Sub
                    End If
                    Dim strCells() As String = strPaste.Split(vbTab)
                    If dgvEditor.Columns.Count <> strCells.Length Then Exit Sub
                    Dim newRow As DataRow = .exDataSet.Tables("master").NewRow()
                    Call fnInitRow(newRow)

                    Dim nColumn As Integer = 0
                    For Each strCell As String In strCells
                        Select Case dgvEditor.Columns(nColumn).DataPropertyName
                            Case "position_id", "work_id", "staf_id", "emergency_id" 'プライマリーキー
                                ' The same rows variable is reused for the lookups; the shift loop
                                ' above has already finished with it.
                                rows = .exDataSet.Tables("master").Select($"{dgvEditor.Columns(nColumn).DataPropertyName} = '{strCell.Replace("'", "''")}'")
                                If rows.Length = 0 Then newRow(dgvEditor.Columns(nColumn).DataPropertyName) = strCell
                            Case "category_id"
                                rows = .exDataSet.Tables("m_category").Select($"category_name = '{strCell.Replace("'", "''")}'") 'キーを取得する
                                If rows.Length > 0 Then
                                    newRow(dgvEditor.Columns(nColumn).DataPropertyName) = rows(0).Item("category_id")
                                Else
                                    newRow(dgvEditor.Columns(nColumn).DataPropertyName) = ""
                                End If
                            Case "cb_position_id"
                                rows = .exDataSet.Tables("m_position").Select($"long_name = '{strCell.Replace("'", "''")}'") 'キーを取得する
                                If rows.Length > 0 Then
                                    newRow(dgvEditor.Columns(nColumn).DataPropertyName) = rows(0).Item("position_id")
                                Else
                                    newRow(dgvEditor.Columns(nColumn).DataPropertyName) = ""
                                End If
                            Case "pm_auto", "enabled", "holiday_error", "weekday_error", "staf_calc_target", "care_target",
                                 "holiday_work", "night_shift", "in_night_shift", "out_night_shift", "night_shift_holiday",
                                 "stand_by", "substitute_holiday"
                                newRow(dgvEditor.Columns(nColumn).DataPropertyName) = IIf(strCell = "True", True, False)
                            Case "order_num"
                                ' Unlike appending, the pasted order_num column is replaced with
                                ' the gap position, so pasted rows sit in order where the
                                ' selection was.
                                newRow(dgvEditor.Columns(nColumn).DataPropertyName) = nOrder
                            Case "column_num" '列番号は無視
                            Case Else
                                newRow(dgvEditor.Columns(nColumn).DataPropertyName) = strCell
                        End Select
                        nColumn += 1
                    Next

                    .exDataSet.Tables("master").Rows.Add(newRow)
                    nOrder += 1
                Next
                ' The first pasted row now has the old selected row's order_num, so it appears at
                ' nIndex and is selected.
                dgvEditor.CurrentCell = dgvEditor.Rows(nIndex).Cells(0)
                If dgvEditor.CurrentCell.Displayed = False Then dgvEditor.FirstDisplayedScrollingRowIndex = dgvEditor.CurrentCell.RowIndex

                fnUndoRedoBuffer(dgvEditor, "master", m_nUndoRedoIndex)

                Call fnSetColor()
            End With
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the row's fore_color and back_color names to the name cells of every grid row; only
    ''' the work and position masters have color columns, so the other menus are left unstyled.
    ''' </summary>
    Private Sub fnSetColor()
        Select Case m_strMenu
            Case "業務マスタ"
                For Each row As DataGridViewRow In dgvEditor.Rows
                    row.Cells("work_name").Style.ForeColor = Color.FromName(row.Cells("fore_color").Value)
                    row.Cells("work_name").Style.BackColor = Color.FromName(row.Cells("back_color").Value)
                Next
            Case "配置マスタ"
                For Each row As DataGridViewRow In dgvEditor.Rows
                    row.Cells("long_name").Style.BackColor = Color.FromName(row.Cells("back_color").Value)
                    row.Cells("short_name").Style.BackColor = Color.FromName(row.Cells("back_color").Value)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Cut is a copy followed by a delete of the same selection, so it records one undo snapshot,
    ''' from the delete.
    ''' </summary>
    Private Sub miCut_Click(sender As Object, e As EventArgs) Handles miCut.Click, tsbCut.Click, tsmiCut.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Exit Sub
            ' Mono では SendKeys が届かないため、コピーと削除を直接呼ぶ
            miCopy_Click(sender, e) 'コピー
            miDelete_Click(sender, e) 'DEL
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub miCopy_Click(sender As Object, e As EventArgs) Handles miCopy.Click, tsbCopy.Click, tsmiCopy.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Exit Sub
            ' Mono の DataGridView は Ctrl+C を処理せずチェックボックスも写さないため、選択行の表示値をタブ区切りで写す
            Clipboard.SetText(String.Join(vbCrLf, From row As DataGridViewRow In dgvEditor.Rows Where row.Selected Select String.Join(vbTab, From cell As DataGridViewCell In row.Cells Select CStr(cell.FormattedValue)))) 'コピー
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every row that has a selected cell, then selects the row above the first removed
    ''' one. With rows 3 and 4 selected, row 2 is current afterwards; with row 0 selected, the new
    ''' row 0 is current.
    ''' </summary>
    Private Sub miDelete_Click(sender As Object, e As EventArgs) Handles miDelete.Click, tsbDelete.Click, tsmiDelete.Click
        Try
            If dgvEditor.SelectedCells.Count = 0 Then Exit Sub

            Dim nRemoveRow As Integer = dgvEditor.Rows.Count - 1
            For Each cell As DataGridViewCell In dgvEditor.SelectedCells
                ' Finds the smallest selected row index, starting from the last row.
                nRemoveRow = IIf(nRemoveRow > cell.RowIndex, cell.RowIndex, nRemoveRow)
            Next

            ' Rows are collected before deleting because each Delete changes the view and the grid
            ' row indexes.
            Dim hsRows As Hashtable = fnGetSelectedRows()
            For Each row As DataRow In hsRows.Values
                ' Delete marks the row as deleted; the DataView stops showing it, and it drops out
                ' of the next save and the change check against the backup.
                row.Delete()
            Next

            If dgvEditor.Rows.Count <> 0 Then
                If nRemoveRow <> 0 Then nRemoveRow -= 1
                dgvEditor.CurrentCell = dgvEditor.Rows(nRemoveRow).Cells(0)
                If dgvEditor.CurrentCell.Displayed = False Then dgvEditor.FirstDisplayedScrollingRowIndex = dgvEditor.CurrentCell.RowIndex
            End If

            fnUndoRedoBuffer(dgvEditor, "master", m_nUndoRedoIndex)
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the single selected row up by swapping order_num with the row above; the sorted view
    ''' then reorders the grid. With the selected row at 4 and the one above at 3, they become 3 and
    ''' 4.
    ''' </summary>
    Private Sub tsbUp_Click(sender As Object, e As EventArgs) Handles tsbUp.Click, tsmiUp.Click, miUp.Click
        Try
            Dim hsRows As Hashtable = fnGetSelectedRows()
            ' The move works on exactly one row; cells from several rows, or none, do nothing.
            If hsRows.Count <> 1 Then Exit Sub

            Dim nKey As Integer = hsRows.Keys(0)
            If nKey = 0 Then Return '先頭行のとき中止
            Dim prevRow As DataRow = CType(dgvEditor.Rows(nKey).DataBoundItem, DataRowView).Row
            Dim nextRow As DataRow = CType(dgvEditor.Rows(nKey - 1).DataBoundItem, DataRowView).Row
            ' The swap adds and subtracts one, which gives a true swap only while the two rows'
            ' order_num values are consecutive, as after a load, a save or the insert handlers.
            prevRow("order_num") -= 1
            nextRow("order_num") += 1

            fnUndoRedoBuffer(dgvEditor, "master", m_nUndoRedoIndex)
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the single selected row down by the same ±1 swap of order_num with the row below.
    ''' </summary>
    Private Sub tsbDown_Click(sender As Object, e As EventArgs) Handles tsbDown.Click, tsmiDown.Click, miDown.Click
        Try
            Dim hsRows As Hashtable = fnGetSelectedRows()
            If hsRows.Count <> 1 Then Exit Sub

            Dim nKey As Integer = hsRows.Keys(0)
            ' The last grid row has no row below to swap with.
            If nKey = dgvEditor.Rows.Count - 1 Then Return '最終行のとき中止
            Dim prevRow As DataRow = CType(dgvEditor.Rows(nKey).DataBoundItem, DataRowView).Row
            Dim nextRow As DataRow = CType(dgvEditor.Rows(nKey + 1).DataBoundItem, DataRowView).Row
            prevRow("order_num") += 1
            nextRow("order_num") -= 1

            fnUndoRedoBuffer(dgvEditor, "master", m_nUndoRedoIndex)
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' コピーした行が正しい書式であるかをチェック
    ''' </summary>
    ''' <param name="strPasteLine"></param>
    ''' <returns></returns>
    Private Function fnCheckPasteFormat(strPasteLine As String) As Boolean
        Try
            Dim cells() As String = strPasteLine.Split(vbTab)

            Dim nColumn As Integer = 0

            Dim bErr As Boolean = False

            Return True
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return False
        End Try
    End Function

    Private Sub fnInitRow(newRow As DataRow)
        Try
            Dim rows() As DataRow = DBObject.exDataSet.Tables("master").Select("", "order_num")
            Dim nOrder As Integer = 1
            If rows.Length > 0 Then
                nOrder = rows(rows.Length - 1)("order_num") + 1
            End If

            newRow("hospital_id") = HOSPITAL_ID
            newRow("sector_id") = SECTOR_ID
            newRow("order_num") = nOrder

            Select Case m_strMenu
                Case "業務マスタ"
                    newRow("work_id") = "new"
                    newRow("work_name") = "新しい項目"
                    newRow("cb_position_id") = ""
                    newRow("fore_color") = "Black"
                    newRow("back_color") = "White"
                    newRow("enabled") = True
                Case "配置マスタ"
                    newRow("position_id") = "new"
                    newRow("long_name") = "新しい項目"
                    newRow("short_name") = ""
                    newRow("column_num") = 1
                    newRow("category_id") = ""
                    newRow("pm_auto") = False
                    newRow("holiday_error") = False
                    newRow("weekday_error") = False
                    newRow("staf_calc_target") = False
                    newRow("enabled") = True
                    newRow("holiday_work") = False
                    newRow("night_shift") = False
                    newRow("in_night_shift") = False
                    newRow("out_night_shift") = False
                    newRow("night_shift_holiday") = False
                    newRow("stand_by") = False
                    newRow("back_color") = "White"
                    newRow("substitute_holiday") = False
                Case "人員マスタ"
                    newRow("staf_id") = "new"
                    newRow("long_name") = ""
                    newRow("short_name") = "新しい項目"
                    newRow("top_text") = "あ"
                    newRow("care_target") = True
                    newRow("enabled") = True
                Case "救急マスタ"
                    newRow("emergency_id") = "new"
                    newRow("long_name") = "新しい項目"
                    newRow("short_name") = ""
            End Select
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Maps each grid row index that has a selected cell to its bound DataRow; several selected
    ''' cells in one row give one entry, keyed by the row index.
    ''' </summary>
    Private Function fnGetSelectedRows() As Hashtable
        Try
            Dim hsRow As New Hashtable
            For Each cell As DataGridViewCell In dgvEditor.SelectedCells
                ' The grid is bound to a DataView, so each row's bound item is a DataRowView
                ' wrapping the DataRow.
                Dim row As DataRow = CType(dgvEditor.Rows(cell.RowIndex).DataBoundItem, DataRowView).Row
                hsRow(cell.RowIndex) = row
            Next

            Return hsRow
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, Me.GetType.Name & "." & MethodInfo.GetCurrentMethod.Name, True, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets the Edit menu items when the menu opens, with the same rules the timer uses for the
    ''' toolbar buttons.
    ''' </summary>
    Private Sub miEdit_DropDownOpened(sender As Object, e As EventArgs) Handles miEdit.DropDownOpened
        miCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miInsertNew.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miAddCopyRow.Enabled = IIf(Clipboard.ContainsText = False, False, True)
        miInsertCopyRow.Enabled = IIf(Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        miDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        miUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)
        With DBObject
            Dim strTable As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
            miRedo.Enabled = .exDataSet.Tables.Contains(strTable)
        End With
    End Sub

    ''' <summary>
    ''' Sets the context menu items when it opens, with the same rules as the Edit menu and the
    ''' toolbar.
    ''' </summary>
    Private Sub cmsEdit_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsEdit.Opening
        tsmiCopy.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiInsertNew.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiAddCopyRow.Enabled = IIf(Clipboard.ContainsText = False, False, True)
        tsmiInsertCopyRow.Enabled = IIf(Clipboard.ContainsText = False OrElse dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiDelete.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiCut.Enabled = IIf(dgvEditor.SelectedCells.Count = 0, False, True)
        tsmiUndo.Enabled = IIf(m_nUndoRedoIndex = 0, False, True)
        With DBObject
            Dim strTable As String = String.Format("TBL_{0:D5}", m_nUndoRedoIndex + 1)
            tsmiRedo.Enabled = .exDataSet.Tables.Contains(strTable)
        End With
    End Sub
End Class
