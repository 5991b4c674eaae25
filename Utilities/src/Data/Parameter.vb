Imports System.Data.SqlClient
Namespace Data
''' <summary>
''' Base Command for All Commands
''' </summary>
''' <remarks></remarks>
Public Class Parameter

    Implements System.Data.IDbDataParameter

    ''' <summary>
    ''' Each constructor overwrites _name with its argument, so this String.Empty start value is
    ''' never seen, and a name passed as Nothing is kept as Nothing because no constructor or setter
    ''' checks it.
    ''' </summary>
    Private _name As String = String.Empty
    Private _value As Object = Nothing
    Private _type As System.Data.DbType
    Private _size As Integer = 0
    Private _scale As Byte = 0
    Private _precision As Byte = 0
    ''' <summary>
    ''' Assigning Nothing to an enum field stores 0. That 0 is below every defined DataRowVersion
    ''' and ParameterDirection value, and the SourceVersion and Direction getters test for it to
    ''' treat the field as unset.
    ''' </summary>
    Private _sourceVersion As System.Data.DataRowVersion = Nothing
    Private _sourceColumn As String = String.Empty
    Private _isNullable As Boolean = Nothing
    Private _direction As System.Data.ParameterDirection = Nothing

    ''' <summary>
    ''' Value is stored and returned as given. It is never converted or checked against DbType, so a
    ''' string kept under DbType.Int32 stays a string until the database provider receives it.
    ''' </summary>
    Public Property Value As Object Implements System.Data.IDataParameter.Value
        Get
            Return Me._value
        End Get
        Set(ByVal value As Object)
            Me._value = value
        End Set
    End Property

    Public Property DbType As System.Data.DbType Implements System.Data.IDataParameter.DbType
        Get
            Return Me._type
        End Get
        Set(ByVal value As System.Data.DbType)
            Me._type = value
        End Set
    End Property

    Public Property ParameterName As String Implements System.Data.IDataParameter.ParameterName
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            Me._name = value
        End Set
    End Property


    ''' <summary>
    ''' ADataHelper reads only ParameterName and Value.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal type As System.Data.DbType)
        MyBase.New()
        Me._name = name
        Me._type = type
    End Sub


    ''' <summary>
    ''' Only the name, type and value are set here. Direction, SourceVersion and SourceColumn keep
    ''' their unset values, so reading any of them still throws until a setter is called.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal type As System.Data.DbType, ByVal value As Object)
        MyBase.New()
        Me._name = name
        Me._type = type
        Me._value = value
    End Sub

    ''' <summary>
    ''' DbType stays at its default of AnsiString.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal value As Object)
        MyBase.New()
        Me._name = name
        Me._value = value
    End Sub

    Public Property Direction As System.Data.ParameterDirection Implements System.Data.IDataParameter.Direction
        Get
            ' ParameterDirection values start at 1 (Input), so reading Direction throws until it
            ' has been set.
            If Me._direction <= 0 Then
                ' Any code that reads Direction before setting it gets this exception. ADataHelper
                ' never reads Direction, so its queries are unaffected.
                Throw New NotImplementedException
            Else
                Return Me._direction
            End If
        End Get
        Set(ByVal Value As System.Data.ParameterDirection)
            Me._direction = Value
        End Set
    End Property

    ''' <summary>
    ''' There is no setter, and the getter throws whatever _isNullable holds.
    ''' </summary>
    ReadOnly Property IsNullable As Boolean Implements System.Data.IDataParameter.IsNullable
        Get
            Throw New NotImplementedException
        End Get
    End Property

    Public Property SourceColumn As String Implements System.Data.IDataParameter.SourceColumn
        Get
            ' Nothing and "" both count as unset here. Setting SourceColumn to "" after a real
            ' name makes the getter throw again.
            If String.IsNullOrEmpty(Me._sourceColumn) Then
                Throw New NotImplementedException
            Else
                Return Me._sourceColumn
            End If
        End Get
        Set(ByVal Value As String)
            Me._sourceColumn = Value
        End Set
    End Property

    Public Property SourceVersion As System.Data.DataRowVersion Implements System.Data.IDataParameter.SourceVersion
        Get
            ' All DataRowVersion values are positive, so reading SourceVersion throws until it has
            ' been set.
            If Me._sourceVersion <= 0 Then
                Throw New NotImplementedException
            Else
                Return Me._sourceVersion
            End If
        End Get
        Set(ByVal Value As System.Data.DataRowVersion)
            ' Any defined DataRowVersion, for example Current, makes the getter return the stored
            ' value from then on.
            Me._sourceVersion = Value
        End Set
    End Property


    Property Precision As Byte Implements System.Data.IDbDataParameter.Precision
        Get
            ' A precision of 0 counts as unset and throws, so 0 cannot be read back.
            If Me._precision = Nothing Then
                Throw New NotImplementedException
            Else
                Return Me._precision
            End If
        End Get
        Set(ByVal Value As Byte)
            ' Any nonzero byte is stored and read back as is. For example, 18 returns 18.
            Me._precision = Value
        End Set
    End Property

    Public Property Scale As Byte Implements System.Data.IDbDataParameter.Scale
        Get
            ' Both branches return 0 when Scale is unset, so this getter never throws.
            If Not Me._scale = Nothing Then
                Return Me._scale
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Byte)
            ' Storing 0 here gives the same reading as never setting Scale.
            Me._scale = Value
        End Set
    End Property

    Public Property Size As Integer Implements System.Data.IDbDataParameter.Size
        Get
            ' The setter always throws, so Size stays at its initial 0 and always reads 0.
            If Me._size < 0 Then
                Throw New NotImplementedException
            Else
                Return Me._size
            End If
        End Get
        Set(ByVal Value As Integer)
            Throw New NotImplementedException()
        End Set
    End Property
End Class
End Namespace
