<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ControlTests

    ''' <summary>Shows the control on a form, so that it gets a handle and its Load runs.</summary>
    Friend Shared Function Shown(Of T As Control)(ctl As T) As T
        Dim f As New Form With {.Size = New Size(600, 400)}
        f.Controls.Add(ctl)
        f.Show()
        Application.DoEvents()
        Return ctl
    End Function

    <Fact>
    Public Sub EachControlIsBuiltOnAShownForm()
        Dim all As Control() = {New CalmevioBitInput(), New CalmevioBitInputArray(), New CalmevioExtendedPanel(),
            New CalmevioLED(), New CalmevioLabeledVerticalTrackBar(), New CalmevioScaledPictureBox(),
            New CalmevioVerticalGauge(), New CalmevioVerticalLabel()}
        For Each c In all
            Shown(c)
            Assert.True(c.IsHandleCreated, c.GetType().Name)
            c.FindForm().Close()
        Next
        Dim box As New CalmevioExtendedMsgBox("x")
        Assert.Equal("x", box.Prompt)
    End Sub
End Class

Public Class ScaledPictureBoxTests
    <Fact>
    Public Sub ExtendModeGrowsTheScaledSizeWithTheControl()
        Dim box As New CalmevioScaledPictureBox With {.Size = New Size(200, 100)}
        box.ScalingMode = CalmevioScaledPictureBox.ScalingModes.Extend
        Dim changes = 0
        AddHandler box.ScaleChanged, Sub() changes += 1
        box.Size = New Size(400, 100)
        Assert.Equal(New SizeF(2000, 1000), box.ScaledSize)
        Assert.Equal(1, changes)
    End Sub
End Class

Public Class TrackBarTests
    <Fact>
    Public Sub LabelsFollowTheControlsColours()
        Dim bar = ControlTests.Shown(New CalmevioLabeledVerticalTrackBar())
        bar.BackColor = Color.Red
        bar.ForeColor = Color.Blue
        Dim labels = bar.Controls.OfType(Of Label)().Where(Function(l) l.Text <> bar.Caption).ToList()
        Assert.Equal(3, labels.Count)
        Assert.All(labels, Sub(l) Assert.Equal(Color.Red, l.BackColor))
        Assert.All(labels, Sub(l) Assert.Equal(Color.Blue, l.ForeColor))
        bar.FindForm().Close()
    End Sub
End Class
