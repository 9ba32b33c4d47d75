''' <summary>
''' Checks the labelled vertical track bar through its child Label controls, found by their text. A
''' click on a label selects it. Index counts from the bottom label, so with n labels the selected
''' label is Labels(n - 1 - Index). An out-of-range index is clamped, but the wanted value is kept
''' and comes back when the labels allow it. Alignment, slider side and colours are passed on to the
''' labels.
''' </summary>
Public Class TrackBarTests
    Private Shared Function LabelOf(bar As CalmevioLabeledVerticalTrackBar, text As String) As Label
        ' Single throws unless exactly one label matches, and a label whose text equals the
        ' caption is skipped.
        Return bar.Controls.OfType(Of Label)().Single(Function(l) l.Text = text AndAlso l.Text <> bar.Caption)
    End Function

    <Fact>
    Public Sub AClickOnALabelSelectsIt()
        Dim bar = Shown(New CalmevioLabeledVerticalTrackBar With {.Caption = "Range", .Labels = {"a", "b", "c", "d"}})
        Dim changes = 0
        AddHandler bar.IndexChanged, Sub() changes += 1
        ClickOn(LabelOf(bar, "b"))
        ' Among four labels "b" is second from the top, so its index is 4 - 1 - 1 = 2.
        Assert.Equal(2, bar.Index)
        Assert.Equal("b", bar.SelectedLabel)
        Assert.Equal(1, changes)
        Assert.True(LabelOf(bar, "a").Top < LabelOf(bar, "d").Top)
    End Sub

    <Fact>
    Public Sub TheIndexIsClampedAndTheWantedIndexIsKept()
        Dim bar = Shown(New CalmevioLabeledVerticalTrackBar With {.Labels = {"a", "b", "c"}})
        bar.Index = 5
        ' Index 5 is clamped to the last index, 2, which is the top label "a".
        Assert.Equal(2, bar.Index)
        Assert.Equal("a", bar.SelectedLabel)
        bar.Labels = {"1", "2", "3", "4", "5", "6", "7", "8"}
        ' With eight labels the kept index of 5 fits again and selects Labels(8 - 1 - 5) = "3".
        Assert.Equal(5, bar.Index)
        Assert.Equal("3", bar.SelectedLabel)
        bar.Index = -1
        Assert.Equal(0, bar.Index)
        Assert.Equal("8", bar.SelectedLabel)
        bar.Labels = {"only"}
        Assert.Equal("only", bar.SelectedLabel)
    End Sub

    <Fact>
    Public Sub AlignmentsAndSliderPositionPlaceTheLabels()
        Dim bar = Shown(New CalmevioLabeledVerticalTrackBar With {.LabelAlign = HorizontalAlignment.Right, .CaptionAlign = HorizontalAlignment.Center})
        Assert.Equal(HorizontalAlignment.Center, bar.CaptionAlign)
        ' A right label alignment becomes MiddleRight on each label; "10" is one of the default
        ' labels.
        Assert.Equal(ContentAlignment.MiddleRight, LabelOf(bar, "10").TextAlign)
        Dim left = LabelOf(bar, "10").Left
        bar.SliderPosition = CalmevioLabeledVerticalTrackBar.SliderPositions.Right
        Assert.True(LabelOf(bar, "10").Left < left)
        ' Moving the slider to the right shifts the labels left and keeps them at least 20 pixels
        ' from the right edge.
        Assert.True(LabelOf(bar, "10").Right < bar.Width - 20)
    End Sub

    <Fact>
    Public Sub LabelsFollowTheControlsColours()
        Dim bar = Shown(New CalmevioLabeledVerticalTrackBar())
        bar.BackColor = Color.Red
        bar.ForeColor = Color.Blue
        Dim labels = {"100", "10", "1"}.Select(Function(t) LabelOf(bar, t)).ToList()
        ' Colours set on the bar after it is shown are copied to every label.
        Assert.All(labels, Sub(l) Assert.Equal(Color.Red, l.BackColor))
        Assert.All(labels, Sub(l) Assert.Equal(Color.Blue, l.ForeColor))
    End Sub
End Class
