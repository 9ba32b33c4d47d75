''' <summary>
''' The library's example: one form with each control of WelbeTro and a button that opens MsgBoxEx.
''' </summary>
Public Class ExampleForm
    Inherits Form

    Private WithEvents Plot As New CalmevioScaledPictureBox With {.Location = New Point(10, 10), .Size = New Size(200, 100), .ScaledSize = New SizeF(100, 100)}
    Private WithEvents ShowBox As New Button With {.Location = New Point(10, 330), .Width = 120, .Text = "MsgBoxEx"}

    Public Sub New()
        Text = "Example"
        ClientSize = New Size(560, 370)
        Dim panel As New CalmevioExtendedPanel With {.Location = New Point(220, 10), .Size = New Size(160, 100), .ShapeCurvature = 15,
            .ShapeBackColor = Color.LightSteelBlue, .ShapeBackColor2 = Color.White, .ShapeGradientMode = CalmevioExtendedPanel.LinearGradientMode.Vertical, .Text = "Panel"}
        Dim bits As New CalmevioBitInputArray With {.Location = New Point(10, 120), .Length = 16, .BorderStyle = BorderStyle.FixedSingle}
        ' Sixteen bits show &HA5C3 as 1010 0101 1100 0011, with the first bit as the most
        ' significant bit, as BitInputArrayTests checks.
        bits.Value64 = &HA5C3UL
        Dim led As New CalmevioLED With {.Location = New Point(10, 150), .LedColor = CalmevioLED.LedColors.Green, .LedSize = CalmevioLED.Sizes.Medium_32x32}
        Dim bit As New CalmevioBitInput With {.Location = New Point(60, 160), .Checked = True, .BorderStyle = BorderStyle.FixedSingle}
        Dim track As New CalmevioLabeledVerticalTrackBar With {.Location = New Point(390, 10), .Caption = "Range", .Labels = {"100", "10", "1", "0.1"}}
        Dim gauge As New CalmevioVerticalGauge With {.Location = New Point(460, 10), .Value = 70, .BarFillStyle = CalmevioVerticalGauge.BarFillStyles.TriColor}
        Dim label As New CalmevioVerticalLabel With {.Location = New Point(300, 120), .Text = "Vertical label"}
        ' Only Plot and ShowBox are fields, because their events need WithEvents handlers. The
        ' other controls are reached only as children of the form.
        Controls.AddRange({Plot, panel, bits, led, bit, track, gauge, label, ShowBox})
    End Sub

    ''' <summary>
    ''' This handler runs each time the plot paints, so the three shapes are drawn again on every
    ''' repaint rather than kept.
    ''' </summary>
    Private Sub Plot_Paint(sender As Object, e As PaintEventArgs) Handles Plot.Paint
        ' Coordinates are Single values. The rectangle and ellipse also take an ObjectAlignment of
        ' Center for their given point.
        Plot.DrawLine(Pens.Blue, 0.0F, 0.0F, 100.0F, 100.0F)
        Plot.DrawRectangle(Pens.Red, 50.0F, 50.0F, 20.0F, 20.0F, CalmevioScaledPictureBox.ObjectAlignment.Center)
        Plot.FillEllipse(Brushes.Green, 25.0F, 75.0F, 10.0F, 10.0F, CalmevioScaledPictureBox.ObjectAlignment.Center)
    End Sub

    Private Sub ShowBox_Click(sender As Object, e As EventArgs) Handles ShowBox.Click
        ' The result is ignored. The call only shows the Information icon, the OkCancel buttons
        ' and the copy button.
        MsgBoxEx("Hello from the example.", CalmevioExtendedMsgBox.MsgTypes.Information, "Example", CalmevioExtendedMsgBox.ButtonList.OkCancel, ShowCopyButton:=True)
    End Sub

    Public Shared Sub Main()
        ' Application.Run shows the form and runs the message loop until the form is closed.
        Application.Run(New ExampleForm())
    End Sub
End Class
