Imports Utilities
Imports Xunit

''' <summary>
''' Utilities' options store through its own code, on the SQL Server stand-in.
''' </summary>
Public Class OptionsStoreTests

    Public Sub New()
        ' Connects before each test, because xUnit creates a new instance per test.
        Database.Connect()
    End Sub

    <Fact>
    Public Sub OptionsAreReadChangedAndDeleted()
        Dim options = Repository.Options

        ' The stored default for this option is "no"; TimesAndTagsAreFormattedAsTyped sets it back
        ' to "no" when it finishes.
        Assert.Equal("no", options("use_long_time_format"))
        options.ChangeOptionsValue("42", "erecording_cash_drawer")
        Assert.Equal("42", options.GetValueFromOptions("erecording_cash_drawer"))
        ' The typed read converts the stored text, so "42" comes back as the Integer 42.
        Assert.Equal(42, options.GetValueFromOptions(Of Integer)("erecording_cash_drawer"))

        ' ChangeOptionsValue only updates: an unknown key stays unknown and reads as Nothing.
        options.ChangeOptionsValue("x", "no_such_key")
        Assert.Null(options.GetValueFromOptions("no_such_key"))
        ' A typed read of an unknown key gives the type's default, 0 for Integer.
        Assert.Equal(0, options.GetValueFromOptions(Of Integer)("no_such_key"))

        ' After its row is deleted, the option reads as Nothing, like a key that never existed.
        options.DeleteOptionRow("erecording_partyname_casing")
        Assert.Null(options.GetValueFromOptions("erecording_partyname_casing"))
    End Sub

    <Fact>
    Public Sub TimesAndTagsAreFormattedAsTyped()
        Repository.Options.ChangeOptionsValue("yes", "use_long_time_format")
        ' Finally puts the option back even if the assertion fails, so other tests still read
        ' "no".
        Try
            ' With the long time format on, "10:30:15AM" comes back with a space before AM.
            Assert.Equal("10:30:15 AM", Extensions.FormattingExtensions.AutoFormatTime("10:30:15AM"))
        Finally
            Repository.Options.ChangeOptionsValue("no", "use_long_time_format")
        End Try

        Dim text = "[field2:4]-[field2]"
        ' ReplaceTags changes text in place. A width such as [field2:4] left-pads the value with
        ' zeros to four characters, giving "0007", and a plain [field2] is replaced with "7".
        Extensions.FormattingExtensions.ReplaceTags(text, "field2", "7")
        Assert.Equal("0007-7", text)
    End Sub

End Class
