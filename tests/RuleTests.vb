''' <summary>
''' Rules that need no database or request: card numbers.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' Each type number is paired with a number of its accepted length and with one a digit shorter
    ''' or longer. The last rows show a wrong type, a changed check digit, dashes and an unknown
    ''' leading digit, each failing.
    ''' </summary>
    <Theory>
    <InlineData(2, "6011000000000004", True)>
    <InlineData(2, "601100000000004", False)>
    <InlineData(4, "30000000000004", True)>
    <InlineData(4, "3000000000004", False)>
    <InlineData(1, "340000000000009", True)>
    <InlineData(1, "3400000000000009", False)>
    <InlineData(3, "5500000000000004", True)>
    <InlineData(3, "550000000000004", False)>
    <InlineData(5, "4111111111111111", True)>
    <InlineData(5, "4222222222222", True)>
    <InlineData(5, "41111111111111", False)>
    <InlineData(3, "4111111111111111", False)>
    <InlineData(5, "4111111111111112", False)>
    <InlineData(5, "4111-1111-1111-1111", False)>
    <InlineData(5, "9111111111111111", False)>
    Public Sub ValidateCCNumberChecksTypePrefixLengthAndLuhn(ccType As Integer, ccNumber As String, valid As Boolean)
        ' A new Orders is built for each row, so no state carries from one case to the next.
        Assert.Equal(valid, New Orders().ValidateCCNumber(ccType, ccNumber))
    End Sub

End Class
