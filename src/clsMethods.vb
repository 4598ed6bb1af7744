' Converts between a SQL Server connection string and a clsSQLServerDetails holder, and parses
' numbers without throwing. GetSQLServerDetails and BuildSQLConnectionString undo each other for
' strings of the form the builder produces, apart from the Persist Security Info setting it adds.
Imports System.Data.SqlClient

Namespace Valtatia.NexusMobilityAddon
Public Class clsMethods

    Public Shared Function GetSQLServerDetails(ByVal strConn As String) As clsSQLServerDetails

        Dim arrConnections() As String
        Dim arrServerDetails() As String
        Dim arrSQLDB() As String
        Dim arrSQLPW() As String
        Dim arrSQLUser() As String
        Dim objSQLDetails As New clsSQLServerDetails
        Dim strDB As String
        Dim strPW As String
        Dim strSrvr As String
        Dim strUser As String
        Dim i As Integer

        ' Segments keep their leading spaces, e.g. " Initial Catalog=X"; keys are found by
        ' substring search, and a later segment holding the same key overwrites an earlier one.
        arrConnections = Split(strConn, ";")

        For i = 0 To arrConnections.Length - 1
            If InStr(arrConnections(i), "Data Source") > 0 Then
                strSrvr = arrConnections(i)
            ElseIf InStr(arrConnections(i), "Initial Catalog") > 0 Then
                strDB = arrConnections(i)
            ElseIf InStr(arrConnections(i), "User ID") > 0 Then
                strUser = arrConnections(i)
            ElseIf InStr(arrConnections(i), "Password") > 0 Then
                strPW = arrConnections(i)
            End If
        Next

        arrServerDetails = Split(strSrvr, "=")
        arrSQLDB = Split(strDB, "=")
        arrSQLUser = Split(strUser, "=")
        arrSQLPW = Split(strPW, "=")
        arrConnections = Split(arrServerDetails(1), ",")

        objSQLDetails.SQLServerName = arrConnections(0)
        objSQLDetails.SQLPort = arrConnections(1)

        objSQLDetails.SQLDatabaseName = arrSQLDB(1)
        objSQLDetails.SQLUsername = arrSQLUser(1)
        objSQLDetails.SQLPassword = arrSQLPW(1)

        Return objSQLDetails

    End Function

    Public Shared Function BuildSQLConnectionString(ByVal objSQLDetails As clsSQLServerDetails) As String

        Dim strConn As String = ""

        strConn = "Data Source=" & objSQLDetails.SQLServerName & "," & objSQLDetails.SQLPort & _
        ";Initial Catalog=" & objSQLDetails.SQLDatabaseName & ";Persist Security Info=True;" & _
        "User ID=" & objSQLDetails.SQLUsername & ";Password=" & objSQLDetails.SQLPassword

        Return strConn

    End Function

    Public Shared Function ParseInteger(ByVal strValue As String) As Integer
        Try
            Return Integer.Parse(strValue)
        Catch ex As Exception
            ' Nothing here becomes 0, so unparsable text and "0" give the same result; ParseLong
            ' and ParseDecimal follow the same rule.
            Return Nothing
        End Try
    End Function

    Public Shared Function ParseLong(ByVal strValue As String) As Long
        Try
            Return Long.Parse(strValue)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function ParseDecimal(ByVal strValue As String) As Decimal
        Try
            Return Decimal.Parse(strValue)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
End Namespace
