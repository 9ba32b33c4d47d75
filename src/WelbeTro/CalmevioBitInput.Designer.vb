Namespace WelbeTro
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalmevioBitInput
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CalmevioBitInput))
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "CheckedBlue.png")
        Me.ImageList.Images.SetKeyName(1, "CheckedRed.png")
        Me.ImageList.Images.SetKeyName(2, "Unchecked.png")
        Me.ImageList.Images.SetKeyName(3, "DisabledChecked.png")
        Me.ImageList.Images.SetKeyName(4, "DisabledUnchecked.png")
        Me.ImageList.Images.SetKeyName(5, "MouseOverChecked.png")
        Me.ImageList.Images.SetKeyName(6, "MouseOverUnchecked.png")
        Me.ImageList.Images.SetKeyName(7, "MouseOverCheckedRed.png")
        Me.ImageList.Images.SetKeyName(8, "MouseOverUncheckedRed.png")
        '
        'CalmevioBitInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "CalmevioBitInput"
        Me.Size = New System.Drawing.Size(12, 12)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImageList As ImageList
End Class
End Namespace
