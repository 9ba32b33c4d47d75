Namespace GalroNex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InternalMsgBoxEx
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InternalMsgBoxEx))
        Me.Button3 = New System.Windows.Forms.Button()
        Me.lblIcon = New System.Windows.Forms.Label()
        Me.Icons32 = New System.Windows.Forms.ImageList(Me.components)
        Me.Icons64 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblCopyMsg = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblTest = New System.Windows.Forms.Label()
        Me.PanelMsg = New System.Windows.Forms.Panel()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.PanelMsg.SuspendLayout()
        Me.PanelButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(280, 3)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 3
        Me.Button3.Tag = ""
        Me.Button3.Text = "Wiederholen"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'lblIcon
        '
        Me.lblIcon.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblIcon.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblIcon.ImageIndex = 0
        Me.lblIcon.ImageList = Me.Icons32
        Me.lblIcon.Location = New System.Drawing.Point(0, 0)
        Me.lblIcon.Name = "lblIcon"
        Me.lblIcon.Size = New System.Drawing.Size(68, 68)
        Me.lblIcon.TabIndex = 4
        '
        'Icons32
        '
        Me.Icons32.ImageStream = CType(resources.GetObject("Icons32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icons32.TransparentColor = System.Drawing.Color.Transparent
        Me.Icons32.Images.SetKeyName(0, "info.png")
        Me.Icons32.Images.SetKeyName(1, "important.png")
        Me.Icons32.Images.SetKeyName(2, "warning.png")
        Me.Icons32.Images.SetKeyName(3, "error.png")
        Me.Icons32.Images.SetKeyName(4, "question.png")
        '
        'Icons64
        '
        Me.Icons64.ImageStream = CType(resources.GetObject("Icons64.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icons64.TransparentColor = System.Drawing.Color.Transparent
        Me.Icons64.Images.SetKeyName(0, "info.png")
        Me.Icons64.Images.SetKeyName(1, "important.png")
        Me.Icons64.Images.SetKeyName(2, "warning.png")
        Me.Icons64.Images.SetKeyName(3, "error.png")
        Me.Icons64.Images.SetKeyName(4, "question.png")
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMsg.Location = New System.Drawing.Point(68, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(290, 68)
        Me.lblMsg.TabIndex = 5
        Me.lblMsg.Text = "lblMsg"
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(118, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Tag = ""
        Me.Button1.Text = "&Ja"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(199, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Tag = ""
        Me.Button2.Text = "&Nein"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'cmdCopy
        '
        Me.cmdCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopy.Location = New System.Drawing.Point(3, 3)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(60, 32)
        Me.cmdCopy.TabIndex = 0
        Me.cmdCopy.Text = "Nachricht kopieren"
        Me.ToolTip.SetToolTip(Me.cmdCopy, "Inhalt der Meldung in die" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Zwischenablage kopieren")
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'lblCopyMsg
        '
        Me.lblCopyMsg.AutoSize = True
        Me.lblCopyMsg.Location = New System.Drawing.Point(3, 13)
        Me.lblCopyMsg.Name = "lblCopyMsg"
        Me.lblCopyMsg.Size = New System.Drawing.Size(88, 13)
        Me.lblCopyMsg.TabIndex = 8
        Me.lblCopyMsg.Text = "Nachricht kopiert"
        Me.lblCopyMsg.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lblTest
        '
        Me.lblTest.AutoSize = True
        Me.lblTest.BackColor = System.Drawing.Color.Yellow
        Me.lblTest.Location = New System.Drawing.Point(68, 0)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.Size = New System.Drawing.Size(38, 13)
        Me.lblTest.TabIndex = 9
        Me.lblTest.Text = "lblTest"
        Me.lblTest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTest.Visible = False
        '
        'PanelMsg
        '
        Me.PanelMsg.Controls.Add(Me.lblTest)
        Me.PanelMsg.Controls.Add(Me.lblMsg)
        Me.PanelMsg.Controls.Add(Me.lblIcon)
        Me.PanelMsg.Location = New System.Drawing.Point(0, 0)
        Me.PanelMsg.Name = "PanelMsg"
        Me.PanelMsg.Size = New System.Drawing.Size(358, 68)
        Me.PanelMsg.TabIndex = 10
        '
        'PanelButtons
        '
        Me.PanelButtons.Controls.Add(Me.lblCopyMsg)
        Me.PanelButtons.Controls.Add(Me.Button2)
        Me.PanelButtons.Controls.Add(Me.Button3)
        Me.PanelButtons.Controls.Add(Me.cmdCopy)
        Me.PanelButtons.Controls.Add(Me.Button1)
        Me.PanelButtons.Location = New System.Drawing.Point(0, 69)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.Size = New System.Drawing.Size(358, 38)
        Me.PanelButtons.TabIndex = 11
        '
        'InternalMsgBoxEx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(358, 107)
        Me.Controls.Add(Me.PanelButtons)
        Me.Controls.Add(Me.PanelMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InternalMsgBoxEx"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.PanelMsg.ResumeLayout(False)
        Me.PanelMsg.PerformLayout()
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents lblIcon As System.Windows.Forms.Label
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Icons64 As System.Windows.Forms.ImageList
    Friend WithEvents Icons32 As System.Windows.Forms.ImageList
    Friend WithEvents lblCopyMsg As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblTest As System.Windows.Forms.Label
    Friend WithEvents PanelMsg As System.Windows.Forms.Panel
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
End Class
End Namespace
