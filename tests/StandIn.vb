Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Valtatia.NexusMobilityAddon

''' <summary>
''' Starts the SQL Server stand-in on a free loopback port with a new database and points the
''' program's connection string at it; each test class that needs a database gets its own.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Private ReadOnly m_process As Process
    Private ReadOnly m_strDatabaseFile As String = Path.GetTempFileName()

    Public Sub New()
        Dim strRoot As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(StandIn).Assembly.Location), "..", "..", "..", ".."))
        File.Delete(m_strDatabaseFile)

        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim intPort As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()

        Dim info As New ProcessStartInfo("mono", String.Join(" ", {
            Quote(Path.Combine(strRoot, "stubs", "SqlServer", "bin", "Debug", "net48", "SqlServerStandIn.exe")),
            "127.0.0.1", intPort.ToString(), Quote(m_strDatabaseFile), Quote(Path.Combine(strRoot, "src", "Schema.sql"))}))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        m_process = Process.Start(info)
        Dim strLine As String = m_process.StandardOutput.ReadLine()
        If strLine Is Nothing OrElse Not strLine.Contains("listening") Then
            Throw New InvalidOperationException("The SQL Server stand-in did not start: " & strLine)
        End If

        g_strSQLConnectionString = "Data Source=127.0.0.1," & intPort & ";Initial Catalog=Warehouse;Persist Security Info=True;User ID=sa;Password=x"
    End Sub

    Private Shared Function Quote(ByVal strValue As String) As String
        Return """" & strValue & """"
    End Function

    ''' <summary>
    ''' Runs one statement with its values bound to @p0, @p1, ... and returns the first column of
    ''' the first row (Nothing for none).
    ''' </summary>
    Public Function Execute(ByVal strSQL As String, ByVal ParamArray aobjValues() As Object) As Object
        Using conn As New SqlConnection(g_strSQLConnectionString)
            conn.Open()
            Using comm As New SqlCommand(strSQL, conn)
                For i As Integer = 0 To aobjValues.Length - 1
                    comm.Parameters.AddWithValue("@p" & i, If(aobjValues(i), DBNull.Value))
                Next
                Return comm.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        SqlConnection.ClearAllPools()
        If Not m_process.HasExited Then m_process.Kill()
        m_process.WaitForExit()
        File.Delete(m_strDatabaseFile)
    End Sub

End Class
