Imports Renci.SshNet
Imports Renci.SshNet.Sftp
Imports shareLib
Imports System.ComponentModel
Imports System.Data.Odbc
Imports System.Net

''' <summary>
''' Holds process-wide settings, the single SSH session and its forwarded port as shared fields,
''' plus static helpers used across the forms. fnConnectSSH must succeed before fnConnectDB, which
''' tunnels the ODBC connection through that session. File fetches pick SFTP or HTTP from PROTOCOL.
''' The date, holiday, undo/redo and comparison helpers work on tables already loaded into
''' clsInterface.DBObject.exDataSet. Most methods report exceptions through clsException.fnException
''' and return a fallback value instead of rethrowing.
''' </summary>
Public Class clsCommon

    ''' <summary>
    ''' Caption that fnMsgBox uses when no title is passed; it stays empty until something assigns
    ''' it.
    ''' </summary>
    Public Shared APP_TITLE As String = ""

    ''' <summary>
    ''' Shared forwarded port; fnConnectDB creates a new one only when none is started and adds it
    ''' to exSSH.
    ''' </summary>
    Public Shared Property exFWPORT() As ForwardedPortLocal
        Get
            Return m_ForwardedPortLocal
        End Get
        Set(value As ForwardedPortLocal)
            m_ForwardedPortLocal = value
        End Set
    End Property
    ''' <summary>
    ''' Shared SSH session; fnConnectDB adds its forwarded port to this client, so it must already
    ''' be connected.
    ''' </summary>
    Public Shared Property exSSH() As SshClient
        Get
            Return m_SshClient
        End Get
        Set(value As SshClient)
            m_SshClient = value
        End Set
    End Property
    ''' <summary>
    ''' Picks the branch in fnReadTextFileFromServer, fnReadSQL and fnCopyDownLoader; any value
    ''' other than "SSH_SFTP" or "HTTP" makes those methods do nothing, and fnReadTextFileFromServer
    ''' then returns "".
    ''' </summary>
    Public Shared PROTOCOL As String = "SSH_SFTP"

    ''' <summary>
    ''' Local folders, empty until assigned; fnCopyDownLoader joins DOWNLOADER_DIR to file names by
    ''' plain concatenation, so it must end with a path separator.
    ''' </summary>
    Public Shared ROOT_DIR As String = ""
    Public Shared BIN_DIR As String = ""
    Public Shared EXCEL_DIR As String = ""
    Public Shared TEMPLATE_DIR As String = ""
    Public Shared DOWNLOADER_DIR As String = ""

    ''' <summary>
    ''' HOSPITAL_ID and SECTOR_ID are pasted as plain text into the emergency SQL template by
    ''' fnGetEmergencyInfo.
    ''' </summary>
    Public Shared HOSPITAL_ID As String = ""
    Public Shared SECTOR_ID As String = ""
    Public Shared HOSPITAL_NAME As String = ""

    ''' <summary>
    ''' Maps a bare SQL file name such as "d_emergency2.sql" to that file's text; fnReadSQL fills
    ''' it, so it must run before any method that reads a template from here.
    ''' </summary>
    Public Shared SQL_STRINGS As New Hashtable

    ''' <summary>
    ''' BOUND_PORT is the local end of the tunnel that fnConnectDB opens to DB_HOST_NAME:MYSQL_PORT,
    ''' and the ODBC string points at that local port rather than at the database host.
    ''' </summary>
    Public Shared HOST_NAME As String = "ssh.workplan-host.example"
    Public Shared USER_NAME As String = "wpuser"
    Public Shared HOST_PASSWORD As String = "<SSH_PASSWORD>"
    Public Shared SSH_PORT As Integer = 22
    Public Shared BOUND_PORT As Integer = 13306
    Public Shared MYSQL_PORT As Integer = 3306
    Public Shared DB_HOST_NAME As String = "mysql.workplan-host.example"
    Public Shared DRIVER_NAME As String = "{MySQL ODBC 8.0 ANSI Driver}"
    Public Shared DB_PASSWORD As String = "<DB_PASSWORD>"
    Public Shared DEFAULT_DB As String = "wpuser_workplan"
    ''' <summary>
    ''' Backing fields for exSSH and exFWPORT; both are Nothing until the connect methods run.
    ''' </summary>
    Private Shared m_SshClient As SshClient = Nothing
    Private Shared m_ForwardedPortLocal As ForwardedPortLocal = Nothing
    ''' <summary>
    ''' Opens the shared SSH session with password login. It returns False, after a message, when a
    ''' session is already connected, so a False result alone does not tell "already open" apart
    ''' from "failed". Exceptions are reported and also give False.
    ''' </summary>
    Public Shared Function fnConnectSSH() As Boolean
        Try
            If Not exSSH Is Nothing AndAlso exSSH.IsConnected Then
                Call fnMsgBox("すでに接続されています。")
                Return False
            End If
            exSSH = New SshClient(HOST_NAME, USER_NAME, HOST_PASSWORD)
            ' The 10-second timeout is set before Connect so that it applies to this connect
            ' attempt.
            exSSH.ConnectionInfo.Timeout = TimeSpan.FromSeconds(10)
            exSSH.Connect()
            If exSSH.IsConnected = False Then
                Call fnMsgBox("データベース接続に失敗しました。プログラムを終了します。")
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Needs a connected exSSH. It forwards localhost:BOUND_PORT through that session to
    ''' DB_HOST_NAME:MYSQL_PORT, then reconnects the shared ODBC object through the tunnel. It
    ''' returns False with a message if a port is already started, if the port does not start, or if
    ''' the ODBC connect fails. An exception, such as exSSH being Nothing, is reported and also
    ''' gives False.
    ''' </summary>
    Public Shared Function fnConnectDB() As Boolean
        Try
            If Not exFWPORT Is Nothing AndAlso exFWPORT.IsStarted Then
                Call fnMsgBox("すでに接続されています。")
                Return False
            End If
            exFWPORT = New ForwardedPortLocal("localhost", BOUND_PORT, DB_HOST_NAME, MYSQL_PORT)
            ' The port is added to the client before Start because an SSH.NET forwarded port runs
            ' over its client's session.
            exSSH.AddForwardedPort(exFWPORT)
            exFWPORT.Start()
            If exFWPORT.IsStarted = False Then
                Call fnMsgBox("データベース接続に失敗しました。プログラムを終了します。")
                Return False
            End If

            ' The existing connection is dropped first so the next connect uses the new string.
            ' The string sets PORT to BOUND_PORT and names no server, so the driver's default host
            ' is what must reach the tunnel's local end.
            Dim db = clsInterface.DBObject
            Call db.exDisconnection()
            Dim strConn As String = String.Format("Driver={0};UID={1};PWD={2};DATABASE={3};PORT={4}",
                                                  DRIVER_NAME, USER_NAME, DB_PASSWORD, DEFAULT_DB, BOUND_PORT)
            If db.exConnection2(strConn, True) = False Then
                Call fnMsgBox("データベース接続に失敗しました。プログラムを終了します。")
                Return False
            End If

            Return True
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a remote file's whole text over a fresh connection on each call. Over SFTP it logs
    ''' in with its own client, separate from exSSH, reads the file and disconnects. Over HTTP it
    ''' posts type=getfile with the path and returns the response body decoded as UTF-8. It returns
    ''' "" for an unknown PROTOCOL and Nothing after a reported exception, so callers must handle
    ''' both.
    ''' </summary>
    Public Shared Function fnReadTextFileFromServer(ByVal strFullPath As String) As String
        Try
            Dim strText As String = ""
            Select Case PROTOCOL
                Case "SSH_SFTP"
                    Dim pwMethod As New PasswordAuthenticationMethod(USER_NAME, HOST_PASSWORD)
                    Dim ci As New ConnectionInfo(HOST_NAME, SSH_PORT, USER_NAME, pwMethod)
                    Using sftp As New SftpClient(ci)
                        sftp.Connect()
                        strText = sftp.ReadAllText(strFullPath)
                        sftp.Disconnect()
                    End Using
                Case "HTTP"
                    Dim url As String = "https://www.workplan-host.example/workplan/get_file.php"
                    Dim params As String = "type=getfile&name=" & strFullPath
                    Using wc As New WebClient
                        wc.Encoding = System.Text.Encoding.UTF8
                        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
                        Dim responseBytes As String = wc.UploadString(url, params)
                        strText = responseBytes
                    End Using
            End Select
            Return strText
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads every file from the server's sql folder into SQL_STRINGS, keyed by bare file name;
    ''' entries with the same name are overwritten and others stay. SFTP lists and reads all files
    ''' in one session. HTTP first asks for a list of full paths and then fetches each through
    ''' fnReadTextFileFromServer, one connection per file. After a reported failure, the files
    ''' loaded before it remain in the table.
    ''' </summary>
    Public Shared Sub fnReadSQL()
        Try
            Select Case PROTOCOL
                Case "SSH_SFTP"
                    Dim pwMethod As New PasswordAuthenticationMethod(USER_NAME, HOST_PASSWORD)
                    Dim ci As New ConnectionInfo(HOST_NAME, SSH_PORT, USER_NAME, pwMethod)
                    Using sftp As New SftpClient(ci)
                        sftp.Connect()
                        Dim sftps As IEnumerable(Of SftpFile) = sftp.ListDirectory("/home/wpuser/private/sql")
                        For Each sftpFile As SftpFile In sftps
                            ' ListDirectory also returns the "." and ".." entries, so they are
                            ' skipped; every other entry, subdirectories included, is read as a
                            ' file.
                            If sftpFile.Name = "." OrElse sftpFile.Name = ".." Then Continue For
                            SQL_STRINGS(sftpFile.Name) = sftp.ReadAllText(sftpFile.FullName)
                        Next
                        sftp.Disconnect()
                    End Using

                Case "HTTP"
                    Dim url As String = "https://www.workplan-host.example/workplan/get_file.php"
                    Dim params As String = "type=getlistdirectory&name=/home/wpuser/private/sql/*.sql"
                    Using wc As New WebClient
                        wc.Encoding = System.Text.Encoding.UTF8
                        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
                        Dim responseBytes As String = wc.UploadString(url, params)
                        ' The reply is a comma-separated list. For example, "/x/a.sql,/x/b.sql,"
                        ' splits into three items, and the empty last one is skipped.
                        Dim files = responseBytes.Split(","c)
                        For Each filepath In files
                            If filepath = "" Then Continue For
                            Dim pathes = filepath.Split("/"c)
                            ' The key is the last path segment, so "/x/a.sql" is stored under
                            ' "a.sql", the same form the SFTP branch uses.
                            SQL_STRINGS(pathes(pathes.Length - 1)) = fnReadTextFileFromServer(filepath)
                        Next
                    End Using
            End Select

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Copies every file of the server's DownLoader folder into DOWNLOADER_DIR, overwriting local
    ''' files with the same name. Unlike the other helpers, an error here is shown as a plain
    ''' message box with the exception text instead of going through clsException. Files copied
    ''' before the error stay in place.
    ''' </summary>
    Public Shared Sub fnCopyDownLoader()
        Try
            Select Case PROTOCOL
                Case "SSH_SFTP"
                    Dim pwMethod As New PasswordAuthenticationMethod(USER_NAME, HOST_PASSWORD)
                    Dim ci As New ConnectionInfo(HOST_NAME, SSH_PORT, USER_NAME, pwMethod)
                    Using sftp As New SftpClient(ci)
                        sftp.Connect()
                        Dim sftps As IEnumerable(Of SftpFile) = sftp.ListDirectory("/home/wpuser/www/workplan/DownLoader")
                        For Each sftpFile As SftpFile In sftps
                            If sftpFile.Name = "." OrElse sftpFile.Name = ".." Then Continue For
                            ' File.Create truncates an existing local file, and the Using block
                            ' closes it after each download so the next file can start.
                            Using writer = IO.File.Create(DOWNLOADER_DIR & sftpFile.Name)
                                sftp.DownloadFile(sftpFile.FullName, writer)
                            End Using
                        Next
                        sftp.Disconnect()
                    End Using

                Case "HTTP"
                    Dim url As String = "https://www.workplan-host.example/workplan/get_file.php"
                    Dim params As String = "type=getlistdirectory&name=/home/wpuser/www/workplan/DownLoader/*.*"
                    Using wc As New WebClient
                        wc.Encoding = System.Text.Encoding.UTF8
                        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
                        Dim responseBytes As String = wc.UploadString(url, params)
                        Dim files = responseBytes.Split(","c)
                        For Each filepath In files
                            If filepath = "" Then Continue For
                            Dim pathes = filepath.Split("/"c)
                            ' Only the last path segment is used, both for the download URL under
                            ' the DownLoader folder and for the local name; for example,
                            ' "a/b/tool.exe" becomes "tool.exe".
                            filepath = pathes(pathes.Length - 1)
                            Using wc2 As New WebClient
                                wc2.DownloadFile("https://www.workplan-host.example/workplan/DownLoader/" & filepath, DOWNLOADER_DIR & filepath)
                            End Using
                        Next
                    End Using

            End Select
        Catch ex As Exception
            Call MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For each day from dtFrom to dtTo inclusive, it sets ht at key yyyyMMdd to that day's
    ''' emergency short names, each written as "[name]" plus CRLF in emergency_id order; days with
    ''' none get "". Month rows come from the d_emergency2.sql template into a table named
    ''' yyyyMM_emergency. SQL_STRINGS must therefore be loaded, and the master table (m_emergency by
    ''' default) must already be in the DataSet. Keys outside the range are left alone.
    ''' </summary>
    Public Shared Sub fnGetEmergencyInfo(ByVal dtFrom As Date, ByVal dtTo As Date, ByVal ht As Hashtable, Optional ByVal strMasterName As String = "m_emergency")
        Try
            Dim db = clsInterface.DBObject
            ' 月ごとの表は呼ぶたびに読み直す (救急当番の保存を次の画面・印刷に映す)
            Dim loaded As New HashSet(Of String)
            Do While dtFrom <= dtTo
                Dim strTableName As String = dtFrom.ToString("yyyyMM") & "_emergency"
                If loaded.Add(strTableName) Then
                    ' The month length comes from the year and month taken out of the formatted
                    ' date; for example, a February in a leap year gives 29, so @date_to becomes
                    ' that month's last day.
                    Dim nDays = Date.DaysInMonth(dtFrom.ToString("yyyy/MM").Split("/"c)(0), dtFrom.ToString("yyyy/MM").Split("/"c)(1))
                    Dim strSQL As String = SQL_STRINGS("d_emergency2.sql")
                    strSQL = strSQL.Replace("@hospital_id", HOSPITAL_ID)
                    strSQL = strSQL.Replace("@sector_id", SECTOR_ID)
                    ' @date_from is always the 1st of dtFrom's month, even when dtFrom falls
                    ' mid-month, so the whole month is loaded into its table.
                    strSQL = strSQL.Replace("@date_from", dtFrom.ToString("yyyy/MM/01"))
                    strSQL = strSQL.Replace("@date_to", String.Format("{0:D4}/{1:D2}/{2:D2}", dtFrom.Year, dtFrom.Month, nDays))
                    ' The month's rows land under strTableName, which the per-day filter below
                    ' reads.
                    db.exExecuteReader(strSQL, strTableName, MissingSchemaAction.Add, True)
                End If
                ' The filter compares emergency_date with a yyyy/MM/dd string, so the loaded
                ' column must match in that form.
                Dim strFilter As String = String.Format("emergency_date = '{0}'", dtFrom.ToString("yyyy/MM/dd"))
                Dim ar As DataRow() = db.exDataSet.Tables(strTableName).Select(strFilter, "emergency_id")
                ' The key is reset to "" before appending, so a repeat call replaces old text
                ' instead of adding to it.
                ht(dtFrom.ToString("yyyyMMdd")) = ""
                For Each row As DataRow In ar
                    strFilter = String.Format("emergency_id = '{0}'", row.Item("emergency_id"))
                    ' Each id is looked up in the master table; an id with no master row adds
                    ' nothing for that day.
                    Dim arEM As DataRow() = db.exDataSet.Tables(strMasterName).Select(strFilter, "emergency_id")
                    If arEM.Length > 0 Then
                        ht(dtFrom.ToString("yyyyMMdd")) += "[" + arEM(0).Item("short_name") + "]" + vbCrLf
                    End If
                Next
                dtFrom = dtFrom.AddDays(1)
            Loop
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' ステータスバーの表示
    ''' </summary>
    ''' <param name="ctrl"></param>
    ''' <param name="strMsg"></param>
    ''' <param name="colFore"></param>
    ''' <param name="colBack"></param>
    ''' <remarks></remarks>
    Public Shared Sub fnShowMsgOnStatusBar(ByVal ctrl As ToolStripStatusLabel, ByVal strMsg As String, Optional ByVal colFore As Color = Nothing, Optional ByVal colBack As Color = Nothing, Optional ByVal msec As Integer = 0, Optional ByVal bClear As Boolean = True)
        ' The current colors and text are saved so they can be put back when bClear is False.
        ' Colors that are left out arrive as Color.Empty.
        Dim colOldFore As Color = ctrl.ForeColor
        Dim colOldBack As Color = ctrl.BackColor
        Dim strOldMsg As String = ctrl.Text

        ctrl.ForeColor = colFore
        ctrl.BackColor = colBack
        ctrl.Text = strMsg
        ' With msec 0 the message simply stays. Otherwise DoEvents paints it, Sleep blocks the UI
        ' thread for msec milliseconds, and afterwards the label is either cleared to system
        ' colors or returned to its earlier state.
        If msec <> 0 Then
            Application.DoEvents()
            Threading.Thread.Sleep(msec)
            If bClear Then
                ctrl.Text = ""
                ctrl.ForeColor = SystemColors.ControlText
                ctrl.BackColor = SystemColors.Control
            Else
                ctrl.Text = strOldMsg
                ctrl.ForeColor = colOldFore
                ctrl.BackColor = colOldBack
            End If
        End If

    End Sub
    ''' <summary>
    ''' 開いているフォームのルートとなる親フォームを返す。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>MDIの場合、MDIFormを呼ぶ場合に利用</remarks>
    Public Shared Function fnGetRootParent() As Form
        Try
            ' Returns the first form in Application.OpenForms whose Parent is Nothing, which means
            ' a top-level form and never an MDI child (those sit inside an MDI client control). It
            ' returns Nothing when no such form is open.
            For Each frm As Form In Application.OpenForms
                If frm.Parent Is Nothing Then
                    Return frm
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Undo/Redoを実施(nOffset= -1:Undoの場合、1:Redoの場合)
    ''' </summary>
    ''' <param name="dgv"></param>
    ''' <param name="strSrcTableName">データグリッドビューに設定されているテーブル名</param>
    ''' <param name="nOffset">操作するインデックスの差分</param>
    ''' <remarks></remarks>
    Public Shared Sub fnUndoRedo(ByVal dgv As exDataGridView, ByVal strSrcTableName As String, ByVal nOffset As Integer, ByRef nUndoRedoIndex As Integer, Optional ByVal strSort As String = "")
        ' Swaps the grid's table for a stored snapshot. The grid state is saved under the current
        ' index's TBL_ name, the index moves by nOffset, and strSrcTableName is replaced with a
        ' copy of the snapshot at the new index. For example, index 3 with Undo (-1) saves under
        ' TBL_00003, the index becomes 2, and TBL_00002 is copied in. The snapshot at the new
        ' index must exist, because the source table is removed before the copy.
        Try
            Dim db = clsInterface.DBObject
            Dim strTargetTableName As String = String.Format("TBL_{0:D5}", nUndoRedoIndex)
            dgv.fnSaveStateForUndoRedo(strTargetTableName, True)

            nUndoRedoIndex += nOffset
            db.exDataSet.Tables.Remove(strSrcTableName)
            strTargetTableName = String.Format("TBL_{0:D5}", nUndoRedoIndex)
            Dim dt As DataTable = db.exDataSet.Tables(strTargetTableName).Copy
            dt.TableName = strSrcTableName
            db.exDataSet.Tables.Add(dt)

            ' The old view's row filter is kept and applied to a new DataView over the replaced
            ' table, with strSort as its sort; "" means no sort.
            Dim strFilter As String = CType(dgv.DataSource, DataView).RowFilter
            dgv.DataSource = Nothing    'これを行わないとCurrentCellを指定する際にエラーが生じる。
            Dim dv As DataView = New DataView(db.exDataSet.Tables(strSrcTableName))
            dv.RowFilter = strFilter
            dv.Sort = strSort
            dgv.DataSource = dv
            dgv.CurrentCell = Nothing
            ' Paired with the save call above; it receives the name of the snapshot that is now
            ' shown.
            dgv.fnStoreStateForUndoRedo(strTargetTableName)
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Records a new snapshot after an edit. The grid state is saved under the current index's
    ''' name, the index goes up by one, and a copy of the source table is stored as the TBL_ table
    ''' at the new index, replacing any table of that name. After an undo from 4 to 2, for example,
    ''' a new edit writes TBL_00003 while TBL_00004 stays in the DataSet.
    ''' </summary>
    Public Shared Sub fnUndoRedoBuffer(ByVal dgv As exDataGridView, ByVal strSrcTableName As String, ByRef nUndoRedoIndex As Integer)
        Try
            Dim db = clsInterface.DBObject
            Dim strTargetTableName As String = String.Format("TBL_{0:D5}", nUndoRedoIndex)
            dgv.fnSaveStateForUndoRedo(strTargetTableName, False)
            ' Rows in the live table are marked unchanged before the copy. Select("") returns
            ' current rows only, so rows marked Deleted are not accepted here.
            For Each dr As DataRow In db.exDataSet.Tables(strSrcTableName).Select("")
                dr.AcceptChanges()
            Next
            nUndoRedoIndex += 1
            strTargetTableName = String.Format("TBL_{0:D5}", nUndoRedoIndex)
            If db.exDataSet.Tables.Contains(strTargetTableName) Then
                db.exDataSet.Tables.Remove(strTargetTableName)
            End If
            Dim dt As DataTable = db.exDataSet.Tables(strSrcTableName).Copy
            dt.TableName = strTargetTableName
            db.exDataSet.Tables.Add(dt)
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Widens the span from dt to one day before dt plus one month into whole Monday-to-Sunday
    ''' weeks. Sunday is counted as day 7, so dtFrom is the Monday on or before dt and dtTo is the
    ''' Sunday on or after that end day. For example, a Wednesday dt gives a dtFrom two days
    ''' earlier. dt is passed ByVal, so moving it here does not affect the caller.
    ''' </summary>
    Public Shared Sub fnGetDateRange(ByVal dt As Date, ByRef dtFrom As Date, ByRef dtTo As Date)
        Try
            Dim nDays As Integer = 1 - IIf(dt.DayOfWeek = DayOfWeek.Sunday, 7, dt.DayOfWeek)
            dtFrom = dt.AddDays(nDays)

            dt = dt.AddMonths(1).AddDays(-1)
            nDays = 7 - IIf(dt.DayOfWeek = DayOfWeek.Sunday, 7, dt.DayOfWeek)
            dtTo = dt.AddDays(nDays)
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Only the holiday table decides here: red for a date in d_holiday, otherwise colDefault,
    ''' which is also returned after a reported error.
    ''' </summary>
    Public Shared Function fnGetDayOfWeekColor(ByVal dt As Date, ByVal colDefault As Color) As Color
        Try
            If fnIsHoliday(dt, "d_holiday") = True Then
                Return Color.Red
            Else
                Return colDefault
            End If
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return colDefault
        End Try
    End Function
    ''' <summary>
    ''' Gives the LavenderBlush brush for a holiday and otherwise returns brDefault unchanged; the
    ''' caller keeps ownership of brDefault.
    ''' </summary>
    Public Shared Function fnGetDayOfWeekBrush(ByVal dt As Date, ByVal brDefault As Brush) As Brush
        Try
            If fnIsHoliday(dt, "d_holiday") = True Then
                Return Brushes.LavenderBlush
            Else
                Return brDefault
            End If
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return brDefault
        End Try
    End Function
    ''' <summary>
    ''' Draws text in rect with a new font (the face named in code, at size points), format and
    ''' brush, all created and disposed on each call. When bClip is True, the clip is replaced by
    ''' rect and then reset, which also drops any clip the caller had set on g.
    ''' </summary>
    Public Shared Sub fnDrawString(ByVal g As Graphics, ByVal strText As String, ByVal colText As Color,
                            ByVal sa As StringAlignment, ByVal saLine As StringAlignment, sff As StringFormatFlags, ByVal rect As Rectangle, Optional ByVal size As Single = 9, Optional ByVal bClip As Boolean = True)
        Try
            Using fnt As New Font("メイリオ", size, FontStyle.Regular), sf As New StringFormat(), brush As New SolidBrush(colText)
                sf.Alignment = sa
                sf.LineAlignment = saLine
                sf.FormatFlags = sff
                'Mono (libgdiplus) は縦書きを矩形の外に描くため、1文字ずつ改行して縦に並べる
                If (sff And StringFormatFlags.DirectionVertical) <> 0 AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then
                    ' A CRLF goes between characters, so "ABC" becomes "A", "B", "C" on three
                    ' lines; & "" first turns Nothing into an empty string. The alignments are
                    ' swapped because the text now runs across lines instead of down a vertical
                    ' axis.
                    strText = String.Join(Of Char)(vbCrLf, strText & "")
                    ' Only the vertical flag is cleared; the caller's other format flags are kept.
                    sf.FormatFlags = sff And Not StringFormatFlags.DirectionVertical
                    sf.Alignment = saLine
                    sf.LineAlignment = sa
                End If

                If bClip Then
                    g.SetClip(rect, System.Drawing.Drawing2D.CombineMode.Replace)
                    g.DrawString(strText, fnt, brush, rect, sf)
                    g.ResetClip()
                Else
                    g.DrawString(strText, fnt, brush, rect, sf)
                End If
            End Using

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    Public Shared Function fnIsHoliday(ByVal dt As Date, Optional ByVal strTableName As String = "d_holiday") As Boolean
        Try
            ' True when the table has a row whose holiday column equals dt as yyyy/MM/dd, so the
            ' time part is ignored. The table must already be loaded; otherwise the lookup fails,
            ' is reported and gives False.
            Dim ar As DataRow() = clsInterface.DBObject.exDataSet.Tables(strTableName).Select(String.Format("holiday='{0}'", dt.ToString("yyyy/MM/dd")))
            Return IIf(ar.Count <> 0, True, False)
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function
    Public Shared Sub fnChangeFont(ByVal ctrl As Control, ByVal strFontFace As String, ByVal fFontSize As Single, ByVal fsFontStyle As FontStyle)
        ' Sets the font on every descendant of ctrl, but not on ctrl itself. Each control gets its
        ' own new Font that keeps that control's GdiCharSet, and the method then recurses into the
        ' control's children.
        If Not ctrl.Controls Is Nothing Then
            For Each ctlItem As Control In ctrl.Controls
                Dim fnt As New Font(strFontFace, fFontSize, fsFontStyle, GraphicsUnit.Point, ctlItem.Font.GdiCharSet)
                ctlItem.Font = fnt
                Call fnChangeFont(ctlItem, strFontFace, fFontSize, fsFontStyle)
            Next
        End If
    End Sub
    ''' <summary>
    ''' データテーブルを比較し、是非を返す(カラム毎に可視なカラムを比較)
    ''' </summary>
    ''' <param name="strCurrentName">最新のデータテーブル）</param>
    ''' <param name="strBackupName">比較するデータテーブル(バックアップ）</param>
    ''' <param name="properties">カラム情報</param>
    ''' <returns>0:等しい　1:等しくない -1:エラー</returns>
    ''' <remarks></remarks>
    Public Shared Function fnIsModified(ByVal strCurrentName As String, ByVal strBackupName As String, ByVal properties As PropertyDescriptorCollection, Optional ByVal strExcludeColumns As String() = Nothing) As Integer
        ' Rows are paired by position in unsorted Select("") order, so the same data in a
        ' different row order counts as modified. Only browsable properties are compared, and the
        ' first non-zero result from fnCompareFields (1 or -1) is returned.
        Try
            Dim db = clsInterface.DBObject

            Dim rowsCurrent As DataRow()
            rowsCurrent = db.exDataSet.Tables(strCurrentName).Select("")

            Dim rowsBackup As DataRow() = db.exDataSet.Tables(strBackupName).Select("")
            'レコード数が異なる場合はその時点で変更あり
            If rowsCurrent.Length <> rowsBackup.Length Then
                Return 1
            End If

            'レコード数が等しい場合は、レコード内のプロパティを比較
            For nRow As Integer = 0 To rowsCurrent.Count() - 1
                Dim nRet As Integer = fnCompareFields(rowsCurrent(nRow), rowsBackup(nRow), properties, strExcludeColumns)
                If nRet <> 0 Then
                    Return nRet
                End If
            Next

            Return 0
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' データテーブルを比較し、是非を返す(全てのカラムを比較)
    ''' </summary>
    ''' <param name="strCurrentName"></param>
    ''' <param name="strBackupName"></param>
    ''' <param name="strSortOrder"></param>
    ''' <param name="strExcludeColumns">除外するカラム名</param>
    ''' <returns>0:等しい　1:等しくない -1:エラー</returns>
    ''' <remarks></remarks>
    Public Shared Function fnIsModified(ByVal strCurrentName As String, ByVal strBackupName As String, Optional ByVal strSortOrder As String = "", Optional ByVal strExcludeColumns As String() = Nothing) As Integer
        ' Rows are paired by position after both tables are sorted by the same string, so the
        ' backup table must have every column named in it.
        Try
            Dim db = clsInterface.DBObject
            Dim rowsCurrent As DataRow()
            Dim rowsBackup As DataRow()

            ' With no sort given, one is built from all current columns. For columns a and b the
            ' text goes "a, b, " then "a, b, ,", and the Replace trims it to "a, b".
            If strSortOrder = "" Then
                For Each column As DataColumn In db.exDataSet.Tables(strCurrentName).Columns
                    strSortOrder += column.ColumnName & ", "
                Next
                strSortOrder += ","
                strSortOrder = strSortOrder.Replace(", ,", "")
            End If
            rowsCurrent = db.exDataSet.Tables(strCurrentName).Select("", strSortOrder)
            rowsBackup = db.exDataSet.Tables(strBackupName).Select("", strSortOrder)

            'レコード数が異なる場合はその時点で変更あり
            If rowsCurrent.Length <> rowsBackup.Length Then
                Return 1
            End If

            'レコード数が等しい場合は、レコード内のプロパティを比較
            For nRow As Integer = 0 To rowsCurrent.Count() - 1
                Dim nRet As Integer = fnCompareFields(rowsCurrent(nRow), rowsBackup(nRow), strExcludeColumns)
                If nRet <> 0 Then
                    Return nRet
                End If
            Next

            Return 0
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Compares only browsable, non-excluded properties whose column exists in both tables; missing
    ''' columns are ignored. It returns the first non-zero fnCompareValue result.
    ''' </summary>
    Public Shared Function fnCompareFields(ByVal rowNew As DataRow, ByVal rowOld As DataRow, ByVal properties As PropertyDescriptorCollection, Optional ByVal strExcludeColumn As String() = Nothing) As Integer
        Try
            For Each pdItem As PropertyDescriptor In properties
                If pdItem.IsBrowsable Then
                    If Not strExcludeColumn Is Nothing AndAlso strExcludeColumn.Contains(pdItem.Name) Then Continue For
                    If rowNew.Table.Columns.Contains(pdItem.Name) And rowOld.Table.Columns.Contains(pdItem.Name) Then
                        Dim nRet As Integer = fnCompareValue(rowNew.Item(pdItem.Name), rowOld.Item(pdItem.Name))
                        If nRet <> 0 Then
                            Return nRet
                        End If
                    End If
                End If
            Next
            Return 0
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Walks the columns of rowNew's table only, so columns that exist just in the old table are
    ''' never compared.
    ''' </summary>
    Public Shared Function fnCompareFields(ByVal rowNew As DataRow, ByVal rowOld As DataRow, Optional ByVal strExcludeColumn As String() = Nothing) As Integer
        Try
            For Each column As DataColumn In rowNew.Table.Columns
                If Not strExcludeColumn Is Nothing AndAlso strExcludeColumn.Contains(column.ColumnName) Then Continue For
                If rowOld.Table.Columns.Contains(column.ColumnName) Then
                    Dim nRet As Integer = fnCompareValue(rowNew.Item(column.ColumnName), rowOld.Item(column.ColumnName))
                    If nRet <> 0 Then
                        Return nRet
                    End If
                End If
            Next
            Return 0
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when both values are DBNull, when both parse to equal decimals, when their strings
    ''' are equal, or when one is DBNull and the other's text is "". Anything else gives 1, and an
    ''' exception gives -1. For example, 5 and "5.00" match, DBNull and "" match, DBNull and 0 do
    ''' not, and "abc" and "ABC" do not.
    ''' </summary>
    Public Shared Function fnCompareValue(ByVal value1 As Object, ByVal value2 As Object) As Integer
        Try
            'データベースのフィールド変数の場合（両方nullの場合のみ）
            If IsDBNull(value1) And IsDBNull(value2) Then Return 0

            'データベースのフィールド変数の場合
            If Not IsDBNull(value1) And Not IsDBNull(value2) Then
                'それぞれを数値に変換可能で、その場合等しければ0を返す。
                Dim num1 As Decimal
                Dim num2 As Decimal
                ' Parsing uses the current culture; if either value fails to parse, the check
                ' falls through to the string compare.
                If Decimal.TryParse(CStr(value1), num1) AndAlso
                    Decimal.TryParse(CStr(value2), num2) AndAlso num1 = num2 Then
                    Return 0
                End If

                'それぞれを文字列として比較し、その場合等しければ0を返す。
                If value1.ToString = value2.ToString Then Return 0
            End If

            '片方がnullの場合で、他方が""の場合は0を返す
            If IsDBNull(value1) AndAlso value2.ToString = "" Then Return 0
            If IsDBNull(value2) AndAlso value1.ToString = "" Then Return 0

            'それ以外の場合は１を返す。
            Return 1
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Clears al and refills it with one clsCODE_NAME1 per m_position row whose category_id is
    ''' '003' or empty, sorted by order_num. The table must be loaded, and after a reported error al
    ''' may hold only part of the rows.
    ''' </summary>
    Public Shared Sub fnGetCodeName1(ByVal al As ArrayList)
        Try
            Call al.Clear()
            For Each row As DataRow In clsInterface.DBObject.exDataSet.Tables("m_position").Select("category_id = '003' or category_id = ''", "order_num")
                Dim item As New clsCODE_NAME1
                Call item.exSetDataRowObject(row)
                Call al.Add(item)
            Next
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears al and refills it from every m_category row in the table's own row order, with no
    ''' filter or sort.
    ''' </summary>
    Public Shared Sub fnGetCodeName2(ByVal al As ArrayList)
        Try
            Call al.Clear()
            For Each row As DataRow In clsInterface.DBObject.exDataSet.Tables("m_category").Select("")
                Dim item As New clsCODE_NAME2
                Call item.exSetDataRowObject(row)
                Call al.Add(item)
            Next
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears al and refills it from every m_color row in the table's own row order, with no filter
    ''' or sort.
    ''' </summary>
    Public Shared Sub fnGetCodeName3(ByVal al As ArrayList)
        Try
            Call al.Clear()
            For Each row As DataRow In clsInterface.DBObject.exDataSet.Tables("m_color").Select("")
                Dim item As New clsCODE_NAME3
                Call item.exSetDataRowObject(row)
                Call al.Add(item)
            Next
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes each named table and its "_backup" companion from the shared DataSet; names that are
    ''' not present are skipped without error.
    ''' </summary>
    Public Shared Sub fnCleanupTables(ByVal ParamArray strTables As String())
        Try
            Dim db = clsInterface.DBObject
            For Each strItem As String In strTables
                If db.exDataSet.Tables.Contains(strItem) Then
                    db.exDataSet.Tables.Remove(strItem)
                End If
                If db.exDataSet.Tables.Contains(strItem & "_backup") Then
                    db.exDataSet.Tables.Remove(strItem & "_backup")
                End If
            Next
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Tables are gathered first and removed afterwards, because a collection cannot be changed
    ''' while For Each walks it. Contains matches "TBL_" anywhere in a name, so every table whose
    ''' name includes it is removed.
    ''' </summary>
    Public Shared Sub fnClearUndoRedoTable()
        Try
            Dim db = clsInterface.DBObject
            Dim al As New ArrayList
            For Each table As DataTable In db.exDataSet.Tables
                If table.TableName.Contains("TBL_") Then
                    al.Add(table)
                End If
            Next
            For Each table As DataTable In al
                db.exDataSet.Tables.Remove(table)
            Next
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

#Region "データベースへの書き込み"

    ''' <summary>
    ''' Sends SQL to the server script instead of running it over ODBC. Comment lines are stripped,
    ''' then type=save, the connection fields and the SQL are posted, each URL-encoded. Success
    ''' means the reply is exactly "true"; any other reply gives False, and an exception is reported
    ''' and gives False.
    ''' </summary>
    Public Shared Function fnWriteDB(ByVal strSQL As String) As Boolean
        Dim dlgProgress As New dlgProgress
        Try
            Dim db = clsInterface.DBObject
            Dim strUrl As String = "https://www.workplan-host.example/workplan/get_file.php"

            strSQL = fnRemoveComment(strSQL)
            ' {4} is ";", so the fields are joined in the order host;user;password;database.
            Dim strSrc As String = String.Format("{0}{4}{1}{4}{2}{4}{3}", DB_HOST_NAME, USER_NAME, DB_PASSWORD, DEFAULT_DB, ";")
            Dim strParams As String = String.Format("type=save&conn_info={0}&sql={1}", WebUtility.UrlEncode(strSrc), WebUtility.UrlEncode(strSQL))
            Dim strResult As String
            Using wc As New WebClient
                wc.Encoding = System.Text.Encoding.UTF8
                wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
                strResult = wc.UploadString(strUrl, strParams)
            End Using
            If strResult <> "true" Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        Finally
            If Not dlgProgress Is Nothing AndAlso dlgProgress.Visible Then
                Call dlgProgress.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Splits strSQL on ';' and runs each piece as its own command on the shared ODBC connection
    ''' inside tran. The text must therefore contain no ';' except between statements. Fill into a
    ''' throwaway DataSet runs each piece whether or not it returns rows. True means every piece
    ''' ran; the first failure is reported and gives False, and commit or rollback stays with the
    ''' caller.
    ''' </summary>
    Public Shared Function fnWriteDB(ByVal tran As OdbcTransaction, ByVal strSQL As String) As Boolean
        Dim dlgProgress As New dlgProgress
        Try
            Dim connector As OdbcConnection = clsInterface.DBObject.exConnectionObject
            Dim ds As New DataSet
            Dim daReader As New OdbcDataAdapter
            daReader.MissingSchemaAction = MissingSchemaAction.Add
            Dim SqlStrings As String() = strSQL.Split(";"c)
            dlgProgress.TopMost = True
            dlgProgress.ProgressBar1.Step = 1
            dlgProgress.ProgressBar1.Value = 0
            dlgProgress.ProgressBar1.Minimum = 0
            ' Maximum is the piece count, so nDone never goes past it, which fnSetProgressBarValue
            ' needs.
            dlgProgress.ProgressBar1.Maximum = SqlStrings.Length
            dlgProgress.Show()
            Dim nDone As Integer = 0
            For Each SQL As String In SqlStrings
                nDone += 1      '実施済み行数
                Call fnSetProgressBarValue(dlgProgress.ProgressBar1, nDone)
                dlgProgress.Label1.Text = String.Format("{0}/{1}件を処理中...", dlgProgress.ProgressBar1.Value, SqlStrings.Length)
                ' DoEvents lets the dialog repaint between statements on the UI thread.
                Application.DoEvents()
                ' Only pieces that are exactly "", such as the one after a final ';', are skipped,
                ' and the ';' removed by Split is put back.
                If SQL <> "" Then
                    daReader.SelectCommand = New OdbcCommand(SQL & ";", connector)
                    daReader.SelectCommand.Transaction = tran
                    daReader.Fill(ds, "temp")
                End If
            Next
            Return True
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        Finally
            If Not dlgProgress Is Nothing AndAlso dlgProgress.Visible Then
                Call dlgProgress.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Drops each line that begins with "--" at position 0. Indented comments and "--" after SQL on
    ''' the same line are kept, and every kept line gets a CRLF. For example, "SELECT 1", "-- note",
    ''' "FROM t" becomes "SELECT 1" and "FROM t" with CRLF after each. On error the input comes back
    ''' unchanged.
    ''' </summary>
    Public Shared Function fnRemoveComment(ByVal strSQL As String) As String
        Try
            'コメントを除くSQL文を実行(WIndowsフォームではコメントをはずした時点で改行コードが消える。)
            Dim sb As New Text.StringBuilder
            For Each strLine As String In strSQL.Split(vbCrLf)
                ' Any LF left in a piece is removed before the check, so a comment line still
                ' starts with "--" at index 0.
                Dim strWork As String = strLine.Replace(vbLf, "")
                If strWork.IndexOf("--") <> 0 Then
                    sb.Append(strWork)
                    sb.AppendLine()
                End If
            Next
            Return sb.ToString
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return strSQL
        End Try
    End Function

    ''' <summary>
    ''' NumData値をProgressBarに設定
    ''' </summary>
    ''' <param name="pb">プログレスバーコントロール</param>
    ''' <param name="nValue">設定する値</param>
    ''' <remarks>プログレスバーを非表示にできるよう、最大値を動的に調整する。</remarks>
    Public Shared Sub fnSetProgressBarValue(ByVal pb As ProgressBar, ByVal nValue As Integer)
        ' Setting the value one step past the target and then back makes the bar show nValue at
        ' once, since a decrease is drawn without the forward animation. At the top, Maximum is
        ' raised by one so nValue + 1 stays in range, then lowered again. For example, with
        ' Maximum 5 and nValue 5, Maximum goes to 6, Value to 6 then 5, and Maximum back to 5.
        ' nValue must not exceed Maximum.
        If pb.Value < nValue Then
            If nValue < pb.Maximum Then
                'MarqueeからContinuousに移行する場合
                pb.Value = nValue + 1
                pb.Value = nValue
            Else
                pb.Maximum += 1

                pb.Value = nValue + 1
                pb.Value = nValue

                pb.Maximum -= 1
            End If
        Else
            ' A value at or below the current one is set directly, because moving down needs no
            ' trick.
            pb.Value = nValue
        End If
    End Sub
#End Region

    Public Shared Function fnMsgBox(prompt As Object, Optional buttons As Microsoft.VisualBasic.MsgBoxStyle = Nothing, Optional title As Object = Nothing) As Microsoft.VisualBasic.MsgBoxResult
        ' An omitted title falls back to APP_TITLE; an omitted buttons value is 0, which is OK
        ' only.
        If title Is Nothing Then
            Return MsgBox(prompt, buttons, APP_TITLE)
        Else
            Return MsgBox(prompt, buttons, title)
        End If
    End Function
    ''' <summary>
    ''' MySQLのバックアップを行う。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub fnBackupMySQL()
        ' Connects, lists the database's tables, and writes each one as a tab-separated Shift_JIS
        ' text file named after the table in a local folder named by today's yyyyMMdd, overwriting
        ' any earlier file. If an SSH session is already connected, fnConnectSSH returns False and
        ' no backup runs.
        Try
            If Not clsCommon.fnConnectSSH Then Exit Sub
            If Not clsCommon.fnConnectDB Then Exit Sub

            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
            Dim db = clsInterface.DBObject
            ' MySQL names the SHOW TABLES result column Tables_in_ plus the database name, which
            ' is why the column read below must match the database named in this query.
            db.exExecuteReader("show tables from `wpuser_workplan`", "temp_tables", MissingSchemaAction.Add, True)
            Dim rows As DataRow() = db.exDataSet.Tables("temp_tables").Select("")

            Dim strBackupFolder As String = String.Format("C:\ExampleCorp\Development\Customer\勤務管理\MySQLBackup\{0}", DateAndTime.Now().ToString("yyyyMMdd"))
            If Not System.IO.Directory.Exists(strBackupFolder) Then
                Call System.IO.Directory.CreateDirectory(strBackupFolder.Replace("\", "/"))
            End If

            For Each table As DataRow In rows
                Dim strSQL As String = String.Format("select * from {0}", table("Tables_in_wpuser_workplan"))
                ' The previous table's data is dropped first so its columns and rows do not mix
                ' into the next table.
                If db.exDataSet.Tables.Contains("temp_data") Then
                    db.exDataSet.Tables.Remove("temp_data")
                End If
                db.exExecuteReader(strSQL, "temp_data", MissingSchemaAction.Add, True)

                Dim sb As New Text.StringBuilder
                For Each row As DataRow In db.exDataSet.Tables("temp_data").Select("")
                    For nCol As Integer = 0 To db.exDataSet.Tables("temp_data").Columns.Count - 1
                        sb.Append(row(nCol).ToString)
                        sb.Append(vbTab)
                    Next
                    sb.Append(vbCrLf)
                Next

                Dim strFileName As String = String.Format("{0}\{1}.txt", strBackupFolder, table("Tables_in_wpuser_workplan"))
                Dim sw As New IO.StreamWriter(strFileName, False, enc)
                Dim strWork As String = sb.ToString
                ' " 0:00:00" is removed anywhere in the text, which turns midnight date-times into
                ' bare dates. Then the trailing tab before each CRLF is dropped, so a row (1, x)
                ' is written as 1, a tab, x and CRLF.
                strWork = strWork.Replace(" 0:00:00", "")
                strWork = strWork.Replace(vbTab & vbCrLf, vbCrLf)
                sw.Write(strWork)
                sw.Close()
            Next

        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod.Name, True, "")
        End Try
    End Sub
#Region "レジストリへの登録"
    ''' <summary>
    ''' バージョンをレジストリに書き込み
    ''' </summary>
    ''' <param name="strVersion"></param>
    ''' <remarks></remarks>
    Public Shared Sub fnWriteVersion(ByVal strVersion() As String)
        Try
            ' Creates the key if needed and stores the array under
            ' HKCU\Software\WorkPlanDB\Version as the value StringArray; a string array is saved
            ' as a multi-string value.
            Dim rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
            Dim newrk As Microsoft.Win32.RegistryKey = rk.CreateSubKey("Software\WorkPlanDB\Version")
            newrk.SetValue("StringArray", strVersion)
            newrk.Close()
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' バージョンをレジストリから読み込み
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function fnReadVersion() As String()
        Try
            ' Returns Nothing when the key is missing. A value that is not a string array fails
            ' the conversion, is reported, and also gives Nothing.
            Dim rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
            Dim oldrk As Microsoft.Win32.RegistryKey = rk.OpenSubKey("Software\WorkPlanDB\Version", False)
            If oldrk Is Nothing Then
                Return Nothing
            End If
            Dim tmp As String() = oldrk.GetValue("StringArray")
            oldrk.Close()
            Return tmp
        Catch ex As Exception
            Call clsException.fnException(Application.ProductName, "clsCommon.." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try
    End Function

#End Region
End Class
