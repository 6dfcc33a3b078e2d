''' <summary>
''' Builds a table of the distinct pixel colors in a bitmap, with how many pixels have each, and
''' looks up a color's position in that table. CountColors fills Cols and Cts in step, starting at
''' index 1, and GetColorIdx searches the same Cols array.
''' </summary>
Module Colors
    Public Sub CountColors(ByRef bmp As Bitmap, ByRef Cols() As Color, ByRef Cts() As Integer)
        Dim found As Boolean
        Dim idx As Integer
        Dim i As Integer
        Dim Col As Color
        Dim x As Integer
        Dim y As Integer

        idx = 0
        For y = 0 To bmp.Height - 1
            For x = 0 To bmp.Width - 1
                Col = bmp.GetPixel(x, y)
                found = False
                ' When idx is 0 this loop does not run, so the first pixel always starts a new
                ' entry.
                For i = 1 To idx
                    If Col.ToArgb = Cols(i).ToArgb Then
                        found = True
                        Cts(i) = Cts(i) + 1
                        Exit For
                    End If
                Next
                If Not found Then
                    idx = idx + 1
                    ' Slot 0 is never filled, so a two-color image ends with entries at indices 1
                    ' and 2.
                    ReDim Preserve Cols(idx)
                    ReDim Preserve Cts(idx)
                    Cols(idx) = Col
                    Cts(idx) = 1
                End If
            Next
        Next
    End Sub

    Public Function GetColorIdx(ByRef Col As Color, ByRef Cols() As Color) As Integer
        Dim i As Integer

        For i = 0 To Cols.GetUpperBound(0)
            ' Colors are compared by their ARGB value, and the search starts at slot 0.
            If Col.ToArgb = Cols(i).ToArgb Then Return i
        Next
        Return -1
    End Function
End Module
