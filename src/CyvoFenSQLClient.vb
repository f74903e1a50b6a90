' Wraps one SQL Server connection and runs ad-hoc SQL text through it, returning row counts,
' readers, DataSets, DataTables, single rows, single values or lists of object names. Both
' constructors probe the connection with TestConnection, which opens and closes it. On failure the
' held connection becomes Nothing, and the message goes to the error table and, for SQL errors, to
' SQLError. Every query method except ExecuteReader closes the shared connection before returning.
' ExecuteReader leaves it open, and ExecuteNonQuery's unconditional Open throws until it is closed
' again.
Imports System.Data.SqlClient
Imports OneSource.Data.ODBCDefaultFormat
Imports System.Collections

Public Class CyvoFenSQLClient
   ' property members
   Private m_conn_string As String = ""

   ' data members
   Private m_sqlConn As SqlConnection
   ''' <summary>
   ''' Set only when TestConnection catches a SqlException. Other exception types leave it
   ''' untouched, and a later successful test does not clear it.
   ''' </summary>
   Private m_sqlError As SqlException
   ''' <summary>
   ''' Holds error messages keyed by the time they were recorded. See AddError for what happens with
   ''' colliding keys.
   ''' </summary>
   Private m_ErrorHash As New Hashtable

   'constructors

   Public Sub New(ByVal ConnectionString As String)
      ' instantiate connection object
      m_conn_string = ConnectionString
      m_sqlConn = New SqlConnection(m_conn_string)

      ' test the connection
      If TestConnection() = True Then
         ' we're good to go...
      Else
         ' we're bad to go
         m_sqlConn = Nothing
      End If
   End Sub ' New


   Public Sub New(ByVal SQLConnection As SqlConnection)
      ' instantiate connection object
      m_sqlConn = SQLConnection
      ' The stored string is read from the connection passed in, so this constructor needs a
      ' non-Nothing connection; the read happens before the Try in TestConnection.
      m_conn_string = m_sqlConn.ConnectionString

      ' test the connection
      If TestConnection() = True Then
         ' we're good to go...
      Else
         ' we're bad to go
         m_sqlConn = Nothing
      End If
   End Sub ' New

   'Properties

   Public Property ConnectionString() As String
      Get
         Return m_conn_string
      End Get
      Set(ByVal Value As String)
         ' Only the stored string changes here. The existing SqlConnection keeps the string it was
         ' created with.
         m_conn_string = Value
      End Set
   End Property

   Public ReadOnly Property SQLConnection() As SqlConnection
      Get
         ' Nothing when the constructor's connection test failed, which lets callers detect an
         ' unusable instance.
         Return m_sqlConn
      End Get
   End Property

   Public ReadOnly Property SQLError() As SqlException
      Get
         Return m_sqlError
      End Get
   End Property

   'Methods

   Public Function ExecuteNonQuery(ByVal sql As String) As Integer
      Dim cmd As SqlCommand = New SqlCommand(sql, m_sqlConn)
      Dim iCount As Integer

      ' Open sits outside the Try and throws if the connection is already open, for example after
      ' ExecuteReader. Once open, the Finally closes the connection even when the command fails.
      m_sqlConn.Open()
      Try
         iCount = cmd.ExecuteNonQuery
      Finally
         cmd.Dispose()
         cmd = Nothing
         m_sqlConn.Close()
      End Try

      ' Rows affected by INSERT, UPDATE or DELETE, or -1 for other statements.
      Return iCount
   End Function

   Public Function ExecuteReader(ByVal sql As String) As SqlDataReader
      Dim cmd As SqlCommand = New SqlCommand(sql, m_sqlConn)
      Dim dr As SqlDataReader

      m_sqlConn.Open()
      dr = cmd.ExecuteReader
      ' The connection stays open after return. Closing the reader does not close it, because no
      ' CommandBehavior.CloseConnection is passed. The caller must close the reader and then
      ' SQLConnection before any call that opens unconditionally.
      Return dr
   End Function

   Public Function ExecuteDataSet(ByVal sql As String) As DataSet
      Dim cmd As SqlCommand = New SqlCommand(sql, m_sqlConn)
      Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
      Dim ds As DataSet = New DataSet()

      Try
         ' As in ExecuteDataTable, an open connection is reused and closed below.
         m_sqlConn.Open()
      Catch
         ' connection already open...
      End Try

      Try
         ' Fill adds one DataTable for each result set the SQL returns.
         da.Fill(ds)
      Finally
         If m_sqlConn IsNot Nothing Then m_sqlConn.Close()
      End Try
      da.Dispose()
      da = Nothing
      cmd.Dispose()
      cmd = Nothing
      Return ds
   End Function

   Public Function ExecuteDataTable(ByVal sql As String, Optional ByVal tableName As String = "") As DataTable
      Dim cmd As SqlCommand = New SqlCommand(sql, m_sqlConn)
      Dim da As SqlDataAdapter
      Dim dt As DataTable
      ' The optional name becomes the DataTable's TableName.
      dt = New DataTable(tableName)
      da = New SqlDataAdapter()

      Try
         m_sqlConn.Open()
      Catch
         ' connection already open...
      End Try

      ' add a select command proprty and fill table

      da.SelectCommand = cmd
      Try
         da.Fill(dt)
      Finally
         ' close the connection; after a failed test there is none, and Fill's error stands.
         If m_sqlConn IsNot Nothing Then m_sqlConn.Close()
      End Try
      da.Dispose()
      da = Nothing
      cmd.Dispose()
      cmd = Nothing
      Return dt

   End Function


   Public Function ExecuteDataRow(ByVal sql As String) As DataRow
      Dim dt As DataTable

      dt = ExecuteDataTable(sql, "")
      If dt Is Nothing Then Return Nothing
      ' A query with no rows yields Nothing rather than an empty row. Otherwise only the first row
      ' is returned, still attached to its table.
      If dt.Rows.Count = 0 Then Return Nothing

      Return dt.Rows(0)

   End Function

   Public Function ExecuteValue(ByVal sql As String) As Object
      Dim value As Object
      Dim cmd As SqlCommand = New SqlCommand(sql, m_sqlConn)
      Dim dr As SqlDataReader

      ' Opens only when not already open, but the Finally closes unconditionally. A connection
      ' left open by ExecuteReader is therefore closed here too.
      If m_sqlConn.State <> ConnectionState.Open Then m_sqlConn.Open()

      Try
         dr = cmd.ExecuteReader
         If dr.Read() = True Then
            ' First column of the first row. A SQL NULL comes back as DBNull.Value, not Nothing,
            ' so callers must test for both.
            value = dr(0)
         Else
            value = Nothing
         End If
         dr.Close()
      Finally
         ' Closing the connection also closes a reader left open by an error.
         m_sqlConn.Close()
      End Try
      cmd = Nothing
      dr = Nothing
      Return value         ' return column value....
   End Function

   Public Function GetDatabaseList() As String()
      Dim ret_string() As String = Nothing
      Dim count As Integer

      Try
         ' The command is created before the database switch. It runs against whichever database
         ' the connection is in when ExecuteReader is called, which is master here.
         Dim cmd As SqlCommand = New SqlCommand("Select name from sysdatabases order by name", m_sqlConn)
         Dim dr As SqlDataReader
         Dim CurrentDBName As String
         If m_sqlConn.State <> ConnectionState.Open Then m_sqlConn.Open()
         CurrentDBName = m_sqlConn.Database
         ' The previous database name is saved first so it can be restored once reading is done.
         m_sqlConn.ChangeDatabase("master")
         dr = cmd.ExecuteReader()

         count = 0
         While dr.Read()
            ' The array grows by one slot per row, so after three names its upper bound is 2. With
            ' no rows it stays Nothing.
            ReDim Preserve ret_string(count)
            ret_string(count) = CStr(dr(0))
            count += 1
         End While

         dr.Close()
         dr = Nothing
         cmd = Nothing
         m_sqlConn.ChangeDatabase(CurrentDBName)
         m_sqlConn.Close()

         Return ret_string
      Catch sqe As SqlException
         ' SQL errors are shown in a message box and swallowed, and the method then falls through
         ' to return Nothing. Other exceptions are rethrown.
         MsgBox(sqe.Message.ToString)
      Catch e As Exception
         Throw e
      Finally
         ' On an error the connection is still open, perhaps in another database; closing it
         ' returns it to the pool, which resets it before the next Open.
         m_sqlConn.Close()
      End Try

      ' Reached only after a SqlException was handled above.
      Return Nothing
   End Function

   ''' <summary>
   ''' Follows the pattern of GetDatabaseList, but switches to the named database and lists user
   ''' tables (sysobjects type 'U'). SqlExceptions are rethrown rather than shown, and a database
   ''' with no tables yields Nothing.
   ''' </summary>
   Public Function GetTableList(ByVal Database As String) As String()
      Dim ret_string() As String = Nothing
      Dim count As Integer
      Dim CurrentDBName As String = ""

      Try
         Dim cmd As SqlCommand = New SqlCommand("SELECT name FROM sysobjects WHERE (type = 'U') ORDER BY name", m_sqlConn)
         Dim dr As SqlDataReader
         If m_sqlConn.State <> ConnectionState.Open Then m_sqlConn.Open()
         CurrentDBName = m_sqlConn.Database
         ' An unknown or inaccessible database name throws here, before any reader is opened.
         m_sqlConn.ChangeDatabase(Database)
         dr = cmd.ExecuteReader()

         count = 0
         While dr.Read
            ReDim Preserve ret_string(count)
            ret_string(count) = CStr(dr(0))
            count += 1
         End While

         dr.Close()
         dr = Nothing
         cmd = Nothing
         m_sqlConn.ChangeDatabase(CurrentDBName)
         m_sqlConn.Close()

         Return ret_string
      Catch sqe As SqlException
         Throw sqe
      Catch e As Exception
         Throw e
      Finally
         m_sqlConn.Close()
      End Try
   End Function

   ''' <summary>
   ''' Same steps as GetTableList, but lists views (sysobjects type 'V').
   ''' </summary>
   Public Function GetViewList(ByVal Database As String) As String()
      Dim ret_string() As String = Nothing
      Dim count As Integer
      Dim CurrentDBName As String = ""

      Try
         Dim cmd As SqlCommand = New SqlCommand("SELECT name FROM sysobjects WHERE (type = 'V') ORDER BY name", m_sqlConn)
         Dim dr As SqlDataReader
         If m_sqlConn.State <> ConnectionState.Open Then m_sqlConn.Open()
         CurrentDBName = m_sqlConn.Database
         m_sqlConn.ChangeDatabase(Database)
         dr = cmd.ExecuteReader()

         count = 0
         While dr.Read
            ReDim Preserve ret_string(count)
            ret_string(count) = CStr(dr(0))
            count += 1
         End While

         dr.Close()
         dr = Nothing
         cmd = Nothing
         m_sqlConn.ChangeDatabase(CurrentDBName)
         m_sqlConn.Close()

         Return ret_string
      Catch sqe As SqlException
         Throw sqe
      Catch e As Exception
         Throw e
      Finally
         m_sqlConn.Close()
      End Try
   End Function

   ''' <summary>
   ''' Same steps as GetTableList, but lists stored procedures (sysobjects type 'P').
   ''' </summary>
   Public Function GetSPList(ByVal Database As String) As String()
      Dim ret_string() As String = Nothing
      Dim count As Integer
      Dim CurrentDBName As String = ""

      Try
         Dim cmd As SqlCommand = New SqlCommand("SELECT name FROM sysobjects WHERE (type = 'P') ORDER BY name", m_sqlConn)
         Dim dr As SqlDataReader
         If m_sqlConn.State <> ConnectionState.Open Then m_sqlConn.Open()
         CurrentDBName = m_sqlConn.Database
         m_sqlConn.ChangeDatabase(Database)
         dr = cmd.ExecuteReader()

         count = 0
         While dr.Read
            ReDim Preserve ret_string(count)
            ret_string(count) = CStr(dr(0))
            count += 1
         End While

         dr.Close()
         dr = Nothing
         cmd = Nothing
         m_sqlConn.ChangeDatabase(CurrentDBName)
         m_sqlConn.Close()

         Return ret_string
      Catch sqe As SqlException
         Throw sqe
      Catch e As Exception
         Throw e
      Finally
         m_sqlConn.Close()
      End Try
   End Function


   ''' <summary>
   ''' Opens then closes the connection to prove it works, reporting failure as False rather than
   ''' throwing.
   ''' </summary>
   Public Function TestConnection() As Boolean
      Try
         m_sqlConn.Open()
         m_sqlConn.Close()
         Return True

      Catch sqe As SqlException
         Call AddError(sqe.Message.ToString())
         m_sqlError = sqe
         Return False
      Catch e As Exception
         ' Non-SQL failures are recorded only in the error table, not in SQLError. Examples are
         ' Open on an already-open connection, or a held connection that is Nothing after an
         ' earlier failed test.
         Call AddError(e.Message.ToString)
         Return False
      End Try
   End Function

   Private Sub AddError(ByVal errorString As String)
      Try
         ' The current time is the key. Hashtable.Add throws on a duplicate key, so a second error
         ' recorded within the same clock tick is silently dropped by the empty Catch.
         Call m_ErrorHash.Add(Now, errorString)
      Catch
         ' ignore it
      End Try
   End Sub

End Class
