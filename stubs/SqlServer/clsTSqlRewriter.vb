' Part of the SQL Server stand-in: turns the few T-SQL forms that the project's SQL and schema use and
' SQLite lacks into SQLite's own. It is no T-SQL parser; anything else is passed on unchanged.
Imports System.Text.RegularExpressions

Namespace Valtatia.NexusMobilityAddon
Public Class clsTSqlRewriter

    ''' <summary>
    ''' Rewrites a statement from a client: TOP n becomes LIMIT n, DELETE [T] becomes DELETE FROM [T],
    ''' @@Identity becomes last_insert_rowid(), and + beside a string literal becomes ||. Text inside
    ''' string literals is left alone.
    ''' </summary>
    Public Shared Function RewriteStatement(ByVal strSQL As String) As String
        ' The capture keeps the literals in the array, at the odd indexes.
        Dim astrParts() As String = Regex.Split(strSQL, "('(?:[^']|'')*')")
        Dim strLimit As String = ""

        For intI As Integer = 0 To astrParts.Length - 1 Step 2
            Dim strPart As String = astrParts(intI)
            Dim mtTop As Match = Regex.Match(strPart, "\bTOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
            If mtTop.Success Then
                strLimit = " LIMIT " & mtTop.Groups(1).Value
                strPart = strPart.Remove(mtTop.Index, mtTop.Length)
            End If
            strPart = Regex.Replace(strPart, "\bDELETE\s+(?!FROM\b)", "DELETE FROM ", RegexOptions.IgnoreCase)
            strPart = Regex.Replace(strPart, "@@identity\b", "last_insert_rowid()", RegexOptions.IgnoreCase)
            If intI > 0 Then strPart = Regex.Replace(strPart, "^(\s*)\+", "$1||")
            If intI < astrParts.Length - 1 Then strPart = Regex.Replace(strPart, "\+(\s*)$", "||$1")
            astrParts(intI) = strPart
        Next

        Dim strResult As String = String.Join("", astrParts)
        If strLimit <> "" Then strResult = strResult.TrimEnd().TrimEnd(";"c) & strLimit
        Return strResult
    End Function

    ''' <summary>
    ''' Rewrites the schema script's DDL: GO lines end statements, a bigint IDENTITY primary key becomes
    ''' SQLite's INTEGER PRIMARY KEY AUTOINCREMENT, and text columns compare without regard to case as
    ''' under SQL Server's default collation. The other type names stay, so that SQLite reports them
    ''' back as each column's declared type.
    ''' </summary>
    Public Shared Function RewriteSchema(ByVal strScript As String) As String
        Dim strSQL As String = Regex.Replace(strScript, "^\s*GO\s*$", ";", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
        strSQL = Regex.Replace(strSQL, "\bbigint\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+PRIMARY\s+KEY\b", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
        strSQL = Regex.Replace(strSQL, "\bn?(var)?char\s*\(\s*\d+\s*\)", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
        Return strSQL
    End Function

End Class
End Namespace
