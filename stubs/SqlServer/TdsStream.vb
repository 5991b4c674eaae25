' Part of the stand-in for SQL Server (stubs/SqlServer; Program.vb says what it does).
' TDS packets: reads whole client messages and writes server messages split into packets.
Imports System.IO
Imports System.Text

Public Class TdsMessage
    Public Property Type As Byte
    Public Property Status As Byte
    Public Property Data As Byte()
End Class

Public Class TdsStream
    Private ReadOnly _stream As Stream
    Public Property PacketSize As Integer = 4096

    Public Sub New(stream As Stream)
        _stream = stream
    End Sub

    ''' <summary>Reads packets up to the one marked end-of-message; Nothing when the client has gone.</summary>
    Public Function ReadMessage() As TdsMessage
        Dim body As New MemoryStream()
        Dim header(7) As Byte
        Dim message As New TdsMessage()
        Do
            If Not ReadExactly(header, 8) Then Return Nothing
            Dim length = header(2) * 256 + header(3)
            Dim payload(length - 9) As Byte
            If Not ReadExactly(payload, length - 8) Then Return Nothing
            body.Write(payload, 0, payload.Length)
            message.Type = header(0)
            message.Status = header(1)
        Loop Until (header(1) And 1) = 1
        message.Data = body.ToArray()
        Return message
    End Function

    Private Function ReadExactly(buffer As Byte(), count As Integer) As Boolean
        Dim offset = 0
        While offset < count
            Dim read = _stream.Read(buffer, offset, count - offset)
            If read = 0 Then Return False
            offset += read
        End While
        Return True
    End Function

    Public Sub WriteMessage(type As Byte, data As Byte())
        Dim room = PacketSize - 8
        Dim offset = 0
        Dim packetId As Byte = 1
        Do
            Dim count = Math.Min(room, data.Length - offset)
            Dim last = offset + count >= data.Length
            Dim length = count + 8
            ' The two SPID bytes (the fifth and sixth header bytes) are always 0 in every packet
            ' written here, whereas SQL Server puts the session's process id there.
            Dim header = New Byte() {type, If(last, CByte(1), CByte(0)), CByte(length >> 8), CByte(length And &HFF), 0, 0, packetId, 0}
            _stream.Write(header, 0, 8)
            _stream.Write(data, offset, count)
            offset += count
            packetId = CByte((packetId + 1) And &HFF)
            If last Then Exit Do
        Loop
        _stream.Flush()
    End Sub
End Class

''' <summary>Builds the tokens of one server message (little-endian, UTF-16 text).</summary>
Public Class TokenWriter
    Private ReadOnly _buffer As New MemoryStream()
    Private ReadOnly _writer As New BinaryWriter(_buffer, Encoding.Unicode)

    Public Function ToArray() As Byte()
        _writer.Flush()
        Return _buffer.ToArray()
    End Function

    Public Sub Byte1(value As Integer)
        _writer.Write(CByte(value And &HFF))
    End Sub

    Public Sub UShort2(value As Integer)
        _writer.Write(CUShort(value And &HFFFF))
    End Sub

    Public Sub Int4(value As Integer)
        _writer.Write(value)
    End Sub

    Public Sub Long8(value As Long)
        _writer.Write(value)
    End Sub

    Public Sub Bytes(value As Byte())
        _writer.Write(value)
    End Sub

    ''' <summary>Text with a one-byte length in characters.</summary>
    Public Sub BVarChar(value As String)
        Byte1(value.Length)
        Bytes(Encoding.Unicode.GetBytes(value))
    End Sub

    ''' <summary>Text with a two-byte length in characters.</summary>
    Public Sub UsVarChar(value As String)
        UShort2(value.Length)
        Bytes(Encoding.Unicode.GetBytes(value))
    End Sub

    Public Sub Done(token As Integer, status As Integer, command As Integer, count As Long)
        Byte1(token)
        UShort2(status)
        UShort2(command)
        Long8(count)
    End Sub

    Public Sub EnvChange(type As Integer, newValue As Byte(), oldValue As Byte())
        Byte1(&HE3)
        UShort2(3 + newValue.Length + oldValue.Length)
        Byte1(type)
        Byte1(newValue.Length)
        Bytes(newValue)
        Byte1(oldValue.Length)
        Bytes(oldValue)
    End Sub

    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Byte1(&HE3)
        UShort2(3 + 2 * (newValue.Length + oldValue.Length))
        Byte1(type)
        BVarChar(newValue)
        BVarChar(oldValue)
    End Sub

    Public Sub [Error](number As Integer, message As String)
        Byte1(&HAA)
        UShort2(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 1 + 4)
        Int4(number)
        ' Every error goes out with state 1, class (severity) 16, empty server and procedure names
        ' and line number 1, whatever the error number. SQL Server sends each error's own state
        ' and severity and its server name.
        Byte1(1)
        Byte1(16)
        UsVarChar(message)
        BVarChar("")
        BVarChar("")
        Int4(1)
    End Sub
End Class

''' <summary>Reads the fields of one client message.</summary>
Public Class TokenReader
    Private ReadOnly _data As Byte()
    Public Property Position As Integer

    Public Sub New(data As Byte())
        _data = data
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Position >= _data.Length
        End Get
    End Property

    Public Function Byte1() As Integer
        Position += 1
        Return _data(Position - 1)
    End Function

    Public Function UShort2() As Integer
        Position += 2
        Return BitConverter.ToUInt16(_data, Position - 2)
    End Function

    Public Function Int4() As Integer
        Position += 4
        Return BitConverter.ToInt32(_data, Position - 4)
    End Function

    Public Function ULong8() As ULong
        Position += 8
        Return BitConverter.ToUInt64(_data, Position - 8)
    End Function

    Public Function Bytes(count As Integer) As Byte()
        Dim value(count - 1) As Byte
        Array.Copy(_data, Position, value, 0, count)
        Position += count
        Return value
    End Function

    Public Function Text(characters As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(2 * characters))
    End Function

    Public Function BVarChar() As String
        Return Text(Byte1())
    End Function

    ''' <summary>Skips ALL_HEADERS at the start of a batch, RPC or transaction request.</summary>
    Public Sub SkipAllHeaders()
        Dim total = BitConverter.ToInt32(_data, Position)
        Position += total
    End Sub

    ''' <summary>A partially length-prefixed value (a (max) type); Nothing for NULL.</summary>
    Public Function Plp() As Byte()
        Dim total = ULong8()
        If total = ULong.MaxValue Then Return Nothing
        Dim value As New MemoryStream()
        Do
            Dim chunk = Int4()
            If chunk = 0 Then Exit Do
            value.Write(_data, Position, chunk)
            Position += chunk
        Loop
        Return value.ToArray()
    End Function
End Class
