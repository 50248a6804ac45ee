Imports System.IO
Imports WorkPlanDB

'試験の共通準備: clsMain と同じ共通変数・SQL文・カテゴリー・カラーを用意し、空の病院/部署でログインした状態にする
Public Module AppSetup
    ''' <summary>
    ''' With HTTP, clsSql reads through the server script rather than ODBC.
    ''' </summary>
    Public Sub fnStartAs(strHospital As String, strSector As String)
        clsCommon.PROTOCOL = "HTTP"
        ' Each hospital and sector pair gets its own temp folder: h13t and 001 give
        ' wptest_h13t001/, with an Excel subfolder.
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "wptest_" & strHospital & strSector) & "/"
        Directory.CreateDirectory(strDir & "Excel")
        clsCommon.ROOT_DIR = strDir
        clsCommon.BIN_DIR = strDir
        clsCommon.EXCEL_DIR = strDir & "Excel/"
        ' Resolved from the working directory, four levels up, to the repository's template
        ' folder.
        clsCommon.TEMPLATE_DIR = Path.GetFullPath("../../../../002_WorkPlanDB/template") & "/"
        ' SQL_STRINGS is shared, so the texts are read only once per test run.
        If clsCommon.SQL_STRINGS.Count = 0 Then clsCommon.fnReadSQL()
        Dim db = clsInterface.DBObject
        db.exExecuteReader(clsCommon.SQL_STRINGS("m_category.sql").ToString, "m_category")
        ' Built once. A member name is kept only if it names a known colour, such as Red; FromArgb
        ' gives a colour whose known-colour name is 0, so it is skipped.
        If Not db.exDataSet.Tables.Contains("m_color") Then
            db.exDataSet.Tables.Add("m_color").Columns.Add("name")
            For Each member As Reflection.MemberInfo In GetType(Color).GetMembers
                Dim sysColor As Color = Color.FromName(member.Name)
                If sysColor.ToKnownColor().ToString().ToLower() = member.Name.ToLower() Then db.exDataSet.Tables("m_color").Rows.Add(sysColor.Name)
            Next
        End If
        clsCommon.HOSPITAL_ID = strHospital
        clsCommon.SECTOR_ID = strSector
        Dim strWhere As String = String.Format(" where hospital_id = '{0}' and sector_id = '{1}';", strHospital, strSector)
        Dim strSQL As String = ""
        ' First deletes the pair's rows from every listed table, so each test starts from the same
        ' data.
        For Each strTable As String In {"s_hospital", "m_position", "m_staf", "m_work", "m_emergency", "m_position_duplicate",
                                        "d_work_plan", "d_year_plan", "d_emergency", "d_holiday", "d_holiday_tv"}
            strSQL &= "delete from " & strTable & strWhere
        Next
        strSQL &= String.Format("insert into s_hospital values ('{0}', '{1}', '試験病院');", strHospital, strSector)
        ' Then inserts the hospital row and one blank-id row each into m_position, m_staf and
        ' m_work.
        strSQL &= String.Format("insert into m_position (hospital_id, sector_id, position_id, column_num) values ('{0}', '{1}', '', 0);", strHospital, strSector)
        For Each strTable As String In {"m_staf (hospital_id, sector_id, staf_id)", "m_work (hospital_id, sector_id, work_id)"}
            strSQL &= String.Format("insert into {0} values ('{1}', '{2}', '');", strTable, strHospital, strSector)
        Next
        ' The statements are sent as one string separated by semicolons, with the trailing one
        ' removed.
        clsCommon.fnWriteDB(strSQL.TrimEnd(";"c))
    End Sub

    '画面の Friend メンバー (dgvEditor, tsbSave など) を取り出す
    Public Function fnMember(obj As Object, strName As String) As Object
        ' WithEvents controls compile to properties, so a non-public instance property lookup
        ' finds them; an unknown name throws NullReferenceException.
        Return obj.GetType.GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(obj)
    End Function

    '選択ウィンドウ (人員選択・業務選択) で値のセルをクリックする
    Public Sub fnPick(frm As frmMain, strValue As String)
        Dim dgv As DataGridView = fnMember(frm.m_frmSelect, "dgvEditor")
        ' Takes the first cell whose text equals strValue; First throws when no cell matches.
        Dim cell = dgv.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)).First(Function(c) c.Value IsNot Nothing AndAlso c.Value.ToString = strValue)
        ' Calls the protected OnCellClick so that CellClick handlers run as they would for a user
        ' click.
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex)})
    End Sub
End Module
