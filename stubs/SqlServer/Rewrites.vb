' The T-SQL that the project's own SQL and its schema use, rewritten for SQLite.
Imports System.Text.RegularExpressions

Public Module Rewrites
    Private ReadOnly Rules As (Pattern As Regex, Replacement As String)() = {
        (New Regex("^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase), ";"),
        (New Regex("\bINT\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+NOT\s+NULL\s+PRIMARY\s+KEY", RegexOptions.IgnoreCase), "INTEGER PRIMARY KEY AUTOINCREMENT"),
        (New Regex("\(\s*MAX\s*\)", RegexOptions.IgnoreCase), "(2147483647)"),
        (New Regex("(\[dbo\]|\bdbo)\.", RegexOptions.IgnoreCase), ""),
        (New Regex("(?<![\w'])N'", RegexOptions.IgnoreCase), "'"),
        (New Regex("\bGETDATE\s*\(\s*\)", RegexOptions.IgnoreCase), "CURRENT_TIMESTAMP"),
        (New Regex("\bSCOPE_IDENTITY\s*\(\s*\)", RegexOptions.IgnoreCase), "last_insert_rowid()"),
        (New Regex("\)\s+(SELECT\s+last_insert_rowid\(\))", RegexOptions.IgnoreCase), "); $1")}

    Public Function ToSqlite(sql As String) As String
        For Each rule In Rules
            sql = rule.Pattern.Replace(sql, rule.Replacement)
        Next
        Return sql
    End Function
End Module
