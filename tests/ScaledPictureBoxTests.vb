''' <summary>
''' Checks how the scaled picture box maps a scaled coordinate space onto its pixels, with the
''' scaled Y axis pointing up. With a 200 by 100 box and a 1000 by 1000 scaled size, scaled
''' (500,500) lands on pixel (100,49), since Y counts down from the last row, 99. Paint handlers
''' draw through the box's own drawing methods in scaled units, and the inverse transform maps
''' pixels back. Setting an origin shifts positions but not lengths. In Extend mode the scaled size
''' grows with the control, while the default mode keeps it.
''' </summary>
Public Class ScaledPictureBoxTests
    <Fact>
    Public Sub PaintHandlersDrawInScaledCoordinatesWithYUp()
        Dim box = Shown(New CalmevioScaledPictureBox With {.Size = New Size(200, 100), .BackColor = Color.White})
        AddHandler box.Paint, Sub()
                                  ' A 10 by 10 scaled square centred on (500,500) covers about 2
                                  ' by 1 pixels around (100,49).
                                  box.FillRectangle(Brushes.Red, 500.0F, 500.0F, 10.0F, 10.0F, CalmevioScaledPictureBox.ObjectAlignment.Center)
                                  ' Scaled y = 0 is the bottom row, pixel row 99.
                                  box.DrawLine(Pens.Blue, 0, 0, 1000, 0)
                              End Sub
        Dim bmp = Drawn(box)
        Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(100, 49).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(50, 99).ToArgb())
        Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(100, 20).ToArgb())
        Assert.Equal(New Point(100, 49), box.Transform(500, 500))
        ' The top of the scaled rectangle, y = 500, becomes the pixel top 49; the widths scale as
        ' 500 × 200 / 1000 = 100 and 500 × 100 / 1000 = 50.
        Assert.Equal(New Rectangle(0, 49, 100, 50), box.Transform(New Rectangle(0, 0, 500, 500)))
        Assert.Equal(New Rectangle(0, 49, 100, 50), Rectangle.Round(box.Transform(New RectangleF(0, 0, 500, 500))))
        Dim back = box.InversTransform(New PointF(100, 49))
        Assert.Equal(500, back.X, 3)
        Assert.Equal(500, back.Y, 3)
    End Sub

    <Fact>
    Public Sub OriginShiftsTheTransformAndLengthsIgnoreIt()
        Dim box = Shown(New CalmevioScaledPictureBox With {.Size = New Size(200, 100)})
        Dim changes = 0
        AddHandler box.ScaleChanged, Sub() changes += 1
        box.Origin = New PointF(100, 200)
        ' Setting the same origin twice raises ScaleChanged only once.
        box.Origin = New PointF(100, 200)
        Drawn(box)
        Assert.Equal(New PointF(0, 99), box.Transform(New PointF(100, 200)))
        Assert.Equal(1, changes)
        ' Lengths use only the ratios, so the origin has no effect: 250 × 200 / 1000 = 50 pixels
        ' across, and 500 × 100 / 1000 = 50 pixels down.
        Assert.Equal(50.0F, box.TransformScaledWidthToPixelWidth(250))
        Assert.Equal(50.0F, box.TransformScaledHeightToPixelHeight(500))
        Assert.Equal(250.0F, box.TransformPixelWidthToScaledWith(50))
        Assert.Equal(100.0F, box.TransformPixelHeightToScaledHeight(10))
    End Sub

    <Fact>
    Public Sub ExtendModeGrowsTheScaledSizeWithTheControlAndZoomKeepsIt()
        Dim box As New CalmevioScaledPictureBox With {.Size = New Size(200, 100)}
        Dim changes = 0
        AddHandler box.ScaleChanged, Sub() changes += 1
        box.Size = New Size(300, 100)
        Assert.Equal(New SizeF(1000, 1000), box.ScaledSize)
        box.Size = New Size(200, 100)
        box.ScalingMode = CalmevioScaledPictureBox.ScalingModes.Extend
        box.Size = New Size(400, 100)
        Assert.Equal(New SizeF(2000, 1000), box.ScaledSize)
        ' Across the resizes and the mode change, ScaleChanged is raised just once.
        Assert.Equal(1, changes)
        box.ScaledSize = New SizeF(1000, 1000)
        box.Size = New Size(800, 100)
        ' Extend keeps the scaled-to-pixel ratio in force when it is set, here 1000 / 400 = 2.5,
        ' so 800 pixels give a scaled width of 2000.
        Assert.Equal(New SizeF(2000, 1000), box.ScaledSize)
    End Sub
End Class
