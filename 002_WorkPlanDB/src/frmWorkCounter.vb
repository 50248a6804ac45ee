' Shows, for each position and half-day, how many year-plan entries fall in each month, and flags
' months whose count exceeds the position's column_num. fnUpdate groups work names from m_work by
' cb_position_id into m_htSQL, rebuilds the plan_count table and grid columns in April-to-March
' order, and seeds one AM and one PM row per position. It then calls fnCalcCount for every month
' and half. fnCalcCount reads m_htSQL to count matching d_year_plan cells, so m_htSQL must be
' filled first. dgvEditor_CellPainting draws the cells itself and relies on the AM-then-PM row
' pairing and on the four fixed columns at the front of plan_count.
Imports WeifenLuo.WinFormsUI.Docking
Imports shareLib.clsDefines
Imports shareLib.clsCommon
Imports shareLib.clsUIUtil

Public Class frmWorkCounter
    Private m_strDate As String = ""
    Private m_nUndoRedoIndex As Integer = 0
    ''' <summary>
    ''' Maps each cb_position_id to a comma-separated list of its quoted work names; fnUpdate fills
    ''' it and fnCalcCount uses it as an IN list.
    ''' </summary>
    Private m_htSQL As New Hashtable()

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        '' DataGridViewの設定
        Clipboard.Clear()
        dgvEditor.DataSource = Nothing

        '年を取得
        Me.m_strDate = Now.Date.ToString("yyyy")

        Dim frmMainDummy = TryCast(fnGetRootParent(), frmMain)

        fnChangeFont(Me, frmMainDummy.Font.FontFamily.Name, 9.0F, FontStyle.Regular)

        dgvEditor.EnableHeadersVisualStyles = False
        dgvEditor.ColumnHeadersDefaultCellStyle.BackColor = Color.LightSkyBlue

        ' Columns are built by hand in fnUpdate, so auto-generation stays off to keep short_name,
        ' position_id and the other fixed table columns out of the grid.
        dgvEditor.AutoGenerateColumns = False

    End Sub

    ''' <summary>
    ''' フォームクローズイベント
    ''' </summary>
    Private Sub frmfrmWorkCounter_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim objDB = clsInterface.DBObject   '派生クラスを返す
            fnCleanupTables({"plan_count"})   'UPDATE用に使用したテーブル
            fnClearUndoRedoTable()  'UndoRedoテーブルをクリア
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, MyClass.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' 勤務表を更新
    ''' </summary>
    Sub fnUpdate()

        Try
            'カーソルを待機カーソルにする
            Me.Cursor = Cursors.WaitCursor

            Dim objDB = clsInterface.DBObject   'shareLibのインターフェースの参照を返す

            ' Sorting by position then work_id makes each position's names concatenate in work_id
            ' order.
            Dim drs = objDB.exDataSet.Tables("m_work").Select(filterExpression:="", sort:="cb_position_id, work_id")
            m_htSQL.Clear()
            For Each dr In drs
                If Not m_htSQL.ContainsKey(dr("cb_position_id")) Then
                    ' Single quotes are doubled so each name is a valid filter literal; e.g. works
                    ' A and B'C under one position give 'A', 'B''C'.
                    m_htSQL(dr("cb_position_id")) = "'" & dr("work_name").ToString().Replace("'", "''") & "'"
                Else
                    m_htSQL(dr("cb_position_id")) += ", '" & dr("work_name").ToString().Replace("'", "''") & "'"
                End If
            Next

            ''DataGridViewの再構築
            dgvEditor.DataSource = Nothing

            dgvEditor.Columns.Clear()

            ' Dropping and re-adding the table lets fnUpdate run repeatedly without duplicate
            ' columns or stale rows.
            If objDB.exDataSet.Tables.Contains("plan_count") Then
                objDB.exDataSet.Tables.Remove("plan_count")
            End If
            objDB.exDataSet.Tables.Add("plan_count")
            objDB.exDataSet.Tables("plan_count").Columns.Add("short_name")
            objDB.exDataSet.Tables("plan_count").Columns.Add("column_num")
            objDB.exDataSet.Tables("plan_count").Columns.Add("position_id")
            objDB.exDataSet.Tables("plan_count").Columns.Add("am_pm")

            ' iIndex 4..15 maps to months 4..12 and then 1..3 (13→1, 14→2, 15→3), so the columns
            ' run April to March. The four fixed columns were added first, so grid column k binds
            ' to table column k + 4, which CellPainting depends on.
            For iIndex As Integer = 4 To 15

                Dim nHalfYearIndex As Integer = IIf(iIndex > 12, iIndex - 12, iIndex)

                Dim objColumn As New DataGridViewTextBoxColumn
                objColumn.DefaultCellStyle.BackColor = SystemColors.Window
                objColumn.Name = String.Format("c{0}", nHalfYearIndex)
                objColumn.DataPropertyName = objColumn.Name
                objColumn.HeaderText = nHalfYearIndex.ToString() & "月"
                objColumn.Width = 22
                objColumn.Resizable = DataGridViewTriState.NotSet
                objColumn.SortMode = DataGridViewColumnSortMode.NotSortable
                dgvEditor.Columns.Add(objColumn)

                objDB.exDataSet.Tables("plan_count").Columns.Add(objColumn.Name)
            Next

            ' Only enabled positions in category '003' with a nonzero column_num get rows, in
            ' order_num order.
            Dim drsm_position = objDB.exDataSet.Tables("m_position").Select(filterExpression:="enabled = True And column_num <> 0 and category_id = '003'", sort:="order_num")
            For Each drm_position In drsm_position

                ' Each position gets an AM row (1) followed by a PM row (2), so even grid rows are
                ' AM and odd rows are PM, as the painter assumes.
                For nAMPM As Integer = 1 To 2

                    Dim rowNew As DataRow = objDB.exDataSet.Tables("plan_count").NewRow()
                    objDB.exDataSet.Tables("plan_count").Rows.Add(rowNew)
                    rowNew("short_name") = drm_position("short_name")
                    rowNew("column_num") = Integer.Parse(drm_position("column_num"))
                    rowNew("position_id") = drm_position("position_id")
                    rowNew("am_pm") = nAMPM
                    For nMonth As Integer = 1 To 12
                        ' Zero start values make months with no match show a count of zero, and
                        ' they keep Integer.Parse in the painter working.
                        rowNew(String.Format("c{0}", nMonth)) = 0
                    Next

                Next
            Next

            For nAMPM As Integer = 1 To 2
                For nMonth As Integer = 1 To 12
                    fnCalcCount(nMonth, nAMPM)
                Next
            Next

            ' Accepting changes marks the computed counts as unchanged in the table.
            objDB.exDataSet.Tables("plan_count").AcceptChanges()
            dgvEditor.ColumnHeadersHeight = 32
            dgvEditor.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvEditor.RowHeadersWidth = 120
            dgvEditor.RowTemplate.Height = 22
            dgvEditor.DataSource = New DataView(objDB.exDataSet.Tables("plan_count"))
            ' The grid cannot be edited by the user, only through code.
            dgvEditor.EditMode = DataGridViewEditMode.EditProgrammatically
            dgvEditor.CurrentCell = Nothing
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, MyClass.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        Finally
            'カーソルを元に戻す
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Counts, for one month and half-day, the d_year_plan rows whose month cell holds any work
    ''' name of a position, and stores the count in that position's plan_count row.
    ''' </summary>
    Sub fnCalcCount(ByVal nMonth As Integer, ByVal nAMPM As Integer)
        Try
            Dim objDB = clsInterface.DBObject   'shareLibのインターフェースの参照を返す

            Dim strField As String = String.Format("count(c{0})", nMonth)
            For Each strKey As String In m_htSQL.Keys
                ' E.g. month 5, am_pm 1 and a key with names A and B'C give "c5 in ('A', 'B''C')
                ' and am_pm = 1".
                Dim strFilter As String = String.Format("c{0} in ({1}) and am_pm = {2}", nMonth, m_htSQL(strKey).ToString(), nAMPM)
                Dim nCount As Integer = objDB.exDataSet.Tables("d_year_plan").Compute(strField, strFilter)

                Dim strSelect As String = String.Format("position_id = '{0}' and am_pm = {1}", strKey, nAMPM)
                Dim drs = objDB.exDataSet.Tables("plan_count").Select(strSelect)
                ' A key has no plan_count row when fnUpdate filtered its position out; such counts
                ' are dropped.
                If drs.Length > 0 Then
                    drs(0)(String.Format("c{0}", nMonth)) = nCount
                End If
            Next
        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, MyClass.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' セルペイントイベント
    ''' </summary>
    Private Sub dgvEditor_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles dgvEditor.CellPainting
        ' Every row header and data cell is drawn here, and e.Handled suppresses the default
        ' painting; column headers (row -1) return early and keep the default drawing.
        Try
            Dim frmMainDummy = TryCast(fnGetRootParent(), frmMain)
            If frmMainDummy Is Nothing Then
                Exit Sub
            End If

            If e.RowIndex = -1 Then Exit Sub    '行インデックスがマイナスの時は処理を行わない

            Dim drGrid As DataRow = CType(CType(dgvEditor.Rows(e.RowIndex).DataBoundItem, DataRowView).Row, DataRow)
            ' The two row headers of a position are drawn as one block: the AM row shows
            ' short_name and the PM row shows column_num in parentheses. Horizontal lines are
            ' drawn only on the outer edges of the pair.
            If e.ColumnIndex = -1 Then  '列インデックスがマイナスの時
                Dim rcBounds As Rectangle = e.CellBounds

                '塗りつぶし
                e.Graphics.FillRectangle(Brushes.Honeydew, rcBounds)

                ' Narrowing by 28 px leaves a strip on the right for the AM/PM label, which is
                ' drawn in the full cell bounds.
                rcBounds.Width -= 28

                '左横罫線
                e.Graphics.DrawLine(Pens.Gray, rcBounds.Left, rcBounds.Top, rcBounds.Left, rcBounds.Bottom)

                '右横罫線
                e.Graphics.DrawLine(Pens.Gray, rcBounds.Right, rcBounds.Top, rcBounds.Right, rcBounds.Bottom)

                e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Bottom)

                If e.RowIndex Mod 2 = 0 Then
                    e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)

                    'ポジション名
                    fnDrawString(e.Graphics, CType(drGrid.Item("short_name"), String), Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rcBounds, 9.0F, True)

                    fnDrawString(e.Graphics, "ＡＭ", Color.Black, StringAlignment.Far, StringAlignment.Far, 0, e.CellBounds, 9.0F, True)
                Else
                    '右横罫線
                    e.Graphics.DrawLine(Pens.Gray, rcBounds.Right, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
                    'ポジション数
                    fnDrawString(e.Graphics, "( " & drGrid.Item("column_num").ToString & " )", Color.Black, StringAlignment.Center, StringAlignment.Center, 0, rcBounds, 9.0F, True)

                    fnDrawString(e.Graphics, "ＰＭ", Color.Black, StringAlignment.Far, StringAlignment.Far, 0, e.CellBounds, 9.0F, True)

                    e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Bottom, e.CellBounds.Right, e.CellBounds.Bottom)
                End If
            Else
                Dim drawForeColor As Color = Color.Black
                Dim drawBackgroundColor As Brush = Brushes.White
                If e.RowIndex Mod 2 = 0 Then drawBackgroundColor = Brushes.Ivory

                ' A count above column_num is shown white on red; e.g. column_num 2 with 3
                ' matching entries turns the cell red.
                If Integer.Parse(drGrid.Item("column_num")) < Integer.Parse(drGrid.Item(e.ColumnIndex + 4)) Then
                    drawForeColor = Color.White
                    drawBackgroundColor = Brushes.Red
                End If

                e.Graphics.FillRectangle(drawBackgroundColor, e.CellBounds)
                e.Graphics.DrawRectangle(Pens.LightGray, e.CellBounds)

                ' Zero counts are left blank.
                If Integer.Parse(drGrid.Item(e.ColumnIndex + 4)) > 0 Then

                    fnDrawString(e.Graphics, drGrid.Item(e.ColumnIndex + 4).ToString(), drawForeColor, StringAlignment.Center, StringAlignment.Center, 0, e.CellBounds, 9.0F, True)

                End If
                ' The column name c1..c12 gives the month. Months 1, 4, 7 and 10 (mod 3 = 1) get a
                ' black left border, which splits the year into groups of three.
                If Integer.Parse(dgvEditor.Columns(e.ColumnIndex).Name.Replace("c", "")) Mod 3 = 1 Then
                    e.Graphics.DrawLine(Pens.Black, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Left, e.CellBounds.Bottom)
                End If
                ' The AM row draws only a top line and the PM row only a bottom line, so the pair
                ' reads as one band.
                If e.RowIndex Mod 2 = 0 Then
                    e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
                Else
                    e.Graphics.DrawLine(Pens.Gray, e.CellBounds.Left, e.CellBounds.Bottom, e.CellBounds.Right, e.CellBounds.Bottom)
                End If
            End If

            e.Handled = True

        Catch ex As Exception
            shareLib.clsException.fnException(Application.ProductName, MyClass.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

End Class
