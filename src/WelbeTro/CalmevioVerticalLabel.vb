' Draws text and an optional image running vertically by laying them out on the horizontal inner
' label lblDummy, copying that label to a bitmap, turning the bitmap a quarter turn and painting
' it. Each property setter stores its value and calls Refresh. Refresh leads to OnPaint, which
' rebuilds the bitmap through CreateImage on every paint. RotateAlignment converts the alignment
' the caller asks for into the inner label's frame, so that it lands in the requested place once
' turned. With AutoSize on, the control takes the size of the turned bitmap.
Namespace WelbeTro
<System.ComponentModel.DefaultProperty("Text")> _
<System.ComponentModel.DefaultEvent("Click")> _
Public Class CalmevioVerticalLabel

	Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	''' <summary>
	''' Holds the turned picture from the last CreateImage. It starts as a 1x1 bitmap, so the first
	''' Dispose and DrawImage always have an object to work on.
	''' </summary>
	Private bmp As New Drawing.Bitmap(1, 1)
	Private mAutoEllipsis As Boolean = False
	Private mAutoSize As Boolean = True
	Private mImage As Drawing.Image
	Private mImageAlign As Drawing.ContentAlignment = Drawing.ContentAlignment.MiddleCenter
	Private mTextAlign As Drawing.ContentAlignment = Drawing.ContentAlignment.TopLeft
	''' <summary>
	''' BottomUp turns the inner bitmap 270 degrees, so the text reads upward. TopDown turns it 90
	''' degrees, so the text reads downward.
	''' </summary>
	Private mTextDrawMode As DrawMode = DrawMode.BottomUp
	Public Enum DrawMode As Integer
		BottomUp = 0
		TopDown = 1
	End Enum

	''' <summary>
	''' The size swap in CreateImage depends on the current size, so a resize has to rebuild the
	''' bitmap.
	''' </summary>
	Private Sub CalmevioVerticalLabel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
		Me.Refresh()
	End Sub

	Private Sub CreateImage()
		' Every path below replaces the bitmap of the last paint.
		bmp.Dispose()
		' With no inner label there is nothing to copy, so an empty 1x1 bitmap is painted instead.
		If lblDummy Is Nothing Then
			bmp = New Drawing.Bitmap(1, 1)
			Exit Sub
		End If
		Me.lblDummy.AutoSize = Me.mAutoSize
		' The inner label is laid out before turning, so its width is the control's height. For
		' example, a 20-wide, 100-high control gives a 100x20 inner label.
		Me.lblDummy.Width = Me.Height
		Me.lblDummy.Height = Me.Width
		Me.lblDummy.TextAlign = RotateAlignment(mTextDrawMode, mTextAlign)
		If mTextDrawMode = DrawMode.BottomUp Then
			' After the 270-degree turn, the inner left edge becomes the control's bottom, inner
			' top becomes left, inner right becomes top and inner bottom becomes right. Each side
			' therefore takes the padding of the side it ends up on.
			Me.lblDummy.Padding = New Padding(Me.Padding.Bottom, Me.Padding.Left, Me.Padding.Top, Me.Padding.Right)
		Else
			Me.lblDummy.Padding = New Padding(Me.Padding.Top, Me.Padding.Right, Me.Padding.Bottom, Me.Padding.Left)
		End If
		Me.lblDummy.Font = Me.Font
		Me.lblDummy.AutoEllipsis = Me.mAutoEllipsis
		Me.lblDummy.ForeColor = Me.ForeColor
		Me.lblDummy.BackColor = Me.BackColor
		Dim TmpImg As Drawing.Image = Nothing
		If Image IsNot Nothing Then
			' The clone is rotated rather than the caller's image, so the caller's Image is never
			' changed. It is turned opposite to the later bitmap turn, 90 plus 270 degrees, so it
			' ends upright.
			TmpImg = DirectCast(Me.mImage.Clone, Drawing.Image)
			If mTextDrawMode = DrawMode.BottomUp Then
				TmpImg.RotateFlip(Drawing.RotateFlipType.Rotate90FlipNone)
			Else
				TmpImg.RotateFlip(Drawing.RotateFlipType.Rotate270FlipNone)
			End If
		End If
		' The previous clone is disposed only after the label holds the new one. This way the
		' label never refers to a disposed image.
		Dim OldImg As Drawing.Image = Me.lblDummy.Image
		Me.lblDummy.Image = TmpImg
		If OldImg IsNot Nothing Then OldImg.Dispose()
		Me.lblDummy.ImageAlign = RotateAlignment(mTextDrawMode, mImageAlign)
		Me.lblDummy.Text = Me.Text
		Me.lblDummy.Refresh()
		' A zero width cannot make a bitmap, so a 1x1 bitmap takes its place.
		If Me.lblDummy.Width = 0 Then
			bmp = New Drawing.Bitmap(1, 1)
			Exit Sub
		End If
		bmp = New Drawing.Bitmap(Me.lblDummy.Width, Me.lblDummy.Height)
		Me.lblDummy.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, bmp.Width, bmp.Height))
		' The turn swaps the bitmap's sides back, so that its width and height fit the control.
		If mTextDrawMode = DrawMode.BottomUp Then
			bmp.RotateFlip(Drawing.RotateFlipType.Rotate270FlipNone)
		Else
			bmp.RotateFlip(Drawing.RotateFlipType.Rotate90FlipNone)
		End If
		' The control takes the size of the turned bitmap. That size comes from the inner label's
		' size after its own AutoSize.
		If Me.AutoSize Then
			Me.Width = bmp.Width
			Me.Height = bmp.Height
		End If
	End Sub

	''' <summary>
	''' Maps an alignment through the same quarter turn as the bitmap. In BottomUp, inner top turns
	''' to control left and inner right turns to control top. So TopLeft asks the inner label for
	''' TopRight, which ends at the top-left once turned.
	''' </summary>
	Private Function RotateAlignment(ByVal DrawMode As DrawMode, ByVal Align As Drawing.ContentAlignment) As Drawing.ContentAlignment
		If DrawMode = DrawMode.BottomUp Then
			Select Case Align
				Case Drawing.ContentAlignment.BottomCenter
					Return Drawing.ContentAlignment.MiddleLeft
				Case Drawing.ContentAlignment.BottomLeft
					Return Drawing.ContentAlignment.TopLeft
				Case Drawing.ContentAlignment.BottomRight
					Return Drawing.ContentAlignment.BottomLeft
				Case Drawing.ContentAlignment.MiddleCenter
					Return Drawing.ContentAlignment.MiddleCenter
				Case Drawing.ContentAlignment.MiddleLeft
					Return Drawing.ContentAlignment.TopCenter
				Case Drawing.ContentAlignment.MiddleRight
					Return Drawing.ContentAlignment.BottomCenter
				Case Drawing.ContentAlignment.TopCenter
					Return Drawing.ContentAlignment.MiddleRight
				Case Drawing.ContentAlignment.TopLeft
					Return Drawing.ContentAlignment.TopRight
				Case Drawing.ContentAlignment.TopRight
					Return Drawing.ContentAlignment.BottomRight
			End Select
		Else
			Select Case Align
				Case Drawing.ContentAlignment.BottomCenter
					Return Drawing.ContentAlignment.MiddleRight
				Case Drawing.ContentAlignment.BottomLeft
					Return Drawing.ContentAlignment.BottomRight
				Case Drawing.ContentAlignment.BottomRight
					Return Drawing.ContentAlignment.TopRight
				Case Drawing.ContentAlignment.MiddleCenter
					Return Drawing.ContentAlignment.MiddleCenter
				Case Drawing.ContentAlignment.MiddleLeft
					Return Drawing.ContentAlignment.BottomCenter
				Case Drawing.ContentAlignment.MiddleRight
					Return Drawing.ContentAlignment.TopCenter
				Case Drawing.ContentAlignment.TopCenter
					Return Drawing.ContentAlignment.MiddleLeft
				Case Drawing.ContentAlignment.TopLeft
					Return Drawing.ContentAlignment.BottomLeft
				Case Drawing.ContentAlignment.TopRight
					Return Drawing.ContentAlignment.TopLeft
			End Select
		End If
		' Reached for any value other than the nine single ContentAlignment members, such as
		' combined flag values.
		Throw New ArgumentException("RotateAlignment: Die Wertekomination ist unzulässig. DrawMode = " & DrawMode.ToString & ", Align: " & Align.ToString)
	End Function

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		' Clears first, because the bitmap may be smaller than the control when AutoSize is off.
		e.Graphics.Clear(Me.BackColor)
		Me.CreateImage()
		e.Graphics.DrawImage(Me.bmp, New System.Drawing.Point(0, 0))
		MyBase.OnPaint(e)
	End Sub

	''' <summary>
	''' This setter, like the ones below, only stores the value and refreshes. The value takes
	''' effect on the next CreateImage.
	''' </summary>
	<System.ComponentModel.DefaultValue(false)>
	<System.ComponentModel.Description("Aktiviert die automatische Behandlung von Text, der über die Höhe des Steuerelements hinaus geht.")>
	Public Property AutoEllipsis() As Boolean
		Get
			Return Me.mAutoEllipsis
		End Get
		Set(ByVal value As Boolean)
			Me.mAutoEllipsis = value
			Me.Refresh()
		End Set
	End Property

	''' <summary>
	''' The value is kept in mAutoSize and not passed to the base control. CreateImage reads it for
	''' the inner label and for resizing.
	''' </summary>
	<System.ComponentModel.DefaultValue(true)>
	<System.ComponentModel.Description("Aktiviert die automatische Größenanpassung.")>
	Public Overrides Property AutoSize() As Boolean
		Get
			Return Me.mAutoSize
		End Get
		Set(ByVal value As Boolean)
			Me.mAutoSize = value
			Me.Refresh()
		End Set
	End Property

	<System.ComponentModel.Description("Das Bild, das auf dem Steuerelement angezeigt wird.")>
	Public Property Image As Drawing.Image
		Get
			Return mImage
		End Get
		Set(value As Drawing.Image)
			' The reference is stored as it is. A new rotated clone is made from it on every
			' paint.
			mImage = value
			Refresh()
		End Set
	End Property

	<System.ComponentModel.DefaultValue(Drawing.ContentAlignment.MiddleCenter)>
	<System.ComponentModel.Description("Die Ausrichtung des Bildes, das auf dem Steuerelement angezeigt wird.")>
	Public Property ImageAlign As Drawing.ContentAlignment
		Get
			Return Me.mImageAlign
		End Get
		Set(ByVal value As Drawing.ContentAlignment)
			Me.mImageAlign = value
			Me.Refresh()
		End Set
	End Property

	''' <summary>
	''' This hides the base Padding only to add a Refresh. The value itself stays on the base
	''' control, and CreateImage rotates it onto the inner label.
	''' </summary>
	<System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.Padding), "0, 0, 0, 0")>
	<System.ComponentModel.Description("Gibt die Innenabstände des Controls an.")>
	Public Overloads Property Padding As System.Windows.Forms.Padding
		Get
			Return MyBase.Padding
		End Get
		Set(ByVal value As System.Windows.Forms.Padding)
			MyBase.Padding = value
			Me.Refresh()
		End Set
	End Property

	<System.ComponentModel.Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))>
	<System.ComponentModel.SettingsBindable(True)>
	<System.ComponentModel.Browsable(True)>
	<System.ComponentModel.Bindable(True)>
	<System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)>
	<System.ComponentModel.Description("Der dem Steuerelement zugeordnete Text.")>
	Public Overrides Property Text() As String
		Get
			Return MyBase.Text
		End Get
		Set(ByVal value As String)
			MyBase.Text = value
			Me.Refresh()
		End Set
	End Property

	<System.ComponentModel.DefaultValueAttribute(Drawing.ContentAlignment.TopLeft)> _
	<System.ComponentModel.Description("Bestimmt die Position innerhalb des Steuerelements.")> _
	Public Overridable Property TextAlign As Drawing.ContentAlignment
		Get
			Return mTextAlign
		End Get
		Set(ByVal value As Drawing.ContentAlignment)
			mTextAlign = value
			Me.Refresh()
		End Set
	End Property

	<System.ComponentModel.DefaultValueAttribute(DrawMode.BottomUp)> _
	<System.ComponentModel.Description("Legt die Schriftrichtung fest.")> _
	Public Property TextDrawMode As DrawMode
		Get
			Return mTextDrawMode
		End Get
		Set(ByVal value As DrawMode)
			mTextDrawMode = value
			Me.Refresh()
		End Set
	End Property

	<System.ComponentModel.Bindable(False)>
	<System.ComponentModel.Browsable(False)>
	<Obsolete>
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
	<System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
	Public Overrides Property RightToLeft As System.Windows.Forms.RightToLeft
		Get
			Return _RightToLeft
		End Get
		Set(value As System.Windows.Forms.RightToLeft)
			_RightToLeft = value
		End Set
	End Property : Private _RightToLeft As System.Windows.Forms.RightToLeft


End Class
End Namespace
