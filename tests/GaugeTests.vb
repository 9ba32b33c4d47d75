Imports FillStyles = WelbeTro.CalmevioVerticalGauge.BarFillStyles
Imports Arrangements = WelbeTro.CalmevioVerticalGauge.ScaleArrangements

Public Class GaugeTests
    ''' <summary>Height 200 and the default padding put the bar's inner rows at 11 to 188, 178 rows for 0 to 100.</summary>
    Private Shared Function Gauge(style As FillStyles, arrangement As Arrangements) As CalmevioVerticalGauge
        ' The width of 100 leaves column 20 inside the bar. The height of 200 gives the rows that
        ' every pixel check below is read against.
        Dim g = Shown(New CalmevioVerticalGauge With {.BarFillStyle = style, .ScaleArrangement = arrangement})
        g.Size = New Size(100, 200)
        Return g
    End Function

    <Fact>
    Public Sub TriColorFillShowsEachBandUpToTheValue()
        Dim g = Gauge(FillStyles.TriColor, Arrangements.None)
        ' Zeroing BarBlockBreakHeight keeps the sampled rows clear of the black breaks expected in
        ' the next test.
        g.BarBlockBreakHeight = 0
        g.Value = 50
        Dim bmp = Drawn(g)
        ' Value 50 fills from row 188 up to about 188 - 0.5 × 178 = 99. Row 180 stands for about
        ' 4.5, row 115 for about 41, and row 60 lies above the fill.
        Assert.Equal(Color.LimeGreen.ToArgb(), bmp.GetPixel(20, 180).ToArgb())
        Assert.Equal(Color.Yellow.ToArgb(), bmp.GetPixel(20, 115).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(20, 60).ToArgb())
        g.Value = 90
        ' At 90 the fill reaches about row 28. Row 50 stands for (188 - 50) / 1.78 ≈ 77.5 and
        ' falls in the top band.
        Assert.Equal(Color.OrangeRed.ToArgb(), Drawn(g).GetPixel(20, 50).ToArgb())
    End Sub

    <Fact>
    Public Sub SolidAndGradientFillsAreCutIntoBlocks()
        Dim g = Gauge(FillStyles.Solid, Arrangements.None)
        Dim bmp = Drawn(g)
        ' Row 182 is lit while rows 183 and 177, on either side of it, are black, which is the
        ' block cutting of the solid fill.
        Assert.Equal(Color.LimeGreen.ToArgb(), bmp.GetPixel(20, 182).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(20, 183).ToArgb())
        Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(20, 177).ToArgb())
        g.BarFillStyle = FillStyles.Gradient
        bmp = Drawn(g)
        ' In gradient style, row 17 near the top carries more red than row 185 near the bottom.
        Assert.True(bmp.GetPixel(20, 17).R > bmp.GetPixel(20, 185).R)
    End Sub

    <Fact>
    Public Sub TicksAndLabelsStandWhereTheArrangementPutsThem()
        Dim g = Gauge(FillStyles.Solid, Arrangements.Right)
        Dim bmp = Drawn(g)
        Assert.Equal(Color.LimeGreen.ToArgb(), bmp.GetPixel(20, 182).ToArgb())
        ' Column 38 is white at rows 11 and 188, the ends of the bar's range, so the end ticks
        ' line up with the bar.
        Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(38, 11).ToArgb())
        Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(38, 188).ToArgb())
        ' Row 170 stands for about (188 - 170) / 1.78 ≈ 10, where the test expects a tick reaching
        ' column 35.
        Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(35, 170).ToArgb())
        Dim labelZero = Enumerable.Range(48, 40).SelectMany(Function(x) Enumerable.Range(180, 16).Select(Function(y) bmp.GetPixel(x, y)))
        ' The 0 label is found as any near-white pixel in a 40 by 16 box right of the ticks near
        ' row 188, rather than at one exact pixel.
        Assert.Contains(labelZero, Function(c) c.R > 200 AndAlso c.G > 200 AndAlso c.B > 200)
        g.ScaleArrangement = Arrangements.Left
        ' With values shown, the scale needs more than the 20 + 13 pixels it has without them.
        Assert.True(g.ScaleWidth > 20 + 13)
        ' The bar now starts at the left padding plus the scale's width less the bar's: ScaleWidth - 10.
        Assert.Equal(Color.LimeGreen.ToArgb(), Drawn(g).GetPixel(CInt(g.ScaleWidth), 182).ToArgb())
        g.ScaleShowValues = False
        ' Hiding values leaves 20 + 13 pixels, and dropping the arrangement leaves only 20.
        Assert.Equal(20 + 13, g.ScaleWidth)
        g.ScaleArrangement = Arrangements.None
        Assert.Equal(20, g.ScaleWidth)
    End Sub

    <Fact>
    Public Sub ValueAndStopPointsStayInsideTheScaleAndInOrder()
        Dim g As New CalmevioVerticalGauge()
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() g.Value = 101)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() g.Value = -1)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() g.BarStopPoint1 = 150)
        ' Raising BarStopPoint1 past BarStopPoint2 drags the second one along, and lowering
        ' BarStopPoint2 drags the first one down, so the first never exceeds the second.
        g.BarStopPoint1 = 80
        Assert.Equal(80, g.BarStopPoint2)
        g.BarStopPoint2 = 20
        Assert.Equal(20, g.BarStopPoint1)
        ' The range is refused when the maximum falls below the minimum or the minimum reaches the
        ' maximum.
        Assert.Throws(Of ArgumentException)(Sub() g.ScaleMaximum = -10)
        Assert.Throws(Of ArgumentException)(Sub() g.ScaleMinimum = 100)
        g.Value = 0
        ' Even a Value of 0 reports ShouldSerializeValue as True.
        Assert.True(ComponentModel.TypeDescriptor.GetProperties(g)("Value").ShouldSerializeValue(g))
    End Sub

    <Fact>
    Public Sub AShrinkingScaleClampsTheValueAndTheStopPoints()
        Dim g As New CalmevioVerticalGauge With {.Value = 90}
        ' Lowering the maximum to 50 clamps Value from 90 to 50 and BarStopPoint2 to 50, while
        ' BarStopPoint1 ends at 33.
        g.ScaleMaximum = 50
        Assert.Equal({50.0F, 33.0F, 50.0F}, {g.Value, g.BarStopPoint1, g.BarStopPoint2})
        ' Raising the minimum to 40 lifts BarStopPoint1 from 33 to 40 and leaves the two values at
        ' 50.
        g.ScaleMinimum = 40
        Assert.Equal({50.0F, 40.0F, 50.0F}, {g.Value, g.BarStopPoint1, g.BarStopPoint2})
    End Sub
End Class
