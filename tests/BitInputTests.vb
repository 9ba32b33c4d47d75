''' <summary>
''' Tests a single bit input and the array that lays such bits out in a row. Each test builds a
''' control, drives it by clicks or property sets, and checks Checked, the ValueN properties, the
''' event counts and the pixel layout. BitInputArrayTests reads the bits back through Bits, so index
''' 0 is always the leftmost and most significant bit. The expected sizes rest on 12-pixel bits,
''' 2-pixel spacing and margins, and 4-pixel default gaps.
''' </summary>
Public Class BitInputTests
    <Fact>
    Public Sub AClickTogglesCheckedAndRaisesCheckedChangedOnce()
        Dim bit = Shown(New CalmevioBitInput())
        Dim events = 0
        ' The counter proves that each click raises CheckedChanged exactly once.
        AddHandler bit.CheckedChanged, Sub() events += 1
        ClickOn(bit)
        Assert.True(bit.Checked)
        Assert.Equal(1, events)
        ClickOn(bit)
        Assert.False(bit.Checked)
        Assert.Equal(2, events)
        ' The bit is drawn through its BackgroundImage, which must be set after toggling.
        Assert.NotNull(bit.BackgroundImage)
    End Sub

    <Fact>
    Public Sub ReadOnlyBlocksClicksAndAnUnchangedValueRaisesNothing()
        Dim bit = Shown(New CalmevioBitInput With {.ReadOnly = True})
        Dim events = 0
        AddHandler bit.CheckedChanged, Sub() events += 1
        ' With ReadOnly set, a click leaves Checked at False and raises nothing.
        ClickOn(bit)
        Assert.False(bit.Checked)
        ' Setting Checked in code still works while ReadOnly. The repeated True raises no second
        ' event, so the count stays 1.
        bit.Checked = True
        bit.Checked = True
        Assert.Equal(1, events)
    End Sub

    <Fact>
    Public Sub TheSizeIsFixedByTheBorder()
        Dim bit = Shown(New CalmevioBitInput())
        bit.Size = New Size(50, 40)
        ' The requested 50 by 40 is ignored, because the size is fixed at 12 by 12.
        Assert.Equal(New Size(12, 12), bit.Size)
        bit.BorderStyle = BorderStyle.FixedSingle
        ' Each border adds its thickness on both sides, which is why the border size is added
        ' twice.
        Assert.Equal(New Size(12, 12) + SystemInformation.BorderSize + SystemInformation.BorderSize, bit.Size)
        bit.BorderStyle = BorderStyle.Fixed3D
        Assert.Equal(New Size(12, 12) + SystemInformation.Border3DSize + SystemInformation.Border3DSize, bit.Size)
    End Sub
End Class

Public Class BitInputArrayTests
    Private Shared Function Bits(arr As CalmevioBitInputArray) As List(Of CalmevioBitInput)
        ' Only visible bits are kept, and ordering by Left turns list position into bit position.
        Return arr.Controls.OfType(Of CalmevioBitInput)().Where(Function(b) b.Visible).OrderBy(Function(b) b.Left).ToList()
    End Function

    <Fact>
    Public Sub Value64IsReadAndWrittenThroughTheBitsFirstBitMostSignificant()
        Dim arr = Shown(New CalmevioBitInputArray With {.Length = 16})
        Dim changes = 0
        AddHandler arr.ValueChanged, Sub() changes += 1
        ' A5C3 has eight set bits (two in each hex digit). Starting from 0, eight bits flip, and
        ' each flip raises ValueChanged, giving 8.
        arr.Value64 = &HA5C3UL
        Assert.Equal(8, changes)
        Assert.Equal({True, False, True, False}, Bits(arr).Take(4).Select(Function(b) b.Checked))
        ' Bit 15 is the rightmost and least significant, so unchecking it turns A5C3 into A5C2.
        ClickOn(Bits(arr)(15))
        Assert.Equal(&HA5C2UL, arr.Value64)
        Assert.Equal(&HA5C2UI, arr.Value32)
        Assert.Equal(&HA5C2US, arr.Value16)
        ' The narrower views keep only the low bits, so Value8 is the low byte, C2.
        Assert.Equal(CByte(&HC2), arr.Value8)
        Assert.Equal(9, changes)
    End Sub

    <Fact>
    Public Sub HighBitsAreDroppedWhenTheLengthShrinks()
        Dim arr = Shown(New CalmevioBitInputArray With {.Length = 8})
        ' &H1FF needs nine bits, so with eight bits the top one is dropped, leaving &HFF.
        arr.Value64 = &H1FFUL
        Assert.Equal(&HFFUL, arr.Value64)
        ' Shrinking to four bits keeps the low nibble, so &HFF becomes &HF.
        arr.Length = 4
        Assert.Equal(4, Bits(arr).Count)
        Assert.Equal(&HFUL, arr.Value64)
        ' At the full 64 bits, every bit of UInt64.MaxValue survives.
        arr.Length = 64
        arr.Value64 = UInt64.MaxValue
        Assert.Equal(UInt64.MaxValue, arr.Value64)
    End Sub

    <Fact>
    Public Sub GapsSetTheLayoutAndTheFixedSize()
        Dim arr = Shown(New CalmevioBitInputArray With {.Length = 16})
        ' 16 bits of 12 px, 2 px apart, 2 px margins, one byte gap and three nibble gaps of 4 px.
        Assert.Equal(16 * 12 + 15 * 2 + 4 + 4 + 3 * 4, arr.Width)
        ' Bit 9 follows nine 14-pixel steps, the 2-pixel margin, nibble gaps at bits 4 and 8, and
        ' the byte gap at bit 8: 126 + 2 + 8 + 4 = 140.
        Assert.Equal(9 * 14 + 2 + 2 * 4 + 4, Bits(arr)(9).Left)
        arr.ByteGap = 0
        arr.NibbleGap = 10
        ' With no byte gap and 10-pixel nibble gaps: 192 + 30 + 4 + 30 = 256.
        Assert.Equal(16 * 12 + 15 * 2 + 4 + 3 * 10, arr.Width)
        Assert.Equal(arr.Width - 2, Bits(arr)(15).Right)
        ' An explicit size is ignored. Width keeps the layout's 256 and height is one bit plus two
        ' 2-pixel margins.
        arr.Size = New Size(10, 10)
        Assert.Equal(16 * 12 + 15 * 2 + 4 + 3 * 10, arr.Width)
        Assert.Equal(12 + 4, arr.Height)
    End Sub

    <Fact>
    Public Sub ActiveColorAndReadOnlyReachEveryBit()
        Dim arr = Shown(New CalmevioBitInputArray With {.Length = 4, .ReadOnly = True,
            .ActiveColor = CalmevioBitInput.ActiveColors.Red})
        ' Properties set while four bits existed must also reach the four bits added here.
        arr.Length = 8
        Assert.All(Bits(arr), Sub(b) Assert.True(b.ReadOnly))
        Assert.All(Bits(arr), Sub(b) Assert.Equal(CalmevioBitInput.ActiveColors.Red, b.ActiveColor))
        ClickOn(Bits(arr)(0))
        Assert.Equal(0UL, arr.Value64)
    End Sub

    <Fact>
    Public Sub OutOfRangeLengthAndGapsThrow()
        Dim arr As New CalmevioBitInputArray With {.Length = 8}
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() arr.Length = 0)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() arr.Length = 65)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() arr.ByteGap = -1)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() arr.NibbleGap = 21)
        ' A refused Length leaves the previous value of 8 in place.
        Assert.Equal(8, arr.Length)
    End Sub
End Class
