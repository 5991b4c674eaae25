Imports Utilities
Imports Xunit

''' <summary>
''' 008's options store and data helper through their own code, on the SQL Server stand-in.
''' </summary>
Public Class OptionsStoreTests

    Public Sub New()
        Database.Connect()
    End Sub

    <Fact>
    Public Sub OptionsAreReadChangedAndDeleted()
        Dim options = Repository.Options

        Assert.Equal("no", options("use_long_time_format"))
        options.ChangeOptionsValue("42", "erecording_cash_drawer")
        Assert.Equal("42", options.GetValueFromOptions("erecording_cash_drawer"))
        Assert.Equal(42, options.GetValueFromOptions(Of Integer)("erecording_cash_drawer"))

        ' ChangeOptionsValue only updates: an unknown key stays unknown and reads as Nothing.
        options.ChangeOptionsValue("x", "no_such_key")
        Assert.Null(options.GetValueFromOptions("no_such_key"))
        Assert.Equal(0, options.GetValueFromOptions(Of Integer)("no_such_key"))

        options.DeleteOptionRow("erecording_partyname_casing")
        Assert.Null(options.GetValueFromOptions("erecording_partyname_casing"))
    End Sub

    ''' <summary>A data helper as the program's providers use it, over the Options table.</summary>
    Private Class OptionRows
        Inherits Data.ADataHelper

        Public Function Add(key As String, value As String) As Integer
            Return Insert(Of Integer)("INSERT INTO Options (OptionKey, OptionValue) VALUES (@OptionKey, @OptionValue) SELECT SCOPE_IDENTITY()",
                                      New List(Of IDbDataParameter) From {New Data.Parameter("@OptionKey", DbType.String, key),
                                                                          New Data.Parameter("@OptionValue", DbType.String, If(value, CObj(DBNull.Value)))})
        End Function

        Public Function Rows(key As String) As List(Of Tuple(Of Integer, String, Boolean))
            Return GetList(Of Tuple(Of Integer, String, Boolean))("SELECT OptionID, OptionValue, OptionValue FROM Options WHERE OptionKey = @OptionKey ORDER BY OptionID",
                                                           Function(reader) Tuple.Create(GetInt(reader, 0), GetString(reader, 1), reader.IsDBNull(2)),
                                                           New Data.Parameter("@OptionKey", DbType.String, key)).ToList()
        End Function
    End Class

    <Fact>
    Public Sub InsertReturnsTheNewIdAndNullsReadAsTheHelpersSay()
        Dim helper As New OptionRows()
        Dim key = "test_" & Guid.NewGuid().ToString("N")

        Dim first = helper.Add(key, "one")
        Dim second = helper.Add(key, Nothing)

        Assert.True(second > first)
        Dim rows = helper.Rows(key)
        Assert.Equal({first, second}, rows.Select(Function(r) r.Item1))
        Assert.Equal("one", rows(0).Item2)
        Assert.Equal(String.Empty, rows(1).Item2)
        Assert.True(rows(1).Item3)
    End Sub

End Class
