<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Puts controls on a shown form, as a program does, and clicks and draws them.</summary>
Friend Module Ui
    ''' <summary>
    ''' InvokeOnClick is protected, so a Form subclass is needed to raise Click on some other
    ''' control.
    ''' </summary>
    Private Class Host
        Inherits Form
        Sub ClickOn(c As Control)
            InvokeOnClick(c, EventArgs.Empty)
        End Sub
    End Class
    Private ReadOnly Clicker As New Host

    Function Shown(Of T As Control)(ctl As T) As T
        ' Each control gets its own new, shown form.
        Dim f As New Form With {.Size = New Size(600, 400)}
        f.Controls.Add(ctl)
        f.Show()
        ' Pending window messages are handled so the control is created and laid out before the
        ' test reads it.
        Application.DoEvents()
        Return ctl
    End Function

    Sub ClickOn(c As Control)
        Clicker.ClickOn(c)
    End Sub

    Function Drawn(c As Control) As Bitmap
        Dim bmp As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(bmp, New Rectangle(0, 0, c.Width, c.Height))
        Return bmp
    End Function
End Module
