Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Sql server handle library
''' </summary>
''' <remarks></remarks>
Public Class clsSqlServer

#Region "宣告"
    ''' <summary>
    ''' Created by exConnection and kept until exDisconnection; the data methods below Open and
    ''' Close it themselves on each call, so exConnection must have succeeded first and left this
    ''' non-null.
    ''' </summary>
    Private m_SqlCon As SqlClient.SqlConnection
    ''' <summary>
    ''' Named connection entries, filled either from an XML file or by the two-string constructor;
    ''' the parameterless constructor leaves this Nothing.
    ''' </summary>
    Private m_connectionInfo() As clsConnectionInfo
    ''' <summary>
    ''' Shared result set: exExecuteReader fills tables into it by name and exDisconnection clears
    ''' it.
    ''' </summary>
    Private m_ds As New DataSet
#End Region

#Region "建構"
    ''' <summary>
    ''' Constructor Sub new
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Constructor Sub new with connection file name
    ''' </summary>
    ''' <param name="strConnInfoFileName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strConnInfoFileName As String)
        ' Load errors are reported inside exGetConnectionInfo rather than thrown, so an unreadable
        ' file leaves the instance with no connection entries.
        exGetConnectionInfo(strConnInfoFileName)
    End Sub

    ''' <summary>
    ''' Constructor Sub new
    ''' </summary>
    ''' <param name="strConnKey">Connection key name</param>
    ''' <param name="strConnString">Connection string</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strConnKey As String, ByVal strConnString As String)
        ' Builds a one-entry list so that exConnection(strConnKey) can resolve the given string
        ' without reading a file.
        ReDim m_connectionInfo(0)
        m_connectionInfo(0) = New clsConnectionInfo()
        m_connectionInfo(0).ConnectionName = strConnKey
        m_connectionInfo(0).ConnectionString = strConnString
    End Sub
#End Region

#Region "屬性"
    ''' <summary>
    ''' Dataset Object
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property exDataSet() As DataSet
        Get
            Return m_ds
        End Get
    End Property
#End Region

#Region "方法"
    ''' <summary>
    ''' Get connection info with file name
    ''' </summary>
    ''' <param name="strFileName">file name</param>
    ''' <remarks></remarks>
    Public Sub exGetConnectionInfo(ByVal strFileName As String)
        Try
            ' The file must hold a serialized clsConnectionInfo array, matching the type of
            ' m_connectionInfo.
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(clsConnectionInfo()))
            Using fs As New System.IO.FileStream(strFileName, System.IO.FileMode.Open)
                Dim settings As New System.Xml.XmlReaderSettings()
                ' DTD processing is prohibited and no resolver is set, so the reader neither
                ' expands declared entities nor fetches external ones while deserializing.
                settings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                settings.XmlResolver = Nothing
                Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(fs, settings)
                    ' Earlier entries are replaced only after deserializing succeeds; on an error
                    ' they stay as they were.
                    Dim obj As clsConnectionInfo() = xs.Deserialize(reader)
                    m_connectionInfo = obj
                End Using
            End Using
        Catch ex As Exception
            ' Errors go to clsException.fnException and are swallowed; the caller gets no result
            ' to check.
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Get connection string with key name
    ''' </summary>
    ''' <param name="strConnectionName">Get connection string with connection key name</param>
    ''' <returns> String</returns>
    ''' <remarks></remarks>
    Public Function exGetConnectionString(ByVal strConnectionName As String) As String
        Try
            ' If no entries were ever loaded, iterating Nothing throws, which lands in the Catch
            ' and ends with an empty string.
            For Each c As clsConnectionInfo In m_connectionInfo
                ' Names match case-insensitively and the first match wins, e.g. "main" finds an
                ' entry named "MAIN".
                If c.ConnectionName.ToUpper = strConnectionName.ToUpper Then
                    Return c.ConnectionString
                End If
            Next
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
        End Try
        ' An empty string means no match or an error; exConnection relies on this to reject
        ' unknown keys.
        Return ""
    End Function

    ''' <summary>
    ''' Connecte to sql server
    ''' </summary>
    ''' <param name="strConnKey">connect with connect key name</param>
    ''' <remarks></remarks>
    Public Function exConnection(ByVal strConnKey As String) As Boolean
        Try
            ' An existing connection is never replaced; call exDisconnection first to switch to
            ' another key.
            If m_SqlCon IsNot Nothing Then
                Return False
            End If
            ' build connection string
            m_SqlCon = New SqlClient.SqlConnection
            m_SqlCon.ConnectionString = exGetConnectionString(strConnKey)
            ' An unknown key yields an empty connection string, so the new object is dropped and
            ' m_SqlCon stays Nothing.
            If m_SqlCon.ConnectionString = "" Then
                m_SqlCon = Nothing
                Return False
            End If

            ' connect to sql server
            m_SqlCon.Open()
            ' The Finally below closes the connection again, so success leaves m_SqlCon set but
            ' closed, and each data method reopens it for its own work.
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            If m_SqlCon IsNot Nothing Then m_SqlCon.Close()
            m_SqlCon = Nothing
            Return False
        Finally
            If m_SqlCon IsNot Nothing Then m_SqlCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Disconnection connected sql server
    ''' </summary>
    ''' <returns>if disconnection success or fail</returns>
    ''' <remarks></remarks>
    Public Function exDisconnection() As Boolean
        Try
            ' With no connection there is nothing to close and False is returned; on success the
            ' shared DataSet is emptied as well, so rows read earlier are gone.
            If m_SqlCon Is Nothing Then
                Return False
            End If
            ' clear data set
            m_ds.Clear()
            ' close sql server
            m_SqlCon.Close()
            ' sqlserver object set nothing
            m_SqlCon = Nothing
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Read data exe sql
    ''' </summary>
    ''' <param name="strSQL"></param>
    ''' <param name="strTableName"></param>
    ''' <param name="sa"></param>
    ''' <param name="bClear">clear before query</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function exExecuteReader(ByVal strSQL As String, ByVal strTableName As String, _
                                    Optional ByVal sa As System.Data.MissingSchemaAction = MissingSchemaAction.Add, _
                                    Optional ByVal bClear As Boolean = True) As Boolean
        Try
            ' The connection is open only while the fill runs; it is closed below and again in the
            ' Finally.
            m_SqlCon.Open()

            ' execute query
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = New SqlClient.SqlCommand(strSQL, m_SqlCon)
            ' MissingSchemaAction decides what Fill does when the table or its columns are not yet
            ' in m_ds; the default Add creates them from the result.
            da.MissingSchemaAction = sa
            ' With bClear False, new rows are added to those already in the table, so repeated
            ' calls accumulate results under one name.
            If bClear Then
                ' clear before adapter data
                clsShare.fnClearDataRow(Me.exDataSet, strTableName)
            End If
            ' strTableName is the key under which the rows land in exDataSet, where callers read
            ' them back.
            da.Fill(m_ds, strTableName)

            ' close connecttion
            m_SqlCon.Close()
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        Finally
            m_SqlCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Up date 
    ''' </summary>
    ''' <param name="tbl"></param>
    ''' <param name="strWhere"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function exUpdate(ByVal tbl As DataTable, ByVal userID As Integer, Optional ByVal strWhere As String = "") As Boolean
        ' Opened outside the Try, so an exception raised here goes to the caller instead of
        ' becoming a False result.
        m_SqlCon.Open()

        ' Every step below runs in this one transaction, so the lock writes and the table changes
        ' commit or roll back together.
        Dim tran As SqlTransaction = m_SqlCon.BeginTransaction(System.Data.IsolationLevel.Snapshot)
        Try

            '鎖定資料庫
            Dim cmd As New SqlCommand
            cmd.Connection = m_SqlCon
            ' Writes the caller's id to the T_LOCK row inside the transaction; it is set back to 0
            ' just before commit, so a successful call leaves user_id at 0 and a rollback discards
            ' both writes.
            cmd.CommandText = String.Format("UPDATE T_LOCK SET user_id = {0} WHERE lock_key = 1", userID)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()

            ' A where string containing "exec" (case-sensitive match) is run as a command instead
            ' of filtering a table, and tbl is then not written at all.
            If strWhere.Contains("exec") Then
                cmd.CommandText = strWhere
                cmd.Transaction = tran
                ' The command must return a row whose first column is 0; no rows, an unreadable
                ' row or any other value rolls everything back, e.g. a result of 1 returns False
                ' with the lock write undone.
                Dim dr As SqlDataReader = cmd.ExecuteReader()
                If dr.HasRows = False Then
                    dr.Close()
                    tran.Rollback()
                    Return False
                End If
                If dr.Read = False Then
                    dr.Close()
                    tran.Rollback()
                    Return False
                End If
                If dr(0) <> 0 Then
                    dr.Close()
                    tran.Rollback()
                    Return False
                End If
                dr.Close()
            Else
                ' Otherwise strWhere is appended to the SELECT in exUpdateTable to limit which
                ' server rows are compared with tbl.
                If exUpdateTable(tran, tbl, strWhere) = False Then
                    tran.Rollback()
                    Return False
                End If
            End If

            cmd.Connection = m_SqlCon
            cmd.CommandText = "UPDATE T_LOCK SET user_id = 0 WHERE lock_key = 1"
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
            tran.Commit()
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            ' Rolling back here also discards the lock write made above.
            tran.Rollback()
            Return False
        Finally
            ' Runs on every exit, including the early Returns after a Rollback.
            m_SqlCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Up date 
    ''' </summary>
    ''' <param name="al"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function exUpdate(ByVal al As ArrayList, ByVal userID As Integer, _
                             Optional ByVal aryWheres As ArrayList = Nothing) As Boolean
        ' Same protocol as the single-table overload, except that every table in al shares one
        ' transaction and one pair of lock writes.
        m_SqlCon.Open()

        Dim tran As SqlTransaction = m_SqlCon.BeginTransaction(System.Data.IsolationLevel.Snapshot)
        Try

            '鎖定資料庫
            Dim cmd As New SqlCommand
            cmd.Connection = m_SqlCon
            cmd.CommandText = String.Format("UPDATE T_LOCK SET user_id = {0} WHERE lock_key = 1", userID)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()

            ' A failure on any table rolls back the whole batch, including tables already written
            ' in earlier passes of this loop.
            For i As Integer = 0 To al.Count - 1
                Dim tbl As DataTable = CType(al(i), DataTable)
                Dim strWhere As String = ""
                ' aryWheres is indexed in step with al, so it needs at least al.Count entries;
                ' when it is Nothing, every table gets an empty filter.
                If aryWheres IsNot Nothing Then strWhere = CStr(aryWheres(i))
                ' The same exec rule applies per table: a nonzero first value from any command
                ' aborts the batch.
                If strWhere.Contains("exec") Then
                    cmd.Connection = m_SqlCon
                    cmd.CommandText = strWhere
                    cmd.Transaction = tran
                    Dim dr As SqlDataReader = cmd.ExecuteReader()
                    If dr.HasRows = False Then
                        dr.Close()
                        tran.Rollback()
                        Return False
                    End If
                    If dr.Read = False Then
                        dr.Close()
                        tran.Rollback()
                        Return False
                    End If
                    If dr(0) <> 0 Then
                        dr.Close()
                        tran.Rollback()
                        Return False
                    End If
                    dr.Close()
                Else
                    If exUpdateTable(tran, tbl, strWhere) = False Then
                        tran.Rollback()
                        Return False
                    End If
                End If
            Next

            cmd.Connection = m_SqlCon
            cmd.CommandText = "UPDATE T_LOCK SET user_id = 0 WHERE lock_key = 1"
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
            tran.Commit()
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            tran.Rollback()
            Return False
        Finally
            m_SqlCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Update table
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="tbl"></param>
    ''' <param name="strWhere"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function exUpdateTable(ByVal tran As SqlClient.SqlTransaction, _
                                     ByVal tbl As DataTable, _
                                     ByVal strWhere As String) As Boolean
        Try
            ' The where text is appended as given, e.g. "WHERE id > 10" loads only those server
            ' rows; an empty string loads the whole table.
            Dim strSQL As String = "SELECT * FROM " & tbl.TableName & " " & strWhere
            Dim da_source As New SqlClient.SqlDataAdapter
            da_source.SelectCommand = New SqlCommand(strSQL, m_SqlCon, tran)
            ' AddWithKey brings the server's primary key into ds_source, which the key lookup and
            ' Rows.Find below depend on.
            da_source.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Dim ds_source As New DataSet
            ds_source.Clear()
            da_source.Fill(ds_source, tbl.TableName)
            ' get primary keys
            Dim PrimaryKeys() As DataColumn = ds_source.Tables(tbl.TableName).PrimaryKey
            ' Without a primary key, rows cannot be matched to server rows, so the table is
            ' refused.
            If PrimaryKeys.Length = 0 Then
                Return False
            End If

            ' delete
            For Each row As DataRow In tbl.Rows
                Dim state As DataRowState = row.RowState
                ' A Deleted row hides its values, so RejectChanges restores the original to read
                ' its key; the matching server row is deleted in ds_source, and then Delete marks
                ' the local row deleted again.
                If row.RowState = DataRowState.Deleted Then
                    ' get origin row to delete
                    row.RejectChanges()
                    ' get primary key value
                    Dim o() As Object = exGetKeysToArray(row, PrimaryKeys)
                    If o IsNot Nothing Then
                        ' A row whose key has null parts, or whose key is not among the loaded
                        ' server rows, produces no server delete.
                        Dim source_row As DataRow = ds_source.Tables(tbl.TableName).Rows.Find(o)
                        If source_row IsNot Nothing Then
                            source_row.Delete()
                        End If
                    End If
                    ' delete final row
                    row.Delete()
                End If
            Next

            ' insert or update
            For Each row As DataRow In tbl.Rows
                ' Only Added and Modified rows are written here; Unchanged rows are left alone.
                If row.RowState = DataRowState.Modified Or row.RowState = DataRowState.Added Then
                    ' get primary key value
                    Dim o() As Object = exGetKeysToArray(row, PrimaryKeys)
                    ' A row without a usable key is accepted only when the first key column is
                    ' ReadOnly in the loaded schema; otherwise the whole table is refused.
                    If o Is Nothing Then
                        ' determine insert or update
                        If PrimaryKeys(0).ReadOnly = False Then Return False
                        ' insert
                        ' change to add
                        row.AcceptChanges()
                        ' AcceptChanges followed by SetAdded forces the state to Added whatever it
                        ' was, so ImportRow copies the row as new and the builder issues an INSERT
                        ' for it.
                        row.SetAdded()
                        ' row add to source table
                        ds_source.Tables(tbl.TableName).ImportRow(row)
                    Else
                        ' find primary key in source table to determine insert or update
                        Dim select_row As DataRow = ds_source.Tables(tbl.TableName).Rows.Find(o)
                        ' A key that is absent from ds_source is inserted in the same way.
                        If select_row Is Nothing Then
                            ' insert
                            ' change to add
                            row.AcceptChanges()
                            row.SetAdded()
                            ' row add to source table
                            ds_source.Tables(tbl.TableName).ImportRow(row)
                        Else
                            ' update
                            For Each column As DataColumn In ds_source.Tables(tbl.TableName).Columns
                                ' Auto-increment columns keep the values loaded from the server.
                                If column.AutoIncrement = False Then
                                    Dim v As Object = row(column.ColumnName)
                                    ' Every server column must also exist in tbl, or the lookup
                                    ' throws and the method returns False; DBNull passes this
                                    ' check and overwrites the server value.
                                    If v IsNot Nothing Then
                                        select_row(column.ColumnName) = v
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Next

            ' update data
            Dim cb As New SqlCommandBuilder(da_source)
            ' SqlCommandBuilder derives INSERT, UPDATE and DELETE commands from the SELECT, which
            ' relies on the primary key checked above.
            Try
                ' Sends the deletes, inserts and updates collected in ds_source inside the
                ' caller's transaction.
                da_source.Update(ds_source, tbl.TableName)
                ' accept table change 
                ds_source.Tables(tbl.TableName).AcceptChanges()
                ' AcceptChanges runs only after Update succeeds; on a failure, tbl keeps its
                ' pending row states.
                tbl.AcceptChanges()
            Catch ex As Exception
                clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
                Return False
            End Try
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Insert row
    ''' </summary>
    ''' <param name="tbl">insert table</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function exInsert(ByVal tbl As DataTable) As Boolean
        ' Unlike exUpdate, this takes no user id, uses the default isolation level, and locks
        ' through a Lock column flag instead of user_id.
        m_SqlCon.Open()

        Dim tran As SqlTransaction = m_SqlCon.BeginTransaction
        Try

            '鎖定資料庫
            Dim cmd As New SqlCommand
            cmd.Connection = m_SqlCon
            ' Sets the lock flag inside the transaction and clears it before commit, as exUpdate
            ' does.
            cmd.CommandText = "UPDATE T_LOCK SET Lock = 1"
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()

            If exInsertTable(tran, tbl) = False Then
                tran.Rollback()
                Return False
            End If

            cmd.Connection = m_SqlCon
            cmd.CommandText = "UPDATE T_LOCK SET Lock = 0"
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()
            tran.Commit()
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            tran.Rollback()
            Return False
        Finally
            m_SqlCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Insert table
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="tbl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function exInsertTable(ByVal tran As SqlClient.SqlTransaction, _
                                     ByVal tbl As DataTable) As Boolean
        Try
            ' One row is enough because this query only supplies the schema for the command
            ' builder; no server data is compared.
            Dim strSQL As String = "SELECT TOP 1 * FROM " & tbl.TableName
            Dim da_source As New SqlClient.SqlDataAdapter
            da_source.SelectCommand = New SqlCommand(strSQL, m_SqlCon, tran)
            da_source.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' The fill goes into a separate table named tbl.TableName plus "TEMP", so tbl is
            ' untouched, and that table is removed straight away; tbl must belong to a DataSet, or
            ' this throws and the method returns False.
            da_source.Fill(tbl.DataSet, tbl.TableName & "TEMP")
            If tbl.DataSet.Tables.Contains(tbl.TableName & "TEMP") Then tbl.DataSet.Tables.Remove(tbl.TableName & "TEMP")

            ' update data
            Dim cb As New SqlCommandBuilder(da_source)
            Try
                ' Every pending row in tbl is sent, so Modified or Deleted rows also produce
                ' UPDATE or DELETE statements, not only inserts.
                da_source.Update(tbl.DataSet, tbl.TableName)
                ' accept table change 
                tbl.AcceptChanges()
            Catch ex As Exception
                clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
                Return False
            End Try
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' get primary key array
    ''' </summary>
    ''' <param name="row"></param>
    ''' <param name="PrimaryKeys"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function exGetKeysToArray(ByVal row As DataRow, _
                                        ByVal PrimaryKeys() As DataColumn) As Object()
        Try

            ' One slot per key column, in PrimaryKeys order, which is the order Rows.Find expects.
            Dim keys(PrimaryKeys.Length - 1) As Object

            Dim i As Integer = 0
            '將主鍵值放入
            For Each key As DataColumn In PrimaryKeys
                ' Values are read by column name, so tbl's key columns must have the same names as
                ' the server table's.
                keys(i) = row(key.ColumnName)
                ' Any null key part makes the whole key unusable, e.g. id=5 with seq=DBNull
                ' returns Nothing, which callers treat as having no key.
                If IsDBNull(keys(i)) OrElse keys(i) Is Nothing Then
                    Return Nothing
                End If
                i += 1
            Next
            Return keys
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads an SQL text file whole using the system default ANSI code page; an empty name, a
    ''' missing file or a read error each give an empty string.
    ''' </summary>
    Public Function exReadSQL(ByVal strFileName As String) As String
        Try
            If strFileName = "" Then Return ""
            If IO.File.Exists(strFileName) = False Then Return ""

            Dim sr As New IO.StreamReader(strFileName, System.Text.Encoding.Default)
            Dim strSQL As String = sr.ReadToEnd()
            sr.Close()
            If strSQL Is Nothing Then Return ""
            Return strSQL
        Catch
            clsException.fnException(Application.ProductName, Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, True, "")
            Return ""
        End Try
    End Function

#End Region

End Class
