Imports System.IO
Imports Microsoft.Office.Interop
Imports WorkPlanDB
Imports Xunit

Public Class ReportTests

    '試験用の病院/部署に 配置3件(日勤・当直・年間業務)、配慮対象の人員1名、2026/12/7 と 12/9 の勤務、4月の年間計画を登録する。
    '雛形は一時フォルダへ写し、Excel.exe は stubs/path の代役を使う
    Public Sub New()
        ' Every insert below uses the same 't12' and '001' pair.
        AppSetup.fnStartAs("t12", "001")
        ' 当直 is the only position with night_shift set, and 山田 is the only staff member with
        ' care_target set. The work plan puts 山田 on 外来 on the morning of 12/7 and on 当直 on the
        ' morning of 12/9.
        clsCommon.fnWriteDB("insert into m_position (hospital_id, sector_id, position_id, long_name, short_name, category_id, night_shift, order_num) values ('t12', '001', '001', '外来診察', '外来', '001', 0, 1), ('t12', '001', '002', '当直', '当直', '002', 1, 2), ('t12', '001', '003', '研究', '研究', '003', 0, 3);" &
                            "insert into m_staf (hospital_id, sector_id, staf_id, long_name, short_name, care_target, order_num) values ('t12', '001', '001', '山田太郎', '山田', 1, 1);" &
                            "insert into d_work_plan (hospital_id, sector_id, plan_date, day_of_week, am_pm, position_id, position_num, staf_name) values ('t12', '001', '2026-12-07', '月', 1, '001', 1, '山田'), ('t12', '001', '2026-12-09', '水', 1, '002', 1, '山田');" &
                            "insert into d_year_plan (hospital_id, sector_id, plan_date, am_pm, staf_name, work_id, position_id) values ('t12', '001', '2026-04-01', 1, '山田', '', '003')")
        ' The copy reads from the current TEMPLATE_DIR, so it has to run before TEMPLATE_DIR is
        ' pointed at ROOT_DIR.
        File.Copy(clsCommon.TEMPLATE_DIR & "excel_template.xlsx", clsCommon.ROOT_DIR & "excel_template.xlsx", True)
        clsCommon.TEMPLATE_DIR = clsCommon.ROOT_DIR
        ' stubs/path is put first on PATH, with ":" as the separator, so an Excel.exe found there
        ' is launched ahead of any other.
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath("../../../../stubs/path") & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' This names the log file whose last line WeeklyHoldsNameOfDayAndPosition compares with
        ' the saved path.
        Environment.SetEnvironmentVariable("EXCEL_STANDIN_LOG", clsCommon.ROOT_DIR & "excel.log")
    End Sub

    'frmMain と同じ引数 (日付, 動作) を作る
    Private Function fnArg(strDate As String) As Hashtable
        ' The third key, カラー出力, is passed as True in every call.
        Return New Hashtable From {{"日付", strDate}, {"動作", "保存"}, {"カラー出力", True}}
    End Function

    '保存されたブックのシート名とセルの値を "シート!値" で返す
    Private Function fnCell(strFile As String, strCell As String) As String
        ' Only the first worksheet of the saved book is read; the file name is joined to
        ' EXCEL_DIR.
        Dim sheet As Excel.Worksheet = New Excel.Application().Workbooks.Open(clsCommon.EXCEL_DIR & strFile).Worksheets(1)
        ' The result has the form "週間勤務計画表!山田", so the sheet name and the value are checked
        ' together.
        Return sheet.Name & "!" & sheet.Range(strCell).Value
    End Function

    '週間: 1列目の配置(外来診察)の 12/7 午前の行に名前が入り、Excel.exe にそのファイルが渡る
    <Fact>
    Public Sub WeeklyHoldsNameOfDayAndPosition()
        ' An empty string back from fnPrint means the print succeeded.
        Assert.Equal("", New clsPrintWeekly().fnPrint(fnArg("2026/12/07")))
        Assert.Equal("週間勤務計画表!山田", fnCell("20261207～週間勤務計画表.xlsx", "F11"))
        ' Comparing with the last line of the log checks that the newest launch was given the full
        ' path of the saved file.
        Assert.Equal(clsCommon.EXCEL_DIR & "20261207～週間勤務計画表.xlsx", File.ReadAllLines(clsCommon.ROOT_DIR & "excel.log").Last)
    End Sub

    '月間: 11/30 から始まる8日目(12/7)の列、外来診察の午前の行
    <Fact>
    Public Sub MonthlyHoldsNameOfDayAndPosition()
        Assert.Equal("", New clsPrintMonthly().fnPrint(fnArg("2026/12/01")))
        Assert.Equal("月間勤務計画表!山田", fnCell("2026年12月　月間勤務計画表.xlsx", "AC11"))
    End Sub

    '月間: 12/7 午前に人員計算対象の配置と対象外の配置(外来診察)が1件ずつ。その日の5行目は対象の数だけ
    <Fact>
    Public Sub MonthlyCountsOnlyStafCalcTargetPositions()
        ' 鈴木 on 病棟 counts, because 病棟 has staf_calc_target set, while 山田 on 外来 doesn't, so the
        ' 12/7 count is 1 and the cell reads "AM1名".
        clsCommon.fnWriteDB("insert into m_position (hospital_id, sector_id, position_id, long_name, short_name, category_id, staf_calc_target, order_num) values ('t12', '001', '004', '病棟', '病棟', '001', 1, 4);" &
                            "insert into d_work_plan (hospital_id, sector_id, plan_date, day_of_week, am_pm, position_id, position_num, staf_name) values ('t12', '001', '2026-12-07', '月', 1, '004', 1, '鈴木')")
        Assert.Equal("", New clsPrintMonthly().fnPrint(fnArg("2026/12/01")))
        Assert.Equal("月間勤務計画表!AM1名", fnCell("2026年12月　月間勤務計画表.xlsx", "AC5"))
    End Sub

    '１ヶ月総括: 人員の行に氏名、12/7 の列にその日の配置の略称
    <Fact>
    Public Sub Monthly2HoldsStafAndPositionOfDay()
        Assert.Equal("", New clsPrintMonthly2().fnPrint(fnArg("2026/12/01")))
        ' Column A of the staff row holds the full name 山田太郎, while the day column holds the
        ' position's short name.
        Assert.Equal("一ヶ月所定勤務内容総括表!山田太郎", fnCell("2026年12月　一ヶ月所定勤務内容総括表.xlsx", "A13"))
        Assert.Equal("一ヶ月所定勤務内容総括表!外来", fnCell("2026年12月　一ヶ月所定勤務内容総括表.xlsx", "R13"))
    End Sub

    '年間 (上半期・通年): 年間業務の配置の行、4月午前の列
    <Fact>
    Public Sub YearHoldsNameOfMonth()
        ' A date of 2026/12/01 falls in the fiscal year that starts 2026/04/01, so the April year
        ' plan is included in both prints.
        Assert.Equal("", New clsPrintYearHalf("（上半期）").fnPrint(fnArg("2026/12/01")))
        Assert.Equal("年間業務計画表（上半期）!山田", fnCell("2026年度　年間業務計画表（上半期）.xlsx", "G6"))
        Assert.Equal("", New clsPrintYear().fnPrint(fnArg("2026/12/01")))
        Assert.Equal("年間業務計画表!山田", fnCell("2026年度　年間業務計画表.xlsx", "G6"))
    End Sub

    '配慮参考表: 配慮対象の人員の行、当直の水曜の列に日付。午前と午後に入った当直も1回 (12月の回数 AK も1)
    <Fact>
    Public Sub CareHoldsDateOfNightShift()
        clsCommon.fnWriteDB("insert into d_work_plan (hospital_id, sector_id, plan_date, day_of_week, am_pm, position_id, position_num, staf_name) values ('t12', '001', '2026-12-09', '水', 2, '002', 1, '山田')")
        Assert.Equal("", New clsPrintCare().fnPrint(fnArg("2026/12/01")))
        Assert.Equal("配慮参考表!山田", fnCell("2026年度　配慮参考表.xlsx", "A3"))
        Assert.Equal("配慮参考表!12/9", fnCell("2026年度　配慮参考表.xlsx", "D3"))
        Assert.Equal("配慮参考表!1", fnCell("2026年度　配慮参考表.xlsx", "AK3"))
    End Sub

    '締め日の範囲は前月の締め日の翌日から当月の締め日まで
    <Fact>
    Public Sub ClosingDateRangeStartsAfterPreviousClosingDay()
        ' With a closing day of 20 for February 2024, the range runs from 1/21 to 2/20: 11 days in
        ' January plus 20 in February, 31 in all.
        Dim ar As ArrayList = clsExcel.fnGetClosingDateRange(2024, 2, 20)
        Assert.Equal({#1/21/2024#, #2/20/2024#}, {ar(0), ar(ar.Count - 1)})
        Assert.Equal(31, ar.Count)
    End Sub

    '1～3月は前年の4月1日から始まる年度
    <Fact>
    Public Sub StartDateIsAprilOfFiscalYear()
        ' February 2024 falls in the fiscal year that began on 2023/04/01, while April 1 itself
        ' starts a new fiscal year.
        Assert.Equal("2023/04/01", clsExcel.fnGetStartDate(#2/15/2024#))
        Assert.Equal("2024/04/01", clsExcel.fnGetStartDate(#4/1/2024#))
    End Sub

    <Fact>
    Public Sub Num2AlphabetGivesColumnLetters()
        ' Columns count from 1: 26 is Z, 27 wraps to AA, and 52 (26 + 26) is AZ.
        Assert.Equal({"A", "Z", "AA", "AZ"}, {clsExcel.fnNum2Alphabet(1), clsExcel.fnNum2Alphabet(26), clsExcel.fnNum2Alphabet(27), clsExcel.fnNum2Alphabet(52)})
    End Sub

    '和暦の年月日は西暦に戻る
    <Fact>
    Public Sub JapaneseDateRoundTrips()
        ' The first year of the era is written as "01", not as 元年, and the string parses back to
        ' the same date.
        Assert.Equal("令和01年5月1日", clsExcel.fnAD2JDate(#5/1/2019#, 3))
        Assert.Equal(#5/1/2019#, clsExcel.fnJDate2AD("令和01年5月1日"))
    End Sub
End Class
