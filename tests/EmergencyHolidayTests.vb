Imports WorkPlanDB
Imports Xunit

'救急当番 (frmEmergency) と 休日、祝祭日設定 (frmHoliday) を frmMain の画面メニューと同じ fnSelectMenu で開いて操作する
Public Class EmergencyHolidayTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so the constructor and Dispose open and close a
    ''' fresh frmMain around every test.
    ''' </summary>
    Private m_frm As frmMain

    Public Sub New()
        ' The inserts in the tests reuse the same hospital and sector pair, 't09' and '001'.
        AppSetup.fnStartAs("t09", "001")
        m_frm = New frmMain
        m_frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.fnSelectMenu("")
        m_frm.Close()
    End Sub

    '当月の当番を入れて保存すると、開き直した画面と、その前に当月を読んでいた計画画面の fnGetEmergencyInfo がそれを読む
    <Fact>
    Public Sub DutiesAreSavedReadBackAndSeenByPlanScreens()
        clsCommon.fnWriteDB("insert into m_emergency values ('t09', '001', '001', '内科二次救急', '内科', 1), ('t09', '001', '002', '外科二次救急', '外科', 2)")
        Dim ds As DataSet = clsInterface.DBObject.exDataSet
        ' This gives the first of the month: on the 17th, AddDays(1 - 17) is AddDays(-16), which
        ' lands on the 1st.
        Dim dtFirst As Date = Now.Date.AddDays(1 - Now.Day)
        Dim ht As New Hashtable
        clsCommon.fnGetEmergencyInfo(dtFirst, dtFirst.AddDays(9), ht)
        m_frm.fnSelectMenu("救急当番")
        ds.Tables("d_emergency").Rows(0)("day03") = True
        ds.Tables("d_emergency").Rows(1)("day10") = True
        fnMember(m_frm.m_frmEmergency, "tsbSave").PerformClick()

        ' Switching to home and back makes the emergency screen read its rows from the database
        ' again.
        m_frm.fnSelectMenu("ホーム")
        m_frm.fnSelectMenu("救急当番")
        Dim dt As DataTable = ds.Tables("d_emergency")
        Assert.Equal({True, False, False, True}, {dt.Rows(0)("day03"), dt.Rows(0)("day10"), dt.Rows(1)("day03"), dt.Rows(1)("day10")})

        ' The m_emergency master is re-read with its placeholders replaced, so that
        ' fnGetEmergencyInfo sees the inserted duties.
        clsInterface.DBObject.exExecuteReader(clsCommon.SQL_STRINGS("m_emergency.sql").ToString.Replace("@hospital_id", "t09").Replace("@sector_id", "001"), "m_emergency")
        clsCommon.fnGetEmergencyInfo(dtFirst, dtFirst.AddDays(9), ht)
        ' Day 1 has no duty and maps to an empty string. Each day with a duty maps to its short
        ' name in brackets followed by CRLF.
        Assert.Equal({"", "[内科]" & vbCrLf, "[外科]" & vbCrLf}, {ht(dtFirst.ToString("yyyyMMdd")), ht(dtFirst.AddDays(2).ToString("yyyyMMdd")), ht(dtFirst.AddDays(9).ToString("yyyyMMdd"))})
    End Sub

    '毎週日曜日と 1 日 (3 月の水曜日) を保存すると、開き直したとき規則と休日が戻る
    <Fact>
    Public Sub RuleAndDaysAreSavedAndReadBack()
        m_frm.fnSelectMenu("休日、祝祭日設定")
        ' Node "7" under EveryWeek is the weekly rule that the test comment calls Sunday. Checking
        ' the node is enough to change the rule, with no other call.
        CType(fnMember(m_frm.m_frmHoliday, "tvHoliday"), TreeView).Nodes(0).Nodes("EveryWeek").Nodes("7").Checked = True
        ' This takes the March calendar row with seq 3. Column "3" holds a day number and fixed_3
        ' marks that day as a fixed holiday.
        Dim dr As DataRow = clsInterface.DBObject.exDataSet.Tables("calendar").Select("month = '3' and seq = '3'")(0)
        dr("fixed_3") = True
        Dim dtDay As New Date(Now.Year, 3, CInt(dr("3")))
        fnMember(m_frm.m_frmHoliday, "tsbSave").PerformClick()

        m_frm.fnSelectMenu("ホーム")
        m_frm.fnSelectMenu("休日、祝祭日設定")
        Assert.True(CType(fnMember(m_frm.m_frmHoliday, "tvHoliday"), TreeView).Nodes(0).Nodes("EveryWeek").Nodes("7").Checked)
        ' The test comment places dtDay on a Wednesday, so dtDay + 4 is a Sunday and is caught by
        ' the weekly rule, while dtDay + 1 is a Thursday and is not a holiday.
        Assert.Equal({True, True, False}, {clsCommon.fnIsHoliday(dtDay), clsCommon.fnIsHoliday(dtDay.AddDays(4)), clsCommon.fnIsHoliday(dtDay.AddDays(1))})
        ' A range of 366 covers leap years. In a common year the Year filter drops the extra
        ' January 1 of the next year.
        Dim nSundays As Integer = Enumerable.Range(0, 366).Select(Function(n) New Date(Now.Year, 1, 1).AddDays(n)).Count(Function(d) d.Year = Now.Year AndAlso d.DayOfWeek = DayOfWeek.Sunday)
        ' The expected count is each Sunday plus the one fixed day, which holds only while that
        ' day isn't itself a Sunday.
        Assert.Equal(nSundays + 1, clsInterface.DBObject.exDataSet.Tables("d_holiday").Rows.Count)
    End Sub

    '第二 土曜日は 8～14 日の土曜日だけを休日にし、外すと印が消える
    <Fact>
    Public Sub SecondWeekRuleMarksDaysEightToFourteenOnly()
        m_frm.fnSelectMenu("休日、祝祭日設定")
        Dim node As TreeNode = CType(fnMember(m_frm.m_frmHoliday, "tvHoliday"), TreeView).Nodes(0).Nodes("2ndWeek").Nodes("6")
        node.Checked = True
        Dim rows As DataRow() = clsInterface.DBObject.exDataSet.Tables("calendar").Select("month is not null and [6] is not null")
        ' Each month has exactly one Saturday among days 8 to 14, since seven consecutive days
        ' hold each weekday once, so twelve rows are flagged.
        Assert.Equal(12, rows.Count(Function(r) CBool(r("fixed_6"))))
        ' A row's flag must be true exactly when its Saturday falls on day 8 through 14; the
        ' first, third or later Saturdays stay unflagged.
        Assert.True(rows.All(Function(r) CBool(r("fixed_6")) = (CInt(r("6")) >= 8 AndAlso CInt(r("6")) <= 14)))
        node.Checked = False
        ' Unchecking the node clears every flag immediately, with no save step in between.
        Assert.True(rows.All(Function(r) Not CBool(r("fixed_6"))))
    End Sub
End Class
