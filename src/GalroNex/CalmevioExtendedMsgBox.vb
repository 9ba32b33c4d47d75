' Wraps an internal message-box form behind properties and offers MsgBox-style helper functions
' that build the box and show it modally. Most properties forward straight to the InternalMsgBoxEx
' form created in the constructor. SoundType, SoundStream and MsgType are kept on the wrapper and
' are read only when ShowDialog plays a sound before showing the form. The constructor creates the
' form before any property assignment, because every forwarding property dereferences it. The
' module's MsgBoxEx overloads either pass their arguments straight through or first decode a
' combined MsgBoxExStyle mask into message type, default button, button set and top-most flag.
Option Strict On
Option Explicit On

Namespace GalroNex
Public Class CalmevioExtendedMsgBox
    ''' <summary>
    ''' Assigned only in the constructor; every forwarding property reads or writes this form.
    ''' </summary>
    Private MyMsgBoxEx As InternalMsgBoxEx

    Public Event HelpButtonClicked(sender As Object, e As System.EventArgs)
    ''' <summary>
    ''' Re-raises the form's help event with this wrapper as sender and a fresh EventArgs, so
    ''' handlers never see the internal form or its original arguments.
    ''' </summary>
    Private Sub MyMsgBoxEx_HelpButtonClicked(sender As Object, e As System.EventArgs)
        RaiseEvent HelpButtonClicked(Me, New EventArgs())
    End Sub

    Public Property Prompt As String
        Get
            Return MyMsgBoxEx.Prompt
        End Get
        Set(value As String)
            MyMsgBoxEx.Prompt = value
        End Set
    End Property

    Public Property Caption As String
        Get
            Return MyMsgBoxEx.Text
        End Get
        Set(value As String)
            MyMsgBoxEx.Text = value
        End Set
    End Property

    Public Property ShowCopyButton As Boolean
        Get
            Return MyMsgBoxEx.ShowCopyButton
        End Get
        Set(value As Boolean)
            MyMsgBoxEx.ShowCopyButton = value
        End Set
    End Property

    ''' <summary>
    ''' Maps to the form's HelpButton property; clicks reach callers through HelpButtonClicked.
    ''' </summary>
    Public Property ShowHelpButton As Boolean
        Get
            Return MyMsgBoxEx.HelpButton
        End Get
        Set(value As Boolean)
            MyMsgBoxEx.HelpButton = value
        End Set
    End Property

    Public Property TopMost As Boolean
        Get
            Return MyMsgBoxEx.TopMost
        End Get
        Set(value As Boolean)
            MyMsgBoxEx.TopMost = value
        End Set
    End Property


    ''' <summary>
    ''' Stored on the wrapper rather than the form; the form received MsgType once in the
    ''' constructor, so changing MsgType later changes only which resource sound is chosen.
    ''' </summary>
    Public Property SoundType As SoundTypes
    Public Property SoundStream As System.IO.Stream

    Public Property MsgType As MsgTypes

    Public Property Buttons As ButtonList
        Get
            Return MyMsgBoxEx.ShowButtons
        End Get
        Set(value As ButtonList)
            ' The button set may change only while the form is hidden; assigning it while visible
            ' throws InvalidOperationException.
            If MyMsgBoxEx.Visible Then Throw New InvalidOperationException("Cannot alter 'ShowButtons' for a visible Message Box.")
            MyMsgBoxEx.ShowButtons = value
        End Set
    End Property

    Public Property DefaultButton As DefaultButtons
        Get
            Return MyMsgBoxEx.DefaultButton
        End Get
        Set(value As DefaultButtons)
            MyMsgBoxEx.DefaultButton = value
        End Set
    End Property

    Public Property IconSize As IconSizes
        Get
            Return MyMsgBoxEx.IconSize
        End Get
        Set(value As IconSizes)
            MyMsgBoxEx.IconSize = value
        End Set
    End Property

    ''' <summary>
    ''' Translates between the three StartPositions and FormStartPosition; any other form value,
    ''' such as WindowsDefaultLocation, reads back as Manual, and any unlisted enum value is written
    ''' as Manual.
    ''' </summary>
    Public Property Startposition As StartPositions
        Get
            Select Case MyMsgBoxEx.StartPosition
                Case FormStartPosition.CenterScreen
                    Return StartPositions.CenterScreen
                Case FormStartPosition.CenterParent
                    Return StartPositions.CenterParent
                Case Else
                    Return StartPositions.Manual
            End Select
        End Get
        Set(value As StartPositions)
            Select Case value
                Case StartPositions.CenterScreen
                    MyMsgBoxEx.StartPosition = FormStartPosition.CenterScreen
                Case StartPositions.CenterParent
                    MyMsgBoxEx.StartPosition = FormStartPosition.CenterParent
                Case Else
                    MyMsgBoxEx.StartPosition = FormStartPosition.Manual
            End Select
        End Set
    End Property
    Public ReadOnly Property Size As Size
        Get
            Return MyMsgBoxEx.Size
        End Get
    End Property

    Public Property Location As Point
        Get
            Return MyMsgBoxEx.Location
        End Get
        Set(value As Point)
            MyMsgBoxEx.Location = value
        End Set
    End Property

    ''' <summary>
    ''' Gives derived classes direct access to the underlying form.
    ''' </summary>
    Protected ReadOnly Property MsgBoxExForm As Form
        Get
            Return MyMsgBoxEx
        End Get
    End Property

    Public Shadows Property Parent As Control
        Get
            Return MyMsgBoxEx.Parent
        End Get
        Set(value As Control)
            ' Any exception from assigning the form's Parent is swallowed, so a rejected
            ' assignment is silently ignored.
            Try
                MyMsgBoxEx.Parent = value
            Catch
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Creates the form with prompt, type and title, wires the help event, then applies each option
    ''' through the properties so their rules also apply here. A Location left as Nothing is
    ''' Point(0, 0), which WinForms ignores unless the start position is Manual.
    ''' </summary>
    Sub New(ByVal Prompt As String, Optional ByVal MsgType As MsgTypes = MsgTypes.Information, Optional ByVal Title As String = Nothing, Optional ByVal Buttons As ButtonList = ButtonList.OkOnly,
            Optional ByVal DefaultButton As DefaultButtons = DefaultButtons.Button1, Optional ByVal SoundType As SoundTypes = SoundTypes.None, Optional ByVal SoundStream As System.IO.Stream = Nothing,
            Optional ShowCopyButton As Boolean = False, Optional ByVal ShowHelpButton As Boolean = False, Optional ByVal TopMost As Boolean = False,
            Optional ByVal IconSize As IconSizes = IconSizes.Icons32, Optional ByVal StartPosition As StartPositions = StartPositions.CenterParent, Optional ByVal Location As Point = Nothing,
            Optional ByVal Parent As Form = Nothing)

        ' A missing title falls back to the application's product name.
        If Title Is Nothing Then Title = Application.ProductName
        MyMsgBoxEx = New InternalMsgBoxEx(Prompt, MsgType, Title)
        AddHandler MyMsgBoxEx.HelpButtonClicked, AddressOf MyMsgBoxEx_HelpButtonClicked
        Me.MsgType = MsgType
        Caption = Title
        Me.Buttons = Buttons
        Me.DefaultButton = DefaultButton
        Me.SoundType = SoundType
        Me.SoundStream = SoundStream
        Me.ShowCopyButton = ShowCopyButton
        Me.ShowHelpButton = ShowHelpButton
        Me.TopMost = TopMost
        Me.IconSize = IconSize
        Me.Startposition = StartPosition
        Me.Location = Location
        Me.Parent = Parent
    End Sub

    ''' <summary>
    ''' Builds a resource name from the prefix and the message type: prefix "win" with Warning gives
    ''' "win_warning", while MsgTypes.None adds no suffix and gives "win_". A missing or unplayable
    ''' resource is ignored by the empty Catch, so it never blocks the dialog.
    ''' </summary>
    Private Sub PlayRessourceSound(Prefix As String)
        Dim Sound As String = Prefix & "_"
        Select Case Me.MsgType
            Case MsgTypes.Information
                Sound &= "information"
            Case MsgTypes.Important
                Sound &= "important"
            Case MsgTypes.Warning
                Sound &= "warning"
            Case MsgTypes.[Error]
                Sound &= "error"
            Case MsgTypes.Question
                Sound &= "question"
        End Select
        Try
            ' Background playback returns at once, so the sound overlaps the dialog instead of
            ' delaying it.
            My.Computer.Audio.Play(My.Resources.ResourceManager.GetStream(Sound), AudioPlayMode.Background)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Plays the selected sound first, then blocks on the modal form and returns its DialogResult.
    ''' </summary>
    Public Function ShowDialog() As DialogResult

        Select Case SoundType
            Case SoundTypes.SimpleBeep
                Beep()
            Case SoundTypes.ShemeWindows
                PlayRessourceSound("win")
            Case SoundTypes.ShemeLonghorn
                PlayRessourceSound("lhr")
            Case SoundTypes.ShemeXpAlto
                PlayRessourceSound("xpa")
            Case SoundTypes.Manual
                ' Manual plays the caller's SoundStream; a null or invalid stream is ignored by
                ' the empty Catch.
                Try
                    My.Computer.Audio.Play(SoundStream, AudioPlayMode.Background)
                Catch
                End Try
        End Select

        Return MyMsgBoxEx.ShowDialog()
    End Function

    Public Sub Abort()
        ' Forwards to the form's Abort and swallows any exception it throws.
        Try
            MyMsgBoxEx.Abort()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Values 2 to 4 select a resource prefix in ShowDialog: ShemeWindows uses "win", ShemeXpAlto
    ''' "xpa" and ShemeLonghorn "lhr".
    ''' </summary>
    Public Enum SoundTypes
        None = 0
        SimpleBeep = 1
        ShemeWindows = 2
        ShemeXpAlto = 3
        ShemeLonghorn = 4
        Manual = 5
    End Enum

    Public Enum DefaultButtons
        Button1 = 0
        Button2 = 1
        Button3 = 2
    End Enum

    Public Enum ButtonList
        OkOnly = 0
        OkCancel = 1
        AbortRetryIgnore = 2
        RetryCancel = 3
        YesNo = 4
        YesNoCancel = 5
    End Enum

    ''' <summary>
    ''' The bit layout follows the classic MsgBox style: the low three bits pick the button set,
    ''' &amp;H10 to &amp;H40 the icon, &amp;H100 and &amp;H200 the default button, and &amp;H10000
    ''' the foreground flag. Some members share bits, for example Exclamation = Critical Or
    ''' Question, so each group is masked and compared by value rather than tested bit by bit.
    ''' </summary>
    <Flags()> Public Enum MsgBoxExStyle As Integer
        Critical = &H10
        Question = &H20
        Exclamation = &H30
        Information = &H40
        MsgBoxSetForeground = &H10000
        DefaultButton1 = &H0
        DefaultButton2 = &H100
        DefaultButton3 = &H200
        OkOnly = &H0
        OkCancel = &H1
        RetryCancel = &H5
        YesNo = &H4
        YesNoCancel = &H3
        AbortRetryIgnore = &H2
    End Enum

    Public Enum MsgTypes
        None = 0
        Information = 1
        Important = 2
        Warning = 3
        [Error] = 4
        Question = 5
    End Enum

    Public Enum IconSizes
        Icons32 = 0
        Icons64 = 1
    End Enum
    Public Enum StartPositions
        CenterParent = 0
        CenterScreen = 1
        Manual = 2
    End Enum

End Class

Public Module CalmevioExtendedMsgBoxModule

    ''' <summary>
    ''' Passes its arguments straight into a new box; the help button is always hidden because this
    ''' overload has no parameter for it.
    ''' </summary>
    Public Function MsgBoxEx(ByVal Prompt As String, Optional ByVal MsgType As CalmevioExtendedMsgBox.MsgTypes = CalmevioExtendedMsgBox.MsgTypes.Information, Optional ByVal Title As String = Nothing,
                             Optional ByVal Buttons As CalmevioExtendedMsgBox.ButtonList = CalmevioExtendedMsgBox.ButtonList.OkOnly,
                             Optional ByVal DefaultButton As CalmevioExtendedMsgBox.DefaultButtons = CalmevioExtendedMsgBox.DefaultButtons.Button1, Optional ByVal SoundType As CalmevioExtendedMsgBox.SoundTypes = CalmevioExtendedMsgBox.SoundTypes.None,
                             Optional ByVal SoundStream As System.IO.Stream = Nothing, Optional ByVal ShowCopyButton As Boolean = False,
                             Optional ByVal TopMost As Boolean = False, Optional ByVal IconSize As CalmevioExtendedMsgBox.IconSizes = CalmevioExtendedMsgBox.IconSizes.Icons32,
                             Optional ByVal StartPosition As CalmevioExtendedMsgBox.StartPositions = CalmevioExtendedMsgBox.StartPositions.CenterParent, Optional ByVal Location As Point = Nothing,
                             Optional ByVal Parent As Form = Nothing) As DialogResult

        Return (New CalmevioExtendedMsgBox(Prompt, MsgType, Title, Buttons, DefaultButton, SoundType, SoundStream, ShowCopyButton, False, TopMost, IconSize, StartPosition, Location, Parent).ShowDialog())
    End Function

    ''' <summary>
    ''' Decodes a style mask into box options. For example, YesNo Or Question Or DefaultButton2 =
    ''' &amp;H4 Or &amp;H20 Or &amp;H100 = &amp;H124, which gives the Question type, Button2 as
    ''' default and YesNo buttons.
    ''' </summary>
    Public Function MsgBoxEx(ByVal Prompt As String, ByVal Style As CalmevioExtendedMsgBox.MsgBoxExStyle, Optional ByVal Title As String = Nothing,
                             Optional ByVal SoundType As CalmevioExtendedMsgBox.SoundTypes = CalmevioExtendedMsgBox.SoundTypes.None,
                             Optional ByVal SoundStream As System.IO.Stream = Nothing, Optional ByVal ShowCopyButton As Boolean = False,
                             Optional ByVal IconSize As CalmevioExtendedMsgBox.IconSizes = CalmevioExtendedMsgBox.IconSizes.Icons32,
                             Optional ByVal StartPosition As CalmevioExtendedMsgBox.StartPositions = CalmevioExtendedMsgBox.StartPositions.CenterParent, Optional ByVal Location As Point = Nothing,
                             Optional ByVal Parent As Form = Nothing) As DialogResult

        Dim MsgType = CalmevioExtendedMsgBox.MsgTypes.None
        Dim SetForeground As Boolean
        Dim DefaultButton As CalmevioExtendedMsgBox.DefaultButtons
        Dim Buttons As CalmevioExtendedMsgBox.ButtonList

        ' The &H70 mask keeps all icon bits, so Exclamation (&H30) is matched by value; a result
        ' of 0, &H50, &H60 or &H70 leaves MsgType as None.
        Select Case Style And (CalmevioExtendedMsgBox.MsgBoxExStyle.Critical Or CalmevioExtendedMsgBox.MsgBoxExStyle.Question Or CalmevioExtendedMsgBox.MsgBoxExStyle.Information)
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.Critical
                MsgType = CalmevioExtendedMsgBox.MsgTypes.Error
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.Question
                MsgType = CalmevioExtendedMsgBox.MsgTypes.Question
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.Exclamation
                MsgType = CalmevioExtendedMsgBox.MsgTypes.Warning
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.Information
                MsgType = CalmevioExtendedMsgBox.MsgTypes.Information
        End Select

        ' A set foreground bit becomes the box's TopMost flag.
        SetForeground = CBool(Style And CalmevioExtendedMsgBox.MsgBoxExStyle.MsgBoxSetForeground)

        DefaultButton = CalmevioExtendedMsgBox.DefaultButtons.Button1
        ' Masked with &H300; if both bits are set, neither case matches and the default stays
        ' Button1.
        Select Case Style And (CalmevioExtendedMsgBox.MsgBoxExStyle.DefaultButton2 Or CalmevioExtendedMsgBox.MsgBoxExStyle.DefaultButton3)
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.DefaultButton2
                DefaultButton = CalmevioExtendedMsgBox.DefaultButtons.Button2
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.DefaultButton3
                DefaultButton = CalmevioExtendedMsgBox.DefaultButtons.Button3
        End Select

        Buttons = CalmevioExtendedMsgBox.ButtonList.OkOnly
        ' The &H7 mask covers all three low bits, so RetryCancel (&H5) and YesNoCancel (&H3) match
        ' by value; &H6 and &H7 fall through to OkOnly.
        Select Case Style And (CalmevioExtendedMsgBox.MsgBoxExStyle.OkCancel Or CalmevioExtendedMsgBox.MsgBoxExStyle.YesNo Or CalmevioExtendedMsgBox.MsgBoxExStyle.AbortRetryIgnore)
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.OkCancel
                Buttons = CalmevioExtendedMsgBox.ButtonList.OkCancel
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.RetryCancel
                Buttons = CalmevioExtendedMsgBox.ButtonList.RetryCancel
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.YesNo
                Buttons = CalmevioExtendedMsgBox.ButtonList.YesNo
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.YesNoCancel
                Buttons = CalmevioExtendedMsgBox.ButtonList.YesNoCancel
            Case CalmevioExtendedMsgBox.MsgBoxExStyle.AbortRetryIgnore
                Buttons = CalmevioExtendedMsgBox.ButtonList.AbortRetryIgnore
        End Select

        ' ShowHelpButton is passed as False, and SetForeground fills the TopMost slot.
        Dim Box As New CalmevioExtendedMsgBox(Prompt, MsgType, Title, Buttons, DefaultButton, SoundType, SoundStream, ShowCopyButton, False, SetForeground, IconSize, StartPosition, Location, Parent)

        Return Box.ShowDialog()
    End Function

End Module
End Namespace
