' Part of the stand-in for SQL Server (stubs/SqlServer; Program.vb says what it does).
' One client connection: the login, then batches, RPC calls and transaction requests, each
' answered with the tokens SqlClient reads.
Imports System.Net.Sockets
Imports System.Text
Imports Microsoft.Data.Sqlite

Public Class TdsSession
    Private Const Tabular As Byte = 4
    Private Const SelectCommand As Integer = &HC1
    Private ReadOnly _client As TcpClient
    Private ReadOnly _databases As DatabaseFolder
    Private _tds As TdsStream
    Private _connection As SqliteConnection
    Private _transaction As SqliteTransaction
    Private _transactionId As Long

    Public Sub New(client As TcpClient, databases As DatabaseFolder)
        _client = client
        _databases = databases
    End Sub

    Public Sub Run()
        Try
            _tds = New TdsStream(_client.GetStream())
            Do
                Dim message = _tds.ReadMessage()
                If message Is Nothing Then Exit Do
                Select Case message.Type
                    Case &H12 : PreLogin()
                    Case &H10 : Login(message.Data)
                    Case &H1 : Batch(message.Data)
                    Case &H3 : Rpc(message.Data)
                    Case &HE : TransactionRequest(message.Data)
                    Case &H6 : Attention()
                    Case Else
                        Throw New NotSupportedException("TDS message type " & message.Type)
                End Select
            Loop
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is SocketException
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        Finally
            If _transaction IsNot Nothing Then _transaction.Dispose()
            If _connection IsNot Nothing Then _connection.Dispose()
            _client.Close()
        End Try
    End Sub

    ''' <summary>Answers with a version, no encryption and no MARS.</summary>
    Private Sub PreLogin()
        Dim options = New Byte()() {
            New Byte() {10, 50, 0, 0, 0, 0},
            New Byte() {2},
            New Byte() {0},
            New Byte() {0, 0, 0, 0},
            New Byte() {0}}
        Dim response As New List(Of Byte)
        Dim offset = options.Length * 5 + 1
        For index = 0 To options.Length - 1
            response.AddRange({CByte(index), CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(options(index).Length)})
            offset += options(index).Length
        Next
        response.Add(&HFF)
        For Each item In options
            response.AddRange(item)
        Next
        _tds.WriteMessage(Tabular, response.ToArray())
    End Sub

    ''' <summary>
    ''' Any login is accepted, since the user name and password are never read, and a database name
    ''' that has no file yet gets a new one built from the schema, where SQL Server refuses the
    ''' login with error 4060.
    ''' </summary>
    Private Sub Login(message As Byte())
        Dim packetSize = BitConverter.ToInt32(message, 8)
        Dim databaseOffset = BitConverter.ToUInt16(message, 68)
        Dim databaseLength = BitConverter.ToUInt16(message, 70)
        Dim database = Encoding.Unicode.GetString(message, databaseOffset, 2 * databaseLength)
        If String.IsNullOrEmpty(database) Then database = "master"

        Dim tokens As New TokenWriter()
        Try
            _connection = _databases.Open(database)
        Catch ex As Exception
            tokens.Error(4060, String.Format("Cannot open database ""{0}"" requested by the login. {1}", database, ex.Message))
            tokens.Done(&HFD, 2, 0, 0)
            _tds.WriteMessage(Tabular, tokens.ToArray())
            Return
        End Try

        tokens.EnvChange(1, database, "master")
        tokens.EnvChange(7, New Byte() {&H9, &H4, &HD0, &H0, &H34}, New Byte() {})
        tokens.EnvChange(4, packetSize.ToString(), "4096")
        Dim program = "SQL Server stand-in"
        tokens.Byte1(&HAD)
        tokens.UShort2(1 + 4 + 1 + 2 * program.Length + 4)
        tokens.Byte1(1)
        tokens.Bytes(New Byte() {&H74, 0, 0, 4})
        tokens.BVarChar(program)
        tokens.Bytes(New Byte() {10, 50, 0, 0})
        tokens.Done(&HFD, 0, 0, 0)
        _tds.WriteMessage(Tabular, tokens.ToArray())
        _tds.PacketSize = packetSize
    End Sub

    Private Sub Batch(data As Byte())
        Dim reader As New TokenReader(data)
        reader.SkipAllHeaders()
        Dim sql = Encoding.Unicode.GetString(data, reader.Position, data.Length - reader.Position)
        Dim tokens As New TokenWriter()
        Execute(sql, New List(Of SqliteParameter), tokens, &HFD)
        _tds.WriteMessage(Tabular, tokens.ToArray())
    End Sub

    ''' <summary>sp_executesql: the statement, its declarations, then the values.</summary>
    Private Sub Rpc(data As Byte())
        Dim reader As New TokenReader(data)
        reader.SkipAllHeaders()
        Dim nameLength = reader.UShort2()
        Dim procedure As String
        If nameLength = &HFFFF Then
            procedure = If(reader.UShort2() = 10, "sp_executesql", "procedure id")
        Else
            procedure = reader.Text(nameLength)
        End If
        reader.UShort2()

        Dim tokens As New TokenWriter()
        ' Only sp_executesql is run; every other procedure, including the ones SQL Server itself
        ' provides, is answered with error 2812.
        If procedure <> "sp_executesql" Then
            tokens.Error(2812, String.Format("Could not find stored procedure '{0}'.", procedure))
            tokens.Done(&HFE, 2, 0, 0)
            _tds.WriteMessage(Tabular, tokens.ToArray())
            Return
        End If

        Dim values As New List(Of KeyValuePair(Of String, Object))
        While Not reader.AtEnd
            Dim name = reader.BVarChar()
            reader.Byte1()
            values.Add(New KeyValuePair(Of String, Object)(name, TdsValues.ReadParameter(reader)))
        End While

        Dim parameters = values.Skip(2).Select(Function(p) New SqliteParameter(p.Key, If(p.Value, DBNull.Value))).ToList()
        Execute(CStr(values(0).Value), parameters, tokens, &HFF)
        tokens.Byte1(&H79)
        tokens.Int4(0)
        tokens.Done(&HFE, 0, 0, 0)
        _tds.WriteMessage(Tabular, tokens.ToArray())
    End Sub

    ''' <summary>Runs the statements; each result set ends with a done token, and the row count of the changes follows.</summary>
    Private Sub Execute(sql As String, parameters As List(Of SqliteParameter), tokens As TokenWriter, doneToken As Integer)
        Try
            Using command = _connection.CreateCommand()
                ' Statements run on SQLite after the rewrites, so any T-SQL that the rewrites do
                ' not cover fails here, although SQL Server would run it.
                command.CommandText = Rewrites.ToSqlite(sql)
                command.Transaction = _transaction
                command.Parameters.AddRange(parameters)
                Using reader = command.ExecuteReader()
                    Do
                        If reader.FieldCount > 0 Then
                            Dim rows = ResultSet.Write(reader, tokens)
                            tokens.Done(doneToken, &H11, SelectCommand, rows)
                        End If
                    Loop While reader.NextResult()
                    Dim changed = reader.RecordsAffected
                    tokens.Done(doneToken, If(changed >= 0, &H11, &H1), 0, Math.Max(changed, 0))
                End Using
            End Using
        Catch ex As SqliteException
            tokens.Error(50000, ex.Message & " [" & sql & "]")
            tokens.Done(doneToken, &H3, 0, 0)
        End Try
        If doneToken = &HFD Then tokens.Done(&HFD, 0, 0, 0)
    End Sub

    Private Sub TransactionRequest(data As Byte())
        Dim reader As New TokenReader(data)
        reader.SkipAllHeaders()
        Dim request = reader.UShort2()
        Dim tokens As New TokenWriter()
        Select Case request
            Case 5
                _transaction = _connection.BeginTransaction()
                _transactionId += 1
                tokens.EnvChange(8, BitConverter.GetBytes(_transactionId), New Byte() {})
            Case 7, 8
                Dim commit = request = 7
                If _transaction IsNot Nothing Then
                    If commit Then _transaction.Commit() Else _transaction.Rollback()
                    _transaction.Dispose()
                    _transaction = Nothing
                End If
                tokens.EnvChange(If(commit, 9, 10), New Byte() {}, BitConverter.GetBytes(_transactionId))
            ' Only begin, commit and rollback are handled; other transaction requests, such as
            ' save points, get an error here instead of being carried out.
            Case Else
                tokens.Error(50000, "Transaction request " & request & " is not supported.")
        End Select
        tokens.Done(&HFD, 0, 0, 0)
        _tds.WriteMessage(Tabular, tokens.ToArray())
    End Sub

    ''' <summary>
    ''' The cancel is acknowledged without stopping anything, because each request has already been
    ''' answered in full before the next message is read.
    ''' </summary>
    Private Sub Attention()
        Dim tokens As New TokenWriter()
        tokens.Done(&HFD, &H20, 0, 0)
        _tds.WriteMessage(Tabular, tokens.ToArray())
    End Sub

End Class
