' Implements a small on/off toggle control for Windows Forms that shows one of several pictures
' from ImageList. The picture depends on the checked state, the enabled state, mouse hover,
' read-only mode and the active color. Clicks, property setters, and the mouse, enable and load
' events all lead to SelectImage, which reads the shared fields mChecked, mMouseOnControl,
' mReadOnly and mColor and repaints. SetSize pins the control to a 12 by 12 area plus the current
' border, and OnResize reapplies it so the size cannot be changed from outside. CheckedChanged is
' raised only after the new picture has been chosen.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Namespace WelbeTro
''' <summary>
''' DefaultEvent makes a designer double-click create a CheckedChanged handler, and DefaultProperty
''' preselects Checked in the property grid.
''' </summary>
<DefaultEvent("CheckedChanged")> _
<DefaultProperty("Checked")> _
Public Class CalmevioBitInput
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"
#Region "Properties public"
    ''' <summary>
    ''' Assigning the value it already has does nothing, so a handler that sets Checked to its
    ''' current value does not raise the event again. ReadOnly does not block this setter; it only
    ''' blocks user clicks.
    ''' </summary>
    <DefaultValue(False)> _
    <System.ComponentModel.Description("Gibt an, ob sich das Steuerelement im aktivierten Zustand befindet.")> _
    Public Property Checked() As Boolean
        Get
            Return mChecked
        End Get
        Set(ByVal Value As Boolean)
            If Value <> mChecked Then 'Status hat sich geändert.
                mChecked = Value
                SelectImage()
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The member values double as image indices: Blue is 0 and Red is 1, and SelectImage uses them
    ''' directly for the checked, idle picture.
    ''' </summary>
    Public Enum ActiveColors As Integer
        Blue
        Red
    End Enum
    <DefaultValue(ActiveColors.Blue)> _
    <System.ComponentModel.Description("Farbe für den aktivierten Zustand.")> _
    Public Property ActiveColor() As ActiveColors
        Get
            Return mColor
        End Get
        Set(ByVal value As ActiveColors)
            mColor = value
            ' The picture is reselected on every assignment, even when the color is unchanged.
            SelectImage()
        End Set
    End Property
    <DefaultValue(False)> _
    <System.ComponentModel.Description("Steuert, ob Eingaben akzeptiert werden.")> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' Only stored here, with no repaint; SelectImage and the Click handler read the new
            ' value the next time they run.
            mReadOnly = value
        End Set
    End Property
    <DefaultValue(System.Windows.Forms.BorderStyle.None)> _
    <System.ComponentModel.Description("Bestimmt, ob das Stgeuerelement einen sichtbaren Rahmen hat.")> _
    Public Shadows Property BorderStyle() As BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            MyBase.BorderStyle = value
            ' A different border changes the outer size, so the fixed size is recomputed right
            ' away.
            SetSize()
        End Set
    End Property

#End Region

#Region "Show public"
    ''' <summary>
    ''' These inherited layout and appearance members are hidden from the property grid, data
    ''' binding, designer code generation and IntelliSense, since the control sets its size and
    ''' background itself through SetSize and SelectImage.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property MaximumSize() As System.Drawing.Size
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property MinimumSize() As System.Drawing.Size
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property Size() As System.Drawing.Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.Size = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property BackColor() As System.Drawing.Color
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property BackgroundImage() As System.Drawing.Image
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property AutoSize() As Boolean
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property AutoSizeMode() As System.Windows.Forms.AutoSizeMode
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property ForeColor() As System.Drawing.Color
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property AutoScrollMinSize() As System.Drawing.Size
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property RightToLeft() As System.Windows.Forms.RightToLeft
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property AutoScroll() As Boolean
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Shadows Property Padding() As System.Windows.Forms.Padding
    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Overrides Property AutoValidate() As System.Windows.Forms.AutoValidate
#End Region

#Region "Events public"
    ''' <summary>
    ''' Raised from both the Checked setter and Click, each time after SelectImage has updated the
    ''' picture, with Me as sender and empty arguments.
    ''' </summary>
    Public Delegate Sub CheckedChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event CheckedChanged As CheckedChangedEventHandler
#End Region

#Region "Variablen"
    Dim mChecked As Boolean = False 'Returnwert dervalue
    ''' <summary>
    ''' True between MouseEnter and MouseLeave; it selects the hover pictures in SelectImage.
    ''' </summary>
    Dim mMouseOnControl As Boolean = False
    Dim mColor As ActiveColors = ActiveColors.Blue
    Dim mReadOnly As Boolean = False
    ''' <summary>
    ''' Size of the image area before SetSize adds any border.
    ''' </summary>
    Dim MySize As New Size(12, 12)
#End Region
#End Region

    ''' <summary>
    ''' SetSize runs after InitializeComponent so that the fixed size replaces whatever size the
    ''' designer code assigned.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        SetSize()
    End Sub

    ''' <summary>
    ''' Picks the picture in priority order: disabled first, then hover (only when not read-only),
    ''' then idle. Example: checked, enabled, mouse over, not read-only and Red gives index 7; the
    ''' same without hover gives index CType(Red, Integer) = 1. Unchecked, enabled and idle always
    ''' gives index 2, whatever the color.
    ''' </summary>
    Private Sub SelectImage()
        If mChecked Then
            If Not Enabled Then
                BackgroundImage = ImageList.Images.Item(3)
            Else
                If mMouseOnControl And Not mReadOnly Then
                    If ActiveColor = ActiveColors.Blue Then
                        BackgroundImage = ImageList.Images.Item(5)
                    Else
                        BackgroundImage = ImageList.Images.Item(7)
                    End If
                Else
                    ' The enum value is the index, so Blue and Red must match the first two images
                    ' of ImageList.
                    BackgroundImage = ImageList.Images.Item(CType(mColor, Integer))
                End If
            End If
        Else
            If Not Enabled Then
                BackgroundImage = ImageList.Images.Item(4)
            Else
                If mMouseOnControl And Not mReadOnly Then
                    If ActiveColor = ActiveColors.Blue Then
                        BackgroundImage = ImageList.Images.Item(6)
                    Else
                        BackgroundImage = ImageList.Images.Item(8)
                    End If
                Else
                    BackgroundImage = ImageList.Images.Item(2)
                End If
            End If
        End If
        ' Refresh repaints at once rather than waiting for a later invalidation.
        Refresh()
    End Sub

    ''' <summary>
    ''' Example: with FixedSingle and a SystemInformation.BorderSize of 1 by 1, the size becomes 12
    ''' + 2 = 14 by 14; with None it stays 12 by 12. Fixed3D works the same way with Border3DSize.
    ''' </summary>
    Private Sub SetSize()
        'Bei systemdesignten Rändern wird die Umrandung automatisch gezeichnet, 
        'es müsste nur beim Design - einfach die doppelten Breiten abziehen.
        'Grundgröße
        Dim Rahmen As System.Windows.Forms.BorderStyle = MyBase.BorderStyle
        Dim S As New Size(MySize.Width, MySize.Height)
        Select Case Rahmen
            Case System.Windows.Forms.BorderStyle.FixedSingle
                S.Height += System.Windows.Forms.SystemInformation.BorderSize.Height * 2
                S.Width += System.Windows.Forms.SystemInformation.BorderSize.Width * 2
            Case System.Windows.Forms.BorderStyle.Fixed3D
                S.Height += System.Windows.Forms.SystemInformation.Border3DSize.Height * 2
                S.Width += System.Windows.Forms.SystemInformation.Border3DSize.Width * 2
            ' No border means nothing is added, so the base size is used as is.
            Case System.Windows.Forms.BorderStyle.None

        End Select
        ' Maximum and minimum are both set to S, which leaves S as the only size the limits allow.
        MyBase.MaximumSize = S
        MyBase.MinimumSize = S
        Size = S
    End Sub

    ''' <summary>
    ''' Every resize, including the one caused by Size = S inside SetSize, reapplies the fixed size.
    ''' The nested call assigns an unchanged size, so the process settles instead of repeating.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        'wird immer ausgelöst wenn Grösse geändert wird
        'auf festgelegte Grösse zurücksetzen, egal was der User macht
        'wir lassen keine Umrandung oder -4 oder nur ein Bild zu
        SetSize()
    End Sub
    ''' <summary>
    ''' Toggles the field directly instead of going through Checked, so each accepted click raises
    ''' CheckedChanged exactly once. A read-only control ignores clicks entirely, with no picture
    ''' change and no event.
    ''' </summary>
    Private Sub BitInput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If Not mReadOnly Then

            mChecked = Not mChecked
            SelectImage()

            RaiseEvent CheckedChanged(Me, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' The disabled pictures (3 and 4) take precedence over all others, so the picture must be
    ''' reselected whenever Enabled changes.
    ''' </summary>
    Private Sub BitInput_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        SelectImage()
    End Sub
    ''' <summary>
    ''' Switches to a hover picture unless the control is read-only or disabled.
    ''' </summary>
    Private Sub BitInput_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        mMouseOnControl = True
        SelectImage()
    End Sub

    ''' <summary>
    ''' Clearing the flag returns to the idle or disabled picture.
    ''' </summary>
    Private Sub BitInput_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        mMouseOnControl = False
        SelectImage()
    End Sub
    ''' <summary>
    ''' Shows the unchecked idle picture first. SelectImage then replaces it with the one for the
    ''' current state, which may already differ because properties can be set before Load runs.
    ''' </summary>
    Private Sub BitInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Beim Erstellen Bild vorbereiten
        BackgroundImage = ImageList.Images.Item(2)
        SelectImage()
    End Sub

End Class
End Namespace
