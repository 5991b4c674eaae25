' Part of the stand-in for SQL Server (stubs/SqlServer; Program.vb says what it does).
' The T-SQL that the project's own SQL, Entity Framework's SQL Server output and the schema use,
' rewritten for SQLite.
Imports System.Text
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
        (New Regex("@@ROWCOUNT", RegexOptions.IgnoreCase), "changes()"),
        (New Regex("\bCAST\(\s*((?:[^()']|'[^']*'|\((?:[^()']|'[^']*'|\([^()]*\))*\))*?)\s+AS\s+(datetime2|datetime|date)\s*(\(\s*\d+\s*\))?\s*\)", RegexOptions.IgnoreCase), "$1"),
        (New Regex("^(\s*)(INSERT)\s+(?!INTO\b)", RegexOptions.IgnoreCase Or RegexOptions.Multiline), "$1$2 INTO "),
        (New Regex("^(\s*)(DELETE)\s+(?!FROM\b)", RegexOptions.IgnoreCase Or RegexOptions.Multiline), "$1$2 FROM "),
        (New Regex("(\bVALUES\s*\((?:[^()']|'[^']*'|\((?:[^()']|'[^']*')*\))*\))\s*(SELECT\b)", RegexOptions.IgnoreCase), "$1; $2")}

    Private ReadOnly Top As New Regex("\bSELECT(\s+DISTINCT)?\s+TOP\s*\(\s*(\d+|@\w+)\s*\)", RegexOptions.IgnoreCase)

    ''' <summary>Text columns of the schema compare without case, as SQL Server's default collation does.</summary>
    Private ReadOnly TextColumn As New Regex("\b(N?VARCHAR|N?CHAR|N?TEXT)\s*\(\s*(\d+|MAX)\s*\)", RegexOptions.IgnoreCase)

    Public Function SchemaToSqlite(schema As String) As String
        Return ToSqlite(TextColumn.Replace(schema, "$0 COLLATE NOCASE"))
    End Function

    Public Function ToSqlite(sql As String) As String
        For Each rule In Rules
            sql = rule.Pattern.Replace(sql, rule.Replacement)
        Next
        Return OuterApplyToJoin(MoveTopToLimit(sql))
    End Function

    Private ReadOnly OuterApply As New Regex("\bOUTER\s+APPLY\s*\(", RegexOptions.IgnoreCase)
    Private ReadOnly SingleRow As New Regex("^\s*SELECT\s+(?<cols>.*?)\s+FROM\s+(?<table>\[\w+\])\s+AS\s+(?<x>\[\w+\])\s+WHERE\s+(?<rest>.*\bLIMIT\s+1\s*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    Private ReadOnly AsName As New Regex("^\s*AS\s+(\[\w+\])", RegexOptions.IgnoreCase)

    ''' <summary>
    ''' OUTER APPLY (SELECT ... FROM t AS x WHERE ... LIMIT 1) AS a, the one-row form Entity
    ''' Framework emits for FirstOrDefault, becomes a LEFT OUTER JOIN on the rowid of that row.
    ''' </summary>
    Private Function OuterApplyToJoin(sql As String) As String
        Dim start = 0
        Do
            Dim match = OuterApply.Match(sql, start)
            If Not match.Success Then Return sql
            Dim open = match.Index + match.Length
            Dim close = EndOfScope(sql, open)
            Dim inner = SingleRow.Match(sql.Substring(open, close - open))
            Dim name = AsName.Match(sql.Substring(Math.Min(close + 1, sql.Length)))
            If Not inner.Success OrElse Not name.Success Then
                start = open
                Continue Do
            End If
            Dim x = inner.Groups("x").Value
            Dim table = inner.Groups("table").Value
            Dim join = String.Format("LEFT OUTER JOIN (SELECT {0}, {1}.rowid AS [__rowid] FROM {2} AS {1}) AS {3} ON {3}.[__rowid] = (SELECT {1}.rowid FROM {2} AS {1} WHERE {4})",
                                     inner.Groups("cols").Value, x, table, name.Groups(1).Value, inner.Groups("rest").Value)
            sql = sql.Substring(0, match.Index) & join & sql.Substring(close + 1 + name.Length)
            start = match.Index + join.Length
        Loop
    End Function

    ''' <summary>SELECT TOP (n) ... becomes SELECT ... LIMIT n at the end of that SELECT's own parentheses.</summary>
    Private Function MoveTopToLimit(sql As String) As String
        Do
            Dim match = Top.Match(sql)
            If Not match.Success Then Return sql
            Dim finish = EndOfScope(sql, match.Index + match.Length)
            Dim builder As New StringBuilder(sql)
            builder.Insert(finish, " LIMIT " & match.Groups(2).Value & " ")
            builder.Remove(match.Index, match.Length)
            builder.Insert(match.Index, "SELECT" & match.Groups(1).Value)
            sql = builder.ToString()
        Loop
    End Function

    ''' <summary>The position of the parenthesis that closes the scope, or of the statement's end.</summary>
    Private Function EndOfScope(sql As String, start As Integer) As Integer
        Dim depth = 0
        Dim index = start
        While index < sql.Length
            Select Case sql(index)
                Case "'"c
                    index = sql.IndexOf("'"c, index + 1)
                    If index < 0 Then Return sql.Length
                Case "("c
                    depth += 1
                Case ")"c
                    If depth = 0 Then Return index
                    depth -= 1
                Case ";"c
                    If depth = 0 Then Return index
            End Select
            index += 1
        End While
        Return sql.Length
    End Function
End Module
