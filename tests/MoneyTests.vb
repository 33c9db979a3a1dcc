''' <summary>
''' The amount rules that the schede, the export and the import rest on.
''' </summary>
Public Class MoneyTests

    <Fact>
    Public Sub AmountsTypedByTheUserReachTheDatabaseAndComeBack()
        ' Typed as "1.234,50" under the Italian system separator.
        Assert.Equal(1234.5D, GetMoneyFromStringToDec("1.234,50", ","))
        Assert.Throws(Of Exception)(Function() GetMoneyFromStringToDec("dodici", ","))
        ' Written into SQL with the database's decimal mark and no grouping.
        Assert.Equal("1234.50", GetMoneyForDB("1.234,50", ".", ","))
        Assert.Equal("1234,50", GetMoneyForDB("1,234.50", ",", "."))
        ' Shown with "." for thousands and "," for decimals.
        Assert.Equal("1.234.567,5", GetMoneyForUser(1234567.5D))
        Assert.Equal("300,00", GetMoneyForUser(300D))
    End Sub

End Class
