Imports WeifenLuo.WinFormsUI.Docking
Imports WorkPlanDB
Imports Xunit

Public Class YearPlanTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets a freshly opened main form and
    ''' its own Dispose call.
    ''' </summary>
    Private m_frm As frmMain

    '試験用の病院/部署に 年間業務の配置(列数1)、その業務2件、人員2名を登録し、メイン画面を開く
    Public Sub New()
        ' The hospital and sector ids passed here must match those in every insert below, or the
        ' screens would not list the rows.
        AppSetup.fnStartAs("t11", "001")
        ' The position row is needed because both works refer to position '001' through
        ' cb_position_id.
        clsCommon.fnWriteDB("insert into m_position (hospital_id, sector_id, position_id, long_name, short_name, category_id, order_num) values ('t11', '001', '001', '検査', 'KS', '003', 1);" &
                            "insert into m_work (hospital_id, sector_id, work_id, work_name, cb_position_id, order_num) values ('t11', '001', '001', 'Echo', '001', 1), ('t11', '001', '002', 'CT', '001', 2);" &
                            "insert into m_staf (hospital_id, sector_id, staf_id, long_name, short_name, order_num) values ('t11', '001', '001', 'Sato', 'SA', 1), ('t11', '001', '002', 'Suzuki', 'SU', 2)")
        m_frm = New frmMain
        m_frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form returns to the home menu before closing, so it leaves whatever screen the test
        ' ended on in the same way a normal switch would.
        m_frm.fnSelectMenu("ホーム")
        m_frm.Close()
    End Sub

    '業務選択で入れた計画が保存され、画面を切り替えて戻ると読み直される
    <Fact>
    Public Sub YearPlanPickedIsSavedAndReadBack()
        m_frm.fnSelectMenu("年間配置計画")
        Dim dgv As DataGridView = fnMember(m_frm.m_frmYearPlan, "dgvEditor")
        ' Rows come per staff member and half-day, so rows 0 and 1 are SA with am_pm 1 and 2. Two
        ' picks from c4 fill them in that order.
        dgv.CurrentCell = dgv.Rows(0).Cells("c4")
        fnPick(m_frm, "Echo")
        fnPick(m_frm, "CT")
        CType(fnMember(m_frm.m_frmYearPlan, "tsbSave"), ToolStripButton).PerformClick()

        m_frm.fnSelectMenu("ホーム")
        m_frm.fnSelectMenu("年間配置計画")
        Dim dt As DataTable = clsInterface.DBObject.exDataSet.Tables("d_year_plan")
        ' The assert reads the shared DataSet table, not the grid. Each value goes through
        ' ToString so am_pm compares as text.
        Assert.Equal({"SA", "1", "Echo", "SA", "2", "CT"}, {dt.Rows(0)("staf_name"), dt.Rows(0)("am_pm"), dt.Rows(0)("c4"), dt.Rows(1)("staf_name"), dt.Rows(1)("am_pm"), dt.Rows(1)("c4")}.Select(Function(v) v.ToString))
    End Sub

    '4月の2枠を切り取って5月へ貼り付けると移る (Mono の複写は LF 区切り)
    <Fact>
    Public Sub YearPlanCutIsPastedToAnotherMonth()
        m_frm.fnSelectMenu("年間配置計画")
        Dim dgv As DataGridView = fnMember(m_frm.m_frmYearPlan, "dgvEditor")
        dgv.CurrentCell = dgv.Rows(0).Cells("c4")
        fnPick(m_frm, "Echo")
        fnPick(m_frm, "CT")
        ' The selection is cleared first so that only the two c4 cells are cut.
        dgv.ClearSelection()
        dgv.Rows(0).Cells("c4").Selected = True
        dgv.Rows(1).Cells("c4").Selected = True
        CType(fnMember(m_frm.m_frmYearPlan, "miCut"), ToolStripMenuItem).PerformClick()
        ' The paste starts at the current cell, so c5 of rows 0 and 1 receive the two cut values
        ' in their original order.
        dgv.CurrentCell = dgv.Rows(0).Cells("c5")
        CType(fnMember(m_frm.m_frmYearPlan, "miPaste"), ToolStripMenuItem).PerformClick()
        ' ToString turns both an empty string and DBNull into "", so the cut cells compare equal
        ' either way.
        Assert.Equal({"", "", "Echo", "CT"}, {dgv.Rows(0).Cells("c4").Value, dgv.Rows(1).Cells("c4").Value, dgv.Rows(0).Cells("c5").Value, dgv.Rows(1).Cells("c5").Value}.Select(Function(v) v.ToString))
    End Sub

    '選んだセルをもう一度クリックしても編集欄は開かない (値は業務選択・貼り付け・削除でだけ変わる)
    <Fact>
    Public Sub YearPlanCellDoesNotOpenEditBox()
        m_frm.fnSelectMenu("年間配置計画")
        Dim dgv As DataGridView = fnMember(m_frm.m_frmYearPlan, "dgvEditor")
        dgv.CurrentCell = dgv.Rows(0).Cells("c4")
        ' BeginEdit returns False when editing is refused, and that refusal is the behaviour under
        ' test.
        Assert.False(dgv.BeginEdit(True))
    End Sub

    '業務回数は配置ごと・午前午後ごとに、その配置の業務が入った人数を数え、列数を超えると赤くなる (業務のない配置は 0)
    <Fact>
    Public Sub WorkCounterCountsWorksOfPosition()
        ' This adds a second position with no works. It becomes the third plan_count row, and its
        ' count must stay 0.
        clsCommon.fnWriteDB("insert into m_position (hospital_id, sector_id, position_id, long_name, short_name, category_id, order_num) values ('t11', '001', '002', 'MRI', 'MR', '003', 2)")
        m_frm.fnSelectMenu("年間配置計画")
        Dim dt As DataTable = clsInterface.DBObject.exDataSet.Tables("d_year_plan")
        ' Rows 0 and 2 are the morning rows of the two staff, so April morning holds Echo and CT
        ' from position 001 and counts 2. Row 3 is an afternoon row, which gives 1 for May
        ' afternoon.
        dt.Rows(0)("c4") = "Echo"
        dt.Rows(2)("c4") = "CT"
        dt.Rows(3)("c5") = "CT"
        ' fnCalcCount is run for each month and half-day the test touched, before plan_count is
        ' read.
        For nMonth As Integer = 4 To 5
            For nAMPM As Integer = 1 To 2
                m_frm.m_frmWorkCounter.fnCalcCount(nMonth, nAMPM)
            Next
        Next
        Dim count As DataTable = clsInterface.DBObject.exDataSet.Tables("plan_count")
        Assert.Equal({"2", "0", "0", "1", "0"}, {count.Rows(0)("c4"), count.Rows(1)("c4"), count.Rows(0)("c5"), count.Rows(1)("c5"), count.Rows(2)("c4")}.Select(Function(v) v.ToString))

        Dim grid As DataGridView = fnMember(m_frm.m_frmWorkCounter, "dgvEditor")
        ' The grid is rendered to a bitmap and a pixel 3 px inside a cell is sampled, so the
        ' painted background colour can be checked.
        Dim bmp As New Bitmap(grid.Width, grid.Height)
        grid.DrawToBitmap(bmp, New Rectangle(0, 0, grid.Width, grid.Height))
        Dim rc As Rectangle = grid.GetCellDisplayRectangle(0, 0, False)
        ' The first cell holds a count over the position's column count of 1 and is expected red.
        ' Cell (1, 1) is expected not to be red.
        Assert.Equal(Color.Red.ToArgb, bmp.GetPixel(rc.X + 3, rc.Y + 3).ToArgb)
        rc = grid.GetCellDisplayRectangle(1, 1, False)
        Assert.NotEqual(Color.Red.ToArgb, bmp.GetPixel(rc.X + 3, rc.Y + 3).ToArgb)
    End Sub

    '業務の並びで配置が入れ替わるたびに見出しが入り、その分も業務選択の表に収まる
    <Fact>
    Public Sub SelectorHoldsWorksWhosePositionsAlternate()
        Dim strSQL As String = "insert into m_position (hospital_id, sector_id, position_id, long_name, short_name, category_id, order_num) values ('t11', '001', '002', 'MRI', 'MR', '003', 2)"
        For nWork As Integer = 3 To 10
            ' Mod binds tighter than minus, so odd works get position 001 and even works get 002
            ' (3 gives 001, 4 gives 002). Each switch adds a heading row to the selector.
            strSQL &= String.Format(";insert into m_work (hospital_id, sector_id, work_id, work_name, cb_position_id, order_num) values ('t11', '001', '{0:000}', 'W{0}', '{1:000}', {0})", nWork, 2 - nWork Mod 2)
        Next
        clsCommon.fnWriteDB(strSQL)
        '表があふれた時のエラー表示は閉じ、試験を止めない
        Dim tmr As New Timer With {.Interval = 500, .Enabled = True}
        ' Each 500 ms tick closes the most recently opened form when it is modal, so an overflow
        ' message cannot block fnSelectMenu.
        AddHandler tmr.Tick, Sub() If Application.OpenForms(Application.OpenForms.Count - 1).Modal Then Application.OpenForms(Application.OpenForms.Count - 1).Close()
        m_frm.fnSelectMenu("年間配置計画")
        ' The timer is disposed right after the menu opens, so it cannot close any later dialog.
        tmr.Dispose()
        ' W10 is the last work, so picking it shows the selector still holds every work after the
        ' added headings.
        fnPick(m_frm, "W10")
    End Sub

    '画面を切り替えると配置が <メニュー>.config に保存され、戻ると元の配置に戻る
    <Fact>
    Public Sub SwitchingSavesAndRestoresDockLayout()
        m_frm.fnSelectMenu("年間配置計画")
        ' The counter pane is moved to a different dock state, one that can be recognised after
        ' the round trip.
        m_frm.m_frmWorkCounter.DockState = DockState.DockLeft
        m_frm.fnSelectMenu("配置マスタ")
        ' The layout file name is BIN_DIR followed by the menu name, and leaving the screen is
        ' what writes it.
        Assert.True(IO.File.Exists(clsCommon.BIN_DIR & "年間配置計画.config"))
        m_frm.fnSelectMenu("年間配置計画")
        Assert.Equal(DockState.DockLeft, m_frm.m_frmWorkCounter.DockState)
    End Sub
End Class
