Imports HolidayWorkdayCalculator

''' <summary>
''' Checks that a Token List survives serializing and deserializing, and how Deserialize handles
''' broken or empty input. Tokens are packed with the shared fixture helpers.
''' </summary>
Public Class ObjectSerializerTests
    <Fact>
    Public Sub RoundTripsATokenCollectionOfSerializedTokens()
        ' Each token turns off a different check, so each flag is shown to round-trip on its own.
        Dim list = TokenList(New TokenClass With {.Name = "Due", .DateValue = "%(Due)", .HolidayCheck = False},
                             New TokenClass With {.Name = "Start", .DateValue = "2025-01-01", .WorkDayCheck = False})

        Dim read = Tokens(list)

        Assert.Equal({"Due", "Start"}, read.Select(Function(t) t.Name))
        Assert.Equal({"%(Due)", "2025-01-01"}, read.Select(Function(t) t.DateValue))
        Assert.Equal({True, False}, read.Select(Function(t) CBool(t.WorkDayCheck)))
        Assert.Equal({False, True}, read.Select(Function(t) t.HolidayCheck))
    End Sub

    <Fact>
    Public Sub MalformedXmlGivesNothingAndEmptyTextAFreshInstance()
        ' Truncated XML yields Nothing. Empty text yields a new collection with no tokens and
        ' ShowDetails True.
        Assert.Null(ObjectSerializer.Deserialize(Of TokenCollection)("<TokenCollection><Show"))
        Dim fresh = ObjectSerializer.Deserialize(Of TokenCollection)(String.Empty)
        Assert.Empty(fresh.SerializedTokens)
        Assert.True(fresh.ShowDetails)
    End Sub
End Class
