' Draws a vertical bar gauge whose filled height follows Value within ScaleMinimum to
' ScaleMaximum, with an optional tick-and-label scale to the left or right of the bar.
' ComputeGraphics turns the current properties and the control height into cached positions and
' rectangles. OnPaint and the three fill helpers only read those cached fields, so layout must be
' recomputed before any paint that follows a change. Most property setters store their value and
' call Repaint, which recomputes and refreshes the whole control. The Value setter recomputes and
' invalidates only the bar, and OnResize recomputes when the height changes.
Namespace WelbeTro
Public Class CalmevioVerticalGauge

#Region " Variables, Enumerations & Events "

	Public Enum BarFillStyles
		Solid
		Gradient
		TriColor
	End Enum

    Public Enum ScaleArrangements
        None
        Left
        Right
    End Enum

    Public Enum TitleAlignments
		Left
		Center
		CenterBar
		Right
	End Enum

	Public Enum TitleArrangements
		None
		Header
		Footer
	End Enum

	''' <summary>
	''' Stays False until the end of the constructor, so property assignments made before then skip
	''' the range checks in the Value, stop point and scale limit setters.
	''' </summary>
	Private CheckValues As Boolean = False
	''' <summary>
	''' Scale span used as the divisor when values are mapped to pixels; ComputeGraphics forces it
	''' to 1 when minimum equals maximum.
	''' </summary>
	Private Range As Single
	''' <summary>
	''' Gap in pixels between the label column and the ticks or bar; LargeTicksPadding is the gap
	''' between the ticks and the bar.
	''' </summary>
	Private Const TextHorizontalPadding As Integer = 5
	Private Const LargeTicksPadding As Integer = 3
    ''' <summary>
    ''' Total width of bar plus scale, filled in by ComputeGraphics and exposed through ScaleWidth.
    ''' </summary>
    Private _ScaleWidth As Single

	''' <summary>
	''' Horizontal layout cached by ComputeGraphics: width of the widest label, left edge of the
	''' label column and left edge of the major ticks. With no scale, the two left edges keep
	''' whatever they last held, and OnPaint does not read them then.
	''' </summary>
	Private ScaleValueWidth, ScaleValueLeft, LargeTicksLeft As Single
	Private BarLeft, BarTop As Single
	''' <summary>
	''' BarHeight includes the border; BarRectHeight is the inner height that values are scaled to.
	''' </summary>
	Private BarHeight, BarRectHeight As Integer
	Private FillHeight As Single
	''' <summary>
	''' Top y of the filled part; FillHeight is its height measured up from the inner bottom of the
	''' bar.
	''' </summary>
	Private Gauge As Single
	''' <summary>
	''' Outer bar with border, inner bar, and filled part, all recomputed together by
	''' ComputeGraphics.
	''' </summary>
	Private BarBorderRect, BarRect, ColoredRect As RectangleF

#End Region

#Region " Initialization & Cleanup "

	''' <summary>
	''' Font is set before InitializeComponent and CheckValues is raised only afterwards. The layout
	''' is computed last, so the first paint has valid rectangles.
	''' </summary>
	Public Sub New()
		MyBase.New()

		Font = DefaultFont

		InitializeComponent()

		CheckValues = True
		ComputeGraphics()
	End Sub

#End Region

#Region " Custom Methods "

	''' <summary>
	''' Full layout pass followed by an immediate repaint of the whole control, used by nearly every
	''' property setter.
	''' </summary>
	Private Sub Repaint()
		ComputeGraphics()
		Refresh()
	End Sub

	''' <summary>
	''' Maps a scale value to a pixel height above the inner bottom of the bar. Example: scale 0 to
	''' 100, BarRectHeight 178 and value 50 give 50 / 100 * 178 = 89. Values outside the scale give
	''' heights below zero or above the inner height.
	''' </summary>
	Private Function ValueToHeight(ByVal Value As Single) As Single
		Return (Value - _ScaleMinimum) / Range * BarRectHeight
	End Function

	''' <summary>
	''' Rebuilds every cached layout field from the current properties and control height. The order
	''' matters because each step reads fields set by the one before.
	''' </summary>
	Private Sub ComputeGraphics()

        ' Compute the total range.
        Range = _ScaleMaximum - _ScaleMinimum
        ' A zero range would make ValueToHeight and the tick positions divide by zero.
        If Range = 0 Then
            Range = 1
        End If

        Dim gr As Graphics
        ' A temporary Graphics is needed only to measure label text with the scale font, so the
        ' label column is as wide as the labels OnPaint will draw.
        gr = CreateGraphics()

        ' Compute ScaleWidth and ScaleValueWidth
        _ScaleWidth = _BarWidth
        ScaleValueWidth = 0
        If _ScaleArrangement <> ScaleArrangements.None Then
            If _ScaleShowValues = True Then
                ' Walks the same major tick values that OnPaint labels, from the start value up to
                ' the maximum, and keeps the widest formatted label; assigning to an Integer drops
                ' the fractional part of each width.
                Dim I As Single = _ScaleMajorTicksStartValue
                While I <= _ScaleMaximum
                    Dim Txt As String = I.ToString(_ScaleValueFormat)
                    Dim sz As SizeF
                    sz = gr.MeasureString(Txt, _ScaleFont)
                    Dim sw As Integer = sz.Width
                    If sw > ScaleValueWidth Then ScaleValueWidth = sw
                    I += _ScaleMajorTicksDelta
                End While
			' Example: bar 20, widest label 18 and ticks 10 give ScaleWidth 20 + 18 + 5 + 10 + 3 =
			' 56.
			_ScaleWidth += ScaleValueWidth + TextHorizontalPadding
		End If
		If _ScaleMajorTicksLength > 0 Then _ScaleWidth += _ScaleMajorTicksLength + LargeTicksPadding
	End If
	gr.Dispose()

	' Places the label column, ticks and bar from left to right. Example with Padding.Left 10,
	' widest label 18, ticks 10 and bar 20: Left puts labels at 10, ticks at 33 and the bar at 46;
	' Right puts the bar at 10, ticks at 33 and labels at 48.
	Select Case _ScaleArrangement
		Case ScaleArrangements.None
			BarLeft = _Padding.Left
		Case ScaleArrangements.Left
			ScaleValueLeft = _Padding.Left
            LargeTicksLeft = ScaleValueLeft
            If _ScaleShowValues = True Then LargeTicksLeft += ScaleValueWidth + TextHorizontalPadding
            BarLeft = LargeTicksLeft
            If _ScaleMajorTicksLength > 0 Then BarLeft += _ScaleMajorTicksLength + LargeTicksPadding
        Case ScaleArrangements.Right
            BarLeft = _Padding.Left
            LargeTicksLeft = BarLeft + _BarWidth + LargeTicksPadding
            ScaleValueLeft = BarLeft + _BarWidth + TextHorizontalPadding
            If _ScaleMajorTicksLength > 0 Then ScaleValueLeft += _ScaleMajorTicksLength + LargeTicksPadding
    End Select

	' Only Padding.Left, Top and Bottom feed the layout; the vertical extent of the bar comes from
	' the control height.
	BarTop = _Padding.Top

	BarHeight = Height - _Padding.Top - _Padding.Bottom
    ' Example: Height 200, padding 10 at top and bottom and border 1 give BarHeight 180 and
    ' BarRectHeight 178.
    BarRectHeight = BarHeight - 2 * _BarBorderWidth

    ' Continuing the example with value 50: FillHeight is 89 and Gauge is 10 + 180 - 89 - 1 = 100,
    ' so the fill covers y 100 up to 189, the inner bottom.
    FillHeight = ValueToHeight(_Value)
    Gauge = BarTop + BarHeight - FillHeight - _BarBorderWidth

    BarBorderRect = New RectangleF(BarLeft, BarTop, _BarWidth, BarHeight)
    ' BarRect is BarBorderRect shrunk by the border width on every side. ColoredRect shares its
    ' left, width and bottom, so the fill grows upward from the inner bottom.
    BarRect = New RectangleF(BarLeft + _BarBorderWidth, BarTop + _BarBorderWidth, _BarWidth - 2 * _BarBorderWidth, BarHeight - 2 * _BarBorderWidth)
    ColoredRect = New RectangleF(BarLeft + _BarBorderWidth, Gauge, _BarWidth - 2 * _BarBorderWidth, FillHeight)

End Sub

    ''' <summary>
    ''' Paints the fill area in BarColor1 alone.
    ''' </summary>
    Private Sub FillSolid(ByVal gr As Graphics)
        Dim br As New SolidBrush(_BarColor1)
        gr.FillRectangle(br, ColoredRect)
        br.Dispose()
    End Sub

    Private Sub FillGradient(ByVal gr As Graphics)
        ' The gradient spans the whole inner bar, one pixel beyond it at top and bottom, rather
        ' than just the fill. A given height therefore always shows the same colour whatever the
        ' value, running from BarColor3 at the top to BarColor1 at the bottom; only ColoredRect is
        ' painted with it.
        Dim GradientRect As New RectangleF(BarLeft + _BarBorderWidth, BarTop + _BarBorderWidth - 1, _BarWidth - 2 * _BarBorderWidth, BarRectHeight + 2)
        Dim br As New Drawing2D.LinearGradientBrush(GradientRect, _BarColor3, _BarColor1, Drawing2D.LinearGradientMode.Vertical)
		gr.FillRectangle(br, ColoredRect)
		br.Dispose()
	End Sub

	''' <summary>
	''' Stacks up to three solid bands from the inner bottom: BarColor1 up to stop point 1,
	''' BarColor2 up to stop point 2 and BarColor3 up to the fill top. Each band is cut off at
	''' FillHeight. TooSmall marks that the fill ended inside the current band, so the bands above
	''' it are skipped.
	''' </summary>
	Private Sub FillTriColor(ByVal gr As Graphics)
		Dim Stop1Height, Stop2Height As Single
		Stop1Height = ValueToHeight(_BarStopPoint1)
		Stop2Height = ValueToHeight(_BarStopPoint2)
		Dim br As New SolidBrush(_BarColor1)
		Dim rc As RectangleF
		Dim TooSmall As Boolean = False
		Dim h As Single
		' Example: range 0 to 100, BarRectHeight 178, stops 33 and 66, Value 50. Then Stop1Height is
		' 58.74, Stop2Height is 117.48 and FillHeight is 89. The first band is 58.74 high, the second
		' is 89 - 58.74 = 30.26, and the third band is never drawn.
		If FillHeight >= Stop1Height Then
			h = Stop1Height
		Else
			h = FillHeight
			TooSmall = True
		End If
		' Top of a band whose upper edge is h above the inner bottom, using the same formula as
		' Gauge.
		Dim y As Single = BarTop + BarHeight - h - _BarBorderWidth
		rc = New RectangleF(BarLeft + _BarBorderWidth, y, _BarWidth - 2 * _BarBorderWidth, h)
		gr.FillRectangle(br, rc)
		br.Dispose()
		If Not TooSmall Then
			If FillHeight >= Stop2Height Then
				h = Stop2Height
			Else
				h = FillHeight
				TooSmall = True
			End If
			br = New SolidBrush(_BarColor2)
			y = BarTop + BarHeight - h - _BarBorderWidth
			' The second band starts where the first one ends, so its height is h minus Stop1Height,
			' not h.
			rc = New RectangleF(BarLeft + _BarBorderWidth, y, _BarWidth - 2 * _BarBorderWidth, h - Stop1Height)
			gr.FillRectangle(br, rc)
			br.Dispose()
			If Not TooSmall Then
				h = FillHeight
				br = New SolidBrush(_BarColor3)
				y = BarTop + BarHeight - h - _BarBorderWidth
				' The third band always ends at FillHeight and starts at Stop2Height.
				rc = New RectangleF(BarLeft + _BarBorderWidth, y, _BarWidth - 2 * _BarBorderWidth, h - Stop2Height)
				gr.FillRectangle(br, rc)
				br.Dispose()
			End If
		End If
	End Sub

#End Region

#Region " Overrides "

	''' <summary>
	''' Paints in a fixed order so later layers cover earlier ones. The border colour fills the
	''' outer bar, the back colour fills the inner bar and leaves the border as a frame, then come
	''' the fill, the block breaks across it and finally the scale.
	''' </summary>
	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

		Dim gr As Graphics = e.Graphics

		' The pens and brushes created here are disposed at the end of the method.
		Dim p As New Pen(_ScaleColor)
		Dim TextBrush As New SolidBrush(_ScaleColor)
		Dim BrBarBorder As New SolidBrush(_BarBorderColor)
		Dim BrBarBack As New SolidBrush(_BarBackColor)

		' To paint the filling we have 3 different styles:
		' gradient, solid and tricolor
		gr.FillRectangle(BrBarBorder, BarBorderRect)

		gr.FillRectangle(BrBarBack, BarRect)

		' Any style other than Gradient or TriColor falls through to the solid fill.
		Select Case _BarFillStyle
            Case BarFillStyles.Gradient
                FillGradient(gr)
            Case BarFillStyles.TriColor
                FillTriColor(gr)
            Case Else
                FillSolid(gr)
        End Select

        Dim h As Single

        ' Drawing the broken bar
        If _BarBlockBreakHeight > 0 Then
            ' Breaks are thin strips of the back colour painted across the inner bar from the
            ' bottom up, which split the fill into blocks. Example: outer bottom 190, block 5,
            ' break 1 and border 1 put the first break at y 183, leaving a 5 pixel block from 184
            ' to 188; the next break is at 177, and so on until the top is passed.
            h = BarBorderRect.Bottom - _BarBlockHeight - _BarBlockBreakHeight - _BarBorderWidth
            While h > BarBorderRect.Top
                Dim BreakRect As New RectangleF(BarBorderRect.Left + _BarBorderWidth, h, BarBorderRect.Width - 2 * _BarBorderWidth, _BarBlockBreakHeight)
                h -= _BarBlockHeight + _BarBlockBreakHeight
                gr.FillRectangle(BrBarBack, BreakRect)
            End While
        End If

        ' Painting Ticks
        If ScaleArrangement <> ScaleArrangements.None Then
            If _ScaleMinorTicksLength > 0 Then
                ' Minor
                Dim TicksStartX As Single = LargeTicksLeft
                ' For a left scale, minor ticks are shifted right so they end at the same x as the
                ' major ticks, next to the bar. For a right scale, both kinds start next to the
                ' bar.
                If _ScaleArrangement = ScaleArrangements.Left Then TicksStartX += _ScaleMajorTicksLength - _ScaleMinorTicksLength
                Dim v As Single
                ' Minor ticks step up and then down from the major start value, so they cover the
                ' whole scale even when major ticks start above the minimum; the start value
                ' itself is drawn twice.
                v = _ScaleMajorTicksStartValue
                While v <= _ScaleMaximum
                    ' Maps v to a pixel row inside the inner bar, using BarRectHeight - 1 so the
                    ' minimum lands on the last inner row and the maximum on the first. With the
                    ' layout above, v 0 gives 189 - 0 - 1 = 188 and v 100 gives 189 - 177 - 1 =
                    ' 11. For v 50, CInt rounds 88.5 to the even 88, giving 100.
                    h = ColoredRect.Bottom - CInt(((v - _ScaleMinimum) / Range) * (BarRectHeight - 1)) - 1
                    gr.DrawLine(p, TicksStartX, h, TicksStartX + _ScaleMinorTicksLength, h)
                    v += _ScaleMinorTicksDelta
                End While
                v = _ScaleMajorTicksStartValue
                While v >= _ScaleMinimum
                    h = ColoredRect.Bottom - CInt(((v - _ScaleMinimum) / Range) * (BarRectHeight - 1)) - 1
                    gr.DrawLine(p, TicksStartX, h, TicksStartX + _ScaleMinorTicksLength, h)
                    v -= _ScaleMinorTicksDelta
                End While
            End If

            ' Major Ticks
            Dim v1 As Single
            ' Major ticks and labels go only upward from the start value, so none appear below it.
            v1 = _ScaleMajorTicksStartValue
            While v1 <= _ScaleMaximum
                h = ColoredRect.Bottom - CInt(((v1 - _ScaleMinimum) / Range) * (BarRectHeight - 1)) - 1
                gr.DrawLine(p, LargeTicksLeft, h, LargeTicksLeft + _ScaleMajorTicksLength, h)
                ' Write the value
                If _ScaleShowValues = True Then
                    Dim txt As String = v1.ToString(_ScaleValueFormat)
                    Dim sz As SizeF = gr.MeasureString(txt, _ScaleFont)
                    Dim x As Single
                    ' Labels are right-aligned in the label column, ending at ScaleValueLeft +
                    ' ScaleValueWidth, and vertically centred on the tick row.
                    x = ScaleValueLeft + ScaleValueWidth - CInt(sz.Width)
                    gr.DrawString(txt, _ScaleFont, TextBrush, x, h - sz.Height / 2)
                End If
                v1 += _ScaleMajorTicksDelta
            End While

        End If

        p.Dispose()
        TextBrush.Dispose()
        BrBarBorder.Dispose()
        BrBarBack.Dispose()
    End Sub

#End Region

#Region " Properties "

	''' <summary>
	''' Outer bar width including the border. Like most setters below, this one stores the value and
	''' calls Repaint for a full layout pass and refresh.
	''' </summary>
	Private _BarWidth As Integer = 20
	<System.ComponentModel.DefaultValue(20)> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphBarWidthDescr")> _
	<System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
	Public Property BarWidth() As Integer
		Get
			Return _BarWidth
		End Get
		Set(ByVal Value As Integer)
			_BarWidth = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Border thickness applied on every side. It is subtracted twice from both the bar width and
	''' the height, so a border of half the bar width or more leaves an inner width of zero or less.
	''' </summary>
	Private _BarBorderWidth As Integer = 1
	<System.ComponentModel.DefaultValue(1)> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphBarBorderWidthDescr")> _
	<System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
	Public Property BarBorderWidth() As Integer
		Get
			Return _BarBorderWidth
		End Get
		Set(ByVal Value As Integer)
			_BarBorderWidth = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Fills the whole outer rectangle first; only the border strip stays visible after the back
	''' colour is painted over the inner part.
	''' </summary>
	Private _BarBorderColor As Color = Color.Black
	<System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphBarBorderColorDescr")> _
	Public Property BarBorderColor() As Color
		Get
			Return _BarBorderColor
		End Get
		Set(ByVal Value As Color)
			_BarBorderColor = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Colour of the unfilled inner bar and of the block breaks.
	''' </summary>
	Private _BarBackColor As Color = Color.Black
	<System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphBarBackColorDescr")> _
	Public Property BarBackColor() As Color
		Get
			Return _BarBackColor
		End Get
		Set(ByVal Value As Color)
			_BarBackColor = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Solid fill colour, bottom colour of the gradient and lowest tri-colour band.
	''' </summary>
	Private _BarColor1 As Color = Color.LimeGreen
	<System.ComponentModel.DefaultValue(GetType(Color), "LimeGreen")> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphBar1Descr")> _
	Public Property BarColor1() As Color
		Get
			Return _BarColor1
		End Get
		Set(ByVal Value As Color)
			_BarColor1 = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Middle tri-colour band, read only by that fill style.
	''' </summary>
	Private _BarColor2 As Color = Color.Yellow
	<System.ComponentModel.DefaultValue(GetType(Color), "Yellow")> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphBarColor2Descr")> _
	Public Property BarColor2() As Color
		Get
			Return _BarColor2
		End Get
		Set(ByVal Value As Color)
			_BarColor2 = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Top colour of the gradient and highest tri-colour band.
	''' </summary>
	Private _BarColor3 As Color = Color.OrangeRed
	<System.ComponentModel.DefaultValue(GetType(Color), "OrangeRed")> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphBar3Descr")> _
	Public Property BarColor3() As Color
		Get
			Return _BarColor3
		End Get
		Set(ByVal Value As Color)
			_BarColor3 = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Height in pixels of each block between breaks.
	''' </summary>
	Private _BarBlockHeight As Integer = 5
	<System.ComponentModel.DefaultValue(5)> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphBarBlockHeightDescr")> _
	Public Property BarBlockHeight() As Integer
		Get
			Return _BarBlockHeight
		End Get
		Set(ByVal Value As Integer)
			_BarBlockHeight = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Zero turns the block breaks off entirely.
	''' </summary>
	Private _BarBlockBreakHeight As Integer = 1
	<System.ComponentModel.DefaultValue(1)> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphBarBlockBreakHeightDescr")> _
	Public Property BarBlockBreakHeight() As Integer
		Get
			Return _BarBlockBreakHeight
		End Get
		Set(ByVal Value As Integer)
			_BarBlockBreakHeight = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Selects which fill helper OnPaint calls.
	''' </summary>
	Private _BarFillStyle As BarFillStyles = BarFillStyles.Gradient
	<System.ComponentModel.DefaultValue(GetType(BarFillStyles), "Gradient")> _
	<GalroNex.CalmevioLibSRCategory("CatBarGraphBar")> _
	<GalroNex.CalmevioLibSRDescription("BarBarFillStyleDescr")> _
	Public Property BarFillStyle() As BarFillStyles
		Get
			Return _BarFillStyle
		End Get
		Set(ByVal Value As BarFillStyles)
			_BarFillStyle = Value
			Repaint()
		End Set
	End Property

	Private _BarStopPoint1 As Single = 33.0F
	<System.ComponentModel.DefaultValue(33.0F)> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.Category("Behavior")> _
	<GalroNex.CalmevioLibSRDescription("BarBarStopPoint1Descr")> _
	Public Property BarStopPoint1() As Single
		Get
			Return _BarStopPoint1
		End Get
		Set(ByVal Value As Single)
			' When checks are on, stop point 1 must lie within the scale. Raising it above stop
			' point 2 drags stop point 2 up to match, so stop 1 never exceeds stop 2.
			If (Value < _ScaleMinimum Or Value > _ScaleMaximum) AndAlso CheckValues Then Throw New ArgumentOutOfRangeException("BarStopPoint1", "The value specified is greater than Maximum or less than Minimum.")
			_BarStopPoint1 = Value
            If _BarStopPoint1 > _BarStopPoint2 Then _BarStopPoint2 = Value
            Repaint()
        End Set
	End Property

	Private _BarStopPoint2 As Single = 66.0F
	<System.ComponentModel.DefaultValue(66.0F)> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.Category("Behavior")> _
	<GalroNex.CalmevioLibSRDescription("BarBarStopPoint2Descr")> _
	Public Property BarStopPoint2() As Single
		Get
			Return _BarStopPoint2
		End Get
		Set(ByVal Value As Single)
			' Mirror rule: lowering stop point 2 below stop point 1 drags stop point 1 down to
			' match.
			If (Value < _ScaleMinimum Or Value > _ScaleMaximum) AndAlso CheckValues Then Throw New ArgumentOutOfRangeException("BarStopPoint2", "The value specified is greater than Maximum or less than Minimum.")
            _BarStopPoint2 = Value
            If _BarStopPoint1 > _BarStopPoint2 Then _BarStopPoint1 = Value
            Repaint()
        End Set
	End Property

	''' <summary>
	''' None removes the ticks and labels and places the bar at Padding.Left.
	''' </summary>
	Private _ScaleArrangement As ScaleArrangements = ScaleArrangements.Left
	<System.ComponentModel.DefaultValue(GetType(ScaleArrangements), "Left")> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleArrangementDescr")> _
	Public Property ScaleArrangement() As ScaleArrangements
		Get
			Return _ScaleArrangement
		End Get
		Set(ByVal Value As ScaleArrangements)
			_ScaleArrangement = Value
			Repaint()
		End Set
	End Property

	Private _ScaleMajorTicksLength As Integer = 10
	<System.ComponentModel.DefaultValue(10)> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleMajorTicksLengthDescr")> _
	<System.ComponentModel.RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.All)> _
	Public Property ScaleMajorTicksLength() As Integer
		Get
			Return _ScaleMajorTicksLength
		End Get
		Set(ByVal Value As Integer)
			' Major ticks are never shorter than minor ones, so shortening the major ticks clips
			' the minor length to match.
			If Value < 0 Then Throw New ArgumentOutOfRangeException("MajorTicksLength < 0")
			_ScaleMajorTicksLength = Value
			If _ScaleMinorTicksLength > _ScaleMajorTicksLength Then _ScaleMinorTicksLength = _ScaleMajorTicksLength
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Value where both major tick labelling and minor tick stepping begin.
	''' </summary>
	Private _ScaleMajorTicksStartValue As Integer = 0
	<System.ComponentModel.DefaultValue(0)> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleMajorTicksStartValueDescr")> _
	Public Property ScaleMajorTicksStartValue() As Integer
		Get
			Return _ScaleMajorTicksStartValue
		End Get
		Set(ByVal Value As Integer)
			_ScaleMajorTicksStartValue = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Step between major ticks and labels, used both when measuring label width and when drawing.
	''' </summary>
	Private _ScaleMajorTicksDelta As Single = 10
	<System.ComponentModel.DefaultValue(10.0F)> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleMajorTicksDeltaDescr")> _
	Public Property ScaleMajorTicksDelta() As Single
		Get
			Return _ScaleMajorTicksDelta
		End Get
		Set(ByVal Value As Single)
			_ScaleMajorTicksDelta = Value
			Repaint()
		End Set
	End Property

	Private _ScaleMinorTicksLength As Integer = 5
	<System.ComponentModel.DefaultValue(5)> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleMinorTicksLengthDescr")> _
	<System.ComponentModel.RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.All)> _
	Public Property ScaleMinorTicksLength() As Integer
		Get
			Return _ScaleMinorTicksLength
		End Get
		Set(ByVal Value As Integer)
			If Value < 0 Then Throw New ArgumentOutOfRangeException("MinorTicksLength < 0")
			_ScaleMinorTicksLength = Value
			' Lengthening minor ticks past the major length raises the major length to match.
			If _ScaleMinorTicksLength > _ScaleMajorTicksLength Then _ScaleMajorTicksLength = _ScaleMinorTicksLength
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Step between minor ticks in both directions from the start value.
	''' </summary>
	Private _ScaleMinorTicksDelta As Single = 2
	<System.ComponentModel.DefaultValue(2.0F)> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleMinorTicksDeltaDescr")> _
	Public Property ScaleMinorTicksDelta() As Single
		Get
			Return _ScaleMinorTicksDelta
		End Get
		Set(ByVal Value As Single)
			_ScaleMinorTicksDelta = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Turning labels off also removes the label column from ScaleWidth and from the left-hand
	''' layout.
	''' </summary>
	Private _ScaleShowValues As Boolean = True
	<System.ComponentModel.DefaultValue(True)> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleShowValuesDescr")> _
	<System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
	Public Property ScaleShowValues() As Boolean
		Get
			Return _ScaleShowValues
		End Get
		Set(ByVal Value As Boolean)
			_ScaleShowValues = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Numeric format string passed to Single.ToString; an empty string gives the general format.
	''' </summary>
	Private _ScaleValueFormat As String = ""
	<System.ComponentModel.DefaultValue("")> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleValueFormatDescr")> _
	<System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
	Public Property ScaleValueFormat() As String
		Get
			Return _ScaleValueFormat
		End Get
		Set(ByVal Value As String)
			_ScaleValueFormat = Value
			Repaint()
		End Set
	End Property

	Private _ScaleColor As Color = Color.White
	<System.ComponentModel.DefaultValue(GetType(Color), "White")> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleColorDescr")> _
	Public Property ScaleColor() As Color
		Get
			Return _ScaleColor
		End Get
		Set(ByVal Value As Color)
			_ScaleColor = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Font used to measure and draw the scale labels; the control's own Font is not used for
	''' drawing.
	''' </summary>
	Private _ScaleFont As Font = DefaultFont
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleFontDescr")> _
	<System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
	Public Property SclaleFont() As Font
		Get
			Return _ScaleFont
		End Get
		Set(ByVal Value As Font)
			_ScaleFont = Value
			Repaint()
		End Set
	End Property

	''' <summary>
	''' Derived width of bar plus scale, as of the last ComputeGraphics call.
	''' </summary>
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
   <GalroNex.CalmevioLibSRDescription("BarGraphScaleWidthDescr")> _
   Public ReadOnly Property ScaleWidth() As Single
        Get
            Return _ScaleWidth
        End Get
    End Property

    Private _Value As Single = 100
    <System.ComponentModel.DefaultValue(100.0F)> _
	<System.ComponentModel.Bindable(True)> _
	<System.ComponentModel.Category("Behavior")> _
    <System.ComponentModel.Description("BarGraphBarValueDescr")> _
    Public Property Value() As Single
        Get
            Return _Value
        End Get
        Set(ByVal Value As Single)
            ' Out-of-range values throw once construction has finished. After the value is stored,
            ' only the layout is recomputed and only the outer bar area is invalidated, so the
            ' scale is not redrawn when just the value changes.
            If (Value < ScaleMinimum Or Value > ScaleMaximum) AndAlso CheckValues Then
                Throw New ArgumentOutOfRangeException("Value", "The value specified is greater than Maximum or less than Minimum.")
            End If
            _Value = Value
            ComputeGraphics()
            Dim BarRegion As New Region(BarBorderRect)
            Invalidate(BarRegion)
            BarRegion.Dispose()
        End Set
    End Property

    Private _ScaleMaximum As Single = 100
    <System.ComponentModel.DefaultValue(100.0F)> _
	<System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleMaximumDescr")> _
	Public Property ScaleMaximum() As Single
		Get
			Return _ScaleMaximum
		End Get
		Set(ByVal Value As Single)
			' Assigning the current maximum does nothing. When checks are on, a new maximum must
			' exceed the minimum; the value and both stop points are then clamped down to it
			' before a full repaint.
			If _ScaleMaximum <> Value Then
				If Value <= _ScaleMinimum AndAlso CheckValues Then Throw New ArgumentException("Maximum ≤ Minimum")
				_ScaleMaximum = Value
                If _Value > _ScaleMaximum Then _Value = _ScaleMaximum
                If _BarStopPoint1 > _ScaleMaximum Then _BarStopPoint1 = _ScaleMaximum
                If _BarStopPoint2 > _ScaleMaximum Then _BarStopPoint2 = _ScaleMaximum
                Repaint()
            End If
        End Set
    End Property

	Private _ScaleMinimum As Single = 0
	<System.ComponentModel.DefaultValue(0.0F)> _
	<System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)> _
	<GalroNex.CalmevioLibSRCategory("CatScale")> _
	<GalroNex.CalmevioLibSRDescription("BarGraphScaleMinimumDescr")> _
	Public Property ScaleMinimum() As Single
        Get
            Return _ScaleMinimum
        End Get
        Set(ByVal Value As Single)
            ' Mirror of ScaleMaximum: a raised minimum clamps the value and both stop points up to
            ' it.
            If _ScaleMinimum <> Value Then
                If Value >= _ScaleMaximum AndAlso CheckValues Then Throw New ArgumentException("Minimum ≥ Maximum")
                _ScaleMinimum = Value
                If _Value < _ScaleMinimum Then _Value = _ScaleMinimum
                If _BarStopPoint1 < _ScaleMinimum Then _BarStopPoint1 = _ScaleMinimum
                If _BarStopPoint2 < _ScaleMinimum Then _BarStopPoint2 = _ScaleMinimum
                Repaint()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base Padding with its own field, which defaults to 10, 10, 0, 10; setting it
    ''' does not change the base control's padding.
    ''' </summary>
    Private _Padding As Padding = New Padding(10, 10, 0, 10)
    <System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.Padding), "10, 10, 0, 10")>
    <System.ComponentModel.Category("Layout")>
    <System.ComponentModel.Description("BarGraphPaddingDescr")>
    Public Shadows Property Padding() As Padding
        Get
            Return _Padding
        End Get
        Set(ByVal Value As Padding)
            _Padding = Value
            Repaint()
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the base BackColor; the attribute declares DimGray as the designer default.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Color), "DimGray")>
	<System.ComponentModel.Category("Appearance")>
	<System.ComponentModel.Description("BarGraphBackColorDescr")>
	Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
        End Set
	End Property

#Region " Hide some properties "

	''' <summary>
	''' Every property in this region is hidden from the designer and the code editor, and each
	''' keeps its value in a private field here without passing it to the base control.
	''' </summary>
	Private _AutoSize As Boolean
	<System.ComponentModel.Browsable(False)> _
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Public Overrides Property AutoSize() As Boolean
		Get
			Return _AutoSize
		End Get
		Set(ByVal Value As Boolean)
			_AutoSize = Value
		End Set
	End Property

	Private _AutoSizeMode As AutoSizeMode
	<System.ComponentModel.Browsable(False)> _
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property AutoSizeMode() As AutoSizeMode
        Get
            Return _AutoSizeMode
        End Get
        Set(ByVal Value As AutoSizeMode)
            _AutoSizeMode = Value
        End Set
    End Property

    Private _AutoScroll As Boolean
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Overrides Property [AutoScroll]() As Boolean
        Get
            Return _AutoScroll
        End Get
        Set(ByVal Value As Boolean)
            _AutoScroll = Value
        End Set
    End Property

    Private _AutoScrollMargin As Size
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Shadows Property AutoScrollMargin() As Size
        Get
            Return _AutoScrollMargin
        End Get
        Set(ByVal Value As Size)
            _AutoScrollMargin = Value
        End Set
    End Property

    Private _AutoScrollMinSize As Size
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Shadows Property AutoScrollMinSize() As Size
        Get
            Return _AutoScrollMinSize
        End Get
        Set(ByVal Value As Size)
            _AutoScrollMinSize = Value
        End Set
    End Property

    Private _AutoValidate As AutoValidate
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Overrides Property AutoValidate() As AutoValidate
        Get
            Return _AutoValidate
        End Get
        Set(ByVal Value As AutoValidate)
            _AutoValidate = Value
        End Set
    End Property

    Private _CausesValidation As Boolean
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Shadows Property CausesValidation() As Boolean
        Get
            Return _CausesValidation
        End Get
        Set(ByVal Value As Boolean)
            _CausesValidation = Value
        End Set
    End Property

    Private _ForeColor As Color
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Overrides Property ForeColor() As Color
        Get
            Return _ForeColor
        End Get
        Set(ByVal Value As Color)
            _ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Set to DefaultFont by the constructor; drawing uses the scale font instead.
    ''' </summary>
    Private _Font As Font
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Overrides Property Font() As Font
        Get
            Return _Font
        End Get
        Set(ByVal Value As Font)
            _Font = Value
        End Set
    End Property

    Private _ImeMode As ImeMode
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Shadows Property ImeMode() As ImeMode
        Get
            Return _ImeMode
        End Get
        Set(ByVal Value As ImeMode)
            _ImeMode = Value
        End Set
    End Property

    Private _RightToLeft As RightToLeft
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Overrides Property RightToLeft() As RightToLeft
        Get
            Return _RightToLeft
        End Get
        Set(ByVal Value As RightToLeft)
            _RightToLeft = Value
        End Set
    End Property

    Private _TabStop As Boolean
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Shadows Property TabStop() As Boolean
        Get
            Return _TabStop
        End Get
        Set(ByVal Value As Boolean)
            _TabStop = Value
        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Height drives the bar size, so the layout is rebuilt before the base raises Resize, letting
    ''' handlers see the new geometry.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        ComputeGraphics()
        MyBase.OnResize(e)
    End Sub

End Class
End Namespace
