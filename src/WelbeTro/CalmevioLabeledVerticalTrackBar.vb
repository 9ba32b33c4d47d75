' Vertical slider user control that shows one text label beside each trackbar position, under a
' caption. Setting Labels rebuilds the Label controls through CreateLabels. RecomputePositions
' then sizes the caption, panel and trackbar, measures the label texts and spaces them evenly
' along the track; property setters, Load, Resize and Refresh all go through it. The first entry
' of Labels is drawn at the top and maps to the highest trackbar value, so Index and SelectedLabel
' count in opposite directions. Clicking a label moves the trackbar, each trackbar value change is
' re-raised as IndexChanged, and focus is shown as a rectangle around the whole control.
Imports System.Drawing
Imports System.Windows.Forms

Namespace WelbeTro
<System.ComponentModel.DefaultEvent("IndexChanged")> _
<System.ComponentModel.DefaultProperty("Labels")> _
Public Class CalmevioLabeledVerticalTrackBar
    Inherits System.Windows.Forms.UserControl

    Public Delegate Sub IndexChangedEventHandler(ByVal sender As Object,
                                ByVal e As EventArgs)

    ''' <summary>
    ''' Left keeps the panel at the left edge, places the labels to its right and points the ticks
    ''' BottomRight toward them; Right mirrors this, with the labels on the left and the ticks
    ''' TopLeft.
    ''' </summary>
    Enum SliderPositions
        Left
        Right
    End Enum

#Region "Designer Properties"

    ''' <summary>
    ''' This and the next three scroll and size properties are hidden from the designer and editor.
    ''' They keep their value in a private field only, so the base UserControl setting is never
    ''' changed through them.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Overrides Property AutoScroll As Boolean
        Get
            Return _AutoScroll
        End Get
        Set(value As Boolean)
            _AutoScroll = value
        End Set
    End Property
    Private _AutoScroll As Boolean

    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Overrides Property AutoSize As Boolean
        Get
            Return _Autosize
        End Get
        Set(value As Boolean)
            _Autosize = value
        End Set
    End Property
    Private _Autosize As Boolean

    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Property AutoSizeMode As System.Windows.Forms.AutoSizeMode
        Get
            Return _AutoSizeMode
        End Get
        Set(value As System.Windows.Forms.AutoSizeMode)
            _AutoSizeMode = value
        End Set
    End Property
    Private _AutoSizeMode As System.Windows.Forms.AutoSizeMode

    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Property AutoScrollMargin As System.Drawing.Size
        Get
            Return _AutoScrollMargin
        End Get
        Set(value As System.Drawing.Size)
            _AutoScrollMargin = value
        End Set
    End Property
    Private _AutoScrollMargin As System.Drawing.Size

    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Property AutoScrollMinSize As System.Drawing.Size
        Get
            Return _AutoScrollMinSize
        End Get
        Set(value As System.Drawing.Size)
            _AutoScrollMinSize = value
        End Set
    End Property
    Private _AutoScrollMinSize As System.Drawing.Size

    ''' <summary>
    ''' Any change re-runs the layout, because panel placement, tick side and label left edges all
    ''' depend on it.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(SliderPositions), "Left")>
    Public Property SliderPosition As SliderPositions
        Get
            Return _SliderPosition
        End Get
        Set(value As SliderPositions)
            _SliderPosition = value
            RecomputePositions()
        End Set
    End Property
    Private _SliderPosition As SliderPositions = SliderPositions.Left

    Public Property Caption As String
        Get
            Return lbHeadline.Text
        End Get
        Set(value As String)
            lbHeadline.Text = value
            ' Only the headline is repainted; a caption change does not re-run the layout, even
            ' though the panel top depends on the headline height.
            lbHeadline.Refresh()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(HorizontalAlignment), "Left")>
    Public Property CaptionAlign As HorizontalAlignment
        Get
            ' Alignments other than the three top ones, which the setter never produces, read back
            ' as Left.
            Select Case lbHeadline.TextAlign
                Case ContentAlignment.TopLeft : Return HorizontalAlignment.Left
                Case ContentAlignment.TopCenter : Return HorizontalAlignment.Center
                Case ContentAlignment.TopRight : Return HorizontalAlignment.Right
                Case Else : Return HorizontalAlignment.Left
            End Select
        End Get
        Set(value As HorizontalAlignment)
            Select Case value
                Case HorizontalAlignment.Left : lbHeadline.TextAlign = ContentAlignment.TopLeft
                Case HorizontalAlignment.Center : lbHeadline.TextAlign = ContentAlignment.TopCenter
                Case HorizontalAlignment.Right : lbHeadline.TextAlign = ContentAlignment.TopRight
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The headline height feeds the panel top and the label tops, so a font change re-runs the
    ''' layout.
    ''' </summary>
    Public Property CaptionFont As System.Drawing.Font
        Get
            Return lbHeadline.Font
        End Get
        Set(value As System.Drawing.Font)
            lbHeadline.Font = value
            RecomputePositions()
        End Set
    End Property

    Public Overrides Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(value As Font)
            MyBase.Font = value
            RecomputePositions()
        End Set
    End Property

    Public Property Labels As String()
        Get
            Return _Labels
        End Get
        Set(value As String())
            ' The new array replaces the Label controls first, and only then is the layout
            ' recomputed, because placement skips any entry that has no Label control.
            _Labels = value
            CreateLabels()
            RecomputePositions()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(HorizontalAlignment), "Left")>
    Public Property LabelAlign As HorizontalAlignment
        Get
            Return _LabelAlign
        End Get
        Set(value As HorizontalAlignment)
            _LabelAlign = value
            RecomputePositions()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Reads the live trackbar value, but the setter first remembers the unclamped request. For
    ''' example, with three labels, Index = 5 stores 5 and sets the value 2; if Labels later gets
    ''' six entries, CreateLabels re-applies 5 against the new maximum.
    ''' </summary>
    Public Property Index As Integer
        Get
            Return TrackBar1.Value
        End Get
        Set(value As Integer)
            _WantedIndex = value
            If value > TrackBar1.Maximum Then
                value = TrackBar1.Maximum
            End If
            If value < TrackBar1.Minimum Then
                value = TrackBar1.Minimum
            End If
            TrackBar1.Value = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property SelectedLabel As String
        Get
            ' Value v maps to _Labels(Length - 1 - v). With the default {"100", "10", "1"}, value
            ' 2 gives "100" and value 0 gives "1"; out-of-range values fall back to the nearest
            ' end, and an empty array gives Nothing.
            If _Labels.Length = 0 Then Return Nothing
            If TrackBar1.Value >= _Labels.Length Then
                Return _Labels(_Labels.Length - 1)
            ElseIf TrackBar1.Value < 0 Then
                Return _Labels(0)
            Else
                Return _Labels(_Labels.Length - 1 - TrackBar1.Value)
            End If
        End Get
    End Property

    Public Event IndexChanged As IndexChangedEventHandler
    ''' <summary>
    ''' Index 0 is drawn at the top of the track.
    ''' </summary>
    Private _Labels() As String = {"100", "10", "1"}
    Private _LabelAlign As HorizontalAlignment = HorizontalAlignment.Left

    Private _WantedIndex As Integer
    Private _LabelControls As New List(Of Label)

#Region "Helper"
    ''' <summary>
    ''' Disposes and detaches the previous Label controls, then adds one per entry. The starting
    ''' Left and Top are provisional, since both callers run RecomputePositions right after.
    ''' </summary>
    Private Sub CreateLabels()
        ' Delete old labels
        For Each l As Label In _LabelControls
            l.Dispose()
            Me.Controls.Remove(l)
        Next
        _LabelControls.Clear()
        ' Generate new ones
        For i As Integer = 0 To Labels.Length - 1
            Dim label As New Label With {.AutoSize = False,
                    .Left = 28,
                    .Top = i * 15 + 15,
                    .Text = _Labels(i)}
            Me.Controls.Add(label)
            ' Raised above sibling controls so a label is not hidden where it overlaps them.
            label.BringToFront()
            _LabelControls.Add(label)
            AddHandler label.Click, AddressOf Label_Click
        Next
        ' The maximum must be set before Index is re-applied, so the remembered value is clamped
        ' to the new range.
        TrackBar1.Maximum = _Labels.Length - 1
        Me.Index = _WantedIndex
    End Sub

    ''' <summary>
    ''' Lays out the caption, panel, trackbar and labels from the current size, border style, fonts
    ''' and SliderPosition.
    ''' </summary>
    Private Sub RecomputePositions()
        Dim boxThickness As Integer = 0
        If Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle Then
            boxThickness = 1
        ElseIf Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D Then
            boxThickness = 2
        End If


        ' The border width is taken off both sides.
        lbHeadline.Width = Me.Width - 2 - (boxThickness * 2)

        ' Panel
        Panel1.Top = lbHeadline.Top + lbHeadline.Height
        Panel1.Height = Me.Height - Panel1.Top - 1 - (boxThickness * 2)

        ' Each label gets one step, so n labels give the values 0 to n-1.
        TrackBar1.Maximum = Labels.Length - 1
        TrackBar1.Height = Panel1.Height + 2

        ' Left, Right
        If SliderPosition = SliderPositions.Left Then
            Panel1.Left = 2
            Panel1.Width = TrackBar1.Width - 2
            TrackBar1.TickStyle = System.Windows.Forms.TickStyle.BottomRight
        Else
            ' This first width is needed because the next line computes Left from Panel1.Width;
            ' the width is then narrowed again.
            Panel1.Width = TrackBar1.Width - 2
            Panel1.Left = Me.Width - Panel1.Width + 11 - boxThickness
            Panel1.Width = TrackBar1.Width - 16
            TrackBar1.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        End If

        ' Determine bounding box
        Dim max_width As Single = 0
        Dim max_height As Single = 0
        Dim g As Graphics = Me.CreateGraphics
        For Each s As String In _Labels
            ' One extra "0" is measured with each text as width padding, and the box is then
            ' adjusted by -4 in width and +8 in height. The largest result sizes every label.
            Dim sz As SizeF = g.MeasureString(s + "0", Me.Font)
            If sz.Width > max_width Then max_width = sz.Width
            If sz.Height > max_height Then max_height = sz.Height

        Next
        g.Dispose()
        max_width -= 4
        max_height += 8

        ' Compute free space
        ' A single label takes the whole height as its step, so the division never gives infinity.
        Dim offset As Single = CSng(TrackBar1.Height - 13 - 14) / Math.Max(Labels.Length - 1, 1)
        ' A label is never taller than the gap between two ticks, so neighbouring labels do not
        ' overlap.
        If max_height > offset Then max_height = offset

        ' Place the labels ...
        For i As Integer = 0 To Labels.Length - 1
            ' Before Load, or before labels are created, there can be fewer Label controls than
            ' entries; those entries are skipped.
            If i >= _LabelControls.Count Then Exit For
            Dim label As Label = _LabelControls(i)
            label.AutoSize = False
            label.Font = Me.Font
            label.ForeColor = Me.ForeColor
            ' The tag holds the trackbar value for this row, so the top row gets the highest
            ' value.
            label.Tag = Labels.Length - 1 - i
            label.Width = max_width
            label.Height = max_height
            label.BackColor = Me.BackColor
            label.Text = _Labels(i)

            If SliderPosition = SliderPositions.Left Then
                label.Left = 26 + boxThickness
            Else
                label.Left = Me.Width - 31 - max_width
            End If
            ' Centres the label on its tick. For example, with a 127-pixel trackbar and three
            ' labels, offset = (127 - 27) / 2 = 50, so the centres sit at 13, 63 and 113 pixels
            ' below the headline height.
            label.Top = 13 + lbHeadline.Height + (i * offset) - label.Height / 2

            Select Case _LabelAlign
                Case HorizontalAlignment.Left : label.TextAlign = ContentAlignment.MiddleLeft
                Case HorizontalAlignment.Center : label.TextAlign = ContentAlignment.MiddleCenter
                Case HorizontalAlignment.Right : label.TextAlign = ContentAlignment.MiddleRight
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Recomputing before repainting lets a plain Refresh also clear the focus rectangle once focus
    ''' is gone.
    ''' </summary>
    Public Overrides Sub Refresh()
        RecomputePositions()
        MyBase.Refresh()
    End Sub

    Private Sub TrackBar1GotFocusHandler(sender As Object, e As System.EventArgs) Handles TrackBar1.GotFocus
        ' Draws straight onto the control's window when focus arrives; the Paint handler redraws
        ' it on later repaints while the trackbar stays focused.
        Using g As Graphics = Graphics.FromHwnd(Me.Handle)
            ControlPaint.DrawFocusRectangle(g, Me.ClientRectangle)
        End Using
    End Sub

    Private Sub TrackBar1LostFocusHandler(sender As Object, e As System.EventArgs) Handles TrackBar1.LostFocus
        Refresh()
    End Sub

    Private Sub TrackBar1ValueChangedHandler(sender As Object, e As System.EventArgs) Handles TrackBar1.ValueChanged
        ' The trackbar, not this control, is passed on as sender.
        RaiseEvent IndexChanged(sender, e)
    End Sub
    Private Sub Label_Click(sender As Object, e As EventArgs)
        Dim label As Label = DirectCast(sender, Label)
        ' Setting the value from the tag raises ValueChanged, and through it IndexChanged.
        TrackBar1.Value = CInt(label.Tag)
        Me.Focus()
    End Sub
#End Region

    ''' <summary>
    ''' Labels must exist before placement, because RecomputePositions skips entries that have no
    ''' Label control.
    ''' </summary>
    Private Sub ControlLoadHandler(sender As Object, e As System.EventArgs) Handles Me.Load
        CreateLabels()
        RecomputePositions()
    End Sub

    Private Sub ControlResizeHandler(sender As Object, e As System.EventArgs) Handles Me.Resize
        RecomputePositions()
    End Sub

    Private Sub ControlPaintHandler(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If TrackBar1.Focused Then
            ControlPaint.DrawFocusRectangle(e.Graphics,
                                        Me.ClientRectangle)
        End If
    End Sub

    ''' <summary>
    ''' The labels take their colours from the control once at layout time; these two handlers keep
    ''' them in step with later colour changes.
    ''' </summary>
    Private Sub ControlBackColorChangedHandler(sender As Object, e As System.EventArgs) Handles Me.BackColorChanged
        For Each c As Label In _LabelControls
            c.BackColor = Me.BackColor
        Next
    End Sub

    Private Sub ControlForeColorChangedHandler(sender As Object, e As EventArgs) Handles Me.ForeColorChanged
        For Each c As Label In _LabelControls
            c.ForeColor = Me.ForeColor
        Next
    End Sub


End Class
End Namespace
