Imports System.IO
Imports WorkPlanDB
Imports Xunit

'stubs/setup.sh で起動したサーバー (get_file.php と MariaDB) を使う
Public Class DataTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts with HTTP.
        clsCommon.PROTOCOL = "HTTP"
    End Sub

    <Fact>
    Public Sub ReadSqlLoadsEverySqlTextFromTheServer()
        clsCommon.fnReadSQL()
        Dim files As String() = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../002_WorkPlanDB/sql"), "*.sql")
        ' Exactly 24 .sql files are expected, and the server must return each one's exact text
        ' under its file name.
        Assert.Equal(24, files.Length)
        For Each f As String In files
            Assert.Equal(File.ReadAllText(f), clsCommon.SQL_STRINGS(Path.GetFileName(f)))
        Next
    End Sub

    <Fact>
    Public Sub ExecuteReaderFillsTypedTableAndHonoursClear()
        Dim db As New clsSql
        Assert.True(db.exExecuteReader("select category_id, category_name from m_category order by category_id", "m_category"))
        Dim tbl As DataTable = db.exDataSet.Tables("m_category")
        ' Four rows in id order, one with a blank id; category_name is typed String from the
        ' column type the server sends.
        Assert.Equal({"", "001", "002", "003"}, tbl.Rows.Cast(Of DataRow).Select(Function(r) r("category_id")))
        Assert.Equal(GetType(String), tbl.Columns("category_name").DataType)
        db.exExecuteReader("select category_id from m_category", "m_category", MissingSchemaAction.Add, False)
        ' Appending without clearing doubles the four rows to 8.
        Assert.Equal(8, tbl.Rows.Count)
        db.exExecuteReader("select category_id from m_category", "m_category")
        ' The default bClear empties the table first, giving 4 rows again.
        Assert.Equal(4, tbl.Rows.Count)
    End Sub

    <Fact>
    Public Sub WriteDBRunsEveryStatementAndFailsOnABadOne()
        ' The leading delete lets the test run again; the three statements go as one
        ' semicolon-separated string.
        Assert.True(clsCommon.fnWriteDB("delete from d_work_plan where hospital_id = 'tst';" &
            "insert into d_work_plan values ('tst', '1', '2024/04/01', '月', 1, '001', 1, 'a', '');" &
            "insert into d_work_plan values ('tst', '1', '2024/04/02', '火', 2, '001', 1, 'b', '')"))
        Dim db As New clsSql
        db.exExecuteReader("select plan_date, am_pm, staf_name from d_work_plan where hospital_id = 'tst' order by plan_date", "t")
        ' The filter picks the row from the second insert.
        Dim rows As DataRow() = db.exDataSet.Tables("t").Select("plan_date = '2024/04/02' and am_pm = 2")
        Assert.Equal(2, db.exDataSet.Tables("t").Rows.Count)
        Assert.Equal("b", rows(0)("staf_name"))
        ' A good insert followed by one into a missing table must return False; the test does not
        ' check whether the first insert was kept.
        Assert.False(clsCommon.fnWriteDB("insert into d_work_plan values ('tst', '1', '2024/04/03', '水', 1, '001', 1, 'c', '');insert into no_table values (1)"))
    End Sub
End Class
