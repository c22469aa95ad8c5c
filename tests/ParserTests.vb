''' <summary>
''' Checks that Parser.SubstituteEnvironmentVariables swaps each %NAME% for that variable's process
''' environment value, and covers Nothing, unmatched, unset and doubled-percent input.
''' </summary>
Public Class ParserTests

    Private ReadOnly target As New Parser()

    <Fact>
    Public Sub SubstitutesEachPlaceholder()
        Environment.SetEnvironmentVariable("EVP_TEST_FIRST", "one")
        Environment.SetEnvironmentVariable("EVP_TEST_SECOND", "two")
        Environment.SetEnvironmentVariable("EVP_TEST_PERCENT", "50%")
        Assert.Equal("one and two", target.SubstituteEnvironmentVariables("%EVP_TEST_FIRST% and %EVP_TEST_SECOND%"))
        ' The inserted "50%" must not pair with the next % and form a new placeholder.
        Assert.Equal("50% and two", target.SubstituteEnvironmentVariables("%EVP_TEST_PERCENT% and %EVP_TEST_SECOND%"))
    End Sub

    <Fact>
    Public Sub ReturnsNothingForNothing()
        Assert.Null(target.SubstituteEnvironmentVariables(Nothing))
    End Sub

    <Fact>
    Public Sub LeavesTextWithoutClosingPercentUnchanged()
        ' A lone % with no closing partner stays literal.
        Assert.Equal("50% off", target.SubstituteEnvironmentVariables("50% off"))
    End Sub

    <Fact>
    Public Sub GivesEmptyStringForUnknownName()
        ' An unset name yields an empty string.
        Assert.Equal("ab", target.SubstituteEnvironmentVariables("a%EVP_TEST_UNSET%b"))
    End Sub

    <Fact>
    Public Sub RemovesDoublePercent()
        ' Both signs of %% vanish rather than leaving one literal %.
        Assert.Equal("ab", target.SubstituteEnvironmentVariables("a%%b"))
    End Sub

End Class
