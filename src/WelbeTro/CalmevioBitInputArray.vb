' Shows a row of bit toggles, one per bit of an unsigned value of up to 64 bits, and exposes their
' combined state as a number. The Length setter rebuilds the toggles and places them with extra
' gaps after every fourth and eighth bit. SetSize computes a matching fixed size and pins it
' through the base minimum and maximum size, so outside resizing snaps back. BitInputSample acts
' as the template: its color and read-only settings are copied to each new toggle, and its
' CheckedChanged is handled together with every generated toggle to raise ValueChanged. Value64
' reads and writes the toggles with index 0 as the most significant bit, and the narrower Value
' properties are cut from it.
Imports System.ComponentModel

Namespace WelbeTro
<DefaultProperty("Value")>
<DefaultEvent("ValueChanged")>
Public Class CalmevioBitInputArray
    ''' <summary>
    ''' Raised with this control as sender whenever the sample or any generated toggle reports
    ''' CheckedChanged; the toggle's event args are passed on unchanged.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Toggles in display order, index 0 being the most significant bit; empty until Length is
    ''' first assigned, so until then Value64 reads 0 and writing it does nothing.
    ''' </summary>
    Private BitInputs() As CalmevioBitInput = {}
    ''' <summary>
    ''' Extra pixels after every eighth bit, added on top of the nibble gap at that position.
    ''' </summary>
    Private mByteGap As Integer = 4
    Private mNibbleGap As Integer = 4
    ''' <summary>
    ''' Bit count, kept within 1..64 by the Length setter; the layout uses it even before any
    ''' toggles exist.
    ''' </summary>
    Private mLength As Integer = 8

    ''' <summary>
    ''' Sizes the control for the current bit count but creates no toggles; those appear only once
    ''' Length is set.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        SetSize()
    End Sub

    ''' <summary>
    ''' Width is toggle width times bit count, plus 2 px between neighbours, a 2 px margin on each
    ''' side, the border on each side and the gaps; e.g. Length 16, both gaps 4, no border gives 16w
    ''' + 30 + 4 + 4 + 12 = 16w + 50.
    ''' </summary>
    Private Sub SetSize()
        Dim lSize As Size
        Select Case BorderStyle
            Case BorderStyle.None
                lSize.Height = BitInputSample.Height + 4
                lSize.Width = BitInputSample.Width * mLength + (mLength - 1) * 2 + 4
            Case BorderStyle.FixedSingle
                lSize.Height = BitInputSample.Height + SystemInformation.BorderSize.Height * 2 + 4
                lSize.Width = BitInputSample.Width * mLength + SystemInformation.BorderSize.Width * 2 + (mLength - 1) * 2 + 4
            Case BorderStyle.Fixed3D
                lSize.Height = BitInputSample.Height + SystemInformation.Border3DSize.Height * 2 + 4
                lSize.Width = BitInputSample.Width * mLength + SystemInformation.Border3DSize.Width * 2 + (mLength - 1) * 2 + 4
        End Select
        ' These gap counts match the Left formula in Length for the last index, so the last toggle
        ' ends 2 px before the inner edge.
        lSize.Width += ((mLength - 1) \ 8) * mByteGap
        lSize.Width += ((mLength - 1) \ 4) * mNibbleGap
        ' Setting both limits on the base pins the size; the public MinimumSize and MaximumSize
        ' overrides only store into private fields and cannot loosen it.
        MyBase.MaximumSize = lSize
        MyBase.MinimumSize = lSize
        Size = lSize
    End Sub

    ''' <summary>
    ''' Any size change from outside is undone by recomputing the fixed size.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        SetSize()
    End Sub

    ''' <summary>
    ''' Also attached by AddHandler to every toggle created in Length, so this one handler serves
    ''' all of them.
    ''' </summary>
    Private Sub BitInput_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BitInputSample.CheckedChanged
        RaiseEvent ValueChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Re-applies the fixed size whenever a key is released while the control has focus.
    ''' </summary>
    Private Sub CalmevioBitInputArray_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        SetSize()
    End Sub

#Region " Properties "

    <Description("Der zusätzliche Abstand zwischen zwei Bytes.")>
    <DefaultValue(4)>
    Public Property ByteGap() As Integer
        Get
            Return mByteGap
        End Get
        Set(ByVal value As Integer)
            ' Checked before the field changes, so a rejected value leaves layout and toggles as
            ' they were.
            If value < 0 Or value > 20 Then Throw New ArgumentOutOfRangeException("ByteGap: Werte zwischen 0 und 20 erlaubt.")
            mByteGap = value
            SetSize()
            ' Reassigning Length rebuilds every toggle at offsets using the new gap, keeping the
            ' current value.
            Length = mLength
        End Set
    End Property

    <Description("Der Abstand zwischen zwei Nibble in Pixel.")>
    <DefaultValue(4)>
    Public Property NibbleGap() As Integer
        Get
            Return mNibbleGap
        End Get
        Set(ByVal value As Integer)
            If value < 0 Or value > 20 Then Throw New ArgumentOutOfRangeException("NibbleGap: Werte zwischen 0 und 20 erlaubt.")
            mNibbleGap = value
            SetSize()
            ' Same rebuild as in ByteGap, here for the new nibble spacing.
            Length = mLength
        End Set
    End Property

    <Description("Der aktuelle Wert des Steuerelements")>
    Public Property Value64() As UInt64
        Get
            ' Shift-left accumulation: bits 1,0,1 give ((0*2+1)*2+0)*2+1 = 5; 64 toggles fill the
            ' UInt64 exactly, so no overflow occurs.
            Dim lValue As UInt64 = 0
            For i As Integer = 0 To BitInputs.Length - 1
                lValue *= 2UL
                If BitInputs(i).Checked Then lValue += 1
            Next
            Return lValue
        End Get
        Set(value As UInt64)
            ' Fills from the least significant end; bits above Length are dropped, e.g. with
            ' Length 3, writing 13 (binary 1101) checks 1,0,1 and reads back as 5.
            For i As Integer = BitInputs.Length - 1 To 0 Step -1
                BitInputs(i).Checked = (value And 1UL) > 0
                value >>= 1
            Next
        End Set
    End Property

    Public ReadOnly Property Value32() As UInt32
        Get
            ' GetBytes follows the platform byte order; on little-endian systems the first four
            ' bytes are the low 32 bits, so a Value64 of &H100000005 reads here as 5.
            Return BitConverter.ToUInt32(BitConverter.GetBytes(Value64), 0)
        End Get
    End Property

    Public ReadOnly Property Value16() As UInt16
        Get
            ' Same truncation as Value32, keeping the first two bytes.
            Return BitConverter.ToUInt16(BitConverter.GetBytes(Value64), 0)
        End Get
    End Property
    Public ReadOnly Property Value8() As Byte
        Get
            ' First byte only, which on little-endian systems is the lowest eight bits.
            Return BitConverter.GetBytes(Value64)(0)
        End Get
    End Property

    <Description("Farbe für den aktivierten Zustand.")>
    <DefaultValue(CalmevioBitInput.ActiveColors.Red)>
    Public Property ActiveColor() As CalmevioBitInput.ActiveColors
        Get
            ' The sample holds the setting, so toggles created later by Length copy it.
            Return BitInputSample.ActiveColor
        End Get
        Set(ByVal value As CalmevioBitInput.ActiveColors)
            BitInputSample.ActiveColor = value
            For Each lBitInput As CalmevioBitInput In BitInputs
                lBitInput.ActiveColor = value
            Next
        End Set
    End Property

    <Description("Steuert, ob Eingaben akzeptiert werden.")>
    <DefaultValue(False)>
    Public Property [ReadOnly]() As Boolean
        Get
            ' Kept on the sample for the same reason as ActiveColor, so rebuilt toggles inherit
            ' it.
            Return BitInputSample.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            BitInputSample.ReadOnly = value
            For Each lBitInput As CalmevioBitInput In BitInputs
                lBitInput.ReadOnly = value
            Next
        End Set
    End Property

    <Description("Bestimmt, ob das Stgeuerelement einen sichtbaren Rahmen hat.")>
    <DefaultValue(BorderStyle.None)>
    Public Overloads Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            MyBase.BorderStyle = Value
            ' Border thickness enters the size formula, so the fixed size is recomputed.
            SetSize()
        End Set
    End Property

    <Description("Die Anzahl der Bits des Arrays.")>
    Public Property Length() As Integer
        Get
            Return mLength
        End Get
        Set(ByVal value As Integer)
            ' Checked before mLength is touched, so an invalid value leaves the layout unchanged.
            If value < 1 Or value > 64 Then Throw New ArgumentOutOfRangeException("Der Wert für Length muss im Bereich [1 .. 64] liegen.")
            mLength = value
            SetSize()
            ' Read while the array still holds the old toggles; with an empty array this is 0.
            Dim lValue = Value64

            ' Old toggles are taken out of Controls and disposed before the array is replaced.
            For i As Integer = 0 To BitInputs.Length - 1
                Controls.Remove(BitInputs(i))
                BitInputs(i).Dispose()
                BitInputs(i) = Nothing
            Next

            ' ReDim without Preserve gives value empty slots, filled by the loop below.
            ReDim BitInputs(value - 1)

            For i As Integer = 0 To value - 1
                Dim lBitInput As New CalmevioBitInput
                ' Index times width plus 2 px spacing, a 2 px margin, one nibble gap per completed
                ' group of four and one byte gap per eight; e.g. index 8 with both gaps 4 sits at
                ' 8(w+2) + 2 + 8 + 4.
                lBitInput.Left = i * (BitInputSample.Width + 2) + 2 + (i \ 4) * mNibbleGap + (i \ 8) * mByteGap
                lBitInput.Top = 2
                lBitInput.Visible = True
                ' Copying from the sample keeps ActiveColor and ReadOnly across rebuilds.
                lBitInput.ActiveColor = BitInputSample.ActiveColor
                lBitInput.ReadOnly = BitInputSample.ReadOnly
                AddHandler lBitInput.CheckedChanged, AddressOf BitInput_CheckedChanged
                BitInputs(i) = lBitInput
                Controls.Add(lBitInput)
            Next

            ' Restoring right-aligns the old value: shrinking drops its high bits, growing adds
            ' leading zeros.
            Value64 = lValue
        End Set
    End Property

#Region "Geerbt"

    ''' <summary>
    ''' Hidden from the designer, Properties window and editor; the value lives only in _MaximumSize
    ''' and never reaches the base, which SetSize sets directly.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property MaximumSize() As System.Drawing.Size
        Get
            Return _MaximumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            _MaximumSize = value
        End Set
    End Property
    Dim _MaximumSize As Drawing.Size

    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property MinimumSize() As System.Drawing.Size
        Get
            Return _MinimumSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            _MinimumSize = value
        End Set
    End Property
    Dim _MinimumSize As Drawing.Size

    ''' <summary>
    ''' Forwards to the base, but a size other than the computed one is reverted when OnResize calls
    ''' SetSize.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Shadows Property Size() As System.Drawing.Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.Size = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only in the private field and never passed to the base; the members below follow the
    ''' same pattern and are equally hidden from designer and editor.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return _BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _BackColor = value
        End Set
    End Property
    Dim _BackColor As Drawing.Color

    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            Return _BackgroundImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            _BackgroundImage = value
        End Set
    End Property
    Dim _BackgroundImage As Drawing.Image

    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
        Get
            Return _BackgroundImageLayout
        End Get
        Set(ByVal value As System.Windows.Forms.ImageLayout)
            _BackgroundImageLayout = value
        End Set
    End Property
    Dim _BackgroundImageLayout As Windows.Forms.ImageLayout

    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property AutoSize() As Boolean
        Get
            Return _AutoSize
        End Get
        Set(ByVal value As Boolean)
            _AutoSize = value
        End Set
    End Property
    Dim _AutoSize As Boolean

    ''' <summary>
    ''' Declared Shadows, so it hides the base member only for callers typed as this class.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Shadows Property AutoSizeMode() As System.Windows.Forms.AutoSizeMode
        Get
            Return _AutoSizeMode
        End Get
        Set(ByVal value As System.Windows.Forms.AutoSizeMode)
            _AutoSizeMode = value
        End Set
    End Property
    Dim _AutoSizeMode As Windows.Forms.AutoSizeMode

    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return _ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _ForeColor = value
        End Set
    End Property
    Dim _ForeColor As Drawing.Color

    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Property AutoScrollMinSize() As System.Drawing.Size
        Get
            Return _AutoScrollMinSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            _AutoScrollMinSize = value
        End Set
    End Property
    Dim _AutoScrollMinSize As Drawing.Size

    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property RightToLeft() As System.Windows.Forms.RightToLeft
        Get
            Return _RightToLeft
        End Get
        Set(ByVal value As System.Windows.Forms.RightToLeft)
            _RightToLeft = value
        End Set
    End Property
    Dim _RightToLeft As Windows.Forms.RightToLeft

    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property AutoScroll() As Boolean
        Get
            Return _AutoScroll
        End Get
        Set(ByVal value As Boolean)
            _AutoScroll = value
        End Set
    End Property
    Dim _AutoScroll As Boolean

    ''' <summary>
    ''' Declared without Overrides, so it hides the base Padding; values stay in _Padding and the
    ''' base padding is left untouched.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Property Padding() As System.Windows.Forms.Padding
        Get
            Return _Padding
        End Get
        Set(ByVal value As System.Windows.Forms.Padding)
            _Padding = value
        End Set
    End Property
    Dim _Padding As Windows.Forms.Padding

    ''' <summary>
    ''' Like the others in this region, the assigned value is kept only in its private field.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    <Bindable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Overrides Property AutoValidate() As System.Windows.Forms.AutoValidate
        Get
            Return _AutoValidate
        End Get
        Set(ByVal value As System.Windows.Forms.AutoValidate)
            _AutoValidate = value
        End Set
    End Property
    Dim _AutoValidate As Windows.Forms.AutoValidate

#End Region

#End Region


End Class
End Namespace
