Imports System.IO
Imports WorkPlanDB
Imports Xunit

Public Class BackupTests
    '引数起動のバックアップ: SSH・ポート転送・ODBC で全テーブルを Shift_JIS のタブ区切りファイルに書く
    <Fact>
    Public Sub BackupWritesEachTableRowsToItsFile()
        AppSetup.fnStartAs("h13t", "001")
        ' Adds a known staff row so that m_staf.txt has a line to look for.
        clsCommon.fnWriteDB("insert into m_staf values ('h13t', '001', '001', '試験太郎', '試験', '', 0, 1, 1)")
        'Mono はドライブ名を写さないので、C:\ は作業フォルダの中の "C:" フォルダになる
        Dim strDir As String = "C:/ExampleCorp/Development/Customer/勤務管理/MySQLBackup/" & Now.ToString("yyyyMMdd") & "/"
        Try
            clsCommon.PROTOCOL = "SSH_SFTP"
            clsCommon.fnBackupMySQL()
            Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
            ' Every table listed in temp_tables must have its own .txt file.
            For Each row As DataRow In clsInterface.DBObject.exDataSet.Tables("temp_tables").Rows
                Assert.True(File.Exists(strDir & row(0).ToString & ".txt"), row(0).ToString)
            Next
            Assert.Contains("h13t" & vbTab & "001" & vbTab & "試験病院", File.ReadAllLines(strDir & "s_hospital.txt", enc))
            ' The empty column appears as two adjacent tabs.
            Assert.Contains("h13t" & vbTab & "001" & vbTab & "001" & vbTab & "試験太郎" & vbTab & "試験" & vbTab & vbTab & "0" & vbTab & "1" & vbTab & "1",
                            File.ReadAllLines(strDir & "m_staf.txt", enc))
        Finally
            ' Cleanup runs even when a check fails: the protocol goes back to HTTP, forwarding and
            ' SSH stop, the temp tables are dropped and the C: folder is removed.
            clsCommon.PROTOCOL = "HTTP"
            clsCommon.exFWPORT.Stop()
            clsCommon.exSSH.Disconnect()
            clsCommon.fnCleanupTables("temp_tables", "temp_data")
            Directory.Delete("C:", True)
        End Try
    End Sub
End Class
