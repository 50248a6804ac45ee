Imports System.Net
Imports Newtonsoft.Json.Linq
Imports shareLib

Public Class clsSql : Inherits clsSqlODBC

    ''' <summary>
    ''' HTTPの場合はget_file.php(type=read)でSQLを実行し、JSON(列名・型・行)をDataSetに読み込む。
    ''' </summary>
    Public Overrides Function exExecuteReader(ByVal strSQL As String, ByVal strTableName As String, Optional ByVal sa As MissingSchemaAction = MissingSchemaAction.Add, Optional ByVal bClear As Boolean = True) As Boolean
        ' Any protocol other than HTTP goes to the ODBC base implementation unchanged.
        If clsCommon.PROTOCOL <> "HTTP" Then Return MyBase.exExecuteReader(strSQL, strTableName, sa, bClear)
        Try
            ' Host, user, password and database are joined by semicolons, in that order, for the
            ' server script.
            Dim strSrc As String = String.Format("{0};{1};{2};{3}", DB_HOST_NAME, USER_NAME, DB_PASSWORD, DEFAULT_DB)
            Dim json As JObject
            Using wc As New WebClient
                wc.Encoding = System.Text.Encoding.UTF8
                wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
                ' Both values are URL-encoded so that semicolons, ampersands and quotes in the SQL
                ' survive the form body.
                json = JObject.Parse(wc.UploadString("https://www.workplan-host.example/workplan/get_file.php",
                    String.Format("type=read&conn_info={0}&sql={1}", WebUtility.UrlEncode(strSrc), WebUtility.UrlEncode(strSQL))))
            End Using

            '列は[列名, .NETの型名]、行は値の配列
            Dim tbl As New DataTable(strTableName)
            For Each col As JArray In json("columns")
                ' Each column's type comes from the .NET type name the server sends, for example
                ' System.String.
                tbl.Columns.Add(col(0).ToString, Type.GetType(col(1).ToString))
            Next
            For Each row As JArray In json("rows")
                tbl.Rows.Add(row.ToObject(Of Object()))
            Next
            ' Marks the rows Unchanged so that, after a merge or import, they do not show as
            ' pending additions.
            tbl.AcceptChanges()

            If bClear Then
                ' With bClear the table is emptied first, so a repeated read replaces the rows:
                ' DataTests sees 4 rows, then 8 after an append, then 4 again.
                clsShare.fnClearDataRow(Me.exDataSet, strTableName)
                Me.exDataSet.Merge(tbl, False, sa)
            Else
                For Each drw As DataRow In tbl.Rows
                    ' Appending needs the table to exist in exDataSet already; otherwise the
                    ' lookup gives Nothing and the Catch returns False.
                    Me.exDataSet.Tables(strTableName).ImportRow(drw)
                Next
            End If
            Return True
        Catch ex As Exception
            ' The error is reported with the class and method name, and the caller sees only
            ' False.
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        End Try
    End Function
End Class
