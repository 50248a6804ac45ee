Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization
Imports shareLib
Imports Xunit

Public Class ShareLibJobsTests

    ' 属性を持つプロパティごとに編集コントロールができ、編集結果は evValidated 経由で行に書き戻る
    <Fact>
    Public Sub PropertyEditEditsSocketInfoRow()
        Dim tbl As New DataTable
        tbl.Columns.Add("ip_addr")
        tbl.Columns.Add("msg_text")
        tbl.Columns.Add("event_date", GetType(Date))
        tbl.Columns.Add("packet_text")
        Dim info As New clsSOCKET_INFO(tbl.Rows.Add("127.0.0.1", "abc", Now, "abc"))
        Dim edit As New exPropertyEdit
        ' The handler writes the formatted value back through CallByName with Let on the selected
        ' object's property. Without this handler the edited text would not reach the row.
        AddHandler edit.evValidated, Sub(s, e) CallByName(edit.exSelectedObject, e.exPropertyConfig.exPropertyDescriptor.Name, CallType.Let, e.exFormattedValue)
        edit.exSetObject(info)

        Dim nCount As Integer = 0
        For Each pd As PropertyDescriptor In TypeDescriptor.GetProperties(info)
            Dim bAttr As Boolean = pd.Attributes(GetType(clsAttrPropEditor)) IsNot Nothing
            ' Only properties that carry clsAttrPropEditor are expected to get an exTextBox
            ' editor. The assertion checks this in both directions for every property.
            Assert.Equal(bAttr, TypeOf edit.exAttribute(pd.Name).exEditor Is exTextBox)
            If bAttr Then nCount += 1
        Next
        Assert.Equal(4, nCount)

        edit.exAttribute("msg_text").exEditor.Text = "edited"
        ' Validating raises evValidated for msg_text, so the handler added earlier does the write.
        edit.exValidateProperty("msg_text")
        Assert.Equal("edited", tbl.Rows(0)("msg_text"))
    End Sub

    ' 接続情報ファイルの接続名(大文字小文字を問わない)で MariaDB に ODBC 接続する
    Private Function fnConnect() As clsSqlODBC
        ' The connection file goes in a new temp file that is not deleted afterwards.
        Dim strFile As String = Path.GetTempFileName()
        Dim info As New clsConnectionInfo With {.ConnectionName = "workplan",
            .ConnectionString = String.Format("Driver={0};Server=127.0.0.1;UID=wpuser;PWD={1};DATABASE=wpuser_workplan",
                                              WorkPlanDB.clsCommon.DRIVER_NAME, WorkPlanDB.clsCommon.DB_PASSWORD)}
        Using fs As New FileStream(strFile, FileMode.Create)
            ' The serializer is built for the array type because the file holds a list of
            ' connection entries, here with one item.
            Call New XmlSerializer(GetType(clsConnectionInfo())).Serialize(fs, New clsConnectionInfo() {info})
        End Using

        Dim db As New clsSqlODBC(strFile)
        ' The name is saved as "workplan" and looked up as "WORKPLAN", so a True result shows the
        ' match ignores case.
        Assert.True(db.exConnection("WORKPLAN"))
        Return db
    End Function

    <Fact>
    Public Sub SqlOdbcReadsTableThroughConnectionInfoFile()
        Dim db As clsSqlODBC = fnConnect()
        Assert.True(db.exExecuteReader("select * from m_category", "m_category"))
        Assert.Equal("日勤", db.exDataSet.Tables("m_category").Select("category_id = '001'")(0)("category_name"))
        db.exDisconnection()
    End Sub

    ' 自動採番の行を足して保存し、同じ表をもう一度保存しても、行は1件のまま
    <Fact>
    Public Sub SqlOdbcUpdateStoresAddedRowOnce()
        ' PROTOCOL is a shared field, set before fnWriteDB runs the setup statements.
        WorkPlanDB.clsCommon.PROTOCOL = "HTTP"
        ' "insert ignore" keeps any existing t_lock row with key 1. The delete empties
        ' t_update_test, so every run starts from zero rows.
        WorkPlanDB.clsCommon.fnWriteDB("create table if not exists t_lock (lock_key int primary key, user_id int);" &
                                       "insert ignore into t_lock values (1, 0);" &
                                       "create table if not exists t_update_test (id int auto_increment primary key, name varchar(10));" &
                                       "delete from t_update_test")
        Dim db As clsSqlODBC = fnConnect()
        ' AddWithKey loads the primary key into the table schema, and the new row leaves the
        ' auto-increment id as Nothing.
        Assert.True(db.exExecuteReader("select * from t_update_test", "t_update_test", MissingSchemaAction.AddWithKey))
        Dim tbl As DataTable = db.exDataSet.Tables("t_update_test")
        tbl.Rows.Add(Nothing, "a")
        Assert.True(db.exUpdate(tbl, 1))
        ' The second update with nothing new must not insert the row again, so the first update
        ' has to leave the row unchanged.
        Assert.True(db.exUpdate(tbl, 1))
        Assert.True(db.exExecuteReader("select * from t_update_test", "t_update_test"))
        ' The count is read from tbl, the object taken before the reload, so the check relies on
        ' the reader refilling that same table.
        Assert.Equal(1, tbl.Rows.Count)
        db.exDisconnection()
    End Sub
End Class
