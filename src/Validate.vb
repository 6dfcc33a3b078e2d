''' <summary>
''' These checks tell whether Convert.ToDouble or Convert.ToInt32, which the callers run next,
''' would take the text, so that half-typed or wrong text never raises an exception.
''' </summary>
Public Class Validate

    ''' <summary>
    ''' Convert.ToDouble reads floating-point text with thousands separators in the current
    ''' culture, so the same styles and culture are tried here.
    ''' </summary>
    Public Shared Function IsDouble(ByVal str As String) As Boolean
        Dim dbl As Double

        Return Double.TryParse(str, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, _
            Globalization.CultureInfo.CurrentCulture, dbl)
    End Function

    ''' <summary>
    ''' Convert.ToInt32 reads whole numbers with surrounding blanks, such as "16 " that is left of
    ''' "16 AWG", in the current culture.
    ''' </summary>
    Public Shared Function IsInteger(ByVal str As String) As Boolean
        Dim int As Integer

        Return Integer.TryParse(str, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, int)
    End Function
End Class
