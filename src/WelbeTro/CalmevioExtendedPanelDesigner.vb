' Adds a design-time handle for a CalmevioExtendedPanel that lets the user drag its ShapeCurvature
' value up and down. The glyph sits on the control's left edge, lowered by the current curvature,
' and is drawn only while the panel is the primary selection. A left-button press on it captures
' the mouse through the behavior service, each move turns the vertical drag into a curvature
' clamped between zero and half the control's height, and release or lost capture pops the
' behavior and commits the value through the property descriptor.
Imports System.ComponentModel

Namespace WelbeTro
Friend Class CalmevioExtendedPanelDesigner

#Region "Glyph"
    Friend Class DiamondRadiusGlyph
        Inherits System.Windows.Forms.Design.Behavior.Glyph

        Friend RelatedControl As CalmevioExtendedPanel
        Friend RelatedBehaviorService As System.Windows.Forms.Design.Behavior.BehaviorService
        Friend RelatedDesigner As CalmevioExtendedPanel.CalmevioExtendedPanelDesigner
        ''' <summary>
        ''' Size is the side of the drawn marker; HitBoundSize is larger so the handle is easier to
        ''' grab than it looks.
        ''' </summary>
        Private Size As Int32 = 10
        Private HitBoundSize As Int32 = 15
        Friend Location As Point
        Friend MouseDownLocation As Point
        ''' <summary>
        ''' MouseDownLocation and GlyphMouseDownLocation record where the pointer and the glyph were
        ''' at press time, so each move is measured from the start of the drag rather than from the
        ''' previous move.
        ''' </summary>
        Friend GlyphMouseDownLocation As Point
        Friend HasMouseCaptured As Boolean = False
        Private SelectedBrush As New SolidBrush(Color.FromArgb(253, 246, 78))

        Sub New(ByVal MyDesigner As CalmevioExtendedPanel.CalmevioExtendedPanelDesigner)
            ' Each glyph gets its own behavior object bound to the same designer, and that
            ' behavior receives the glyph's mouse events.
            MyBase.New(New DiamondRadiusGlyphBehavior(MyDesigner))
            Me.RelatedDesigner = MyDesigner
            Me.RelatedBehaviorService = MyDesigner.BehaviorService
            Me.RelatedControl = DirectCast(MyDesigner.Control, CalmevioExtendedPanel)
        End Sub

        Private _Bounds As New Rectangle
        Public Overrides ReadOnly Property Bounds() As Rectangle
            Get
                Return _Bounds
            End Get
        End Property

        Protected HitBounds As Rectangle

        ''' <summary>
        ''' VB's / yields a Double, so the halves are rounded with banker's rounding: Location (50,
        ''' 80) gives Bounds (45, 75, 10, 10), while 7.5 makes 42.5 and 72.5, which round to
        ''' HitBounds (42, 72, 15, 15).
        ''' </summary>
        Friend Sub ComputeBounds()
            Try
                Dim ControlUpperLeftAdornerWindowPos As Point = RelatedBehaviorService.ControlToAdornerWindow(RelatedControl)
                Me.Location = New Point(ControlUpperLeftAdornerWindowPos.X, ControlUpperLeftAdornerWindowPos.Y + RelatedControl.ShapeCurvature)
                Me._Bounds = New Rectangle(CInt(Me.Location.X - Me.Size / 2), CInt(Me.Location.Y - Me.Size / 2), Me.Size, Me.Size)
                HitBounds = New Rectangle(CInt(Me.Location.X - Me.HitBoundSize / 2), CInt(Me.Location.Y - Me.HitBoundSize / 2), Me.HitBoundSize, Me.HitBoundSize)
            Catch

            End Try
        End Sub

        Public Overrides Function GetHitTest(ByVal p As Point) As Cursor
            ' While a drag is captured, every point counts as a hit, so the drag continues even
            ' after the pointer leaves the small hit box; Nothing means the glyph was not hit.
            If (Me.HasMouseCaptured) OrElse (HitBounds.Contains(p)) Then
                Return Cursors.Arrow
            End If
            Return Nothing
        End Function

        Public Overrides Sub Paint(ByVal pe As PaintEventArgs)
            Try
                If Me.RelatedDesigner.SelectionService.PrimarySelection IsNot Me.RelatedDesigner.Control Then
                    Exit Sub
                End If

                ' The shape is a right-pointing triangle closed by repeating its first point: with
                ' Size 10 the points are (X-2, Y-5), (X+8, Y) and (X-2, Y+5).
                Dim Points() As PointF =
                {
                New PointF(Me.Location.X - 2, Me.Location.Y - Me.Size / 2),
                New PointF(Me.Location.X - 2 + Me.Size, Me.Location.Y),
                New PointF(Me.Location.X - 2, Me.Location.Y + Me.Size / 2),
                New PointF(Me.Location.X - 2, Me.Location.Y - Me.Size / 2)
                }
                ' A yellow fill marks an active drag and red marks the idle handle.
                If (Me.HasMouseCaptured) Then
                    pe.Graphics.FillPolygon(Me.SelectedBrush, Points)
                Else
                    pe.Graphics.FillPolygon(Brushes.Red, Points)
                End If
                pe.Graphics.DrawPolygon(Pens.DarkGray, Points)
            Catch
            End Try
        End Sub

    End Class

    Friend Class DiamondRadiusGlyphBehavior
        Inherits System.Windows.Forms.Design.Behavior.Behavior
        Dim RelatedDesigner As CalmevioExtendedPanel.CalmevioExtendedPanelDesigner

        Sub New(ByVal Designer As CalmevioExtendedPanel.CalmevioExtendedPanelDesigner)
            RelatedDesigner = Designer
        End Sub

        Public Overrides Function OnMouseUp(ByVal g As System.Windows.Forms.Design.Behavior.Glyph, ByVal button As System.Windows.Forms.MouseButtons) As Boolean
            Try
                If Not TypeOf g Is DiamondRadiusGlyph Then Return False
                If Not button = MouseButtons.Left Then Return False
                Dim DiamondGlyph As DiamondRadiusGlyph = DirectCast(g, DiamondRadiusGlyph)
                If Not DiamondGlyph.HasMouseCaptured Then
                    Return False
                End If
                RelatedDesigner.invalidate()
                DiamondGlyph.HasMouseCaptured = False
                ' Popping the capture behavior pushed in OnMouseDown ends the drag; the curvature
                ' is then written through the component model's property descriptor instead of
                ' being left as a plain assignment from OnMouseMove.
                RelatedDesigner.BehaviorService.PopBehavior(Me)

                'set the ShapeCurvature property
                Dim MyProperty As PropertyDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(DiamondGlyph.RelatedControl)("ShapeCurvature")
                MyProperty.SetValue(DiamondGlyph.RelatedControl, DiamondGlyph.RelatedControl.ShapeCurvature)
                Return True
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            Return False
        End Function

        Public Overrides Sub OnLoseCapture(ByVal g As System.Windows.Forms.Design.Behavior.Glyph, ByVal e As System.EventArgs)
            ' Losing capture is handled as a left-button release, so the value reached so far is
            ' committed instead of being dropped.
            Me.OnMouseUp(g, MouseButtons.Left)
        End Sub

        Public Overrides Function OnMouseDown(ByVal g As System.Windows.Forms.Design.Behavior.Glyph, ByVal button As System.Windows.Forms.MouseButtons, ByVal mouseLoc As System.Drawing.Point) As Boolean
            Try
                If Not TypeOf g Is DiamondRadiusGlyph Then Return False
                If Not button = MouseButtons.Left Then Return False

                Dim DiamondGlyph As DiamondRadiusGlyph = DirectCast(g, DiamondRadiusGlyph)
                DiamondGlyph.HasMouseCaptured = True
                RelatedDesigner.invalidate()
                DiamondGlyph.MouseDownLocation = mouseLoc
                DiamondGlyph.GlyphMouseDownLocation = DiamondGlyph.Location
                RelatedDesigner.BehaviorService.PushCaptureBehavior(Me)
                Return True
            Catch

            End Try
            Return False
        End Function

        Public Overrides Function OnMouseMove(ByVal g As System.Windows.Forms.Design.Behavior.Glyph, ByVal button As System.Windows.Forms.MouseButtons, ByVal mouseLoc As System.Drawing.Point) As Boolean
            Try
                If Not TypeOf g Is DiamondRadiusGlyph Then Return False
                Dim DiamondGlyph As DiamondRadiusGlyph = DirectCast(g, DiamondRadiusGlyph)
                If Not DiamondGlyph.HasMouseCaptured Then Return False
                ' Example: press at Y=100 with the glyph at Y=120, then move to Y=130; delY is -30
                ' and the glyph moves to Y=150.
                Dim delY As Int32 = DiamondGlyph.MouseDownLocation.Y - mouseLoc.Y
                DiamondGlyph.Location = New Point(DiamondGlyph.Location.X, DiamondGlyph.GlyphMouseDownLocation.Y - delY)

                Dim ControlUpperLeftAdornerWindowPos As Point = DiamondGlyph.RelatedBehaviorService.ControlToAdornerWindow(DiamondGlyph.RelatedControl)
                ' Continuing the example: with the control top at adorner Y=100, the curvature is
                ' 50, and a control 80 high clamps it to 40. ComputeBounds then moves the glyph
                ' back to Y=140, so the handle never passes the limit.
                Dim Curvature As Int32 = DiamondGlyph.Location.Y - ControlUpperLeftAdornerWindowPos.Y
                If Curvature < 0 Then Curvature = 0
                If Curvature > DiamondGlyph.RelatedControl.Size.Height / 2 Then Curvature = CInt(DiamondGlyph.RelatedControl.Size.Height / 2)
                DiamondGlyph.RelatedControl.ShapeCurvature = Curvature
                Dim oldBounds As Rectangle = DiamondGlyph.Bounds
                DiamondGlyph.ComputeBounds()
                ' Both the old and the new bounds are invalidated, so the marker is erased where
                ' it was and drawn where it now is.
                RelatedDesigner.invalidate(oldBounds)
                RelatedDesigner.invalidate(DiamondGlyph.Bounds)
                Return True
            Catch

            End Try
            Return False
        End Function


    End Class
#End Region

End Class
End Namespace
