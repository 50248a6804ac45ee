Imports Renci.SshNet
Imports Renci.SshNet.Sftp
Imports System.IO
Imports System.Net
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Refreshes the local Bin and Template folders from the server, saves the server's version fields
''' in the current user's registry, then starts the local program and closes itself. The OK handler
''' picks the transfer path from the shared PROTOCOL value. With "SSH_SFTP" it lists and downloads
''' each remote directory over one SFTP session. With "HTTP" it asks a server script for a
''' comma-separated file list and fetches each file by URL. Either way it then reads version.txt
''' through fnReadTextFileFromServer, which switches on PROTOCOL the same way, and hands the
''' tab-split fields to fnWriteVersion; fnReadVersion returns those stored fields.
''' </summary>
Public Class frmDownLoader

    '''==================================================================================================
    ''' <summary>
    ''' SFTP接続情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared PROTOCOL As String = "HTTP"
    ''' <summary>
    ''' Host, user, password and SSH port together build the password-authenticated SFTP connection
    ''' used both for the download and for reading the version file.
    ''' </summary>
    Public Shared HOST_NAME As String = "sftp.workplan.example"
    Public Shared USER_NAME As String = "wpuser"
    Public Shared HOST_PASSWORD As String = "YOUR_HOST_PASSWORD"
    Public Shared SSH_PORT As Integer = 22
    ''' <summary>
    ''' SSH接続で使用するローカルのポート番号。予めこのポート番号でMySQLへのバインドを行っておく
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared BOUND_PORT As Integer = 13306
    Public Shared MYSQL_PORT As Integer = 3306
    Public Shared DB_HOST_NAME As String = "db.workplan.example"
    Public Shared DRIVER_NAME As String = "{MySQL ODBC 8.0 ANSI Driver}"
    Public Shared DB_PASSWORD As String = "YOUR_DB_PASSWORD"

    ''' <summary>
    ''' デフォルトで選択するデータベース名
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared DEFAULT_DB As String = "wpuser_workplan"


    ''' <summary>
    ''' Disables both buttons for the whole run so a second click cannot start another download;
    ''' they are turned back on only on failure, because success closes the form.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Try
            btnOK.Enabled = False
            btnCancel.Enabled = False
            Dim strParentDir As String
            strParentDir = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
            ' Targets sit one level above the executable's own folder; for example, an executable
            ' in C:\App\Loader gives C:\App\ and downloads into C:\App\Bin\ and C:\App\Template\.
            strParentDir = Directory.GetParent(strParentDir).ToString & "\"
            Dim strTriggerPath As String = strParentDir & "Bin\WorkPlanDB.exe"
            Dim strBinDir As String = strParentDir & "Bin\"
            Dim strtemplate As String = strParentDir & "Template\"
            Me.Cursor = Cursors.WaitCursor
            ' Remote directory i pairs with local folder i, and with arrRemote(i) in the HTTP
            ' case, so these arrays must keep the same order and hold at least the two entries
            ' both loops read.
            Dim arrBin As String() = {"/home/wpuser/www/workplan/bin", "/home/wpuser/www/workplan/template"}
            Dim arrLocal As String() = {strBinDir, strtemplate}
            Dim i As Integer
            Dim arrVersion As String()

            ' There is no Case Else, so any other PROTOCOL value downloads nothing but still goes
            ' on to the version step.
            Select Case PROTOCOL
                Case "SSH_SFTP"
                    '   SFTPクライアントインスタンスの作成と接続
                    Dim auth As New PasswordAuthenticationMethod(USER_NAME, HOST_PASSWORD)
                    Dim conInfo As New ConnectionInfo(HOST_NAME, SSH_PORT, USER_NAME, auth)

                    Using sftpCli As New SftpClient(conInfo)
                        '   接続
                        sftpCli.Connect()
                        '  ディレクトリー配下のファイル一覧を取得
                        For i = 0 To 1

                            ' The progress count n also counts the skipped entries, so the shown
                            ' total includes "." and "..".
                            Dim files As IEnumerable(Of SftpFile) = sftpCli.ListDirectory(arrBin(i))
                            Dim n As Integer = 0
                            For Each objFile As SftpFile In files
                                n += 1

                                Label1.Text = String.Format("{0}/{1}をダウンロード中...", n, files.Count)
                                Application.DoEvents()

                                ' Skips the directory entries and the downloader's own executable,
                                ' which is the program currently running.
                                If objFile.Name <> "." And objFile.Name <> ".." And objFile.Name <> "WorkPlanDownLoader.exe" Then
                                    ' Write the text downloaded
                                    Using sw As FileStream = File.Create(arrLocal(i) & objFile.Name)
                                        sftpCli.DownloadFile(objFile.FullName, sw)
                                    End Using

                                End If
                            Next
                        Next
                        sftpCli.Disconnect()
                    End Using

                Case "HTTP"
                    Dim arrRemote As String() = {"https://www.workplan.example/workplan/bin/", "https://www.workplan.example/workplan/template/"}
                    Dim strPhpUrl As String = "https://www.workplan.example/workplan/get_file.php"
                    For i = 0 To 1
                        Dim arrFiles As String() = Nothing
                        Using objWC As New WebClient
                            objWC.Encoding = Encoding.UTF8
                            objWC.Headers.Add("Content-Type", "application/x-www-form-urlencoded")

                            Dim strBody As String = "type=getlistdirectory&name=" & arrBin(i) & "/*.*"
                            Dim strTmp As String = objWC.UploadString(strPhpUrl, strBody)
                            ' A trailing or doubled comma yields empty entries, which the check
                            ' below skips.
                            arrFiles = strTmp.Split(","c)
                        End Using

                        Using objWCDownload As New WebClient()
                            Dim n As Integer = 0
                            For Each strFN As String In arrFiles
                                n += 1

                                Label1.Text = String.Format("{0}/{1}をダウンロード中...", n, arrFiles.Length)
                                Application.DoEvents()

                                If strFN <> "" Then
                                    Dim arrFN As String() = strFN.Split("/"c)
                                    ' Keeps only the part after the last slash, so "dir/sub/a.dll"
                                    ' becomes "a.dll", which is then joined to both the download
                                    ' URL and the local folder.
                                    strFN = arrFN(arrFN.Length - 1)
                                    objWCDownload.DownloadFile(arrRemote(i) & strFN, arrLocal(i) & strFN)
                                End If
                            Next
                        End Using
                    Next
            End Select
            '   バージョン番号テキストファイルをダウンロード
            Dim strVersionText As String = fnReadTextFileFromServer(arrBin(0) & "/" & "version.txt")
            ' Nothing means the read failed and a message was already shown, so the buttons are
            ' re-enabled and the program is not started.
            If strVersionText Is Nothing Then
                btnOK.Enabled = True
                btnCancel.Enabled = True
                Exit Sub
            End If
            ' Each tab-separated field becomes one element of the array stored in the registry.
            arrVersion = strVersionText.Split(CChar(vbTab))
            fnWriteVersion(arrVersion)
            Label1.Text = "業務配置計画を起動します"
            Application.DoEvents()
            ' On Windows the separator is already a backslash, so the path is passed unchanged.
            Process.Start(strTriggerPath.Replace("\"c, Path.DirectorySeparatorChar))
            Me.Close()

        Catch ex As Exception
            ' Files downloaded before the failure remain on disk, and the buttons come back so the
            ' user can retry.
            MsgBox(ex.Message)
            btnOK.Enabled = True
            btnCancel.Enabled = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub



    ''' <summary>
    ''' Returns "" when PROTOCOL matches neither case, and Nothing after showing a message when the
    ''' connection or read throws.
    ''' </summary>
    Public Function fnReadTextFileFromServer(strFullPath As String) As String
        Try
            Dim strBuf As String = ""

            Select Case PROTOCOL
                Case "SSH_SFTP"
                    Dim auth As New PasswordAuthenticationMethod(USER_NAME, HOST_PASSWORD)
                    Dim conInfo As New ConnectionInfo(HOST_NAME, SSH_PORT, USER_NAME, auth)
                    Using sftpCLI As New SftpClient(conInfo)
                        sftpCLI.Connect()


                        strBuf = sftpCLI.ReadAllText(strFullPath)
                        sftpCLI.Disconnect()
                    End Using
                Case "HTTP"
                    Dim strPhpUrl As String = "https://www.workplan.example/workplan/get_file.php"
                    ' The HTTP server script reads the server-side path given here and returns the
                    ' file's content as the response text.
                    Dim strBody As String = "type=getfile&name=" & strFullPath
                    Using objWC As New WebClient
                        objWC.Encoding = Encoding.UTF8
                        objWC.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
                        strBuf = objWC.UploadString(strPhpUrl, strBody)
                    End Using
            End Select


            Return strBuf

        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        Finally

        End Try
    End Function

    Public Sub fnWriteVersion(strVersion As String())
        Try
            ' CreateSubKey opens the key for writing and creates it first if it does not exist.
            Dim objKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\WorkPlanDB\" & "Version")
            ' A String array is stored as a multi-string value, which fnReadVersion casts back to
            ' String().
            objKey.SetValue("StringArray", strVersion)
            objKey.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing when the key is missing, and also after showing a message when reading or
    ''' casting the value throws.
    ''' </summary>
    Public Function fnReadVersion() As String()
        Try
            Dim AppKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\WorkPlanDB\Version", False)

            If IsNothing(AppKey) Then
                Return Nothing
            End If

            ' If the value is absent, GetValue returns Nothing and the result is Nothing; a value
            ' of another type makes the cast throw.
            Dim strVersion As String() = CType(AppKey.GetValue("StringArray"), String())

            AppKey.Close()


            Return strVersion
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Closes the form without downloading, launching anything or touching the registry.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
