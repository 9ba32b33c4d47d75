''' <summary>
''' Checks that the vertical label draws its text turned a quarter turn and auto-sizes to fit it,
''' using Ink to find the bounding box of the matching pixels in a drawn bitmap. Turning the cut-out
''' of the default bottom-up drawing by 180 degrees must give the top-down drawing pixel for pixel.
''' Alignment and padding are checked against where the dark text pixels land. Images are drawn
''' without turning.
''' </summary>
Public Class VerticalLabelTests
    ''' <summary>The bounds of the pixels that match, and their cut-out.</summary>
    Private Shared Function Ink(c As Control, match As Func(Of Color, Boolean), Optional ByRef cut As Bitmap = Nothing) As Rectangle
        Dim bmp = Drawn(c)
        Dim xs As New List(Of Integer), ys As New List(Of Integer)
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                If match(bmp.GetPixel(x, y)) Then xs.Add(x) : ys.Add(y)
            Next
        Next
        ' The maximum is raised by one so that a single matching pixel gives a 1 by 1 rectangle;
        ' if nothing matches, Min throws on the empty list.
        Dim bounds = Rectangle.FromLTRB(xs.Min(), ys.Min(), xs.Max() + 1, ys.Max() + 1)
        cut = bmp.Clone(bounds, bmp.PixelFormat)
        Return bounds
    End Function

    ''' <summary>
    ''' A pixel counts as ink when its brightness is below 0.5, which holds for black text on white.
    ''' </summary>
    Private Shared ReadOnly Dark As Func(Of Color, Boolean) = Function(c) c.GetBrightness() < 0.5

    <Fact>
    Public Sub TextIsDrawnTurnedAndSizesTheControl()
        Dim lbl = Shown(New CalmevioVerticalLabel With {.Text = "Vertical label", .BackColor = Color.White, .ForeColor = Color.Black})
        ' With AutoSize on by default, the control takes the turned text's shape: tall and narrow.
        Assert.True(lbl.Height > 3 * lbl.Width)
        Dim bottomUp As Bitmap = Nothing, topDown As Bitmap = Nothing
        Dim bounds = Ink(lbl, Dark, bottomUp)
        Assert.True(bounds.Height > 3 * bounds.Width)
        lbl.TextDrawMode = CalmevioVerticalLabel.DrawMode.TopDown
        Ink(lbl, Dark, topDown)
        bottomUp.RotateFlip(RotateFlipType.Rotate180FlipNone)
        Assert.Equal(bottomUp.Size, topDown.Size)
        ' Index i walks the pixels row by row: x = i Mod width, y = i \ width.
        Assert.All(Enumerable.Range(0, topDown.Width * topDown.Height),
                   Sub(i) Assert.Equal(Dark(bottomUp.GetPixel(i Mod topDown.Width, i \ topDown.Width)), Dark(topDown.GetPixel(i Mod topDown.Width, i \ topDown.Width))))
    End Sub

    <Fact>
    Public Sub AlignmentAndPaddingPlaceTheTurnedText()
        Dim lbl = Shown(New CalmevioVerticalLabel With {.AutoSize = False, .Size = New Size(40, 200), .Text = "Text",
            .BackColor = Color.White, .ForeColor = Color.Black, .TextAlign = ContentAlignment.BottomRight})
        Assert.Equal(New Size(40, 200), lbl.Size)
        Dim bounds = Ink(lbl, Dark)
        ' In the default bottom-up mode, BottomRight puts the ink within 10 pixels of both the
        ' bottom edge and the right edge.
        Assert.True(bounds.Bottom > 190 AndAlso bounds.Right > 30, bounds.ToString())
        lbl.TextDrawMode = CalmevioVerticalLabel.DrawMode.TopDown
        lbl.TextAlign = ContentAlignment.TopLeft
        lbl.Padding = New Padding(15, 30, 0, 0)
        bounds = Ink(lbl, Dark)
        ' The left padding of 15 and top padding of 30 push the top-left ink to within 10 pixels
        ' past each padding edge.
        Assert.True(bounds.Top >= 30 AndAlso bounds.Top < 40 AndAlso bounds.Left >= 15 AndAlso bounds.Left < 25, bounds.ToString())
    End Sub

    <Fact>
    Public Sub TheImageStaysUpright()
        Dim image As New Bitmap(20, 6)
        Graphics.FromImage(image).Clear(Color.Red)
        Dim lbl = Shown(New CalmevioVerticalLabel With {.AutoSize = False, .Size = New Size(40, 100), .Image = image, .BackColor = Color.White})
        ' The red area keeps the image's 20 by 6 size; a turned image would measure 6 by 20.
        Assert.Equal(New Size(20, 6), Ink(lbl, Function(c) c.R > 200 AndAlso c.G < 50).Size)
    End Sub
End Class
