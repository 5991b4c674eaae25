' Base class for SQL Server data access: subclasses supply a query, optional parameters and a
' delegate that turns the current reader row into an object, and get back lists, single items,
' scalars, tables or run inserts, updates and deletes. Each protected entry point hands off to a
' private worker that builds a new SqlConnection from Repository.ConnectionInfo and a SqlCommand
' via createBaseCommand, opens the connection, executes, and disposes everything through nested
' Using blocks. Every worker passes failures to recordDataError and then rethrows them unchanged.
' The Get* column readers map database NULL to a default value and wrap read errors with the
' column name.
Imports System.Data.SqlClient
Namespace Data
Public MustInherit Class ADataHelper

    ''' <summary>
    ''' The last connection handed out by ConnectionItem. Every connection is made from
    ''' Repository.ConnectionInfo as it stands, so a new connection string takes effect at once.
    ''' </summary>
    Private Shared _connection As IDbConnection = getConnection()

    ' The Object of the Reader
    Protected Delegate Function GetObjectFromReader(Of T)(ByVal reader As IDataReader) As T

    ''' <summary>
    ''' Retains the Connection to the Database
    ''' </summary>

    Protected Friend Shared ReadOnly Property ConnectionItem() As IDbConnection
        Get
            ' Each read of this property replaces the shared field with a freshly opened
            ' connection; nothing in this class closes it, so the caller must.
            Try
                _connection = New SqlConnection(Repository.ConnectionInfo)
                _connection.Open()
            Catch ex As Exception
                ' Any failure, from building the connection to opening it, surfaces as
                ' ApplicationException with the original error as InnerException.
                Throw New ApplicationException("The Connection to the Database has failed", ex)
            End Try
            Return _connection
        End Get
    End Property


    ''' <summary>
    ''' Connects to the Database String
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getConnection() As SqlConnection
        ' Returns an unopened connection; its only use here is to seed the shared field when the
        ' class is first used.
        Return New SqlClient.SqlConnection(Repository.ConnectionInfo)
    End Function
    ''' <summary>
    ''' This will create a base Data Connection
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function createBaseConnection() As Common.DbConnection
        ' Returns a new, unopened connection; each worker opens it only after the command is built
        ' and disposes it through Using.
        Return New SqlClient.SqlConnection(Repository.ConnectionInfo)
    End Function
    ''' <summary>
    ''' This will Create a Base Data Adapter
    ''' </summary>
    ''' <param name="commandText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function createBaseAdapter(ByVal commandText As String) As Object
        Dim adapter As SqlDataAdapter
        Dim dataTable As New DataTable()
        ' Given a connection string rather than a connection, the adapter opens and closes its own
        ' connection during Fill.
        adapter = New SqlDataAdapter(commandText, Repository.ConnectionInfo)
        Return adapter
    End Function
    ''' <summary>
    ''' This will create the Base Command
    ''' </summary>
    ''' <param name="query"></param>
    ''' <param name="listOfParameters"></param>
    ''' <param name="connection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function createBaseCommand(ByVal query As String, ByVal listOfParameters As List(Of IDbDataParameter), ByVal connection As Common.DbConnection) As Common.DbCommand
        Try

            ' The command is bound to the connection while it is still closed; callers open the
            ' connection afterwards.
            Dim command As New SqlClient.SqlCommand(query, connection)

            ' Nothing or an empty list both yield a command with no parameters.
            If listOfParameters IsNot Nothing AndAlso listOfParameters.Count > 0 Then
                For Each item As System.Data.IDbDataParameter In listOfParameters
                    ' Only name and value are carried over from each supplied parameter;
                    ' AddWithValue infers the SQL type from the value's .NET type, so any DbType,
                    ' size or direction set on the original does not reach the command.
                    command.Parameters.AddWithValue(item.ParameterName, item.Value)
                Next
            End If

            Return command
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Sub recordDataError(ByVal ex As System.Exception)
        Try

        Catch x As Exception
            Throw
        End Try
    End Sub

#Region "Protected Getter Methods"

    ''' <summary>
    ''' A NULL column reads as String.Empty, so callers cannot tell NULL from an empty string; a
    ''' non-string column makes GetString throw, and that error is wrapped below.
    ''' </summary>
    Protected Function GetString(ByRef reader As System.Data.IDataReader, ByVal index As Integer) As String
        Try
            If reader.IsDBNull(index) Then
                Return String.Empty
            Else
                Return reader.GetString(index)
            End If
        Catch ex As Exception
            ' Wraps the error with the column name, e.g. "A Data Error occurred on Column: Price",
            ' keeping the original error as InnerException.
            Throw New Exception("A Data Error occurred on Column: " + reader.GetName(index), ex)
        End Try
    End Function

    ''' <summary>
    ''' A NULL column reads as 0, indistinguishable from a stored zero; the value itself comes from
    ''' the reader's 32-bit integer getter.
    ''' </summary>
    Protected Function GetInt(ByRef reader As System.Data.IDataReader, ByVal index As Integer) As Integer
        Try
            If reader.IsDBNull(index) Then
                Return 0
            Else
                Return reader.GetInt32(index)
            End If
        Catch ex As Exception
            Throw New Exception("A Data Error occurred on Column: " + reader.GetName(index), ex)
        End Try
    End Function

    ''' <summary>
    ''' A NULL column reads as 0D.
    ''' </summary>
    Protected Function GetDecimal(ByRef reader As System.Data.IDataReader, ByVal index As Integer) As Decimal
        Try
            If reader.IsDBNull(index) Then
                Return 0D
            Else
                Return reader.GetDecimal(index)
            End If
        Catch ex As Exception
            Throw New Exception("A Data Error occurred on Column: " + reader.GetName(index), ex)
        End Try
    End Function
    Protected Function GetNullableDecimal(ByRef reader As System.Data.IDataReader, ByVal index As Integer) As Decimal
        Try
            If reader.IsDBNull(index) Then
                Return 0D
            Else
                Return reader.GetDecimal(index)
            End If
        Catch ex As Exception
            Throw New Exception("A Data Error occurred on Column: " + reader.GetName(index), ex)
        End Try
    End Function

    ''' <summary>
    ''' A NULL column reads as False.
    ''' </summary>
    Protected Function GetBoolean(ByRef reader As System.Data.IDataReader, ByVal index As Integer) As Boolean
        Try
            If reader.IsDBNull(index) Then
                Return False
            Else
                Return reader.GetBoolean(index)
            End If
        Catch ex As Exception
            Throw New Exception("A Data Error occurred on Column: " + reader.GetName(index), ex)
        End Try
    End Function

    ''' <summary>
    ''' A NULL column reads as DateTime.MinValue, so callers must test for that value to detect a
    ''' missing date.
    ''' </summary>
    Protected Function GetDate(ByRef reader As IDataReader, ByVal index As Integer) As DateTime
        Try
            If reader.IsDBNull(index) Then
                Return DateTime.MinValue
            Else
                Return reader.GetDateTime(index)
            End If
        Catch ex As Exception
            Throw New Exception("A Data Error occurred on Column: " + reader.GetName(index), ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing for NULL, giving a Date? with no value instead of a sentinel; a non-null
    ''' DateTime widens to Date?.
    ''' </summary>
    Protected Function GetNullableDate(ByRef reader As IDataReader, ByVal index As Integer) As Date?
        Try
            If reader.IsDBNull(index) Then
                Return Nothing
            Else
                Return reader.GetDateTime(index)
            End If
        Catch ex As Exception
            Throw New Exception("A Data Error occurred on Column: " + reader.GetName(index), ex)
        End Try
    End Function

    ''' <summary>
    ''' Overloads for a value already taken from a row, such as reader(i) or a DataRow cell;
    ''' DBNull.Value becomes String.Empty, and anything else becomes its ToString text.
    ''' </summary>
    Protected Function GetString(ByRef item As Object) As String
        Try
            If IsDBNull(item) Then
                Return String.Empty
            Else
                Return item.ToString()
            End If
        Catch ex As Exception
            Throw New Exception("A Data Error occurred on item: " + item.ToString(), ex)
        End Try
    End Function

    Protected Function GetInt(ByRef item As Object) As Integer
        Try
            If IsDBNull(item) Then
                Return 0
            Else
                ' CInt follows Visual Basic conversion rules: a Decimal 2.5 rounds to 2 by
                ' banker's rounding, the string "12" becomes 12, and a non-numeric string throws
                ' and is wrapped.
                Return CInt(item)
            End If
        Catch ex As Exception
            Throw New Exception("A Data Error occurred on item: " + item.ToString(), ex)
        End Try
    End Function

    Protected Function GetBoolean(ByRef item As Object) As Boolean
        Try
            If IsDBNull(item) Then
                Return False
            Else
                ' CBool maps a number to True when it is nonzero, so 0 becomes False and 1 becomes
                ' True; the strings "True" and "False" convert as well.
                Return CBool(item)
            End If
        Catch ex As Exception
            Throw New Exception("A Data Error occurred on item: " + item.ToString(), ex)
        End Try
    End Function

    Protected Function GetEnum(Of T)(ByRef reader As System.Data.IDataReader, ByVal index As Integer) As T
        ' Starts at "0" so a NULL column parses to the enum's zero value.
        Dim value As String = "0"
        Try
            If Not (reader.IsDBNull(index)) Then value = reader.GetValue(index).ToString()
        Catch ex As Exception
            Throw New Exception("A Data Error occurred while converting " + reader.GetName(index), ex)
        End Try

        ' Enum.Parse accepts either a member name or a numeric string, so an int column holding 2
        ' and a varchar holding a member name both convert; parsing sits outside the Try, so an
        ' unknown name throws ArgumentException without the column name.
        Return CType(System.Enum.Parse(GetType(T), value), T)
    End Function



#End Region


#Region "Get Collection of Values GetList"
    ''' <summary>
    ''' Returns a List of Objects
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="query"></param>
    ''' <param name="objectCreator"></param>
    ''' <param name="listOfParameters"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetList(Of T)(ByVal query As String, ByVal objectCreator As GetObjectFromReader(Of T), ByVal listOfParameters As List(Of IDbDataParameter)) As IEnumerable(Of T)
        ' Every GetList overload funnels into getListOfItems; this one passes the caller's
        ' parameter list as given, Nothing included.
        Return getListOfItems(Of T)(query, objectCreator, listOfParameters)
    End Function
    ''' <summary>
    ''' Returns a List of Objects
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="query"></param>
    ''' <param name="objectCreator"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetList(Of T)(ByVal query As String, ByVal objectCreator As GetObjectFromReader(Of T)) As List(Of T)
        ' getListOfItems always builds a List(Of T), so returning it as List(Of T) here converts
        ' it back to its actual type.
        Return getListOfItems(Of T)(query, objectCreator, Nothing)
    End Function
    ''' <summary>
    ''' Gets the List of Objects with a single Parameter
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="query"></param>
    ''' <param name="objectCreator"></param>
    ''' <param name="parameter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetList(Of T)(ByVal query As String, ByVal objectCreator As GetObjectFromReader(Of T), ByVal parameter As IDbDataParameter) As IEnumerable(Of T)
        ' Wraps the single parameter in a one-element list so the worker deals with only one shape
        ' of input.
        Dim listOfParameters As New List(Of IDbDataParameter)
        listOfParameters.Add(parameter)

        Return getListOfItems(Of T)(query, objectCreator, listOfParameters)
    End Function
    ''' <summary>
    ''' Gets the List of Items with no Parameter
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="query"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetList(Of T)(ByVal query As String) As IEnumerable(Of T)
        ' With no row mapper, each row contributes its first column cast to T, e.g. a query
        ' selecting one int column gives a list of Integer.
        Return getListOfItems(Of T)(query, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Collects every row of the result into a new list; zero rows yield an empty list, not
    ''' Nothing.
    ''' </summary>
    Private Function getListOfItems(Of T)(ByVal query As String, ByVal objectCreator As GetObjectFromReader(Of T), ByVal listOfParameters As List(Of IDbDataParameter)) As IEnumerable(Of T)
        Dim list As New List(Of T)


        Try
            Using connection As IDbConnection = Me.createBaseConnection()
                Using command As Common.DbCommand = Me.createBaseCommand(query, listOfParameters, connection)
                    ' The connection opens only after the command is built, and the enclosing
                    ' Using closes it even if reading throws.
                    connection.Open()
                    Using reader As IDataReader = command.ExecuteReader()
                        While reader.Read()
                            If objectCreator IsNot Nothing Then
                                ' The mapper gets the reader already positioned on the current
                                ' row; calling Read inside it would make this loop skip rows.
                                list.Add(objectCreator(reader))
                            Else
                                ' Without a mapper only column 0 is read, and NULL rows are left
                                ' out, so the list can be shorter than the row count.
                                If Not IsDBNull(reader(0)) Then
                                    list.Add(CType(reader(0), T))
                                End If
                            End If
                        End While
                    End Using
                End Using
            End Using


        Catch ex As Exception
            ' The partly filled list is discarded; the bare Throw rethrows the original exception
            ' with its stack trace.
            Me.recordDataError(ex)
            Throw
        End Try

        Return list
    End Function
#End Region

#Region "Get Single Object Query"
    ''' <summary>
    ''' Gets a single Object from the Database
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="query"></param>
    ''' <param name="objectCreator"></param>
    ''' <param name="parameters"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetSingleItemQuery(Of T)(ByVal query As String, ByVal objectCreator As GetObjectFromReader(Of T), ByVal parameters As List(Of IDbDataParameter)) As T
        ' Every GetSingleItemQuery overload funnels into getSingleRowQuery; this one passes the
        ' parameter list as given.
        Return Me.getSingleRowQuery(query, objectCreator, parameters)
    End Function
    ''' <summary>
    ''' Gets a single Object from the Database
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="query"></param>
    ''' <param name="objectCreator"></param>
    ''' <param name="parameter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetSingleItemQuery(Of T)(ByVal query As String, ByVal objectCreator As GetObjectFromReader(Of T), ByVal parameter As IDbDataParameter) As T
        Dim listOfParameters As New List(Of IDbDataParameter)
        ' Wraps the single parameter in a one-element list for the worker.
        listOfParameters.Add(parameter)

        Return Me.getSingleRowQuery(query, objectCreator, listOfParameters)
    End Function

    Protected Function GetSingleItemQuery(Of T)(ByVal query As String, ByVal objectCreator As GetObjectFromReader(Of T)) As T
        Return Me.getSingleRowQuery(query, objectCreator, Nothing)
    End Function
    Protected Function GetSingleItemQuery(Of T)(ByVal query As String, ByVal parameter As IDbDataParameter) As T
        Dim listOfParameters As New List(Of IDbDataParameter)
        listOfParameters.Add(parameter)
        ' No mapper here, so the result is the first column of the first row cast to T.
        Return Me.getSingleRowQuery(Of T)(query, Nothing, listOfParameters)
    End Function

    Protected Function GetSingleItemQuery(Of T)(ByVal query As String) As T
        ' Neither mapper nor parameters: the whole query text must produce the value in its first
        ' column.
        Return Me.getSingleRowQuery(Of T)(query, Nothing, Nothing)
    End Function

    Private Function getSingleRowQuery(Of T)(ByVal query As String, ByVal objectCreator As GetObjectFromReader(Of T), ByVal listOfParameters As List(Of IDbDataParameter)) As T
        ' Starts as the default of T (Nothing for reference types, 0 for Integer), which is what
        ' comes back when the query returns no rows.
        Dim item As T

        Try
            Using connection As IDbConnection = Me.createBaseConnection()
                Using command As Common.DbCommand = Me.createBaseCommand(query, listOfParameters, connection)
                    connection.Open()
                    Using reader As IDataReader = command.ExecuteReader()
                        ' Only the first row is read; any further rows are ignored.
                        If reader.Read Then
                            If objectCreator IsNot Nothing Then
                                item = objectCreator(reader)
                            Else
                                ' Without a mapper, the first column of that row is cast directly
                                ' to T.
                                item = CType(reader.GetValue(0), T)
                            End If
                        End If

                    End Using
                End Using
            End Using


        Catch ex As Exception
            Me.recordDataError(ex)
            Throw
        End Try
        Return item
    End Function
#End Region

#Region "Get Dataset"

    ''' <summary>
    ''' Returns the filled DataTable typed as Object, so callers cast it back.
    ''' </summary>
    Protected Function GetDataTable(ByVal query As String) As Object
        Return getSingleDataTable(query, Nothing)
    End Function

    ''' <summary>
    ''' Fills a new DataTable with the rows and columns the query returns.
    ''' </summary>
    Private Function getSingleDataTable(ByVal query As String, ByVal listOfParameters As List(Of IDbDataParameter)) As DataTable
        Dim item As New DataTable

        Try
            Using connection As IDbConnection = Me.createBaseConnection()
                Using adapter As Common.DbDataAdapter = Me.createBaseAdapter(query)
                    connection.Open()
                    ' Fill runs over the adapter's own connection, built from the same connection
                    ' string, and opens and closes it itself.
                    adapter.Fill(item)
                End Using
            End Using


        Catch ex As Exception
            Me.recordDataError(ex)
            Throw
        End Try

        Return item
    End Function

#End Region

#Region "Get Scalar"


    Protected Function GetScalarItemQuery(Of T)(ByVal query As String) As T
        ' Casts whatever executeScalar returns straight to T.
        Return CType(Me.executeScalar(query, Nothing), T)
    End Function

    ''' <summary>
    ''' Gets a single value from the Database
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="query"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetScalarItemQuery(Of T)(ByVal query As String, ByVal parameter As IDbDataParameter) As T
        ' Wraps the single parameter in a one-element list for executeScalar.
        Dim listOfParameters As New List(Of IDbDataParameter)
        listOfParameters.Add(parameter)
        Return CType(Me.executeScalar(query, listOfParameters), T)
    End Function

    Protected Function GetScalarItemQuery(Of T)(ByVal query As String, ByVal listOfParameters As List(Of IDbDataParameter)) As T
        Return CType(Me.executeScalar(query, listOfParameters), T)
    End Function

    ''' <summary>
    ''' Shared by the scalar overloads: runs the query and returns its first value untyped.
    ''' </summary>
    Private Function executeScalar(ByVal query As String, ByVal listOfParameters As List(Of IDbDataParameter)) As Object
        Dim item As Object = Nothing

        Try
            Using connection As Common.DbConnection = Me.createBaseConnection
                Using command As Common.DbCommand = Me.createBaseCommand(query, listOfParameters, connection)
                    connection.Open()
                    ' ExecuteScalar returns only the first column of the first row, ignoring
                    ' everything else, and returns Nothing when there are no rows.
                    item = command.ExecuteScalar()
                End Using
            End Using

        Catch ex As Exception
            Me.recordDataError(ex)
            Throw
        End Try

        Return item
    End Function

#Region "Inserts"

    ''' <summary>
    ''' Performs an Insert and returns a scalar value (int, string, etc)
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="query"></param>
    ''' <param name="listOfParameters"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function Insert(Of T)(ByVal query As String, ByVal listOfParameters As List(Of IDbDataParameter)) As T
        ' Runs the statement through ExecuteScalar, so the returned value comes from whatever the
        ' statement selects, such as the new row's key selected after the INSERT.
        Dim item As T

        Try
            Using connection As Common.DbConnection = Me.createBaseConnection
                Using command As Common.DbCommand = Me.createBaseCommand(query, listOfParameters, connection)
                    connection.Open()
                    ' The first column of the first row selected by the statement is cast to T.
                    item = CType(command.ExecuteScalar(), T)
                End Using
            End Using

        Catch ex As Exception
            Me.recordDataError(ex)
            Throw
        End Try

        Return item
    End Function


#End Region

#Region "Update"

    ''' <summary>
    ''' Updates a row record based on a query
    ''' </summary>
    ''' <param name="query"></param>
    ''' <param name="listOfParameters"></param>
    ''' <remarks></remarks>
    Protected Sub Update(ByVal query As String, ByVal listOfParameters As List(Of IDbDataParameter))
        ' Runs the statement with the given parameters and returns nothing to the caller.
        Try
            Using connection As Common.DbConnection = Me.createBaseConnection
                Using command As Common.DbCommand = Me.createBaseCommand(query, listOfParameters, connection)
                    connection.Open()
                    ' The affected row count is discarded, so an update that matches no rows still
                    ' completes without error.
                    command.ExecuteNonQuery()
                End Using
            End Using

        Catch ex As Exception
            Me.recordDataError(ex)
            Throw
        End Try
    End Sub

#End Region

#Region "Delete"

    ''' <summary>
    ''' Follows the same path as Update; only the name differs, so either accepts any statement that
    ''' returns no rows.
    ''' </summary>
    Protected Sub Delete(ByVal query As String, ByVal listOfParameters As List(Of IDbDataParameter))
        Try
            Using connection As Common.DbConnection = Me.createBaseConnection
                Using command As Common.DbCommand = Me.createBaseCommand(query, listOfParameters, connection)
                    connection.Open()
                    command.ExecuteNonQuery()
                End Using
            End Using

        Catch ex As Exception
            Me.recordDataError(ex)
            Throw
        End Try
    End Sub


#End Region


#End Region

End Class
End Namespace
