Module ElleDorColorMathRoutines
    ''' <summary>
    ''' Every routine here needs arrays of at least 649 by 487, with the first index 0..648 and the
    ''' second 0..486.
    ''' </summary>
    Public Sub Initialize(ByRef ImageSum(,) As UInt32)
        Dim i, j As Int32
        For j = 0 To 486
            For i = 0 To 648
                ImageSum(i, j) = 0
            Next i
        Next j
    End Sub
    Public Sub AverageImage(ByVal Image(,) As UInt32, ByRef AverageValue As Single)
        Dim i, j As Int32
        Dim summ As Single = 0.0F
        ' Only the 648 × 486 image pixels are summed, row and column 0 being unused.
        For j = 1 To 486
            For i = 1 To 648
                summ = summ + Image(i, j)
            Next i
        Next j
        summ = summ / (648 * 486)
        AverageValue = summ
    End Sub
    Public Sub AddToSum(ByVal INew(,) As UInt32, ByRef ISum(,) As UInt32, ByVal XOffset As Int32, ByVal Yoffset As Int32)
        Dim x, y As Int32
        For y = 0 To 486
            For x = 0 To 648
                ' Only source pixels whose shifted index lies in 1..648 and 1..486 are added, so
                ' row and column 0 of INew are never read.
                If (((y + Yoffset) > 0) AndAlso ((y + Yoffset) < 487) AndAlso ((x + XOffset) > 0) AndAlso ((x + XOffset) < 649)) Then
                    ' With integer checks on, a sum past UInt32.MaxValue throws OverflowException.
                    ISum(x, y) = ISum(x, y) + INew(x + XOffset, y + Yoffset)
                End If
            Next x
        Next y
    End Sub
    Public Sub DivideImage(ByRef ImageSum(,) As UInt32, ByRef ImageBuffer(,) As UInt32, ByVal Frames As UInt32)
        Dim i, j As Int32
        For j = 0 To 486
            For i = 0 To 648
                ' A Frames value of zero throws DivideByZeroException. The sum is overwritten, so
                ' a second call divides again; TempDivideImage leaves ImageSum unchanged.
                ImageSum(i, j) = ImageSum(i, j) \ Frames
                ImageBuffer(i, j) = ImageSum(i, j)
            Next i
        Next j
    End Sub
    Public Sub TempDivideImage(ByVal ImageSum(,) As UInt32, ByRef ImageBuffer(,) As UInt32, ByVal Frames As UInt32)
        Dim i, j As Int32
        For j = 0 To 486
            For i = 0 To 648
                Dim value As UInt32 = ImageSum(i, j) \ Frames
                ImageBuffer(i, j) = value
            Next i
        Next j
    End Sub
    Public Sub CalcCentroids(ByVal Image(,) As UInt32, ByRef XCentroid As Single, _
                             ByRef YCentroid As Single)
        Dim threshhold As Single = 40.0F        ' make threshHOLD 40
        Dim i, j As Int32 : Dim value As Single
        Dim XMoment, YMoment As Single : Dim Summ As Single
        XMoment = 0.0F : YMoment = 0.0F : Summ = 0.0F
        For j = 1 To 486    ' don't start at zero since possible negative moments.
            For i = 1 To 648    ' subtracting threshold from each pixel.
                ' UInt32 minus Single gives Single, so dark pixels go negative instead of
                ' wrapping.
                value = Image(i, j) - threshhold
                ' traverse the image array.
                If (value > (2.0F * threshhold)) Then
                    Summ = Summ + value   ' raw moment = m00
                    XMoment = XMoment + value * i        ' = m10 = first moment with respect to x.
                    YMoment = YMoment + value * j     ' = m01 = first moment with respect to y.
                End If
            Next i
        Next j
        ' calc x and y
        XCentroid = XMoment / Summ        ' then calculate centroids
        ' If no pixel passes, Summ is 0 and both centroids are NaN.
        YCentroid = YMoment / Summ        ' = m10 / m00 and m01 / m00
    End Sub
End Module
