''' <summary>
''' Tests the LED control: the colour of its lamp, its fixed square sizes and its change events.
''' Lamp reads one pixel from the image of the control's single PictureBox, three rows above the
''' bottom, where the lamp shows its plain colour. Each test changes a property and compares that
''' pixel, the size or the event counts.
''' </summary>
Public Class LedTests
    Private Shared Function Lamp(led As CalmevioLED) As Color
        ' A point of the lamp below its light spot.
        Dim image = DirectCast(led.Controls.OfType(Of PictureBox)().Single().Image, Bitmap)
        Return image.GetPixel(image.Width \ 2, image.Height - 3)
    End Function

    <Fact>
    Public Sub TheLampIsDrawnInItsColourAndStateAndGreyWhileDisabled()
        Dim led = Shown(New CalmevioLED())
        ' A new LED is red and on, drawn as 240, 0, 0.
        Assert.Equal(Color.FromArgb(240, 0, 0), Lamp(led))
        led.LedState = CalmevioLED.LedStates.Off
        led.LedColor = CalmevioLED.LedColors.Green
        ' A green lamp that is off is drawn as 0, 70, 0.
        Assert.Equal(Color.FromArgb(0, 70, 0), Lamp(led))
        led.Enabled = False
        ' While disabled, the lamp turns DarkGray whatever its colour. Enabling it again restores
        ' the colour.
        Assert.Equal(Color.DarkGray.ToArgb(), Lamp(led).ToArgb())
        led.Enabled = True
        Assert.Equal(Color.FromArgb(0, 70, 0), Lamp(led))
    End Sub

    <Fact>
    Public Sub EachSizeIsSquareAndTheBorderAddsToIt()
        Dim led = Shown(New CalmevioLED())
        Dim pixels = {16, 20, 24, 32, 48}
        For Each size As CalmevioLED.Sizes In [Enum].GetValues(GetType(CalmevioLED.Sizes))
            led.LedSize = size
            ' The enum values index the pixels array, so each value from 0 to 4 must map in order
            ' to 16, 20, 24, 32 and 48.
            Assert.Equal(pixels(size), led.Width)
            Assert.Equal(pixels(size), led.Height)
        Next
        led.BorderStyle = BorderStyle.FixedSingle
        Assert.Equal(48 + 2 * SystemInformation.BorderSize.Width, led.Width)
        led.BorderStyle = BorderStyle.Fixed3D
        Assert.Equal(48 + 2 * SystemInformation.Border3DSize.Width, led.Height)
        ' The width is fixed by the size and border, so 100 is ignored.
        led.Width = 100
        Assert.Equal(48 + 2 * SystemInformation.Border3DSize.Width, led.Width)
    End Sub

    <Fact>
    Public Sub EventsAreRaisedOnlyOnAChange()
        Dim led As New CalmevioLED()
        Dim colours = 0, states = 0, sizes = 0
        AddHandler led.ColorChanged, Sub() colours += 1
        AddHandler led.StateChanged, Sub() states += 1
        AddHandler led.LedSizeChanged, Sub() sizes += 1
        ' The first three sets repeat the defaults and raise nothing. The last three each raise
        ' once.
        led.LedColor = CalmevioLED.LedColors.Red
        led.LedState = CalmevioLED.LedStates.On
        led.LedSize = CalmevioLED.Sizes.Normal_20x20
        led.LedColor = CalmevioLED.LedColors.Blue
        led.LedState = CalmevioLED.LedStates.Off
        led.LedSize = CalmevioLED.Sizes.Large_48x48
        Assert.Equal({1, 1, 1}, {colours, states, sizes})
    End Sub
End Class
