''' <summary>
''' This class holds the wire gauges and the geometry of European 4-in-1, the weave that the form
''' draws. Gauges are given in inches; pitches are given in wire diameters, and AR is the aspect
''' ratio, inner diameter over wire diameter.
''' </summary>
''' <remarks>
''' iph is the distance between neighbouring rings of one row, ipv the distance between two
''' neighbouring rows. The model:
''' (a) the rings of a row lie parallel and touch: iph * sin(tilt) = 1, the form's own
'''     ang = Asin(1 / iph);
''' (b) a ring of the next row passes through two neighbours of a row, so, seen from the front,
'''     their holes overlap by one wire: AR * cos(tilt) = iph + 1;
''' (a) and (b) give iph^3 + iph^2 - AR^2 * iph + AR^2 = 0. Above AR 3.3302 it has two positive
''' roots: the closed pitch p1 (Newton's method from 1) and the open pitch p2 (Newton's method
''' from AR), both converging without a test when run a fixed number of steps. Below 3.3302 the
''' weave is too tight to make and there is no root: both pitches are then the locked pitch
''' (1 + Sqrt(5)) / 2, where the two roots meet;
''' (c) linked rings pulled taut have their centres one inner diameter apart:
'''     (iph / 2)^2 + ipv^2 = AR^2.
''' </remarks>
Public Class Maille

    ''' <summary>
    ''' American Wire Gauge: 36 gauge is 0.005 in, and every 39 gauges the diameter grows 92-fold.
    ''' </summary>
    Public Function AWG2Dec(ByVal intGauge As Integer) As Double
        Return 0.005 * 92 ^ ((36 - intGauge) / 39)
    End Function

    ''' <summary>
    ''' Imperial Standard Wire Gauge follows a table, not a formula. A gauge outside the table
    ''' gives 0, which the caller reads as "leave the box as typed".
    ''' </summary>
    Public Function SWG2Dec(ByVal intGauge As Integer) As Double
        Dim adblInches() As Double = { _
            0.324, 0.3, 0.276, 0.252, 0.232, 0.212, 0.192, 0.176, 0.16, 0.144, _
            0.128, 0.116, 0.104, 0.092, 0.08, 0.072, 0.064, 0.056, 0.048, 0.04, _
            0.036, 0.032, 0.028, 0.024, 0.022, 0.02, 0.018, 0.0164, 0.0148, 0.0136, _
            0.0124, 0.0116, 0.0108, 0.01, 0.0092, 0.0084, 0.0076, 0.0068, 0.006, 0.0052, _
            0.0048, 0.0044, 0.004, 0.0036, 0.0032, 0.0028, 0.0024, 0.002, 0.0016, 0.0012, _
            0.001}

        If intGauge < 0 Or intGauge > adblInches.GetUpperBound(0) Then Return 0

        Return adblInches(intGauge)
    End Function

    ''' <summary>
    ''' Half stretch lies midway between the closed and the open pitch.
    ''' </summary>
    Public Function NHSiph(ByVal dblAspectRatio As Double) As Double
        Return (NRWiph(dblAspectRatio) + NWWiph(dblAspectRatio)) / 2
    End Function

    ''' <summary>
    ''' Unpulled, the rows hang half as far apart as when pulled taut.
    ''' </summary>
    Public Function NHSipv(ByVal dblAspectRatio As Double) As Double
        Return TautIpv(dblAspectRatio, NHSiph(dblAspectRatio)) / 2
    End Function

    ''' <summary>
    ''' The "right" way the rows hang taut and draw in to the closed pitch p1.
    ''' </summary>
    Public Function NRWiph(ByVal dblAspectRatio As Double) As Double
        Return Pitch(dblAspectRatio, 1)
    End Function

    Public Function NRWipv(ByVal dblAspectRatio As Double) As Double
        Return TautIpv(dblAspectRatio, NRWiph(dblAspectRatio))
    End Function

    ''' <summary>
    ''' The "wrong" way the rows open to the open pitch p2; the form turns the weave a quarter and
    ''' swaps iph and ipv.
    ''' </summary>
    Public Function NWWiph(ByVal dblAspectRatio As Double) As Double
        Return Pitch(dblAspectRatio, dblAspectRatio)
    End Function

    Public Function NWWipv(ByVal dblAspectRatio As Double) As Double
        Return TautIpv(dblAspectRatio, NWWiph(dblAspectRatio))
    End Function

    ''' <summary>
    ''' Newton's method on iph^3 + iph^2 - AR^2 * iph + AR^2 = 0 reaches p1 from 1 and p2 from AR
    ''' without overshooting, so a fixed 30 steps need no test.
    ''' </summary>
    Private Function Pitch(ByVal dblAspectRatio As Double, ByVal dblStart As Double) As Double
        Dim dblIph As Double = dblStart
        Dim dblAR2 As Double = dblAspectRatio ^ 2
        Dim dblLocked As Double = (1 + Math.Sqrt(5)) / 2

        ' The two roots meet at the locked pitch when AR^2 = 3 * locked^2 + 2 * locked, which is
        ' 5 * locked + 3 because locked^2 = locked + 1.
        If dblAR2 < 5 * dblLocked + 3 Then Return dblLocked

        For intStep As Integer = 1 To 30
            dblIph -= (dblIph ^ 3 + dblIph ^ 2 - dblAR2 * dblIph + dblAR2) / (3 * dblIph ^ 2 + 2 * dblIph - dblAR2)
        Next

        Return dblIph
    End Function

    ''' <summary>
    ''' Rule (c): linked rings pulled taut have their centres one inner diameter apart.
    ''' </summary>
    Private Function TautIpv(ByVal dblAspectRatio As Double, ByVal dblIph As Double) As Double
        Return Math.Sqrt(dblAspectRatio ^ 2 - dblIph ^ 2 / 4)
    End Function
End Class
