' Builds a message dialog whose buttons, default button, icon size, copy button and prompt can be
' changed after construction, each change re-running the layout it affects. The constructor
' records the designer positions and heights of the buttons and panels before any layout runs, and
' AdjustButtons and AdjustFormHeight derive button positions and the form height from those
' recorded values. AdjustButtons stores a DialogResult in each button's Tag and sets the
' visible-button count that HandleDefaultButton reads. A button click returns its Tag as the
' dialog result and closes the form.
Namespace GalroNex
Friend Class InternalMsgBoxEx
    ''' <summary>
    ''' Height of everything outside PanelMsg and PanelButtons (borders, caption), captured once in
    ''' the constructor so that later heights can be rebuilt from the two panels alone.
    ''' </summary>
    Private FormAdditionalHeight As Integer
    Private PanelButtonsHeight As Integer
    Private MinLabelHeight32 As Integer
    Private lblIconWidth32 As Integer
    Private MyMessage As String
    ''' <summary>
    ''' Designer left positions of the three buttons; the rightmost visible button always takes
    ''' B3Left, so fewer buttons fill the row from the right.
    ''' </summary>
    Private B1Left As Integer
    Private B2Left As Integer
    Private B3Left As Integer
    ''' <summary>
    ''' Number of buttons AdjustButtons made visible; HandleDefaultButton falls back to Button1 when
    ''' the requested default exceeds it, e.g. DefaultButton Button3 with YesNo (count 2) focuses
    ''' Button1.
    ''' </summary>
    Private ButtonCount As Integer = 0

    Private mShowButtons As CalmevioExtendedMsgBox.ButtonList =
        CalmevioExtendedMsgBox.ButtonList.OkOnly
    Private mDefaultButton As CalmevioExtendedMsgBox.DefaultButtons =
        CalmevioExtendedMsgBox.DefaultButtons.Button1
    Private mIconSize As CalmevioExtendedMsgBox.IconSizes =
        CalmevioExtendedMsgBox.IconSizes.Icons32
    Private mShowCopyButton As Boolean

    ''' <summary>
    ''' Both Focus and Select are called on the chosen button; any other enum value leaves focus
    ''' unchanged.
    ''' </summary>
    Private Sub HandleDefaultButton()
        Select Case mDefaultButton
            Case CalmevioExtendedMsgBox.DefaultButtons.Button1
                Button1.Focus()
                Button1.Select()
            Case CalmevioExtendedMsgBox.DefaultButtons.Button2
                If ButtonCount > 1 Then
                    Button2.Focus()
                    Button2.Select()
                Else
                    Button1.Focus()
                    Button1.Select()
                End If
            Case CalmevioExtendedMsgBox.DefaultButtons.Button3
                If ButtonCount > 2 Then
                    Button3.Focus()
                    Button3.Select()
                Else
                    Button1.Focus()
                    Button1.Select()
                End If
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Each case sets text, position, visibility and the DialogResult kept in Tag, then sets
    ''' ButtonCount before HandleDefaultButton runs so the default-button fallback sees the new
    ''' count; Button1 is never hidden.
    ''' </summary>
    Private Sub AdjustButtons()
        Select Case mShowButtons
            Case CalmevioExtendedMsgBox.ButtonList.OkOnly
                ButtonCount = 1
                Button1.Text = "&OK"
                Button1.Left = B3Left
                Button1.Tag = Windows.Forms.DialogResult.OK
                Button2.Visible = False
                Button3.Visible = False
            Case CalmevioExtendedMsgBox.ButtonList.OkCancel
                ButtonCount = 2
                Button1.Text = "&OK"
                Button1.Left = B2Left
                Button1.Tag = Windows.Forms.DialogResult.OK
                Button2.Text = "&Abbrechen"
                Button2.Left = B3Left
                Button2.Tag = Windows.Forms.DialogResult.Cancel
                Button2.Visible = True
                Button3.Visible = False
            Case CalmevioExtendedMsgBox.ButtonList.RetryCancel
                ButtonCount = 2
                Button1.Text = "&Wiederholen"
                Button1.Left = B2Left
                Button1.Tag = Windows.Forms.DialogResult.Retry
                Button2.Text = "&Abbrechen"
                Button2.Left = B3Left
                Button2.Tag = Windows.Forms.DialogResult.Cancel
                Button2.Visible = True
                Button3.Visible = False
            Case CalmevioExtendedMsgBox.ButtonList.YesNo
                ButtonCount = 2
                Button1.Text = "&Ja"
                Button1.Left = B2Left
                Button1.Tag = Windows.Forms.DialogResult.Yes
                Button2.Text = "&Nein"
                Button2.Left = B3Left
                Button2.Tag = Windows.Forms.DialogResult.No
                Button2.Visible = True
                Button3.Visible = False
            Case CalmevioExtendedMsgBox.ButtonList.YesNoCancel
                ButtonCount = 3
                Button1.Text = "&Ja"
                Button1.Left = B1Left
                Button1.Tag = Windows.Forms.DialogResult.Yes
                Button2.Text = "&Nein"
                Button2.Left = B2Left
                Button2.Tag = Windows.Forms.DialogResult.No
                Button2.Visible = True
                Button3.Text = "&Abbrechen"
                Button3.Left = B3Left
                Button3.Tag = Windows.Forms.DialogResult.Cancel
                Button3.Visible = True
            Case CalmevioExtendedMsgBox.ButtonList.AbortRetryIgnore
                ButtonCount = 3
                Button1.Text = "&Abbrechen"
                Button1.Left = B1Left
                Button1.Tag = Windows.Forms.DialogResult.Abort
                Button2.Text = "&Wiederholen"
                Button2.Left = B2Left
                Button2.Tag = Windows.Forms.DialogResult.Retry
                Button2.Visible = True
                Button3.Text = "&Ignorieren"
                Button3.Left = B3Left
                Button3.Tag = Windows.Forms.DialogResult.Ignore
                Button3.Visible = True
            Case Else
        End Select
        HandleDefaultButton()
    End Sub

    ''' <summary>
    ''' Measures the message with the hidden lblTest instead of lblMsg, then stacks PanelButtons
    ''' under PanelMsg and sizes the form from the panel heights plus FormAdditionalHeight.
    ''' </summary>
    Private Sub AdjustFormHeight()
        'size the icon area and the message panel to the icon size and the text
        If mIconSize = CalmevioExtendedMsgBox.IconSizes.Icons32 Then
            'Icons32
            lblIcon.Width = lblIconWidth32
            ' MaximumSize with height 0 limits only the width, so lblTest wraps at lblMsg's width
            ' and its height follows the text.
            lblTest.Left = lblMsg.Left
            lblTest.MaximumSize = New Size(lblMsg.Width, 0)
            lblTest.Text = MyMessage
            ' The message panel never shrinks below the one-line label height; with
            ' MinLabelHeight32 = 40 a 25-pixel text gives 40 and a 90-pixel text gives 90.
            If lblTest.Height > MinLabelHeight32 Then
                PanelMsg.Height = lblTest.Height
            Else
                PanelMsg.Height = MinLabelHeight32
            End If
        Else
            'Icons64
            lblIcon.Width = lblIconWidth32 + 32
            lblTest.Left = lblMsg.Left
            lblTest.MaximumSize = New Size(lblMsg.Width, 0)
            lblTest.Text = MyMessage
            ' 64-pixel icons are 32 pixels taller, so the minimum grows by 32; a 40 minimum
            ' becomes 72.
            If lblTest.Height > (MinLabelHeight32 + 32) Then
                PanelMsg.Height = lblTest.Height
            Else
                PanelMsg.Height = MinLabelHeight32 + 32
            End If
        End If

        PanelButtons.Top = PanelMsg.Height
        If mShowCopyButton Then
            PanelButtons.Height = PanelButtonsHeight
        Else
            ' Without the copy button the panel only needs room for the regular buttons; with
            ' PanelButtonsHeight 60, cmdCopy 30 and Button1 23 it becomes 53.
            PanelButtons.Height = PanelButtonsHeight - (cmdCopy.Height - Button1.Height)
        End If

        ' With FormAdditionalHeight 39, PanelMsg 40 and PanelButtons 53 the form becomes 132
        ' pixels tall.
        Me.Height = FormAdditionalHeight + PanelMsg.Height + PanelButtons.Height
    End Sub

    Public Shadows Property Prompt() As String
        Get
            Return lblMsg.Text
        End Get
        Set(ByVal Value As String)
            ' MyMessage has to be set before AdjustFormHeight, which measures MyMessage rather
            ' than lblMsg.Text.
            MyMessage = Value
            lblMsg.Text = Value
            AdjustFormHeight()
        End Set
    End Property

    Public Property ShowButtons() As CalmevioExtendedMsgBox.ButtonList
        Get
            Return mShowButtons
        End Get
        Set(ByVal value As CalmevioExtendedMsgBox.ButtonList)
            mShowButtons = value
            AdjustButtons()
        End Set
    End Property

    Public Shadows Property DefaultButton() As CalmevioExtendedMsgBox.DefaultButtons
        Get
            Return mDefaultButton
        End Get
        Set(ByVal value As CalmevioExtendedMsgBox.DefaultButtons)
            mDefaultButton = value
            HandleDefaultButton()
        End Set
    End Property

    Public Shadows Property IconSize() As CalmevioExtendedMsgBox.IconSizes
        Get
            Return mIconSize
        End Get
        Set(value As CalmevioExtendedMsgBox.IconSizes)
            mIconSize = value
            If value = CalmevioExtendedMsgBox.IconSizes.Icons32 Then
                ' Switching the ImageList keeps the current ImageIndex, so the same message type
                ' shows in the other size.
                lblIcon.ImageList = Icons32
            Else
                lblIcon.ImageList = Icons64
            End If
            AdjustFormHeight()
        End Set
    End Property

    Public Property ShowCopyButton() As Boolean
        Get
            Return mShowCopyButton
        End Get
        Set(ByVal value As Boolean)
            mShowCopyButton = value
            cmdCopy.Visible = value
            ' Refresh redraws the button at once; AdjustFormHeight then frees or restores the
            ' extra panel height.
            cmdCopy.Refresh()
            AdjustFormHeight()
        End Set
    End Property

    Sub New(ByVal Msg As String, ByVal MsgType As CalmevioExtendedMsgBox.MsgTypes, ByVal Caption As String)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        MyMessage = Msg
        lblMsg.Text = Msg
        Me.Text = Caption
        If MsgType = CalmevioExtendedMsgBox.MsgTypes.None Then lblIcon.Visible = False

        'store the Button's left position
        B1Left = Button1.Left
        B2Left = Button2.Left
        B3Left = Button3.Left

        'store the form's height with the prompt label reduced to its
        'minimum size (because it contains 1 line of text)
        FormAdditionalHeight = Me.Height - PanelMsg.Height - PanelButtons.Height
        PanelButtonsHeight = PanelButtons.Height
        MinLabelHeight32 = lblMsg.Height
        lblIconWidth32 = lblIcon.Width

        ' Assigning the fields to their own properties runs the setters, so the default button
        ' layout, icon list and height are applied even when no property is set later.
        Me.ShowButtons = mShowButtons
        Me.IconSize = mIconSize

        AdjustFormHeight()
        ' MsgTypes starts with None, so Information (1) takes the first image of both image lists:
        ' info, important, warning, error, question.
        lblIcon.ImageIndex = MsgType - 1

    End Sub
    '--------------------------------------------------------------------------------
    Sub Abort()
        ' Closes the dialog from code with the same result as a Cancel button.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click, Button1.Click, Button2.Click
        Dim ClickedButton As Control = CType(sender, Control)
        'logic in case user presses one of the three buttons
        Me.DialogResult = ClickedButton.Tag

        Me.Close()
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click

        ' Copies lblMsg.Text, the text shown in the message label.
        Clipboard.SetText(lblMsg.Text)
        ' The copy button is replaced by lblCopyMsg until Timer1 fires once.
        cmdCopy.Visible = False
        lblCopyMsg.Visible = True
        Me.Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        cmdCopy.Visible = True
        lblCopyMsg.Visible = False
        ' Disabling the timer in its own Tick makes it fire only once per copy.
        Me.Timer1.Enabled = False
    End Sub

    Private Sub InternalMsgBoxEx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F1 raises the form's HelpButtonClicked event with a fresh CancelEventArgs, as if the
        ' caption help button had been clicked.
        If e.KeyCode = Keys.F1 Then OnHelpButtonClicked(New System.ComponentModel.CancelEventArgs())
    End Sub


End Class
End Namespace
