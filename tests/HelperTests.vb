Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.Globalization

Public Class HsvTests
    <Fact>
    Public Sub ConvertsFromAndToColor()
        ' The Color is converted to HSV implicitly by this assignment.
        Dim hsv As HSV = Color.FromArgb(255, 128, 0)
        ' The hue is 60 × (G − B) / (max − min) = 60 × 128 / 255 ≈ 30.1 for the red-to-yellow
        ' sixth.
        Assert.Equal(30.1, hsv.Hue, 1)
        Assert.Equal({1.0F, 1.0F}, {hsv.Saturation, hsv.Value})
        ' ToString rounds the hue to a whole number and formats S and V with two decimals in the
        ' current culture, hence the ToString calls in the expected text.
        Assert.Equal("H: 30, S: " & 1.0F.ToString("0.00") & ", V: " & 1.0F.ToString("0.00"), hsv.ToString())
        ' One colour in each sixth of the hue circle, a grey and black.
        For Each c In {Color.FromArgb(255, 128, 0), Color.FromArgb(100, 200, 50), Color.FromArgb(20, 200, 180), Color.FromArgb(10, 60, 250),
                       Color.FromArgb(160, 30, 240), Color.FromArgb(255, 0, 128), Color.FromArgb(128, 128, 128), Color.Black}
            ' Each colour must survive a round trip through HSV unchanged, including grey and
            ' black, where saturation or value reaches zero.
            Dim back As Color = New HSV(c)
            Assert.Equal(c.ToArgb(), back.ToArgb())
        Next
        Dim fromHsv As Color = New HSV(120.0F, 0.5F, 1.0F)
        ' V = 1 puts the maximum at 255, and S = 0.5 puts the minimum at 255 × 0.5 = 127.5, which
        ' rounds to 128.
        Assert.Equal(Color.FromArgb(128, 255, 128).ToArgb(), fromHsv.ToArgb())
    End Sub

    <Fact>
    Public Sub HueWrapsAndOtherPartsAreRangeChecked()
        ' Hues wrap modulo 360, so 730 becomes 10.
        Assert.Equal(10.0F, New HSV(730.0F, 0.5F, 0.5F).Hue)
        Dim hsv As New HSV(-30.0F, 0.5F, 0.5F)
        ' A negative hue wraps upward, so -30 becomes 330.
        Assert.Equal(330.0F, hsv.Hue)
        hsv.Hue = 370
        ' The Hue setter wraps as the constructor does, so 370 becomes 10.
        Assert.Equal(10.0F, hsv.Hue)
        ' Saturation and Value are not wrapped. Values outside 0 to 1 are refused.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() hsv.Saturation = 1.1F)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() hsv.Value = -0.1F)
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New HSV(0.0F, 2.0F, 0.5F))
        ' This call with all Integer arguments is refused, unlike the wrapping Single hues above.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New HSV(256, 0, 0))
    End Sub
End Class

Public Class PointFConverterTests
    ''' <summary>German: the list separator is a semicolon and the decimal separator a comma.</summary>
    Private Shared ReadOnly Semicolons As New CultureInfo("de-DE")

    <Fact>
    Public Sub ConvertsPointFToAndFromTheCulturesText()
        ' The Origin property's converter is fetched through TypeDescriptor, which also proves
        ' that the property carries PointFConverter.
        Dim converter = TypeDescriptor.GetProperties(GetType(CalmevioScaledPictureBox))("Origin").Converter
        Assert.IsType(Of PointFConverter)(converter)
        ' The culture decides the list and decimal separators, and spaces around each part are
        ' trimmed.
        Assert.Equal(New PointF(1.5F, -2), converter.ConvertFrom(Nothing, Semicolons, " 1,5; -2 "))
        Assert.Equal("1,5; -2", converter.ConvertTo(Nothing, Semicolons, New PointF(1.5F, -2), GetType(String)))
        ' The invariant culture writes a point and a comma with a space.
        Assert.Equal("1.5, -2", converter.ConvertTo(Nothing, CultureInfo.InvariantCulture, New PointF(1.5F, -2), GetType(String)))
        ' The InstanceDescriptor lets the designer rebuild the point by invoking it.
        Dim descriptor = DirectCast(converter.ConvertTo(New PointF(3, 4), GetType(InstanceDescriptor)), InstanceDescriptor)
        Assert.Equal(New PointF(3, 4), descriptor.Invoke())
        ' CreateInstance builds the point from a dictionary of X and Y values.
        Assert.Equal(New PointF(5, 6), converter.CreateInstance(Nothing, New Hashtable From {{"X", 5.0F}, {"Y", 6.0F}}))
        Assert.Equal({"X", "Y"}, converter.GetProperties(New PointF()).Cast(Of PropertyDescriptor)().Select(Function(p) p.Name))
    End Sub

    <Fact>
    Public Sub BlankTextGivesNothingAndAWrongPartCountThrows()
        Dim converter As New PointFConverter()
        ' Text that is blank after trimming gives Nothing instead of a point.
        Assert.Null(converter.ConvertFrom(Nothing, Semicolons, "  "))
        ' Exactly two parts are needed, so three parts or one part throw.
        Assert.Throws(Of ArgumentException)(Function() converter.ConvertFrom(Nothing, Semicolons, "1; 2; 3"))
        Assert.Throws(Of ArgumentException)(Function() converter.ConvertFrom(Nothing, Semicolons, "1"))
        ' A destination type of Nothing throws ArgumentNullException rather than returning text.
        Assert.Throws(Of ArgumentNullException)(Function() converter.ConvertTo(Nothing, Semicolons, New PointF(), Nothing))
    End Sub
End Class

Public Enum Speeds
    ''' <summary>
    ''' Only Slow carries a display name, so Fast falls back to its member name.
    ''' </summary>
    <CalmevioDisplayName("Very slow")> Slow
    Fast
End Enum

Public Class EnumConverterTests
    <Fact>
    Public Sub ShowsDisplayNamesAndParsesThemBack()
        Dim converter As New CalmevioExtendedEnumConverter(GetType(Speeds))
        Assert.Equal("Very slow", converter.ConvertTo(Nothing, Nothing, Speeds.Slow, GetType(String)))
        Assert.Equal("Fast", converter.ConvertTo(Nothing, Nothing, Speeds.Fast, GetType(String)))
        ' The display name parses back to the member it labels.
        Assert.Equal(Speeds.Slow, converter.ConvertFrom(Nothing, Nothing, "Very slow"))
        ' The converter offers only text, not the underlying Integer.
        Assert.False(converter.CanConvertTo(GetType(Integer)))
    End Sub

    <Fact>
    Public Sub NamesAndNumbersStillParseAndUnknownTextThrows()
        Dim converter As New CalmevioExtendedEnumConverter(GetType(Speeds))
        Assert.Equal(Speeds.Slow, converter.ConvertFrom(Nothing, Nothing, "Slow"))
        ' "1" parses as the numeric value of Fast, the second member.
        Assert.Equal(Speeds.Fast, converter.ConvertFrom(Nothing, Nothing, "1"))
        ' Display names are matched case-sensitively, so the lower-case text throws.
        Assert.Throws(Of ArgumentException)(Function() converter.ConvertFrom(Nothing, Nothing, "very slow"))
    End Sub
End Class

Public Class ResourceAttributeTests
    ''' <summary>A caller's own resource source, counting its lookups.</summary>
    Private Class Texts
        ''' <summary>
        ''' This counter is shared by all three attribute subclasses, so it measures lookups across
        ''' them.
        ''' </summary>
        Public Shared Lookups As Integer
        Public Shared Function Lookup(name As String) As String
            Lookups += 1
            ' Only "Known" resolves. Every other name gets Nothing, so the fallback can be seen.
            Return If(name = "Known", "Looked up", Nothing)
        End Function
    End Class
    Private Class Category
        Inherits CalmevioSRCategoryAttribute
        Sub New(name As String)
            MyBase.New(name)
        End Sub
        ''' <summary>
        ''' Each subclass overrides GetResourceString to redirect the lookup to Texts.
        ''' </summary>
        Protected Overrides Function GetResourceString(name As String) As String
            Return Texts.Lookup(name)
        End Function
    End Class
    Private Class Description
        Inherits CalmevioSRDescriptionAttribute
        Sub New(name As String)
            MyBase.New(name)
        End Sub
        Protected Overrides Function GetResourceString(name As String) As String
            Return Texts.Lookup(name)
        End Function
    End Class
    Private Class DisplayName
        Inherits CalmevioSRDisplayNameAttribute
        Sub New(name As String)
            MyBase.New(name)
        End Sub
        Protected Overrides Function GetResourceString(name As String) As String
            Return Texts.Lookup(name)
        End Function
    End Class

    <Fact>
    Public Sub TextIsLookedUpOnceAndAMissingTextFallsBack()
        Texts.Lookups = 0
        Dim names = {New Category("Known").Category, New Description("Known").Description, New DisplayName("Known").DisplayName}
        Assert.Equal({"Looked up", "Looked up", "Looked up"}, names)
        Dim description As New Description("Missing"), displayName As New DisplayName("Missing")
        ' A missing description or display name falls back to an empty string. Description is read
        ' twice here to test caching.
        Assert.Equal({"", "", ""}, {description.Description, description.Description, displayName.DisplayName})
        ' A missing category falls back to its resource name instead of an empty string.
        Assert.Equal("Missing", New Category("Missing").Category)
        ' The count is 3 known + 1 description (despite two reads) + 1 display name + 1 category =
        ' 6, which shows each attribute looks up once.
        Assert.Equal(6, Texts.Lookups)
    End Sub

    <Fact>
    Public Sub TheLibrarysAttributesReadItsResources()
        Dim gauge = TypeDescriptor.GetProperties(GetType(CalmevioVerticalGauge))
        ' Each tuple holds a property name, its expected category and its expected description.
        For Each expected In {("ScaleColor", "Scale", "The Color of the scale"), ("BarWidth", "Bar", "Gets or sets the width of the bar")}
            Assert.Equal((expected.Item2, expected.Item3), (gauge(expected.Item1).Category, gauge(expected.Item1).Description))
        Next
        Dim panel = TypeDescriptor.GetProperties(GetType(CalmevioExtendedPanel))
        Assert.Equal("Gets or sets the alignment of the text", panel("TextAlign").Description)
    End Sub
End Class

Public Class RandomTests
    <Fact>
    Public Sub DrawsStayInTheirRanges()
        ' Every draw below uses the shared Random instance.
        Dim r = RandomSharedInstance
        Dim earliest As New Date(2020, 1, 1, 10, 0, 0), latest As New Date(2020, 1, 3, 9, 0, 0)
        For i = 1 To 1000
            ' The upper bound is exclusive, so draws stay just below 5.
            Assert.InRange(NextUniform(r, 2, 5), 2, 4.9999999)
            Assert.InRange(NextDouble(r, -3, -1), -3, -1.0000001)
            ' With one bound only, the range runs from 0 up to just below 3.
            Assert.InRange(NextDouble(r, 3), 0, 2.9999999)
            ' NextLong also excludes its maximum, so the draws span -5 to 4.
            Assert.InRange(NextLong(r, -5, 5), -5, 4)
            ' Date-times stay at least one tick before the latest time.
            Assert.InRange(NextDateTime(r, earliest, latest), earliest, latest.AddTicks(-1))
            Dim day = NextDate(r, earliest, latest)
            ' NextDate returns midnight values only.
            Assert.Equal(day.Date, day)
            ' With the latest time at 9:00 on the third day, days range from the first to the
            ' second.
            Assert.InRange(day, earliest.Date, latest.Date.AddDays(-1))
        Next
        ' Equal bounds return that bound itself.
        Assert.Equal(7L, NextLong(r, 7, 7))
        ' Each sample comes from a new Random seeded with its index, so the run is repeatable.
        Dim gauss = Enumerable.Range(0, 4000).Select(Function(i) NextGauss(New Random(i), 3.2, 1.1)).ToList()
        Assert.InRange(gauss.Average(), 3.1, 3.3)
        ' The standard deviation is computed around the requested mean of 3.2 and must land within
        ' 0.1 of 1.1.
        Assert.InRange(Math.Sqrt(gauss.Average(Function(x) (x - 3.2) ^ 2)), 1.0, 1.2)
    End Sub

    <Fact>
    Public Sub MinAboveMaxThrows()
        Dim r As New Random(1)
        ' A minimum above the maximum throws, and so does a negative upper bound for the one-bound
        ' NextDouble.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() NextUniform(r, 5, 2))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() NextDouble(r, -1))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() NextLong(r, 5, 2))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() NextDate(r, Date.Today, Date.Today.AddDays(-1)))
    End Sub
End Class
