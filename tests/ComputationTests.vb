Public Class ComputationTests

    ''' <summary>A Width x Height image that holds the value f(x, y) at each pixel.</summary>
    Private Function MakeArray(width As Integer, height As Integer, f As Func(Of Integer, Integer, Integer)) As Integer(,)
        Dim a(width - 1, height - 1) As Integer
        For x As Integer = 0 To width - 1
            For y As Integer = 0 To height - 1
                a(x, y) = f(x, y)
            Next
        Next
        Return a
    End Function

    <Fact>
    Public Sub LocalBackgroundIsTheMeanOfTheThirdRingAroundTheRegion()
        ' The grey value rises with x, so only a ring centred on the 3 x 3 region at 14..16 has
        ' the mean 15.
        Dim orig = MakeArray(31, 31, Function(x, y) x + 1)
        Dim bin = MakeArray(31, 31, Function(x, y) If(x >= 14 And x <= 16 And y >= 14 And y <= 16, 255, 0))
        Dim regs As List(Of clsRegion) = Nothing
        Dim ip As New ImageProcessing
        ip.TraceRegions(orig, bin, New List(Of Integer(,)), regs)
        Dim r = Assert.Single(regs)
        Assert.Equal(9 * 9 - 7 * 7, r.ListPixelCoordOut3.Count)
        Assert.Equal(16.0F, r.DensLocBG)
    End Sub

    <Fact>
    Public Sub ImageFiltersKeepSaturatedMaximaGrowingAndFlatImagesFlat()
        Dim ip As New ImageProcessing
        ' A ridge runs left from a saturated maximum; each step stays within the tolerance of 20
        ' from 255.
        Dim ridge = MakeArray(11, 11, Function(x, y) If(y = 5 And x >= 2 And x <= 5, 235 + 5 * x, 10))
        Dim maxima(,) As Integer = Nothing
        ip.GetLocalMaxima(ridge, maxima, 50, 20, False, "")
        For x As Integer = 0 To 10
            Assert.Equal(If(x >= 2 And x <= 5, 255, 0), maxima(x, 5))
        Next
        Assert.Equal(4, maxima.Cast(Of Integer).Count(Function(v) v <> 0))

        Dim flat = MakeArray(20, 20, Function(x, y) 100)
        Dim blurred(,) As Integer = Nothing
        ip.GaussFilterSep(flat, blurred, 5, 5)
        Assert.Equal(100, blurred(10, 10))
    End Sub

    <Fact>
    Public Sub ConvexHullStartsAtTheLeftmostOfTheLowestPoints()
        ' Three points share the lowest Y; the one listed first lies between the others.
        Dim hull = New ImageProcessing().GetConvexHullGraham({New PointF(4, 3), New PointF(5, 3), New PointF(3, 3), New PointF(1, 4)}.ToList())
        Assert.Equal(New PointF(3, 3), hull(0))
        Assert.Contains(New PointF(5, 3), hull)
        Assert.Contains(New PointF(1, 4), hull)
        ' Closely spaced points have cross products below 0.5.
        hull = New ImageProcessing().GetConvexHullGraham({New PointF(0.3F, 0.3F), New PointF(0.5F, 0.3F), New PointF(0.45F, 0.33F), New PointF(0.1F, 0.4F), New PointF(0.35F, 0.31F)}.ToList())
        Assert.Equal(4, hull.Count)
        Assert.DoesNotContain(New PointF(0.35F, 0.31F), hull)
    End Sub

    <Fact>
    Public Sub StatisticsOfEqualValuesHaveNoSpread()
        Dim args As Object() = {New List(Of Single) From {0.3F, 0.3F}, 0.0, 0.0, 0.0}
        CallPrivate(New Report, "GetStats", args)
        Assert.Equal(0.0, CDbl(args(2)))
        Assert.Equal(0.3, CDbl(args(1)), 6)
    End Sub

    <Fact>
    Public Sub NormalizedEllipticFourierDescriptorsScaleTheDcTermLikeTheFirstHarmonic()
        Dim pts As New List(Of Point)
        For i As Integer = 0 To 35
            pts.Add(New Point(CInt(60 + 20 * Math.Cos(i * Math.PI / 18)), CInt(40 + 8 * Math.Sin(i * Math.PI / 18 + 0.5))))
        Next
        Dim A, B, C, D, AN, BN, CN, DN As New List(Of Double)
        Calc.EFD_GetEFDfromContourPoint(pts, A, B, C, D, 3, False, False)
        Calc.EFD_GetEFDfromContourPoint(pts, AN, BN, CN, DN, 3, True, True)
        ' Both rotations keep the lengths of (A0, C0) and (A1, B1, C1, D1); only the scale changes them.
        Dim scaleDC = (AN(0) ^ 2 + CN(0) ^ 2) / (A(0) ^ 2 + C(0) ^ 2)
        Dim scale1 = (AN(1) ^ 2 + BN(1) ^ 2 + CN(1) ^ 2 + DN(1) ^ 2) / (A(1) ^ 2 + B(1) ^ 2 + C(1) ^ 2 + D(1) ^ 2)
        Assert.Equal(scale1, scaleDC, 6)
    End Sub

    <Fact>
    Public Sub SierackiVolumeAddsADiscPerBinTimesTheBinWidth()
        Dim rect As New List(Of PointF) From {New PointF(0, 0), New PointF(10, 0), New PointF(10, 4), New PointF(0, 4)}
        ' Bins lie at x = 0, 2, 4, 6 and 8; the one at 0 meets only the top edge and adds nothing.
        Dim vol = New clsBioVolume().GetSierackiVolume(rect, 5, New List(Of RectangleF))
        Assert.Equal(4 * Math.PI * 2 ^ 2 * 2, vol, 6)
    End Sub

End Class
