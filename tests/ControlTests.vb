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
