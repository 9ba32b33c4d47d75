Imports System.ComponentModel

Public Class PanelTests
    <Fact>
    Public Sub PaintsARoundedShapeWithBorderAndText()
        Dim panel = Shown(New CalmevioExtendedPanel With {.Size = New Size(100, 60), .ShapeCurvature = 20,
            .ShapeBackColor = Color.Blue, .ShapeBorderColor = Color.Lime, .ShapeBorderWidth = 3, .Text = "Hi", .ForeColor = Color.Red})
        Dim bmp = Drawn(panel)
        ' Pixel (30,10) is past the 3-pixel border and clear of the 20-pixel corner curve, so it
        ' shows the fill colour; (50,1) on the top edge falls inside the border width.
        Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(30, 10).ToArgb())
        Assert.Equal(Color.Lime.ToArgb(), bmp.GetPixel(50, 1).ToArgb())
        ' With curvature 20 the corner at (3,3) is cut away, so this pixel is neither fill nor
        ' border; once curvature is 0 below, the same pixel becomes border.
        Assert.NotEqual(Color.Blue.ToArgb(), bmp.GetPixel(3, 3).ToArgb())
        Assert.NotEqual(Color.Lime.ToArgb(), bmp.GetPixel(3, 3).ToArgb())
        Dim text = New Rectangle(panel.TextLocation, panel.TextSize)
        ' The text rectangle comes from the panel's own TextLocation and TextSize, and at least
        ' one pixel in it must be red-ish, matching the red ForeColor.
        Assert.Contains(Enumerable.Range(text.Left, text.Width).SelectMany(Function(x) Enumerable.Range(text.Top, text.Height).Select(Function(y) bmp.GetPixel(x, y))),
                        Function(c) c.R > 200 AndAlso c.B < 100)
        panel.ShapeCurvature = 0
        panel.ShapeGradientMode = CalmevioExtendedPanel.LinearGradientMode.Vertical
        panel.ShapeBackColor2 = Color.Yellow
        bmp = Drawn(panel)
        Assert.Equal(Color.Lime.ToArgb(), bmp.GetPixel(3, 3).ToArgb())
        ' The vertical gradient runs from blue at the top to yellow at the bottom, and yellow has
        ' no blue, so the blue component falls going down.
        Assert.True(bmp.GetPixel(50, 8).B > bmp.GetPixel(50, 50).B)
    End Sub

    <Fact>
    Public Sub TextIsPlacedByAlignmentAndPadding()
        Dim panel = Shown(New CalmevioExtendedPanel With {.Size = New Size(200, 100), .Text = "Text", .TextPadding = New Padding(5, 6, 7, 8)})
        Dim aligns = 0, metrics = 0
        AddHandler panel.TextAlignChanged, Sub() aligns += 1
        AddHandler panel.TextMetricChanged, Sub() metrics += 1
        Dim sz = panel.TextSize
        ' The centred position ignores the padding: for a text width w, X = (200 - w) / 2, rounded
        ' by CInt.
        Assert.Equal(New Point(CInt((200 - sz.Width) / 2), CInt((100 - sz.Height) / 2)), panel.TextLocation)
        panel.TextAlign = ContentAlignment.TopLeft
        Assert.Equal(New Point(5, 6), panel.TextLocation)
        panel.TextAlign = ContentAlignment.BottomRight
        panel.TextAlign = ContentAlignment.BottomRight
        ' Bottom-right subtracts the right padding 7 and bottom padding 8 from the far edges, for
        ' example X = 200 - 7 - width.
        Assert.Equal(New Point(200 - 7 - sz.Width, 100 - 8 - sz.Height), panel.TextLocation)
        ' Three assignments but only two changes, so setting the current alignment again raises
        ' neither event, while each real change raises both.
        Assert.Equal(2, aligns)
        Assert.Equal(2, metrics)
        panel.Text = "A longer text"
        Assert.True(panel.TextSize.Width > sz.Width)
        Assert.Equal(200 - 7 - panel.TextSize.Width, panel.TextLocation.X)
        ' A new text raises TextMetricChanged once and keeps the bottom-right alignment, so X is
        ' derived again from the wider text.
        Assert.Equal(3, metrics)
    End Sub

    <Fact>
    Public Sub CurvatureIsLoweredToHalfTheHeightOnResize()
        Dim panel = Shown(New CalmevioExtendedPanel With {.Size = New Size(100, 100), .ShapeCurvature = 40})
        panel.Height = 50
        ' A curvature of 40 is more than half of the new height of 50, so it drops to 25.
        Assert.Equal(25, panel.ShapeCurvature)
    End Sub

    <Fact>
    Public Sub NegativeSizesAndAnUndefinedAlignmentThrow()
        Dim panel As New CalmevioExtendedPanel()
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() panel.ShapeCurvature = -1)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() panel.ShapeBorderWidth = -1)
        ' ContentAlignment values are single flags such as 1, 2 and 4, so 3 is no defined member
        ' and is rejected.
        Assert.Throws(Of InvalidEnumArgumentException)(Sub() panel.TextAlign = CType(3, ContentAlignment))
    End Sub
End Class
