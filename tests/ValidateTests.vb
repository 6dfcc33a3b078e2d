''' <summary>
''' Checks that Validate accepts thousands separators and trailing blanks, and rejects double
''' points, empty text and fractional integers.
''' </summary>
Public Class ValidateTests

    <Fact>
    Public Sub NumbersAreThoseThatConvertTakes()
        Assert.True(Torrivo.Validate.IsDouble("1,000.5"))
        Assert.False(Torrivo.Validate.IsDouble("1.2.3"))
        Assert.False(Torrivo.Validate.IsDouble(""))
        Assert.True(Torrivo.Validate.IsInteger("16 "))
        Assert.False(Torrivo.Validate.IsInteger("16.5"))
    End Sub
End Class
