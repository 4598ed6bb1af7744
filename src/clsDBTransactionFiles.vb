' Looks up when a transaction file was last processed by reading the TransactionFiles table.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic
Imports System

Namespace Valtatia.NexusMobilityAddon
Public Class clsDBTransactionFiles

#Region "Select"
    ''' <summary>
    ''' Returns the newest DateProcessed among processed rows whose TransactionFileName begins with
    ''' strTableName; the trailing % makes this a prefix match, and an _ inside strTableName matches
    ''' any one character. If no such row exists, or its date is NULL, the result stays at
    ''' DateTime.MinValue, which is the value Nothing gives a DateTime.
    ''' </summary>
    Public Shared Function GetFileProcessedTime(ByVal strTableName As String) As DateTime
        Dim dtProcessedTime As DateTime = Nothing

        Try
            Dim strSQL As String = "SELECT Top 1 DateProcessed FROM [TransactionFiles] WHERE IsProcessed=1 AND [TransactionFileName] LIKE @TableName "
            strSQL &= " ORDER BY [DateProcessed] DESC"

            Using connection As New SqlConnection(g_strSQLConnectionString)
                connection.Open()
                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.Add(New SqlParameter("@TableName", strTableName + "%"))
                    Dim obj As Object = command.ExecuteScalar()
                    If Not obj Is Nothing Then
                        If obj IsNot DBNull.Value Then
                            dtProcessedTime = CType(obj, System.DateTime)
                        End If
                    End If
                End Using
                connection.Close()
            End Using
        Catch ex As SqlException
            Throw New ApplicationException("clsDBTransactionFiles.GetFileProcessedTime: Error retrieving data from table ""TransactionFiles"": " + ex.Message, ex)
        End Try
        Return dtProcessedTime
    End Function

#End Region '  Select

End Class
End Namespace
