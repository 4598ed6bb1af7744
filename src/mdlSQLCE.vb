' Creates and maintains a local SQL Server Compact database for stocktake headers and their detail
' lines, using the shared globals g_strDatabaseFile, g_strDatabaseDirectory and
' g_strConnectionString. CreateDatabase creates the file, and then both tables, only when the file
' does not yet exist. CheckDatabaseVersion passes upgrades on to DoUpgradeDatabase. Each generic
' helper opens its own connection per call. Most helpers show errors in a message box and return
' zero, an empty table or Nothing instead of throwing, so callers must check what they get back.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.Common
Imports System.Text
Imports System.IO
Imports System.Data.SqlServerCe

Namespace Valtatia.NexusMobilityAddon
Module mdlSQLCE

  ''' <summary>
  ''' Errors are shown, not thrown, so startup carries on even if the database could not be made.
  ''' </summary>
  Public Sub CreateDatabase()

    Try

      If Not File.Exists(g_strDatabaseFile) Then

        SQLCECreateDatabase(g_strDatabaseDirectory, g_strDatabaseFile, g_strConnectionString)

        ' Tables are created only right after a new file is made. A file that already exists but
        ' lacks a table does not get it here.
        CreateTables()

      End If

    Catch ex As Exception

      MessageBox.Show(ex.Message)

    End Try

  End Sub

  Public Sub CheckDatabaseVersion()

    Try

      ' Any failure is rethrown with the original exception's type name and message embedded as
      ' text in the new message.
      DoUpgradeDatabase(g_strConnectionString, g_udUpgrades)

    Catch ex As Exception

      Throw New Exception("Failed to check/upgrade database. " & vbCrLf & vbCrLf & _
                               "Exception: " & ex.GetType().ToString() & vbCrLf & _
                               "Message: " & ex.Message)
    End Try

  End Sub

  Private Sub CreateTables()

    ' The header table is created before the detail table. The schema has no foreign key, so
    ' details link to headers only through their StocktakeID value.
    CreateTableStocktake()
    CreateTableStocktakeDetails()

  End Sub

  Private Sub CreateTableStocktake()
    Try
      ' Nothing is created when the file is missing, so CreateDatabase must have made the file
      ' first.
      If File.Exists(g_strDatabaseFile) Then
        If Not SQLCECheckTableExists("tbStocktakes", g_strConnectionString) Then
          ' A new row gets a generated ID, is active, unfinished and unprocessed, and is stamped
          ' with the current time. DateFinished stays null until it is set explicitly.
          Dim strSQL As String = "CREATE TABLE tbStocktakes ([ID] uniqueidentifier PRIMARY KEY DEFAULT newid()," &
              "Warehouse NVARCHAR(20)," &
              "Location NVARCHAR(50)," &
              "Reference NVARCHAR(50)," &
              "IsActive bit DEFAULT 1," &
              "IsFinished bit DEFAULT 0," &
              "IsProcessed bit DEFAULT 0," &
              "[DateEntered] [datetime] DEFAULT getdate(),[DateFinished] [datetime] )"
          SQLCEExecuteNonQuery(strSQL, g_strConnectionString)
        End If
      End If
    Catch ex As SqlCeException
        Throw ex
    End Try

  End Sub
  Private Sub CreateTableStocktakeDetails()
    Try
      If File.Exists(g_strDatabaseFile) Then
        If Not SQLCECheckTableExists("tbStocktakeDetails", g_strConnectionString) Then
          ' StocktakeID holds the ID of the parent tbStocktakes row. Warehouse and Location are
          ' stored again on each detail row.
          Dim strSQL As String = "CREATE TABLE tbStocktakeDetails ([ID] uniqueidentifier PRIMARY KEY DEFAULT newid()," &
              "StocktakeID uniqueidentifier," &
              "Warehouse NVARCHAR(20)," &
              "Location NVARCHAR(50)," &
              "Barcode NVARCHAR(50)," &
              "StockCode NVARCHAR(50)," &
              "StockDescription NVARCHAR(250)," &
              "Quantity float," &
              "[DateEntered] [datetime] DEFAULT getdate() )"
          SQLCEExecuteNonQuery(strSQL, g_strConnectionString)
        End If
      End If
    Catch ex As SqlCeException
      Throw ex
    End Try
  End Sub


#Region "Generic Routines"

  ''' <summary>
  ''' Returns the count reported by ExecuteNonQuery. It returns 0 when the global database file is
  ''' missing or when an error has been shown. The connection uses the string that is passed in,
  ''' while the existence check always looks at g_strDatabaseFile.
  ''' </summary>
  Function SQLCEExecuteNonQuery(ByVal strSQL As String, strConnectionString As String) As Integer

    Dim intRows As Integer = 0

    Try

      If File.Exists(g_strDatabaseFile) Then

        Using sqlceConn As New SqlCeConnection(strConnectionString)

          sqlceConn.Open()

          Using sqlceCmd As New SqlCeCommand(strSQL, sqlceConn)

            sqlceCmd.CommandType = CommandType.Text
            intRows = sqlceCmd.ExecuteNonQuery()
            sqlceCmd.Dispose()

          End Using

          sqlceConn.Close()
          sqlceConn.Dispose()

        End Using

      End If

    Catch ex As Exception
      MessageBox.Show(ex.Message)
    Finally

    End Try

    Return intRows

  End Function

  ''' <summary>
  ''' Always connects through g_strConnectionString. On failure it shows the error and returns an
  ''' empty DataTable rather than Nothing.
  ''' </summary>
  Function SQLCEReturnDataTable(ByVal strSQL As String) As DataTable

    Dim dt As DataTable = New DataTable()

    Try

      Using Conn As New SqlCeConnection(g_strConnectionString)

        Conn.Open()

        Using Da As New SqlCeDataAdapter(strSQL, Conn)

          Da.Fill(dt)

        End Using

        Conn.Close()
        Conn.Dispose()

      End Using

    Catch ex As Exception
      MessageBox.Show(ex.Message)
    End Try

    Return dt

  End Function

  ''' <summary>
  ''' A failed fill leaves the DataSet with no tables. SQLCECheckTableExists treats that result as
  ''' "table missing".
  ''' </summary>
  Function SQLCEReturnDataSet(ByVal strSQL As String) As DataSet

    Dim ds As DataSet = New DataSet()

    Try

      Using Conn As New SqlCeConnection(g_strConnectionString)

        Conn.Open()

        Using Da As New SqlCeDataAdapter(strSQL, Conn)
          Da.Fill(ds)

        End Using

        Conn.Close()
        Conn.Dispose()

      End Using

    Catch ex As Exception

      MessageBox.Show(ex.Message)

    End Try

    Return ds

  End Function

  ''' <summary>
  ''' Returns Nothing on failure. On success, nothing in this method closes or disposes the
  ''' connection, which stays open behind the returned result set.
  ''' </summary>
  Public Function SQLCEReturnResultSet(ByVal strSql As String) As System.Data.SqlServerCe.SqlCeResultSet

    Dim rs As SqlCeResultSet = Nothing

    Try

      ' The connection and command stay open, because the result set reads and updates
      ' through them.
      Dim conn As New SqlCeConnection(g_strConnectionString)

      conn.Open()

      Dim cmd As SqlCeCommand = conn.CreateCommand()
      cmd.CommandText = strSql

      ' Enable the Scrollable and Updatable options 
      ' for the SqlCeResultSet that is produced 
      rs = cmd.ExecuteResultSet(ResultSetOptions.Scrollable Or _
                                ResultSetOptions.Updatable)

    Catch ex As Exception
      MessageBox.Show(ex.Message)
    End Try

    Return rs

  End Function

  ''' <summary>
  ''' Shows an optional message box for the inner exception, then one message box for each
  ''' SqlCeError in the collection.
  ''' </summary>
  Public Sub ShowErrors(ByVal e As SqlCeException)

    Dim myError As SqlCeError
    Dim myErrors As SqlCeErrorCollection = e.Errors
    Dim errorMessage As New StringBuilder
    Dim errorParam As String
    Dim numericParam As Integer

    If Not e.InnerException Is Nothing Then
      MessageBox.Show("Inner Exception: " & e.InnerException.ToString())
    End If

    For Each myError In myErrors

      ' The HResult is shown in hexadecimal, so -2147467259 appears as 80004005.
      errorMessage.Append(vbCr & " Error Code: " & myError.HResult.ToString("X"))
      errorMessage.Append(vbCr & " Message   : " & myError.Message)
      errorMessage.Append(vbCr & " Minor Err.: " & myError.NativeError)
      errorMessage.Append(vbCr & " Source    : " & myError.Source)

      For Each numericParam In myError.NumericErrorParameters
        ' Parameters that are zero or empty strings are left out of the message.
        If (0 <> numericParam) Then errorMessage.Append(vbCr & " Num. Par. : " & numericParam)
      Next

      For Each errorParam In myError.ErrorParameters
        If (String.Empty <> errorParam) Then errorMessage.Append(vbCr & " Err. Par. : " & errorParam)
      Next

      MessageBox.Show(errorMessage.ToString())

      ' Clearing the builder means the next error's box lists only that error's own details.
      errorMessage.Remove(0, errorMessage.Length)

    Next

  End Sub

  ''' <summary>
  ''' Does nothing if the file already exists. The connection string must point at strNameAndPath,
  ''' and nothing here checks that it does.
  ''' </summary>
  Public Sub SQLCECreateDatabase(ByVal strPath As String, ByVal strNameAndPath As String, strConnectionString As String)

    Try
      If File.Exists(strNameAndPath) Then
        Exit Sub
      Else
        ' CreateDirectory does nothing if the folder already exists, and it builds any missing
        ' parent folders.
        Directory.CreateDirectory(strPath)

        'SqlCeEngine requires a connection string as an argument
        'for the constructor. 
        Using en As SqlCeEngine = New SqlCeEngine(strConnectionString)
          ' This creates the database. 
          en.CreateDatabase()
          en.Dispose()
        End Using

      End If

    Catch ex As SqlCeException

      ' Only SqlCeException is wrapped. IO errors from CreateDirectory reach the caller unchanged.
      Throw New Exception("SQLCECreateDatabase() error: " & ex.Message)

    End Try

  End Sub

  ''' <summary>
  ''' The lookup goes through SQLCEReturnDataSet, so it queries the database named by
  ''' g_strConnectionString.
  ''' </summary>
  Function SQLCECheckTableExists(ByVal strTableName As String, strConnectionString As String) As Boolean

    Dim ds As DataSet = New DataSet()
    Try

      SQLCECheckTableExists = False
      Dim intTableCount As Integer

      ' Single quotes are doubled, so a name such as a'b becomes 'a''b' in the SQL.
      Dim strSQL As String = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = '" & Replace(strTableName, "'", "''") & "'"
      ds = SQLCEReturnDataSet(strSQL)
      ' A failed query has shown its message and gives no tables, so the table counts as missing.
      If ds.Tables.Count = 0 Then Exit Function

      intTableCount = ds.Tables(0).Rows.Count
      ' Returns True only when exactly one row matches.
      If intTableCount = 1 Then
        SQLCECheckTableExists = True
        Exit Function
      Else
        SQLCECheckTableExists = False
      End If
    Catch ex As SqlCeException
      MessageBox.Show(ex.Message)
    End Try

  End Function

  Sub SQLCEDeleteTableRecords(ByVal strTableName As String, strConnectionString As String)

    Dim Connection As New SqlCeConnection(strConnectionString)

    Try

      ' The table name is pasted in unquoted, so it must be a plain table name. Errors are shown
      ' by SQLCEExecuteNonQuery rather than thrown here.
      Dim SqlDelete As String = "DELETE " & strTableName
      SQLCEExecuteNonQuery(SqlDelete, strConnectionString)

    Catch ex As SqlCeException

      Throw New Exception("SQLCEDeleteTableRecords() error: " & ex.Message)

    Finally
    End Try

  End Sub

  Sub SQLCEDropTable(ByVal strTable As String, strConnectionString As String)

    Try

      If File.Exists(g_strDatabaseFile) AndAlso SQLCECheckTableExists(strTable, strConnectionString) Then

        If (SQLCECheckTableExists(strTable, strConnectionString)) Then

          Dim Connection As New SqlCeConnection(strConnectionString)
          Connection.Open()

          ' The name is not quoted, so only plain table names work here. The drop runs only after
          ' the existence check has passed.
          Dim SqlDrop As String = "DROP TABLE " & strTable

          Dim Command As New SqlCeCommand(SqlDrop, Connection)

          Command.CommandType = CommandType.Text
          Command.ExecuteNonQuery()
          Command.Dispose()
          Connection.Close()
          Connection.Dispose()

        End If
      End If

    Catch ex As SqlCeException
      MessageBox.Show(ex.Message)
    Finally

    End Try


  End Sub

#End Region

End Module
End Namespace
