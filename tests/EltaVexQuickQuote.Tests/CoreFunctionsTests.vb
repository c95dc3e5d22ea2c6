Imports Xunit

''' <summary>
''' The shared conversions of the core functions, called as the program calls them.
''' </summary>
Public Class CoreFunctionsTests

    <Fact>
    Public Sub NegativeValueIsWrittenAsItsFraction()
        Assert.Equal("-1 1/4", ConversionFunctions.ConvertValueToFraction(-1.25))
    End Sub

    <Fact>
    Public Sub SpacedDashSizeIsASize()
        Assert.True(Functions.IsSize("1 - 1/2"))
    End Sub

    <Fact>
    Public Sub APlainEqualsAfterADisplayEqualsOfTheSameAttributeWins()
        Assert.Equal("BRZ", ResponseStringFunctions.ParseResponseString("COLOR?=WHT,WIDTH=24,COLOR=BRZ")("COLOR").Value)
    End Sub

End Class
