' SQL Server stand-in: a small working replacement for SQL Server for this project. It speaks enough TDS
' for Mono's System.Data.SqlClient and runs each statement on SQLite (Mono.Data.Sqlite) in a database file.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Mono.Data.Sqlite

Namespace Valtatia.NexusMobilityAddon
Module mdlSqlServerStandIn

    ''' <summary>
    ''' mono SqlServerStandIn.exe &lt;address&gt; &lt;port&gt; &lt;database-file&gt; &lt;schema-script&gt;
    ''' A missing or empty database file is created with the tables of the schema script. Each client
    ''' connection gets its own thread and its own SQLite connection. Runs until killed.
    ''' </summary>
    Public Function Main(ByVal astrArgs() As String) As Integer
        If astrArgs.Length <> 4 Then
            Console.Error.WriteLine("usage: mono SqlServerStandIn.exe <address> <port> <database-file> <schema-script>")
            Return 2
        End If

        Dim strDatabaseFile As String = astrArgs(2)
        Dim strConnectionString As String = "Data Source=" & strDatabaseFile & ";Version=3"

        If Not File.Exists(strDatabaseFile) OrElse New FileInfo(strDatabaseFile).Length = 0 Then
            Try
                Using connSQLite As New SqliteConnection(strConnectionString)
                    connSQLite.Open()
                    Using cmdSchema As New SqliteCommand(clsTSqlRewriter.RewriteSchema(File.ReadAllText(astrArgs(3))), connSQLite)
                        cmdSchema.ExecuteNonQuery()
                    End Using
                End Using
            Catch ex As Exception
                ' A half-made database would be taken as ready on the next start.
                File.Delete(strDatabaseFile)
                Throw
            End Try
        End If

        Dim tcpListener As New TcpListener(IPAddress.Parse(astrArgs(0)), CInt(astrArgs(1)))
        tcpListener.Start()
        Console.WriteLine("listening on " & astrArgs(0) & ":" & CType(tcpListener.LocalEndpoint, IPEndPoint).Port)

        Dim intSpid As Integer = 50
        Do
            Dim tcpClient As TcpClient = tcpListener.AcceptTcpClient()
            intSpid += 1
            Dim thrSession As New Thread(AddressOf New clsTdsSession(tcpClient, strConnectionString, intSpid).Run)
            thrSession.IsBackground = True
            thrSession.Start()
        Loop
    End Function

End Module
End Namespace
