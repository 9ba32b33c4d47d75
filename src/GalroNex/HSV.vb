Option Strict On
Option Explicit On
Imports System.Drawing
Namespace GalroNex
''' <summary>
''' Represents a structure in HSV-Color scheme.
''' </summary>
Public Structure HSV
    ''' <summary>
    ''' Invariant: hue in [0, 360), saturation and value in [0, 1].
    ''' </summary>
    Private mHue As Single
    Private mSaturation As Single
    Private mValue As Single

    ''' <summary>
    ''' Represents a structure in HSV-Color scheme.
    ''' </summary>
    ''' <param name="Hue">Hue-value.</param>
    ''' <param name="Saturation">Saturation-value. Must be in 0.0d..1.0d</param>
    ''' <param name="Value">Value-value. Must be in 0.0d..1.0d</param>
    Public Sub New(ByVal Hue As Single, ByVal Saturation As Single, ByVal Value As Single)

        ' Saturation and value are checked before the hue is wrapped, so an invalid argument
        ' throws before any field is set.
        If Value < 0.0F Or Value > 1.0F Then
            Throw New ArgumentOutOfRangeException("Value must be between 0 and 1")
        End If
        If Saturation < 0.0F Or Saturation > 1.0F Then
            Throw New ArgumentOutOfRangeException("Saturation must be between 0 and 1")
        End If

        'Wrap Hue value by setting in boundaries
        Do While Hue >= 360.0F
            ' Each pass removes one full turn, e.g. 730 becomes 370, then 10.
            Hue -= 360.0F
        Loop

        Do While Hue < 0.0F
            Hue += 360.0F
        Loop

        mHue = Hue
        mSaturation = Saturation
        mValue = Value

    End Sub

    ''' <summary>
    ''' Represents a structure in HSV-Color scheme.
    ''' </summary>
    ''' <param name="R">Red-value: must be in 0 to 255.</param>
    ''' <param name="G">Green-value: must be in 0 to 255.</param>
    ''' <param name="B">Blue-value: must be in 0 to 255.</param>
    Public Sub New(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer)
        ' FromRgb range-checks the components. The result is copied field by field because a
        ' structure constructor must assign every field.
        Dim converted As HSV = FromRgb(R, G, B)
        mHue = converted.mHue
        mSaturation = converted.mSaturation
        mValue = converted.mValue
    End Sub

    ''' <summary>
    ''' Represents a structure in HSV-Color scheme.
    ''' </summary>
    ''' <param name="Color">Color-Structure.</param>
    Public Sub New(ByVal Color As System.Drawing.Color)
        ' Color components are bytes, so FromRgb's range checks cannot fail on this path.
        Dim converted As HSV = FromRgb(Color.R, Color.G, Color.B)
        mHue = converted.mHue
        mSaturation = converted.mSaturation
        mValue = converted.mValue
    End Sub

    ''' <summary>Hue value.</summary>
    ''' <remarks>This value wraps automatically. (370 becomes 10)</remarks>
    Public Property Hue As Single
        Get
            Return Me.mHue
        End Get
        Set(ByVal value As Single)

            Do While value >= 360.0F
                value -= 360.0F
            Loop

            Do While value < 0.0F
                value += 360.0F
            Loop
            mHue = value
        End Set
    End Property

    ''' <summary>
    ''' The Saturation represents the amount of 
    ''' gray in a particular color, from 0 to 1. Not to be confused
    ''' with lightness or darkness, which are controlled by the Value.
    ''' </summary>
    ''' <remarks>Must be in 0.0d .. 1.0d</remarks>
    Public Property Saturation As Single
        Get
            Return Me.mSaturation
        End Get
        Set(ByVal value As Single)
            If value < 0.0F Or value > 1.0F Then
                Throw New ArgumentOutOfRangeException("Saturation must be between 0 and 1")
            End If
            mSaturation = value
        End Set
    End Property

    ''' <summary>
    ''' The Value represents the brightness 
    ''' or intensity of the color, from 0 to 1.
    ''' </summary>
    ''' <remarks>Must be in 0.0d .. 1.0d</remarks>
    Public Property Value As Single
        Get
            Return Me.mValue
        End Get
        Set(ByVal value As Single)
            If value < 0.0F Or value > 1.0F Then
                Throw New ArgumentOutOfRangeException("Value must be between 0 and 1")
            End If
            mValue = value
        End Set
    End Property

    ''' <summary>
    ''' Creates a new structure by using the given Color-structure.
    ''' </summary>
    ''' <param name="Color">Color-structure.</param>
    ''' <returns>New structure.</returns>
    Public Shared Widening Operator CType(ByVal Color As System.Drawing.Color) As HSV
        Return New HSV(Color)
    End Operator

    ''' <summary>
    ''' Converts this HSV-structure to a Color-structure.
    ''' </summary>
    ''' <param name="hsvValue">This HSV-structure.</param>
    ''' <returns>Color-structure.</returns>
    Public Shared Widening Operator CType(ByVal hsvValue As HSV) As Color
        ' The result always has alpha 255, because Color.FromArgb is called with three components.
        Return hsvValue.ToRgb()
    End Operator

    Private Shared Function FromRgb(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As HSV

        Dim xR As Single
        Dim xG As Single
        Dim xB As Single

        Dim xMin As Single
        Dim xMax As Single
        Dim xDelta As Single

        Dim dH As Single
        Dim dS As Single
        Dim dV As Single

        If R > 255 Or R < 0 Then
            Throw New ArgumentOutOfRangeException("R must be inside 0..225")
        End If
        If G > 255 Or G < 0 Then
            Throw New ArgumentOutOfRangeException("G must be inside 0..225")
        End If
        If B > 255 Or B < 0 Then
            Throw New ArgumentOutOfRangeException("B must be inside 0..225")
        End If

        ' Scales each channel to 0..1, e.g. 128 becomes about 0.502.
        xR = R / 255.0F
        xG = G / 255.0F
        xB = B / 255.0F

        xMin = Math.Min(Math.Min(xR, xG), xB)
        xMax = Math.Max(Math.Max(xR, xG), xB)

        xDelta = xMax - xMin

        ' Cases are tried in R, G, B order, so a tie for the maximum takes the first channel. A
        ' grey (delta 0) always lands in the red branch with hue 0.
        Select Case xMax
            Case xR
                If xG >= xB Then
                    If xDelta = 0.0F Then
                        dH = 0.0F
                    Else
                        ' Example: (255, 128, 0) has delta 1, so hue = 60 * 0.502 ≈ 30.1.
                        dH = 60.0F * (xG - xB) / xDelta
                    End If
                ElseIf xG < xB Then
                    ' Adding 360 moves a negative result into range, e.g. (255, 0, 128) gives 60 *
                    ' -0.502 + 360 ≈ 329.9.
                    dH = 60.0F * (xG - xB) / xDelta + 360.0F
                End If
            Case xG
                dH = 60.0F * (xB - xR) / xDelta + 120.0F
            Case xB
                dH = 60.0F * (xR - xG) / xDelta + 240.0F
        End Select

        ' Black has xMax 0, so saturation is fixed at 0 to avoid dividing by zero.
        If xMax = 0.0F Then
            dS = 0.0F
        Else
            dS = 1.0F - (xMin / xMax)
        End If

        dV = xMax
        Return New HSV(dH, dS, dV)

    End Function
    Private Function ToRgb() As Color

        Dim xR As Single
        Dim xG As Single
        Dim xB As Single

        Dim iH As Integer
        Dim F As Single
        Dim M As Single
        Dim N As Single
        Dim K As Single

        ' With no saturation every channel equals the value, and the hue is ignored.
        If mSaturation = 0.0F Then

            'Grayscale color
            xR = mValue
            xG = mValue
            xB = mValue

        Else

            ' Sector 0..5 while the hue is below 360. Case 6 is still mapped like sector 0.
            iH = CInt(Math.Floor(mHue / 60.0F))
            ' Fraction of the way through the sector, e.g. hue 90 gives sector 1 and F 0.5.
            F = mHue / 60.0F - iH
            M = mValue * (1.0F - mSaturation)
            N = mValue * (1.0F - mSaturation * F)
            K = mValue * (1.0F - mSaturation * (1.0F - F))

            Select Case iH
                Case 0, 6
                    xR = mValue
                    xG = K
                    xB = M
                Case 1
                    xR = N
                    xG = mValue
                    xB = M
                Case 2
                    xR = M
                    xG = mValue
                    xB = K
                Case 3
                    xR = M
                    xG = N
                    xB = mValue
                Case 4
                    xR = K
                    xG = M
                    xB = mValue
                Case 5
                    xR = mValue
                    xG = M
                    xB = N
            End Select

        End If

        xR *= 255.0F
        xG *= 255.0F
        xB *= 255.0F

        ' Rounds half away from zero, e.g. 0.5 * 255 = 127.5 becomes 128.
        Return Color.FromArgb(CType(Math.Round(xR, MidpointRounding.AwayFromZero), Integer), CType(Math.Round(xG, MidpointRounding.AwayFromZero), Integer), CType(Math.Round(xB, MidpointRounding.AwayFromZero), Integer))

    End Function

    ''' <summary>
    ''' Outputs the values of the HSV-Structure as String.
    ''' </summary>
    ''' <returns>The values of the HSV-Structure as String.</returns>
    Public Overrides Function ToString() As String
        ' CInt rounds half to even on the hue. Saturation and value use the current culture's
        ' decimal separator.
        Return "H: " & CInt(mHue).ToString & ", S: " & mSaturation.ToString("0.00") & ", V: " & mValue.ToString("0.00")
    End Function

End Structure
End Namespace
