' Paints a panel whose background is a filled shape with optional rounded corners and a border,
' and draws the panel's text itself at a computed point. Shape property setters only store a value
' and call Invalidate. OnPaintBackground then builds a fresh path through GetPath, which clamps
' the radius through adjustedCurve, fills it with a solid or gradient brush and strokes the
' border. Changes to text, padding, alignment, font or size all go through ComputeTextSize, which
' measures the text and places it; OnPaint later draws it at that point. A nested designer adds an
' adorner and glyph that it keeps in step with selection and with size and curvature edits.
#Region " Imports Statements "

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Design
Imports System.Windows.Forms.Design.Behavior
Imports System.Drawing.Design
Imports System.Diagnostics.CodeAnalysis
Imports GalroNex

#End Region

Namespace WelbeTro

    ''' <summary>
    ''' Hosts that honour this attribute create the nested designer, which is what adds the radius
    ''' glyph at design time.
    ''' </summary>
    <Designer(GetType(CalmevioExtendedPanel.CalmevioExtendedPanelDesigner))>
    Public Class CalmevioExtendedPanel
        Inherits Panel

#Region " Public Enumeration "

        ''' <summary>
        ''' Specifies the available punch corners
        ''' </summary>
        ''' <remarks>This is a set of bitmask flags, so a callee may check for membership
        ''' using the "bitwise And" operator:
        ''' <example> If (CornerCurveMode And CornerCurveMode.TopLeft) <> 0 Then
        ''' ... handle a TopLeft corner curvature
        ''' End If
        ''' </example>
        ''' </remarks>
        <Flags()>
        Public Enum CornerCurveMode
            ''' <summary>
            ''' With None, adjustedCurve returns 0 and GetPath draws a plain inset rectangle,
            ''' whatever ShapeCurvature holds.
            ''' </summary>
            None = 0
            TopLeft = 1
            TopRight = 2
            ''' <summary>
            ''' Each combined member is the bitwise Or of single-corner flags, e.g. TopLeft_TopRight
            ''' = 1 Or 2 = 3.
            ''' </summary>
            TopLeft_TopRight = 3
            BottomLeft = 4
            TopLeft_BottomLeft = 5
            TopRight_BottomLeft = 6
            TopLeft_TopRight_BottomLeft = 7
            BottomRight = 8
            ''' <summary>
            ''' BottomRight_TopLeft is 8 Or 1 = 9; the names list BottomRight first, but the value
            ''' alone decides which corners curve.
            ''' </summary>
            BottomRight_TopLeft = 9
            BottomRight_TopRight = 10
            BottomRight_TopLeft_TopRight = 11
            BottomRight_BottomLeft = 12
            BottomRight_TopLeft_BottomLeft = 13
            BottomRight_TopRight_BottomLeft = 14
            ''' <summary>
            ''' All = 1 Or 2 Or 4 Or 8, so every And test in GetPath is non-zero.
            ''' </summary>
            All = 15
        End Enum


        ''' <summary>
        ''' Specifies the direction of a linear gradient fill of the shape in the CalmevioExtendedPanel 
        ''' </summary>
        Public Enum LinearGradientMode
            ' Specifies a gradient from left to right.
            Horizontal

            ' Specifies a gradient from top to bottom.
            Vertical

            ' Specifies a gradient from upper left to lower right.
            ForwardDiagonal

            ' Specifies a gradient from upper right to lower left.
            BackwardDiagonal

            ''' <summary>
            ''' OnPaintBackground casts the first four members straight to the
            ''' System.Drawing.Drawing2D enum, so they must keep the values 0 to 3 in this order;
            ''' None (4) is tested first and never cast.
            ''' </summary>
            None
        End Enum

#End Region

#Region " Shape Properties "

        ''' <summary>
        ''' Color used to draw the shape's back color
        ''' </summary>
        Private _ShapeBackColor1 As Color = SystemColors.Window

        ''' <summary>
        ''' Second color used for a gradient fill of the shape
        ''' </summary>
        Private _ShapeBackColor2 As Color = SystemColors.Window

        ''' <summary>
        ''' Gradient mode for fill of the shape
        ''' </summary>
        Private _ShapeGradientMode As LinearGradientMode = LinearGradientMode.None

        ''' <summary>
        ''' Color used to draw the shape's border
        ''' </summary>
        Private _ShapeBorderColor As Color = SystemColors.WindowFrame

        ''' <summary>
        ''' Width used to draw the shape's border
        ''' </summary>
        Private _ShapeBorderWidth As Integer = 1

        ''' <summary>
        ''' Requested corner radius in pixels; the setter keeps it at 0 or more, adjustedCurve
        ''' clamps it when painting, and OnResize can lower the stored value.
        ''' </summary>
        Private _ShapeCurvature As Integer = 0
        ''' <summary>
        ''' With the default All, setting a curvature rounds all four corners at once.
        ''' </summary>
        Private _ShapeCurveMode As CornerCurveMode = CornerCurveMode.All

        ''' <summary>
        ''' Color used to draw the shape's back color
        ''' </summary>
        <DefaultValue(GetType(Color), "Window")>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelShapeBackColorDescr")>
        Public Property ShapeBackColor() As Color
            Get
                ' Backs both the solid fill colour and the start colour of a gradient.
                Return Me._ShapeBackColor1
            End Get
            Set(ByVal Value As Color)
                Me._ShapeBackColor1 = Value
                ' No brush is cached, so a repaint is enough for the new colour to appear.
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Second color used for a gradient fill of the shape
        ''' </summary>
        <DefaultValue(GetType(Color), "Window")>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelShapeBackColor2Descr")>
        Public Property ShapeBackColor2() As Color
            Get
                Return Me._ShapeBackColor2
            End Get
            Set(ByVal Value As Color)
                Me._ShapeBackColor2 = Value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' None fills solid with ShapeBackColor; any other mode blends ShapeBackColor into
        ''' ShapeBackColor2 across the client rectangle.
        ''' </summary>
        <DefaultValue(GetType(LinearGradientMode), "None")>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelShapeGradientModeDescr")>
        Public Property ShapeGradientMode() As LinearGradientMode
            Get
                Return _ShapeGradientMode
            End Get
            Set(ByVal Value As LinearGradientMode)
                _ShapeGradientMode = Value
                Me.Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Color used to draw the shape's border
        ''' </summary>
        <DefaultValue(GetType(Color), "WindowFrame")>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelShapeBorderColorDescr")>
        Public Property ShapeBorderColor() As Color
            Get
                Return Me._ShapeBorderColor
            End Get
            Set(ByVal Value As Color)
                Me._ShapeBorderColor = Value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Width used to draw the shape's border
        ''' </summary>
        <DefaultValue(1)>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelShapeBorderWidthDescr")>
        Public Property ShapeBorderWidth() As Integer
            Get
                Return Me._ShapeBorderWidth
            End Get
            Set(ByVal Value As Integer)
                ' Zero is accepted and turns the border off, because OnPaintBackground only
                ' strokes for widths above 0.
                If Value < 0 Then
                    Throw New ArgumentOutOfRangeException("ShapeBorderWidth", "ShapeBorderWidth less than 0.")
                End If
                Me._ShapeBorderWidth = Value
                Me.Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Curvature for punch corners
        ''' </summary>
        <DefaultValue(0)>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelShapeCurvatureDescr")>
        Public Property ShapeCurvature() As Integer
            Get
                Return Me._ShapeCurvature
            End Get
            Set(ByVal Value As Integer)
                ' Zero means square corners; values larger than half the panel are accepted here
                ' and clamped at paint time.
                If Value < 0 Then
                    Throw New ArgumentOutOfRangeException("ShapeCurvature", "ShapeCurvature less than 0.")
                End If
                Me._ShapeCurvature = Value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Corners to which the curvature applies
        ''' </summary>
        <DefaultValue(GetType(CornerCurveMode), "All")>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelShapeCurveModeDescr")>
        Public Property ShapeCurveMode() As CornerCurveMode
            Get
                Return Me._ShapeCurveMode
            End Get
            Set(ByVal Value As CornerCurveMode)
                Me._ShapeCurveMode = Value
                Me.Invalidate()
            End Set
        End Property


#End Region

#Region " Text Properties "


        ''' <summary>
        ''' Text size governs the space used for drawing, as well as relocating the text on resize.
        ''' </summary>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelTextSizeDescr")>
        Public ReadOnly Property TextSize() As Size
            Get
                ' Only ComputeTextSize sets this, so it stays (0, 0) until the first text, font,
                ' padding, alignment or size change.
                Return Me._TextSize
            End Get
        End Property

        ''' <summary>
        ''' The owner draw render origin
        ''' </summary>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelTextLocationDescr")>
        Public ReadOnly Property TextLocation() As Point
            Get
                ' Top-left point that OnPaint passes to DrawString.
                Return Me._TextLocation
            End Get
        End Property

        ''' <summary>
        ''' Text which will be drawn by the owner draw event
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Always)>
        <Browsable(True)>
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        <Bindable(True)>
        <CalmevioLibSRDescription("ExtendedPanelTextDescr")>
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal Value As String)
                ' The base text must be stored first, since ComputeTextSize measures Me.Text.
                MyBase.Text = Value
                ComputeTextSize()
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Text padding is only necessary when drawing with a non-rectangular shape.
        ''' In that case, text padding allows adjustment so that the text layout will
        ''' fall within the confines of the shape.
        ''' </summary>
        <DefaultValue(GetType(Padding), "0,0,0,0")>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelTextPaddingDescr")>
        Public Property TextPadding() As Padding
            Get
                Return Me._TextPadding
            End Get
            Set(ByVal Value As Padding)
                ' Padding shifts the text position but does not change the measured size.
                Me._TextPadding = Value
                ComputeTextSize()
                Me.Invalidate()
            End Set
        End Property


#End Region

#Region " Shape Public Methods And Functions "

        Protected Overridable Sub OnTextAlignChanged(ByVal e As EventArgs)
            ' A new EventArgs is raised; the argument e is not passed on.
            RaiseEvent TextAlignChanged(Me, New EventArgs())
        End Sub

        <Localizable(True)>
        <DefaultValue(GetType(ContentAlignment), "MiddleCenter")>
        <Category("Appearance")>
        <CalmevioLibSRDescription("ExtendedPanelTextAlignDescr")>
        Public Overridable Property TextAlign() As ContentAlignment
            Get
                Return _TextAlign
            End Get
            Set(ByVal value As ContentAlignment)
                ' ContentAlignment members are single bits, so a combination such as TopLeft Or
                ' TopCenter (3) is undefined and rejected here; ComputeTextSize only matches
                ' single values.
                If Not [Enum].IsDefined(GetType(ContentAlignment), value) Then
                    Throw New InvalidEnumArgumentException("TextAlign", CType(value, Int32), GetType(ContentAlignment))
                End If

                ' Recomputing, repainting and raising the event happen only when the value really
                ' changes.
                If Not Me._TextAlign = value Then
                    Me._TextAlign = value
                    ComputeTextSize()
                    Me.Invalidate()
                    OnTextAlignChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
            ' The base paints BackColor, transparent by default, so the shape is drawn over
            ' whatever the parent shows.
            MyBase.OnPaintBackground(e)

            ' Anti-aliasing smooths the corner arcs and the diagonal gradient edges.
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

            Dim gp As GraphicsPath = Me.GetPath()

            Dim ShapeBrush As System.Drawing.Brush
            Dim rcGradient As Rectangle = Me.ClientRectangle
            ' LinearGradientBrush rejects a rectangle with zero width or height, so a 0×50 panel
            ' gets a 1×50 gradient rectangle.
            If Me.ClientRectangle.Width = 0 Then rcGradient.Width += 1
            If Me.ClientRectangle.Height = 0 Then rcGradient.Height += 1
            If _ShapeGradientMode = LinearGradientMode.None Then
                ShapeBrush = New SolidBrush(_ShapeBackColor1)
                e.Graphics.FillPath(ShapeBrush, gp)
            Else
                ' Only valid because the first four enum members match the Drawing2D values.
                ShapeBrush = New LinearGradientBrush(rcGradient, _ShapeBackColor1, _ShapeBackColor2, CType(_ShapeGradientMode, System.Drawing.Drawing2D.LinearGradientMode))
                e.Graphics.FillPath(ShapeBrush, gp)
            End If

            ' The pen is centred on the path, and GetPath insets the path by half the border width
            ' so the stroke stays inside the client area.
            If Me._ShapeBorderWidth > 0 Then
                Dim pen As New Pen(Me._ShapeBorderColor, Me._ShapeBorderWidth)
                e.Graphics.DrawPath(pen, gp)
                pen.Dispose()
            End If
            ' This method owns both the brush and the path, which GetPath creates afresh on each
            ' call.
            ShapeBrush.Dispose()
            gp.Dispose()

        End Sub

        ''' <summary>
        ''' Radius clamped first to half the width, then to half the height, or 0 when no corner is
        ''' selected. Example: 100×40 client and ShapeCurvature 30 gives 30 (not over 50), then 20
        ''' (over 20); a width of 41 halves to 20.5 and floors to 20.
        ''' </summary>
        Private ReadOnly Property adjustedCurve() As Integer
            Get
                Dim curvature As Integer = 0
                If (Me._ShapeCurveMode <> CornerCurveMode.None) Then
                    If (Me._ShapeCurvature > (Me.ClientRectangle.Width / 2)) Then
                        curvature = DoubleToInt(Me.ClientRectangle.Width / 2)
                    Else
                        curvature = Me._ShapeCurvature
                    End If
                    If (curvature > (Me.ClientRectangle.Height / 2)) Then
                        curvature = DoubleToInt(Me.ClientRectangle.Height / 2)
                    End If
                End If
                Return curvature
            End Get
        End Property

        ''' <summary>
        ''' Return the GraphicsPath for this shape
        ''' </summary>
        Protected Overridable Function GetPath() As GraphicsPath
            ' Return the ShapePath for this shape
            Dim ShapePath As GraphicsPath = New GraphicsPath()

            Try
                Dim curvature As Integer = 0
                Dim rect As Rectangle = Me.ClientRectangle
                Dim penWidth As Integer = 0

                ' Half the border width, floored, and only for widths above 1: width 1 gives 0,
                ' width 5 gives 2.
                If Me._ShapeBorderWidth > 1 Then
                    penWidth = DoubleToInt(Me.ShapeBorderWidth / 2)
                End If

                curvature = Me.adjustedCurve
                If (curvature = 0) Then
                    ' Insets each side by penWidth + 1. Example: 100×40 with border width 5 gives
                    ' penWidth 2 and the rectangle (3, 3, 94, 34).
                    ShapePath.AddRectangle(Rectangle.Inflate(rect, -penWidth - 1, -penWidth - 1))
                Else
                    ' These are the right and bottom edges for the arcs, pulled in from the last
                    ' pixel by penWidth.
                    Dim width As Integer = rect.Width - 1 - penWidth
                    Dim height As Integer = rect.Height - 1 - penWidth

                    ' An unselected corner gets a 1-pixel arc, so it looks square while the path
                    ' still has four arcs that AddArc joins with straight edges.
                    Dim curveSize As Integer = 1

                    ' top right 
                    If (Me._ShapeCurveMode And CornerCurveMode.TopRight) <> 0 Then
                        ' AddArc takes a bounding box, so the box is twice the radius; curvature
                        ' 20 gives a 40×40 box.
                        curveSize = (curvature * 2)
                    Else
                        curveSize = 1
                    End If

                    ' The arcs go clockwise. This one sweeps from 270° (top) to 0° (right) in the
                    ' top-right corner, and each later arc's start point is joined to the previous
                    ' arc's end.
                    ShapePath.AddArc(width - curveSize, penWidth, curveSize, curveSize, 270, 90)

                    ' bottom right
                    If (Me._ShapeCurveMode And CornerCurveMode.BottomRight) <> 0 Then
                        curveSize = (curvature * 2)
                    Else
                        curveSize = 1
                    End If

                    ' Bottom-right: 0° to 90°.
                    ShapePath.AddArc(width - curveSize, height - curveSize, curveSize, curveSize, 0, 90)

                    ' bottom left
                    If (Me._ShapeCurveMode And CornerCurveMode.BottomLeft) <> 0 Then
                        curveSize = (curvature * 2)
                    Else
                        curveSize = 1
                    End If

                    ' Bottom-left: 90° to 180°.
                    ShapePath.AddArc(penWidth, height - curveSize, curveSize, curveSize, 90, 90)

                    ' top left
                    If (Me._ShapeCurveMode And CornerCurveMode.TopLeft) <> 0 Then
                        curveSize = (curvature * 2)
                    Else
                        curveSize = 1
                    End If

                    ' Top-left: 180° to 270°.
                    ShapePath.AddArc(penWidth, penWidth, curveSize, curveSize, 180, 90)

                    ' Closing the figure draws the top edge from the end of the top-left arc back
                    ' to the start of the top-right arc.
                    ShapePath.CloseFigure()
                End If
            Catch ex As Exception
                ' On any exception, the whole client rectangle is added to the same path, so
                ' callers still get a path to fill.
                ShapePath.AddRectangle(Me.ClientRectangle)
            End Try

            Return ShapePath
        End Function

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            ' ResizeRedraw, set in the constructor, already repaints on resize. The cut below
            ' changes the stored curvature for good and uses CInt's round-half-to-even: height 45
            ' gives 22.5 and 22, height 47 gives 23.5 and 24. The text is recomputed because
            ' centred, right and bottom alignments depend on Width and Height.
            MyBase.OnResize(e)
            ' When resizing, we may need to adjust the punch to stay within bounds
            If _ShapeCurvature > Me.Height / 2 Then _ShapeCurvature = CInt(Me.Height / 2)
            ' Recompute the TextSize as well.
            Me.ComputeTextSize()
        End Sub

        ''' <summary>
        ''' A new font changes the measured size, and with it any non-left or non-top position.
        ''' </summary>
        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            ' Recompute the TextSize as well.
            Me.ComputeTextSize()
        End Sub


        ''' <summary>
        ''' OnPaint handles the actual rendering
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            ' The text is drawn before MyBase.OnPaint raises Paint, so user Paint handlers draw
            ' over it. It is not clipped to the shape and does not wrap.
            If Me.Text <> "" Then
                Using TextBrush As New SolidBrush(Me.ForeColor)
                    e.Graphics.DrawString(Me.Text, Me.Font, TextBrush, Me._TextLocation)
                End Using
            End If
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>
        ''' Floors instead of rounding, so half of an odd size rounds down, e.g. 20.5 becomes 20.
        ''' </summary>
        Private Shared Function DoubleToInt(ByVal value As Double) As Integer
            Return CInt(Math.Floor(value))
        End Function


#End Region

#Region "Padding, AutoSize, AutoSizeMode, CreateParams, TabStop"
        ''' <summary>
        ''' Padding, AutoSize, AutoSizeMode, CreateParams and TabStop below pass straight through to
        ''' the base and are only hidden from the property grid and IntelliSense; text spacing comes
        ''' from TextPadding instead.
        ''' </summary>
        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
        Public Overloads Property Padding As Padding
            Get
                Return MyBase.Padding
            End Get
            Set(value As Padding)
                MyBase.Padding = value
            End Set
        End Property

        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
        Public Overrides Property AutoSize As Boolean
            Get
                Return MyBase.AutoSize
            End Get
            Set(value As Boolean)
                MyBase.AutoSize = value
            End Set
        End Property

        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
        Public Overrides Property AutoSizeMode As AutoSizeMode
            Get
                Return MyBase.AutoSizeMode
            End Get
            Set(value As AutoSizeMode)
                MyBase.AutoSizeMode = value
            End Set
        End Property


        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
        Protected Overrides ReadOnly Property CreateParams As CreateParams
            Get
                Return MyBase.CreateParams
            End Get
        End Property

        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never)>
        Public Overloads Property TabStop As Boolean
            Get
                Return MyBase.TabStop
            End Get
            Set(value As Boolean)
                MyBase.TabStop = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Double buffering reduces flicker, and ResizeRedraw repaints the whole shape whenever the
        ''' size changes.
        ''' </summary>
        Public Sub New()
            SetStyle(ControlStyles.DoubleBuffer, True)
            ' With this off, OnPaintBackground and OnPaint run as separate passes, so the shape
            ' and the text are painted independently.
            SetStyle(ControlStyles.AllPaintingInWmPaint, False)
            SetStyle(ControlStyles.ResizeRedraw, True)
            SetStyle(ControlStyles.UserPaint, True)

            ' This style must be set before BackColor is made Transparent; without it, WinForms
            ' rejects a transparent back colour.
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            SuspendLayout()
            ' A transparent back colour lets the parent show through outside the rounded corners.
            MyBase.BackColor = Color.Transparent
            ResumeLayout(False)
        End Sub

        <SuppressMessage("Microsoft.Performance", "CA1811")>
        Friend Class CalmevioExtendedPanelDesigner : Inherits ParentControlDesigner
            ''' <summary>
            ''' Holds the glyph; SelectionService_SelectionChanged turns it on or off.
            ''' </summary>
            Friend Adorner As System.Windows.Forms.Design.Behavior.Adorner
            Private _DiamondRadiusGlyph As Global.WelbeTro.CalmevioExtendedPanelDesigner.DiamondRadiusGlyph

            ''' <summary>
            ''' Assigning these WithEvents fields wires the Handles methods below, and setting them
            ''' to Nothing unhooks them.
            ''' </summary>
            Friend WithEvents SelectionService As ISelectionService = Nothing
            Private Shadows WithEvents ChangeService As IComponentChangeService = Nothing

            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
                If disposing Then
                    ' Clearing the WithEvents fields unhooks the service handlers.
                    SelectionService = Nothing
                    ChangeService = Nothing
                    ' Removing the adorner stops the behavior service from drawing the glyph after
                    ' this designer is disposed.
                    If Not (Adorner Is Nothing) Then
                        If Not (Me.BehaviorService Is Nothing) Then
                            Me.BehaviorService.Adorners.Remove(Adorner)
                        End If
                    End If
                End If
                MyBase.Dispose(disposing)
            End Sub

            ''' <summary>
            ''' Widens the base's protected BehaviorService to Friend access.
            ''' </summary>
            Friend Shadows ReadOnly Property BehaviorService() As System.Windows.Forms.Design.Behavior.BehaviorService
                Get
                    Return MyBase.BehaviorService
                End Get
            End Property

            ''' <summary>
            ''' The services are fetched after base initialization. The adorner must be added to the
            ''' behavior service before the glyph, which receives this designer, is added to it.
            ''' </summary>
            Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
                MyBase.Initialize(component)
                SelectionService = CType(Me.GetService(GetType(ISelectionService)), ISelectionService)
                ChangeService = CType(Me.GetService(GetType(IComponentChangeService)), IComponentChangeService)

                Adorner = New System.Windows.Forms.Design.Behavior.Adorner()
                Me.BehaviorService.Adorners.Add(Adorner)

                _DiamondRadiusGlyph = New Global.WelbeTro.CalmevioExtendedPanelDesigner.DiamondRadiusGlyph(Me)
                Adorner.Glyphs.Add(_DiamondRadiusGlyph)
            End Sub

            Private Sub ChangeService_ComponentChanged(ByVal sender As Object, ByVal e As System.ComponentModel.Design.ComponentChangedEventArgs) Handles ChangeService.ComponentChanged
                Try
                    ' Only edits to this panel's curvature, size or location move the glyph, so
                    ' only those recompute its bounds and repaint the adorner. Any exception is
                    ' swallowed by the empty Catch.
                    If ReferenceEquals(e.Component, Me.Control) Then
                        If e.Member.Name = "ShapeCurvature" OrElse _
                          e.Member.Name = "Size" OrElse _
                          e.Member.Name = "Height" OrElse _
                          e.Member.Name = "Width" OrElse _
                          e.Member.Name = "Location" Then

                            _DiamondRadiusGlyph.ComputeBounds()
                            Adorner.Invalidate()
                        End If
                    End If
                Catch
                End Try
            End Sub

            Private Sub SelectionService_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectionService.SelectionChanged
                Try
                    ' The glyph is refreshed and shown only while this panel is the primary
                    ' selection; any other selection hides it.
                    If ReferenceEquals(SelectionService.PrimarySelection, Me.Control) Then
                        _DiamondRadiusGlyph.ComputeBounds()
                        Adorner.Enabled = True
                    Else
                        Adorner.Enabled = False
                    End If
                Catch
                End Try
            End Sub


            ''' <summary>
            ''' Repaints the whole adorner; the overload below repaints only the given bounds.
            ''' </summary>
            Public Sub invalidate()
                Adorner.Invalidate()
            End Sub

            Public Sub invalidate(ByVal Bounds As Rectangle)
                Adorner.Invalidate(Bounds)
            End Sub

        End Class

        Public Delegate Sub TextAlignChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
        Public Delegate Sub TextMetricChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' TextAlignChanged fires only when TextAlign actually changes; TextMetricChanged fires
        ''' from ComputeTextSize when the text size or location moved.
        ''' </summary>
        Public Event TextAlignChanged As TextAlignChangedEventHandler
        Public Event TextMetricChanged As TextMetricChangedEventHandler


        ''' <summary>
        ''' Measures the text, works out its drawing origin from TextAlign and TextPadding, and
        ''' raises TextMetricChanged if either value changed.
        ''' </summary>
        Private Sub ComputeTextSize()
            ' The old values are kept only for the change test at the end.
            Dim OldSize As Size = Me._TextSize
            Dim OldLocation As Point = Me._TextLocation

            Dim g As Graphics = Me.CreateGraphics()
            Dim sz As SizeF = g.MeasureString(Me.Text, Me.Font)
            g.Dispose()
            ' CInt rounds the measured floats to whole pixels, half-to-even.
            Me._TextSize = New Size(CInt(sz.Width), CInt(sz.Height))

            ' These start values are overwritten by both Select blocks below.
            Dim posX As Single = Me.TextPadding.Left
            Dim posY As Single = Me.TextPadding.Top
            Select Case Me._TextAlign
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    posX = Me.TextPadding.Left
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                    ' Centring ignores padding: Width 200 and text width 80 give 60.
                    posX = CSng((Me.Width - Me._TextSize.Width) / 2)
                Case Else
                    ' Case Else covers the three right alignments: Width 200, right padding 5 and
                    ' text width 80 give 115.
                    posX = Me.Width - Me.TextPadding.Right - Me._TextSize.Width
            End Select
            Select Case Me._TextAlign
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    posY = Me.TextPadding.Top
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    ' Height 50 and text height 15 give 17.5, which CInt rounds to 18.
                    posY = CSng((Me.Height - Me._TextSize.Height) / 2)
                Case Else
                    ' Case Else covers the three bottom alignments, using the bottom padding.
                    posY = Me.Height - Me.TextPadding.Bottom - Me._TextSize.Height
            End Select

            Me._TextLocation = New Point(CInt(posX), CInt(posY))

            ' Subscribers are only told when the result differs from the previous values.
            If (OldLocation <> Me._TextLocation OrElse OldSize <> Me._TextSize) Then
                RaiseEvent TextMetricChanged(Me, New EventArgs())
            End If
        End Sub

        Private _TextSize As Size
        Private _TextLocation As Point
        Private _TextPadding As Padding = New Padding()
        ''' <summary>
        ''' Matches the DefaultValue on TextAlign, so the designer does not serialize the default.
        ''' </summary>
        Private _TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    End Class

End Namespace
