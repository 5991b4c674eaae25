' Part of the stand-in for SQL Server (stubs/SqlServer; Program.vb says what it does).
' The databases: one SQLite file each, made from the schema on first use.
Imports System.IO
Imports Microsoft.Data.Sqlite

Public Class DatabaseFolder
    Private ReadOnly _schema As String
    Private ReadOnly _folder As String
    Private ReadOnly _lock As New Object

    Public Sub New(schema As String, folder As String)
        _schema = schema
        _folder = folder
        ' Database files already in the folder are kept, as a database server keeps its data.
        Directory.CreateDirectory(folder)
    End Sub

    Public Function Open(name As String) As SqliteConnection
        Dim file = Path.Combine(_folder, String.Concat(name.Split(Path.GetInvalidFileNameChars())) & ".db")
        SyncLock _lock
            Dim isNew = Not IO.File.Exists(file)
            Dim connection As New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = file, .DefaultTimeout = 30}.ToString())
            connection.Open()
            Using pragma = connection.CreateCommand()
                pragma.CommandText = "PRAGMA journal_mode=WAL; PRAGMA busy_timeout=30000;"
                pragma.ExecuteNonQuery()
            End Using
            If isNew Then
                Using create = connection.CreateCommand()
                    create.CommandText = Rewrites.SchemaToSqlite(_schema)
                    create.ExecuteNonQuery()
                End Using
            End If
            Return connection
        End SyncLock
    End Function
End Class
