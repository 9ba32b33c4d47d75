' Turns a PictureBox into a plotting surface with its own coordinate system. A scaled range of
' ScaledSize starting at Origin is mapped onto the client area, with Y pointing up and Origin at
' the bottom-left pixel. The mapping lives in one Matrix that OnPaint rebuilds before each runtime
' paint, and the Transform overloads, InversTransform and every draw method read it. The draw
' methods take scaled coordinates but render through the Graphics captured in OnPaint, so they
' work only while a paint is in progress, such as from a Paint handler. On resize the control
' either keeps the scaled range and stretches it (Zoom), or keeps pixels per unit and widens the
' range (Extend).
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports GalroNex

Namespace WelbeTro
Public Class CalmevioScaledPictureBox
    Inherits PictureBox

    ''' <summary>
    ''' Decides where a shape drawn by the rectangle and ellipse methods sits relative to its
    ''' transformed anchor point: Standard puts the shape's upper-left pixel corner there, Center
    ''' puts its middle there.
    ''' </summary>
    Enum ObjectAlignment
        Standard
        Center
    End Enum
    ''' <summary>
    ''' Chooses what a resize does: Zoom keeps ScaledSize so the same scaled range stretches over
    ''' the new pixels, Extend changes ScaledSize so each scaled unit keeps its pixel length.
    ''' </summary>
    Enum ScalingModes
        Zoom
        Extend
    End Enum

#Region "Member and Properties"
    ''' <summary>
    ''' Maps scaled coordinates to client pixels and starts as identity. Only ComputeTransformMatrix
    ''' rebuilds it, at paint time, so after Origin or ScaledSize changes it holds the old mapping
    ''' until the next paint.
    ''' </summary>
    Private _TransformMatrix As New Matrix
    Private _Origin As New PointF(0, 0)

    <Browsable(False)>
    Public ReadOnly Property TransformMatrix As Matrix
        Get
            ' A copy is returned so callers cannot alter the internal mapping; the caller owns the
            ' clone.
            Return _TransformMatrix.Clone
        End Get
    End Property

    <TypeConverter(GetType(PointFConverter))>
    Public Property Origin As PointF
        Get
            Return _Origin
        End Get
        Set
            ' Only a real change repaints and raises ScaleChanged, so assigning the same point
            ' does nothing.
            If Value <> _Origin Then
                _Origin = Value
                Invalidate()
                OnScaleChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Width and height of the scaled range in scaled units; a zero value makes the pixel scale
    ''' factors in ComputeTransformMatrix infinite, since Single division does not throw.
    ''' </summary>
    Private _ScaledSize As New SizeF(1000, 1000)

    Public Property ScaledSize As SizeF
        Get
            Return _ScaledSize
        End Get
        Set

            If Value <> _ScaledSize Then
                _ScaledSize = Value
                ' Also becomes the reference range, at the current pixel size, that Extend mode
                ' scales from on resize.
                _OrgScale = Value
                _OrgSize = Size
                Invalidate()
                OnScaleChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only has an effect in design mode, where OnPaint draws the corner labels.
    ''' </summary>
    Private _DrawCoordinates As Boolean = True
    <DefaultValue(True)>
    <Description("Legt fest, ob im Design-Modus die Koordinaten der Eckpunkte eingeblendet werden sollen.")>
    Public Property DrawCoordinates As Boolean
        Get
            Return _DrawCoordinates
        End Get
        Set(value As Boolean)
            _DrawCoordinates = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Right and top edges of the scaled range. Because the Y axis points up, Origin.Y plus the
    ''' height is the top edge: Origin (10,20) with ScaledSize 100 by 50 gives right 110 and top 70.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property ScaledRight As Single
        Get
            Return _Origin.X + _ScaledSize.Width
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property ScaledTop As Single
        Get
            Return _Origin.Y + _ScaledSize.Height
        End Get
    End Property

    Private _ScalingMode As ScalingModes = ScalingModes.Zoom
    <DefaultValue(GetType(ScalingModes), "Zoom")>
    Public Property ScalingMode As ScalingModes
        Get
            Return _ScalingMode
        End Get
        Set(value As ScalingModes)
            _ScalingMode = value
            ' Records the current pixel size as the Extend reference but leaves _OrgScale alone,
            ' so the range last set through ScaledSize, or the default, stays the reference range.
            ' No repaint or event follows.
            _OrgSize = Size
        End Set
    End Property

#End Region 'Member and Properties

#Region "Transform Points"

    Public Overloads Function Transform(ByVal x As Single, ByVal y As Single) As PointF
        ' Matrix.TransformPoints works in place on arrays, so a single point is wrapped in a
        ' one-element array and read back.
        Dim pts As PointF() = New PointF() {New PointF(x, y)}
        Me._TransformMatrix.TransformPoints(pts)
        Return pts(0)
    End Function
    Public Overloads Function Transform(ByVal x As Integer, ByVal y As Integer) As Point
        ' With Point arrays the transformed coordinates come back rounded to integers.
        Dim pts As Point() = New Point() {New Point(x, y)}
        Me._TransformMatrix.TransformPoints(pts)
        Return pts(0)
    End Function
    Public Overloads Function Transform(ByVal x As Double, ByVal y As Double) As PointF
        ' Doubles are narrowed to Single before mapping, so precision beyond Single is lost.
        Return Transform(CSng(x), CSng(y))
    End Function

    Public Overloads Function Transform(ByVal pt As PointF) As PointF
        Dim pts As PointF() = New PointF() {pt}
        Me._TransformMatrix.TransformPoints(pts)
        Return pts(0)
    End Function
    Public Overloads Function Transform(ByVal pt As Point) As Point
        Dim pts As Point() = New Point() {pt}
        Me._TransformMatrix.TransformPoints(pts)
        Return pts(0)
    End Function

    Public Overloads Function Transform(ByVal pts As PointF()) As PointF()
        ' The input is cloned so the caller's array stays untouched; only the copy is transformed
        ' in place.
        Dim ret_pts As PointF() = CType(pts.Clone, PointF())
        Me._TransformMatrix.TransformPoints(ret_pts)
        Return ret_pts
    End Function

    Public Overloads Function Transform(ByVal pts As Point()) As Point()
        Dim ret_pts As Point() = CType(pts.Clone, Point())
        Me._TransformMatrix.TransformPoints(ret_pts)
        Return ret_pts
    End Function

    Public Overloads Function Transform(ByVal rct As RectangleF) As RectangleF
        Dim pts As PointF() = New PointF() {rct.Location,
                                                                            New PointF(rct.Right, rct.Bottom)}
        Me._TransformMatrix.TransformPoints(pts)
        ' Y is inverted: the larger scaled Bottom maps to the smaller pixel Y, so it gives the top
        ' on screen, and a positive scaled height stays positive as pts(0).Y minus pts(1).Y.
        Return New RectangleF(pts(0).X, pts(1).Y, pts(1).X - pts(0).X, pts(0).Y - pts(1).Y)
    End Function   'Transform

    Public Overloads Function Transform(ByVal rct As Rectangle) As Rectangle
        Dim pts As Point() = New Point() {rct.Location,
                                                                          New Point(rct.Right, rct.Bottom)}
        Me._TransformMatrix.TransformPoints(pts)
        Return New Rectangle(pts(0).X, pts(1).Y, pts(1).X - pts(0).X, pts(0).Y - pts(1).Y)
    End Function   'Transform

    ''' <summary>
    ''' Converts a length, not a position, so Origin is ignored. With ScaledSize.Width 1000 and
    ''' Width 200, 250 scaled units become 50 pixels. Unlike the matrix, the height variants do not
    ''' flip the sign.
    ''' </summary>
    Public Function TransformScaledWidthToPixelWidth(ScaledWidth As Single) As Single
        Return ScaledWidth / ScaledSize.Width * Width
    End Function
    Public Function TransformScaledHeightToPixelHeight(ScaledHeight As Single) As Single
        Return ScaledHeight / ScaledSize.Height * Height
    End Function
    ''' <summary>
    ''' Reverse of the width conversion: with the same sizes, 50 pixels become 250 scaled units.
    ''' </summary>
    Public Function TransformPixelWidthToScaledWith(PixelWidth As Single) As Single
        Return PixelWidth / Me.Width * ScaledSize.Width
    End Function
    Public Function TransformPixelHeightToScaledHeight(PixelHeight As Single) As Single
        Return PixelHeight / Me.Height * ScaledSize.Height
    End Function
    ''' <summary>
    ''' Maps a pixel point back to scaled units using an inverted copy, so _TransformMatrix itself
    ''' is left intact. With the mapping traced at ComputeTransformMatrix, pixel (100,49) returns
    ''' (500,500).
    ''' </summary>
    Public Function InversTransform(ByVal pt As PointF) As PointF
        Dim pts As PointF() = New PointF() {pt}
        Dim invert As Matrix = Me._TransformMatrix.Clone()
        invert.Invert()
        invert.TransformPoints(pts)
        Return pts(0)
    End Function
#End Region 'Transform Points

#Region "Paint and OnPaint"
    ''' <summary>
    ''' Graphics of the paint in progress, set by OnPaint and used by every draw method. Before the
    ''' first paint it is Nothing, so a draw call made then throws a NullReferenceException.
    ''' </summary>
    Private _Graphics As Graphics
    ''' <summary>
    ''' Builds the mapping in three appended steps: shift Origin to zero, scale to pixels with Y
    ''' negated, then move down by Height-1 so Origin lands on the bottom pixel row. Example: client
    ''' 200 by 100, ScaledSize 1000 by 1000, Origin (0,0) gives sx 0.2 and sy -0.1, so point
    ''' (500,500) maps to (100, -50+99) = (100,49).
    ''' </summary>
    Private Sub ComputeTransformMatrix()
        Dim rct As Rectangle = ClientRectangle
        Dim sx As Single = rct.Width / _ScaledSize.Width
        Dim sy As Single = -rct.Height / _ScaledSize.Height
        _TransformMatrix.Dispose()
        _TransformMatrix = New Matrix
        _TransformMatrix.Translate(-_Origin.X, -_Origin.Y)
        _TransformMatrix.Scale(sx, sy, MatrixOrder.Append)
        _TransformMatrix.Translate(0, rct.Height - 1, MatrixOrder.Append)
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        ' In the designer the matrix is not recomputed, so design-time drawing keeps whatever
        ' mapping it last had, which is identity at first.
        If Not DesignMode Then
            ComputeTransformMatrix()
        End If

        ' Stored before MyBase.OnPaint, which raises Paint, so Paint handlers can call the draw
        ' methods.
        _Graphics = pe.Graphics
        MyBase.OnPaint(pe)
        ' Clears any transform a handler left on the Graphics, so the design-mode labels are
        ' placed in raw pixels.
        pe.Graphics.ResetTransform()

        ' Each label shows scaled values at the matching corner: Origin bottom-left, width
        ' bottom-right, height top-left, and the far corner's coordinates top-right.
        If DesignMode AndAlso DrawCoordinates Then
            _Graphics.DrawString(Origin.ToString, SystemFonts.DialogFont, Brushes.Brown, 5, Height - 20)
            Dim s = "{Width=" & _ScaledSize.Width & "}"
            Dim sz = _Graphics.MeasureString(s, SystemFonts.DialogFont)
            _Graphics.DrawString(s, SystemFonts.DialogFont, Brushes.Brown, Width - sz.Width - 5, Height - sz.Height - 5)
            s = "{Height=" & _ScaledSize.Height & "}"
            sz = _Graphics.MeasureString(s, SystemFonts.DialogFont)
            _Graphics.DrawString(s, SystemFonts.DialogFont, Brushes.Brown, 5, 5)
            s = "{X=" & _ScaledSize.Width + _Origin.X & ", Y=" & _ScaledSize.Height + _Origin.Y & "}"
            sz = _Graphics.MeasureString(s, SystemFonts.DialogFont)
            _Graphics.DrawString(s, SystemFonts.DialogFont, Brushes.Brown, Width - sz.Width - 5, 5)
        End If
    End Sub

#End Region 'Paint and OnPaint

#Region "Zoom, Redraw and ScaleChanged"
    Public Event ScaleChanged As EventHandler

    ''' <summary>
    ''' Raised by the Origin and ScaledSize setters and by Extend-mode resizes; ScalingMode and
    ''' DrawCoordinates do not raise it.
    ''' </summary>
    Protected Sub OnScaleChanged()
        RaiseEvent ScaleChanged(Me, New EventArgs)
    End Sub

#End Region 'Zoom, Redraw and ScaleChanged

#Region "Zeichenmethoden"
    Public Sub DrawLine(Pen As Pen, pt1 As Point, pt2 As Point)
        ' Each draw method saves the Graphics transform, clears it so the points it has already
        ' mapped are drawn as raw pixels, then restores it. A transform set by the caller
        ' therefore survives the call and is not stacked on top of the mapping.
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        ' As in Transform, Point coordinates are rounded to whole pixels after mapping.
        Dim ptf = New Point() {pt1, pt2}
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawLine(Pen, ptf(0), ptf(1))
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub DrawLine(Pen As Pen, pt1 As PointF, pt2 As PointF)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New PointF() {pt1, pt2}
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawLine(Pen, ptf(0), ptf(1))
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub DrawLine(Pen As Pen, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New Point() {New Point(x1, y1), New Point(x2, y2)}
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawLine(Pen, ptf(0), ptf(1))
        _Graphics.Transform = SavedTransform
    End Sub
    Public Sub DrawLine(Pen As Pen, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New PointF() {New PointF(x1, y1), New PointF(x2, y2)}
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawLine(Pen, ptf(0), ptf(1))
        _Graphics.Transform = SavedTransform
    End Sub

    ''' <summary>
    ''' The caller's array is cloned before mapping, so the points passed in keep their scaled
    ''' values.
    ''' </summary>
    Public Sub DrawLines(Pen As Pen, points As PointF())
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = CType(points.Clone, PointF())
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawLines(Pen, ptf)
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub DrawLines(Pen As Pen, points As Point())
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = CType(points.Clone, Point())
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawLines(Pen, ptf)
        _Graphics.Transform = SavedTransform
    End Sub


    ''' <summary>
    ''' Every control point is mapped, so the curve follows the different X and Y scales and the
    ''' flipped Y axis.
    ''' </summary>
    Public Sub DrawCurve(pen As Pen, points As Point())
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = CType(points.Clone, Point())
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawCurve(pen, ptf)
        _Graphics.Transform = SavedTransform
    End Sub
    Public Sub DrawCurve(pen As Pen, points As PointF())
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = CType(points.Clone, PointF())
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawCurve(pen, ptf)
        _Graphics.Transform = SavedTransform
    End Sub


    Public Sub DrawCurve(pen As Pen, points As Point(), tension As Single)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = CType(points.Clone, Point())
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawCurve(pen, ptf, tension)
        _Graphics.Transform = SavedTransform
    End Sub
    Public Sub DrawCurve(pen As Pen, points As PointF(), tension As Single)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = CType(points.Clone, PointF())
        _TransformMatrix.TransformPoints(ptf)
        _Graphics.DrawCurve(pen, ptf, tension)
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub DrawRectangle(pen As Pen, rect As Rectangle, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height, center)
    End Sub
    ''' <summary>
    ''' Only the anchor (x,y) is mapped; width and height are pixel sizes, so the shape keeps its
    ''' pixel size at any zoom. With Standard the anchor becomes the on-screen upper-left corner, so
    ''' the shape extends toward smaller scaled Y.
    ''' </summary>
    Public Sub DrawRectangle(pen As Pen, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New Point() {New Point(x, y)}
        _TransformMatrix.TransformPoints(ptf)
        ' IIf evaluates both branches and returns Object. Assigning the Double result to Integer
        ' rounds half to even, so a Center anchor at pixel X 100 with width 5 gives 97.5, stored
        ' as 98.
        Dim x2 As Integer = IIf(center = ObjectAlignment.Center, ptf(0).X - width / 2, ptf(0).X)
        Dim y2 As Integer = IIf(center = ObjectAlignment.Center, ptf(0).Y - height / 2, ptf(0).Y)

        _Graphics.DrawRectangle(pen, x2, y2, width, height)
        _Graphics.Transform = SavedTransform
    End Sub

    ''' <summary>
    ''' Forwards to the Single overload, so the RectangleF's Width and Height are also treated as
    ''' pixel sizes.
    ''' </summary>
    Public Sub DrawRectangle(pen As Pen, rect As RectangleF, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height, center)
    End Sub
    Public Sub DrawRectangle(pen As Pen, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New PointF() {New PointF(x, y)}
        _TransformMatrix.TransformPoints(ptf)
        ' The Single variant keeps fractional pixel positions without rounding.
        Dim x2 As Single = IIf(center = ObjectAlignment.Center, ptf(0).X - width / 2, ptf(0).X)
        Dim y2 As Single = IIf(center = ObjectAlignment.Center, ptf(0).Y - height / 2, ptf(0).Y)

        _Graphics.DrawRectangle(pen, x2, y2, width, height)
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub FillRectangle(brush As Brush, rect As Rectangle, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        FillRectangle(brush, rect.X, rect.Y, rect.Width, rect.Height, center)
    End Sub
    ''' <summary>
    ''' Same anchoring and pixel-size rules as DrawRectangle, but fills instead of outlining.
    ''' </summary>
    Public Sub FillRectangle(brush As Brush, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New Point() {New Point(x, y)}
        _TransformMatrix.TransformPoints(ptf)
        Dim x2 As Integer = IIf(center = ObjectAlignment.Center, ptf(0).X - width / 2, ptf(0).X)
        Dim y2 As Integer = IIf(center = ObjectAlignment.Center, ptf(0).Y - height / 2, ptf(0).Y)

        _Graphics.FillRectangle(brush, x2, y2, width, height)
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub FillRectangle(brush As Brush, rect As RectangleF, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        FillRectangle(brush, rect.X, rect.Y, rect.Width, rect.Height, center)
    End Sub
    Public Sub FillRectangle(brush As Brush, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New PointF() {New PointF(x, y)}
        _TransformMatrix.TransformPoints(ptf)
        Dim x2 As Single = IIf(center = ObjectAlignment.Center, ptf(0).X - width / 2, ptf(0).X)
        Dim y2 As Single = IIf(center = ObjectAlignment.Center, ptf(0).Y - height / 2, ptf(0).Y)

        _Graphics.FillRectangle(brush, x2, y2, width, height)
        _Graphics.Transform = SavedTransform
    End Sub

    ''' <summary>
    ''' The ellipse's bounding box is anchored like DrawRectangle; with Center the mapped point
    ''' becomes the ellipse's middle, which suits point markers.
    ''' </summary>
    Public Sub DrawEllipse(pen As Pen, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New Point() {New Point(x, y)}
        _TransformMatrix.TransformPoints(ptf)
        Dim x2 As Integer = IIf(center = ObjectAlignment.Center, ptf(0).X - width / 2, ptf(0).X)
        Dim y2 As Integer = IIf(center = ObjectAlignment.Center, ptf(0).Y - height / 2, ptf(0).Y)
        _Graphics.DrawEllipse(pen, x2, y2, width, height)
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub DrawEllipse(pen As Pen, rect As Rectangle, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        DrawEllipse(pen, rect.X, rect.Y, rect.Width, rect.Height, center)
    End Sub

    Public Sub DrawEllipse(pen As Pen, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New PointF() {New PointF(x, y)}
        _TransformMatrix.TransformPoints(ptf)
        Dim x2 As Single = IIf(center = ObjectAlignment.Center, ptf(0).X - width / 2, ptf(0).X)
        Dim y2 As Single = IIf(center = ObjectAlignment.Center, ptf(0).Y - height / 2, ptf(0).Y)

        _Graphics.DrawEllipse(pen, x2, y2, width, height)
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub DrawEllipse(pen As Pen, rect As RectangleF, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        DrawEllipse(pen, rect.X, rect.Y, rect.Width, rect.Height, center)
    End Sub

    ''' <summary>
    ''' Same anchoring and pixel-size rules as DrawEllipse, but fills the shape.
    ''' </summary>
    Public Sub FillEllipse(brush As Brush, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New Point() {New Point(x, y)}
        _TransformMatrix.TransformPoints(ptf)
        Dim x2 As Integer = IIf(center = ObjectAlignment.Center, ptf(0).X - width / 2, ptf(0).X)
        Dim y2 As Integer = IIf(center = ObjectAlignment.Center, ptf(0).Y - height / 2, ptf(0).Y)

        _Graphics.FillEllipse(brush, x2, y2, width, height)
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub FillEllipse(brush As Brush, rect As Rectangle, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        FillEllipse(brush, rect.X, rect.Y, rect.Width, rect.Height, center)
    End Sub

    Public Sub FillEllipse(brush As Brush, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        Dim SavedTransform = _Graphics.Transform
        _Graphics.ResetTransform()
        Dim ptf = New PointF() {New PointF(x, y)}
        _TransformMatrix.TransformPoints(ptf)
        Dim x2 As Single = IIf(center = ObjectAlignment.Center, ptf(0).X - width / 2, ptf(0).X)
        Dim y2 As Single = IIf(center = ObjectAlignment.Center, ptf(0).Y - height / 2, ptf(0).Y)

        _Graphics.FillEllipse(brush, x2, y2, width, height)
        _Graphics.Transform = SavedTransform
    End Sub

    Public Sub FillEllipse(brush As Brush, rect As RectangleF, Optional ByVal center As ObjectAlignment = ObjectAlignment.Standard)
        FillEllipse(brush, rect.X, rect.Y, rect.Width, rect.Height, center)
    End Sub

#End Region 'Zeichenmethoden

#Region "Event Handlers"
    ''' <summary>
    ''' Pixel size that Extend mode measures resizes against; (0,0) means none has been recorded
    ''' yet.
    ''' </summary>
    Private _OrgSize As New Size(0, 0)
    ''' <summary>
    ''' Scaled range that belonged to _OrgSize. Its initializer reads _ScaledSize, which is declared
    ''' earlier and so already holds 1000 by 1000.
    ''' </summary>
    Private _OrgScale As SizeF = _ScaledSize

    Private Sub CalmevioScaledPictureBox_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The first resize records the starting pixel size if ScalingMode or ScaledSize has not
        ' set one yet.
        If _OrgSize.Width = 0 AndAlso _OrgSize.Height = 0 Then _OrgSize = Size
        ' Extend scales the reference range by the size ratio to keep pixels per unit: 1000 by
        ' 1000 recorded at 200 by 100 pixels becomes 2000 by 1000 at 400 by 100. The field is set
        ' directly, skipping the ScaledSize setter, so the reference is not overwritten.
        If _ScalingMode = ScalingModes.Extend Then
            Dim w = _OrgScale.Width * Size.Width / _OrgSize.Width
            Dim h = _OrgScale.Height * Size.Height / _OrgSize.Height
            _ScaledSize = New SizeF(w, h)
            Invalidate()
            OnScaleChanged()
        Else
            ' Zoom keeps ScaledSize; Refresh repaints at once, which rebuilds the matrix for the
            ' new client size.
            Refresh()
        End If
    End Sub

#End Region 'Event Handlers
End Class
End Namespace
