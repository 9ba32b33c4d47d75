Namespace WelbeTro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalmevioVerticalLabel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.lblDummy = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'lblDummy
		'
		Me.lblDummy.Location = New System.Drawing.Point(0, 0)
		Me.lblDummy.Name = "lblDummy"
		Me.lblDummy.Size = New System.Drawing.Size(58, 26)
		Me.lblDummy.TabIndex = 0
		Me.lblDummy.Text = "lblDummy"
		Me.lblDummy.Visible = False
		'
		'VerticalLabel
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.Controls.Add(Me.lblDummy)
		Me.Name = "VerticalLabel"
		Me.Size = New System.Drawing.Size(153, 26)
		Me.ResumeLayout(False)

	End Sub
	Private WithEvents lblDummy As System.Windows.Forms.Label

End Class
End Namespace
