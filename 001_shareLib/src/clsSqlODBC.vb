Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Data.Odbc
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Keeps one ODBC connection object and one shared DataSet. Each read or write method opens the
''' connection itself and closes it again before returning.
''' </summary>
Public Class clsSqlODBC

    ''' <summary>
    ''' Set by exConnection or exConnection2 and left closed when they return; Nothing means not
    ''' connected.
    ''' </summary>
    Private m_SqlCon As OdbcConnection
    ''' <summary>
    ''' Named connection strings, searched by exGetConnectionString; loaded from XML or from the
    ''' two-string constructor.
    ''' </summary>
    Private m_connectionInfo As clsConnectionInfo()
    ''' <summary>
    ''' Filled by exExecuteReader, exposed through exDataSet, and emptied of rows by
    ''' exDisconnection.
    ''' </summary>
    Private m_ds As New DataSet

    ''' <summary>
    ''' With this constructor no key resolves until exGetConnectionInfo has loaded a list.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal strConnInfoFileName As String)
        exGetConnectionInfo(strConnInfoFileName)
    End Sub

    Public Sub New(ByVal strConnKey As String, ByVal strConnString As String)
        ' The list holds exactly one entry, so only strConnKey resolves, in any letter case.
        ReDim m_connectionInfo(0)
        m_connectionInfo(0) = New clsConnectionInfo
        m_connectionInfo(0).ConnectionName = strConnKey
        m_connectionInfo(0).ConnectionString = strConnString
    End Sub

    Public ReadOnly Property exDataSet() As DataSet
        Get
            Return m_ds
        End Get
    End Property

    Public ReadOnly Property exConnectionObject() As OdbcConnection
        Get
            Return m_SqlCon
        End Get
    End Property

    Public Sub exGetConnectionInfo(ByVal strFileName As String)
        Try
            ' Expects an XML-serialized array of clsConnectionInfo. A missing file (FileMode.Open
            ' never creates one) or bad XML is reported, and the previously loaded list stays in
            ' place because the field is assigned only after Deserialize succeeds.
            Dim xSer As New XmlSerializer(GetType(clsConnectionInfo()))
            Using fs As New FileStream(strFileName, FileMode.Open)
                m_connectionInfo = CType(xSer.Deserialize(fs), clsConnectionInfo())
            End Using
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Public Function exGetConnectionString(ByVal strConnectionName As String) As String
        Try
            ' Names are compared case-insensitively through ToUpper and the first match wins, so
            ' "main" finds "MAIN". With no match the result is "". If no list was loaded, the loop
            ' throws, the error is reported, and "" is returned.
            For Each config As clsConnectionInfo In m_connectionInfo
                If config.ConnectionName.ToUpper = strConnectionName.ToUpper Then
                    Return config.ConnectionString
                End If
            Next
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
        Return ""
    End Function

    Public Function exConnection(ByVal strConnKey As String, Optional ByVal bException As Boolean = True) As Boolean
        Try
            ' If a connection object already exists, returns False and leaves it untouched; call
            ' exDisconnection before reconnecting.
            If Not m_SqlCon Is Nothing Then
                Return False
            End If
            m_SqlCon = New OdbcConnection
            m_SqlCon.ConnectionString = exGetConnectionString(strConnKey)
            ' An unknown key yields "", which returns False with no error dialog.
            If m_SqlCon.ConnectionString = "" Then
                m_SqlCon = Nothing
                Return False
            End If
            ' Opening only proves the string works; Finally closes the connection again, so on
            ' True the object remains but is closed.
            m_SqlCon.Open()
            Return True
        Catch ex As Exception
            If bException Then
                clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            End If
            ' Clearing the field on failure lets a later call try again.
            m_SqlCon = Nothing
            Return False
        Finally
            If m_SqlCon IsNot Nothing Then m_SqlCon.Close()
        End Try
    End Function

    'ADD
    Public Function exConnection2(ByVal strConnectionString As String, Optional ByVal bException As Boolean = True) As Boolean
        ' Same flow as exConnection, but it takes the connection string directly instead of a key.
        Try
            If Not m_SqlCon Is Nothing Then
                Return False
            End If
            m_SqlCon = New OdbcConnection
            m_SqlCon.ConnectionString = strConnectionString
            If m_SqlCon.ConnectionString = "" Then
                m_SqlCon = Nothing
                Return False
            End If
            m_SqlCon.Open()
            Return True
        Catch ex As Exception
            If bException Then
                clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            End If
            m_SqlCon = Nothing
            Return False
        Finally
            If m_SqlCon IsNot Nothing Then m_SqlCon.Close()
        End Try
    End Function
    Public Function exDisconnection() As Boolean
        Try
            If m_SqlCon Is Nothing Then
                Return False
            End If
            ' DataSet.Clear removes the rows of every table but keeps the tables and their
            ' columns.
            m_ds.Clear()
            m_SqlCon.Close()
            m_SqlCon = Nothing
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        End Try
    End Function

    Public Overridable Function exExecuteReader(ByVal strSQL As String, ByVal strTableName As String, Optional ByVal sa As MissingSchemaAction = MissingSchemaAction.Add, Optional ByVal bClear As Boolean = True) As Boolean
        Try
            ' Needs a prior successful exConnection, which left the connection closed.
            m_SqlCon.Open()
            Dim oda As New OdbcDataAdapter
            oda.SelectCommand = New OdbcCommand(strSQL, m_SqlCon)
            ' A timeout of 0 means the command waits with no time limit.
            oda.SelectCommand.CommandTimeout = 0
            oda.MissingSchemaAction = sa
            If bClear Then
                ' Before filling, the target table is passed to clsShare.fnClearDataRow. Fill then
                ' adds rows, or updates rows with matching keys when the table has a primary key.
                clsShare.fnClearDataRow(Me.exDataSet, strTableName)
                oda.Fill(m_ds, strTableName)
            Else
                ' Append mode fills a scratch table and copies each row into strTableName, which
                ' must already exist in m_ds; ImportRow keeps each row's state.
                oda.Fill(m_ds, "temp_add")
                For Each drw As DataRow In m_ds.Tables("temp_add").Rows
                    m_ds.Tables(strTableName).ImportRow(drw)
                Next
            End If
            m_SqlCon.Close()
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        Finally
            ' The scratch table is dropped even after an error, so the next append starts empty.
            If m_ds.Tables.Contains("temp_add") Then m_ds.Tables.Remove("temp_add")
            m_SqlCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Writes one table in a Snapshot transaction framed by the t_lock row: user_id is set to
    ''' userID first and reset to 0 before commit. Any failed step rolls back everything, the lock
    ''' update included.
    ''' </summary>
    Public Function exUpdate(ByVal tbl As DataTable, _
                                    ByVal userID As Integer, _
                                    Optional ByVal strWhere As String = "") As Boolean
        ' Open and BeginTransaction sit outside the Try, so their exceptions reach the caller with
        ' no dialog.
        m_SqlCon.Open()
        Dim tran As OdbcTransaction = m_SqlCon.BeginTransaction(IsolationLevel.Snapshot)
        Try
            Dim cmd As OdbcCommand = New OdbcCommand

            cmd.Connection = m_SqlCon
            cmd.CommandText = String.Format("UPDATE t_lock SET user_id = {0} WHERE lock_key = 1", userID)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()

            ' This is a case-sensitive substring test. Any strWhere containing "exec" runs as a
            ' whole statement instead of a WHERE clause, and tbl is not used.
            If strWhere.Contains("exec") = True Then
                cmd.CommandText = strWhere
                cmd.Transaction = tran

                Dim dr As OdbcDataReader = cmd.ExecuteReader()
                If dr.HasRows = False Then
                    dr.Close()
                    tran.Rollback()
                    Return False
                End If

                If dr.Read() = False Then
                    dr.Close()
                    tran.Rollback()
                    Return False
                End If

                ' Success needs a first row whose first column equals 0; no rows, or a value such
                ' as 1 or -1, rolls back and returns False.
                If dr(0) <> 0 Then
                    dr.Close()
                    tran.Rollback()
                    Return False
                End If
                dr.Close()
            Else

                ' Otherwise strWhere narrows the server rows that exUpdateTable compares tbl
                ' against.
                If exUpdateTable(tran, tbl, strWhere) = False Then
                    tran.Rollback()
                    Return False
                End If
            End If

            cmd.Connection = m_SqlCon
            cmd.CommandText = "UPDATE t_lock SET user_id = 0 WHERE lock_key = 1"
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()

            ' Commit comes after the lock reset, so the reset and the data changes take effect
            ' together.
            tran.Commit()
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            tran.Rollback()
            Return False
        Finally
            m_SqlCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same protocol for several tables in a single transaction, so the first failing table also
    ''' undoes the tables handled before it. aryWheres matches al by index, and Nothing means no
    ''' filter for every table.
    ''' </summary>
    Public Function exUpdate(ByVal al As ArrayList, _
                                    ByVal userID As Integer, _
                                    Optional ByVal aryWheres As ArrayList = Nothing) As Boolean
        m_SqlCon.Open()
        Dim tran As OdbcTransaction = m_SqlCon.BeginTransaction(IsolationLevel.Snapshot)
        Try
            Dim cmd As OdbcCommand = New OdbcCommand

            cmd.Connection = m_SqlCon
            cmd.CommandText = String.Format("UPDATE t_lock SET user_id = {0} WHERE lock_key = 1", userID)
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()

            For i As Integer = 0 To al.Count - 1
                Dim tbl As DataTable = DirectCast(al(i), DataTable)
                Dim strWhere As String = ""
                If Not aryWheres Is Nothing Then
                    ' When given, aryWheres needs at least al.Count items, each a String.
                    strWhere = CType(aryWheres(i), String)
                End If

                If strWhere.Contains("exec") = True Then
                    cmd.Connection = m_SqlCon
                    cmd.CommandText = strWhere
                    cmd.Transaction = tran

                    Dim dr As OdbcDataReader = cmd.ExecuteReader()
                    If dr.HasRows = False Then
                        dr.Close()
                        tran.Rollback()
                        Return False
                    End If

                    If dr.Read() = False Then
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
            cmd.CommandText = "UPDATE t_lock SET user_id = 0 WHERE lock_key = 1"
            cmd.Transaction = tran
            cmd.ExecuteNonQuery()

            tran.Commit()
            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            tran.Rollback()
            Return False
        Finally
            m_SqlCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Loads a fresh copy of the server rows, merges tbl's pending changes into it, and lets a
    ''' command builder write them. tbl.TableName must be the server table name.
    ''' </summary>
    Protected Function exUpdateTable(ByVal tran As OdbcTransaction, _
                                     ByVal tbl As DataTable, _
                                     ByVal strWhere As String) As Boolean
        Try

            Dim strSQL As String = "SELECT * FROM " & _
                                   tbl.TableName & " " & strWhere

            Dim oda As New OdbcDataAdapter
            oda.SelectCommand = New OdbcCommand(strSQL, m_SqlCon, tran)

            ' AddWithKey loads the primary key so Rows.Find works; a table with no primary key
            ' gives False below.
            oda.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Dim ds As New DataSet
            ds.Clear()
            oda.Fill(ds, tbl.TableName)

            Dim PrimaryKeys As DataColumn() = ds.Tables(tbl.TableName).PrimaryKey

            If PrimaryKeys.Length = 0 Then
                Return False
            End If

            For Each row As DataRow In tbl.Rows
                Dim rs As DataRowState = row.RowState

                If row.RowState = DataRowState.Deleted Then
                    ' A Deleted row's current values cannot be read, so its changes are undone to
                    ' recover the key. The matching server row is then deleted, and the local row
                    ' is deleted again.
                    row.RejectChanges()

                    Dim keys As Object() = exGetKeysToArray(row, PrimaryKeys)

                    If Not keys Is Nothing Then
                        Dim rw As DataRow = ds.Tables(tbl.TableName).Rows.Find(keys)
                        If Not rw Is Nothing Then
                            rw.Delete()
                        End If
                    End If
                    row.Delete()
                End If
            Next

            ' Runs after the deletions and handles only Added and Modified rows.
            For Each row As DataRow In tbl.Rows
                If Not row.RowState = DataRowState.Modified And _
                    Not row.RowState = DataRowState.Added Then
                    Continue For
                End If

                Dim keys As Object() = exGetKeysToArray(row, PrimaryKeys)

                If keys Is Nothing Then
                    ' A missing key value is accepted only when the first key column is read-only,
                    ' as with a server-generated column; such a row is inserted without it.
                    If PrimaryKeys(0).ReadOnly = False Then
                        Return False
                    Else
                        ' SetAdded works only on Unchanged rows, hence AcceptChanges first.
                        ' ImportRow keeps the Added state, so the builder emits an INSERT.
                        row.AcceptChanges()
                        row.SetAdded()
                        ds.Tables(tbl.TableName).ImportRow(row)
                    End If

                Else
                    Dim rw As DataRow = ds.Tables(tbl.TableName).Rows.Find(keys)
                    ' A key not among the fetched rows, including rows excluded by strWhere, is
                    ' inserted as new.
                    If rw Is Nothing Then
                        row.AcceptChanges()
                        row.SetAdded()
                        ds.Tables(tbl.TableName).ImportRow(row)
                    Else
                        ' Copies every non-autoincrement column by name, so tbl must contain all
                        ' server columns. For example, a Modified tbl row with id=5 and name="B"
                        ' sets name on server row 5, and Update sends an UPDATE.
                        For Each col As DataColumn In ds.Tables(tbl.TableName).Columns
                            If col.AutoIncrement = False Then
                                Dim vl As Object = row.Item(col.ColumnName)
                                If Not vl Is Nothing Then
                                    rw(col.ColumnName) = vl
                                End If
                            End If
                        Next
                    End If
                End If
            Next

            ' The builder derives INSERT, UPDATE and DELETE from oda's SELECT, which already
            ' carries tran.
            Dim ocb As New OdbcCommandBuilder(oda)
            Try
                oda.Update(ds, tbl.TableName)
                ' Both tables accept changes only after Update succeeds, so on failure tbl keeps
                ' its pending row states.
                ds.Tables(tbl.TableName).AcceptChanges()
                tbl.AcceptChanges()
            Catch ex As Exception
                clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
                Return False
            End Try

            Return True
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same lock framing with T_LOCK.Lock set to 1 and back to 0, at the default isolation level;
    ''' any failure rolls back both.
    ''' </summary>
    Public Function exInsert(ByVal tbl As DataTable) As Boolean
        m_SqlCon.Open()
        Dim tran As OdbcTransaction = m_SqlCon.BeginTransaction()
        Try
            Dim cmd As OdbcCommand = New OdbcCommand

            cmd.Connection = m_SqlCon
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
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            tran.Rollback()
            Return False
        Finally
            m_SqlCon.Close()
        End Try
    End Function

    ''' <summary>
    ''' tbl must belong to a DataSet. Update writes every pending insert, update and delete in tbl
    ''' using commands from the builder.
    ''' </summary>
    Protected Function exInsertTable(ByVal tran As OdbcTransaction, _
                                     ByVal tbl As DataTable) As Boolean
        Try
            ' TOP 1 limits this read to at most one row.
            Dim strSQL As String = "SELECT TOP 1 * FROM " & _
                                   tbl.TableName

            Dim oda As New OdbcDataAdapter
            oda.SelectCommand = New OdbcCommand(strSQL, m_SqlCon, tran)
            oda.MissingSchemaAction = MissingSchemaAction.AddWithKey
            oda.Fill(tbl.DataSet, tbl.TableName & "TEMP")
            ' The scratch table is removed at once, so the caller's DataSet keeps only its own
            ' tables.
            If tbl.DataSet.Tables.Contains(tbl.TableName & "TEMP") Then tbl.DataSet.Tables.Remove(tbl.TableName & "TEMP")
            Dim ocb As New OdbcCommandBuilder(oda)
            Try
                oda.Update(tbl.DataSet, tbl.TableName)
                tbl.AcceptChanges()
            Catch ex As Exception
                clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
                Return False
            End Try

            Return True

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        End Try
    End Function

    Protected Function exGetKeysToArray(ByVal row As DataRow, _
                                        ByVal PrimaryKeys As DataColumn()) As Object()
        Try
            ' Values come back in PrimaryKeys order, or as Nothing if any key is DBNull. For
            ' example, keys (id, seq) with values (3, DBNull) give Nothing, while (3, 1) gives {3,
            ' 1}.
            Dim aryKeys(PrimaryKeys.Length - 1) As Object
            Dim i As Integer = 0
            For Each pc As DataColumn In PrimaryKeys
                ' Reading a Deleted row throws here; the error is reported and Nothing is
                ' returned.
                aryKeys(i) = row(pc.ColumnName)
                If IsDBNull(aryKeys(i)) = True OrElse aryKeys(i) Is Nothing Then
                    Return Nothing
                End If
                i = i + 1
            Next
            Return aryKeys
        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the file text, or "" for an empty name, a missing file or a read error.
    ''' </summary>
    Public Function exReadSQL(ByVal strFileName As String) As String
        Dim sr As StreamReader
        Dim strSql As String

        Try
            If strFileName = "" Then Return ""

            If Not File.Exists(strFileName) Then Return ""

            ' Encoding.Default is the system's ANSI code page.
            sr = New StreamReader(strFileName, System.Text.Encoding.Default)
            strSql = sr.ReadToEnd

            sr.Close()
            If strSql Is Nothing Then
                Return ""
            Else
                Return strSql
            End If

        Catch ex As Exception
            clsException.fnException(Application.ProductName, Me.GetType.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return ""
        End Try
    End Function
End Class
