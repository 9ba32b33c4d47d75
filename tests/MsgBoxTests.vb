Imports Box = GalroNex.CalmevioExtendedMsgBox
Imports MsgTypes = GalroNex.CalmevioExtendedMsgBox.MsgTypes
Imports ButtonList = GalroNex.CalmevioExtendedMsgBox.ButtonList
Imports Style = GalroNex.CalmevioExtendedMsgBox.MsgBoxExStyle

Public Class MsgBoxTests
    ''' <summary>A caller's subclass reaches the inner form through MsgBoxExForm.</summary>
    Private Class InspectedBox
        Inherits CalmevioExtendedMsgBox
        ''' <summary>
        ''' The base constructor builds the box's form, so Form can be inspected without ShowDialog.
        ''' </summary>
        Sub New(prompt As String, Optional type As MsgTypes = MsgTypes.Information)
            MyBase.New(prompt, type)
        End Sub
        ReadOnly Property Form As Form
            Get
                ' MsgBoxExForm is reachable only from a subclass, which is why InspectedBox
                ' exists.
                Return MsgBoxExForm
            End Get
        End Property
    End Class

    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
        ' The search includes child controls and takes the first match. A missing name fails with
        ' an index error.
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Function IconKey(f As Form) As String
        Dim icon = Find(Of Label)(f, "lblIcon")
        ' The icon is identified by its image list key, for example question.png.
        Return icon.ImageList.Images.Keys(icon.ImageIndex)
    End Function

    ''' <summary>
    ''' Runs the action once on the open message box while ShowDialog waits, as a user would; the
    ''' action closes the box. A failing action closes it too, and its exception is thrown here.
    ''' </summary>
    Private Shared Function WhileShown(show As Func(Of DialogResult), action As Action(Of Form)) As DialogResult
        ' The timer's Tick runs inside ShowDialog's modal loop, 50 ms after the box opens.
        Dim timer As New Timer With {.Interval = 50}
        Dim failure As Exception = Nothing
        AddHandler timer.Tick, Sub()
                                   ' The timer stops first, so the action runs once.
                                   timer.Stop()
                                   ' The message box is taken as the most recently opened form.
                                   Dim f = Application.OpenForms.OfType(Of Form)().Last()
                                   Try
                                       action(f)
                                   Catch ex As Exception
                                       failure = ex
                                       ' Closing the form lets ShowDialog return, so the exception
                                       ' can be rethrown below instead of the test hanging.
                                       f.Close()
                                   End Try
                               End Sub
        timer.Start()
        ' This call blocks until the action, or a failure, closes the box.
        Dim result = show()
        ' The failure is wrapped with "While shown" and kept as its inner exception.
        If failure IsNot Nothing Then Throw New Exception("While shown", failure)
        Return result
    End Function

    Private Shared Sub Click(f As Form, name As String)
        ' PerformClick goes through the button's normal click, which sets the result as a user
        ' click would.
        Find(Of Button)(f, name).PerformClick()
    End Sub

    <Fact>
    Public Sub TheBoxShowsPromptCaptionAndIconAndReturnsTheClickedButtonsResult()
        Dim caption = "", prompt = "", icon = ""
        Dim result = WhileShown(Function() MsgBoxEx("Proceed?", MsgTypes.Question, "Title", ButtonList.YesNo),
                                Sub(f)
                                    caption = f.Text
                                    prompt = Find(Of Label)(f, "lblMsg").Text
                                    icon = IconKey(f)
                                    ' In YesNo, Button2 is No, the result checked below.
                                    Click(f, "Button2")
                                End Sub)
        Assert.Equal(DialogResult.No, result)
        Assert.Equal({"Title", "Proceed?", "question.png"}, {caption, prompt, icon})
    End Sub

    <Fact>
    Public Sub EachButtonSetReturnsItsResults()
        Dim sets = {(ButtonList.OkOnly, {DialogResult.OK}),
                    (ButtonList.OkCancel, {DialogResult.OK, DialogResult.Cancel}),
                    (ButtonList.AbortRetryIgnore, {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}),
                    (ButtonList.RetryCancel, {DialogResult.Retry, DialogResult.Cancel}),
                    (ButtonList.YesNo, {DialogResult.Yes, DialogResult.No}),
                    (ButtonList.YesNoCancel, {DialogResult.Yes, DialogResult.No, DialogResult.Cancel})}
        For Each buttonSet In sets
            For i = 1 To buttonSet.Item2.Length
                ' Each button of each set gets its own fresh box, because a box is closed by the
                ' click.
                Dim visible = 0, button = "Button" & i
                Dim box As New Box("x", Buttons:=buttonSet.Item1)
                Dim result = WhileShown(AddressOf box.ShowDialog,
                                        Sub(f)
                                            ' All three buttons always exist. Only as many as the
                                            ' set holds may be visible.
                                            visible = {"Button1", "Button2", "Button3"}.Count(Function(b) Find(Of Button)(f, b).Visible)
                                            Click(f, button)
                                        End Sub)
                ' The Nth button returns the set's Nth result.
                Assert.Equal(buttonSet.Item2(i - 1), result)
                Assert.Equal(buttonSet.Item2.Length, visible)
            Next
        Next
    End Sub

    <Fact>
    Public Sub TheDefaultButtonHasTheFocusAndAbortGivesCancel()
        ' A default of Button3 on a two-button YesNo box is expected to put the focus on Button1.
        For Each pair In {(Box.DefaultButtons.Button2, "Button2"), (Box.DefaultButtons.Button3, "Button1")}
            Dim focused = ""
            Dim box As New Box("x", Buttons:=ButtonList.YesNo, DefaultButton:=pair.Item1)
            Dim result = WhileShown(AddressOf box.ShowDialog,
                                    Sub(f)
                                        focused = f.ActiveControl.Name
                                        ' Abort closes the box, and the result checked below is
                                        ' Cancel.
                                        box.Abort()
                                    End Sub)
            Assert.Equal(pair.Item2, focused)
            Assert.Equal(DialogResult.Cancel, result)
        Next
    End Sub

    <Fact>
    Public Sub TheCopyButtonPutsThePromptOnTheClipboardAndSaysSoForOneSecond()
        Dim box As New Box("Copy me", ShowCopyButton:=True)
        Dim copied As Label = Nothing, copy As Button = Nothing
        Dim whileCopied = (False, False), afterASecond = (False, False)
        WhileShown(AddressOf box.ShowDialog,
                   Sub(f)
                       copied = Find(Of Label)(f, "lblCopyMsg")
                       copy = Find(Of Button)(f, "cmdCopy")
                       ' A click on cmdCopy copies the prompt and swaps the copy button for a
                       ' message label.
                       copy.PerformClick()
                       whileCopied = (copied.Visible, copy.Visible)
                       ' The second timer fires after 1.3 seconds, past the one second for which
                       ' the message shows, and then closes the box.
                       Dim shut As New Timer With {.Interval = 1300}
                       AddHandler shut.Tick, Sub()
                                                 shut.Stop()
                                                 afterASecond = (copied.Visible, copy.Visible)
                                                 box.Abort()
                                             End Sub
                       shut.Start()
                   End Sub)
        ' The clipboard holds exactly the prompt text.
        Assert.Equal("Copy me", Clipboard.GetText())
        Assert.Equal((True, False), whileCopied)
        ' The confirmation text is fixed in German.
        Assert.Equal("Nachricht kopiert", copied.Text)
        ' After the second, the label hides and the copy button returns.
        Assert.Equal((False, True), afterASecond)
    End Sub

    <Fact>
    Public Sub F1RaisesHelpButtonClickedAndButtonsAreRefusedWhileShown()
        Dim box As New Box("x", ShowHelpButton:=True)
        Dim senders As New List(Of Object)
        AddHandler box.HelpButtonClicked, Sub(sender, e) senders.Add(sender)
        Dim refused As Exception = Nothing
        WhileShown(AddressOf box.ShowDialog,
                   Sub(f)
                       Dim focused = f.ActiveControl
                       ' &H100 is WM_KEYDOWN, carrying F1 as its key code.
                       Dim keyDown = Message.Create(focused.Handle, &H100, New IntPtr(Keys.F1), IntPtr.Zero)
                       ' The key-down message goes straight to the focused control's window
                       ' target, as a real key press would.
                       focused.WindowTarget.OnMessage(keyDown)
                       ' Record.Exception captures the refusal, so the action can still close the
                       ' box.
                       refused = Record.Exception(Sub() box.Buttons = ButtonList.YesNo)
                       Click(f, "Button1")
                   End Sub)
        ' The event's sender is the box object itself, not its form.
        Assert.Equal({box}, senders)
        Assert.IsType(Of InvalidOperationException)(refused)
    End Sub

    <Fact>
    Public Sub OnlyAMissingTitleGivesTheProductName()
        Assert.False(String.IsNullOrEmpty(New Box("x").Caption))
        ' An explicit empty title stays empty. Only an omitted title is replaced.
        Assert.Equal("", New Box("x", Title:="").Caption)
    End Sub

    <Fact>
    Public Sub EachMsgTypeShowsItsOwnIconAtEitherSize()
        For Each pair In {(MsgTypes.Information, "info.png"), (MsgTypes.Important, "important.png"), (MsgTypes.Warning, "warning.png"),
                          (MsgTypes.Error, "error.png"), (MsgTypes.Question, "question.png")}
            Assert.Equal(pair.Item2, IconKey(New InspectedBox("x", pair.Item1).Form))
        Next
        ' MsgTypes.None hides the icon label.
        Assert.False(Find(Of Label)(New InspectedBox("x", MsgTypes.None).Form, "lblIcon").Visible)
        Dim inspected As New InspectedBox("x")
        Dim height = inspected.Size.Height
        inspected.IconSize = Box.IconSizes.Icons64
        Assert.Equal(New Size(64, 64), Find(Of Label)(inspected.Form, "lblIcon").ImageList.ImageSize)
        ' At 64 pixels, the image list grows and the box gains 32 pixels of height.
        Assert.Equal(height + 32, inspected.Size.Height)
    End Sub

    <Fact>
    Public Sub TheCopyButtonMakesTheBoxTaller()
        ' The copy button adds 9 pixels of height.
        Assert.Equal(New Box("x").Size.Height + 9, New Box("x", ShowCopyButton:=True).Size.Height)
    End Sub

    <Fact>
    Public Sub MsgBoxExDecodesTheStyle()
        ' Each case holds the combined style flags, the expected icon key, the focused button,
        ' TopMost, and the result of Button1.
        Dim cases = {(Style.Exclamation Or Style.YesNoCancel Or Style.DefaultButton3 Or Style.MsgBoxSetForeground, "warning.png", "Button3", True, DialogResult.Yes),
                     (Style.Critical Or Style.RetryCancel Or Style.DefaultButton2, "error.png", "Button2", False, DialogResult.Retry),
                     (Style.Question Or Style.AbortRetryIgnore, "question.png", "Button1", False, DialogResult.Abort),
                     (Style.Information Or Style.OkCancel, "info.png", "Button1", False, DialogResult.OK)}
        For Each c In cases
            Dim seen = ("", "", False, Point.Empty)
            ' A manual start position places the box at exactly 30, 40.
            Dim result = WhileShown(Function() MsgBoxEx("x", c.Item1, StartPosition:=Box.StartPositions.Manual, Location:=New Point(30, 40)),
                                    Sub(f)
                                        ' MsgBoxSetForeground shows up as TopMost, and the
                                        ' DefaultButton flags as the focused control.
                                        seen = (IconKey(f), f.ActiveControl.Name, f.TopMost, f.Location)
                                        Click(f, "Button1")
                                    End Sub)
            Assert.Equal((c.Item2, c.Item3, c.Item4, New Point(30, 40)), seen)
            Assert.Equal(c.Item5, result)
        Next
    End Sub

    <Fact>
    Public Sub EachSoundTypeFindsItsSoundAndStillShowsTheBox()
        For Each prefix In {"win", "lhr", "xpa"}
            For Each type In {"information", "important", "warning", "error", "question"}
                ' There are three prefixes times five message types, so 15 sound streams must
                ' exist as resources.
                Assert.NotNull(My.Resources.ResourceManager.GetStream(prefix & "_" & type))
            Next
        Next
        For Each sound As Box.SoundTypes In [Enum].GetValues(GetType(Box.SoundTypes))
            ' Every sound type must still show the box, and clicking Button1 must return OK.
            Dim box As New Box("x", MsgTypes.Warning, SoundType:=sound, SoundStream:=My.Resources.win_warning)
            Assert.Equal(DialogResult.OK, WhileShown(AddressOf box.ShowDialog, Sub(f) Click(f, "Button1")))
        Next
    End Sub
End Class
