Imports WorkPlanDB
Imports Xunit

'週間勤務計画・月間勤務計画A/B を frmMain の画面メニューと同じ fnSelectMenu で開き、人員/配置選択 (frmSelect) から入力する
Public Class PlanTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a new frmMain. The plan forms are read through its fields, because
    ''' fnSelectMenu may replace them.
    ''' </summary>
    Private m_frm As frmMain

    '配置 外来(列数2, 重複不可)・病棟(列数1)・年休(平日エラー)、人員2名 (医局) を登録してメイン画面を開く
    Public Sub New()
        AppSetup.fnStartAs("t10", "001")
        ' 外来 has two columns per slot, and its self-pair is stored in m_position_duplicate with
        ' flag 0. 年休 has weekday_error set to 1. Both staff members share the top_text 医局.
        clsCommon.fnWriteDB("insert into m_position (hospital_id, sector_id, position_id, long_name, short_name, column_num, category_id, weekday_error, order_num) values " &
                            "('t10', '001', '001', '外来', 'GA', 2, '001', 0, 1), ('t10', '001', '002', '病棟', 'BY', 1, '001', 0, 2), ('t10', '001', '003', '年休', 'NK', 1, '001', 1, 3);" &
                            "insert into m_position_duplicate values ('t10', '001', '001', '001', 0);" &
                            "insert into m_staf (hospital_id, sector_id, staf_id, long_name, short_name, top_text, order_num) values ('t10', '001', '001', 'Sato', 'SA', '医局', 1), ('t10', '001', '002', 'Suzuki', 'SU', '医局', 2)")
        m_frm = New frmMain
        m_frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.fnSelectMenu("")
        m_frm.Close()
    End Sub

    '画面で入れて保存し、ホームへ切り替えて戻ったときの d_work_plan の行
    Private Function fnEnterSaveReload(strMenu As String, frmPlan As Func(Of Form), nRow As Integer, nColumn As Integer, ParamArray strNames As String()) As DataRow
        ' frmPlan is a Func that reads the m_frm field each time it is called, so after the menu
        ' is reopened it returns the current form and not the one open at the start.
        m_frm.fnSelectMenu(strMenu)
        Dim dgv As DataGridView = fnMember(frmPlan(), "dgvEditor")
        ' The current cell is set before the picks, because each fnPick is expected to fill the
        ' current cell and then move on.
        dgv.CurrentCell = dgv.Rows(nRow).Cells(nColumn)
        For Each strName As String In strNames
            fnPick(m_frm, strName)
        Next
        CType(fnMember(frmPlan(), "tsbSave"), ToolStripButton).PerformClick()
        m_frm.fnSelectMenu("ホーム")
        m_frm.fnSelectMenu(strMenu)
        ' This returns the DataRow behind grid row nRow after the reload, so the caller checks
        ' saved values rather than cell text.
        Return CType(CType(fnMember(frmPlan(), "dgvEditor"), DataGridView).Rows(nRow).DataBoundItem, DataRowView).Row
    End Function

    '週間: 選んだ人員は右のセルへ進みながら入り、保存して読み直される
    <Fact>
    Public Sub WeeklyPlanPickedIsSavedAndReadBack()
        ' Starting at row 2, column 0, SA fills 001_1 and SU fills 001_2, the two columns of 外来.
        ' 002_1 stays empty, which shows that entry moves right only once per pick.
        Dim row As DataRow = fnEnterSaveReload("週間勤務計画", Function() m_frm.m_frmWeeklyWork, 2, 0, "SA", "SU")
        Assert.Equal({"SA", "SU", ""}, {row("001_1"), row("001_2"), row("002_1")}.Select(Function(v) v.ToString))
    End Sub

    '月間A: 選んだ人員は下のセル (同じ日の次の枠) へ進みながら入り、保存して読み直される
    <Fact>
    Public Sub MonthlyPlanPickedIsSavedAndReadBack()
        Dim row As DataRow = fnEnterSaveReload("月間勤務計画A", Function() m_frm.m_frmMonthlyWork, 0, 1, "SA", "SU")
        Dim dgv As DataGridView = fnMember(m_frm.m_frmMonthlyWork, "dgvEditor")
        ' Column 1 of the monthly grid is named after a date, so row(dgv.Columns(1).Name) is the
        ' saved value for that day.
        Assert.Equal({"001", "1", "SA", "SU"}, {row("position_id"), row("position_num"), row(dgv.Columns(1).Name), dgv.Rows(1).Cells(1).Value}.Select(Function(v) v.ToString))
    End Sub

    '月間B: 人員の行に選んだ配置が入り、保存して読み直される
    <Fact>
    Public Sub MonthlyPlanBPickedIsSavedAndReadBack()
        ' Row 0 is the first staff member, Sato. The two picked positions fill columns 1 and 2 of
        ' that row.
        Dim row As DataRow = fnEnterSaveReload("月間勤務計画B", Function() m_frm.m_frmMonthlyWork2, 0, 1, "GA", "BY")
        Dim dgv As DataGridView = fnMember(m_frm.m_frmMonthlyWork2, "dgvEditor")
        Assert.Equal({"Sato", "GA", "BY"}, {row("staf_name"), dgv.Rows(0).Cells(1).Value, dgv.Rows(0).Cells(2).Value}.Select(Function(v) v.ToString))
    End Sub

    '同じ人を重複不可の配置 (外来-外来) に2つ入れるとエラー確認で日付が挙がり、元に戻すと消え、やり直すと戻る
    <Fact>
    Public Sub DuplicateIsFoundByErrorCheckAndUndoRedo()
        m_frm.fnSelectMenu("週間勤務計画")
        Dim frm As frmWeeklyWork = m_frm.m_frmWeeklyWork
        Dim dgv As DataGridView = fnMember(frm, "dgvEditor")
        dgv.CurrentCell = dgv.Rows(2).Cells(0)
        ' Picking SA twice puts the same person in 001_1 and 001_2. 外来 with 外来 is stored with flag
        ' 0, so the error check reports it.
        fnPick(m_frm, "SA")
        fnPick(m_frm, "SA")
        CType(fnMember(frm, "tsmiErrorCheck"), ToolStripMenuItem).PerformClick()
        Assert.StartsWith("エラーがあります。", fnMember(m_frm, "tsslMsg").Text)

        ' Undo removes only the second SA, which is enough to clear the error. Redo then brings it
        ' back into column 1.
        CType(fnMember(frm, "tsbUndo"), ToolStripButton).PerformClick()
        CType(fnMember(frm, "tsmiErrorCheck"), ToolStripMenuItem).PerformClick()
        Assert.Equal("エラーはありません。", fnMember(m_frm, "tsslMsg").Text)
        CType(fnMember(frm, "tsbRedo"), ToolStripButton).PerformClick()
        Assert.Equal({"SA", "SA"}, {dgv.Rows(2).Cells(0).Value, dgv.Rows(2).Cells(1).Value})
    End Sub

    '平日エラーの配置に平日に入れるとエラー確認で挙がる
    <Fact>
    Public Sub WeekdayErrorIsFoundByErrorCheck()
        m_frm.fnSelectMenu("週間勤務計画")
        Dim frm As frmWeeklyWork = m_frm.m_frmWeeklyWork
        Dim dgv As DataGridView = fnMember(frm, "dgvEditor")
        ' Each date takes two grid rows, so the row of day i is i * 2. If Wednesday is the third
        ' date of the week (i = 2), nRow is 4.
        Dim nRow As Integer = Enumerable.Range(0, 7).First(Function(i) Date.Parse(CType(dgv.Rows(i * 2).DataBoundItem, DataRowView)("plan_date")).DayOfWeek = DayOfWeek.Wednesday) * 2
        ' 003_1 is the 年休 column, whose position has weekday_error set, so a name on a Wednesday
        ' is an error.
        dgv.CurrentCell = dgv.Rows(nRow).Cells("003_1")
        fnPick(m_frm, "SU")
        CType(fnMember(frm, "tsmiErrorCheck"), ToolStripMenuItem).PerformClick()
        ' The message ends with the date of the error in MM/dd (ddd) form.
        Assert.Equal("エラーがあります。" & Date.Parse(CType(dgv.Rows(nRow).DataBoundItem, DataRowView)("plan_date")).ToString("MM/dd (ddd)"), fnMember(m_frm, "tsslMsg").Text)
    End Sub

    '週間: Mono がクリックで始める編集は止まり、その上のアスタリスク入力が保存されて読み直される
    <Fact>
    Public Sub WeeklyAsteriskIsSavedOverClickEdit()
        m_frm.fnSelectMenu("週間勤務計画")
        Dim dgv As DataGridView = fnMember(m_frm.m_frmWeeklyWork, "dgvEditor")
        dgv.CurrentCell = dgv.Rows(2).Cells(0)
        fnPick(m_frm, "SA")
        dgv.CurrentCell = dgv.Rows(2).Cells(0)
        ' BeginEdit stands in for the edit that a click would start. The asterisk menu item is
        ' then used over that open edit, and EndEdit commits before the save.
        dgv.BeginEdit(False)
        CType(fnMember(m_frm.m_frmWeeklyWork, "tsmiAsterisk"), ToolStripMenuItem).PerformClick()
        dgv.EndEdit()
        CType(fnMember(m_frm.m_frmWeeklyWork, "tsbSave"), ToolStripButton).PerformClick()
        m_frm.fnSelectMenu("ホーム")
        m_frm.fnSelectMenu("週間勤務計画")
        ' After the reload the cell reads "*SA", so the asterisk is kept and the open edit did not
        ' overwrite it.
        Assert.Equal("*SA", CType(fnMember(m_frm.m_frmWeeklyWork, "dgvEditor"), DataGridView).Rows(2).Cells(0).Value)
    End Sub

    '週間: 順序で整列は空き枠を後ろへ寄せる (空白の人員行を人員と見なさない)
    <Fact>
    Public Sub WeeklyAlignOrderPutsBlankLast()
        m_frm.fnSelectMenu("週間勤務計画")
        Dim dgv As DataGridView = fnMember(m_frm.m_frmWeeklyWork, "dgvEditor")
        dgv.CurrentCell = dgv.Rows(2).Cells(1)
        ' SU is put in column 1, leaving column 0 of the same slot blank.
        fnPick(m_frm, "SU")
        dgv.CurrentCell = dgv.Rows(2).Cells(0)
        ' The current cell is moved back to column 0 so that the align command works on that slot.
        CType(fnMember(m_frm.m_frmWeeklyWork, "tsmiAlignOrder"), ToolStripMenuItem).PerformClick()
        Assert.Equal({"SU", ""}, {dgv.Rows(2).Cells(0).Value, dgv.Rows(2).Cells(1).Value}.Select(Function(v) v.ToString))
    End Sub

    '月間A: 右端まで横に送ったまま翌週へ移っても、列を作り直す間の描画で落ちず、新しい期間を先頭の列から出す
    <Fact>
    Public Sub MonthlyNextWeekWhileScrolledRightRedraws()
        m_frm.fnSelectMenu("月間勤務計画A")
        Dim dgv As DataGridView = fnMember(m_frm.m_frmMonthlyWork, "dgvEditor")
        ' HorizontalScrollBar is not public, so it is read by reflection.
        Dim hs As ScrollBar = GetType(DataGridView).GetProperty("HorizontalScrollBar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dgv)
        ' Maximum - LargeChange + 1 is the furthest value a user can reach. With a Maximum of 100
        ' and a LargeChange of 20, that is 81.
        hs.Value = hs.Maximum - hs.LargeChange + 1
        ' Setting Value alone doesn't move the grid, so OnScroll is raised as if the thumb had
        ' been dragged there.
        GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(hs, {New ScrollEventArgs(ScrollEventType.ThumbPosition, hs.Value)})
        Application.DoEvents()
        Dim errors As New List(Of Exception)
        ' With a handler attached, exceptions thrown during UI event handling go to
        ' ThreadException instead of failing the test. They are collected here and asserted empty.
        Dim handler As Threading.ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, handler
        Try
            CType(fnMember(m_frm.m_frmMonthlyWork, "tsbNextWeek"), ToolStripButton).PerformClick()
            Application.DoEvents()
        Finally
            ' The handler is removed in Finally so it can't collect exceptions from later tests.
            RemoveHandler Application.ThreadException, handler
        End Try
        Assert.Empty(errors)
        ' A Value of 0 means the new period is shown from its first column.
        Assert.Equal(0, hs.Value)
    End Sub

    '月間A: 2枠を切り取って別の日に貼り付けると移る (Mono の複写は LF 区切り)。セルは編集状態に入らない
    <Fact>
    Public Sub MonthlyPlanCutIsPastedOnAnotherDay()
        m_frm.fnSelectMenu("月間勤務計画A")
        Dim frm As frmMonthlyWork = m_frm.m_frmMonthlyWork
        Dim dgv As DataGridView = fnMember(frm, "dgvEditor")
        dgv.CurrentCell = dgv.Rows(0).Cells(1)
        fnPick(m_frm, "SA")
        fnPick(m_frm, "SU")
        dgv.ClearSelection()
        dgv.Rows(0).Cells(1).Selected = True
        dgv.Rows(1).Cells(1).Selected = True
        ' Cut works on the two selected cells, row 0 and row 1 of column 1.
        CType(fnMember(frm, "miCut"), ToolStripMenuItem).PerformClick()
        dgv.CurrentCell = dgv.Rows(0).Cells(3)
        ' BeginEdit returning False shows that the grid's cells refuse edit mode.
        Assert.False(dgv.BeginEdit(True))
        dgv.ClearSelection()
        dgv.Rows(0).Cells(3).Selected = True
        ' Only the top-left target cell is selected; the two cut rows are pasted downward from it.
        CType(fnMember(frm, "miPaste"), ToolStripMenuItem).PerformClick()
        Assert.Equal({"", "", "SA", "SU"}, {dgv.Rows(0).Cells(1).Value, dgv.Rows(1).Cells(1).Value, dgv.Rows(0).Cells(3).Value, dgv.Rows(1).Cells(3).Value}.Select(Function(v) v.ToString))

        '表示の最終日に2日分を貼ると、隠れた翌週の列には入らない
        Dim nLast As Integer = dgv.Columns.Cast(Of DataGridViewColumn).Last(Function(c) c.Visible).Index
        ' The two cells are tab-separated, so they run across the row, to the right of the last
        ' visible column.
        Clipboard.SetText("SA" & vbTab & "SU")
        dgv.ClearSelection()
        dgv.Rows(0).Cells(nLast).Selected = True
        CType(fnMember(frm, "miPaste"), ToolStripMenuItem).PerformClick()
        ' nLast + 1 is a hidden column, and it stays empty, so the paste stops at the last visible
        ' day.
        Assert.Equal({"SA", ""}, {dgv.Rows(0).Cells(nLast).Value, dgv.Rows(0).Cells(nLast + 1).Value}.Select(Function(v) v.ToString))
    End Sub

    '月間A: 休日からの振替 (次も探す) は、同じ人が入った最初の日を一度だけ飛ばし、その次の空いた日に両半日とも入る
    <Fact>
    Public Sub MonthlySubstituteHolidaySkipsFirstDayHoldingName()
        m_frm.fnSelectMenu("月間勤務計画A")
        ' Column 1 is named after the first date shown, so parsing its name gives that day.
        Dim dt As Date = Date.Parse(CType(fnMember(m_frm.m_frmMonthlyWork, "dgvEditor"), DataGridView).Columns(1).Name)
        ' The day is made a holiday directly in the database. Going home and back on the next two
        ' lines makes the screen read it.
        clsCommon.fnWriteDB(String.Format("insert into d_holiday values ('t10', '001', '{0:yyyy-MM-dd}')", dt))
        m_frm.fnSelectMenu("ホーム")
        m_frm.fnSelectMenu("月間勤務計画A")
        ' The rows of position 002 are sorted by am_pm, so rows(0) is the morning slot and rows(1)
        ' the afternoon slot.
        Dim rows As DataRow() = clsInterface.DBObject.exDataSet.Tables("d_work_plan").Select("position_id = '002'", "am_pm")
        ' SA is placed only in the morning slot of dt + 1, which makes dt + 1 the first day that
        ' holds the name.
        rows(0)(dt.AddDays(1).ToString("yyyy/MM/dd")) = "SA"
        Dim strDay As String = dt.AddDays(2).ToString("yyyy/MM/dd")
        ' dt + 1 is skipped because it holds SA, so the call is expected to return dt + 2 in
        ' yyyy/MM/dd form.
        Assert.Equal(strDay, m_frm.m_frmMonthlyWork.fnSubstituteHoliday(dt, "002", "SA", 0, True))
        Assert.Equal({"SA", "SA"}, {rows(0)(strDay), rows(1)(strDay)})
    End Sub

    '月間B: 空の値に当たる配置がマスタにない部署でも、空の日のセルは描けてエラー表示が出ない
    <Fact>
    Public Sub MonthlyPlanBPaintsEmptyDayWithoutBlankPosition()
        ' This removes the position with an empty id for this hospital, so the empty cell value
        ' has no matching position.
        clsCommon.fnWriteDB("delete from m_position where hospital_id = 't10' and position_id = ''")
        Dim nErrors As Integer = 0
        ' Every 50 ms the newest open form is checked. A modal one is counted and closed, and the
        ' main form is hidden so that painting, and the repeated dialogs, stop.
        Dim tmr As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                 '描くたびにエラー表示が出るので、最初の表示で画面を隠して描画を止める
                                 If frm.Modal Then nErrors += 1 : frm.Close() : m_frm.Hide()
                             End Sub
        m_frm.fnSelectMenu("月間勤務計画B")
        ' Refresh forces the grid to paint while the timer is still running.
        CType(fnMember(m_frm.m_frmMonthlyWork2, "dgvEditor"), DataGridView).Refresh()
        tmr.Dispose()
        Assert.Equal(0, nErrors)
    End Sub

End Class
