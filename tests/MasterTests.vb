Imports WorkPlanDB
Imports Xunit

'マスタ画面 (frmMaster / frmMasterDuplicateCheck) を frmMain の画面メニューと同じ fnSelectMenu で開いて操作する
Public Class MasterTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh frmMain is made per test; each test reaches the master screens through its fields
    ''' after a fnSelectMenu call.
    ''' </summary>
    Private m_frm As frmMain

    Public Sub New()
        ' The insert in UntickedPairIsStoredAndReadBack uses the same 't08' and '001' pair.
        AppSetup.fnStartAs("t08", "001")
        m_frm = New frmMain
        m_frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.fnSelectMenu("")
        m_frm.Close()
    End Sub

    <Fact>
    Public Sub SavedRowsReloadWithNumberedIds()
        m_frm.fnSelectMenu("配置マスタ")
        fnMember(m_frm.m_frmMaster, "tsbAddNew").PerformClick()
        fnMember(m_frm.m_frmMaster, "tsbAddNew").PerformClick()
        ' The two new rows are saved together, and the test expects ids to be numbered at save
        ' time.
        fnMember(m_frm.m_frmMaster, "tsbSave").PerformClick()
        ' Moving to another master and back makes the 配置マスタ screen reload from the database.
        m_frm.fnSelectMenu("人員マスタ")
        m_frm.fnSelectMenu("配置マスタ")
        ' Rows with an empty position_id are left out, and the rest are ordered by order_num, so
        ' the numbering follows the order the rows were added.
        Dim rows As DataRow() = clsInterface.DBObject.exDataSet.Tables("master").Select("position_id <> ''", "order_num")
        Assert.Equal({"001", "002"}, rows.Select(Function(r) CStr(r("position_id"))))
    End Sub

    <Fact>
    Public Sub UntickedPairIsStoredAndReadBack()
        clsCommon.fnWriteDB("insert into m_position (hospital_id, sector_id, position_id, long_name, short_name, order_num) values ('t08', '001', '001', 'A', 'A', 1), ('t08', '001', '002', 'B', 'B', 2)")
        m_frm.fnSelectMenu("重複チェックマスタ")
        Dim dgv As DataGridView = fnMember(m_frm.m_frmMasterDuplicateCheck, "dgvEditor")
        ' Only cell 1 of the first row is cleared; every other pair keeps its default.
        dgv.Rows(0).Cells(1).Value = False
        fnMember(m_frm.m_frmMasterDuplicateCheck, "tsbSave").PerformClick()
        m_frm.fnSelectMenu("配置マスタ")
        m_frm.fnSelectMenu("重複チェックマスタ")
        Dim tbl As DataTable = clsInterface.DBObject.exDataSet.Tables("master")
        ' After the reload, the cleared cell comes back as c002 of row 0 while c001 of that row
        ' stays True.
        Assert.Equal({False, True}, {CBool(tbl.Rows(0)("c002")), CBool(tbl.Rows(0)("c001"))})
    End Sub

    'fnGetMaxCode は 'new' と空のコードを除いた最大値 + 1 を3桁で返す
    <Fact>
    Public Sub MaxCodeFollowsHighestCode()
        m_frm.fnSelectMenu("業務マスタ")
        Dim tbl As DataTable = clsInterface.DBObject.exDataSet.Tables("master")
        ' With 009, new and 012, "new" is skipped, the highest code is 12, and 12 + 1 is padded to
        ' "013".
        For Each strId As String In {"009", "new", "012"}
            Dim row As DataRow = tbl.NewRow()
            row("work_id") = strId
            tbl.Rows.Add(row)
        Next
        Assert.Equal("013", m_frm.m_frmMaster.fnGetMaxCode("work_id"))
    End Sub

    'コピーした行の追加は列数の合わない行で止まり、それより前の行だけが追加される
    <Fact>
    Public Sub PasteStopsAtLineWithWrongCellCount()
        m_frm.fnSelectMenu("業務マスタ")
        ' The first line has seven tab-separated cells and the second only two. Adding stops at
        ' the second line, so only the 造影 row is added.
        Clipboard.SetText(String.Join(vbTab, {"", "造影", "", "Black", "White", "1", "True"}) & vbCrLf & "a" & vbTab & "b")
        fnMember(m_frm.m_frmMaster, "tsbAddCopyRow").PerformClick()
        ' Pasted rows carry the work_id 'new' until they are saved.
        Dim rows As DataRow() = clsInterface.DBObject.exDataSet.Tables("master").Select("work_id = 'new'")
        Assert.Equal({"造影"}, rows.Select(Function(r) CStr(r("work_name"))))
    End Sub

    '変更がなければ尋ねずに No、変更があれば保存を尋ねる (ここでは Cancel と答える)
    <Fact>
    Public Sub IsModifyAsksOnlyAfterAChange()
        m_frm.fnSelectMenu("救急マスタ")
        ' Nothing has been changed yet, so No comes back without a dialog; no timer is running at
        ' this point to answer one.
        Assert.Equal(DialogResult.No, m_frm.m_frmMaster.fnIsModify())
        fnMember(m_frm.m_frmMaster, "tsbAddNew").PerformClick()
        ' The handler stops the timer so it fires once. Setting DialogResult on the newest open
        ' form closes that modal prompt, and the prompt's answer becomes Cancel.
        Dim tmr As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler tmr.Tick, Sub()
                                 tmr.Stop()
                                 Application.OpenForms(Application.OpenForms.Count - 1).DialogResult = DialogResult.Cancel
                             End Sub
        Assert.Equal(DialogResult.Cancel, m_frm.m_frmMaster.fnIsModify())
    End Sub
End Class
