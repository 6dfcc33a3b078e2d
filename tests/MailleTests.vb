''' <summary>
''' Checks the gauge conversions and the pitches Maille solves, comparing computed doubles to four
''' decimal places.
''' </summary>
Public Class MailleTests

    <Fact>
    Public Sub GaugesFollowTheirFormulaAndTable()
        Dim objMaille As New Torrivo.Maille

        Assert.Equal(0.0508, objMaille.AWG2Dec(16), 4)
        Assert.Equal(0.048, objMaille.SWG2Dec(18))
        Assert.Equal(0.0124, objMaille.SWG2Dec(30))
        Assert.Equal(0.001, objMaille.SWG2Dec(50))
        ' 51 and -1 fall outside the table, whose last entry is gauge 50, so both give 0.
        Assert.Equal(0.0, objMaille.SWG2Dec(51))
        Assert.Equal(0.0, objMaille.SWG2Dec(-1))
    End Sub

    <Fact>
    Public Sub PitchesAtAspectRatioFourSolveTheWeave()
        Dim objMaille As New Torrivo.Maille

        Assert.Equal(1.1966, objMaille.NRWiph(4), 4)
        Assert.Equal(2.7198, objMaille.NWWiph(4), 4)
        ' Half stretch is the mean of the two pitches: (1.1966 + 2.7198) / 2 = 1.9582.
        Assert.Equal(1.9582, objMaille.NHSiph(4), 4)
        Assert.Equal(1.9392, objMaille.NHSipv(4), 4)
        Assert.Equal(3.955, objMaille.NRWipv(4), 4)
        Assert.Equal(3.7617, objMaille.NWWipv(4), 4)
    End Sub

    <Fact>
    Public Sub TooTightAWeaveGivesTheLockedPitch()
        Dim objMaille As New Torrivo.Maille
        Dim dblLocked As Double = (1 + Math.Sqrt(5)) / 2

        ' 3.3 lies below the 3.3302 bound, so both pitches are exactly the locked pitch.
        Assert.Equal(dblLocked, objMaille.NRWiph(3.3))
        Assert.Equal(dblLocked, objMaille.NWWiph(3.3))
        Assert.Equal(Math.Sqrt(3.3 ^ 2 - dblLocked ^ 2 / 4), objMaille.NRWipv(3.3))
    End Sub
End Class
