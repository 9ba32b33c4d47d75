' Draws a round LED indicator as a bitmap and shows it by assigning that bitmap to PB.Image. The
' colour, on/off state and size properties each store their value, recompute the derived colour or
' dimension fields, redraw through MakeImage, and then raise a matching change event. MakeImage
' paints a filled circle with a highlight spot, averages the pixels around the spot to soften it,
' and then outlines the circle. The control's size is pinned to a square chosen from LedSize plus
' any border, and several inherited layout and input properties are hidden from the designer.
Namespace WelbeTro
Public Class CalmevioLED

    ''' <summary>
    ''' MakeImage does nothing until this is True. The constructor sets it only after the colour and
    ''' size fields are filled, so earlier redraw requests are ignored.
    ''' </summary>
    Private ControlLoaded As Boolean = False

#Region " Events "

    Public Event ColorChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event StateChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event LedSizeChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Led Colors "

    ''' <summary>
    ''' Field initializers run in declaration order, so these colours are set before OnColorSet and
    ''' OffColorSet copy them below. Declaring the arrays above these fields would fill them with
    ''' empty colours.
    ''' </summary>
    Private RedOn As Color = Color.FromArgb(240, 0, 0)
    Private GreenOn As Color = Color.FromArgb(0, 240, 0)
    Private BlueOn As Color = Color.FromArgb(40, 40, 255)
    Private YellowOn As Color = Color.FromArgb(248, 221, 0)
    Private PurpleOn As Color = Color.FromArgb(170, 32, 240)
    Private BrownOn As Color = Color.FromArgb(234, 143, 69)
    Private WhiteOn As Color = Color.FromArgb(225, 225, 225)

    Private RedOff As Color = Color.FromArgb(120, 0, 0)
    Private GreenOff As Color = Color.FromArgb(0, 70, 0)
    Private BlueOff As Color = Color.FromArgb(0, 0, 130)
    Private YellowOff As Color = Color.FromArgb(184, 134, 11)
    Private PurpleOff As Color = Color.FromArgb(80, 0, 85)
    Private BrownOff As Color = Color.FromArgb(150, 80, 0)
    Private WhiteOff As Color = Color.FromArgb(100, 100, 100)

    ''' <summary>
    ''' Both arrays are indexed by the LedColors value, so their order must match the enum: Red is
    ''' index 0 and White is index 6.
    ''' </summary>
    Private OnColorSet As Color() = {RedOn, GreenOn, BlueOn, YellowOn, PurpleOn, BrownOn, WhiteOn}
    Private OffColorSet As Color() = {RedOff, GreenOff, BlueOff, YellowOff, PurpleOff, BrownOff, WhiteOff}

    Public Enum LedColors
        Red
        Green
        Blue
        Yellow
        Puple
        Brown
        White
    End Enum

#End Region

#Region " Properties "

    Private _LedColor As LedColors = LedColors.Red
    Private _LedState As LedStates = LedStates.On
    ''' <summary>
    ''' This is a placeholder until the constructor's call to SetCurrentColor replaces it.
    ''' </summary>
    Private CurrentColor As Color = WhiteOff
    Private SpotColor As Color = Color.White


    <System.ComponentModel.DefaultValue(LedColors.Red)> _
    Public Property LedColor() As LedColors
        Get
            Return _LedColor
        End Get
        Set(ByVal value As LedColors)
            ' The setters redraw and raise their event only when the value really changes, so
            ' assigning the current value does nothing.
            If value <> _LedColor Then
                _LedColor = value
                SetCurrentColor()
                MakeImage()
                RaiseEvent ColorChanged(Me, New EventArgs)
            End If

        End Set
    End Property

    Public Enum LedStates
        [Off]
        [On]
    End Enum

    <System.ComponentModel.DefaultValue(LedStates.On)> _
   Public Property LedState() As LedStates
        Get
            Return _LedState
        End Get
        Set(ByVal value As LedStates)
            If value <> _LedState Then
                _LedState = value
                SetCurrentColor()
                MakeImage()
                RaiseEvent StateChanged(Me, New EventArgs)
            End If
        End Set
    End Property

    Private Sub SetCurrentColor()
        ' A disabled LED ignores both colour and state and is drawn with a dark grey body and a
        ' light grey spot.
        If Me.Enabled = False Then
            CurrentColor = Color.DarkGray
            SpotColor = Color.LightGray
        Else
            SpotColor = Color.White
            If _LedState = LedStates.Off Then
                CurrentColor = OffColorSet(_LedColor)
            Else
                CurrentColor = OnColorSet(_LedColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enabling or disabling the control switches palettes, so the colour is recomputed and the
    ''' image redrawn.
    ''' </summary>
    Private Sub CalmevioLED_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        SetCurrentColor()
        MakeImage()
    End Sub

#End Region

#Region " Resize Settings "

    Private Sub LED_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Any resize snaps back to the square computed in SetCurrentSize. MyBase is used because
        ' this class's own Size is a hidden auto-property that does not reach the base control.
        MyBase.Size = New Size(CurrentSize, CurrentSize)
    End Sub

    ''' <summary>
    ''' The border style feeds into CurrentSize, so a style change recomputes the size.
    ''' </summary>
    Private Sub LED_StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.StyleChanged
        SetCurrentSize()
    End Sub

    Private _LedSize As Sizes = Sizes.Normal_20x20
    ''' <summary>
    ''' Like SpotWidths, BlurWidths and SpotPositions, this array is indexed by the Sizes value, so
    ''' all of these arrays must keep the enum's order.
    ''' </summary>
    Private ControlSizes As Integer() = {16, 20, 24, 32, 48}
    ''' <summary>
    ''' This starting value and the current spot fields hold the Medium_32x32 entries even though
    ''' _LedSize starts at Normal; the constructor's SetCurrentSize replaces them all.
    ''' </summary>
    Private CurrentSize As Integer = 32

    <System.ComponentModel.DefaultValue(Sizes.Normal_20x20)> _
    Public Property LedSize() As Sizes
        Get
            Return _LedSize
        End Get
        Set(ByVal value As Sizes)
            If value <> _LedSize Then
                _LedSize = value
                SetCurrentSize()
                MakeImage()
                RaiseEvent LedSizeChanged(Me, New EventArgs)
            End If
        End Set
    End Property

    Private Sub SetCurrentSize()
        CurrentSpotWidth = SpotWidths(_LedSize)
        CurrentBlurWidth = BlurWidths(_LedSize)
        CurrentSpotCenterPosition = SpotPositions(_LedSize)
        Dim BorderWidth As Integer = 0
        Select Case Me.BorderStyle
            Case Windows.Forms.BorderStyle.FixedSingle
                BorderWidth = SystemInformation.BorderSize.Width * 2
            Case Windows.Forms.BorderStyle.Fixed3D
                BorderWidth = SystemInformation.Border3DSize.Width * 2
        End Select
        ' Border pixels are counted on both sides. For example, Normal with FixedSingle and a
        ' system border width of 1 gives 20 + 2 = 22.
        CurrentSize = ControlSizes(_LedSize) + BorderWidth
        MyBase.Size = New Size(CurrentSize, CurrentSize)
    End Sub

#End Region

#Region " Draw Led "

    Public Enum Sizes
        Small_16x16
        Normal_20x20
        Toolbar_24x24
        Medium_32x32
        Large_48x48
    End Enum

    Private SpotWidths As Integer() = {8, 9, 10, 12, 17}
    Private CurrentSpotWidth As Integer = 12

    Private BlurWidths As Integer() = {4, 5, 5, 6, 9}
    Private CurrentBlurWidth As Integer = 6

    Private SpotPositions As Integer() = {6, 7, 9, 12, 18}
    Private CurrentSpotCenterPosition As Integer = 12

    ''' <summary>
    ''' Returns the mean A, R, G and B of the non-transparent in-bounds pixels in a square window
    ''' centred on (X, Y). The half-width is CInt(AvgSize / 2), which rounds halves to even: AvgSize
    ''' 5 gives 2.5, then 2, for a 5x5 window; 6 gives 7x7; 9 gives 9x9.
    ''' </summary>
    Private Function ColourAvg(ByVal Image As Bitmap, ByVal AvgSize As Integer, _
    ByVal fImageSize As SizeF, ByVal X As Integer, ByVal Y As Integer) As Color
        Dim pixelValues As New ArrayList
        For colsIndex As Integer = X - CInt(AvgSize / 2) To X + CInt(AvgSize / 2)
            For rowsIndex As Integer = Y - CInt(AvgSize / 2) To Y + CInt(AvgSize / 2)
                If colsIndex > 0 And colsIndex < fImageSize.Width And (rowsIndex > 0 And rowsIndex < fImageSize.Height) Then
                    ' Transparent pixels outside the circle are left out, so pixels near the edge
                    ' are not pulled toward transparent black.
                    If Image.GetPixel(colsIndex, rowsIndex).A > 0 Then
                        pixelValues.Add(Image.GetPixel(colsIndex, rowsIndex))
                    End If
                End If
            Next
        Next
        Dim clr As Color
        Dim Atl As Integer = 0
        Dim Rtl As Integer = 0
        Dim Gtl As Integer = 0
        Dim Btl As Integer = 0
        For Each clr In pixelValues
            Atl += clr.A
            Rtl += clr.R
            Gtl += clr.G
            Btl += clr.B
        Next
        ' Alpha is averaged along with the colour channels.
        Return Color.FromArgb(CInt(Atl / pixelValues.Count), CInt(Rtl / pixelValues.Count), CInt(Gtl / pixelValues.Count), CInt(Btl / pixelValues.Count))
    End Function

    ''' <summary>
    ''' Neighbours are read from the untouched Image while results go into a clone, so each average
    ''' uses only original pixels, never ones already replaced in this pass. Only non-transparent
    ''' pixels inside the inclusive Left..Right, Top..Bottom rectangle change.
    ''' </summary>
    Private Function GaussianBlur(ByVal Image As Bitmap, ByVal Left As Integer, ByVal Top As Integer, _
                ByVal Right As Integer, ByVal Bottom As Integer, ByVal BlurSize As Integer) _
                As Bitmap
        Dim BlurredBitmap As Bitmap = Image.Clone
        For BlurRowIndex As Integer = Top To Bottom
            For BlurColIndex As Integer = Left To Right
                If BlurredBitmap.GetPixel(BlurColIndex, BlurRowIndex).A <> 0 Then
                    BlurredBitmap.SetPixel(BlurColIndex, BlurRowIndex, ColourAvg(Image, BlurSize, BlurredBitmap.PhysicalDimension, BlurColIndex, BlurRowIndex))
                End If
            Next
        Next
        Return BlurredBitmap
    End Function

    Private Sub MakeImage()
        If ControlLoaded = True Then
            ' The bitmap is sized from PB's client area rather than from CurrentSize.
            Dim LedBitmap As New Bitmap(PB.ClientSize.Width, PB.ClientSize.Height)
            Dim UnblurredBitmap As Bitmap = LedBitmap
            Dim bmg As Graphics = Graphics.FromImage(LedBitmap)
            ' This converts the spot's centre into its top-left corner. Assigning the Double
            ' result to an Integer rounds halves to even, so Normal gives 7 - 9 / 2 = 2.5, which
            ' becomes 2.
            Dim SpotCenterPos As Integer = CurrentSpotCenterPosition - CurrentSpotWidth / 2
            Dim sbGlass As New SolidBrush(Color.FromArgb(0, 0, 0, 0))
            bmg.FillRectangle(sbGlass, 0, 0, UnblurredBitmap.Width, UnblurredBitmap.Height)
            Dim sb As New SolidBrush(CurrentColor)
            ' Using Width - 1 and Height - 1 keeps the ellipse's right and bottom edges inside the
            ' bitmap.
            bmg.FillEllipse(sb, 0, 0, UnblurredBitmap.Width - 1, UnblurredBitmap.Height - 1)
            sbGlass.Dispose()
            sb.Dispose()
            sb = New SolidBrush(SpotColor)
            bmg.FillEllipse(sb, SpotCenterPos, SpotCenterPos, CurrentSpotWidth, CurrentSpotWidth)
            sb.Dispose()
            bmg.Dispose()
            ' The blur rectangle covers the spot plus one blur width on each side, clamped to the
            ' bitmap. For Normal, top and left are 2 - 5 = -3, clamped to 0, and right and bottom
            ' are 2 + 9 + 5 = 16, which fits within 19.
            Dim BlurTop As Integer = SpotCenterPos - CurrentBlurWidth
            If BlurTop < 0 Then BlurTop = 0
            Dim BlurLeft As Integer = SpotCenterPos - CurrentBlurWidth
            If BlurLeft < 0 Then BlurLeft = 0
            Dim BlurRight As Integer = SpotCenterPos + CurrentSpotWidth + CurrentBlurWidth
            If BlurRight > LedBitmap.Width - 1 Then BlurRight = LedBitmap.Width - 1
            Dim BlurBottom As Integer = SpotCenterPos + CurrentSpotWidth + CurrentBlurWidth
            If BlurBottom > LedBitmap.Height - 1 Then BlurBottom = LedBitmap.Height - 1
            LedBitmap = GaussianBlur(LedBitmap, BlurLeft, BlurTop, BlurRight, BlurBottom, CurrentBlurWidth)
            ' The outline is drawn on the blurred copy after the blur, so it stays sharp.
            bmg = Graphics.FromImage(LedBitmap)
            bmg.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim p As New Pen(Color.DarkGray)
            ' UnblurredBitmap still refers to the bitmap from before the blur, which has the same
            ' width and height as the blurred clone. It is disposed once the outline is drawn.
            bmg.DrawEllipse(p, 0, 0, UnblurredBitmap.Width - 1, UnblurredBitmap.Height - 1)
            p.Dispose()
            bmg.Dispose()
            UnblurredBitmap.Dispose()
            ' The old image is disposed only after PB.Image has been replaced, so PB never holds a
            ' disposed bitmap.
            Dim OldImage As Image = PB.Image
            PB.Image = LedBitmap
            If OldImage IsNot Nothing Then OldImage.Dispose()
        End If
    End Sub
#End Region

#Region " Hidden Properties and events "

    ''' <summary>
    ''' These auto-properties hide inherited layout and input properties from the Properties window
    ''' and IntelliSense. Reading or writing them through this class uses their own storage, not the
    ''' base control's.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overloads Property Size As System.Drawing.Size
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overloads Property MaximumSize As System.Drawing.Size
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overloads Property MinimumSize As System.Drawing.Size
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overrides Property AutoSize As Boolean
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overloads Property AutoSizeMode As System.Windows.Forms.AutoSizeMode
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overrides Property AutoScroll As Boolean
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overloads Property AutoScrollMargin As System.Drawing.Size
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overloads Property AutoScrollMinSize As System.Drawing.Size
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overrides Property AutoValidate As System.Windows.Forms.AutoValidate
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overloads Property CausesValidation As Boolean
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overrides Property Font As System.Drawing.Font = DefaultFont
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overloads Property ImeMode As System.Windows.Forms.ImeMode
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overrides Property RightToLeft As System.Windows.Forms.RightToLeft
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Overloads Property TabStop As Boolean

#End Region

    ''' <summary>
    ''' Order matters here: the colour and size fields must be set before ControlLoaded lets
    ''' MakeImage draw, and MakeImage then produces the first image.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Forms designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetCurrentColor()
        SetCurrentSize()
        ControlLoaded = True
        MakeImage()
    End Sub

End Class
End Namespace
