' Part of the stand-in for SQL Server (stubs/SqlServer; Program.vb says what it does).
' Typed values: RPC parameters in, result columns out.
Imports System.Numerics
Imports System.Text
Imports Microsoft.Data.Sqlite

Public Module TdsValues
    Private ReadOnly BaseDate As New DateTime(1900, 1, 1)

    ''' <summary>Reads one parameter's TYPE_INFO and value; Nothing for NULL.</summary>
    Public Function ReadParameter(reader As TokenReader) As Object
        Dim type = reader.Byte1()
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                reader.Byte1()
                Dim length = reader.Byte1()
                If length = 0 Then Return Nothing
                Dim raw = reader.Bytes(length)
                Select Case type
                    Case &H26
                        Select Case length
                            Case 1 : Return CLng(raw(0))
                            Case 2 : Return CLng(BitConverter.ToInt16(raw, 0))
                            Case 4 : Return CLng(BitConverter.ToInt32(raw, 0))
                            Case Else : Return BitConverter.ToInt64(raw, 0)
                        End Select
                    Case &H68 : Return CLng(raw(0))
                    Case &H6D : Return If(length = 4, CDbl(BitConverter.ToSingle(raw, 0)), BitConverter.ToDouble(raw, 0))
                    Case &H6E
                        Dim money = If(length = 4, CLng(BitConverter.ToInt32(raw, 0)), (CLng(BitConverter.ToInt32(raw, 0)) << 32) Or BitConverter.ToUInt32(raw, 4))
                        ' A money parameter is returned here as invariant decimal text. SQL Server
                        ' keeps it as a money value.
                        Return (money / 10000D).ToString(Globalization.CultureInfo.InvariantCulture)
                    Case &H6F
                        If length = 4 Then Return Stamp(BaseDate.AddDays(BitConverter.ToUInt16(raw, 0)).AddMinutes(BitConverter.ToUInt16(raw, 2)))
                        Return Stamp(BaseDate.AddDays(BitConverter.ToInt32(raw, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(raw, 4) / 0.3)))
                    Case Else : Return New Guid(raw).ToString()
                End Select
            Case &H6A, &H6C
                reader.Byte1()
                reader.Byte1()
                Dim scale = reader.Byte1()
                Dim length = reader.Byte1()
                If length = 0 Then Return Nothing
                Dim positive = reader.Byte1() = 1
                Dim magnitude As New BigInteger(reader.Bytes(length - 1).Concat({CByte(0)}).ToArray())
                Dim value = CDec(magnitude) / CDec(BigInteger.Pow(10, scale))
                Return (If(positive, value, -value)).ToString(Globalization.CultureInfo.InvariantCulture)
            Case &H28, &H29, &H2A, &H2B
                Dim scale = If(type = &H28, 0, reader.Byte1())
                Dim length = reader.Byte1()
                If length = 0 Then Return Nothing
                Dim raw = reader.Bytes(length)
                Dim timeLength = If(type = &H28, 0, If(scale <= 2, 3, If(scale <= 4, 4, 5)))
                Dim ticks As Long = 0
                For index = timeLength - 1 To 0 Step -1
                    ticks = ticks * 256 + raw(index)
                Next
                ticks *= CLng(Math.Pow(10, 7 - scale))
                Dim days = raw(timeLength) + raw(timeLength + 1) * 256 + raw(timeLength + 2) * 65536
                Dim value = New DateTime(1, 1, 1).AddDays(days).AddTicks(ticks)
                If type = &H2B Then value = value.AddMinutes(BitConverter.ToInt16(raw, timeLength + 3))
                ' Date, time, datetime2 and datetimeoffset values lose everything below a
                ' millisecond. A datetimeoffset also loses its offset once that offset has been
                ' added in. SQL Server keeps up to 100 ns and the offset.
                Return Stamp(value)
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD
                Dim maxLength = reader.UShort2()
                Dim text = type <> &HA5 AndAlso type <> &HAD
                If text Then reader.Bytes(5)
                Dim raw As Byte()
                If maxLength = &HFFFF Then
                    raw = reader.Plp()
                Else
                    Dim length = reader.UShort2()
                    raw = If(length = &HFFFF, Nothing, reader.Bytes(length))
                End If
                If raw Is Nothing OrElse Not text Then Return raw
                ' varchar and text are decoded as Latin-1 whatever collation the five skipped
                ' bytes name. SQL Server uses the code page of that collation.
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode.GetString(raw), Encoding.Latin1.GetString(raw))
            Case &H63, &H23, &H22
                reader.Int4()
                If type <> &H22 Then reader.Bytes(5)
                Dim length = reader.Int4()
                If length = -1 Then Return Nothing
                Dim raw = reader.Bytes(length)
                Return If(type = &H63, CObj(Encoding.Unicode.GetString(raw)), If(type = &H23, CObj(Encoding.Latin1.GetString(raw)), raw))
            Case Else
                ' Other types, such as sql_variant, table-valued or CLR types, are refused here,
                ' though SQL Server accepts them.
                Throw New NotSupportedException("Parameter type " & type)
        End Select
    End Function

    Private Function Stamp(value As DateTime) As String
        Return value.ToString("yyyy-MM-dd HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture)
    End Function

End Module

''' <summary>A result set: the column types from the declared types (or the values), then the rows.</summary>
Public Module ResultSet
    Private Enum Kind
        Int
        BigInt
        Bit
        DateTime
        [Decimal]
        Float
        Text
        Binary
        Guid
    End Enum

    Public Function Write(reader As SqliteDataReader, tokens As TokenWriter) As Integer
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim row(reader.FieldCount - 1) As Object
            reader.GetValues(row)
            rows.Add(row)
        End While

        Dim kinds(reader.FieldCount - 1) As Kind
        Dim scales(reader.FieldCount - 1) As Integer
        tokens.Byte1(&H81)
        tokens.UShort2(reader.FieldCount)
        For column = 0 To reader.FieldCount - 1
            Dim name = reader.GetName(column)
            kinds(column) = KindOf(reader.GetDataTypeName(column), name, rows.Select(Function(r) r(column)), scales(column))
            ' Every column is described with user type 0 and flags 1 (nullable only). Every text
            ' column goes out as nvarchar(max) with one fixed collation, binary as varbinary(max),
            ' and every decimal with precision 38. SQL Server describes each column by its real
            ' type, length, collation and flags.
            tokens.Int4(0)
            tokens.UShort2(1)
            Select Case kinds(column)
                Case Kind.Int : tokens.Bytes({&H26, 4})
                Case Kind.BigInt : tokens.Bytes({&H26, 8})
                Case Kind.Bit : tokens.Bytes({&H68, 1})
                Case Kind.DateTime : tokens.Bytes({&H6F, 8})
                Case Kind.Decimal : tokens.Bytes({&H6A, 17, 38, CByte(scales(column))})
                Case Kind.Float : tokens.Bytes({&H6D, 8})
                Case Kind.Guid : tokens.Bytes({&H24, 16})
                Case Kind.Text : tokens.Bytes({&HE7, &HFF, &HFF, &H9, &H4, &HD0, &H0, &H34})
                Case Kind.Binary : tokens.Bytes({&HA5, &HFF, &HFF})
            End Select
            tokens.BVarChar(name)
        Next

        For Each row In rows
            tokens.Byte1(&HD1)
            For column = 0 To row.Length - 1
                WriteValue(tokens, kinds(column), scales(column), row(column))
            Next
        Next
        Return rows.Count
    End Function

    Private ReadOnly Stamp As New RegularExpressions.Regex("^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}(\.\d+)?$")

    Private Function KindOf(declared As String, name As String, values As IEnumerable(Of Object), ByRef scale As Integer) As Kind
        declared = If(declared, "").ToUpperInvariant()
        If name.Equals("last_insert_rowid()", StringComparison.OrdinalIgnoreCase) Then Return Kind.Decimal
        ' SQLite reports DECIMAL(18, 2) as DECIMAL, so the scale comes from the values.
        If declared.StartsWith("DECIMAL") OrElse declared.StartsWith("NUMERIC") OrElse declared.Contains("MONEY") Then
            scale = values.Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull).
                           Select(Function(v) CInt((Decimal.GetBits(Convert.ToDecimal(v, Globalization.CultureInfo.InvariantCulture))(3) >> 16) And &HFF)).
                           DefaultIfEmpty(0).Max()
            Return Kind.Decimal
        End If
        If declared.StartsWith("BIGINT") Then Return Kind.BigInt
        If declared.StartsWith("INT") OrElse declared.StartsWith("SMALLINT") OrElse declared.StartsWith("TINYINT") Then Return Kind.Int
        If declared.StartsWith("BIT") Then Return Kind.Bit
        ' SMALLINT and TINYINT go out as int, and any declared type containing DATE (DATE,
        ' DATETIME2, DATETIMEOFFSET) goes out as the old datetime type. SQL Server returns each
        ' column's declared type.
        If declared.Contains("DATE") Then Return Kind.DateTime
        If declared.StartsWith("FLOAT") OrElse declared.StartsWith("REAL") Then Return Kind.Float
        If declared.Contains("BINARY") OrElse declared.StartsWith("IMAGE") Then Return Kind.Binary
        If declared.StartsWith("UNIQUEIDENTIFIER") Then Return Kind.Guid
        If declared.Contains("CHAR") OrElse declared.Contains("TEXT") OrElse declared.StartsWith("XML") Then Return Kind.Text

        ' An expression (SQLite names its type from the value, BLOB when there is none): the
        ' values decide.
        Dim present = values.Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull).ToList()
        If present.Count = 0 Then Return Kind.Text
        If present.All(Function(v) TypeOf v Is Long) Then
            Return If(present.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), Kind.Int, Kind.BigInt)
        End If
        If present.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then Return Kind.Float
        If present.All(Function(v) TypeOf v Is Byte()) Then Return Kind.Binary
        ' Timestamps are kept as text, as the parameters and CURRENT_TIMESTAMP write them.
        If present.All(Function(v) TypeOf v Is String AndAlso Stamp.IsMatch(CStr(v))) Then Return Kind.DateTime
        Return Kind.Text
    End Function

    Private Sub WriteValue(tokens As TokenWriter, kind As Kind, scale As Integer, value As Object)
        Dim isNull = value Is Nothing OrElse TypeOf value Is DBNull
        Dim invariant = Globalization.CultureInfo.InvariantCulture
        Select Case kind
            Case Kind.Text, Kind.Binary
                If isNull Then tokens.Long8(-1) : Return
                Dim raw = If(TypeOf value Is Byte(), CType(value, Byte()),
                             If(kind = Kind.Text, Encoding.Unicode.GetBytes(Convert.ToString(value, invariant)), Encoding.UTF8.GetBytes(Convert.ToString(value, invariant))))
                tokens.Long8(raw.Length)
                If raw.Length > 0 Then
                    tokens.Int4(raw.Length)
                    tokens.Bytes(raw)
                End If
                tokens.Int4(0)
                Return
        End Select
        If isNull Then tokens.Byte1(0) : Return
        Select Case kind
            Case Kind.Int
                tokens.Byte1(4)
                tokens.Int4(CInt(Convert.ToInt64(value, invariant)))
            Case Kind.BigInt
                tokens.Byte1(8)
                tokens.Long8(Convert.ToInt64(value, invariant))
            Case Kind.Bit
                tokens.Byte1(1)
                tokens.Byte1(If(IsTrue(value), 1, 0))
            Case Kind.Float
                tokens.Byte1(8)
                tokens.Bytes(BitConverter.GetBytes(Convert.ToDouble(value, invariant)))
            Case Kind.Guid
                tokens.Byte1(16)
                tokens.Bytes(Guid.Parse(Convert.ToString(value, invariant)).ToByteArray())
            Case Kind.DateTime
                Dim stamp = If(TypeOf value Is String, DateTime.Parse(CStr(value), invariant), Convert.ToDateTime(value, invariant))
                Dim days = (stamp.Date - New DateTime(1900, 1, 1)).Days
                tokens.Byte1(8)
                tokens.Int4(days)
                tokens.Int4(CInt(Math.Round(stamp.TimeOfDay.TotalMilliseconds * 0.3)))
            Case Kind.Decimal
                Dim number = Math.Round(Convert.ToDecimal(value, invariant), scale)
                Dim magnitude = New BigInteger(Math.Abs(number) * CDec(Math.Pow(10, scale)))
                Dim raw = magnitude.ToByteArray()
                tokens.Byte1(17)
                tokens.Byte1(If(number < 0, 0, 1))
                For index = 0 To 15
                    tokens.Byte1(If(index < raw.Length, raw(index), 0))
                Next
        End Select
    End Sub

    Private Function IsTrue(value As Object) As Boolean
        If TypeOf value Is String Then Return CStr(value) = "1" OrElse CStr(value).Equals("true", StringComparison.OrdinalIgnoreCase)
        Return Convert.ToInt64(value) <> 0
    End Function
End Module
