' Starts the application. With any command-line argument it only runs a database backup and exits.
' Otherwise it sets the shared paths, shows a startup dialog and compares the local version with
' one read from the server. If the versions differ it starts the downloader and exits, and on a
' first run it stores the server version instead. It then loads the SQL text, fills the shared
' data set with categories and color names, runs the login dialog, looks up the hospital name and
' opens the main form.
Imports System.IO
Imports System.Threading

Public Class clsMain
    Private Shared _mutex As Mutex

    <STAThread()>
    Public Shared Sub Main()
        Dim dlg As New dlgStart
        Try
            'OSからセットされた「視覚効果」を有効にする
            Application.EnableVisualStyles()

            '引数で起動した場合、データベースのバックアップを行う。
            If Environment.GetCommandLineArgs().Length > 1 Then
                Call clsCommon.fnBackupMySQL()
                Exit Sub
            End If

            '共通変数（定数）の設定
            clsCommon.PROTOCOL = "HTTP"

            'システム定数（変数）の設定
            clsCommon.APP_TITLE = "勤務配置計画"

            clsCommon.ROOT_DIR = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
            ' ROOT_DIR is the parent of the folder holding the executable, so Bin, DownLoader,
            ' Template and Excel sit beside that folder; an exe in C:\App\Bin gives C:\App\.
            clsCommon.ROOT_DIR = Directory.GetParent(clsCommon.ROOT_DIR).ToString() + "\"
            clsCommon.BIN_DIR = clsCommon.ROOT_DIR + "Bin\"
            clsCommon.DOWNLOADER_DIR = clsCommon.ROOT_DIR + "DownLoader\"
            clsCommon.TEMPLATE_DIR = clsCommon.ROOT_DIR + "Template\"
            clsCommon.EXCEL_DIR = clsCommon.ROOT_DIR + "Excel\"

            'SSH,SFTPの場合
            If clsCommon.PROTOCOL = "SSH_SFTP" Then
                '外部サーバーへのSSH/SFTP接続
                If Not clsCommon.fnConnectSSH() Then Exit Sub

                'データベースへの接続
                If Not clsCommon.fnConnectDB() Then Exit Sub
            End If

            'ダイアログの表示
            dlg.Show()
            ' Lets the dialog paint before the file copy and server read below hold the UI thread.
            Application.DoEvents()

            'ファイルのコピー
            Call clsCommon.fnCopyDownLoader()

            '自動更新の確認（バージョンの比較）
            Dim new_version() As String = Split(clsCommon.fnReadTextFileFromServer("/home/wpuser/www/workplan/bin/version.txt"), vbTab)

            'バージョンの更新がある場合にサーバ上の最新プログラムファイルをダウンロード、インストールをdownloaderにまかせる。
            Dim app_version() As String = clsCommon.fnReadVersion()
            If Not app_version Is Nothing Then
                ' Only the first two tab-separated fields are compared, and any difference, older
                ' or newer, hands control to the downloader.
                If app_version(0) <> new_version(0) OrElse app_version(1) <> new_version(1) Then
                    dlg.Close()
                    '最新プログラムのダウンロード、インストール発行
                    ' Mono finds the started exe's folder (its dlls and .config) only from "/" separators.
                    System.Diagnostics.Process.Start((clsCommon.DOWNLOADER_DIR + "WorkPlanDownLoader.exe").Replace("\"c, Path.DirectorySeparatorChar))
                    Exit Sub
                End If
            Else
                '初めて起動する場合（バージョンチェックのないバージョン）
                Call clsCommon.fnWriteVersion(new_version)
            End If

            'SQL文の読み込み
            Call clsCommon.fnReadSQL()

            'データベース接続
            Dim db = clsInterface.DBObject

            'カテゴリーの読み込み
            db.exExecuteReader(clsCommon.SQL_STRINGS("m_category.sql").ToString, "m_category")

            'カラーコードの読み込み
            db.exDataSet.Tables.Add("m_color")
            db.exDataSet.Tables("m_color").Columns.Add("name")
            For Each member As System.Reflection.MemberInfo In GetType(Color).GetMembers
                ' FromName accepts any text, so a member name that is not a known color yields a
                ' color whose known-color name does not match it; the check below keeps only real
                ' color names, ignoring case.
                Dim sysColor As Color = Color.FromName(member.Name)
                If sysColor.ToKnownColor().ToString().ToLower() = member.Name.ToLower() Then
                    Dim row As DataRow = db.exDataSet.Tables("m_color").NewRow()
                    row("name") = sysColor.Name
                    db.exDataSet.Tables("m_color").Rows.Add(row)
                End If
            Next

            'ダイアログの消去
            dlg.Close()

            'ログインダイアログの表示
            Dim objLogin As New dlgLogin
            ' A cancelled login ends Main without opening the main form.
            If objLogin.ShowDialog() <> DialogResult.OK Then Exit Sub

            'ログインした職員の病院名を取得する
            db.exExecuteReader(String.Format("select * from s_hospital where hospital_id = '{0}' and sector_id = '{1}'", Replace(CStr(clsCommon.HOSPITAL_ID), "'", "''"), Replace(CStr(clsCommon.SECTOR_ID), "'", "''")), "s_hospital")
            ' The first matching row is taken, so a missing hospital row raises an exception that
            ' the Catch block shows.
            clsCommon.HOSPITAL_NAME = db.exDataSet.Tables("s_hospital").Select()(0)("hospital_name")

            'メニューを表示する
            Application.Run(New frmMain)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Covers exceptions raised before the dialog was closed in the normal flow.
            If Not dlg Is Nothing AndAlso dlg.Visible Then dlg.Close()
        End Try
    End Sub
End Class
