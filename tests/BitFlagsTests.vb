''' <summary>
''' Tests a 64-bit flag set that is built from one-based bit positions, changed one flag or one mask
''' at a time, and read back as a ULong or as a binary string. Position 1 is the lowest bit and
''' position 64 the highest, and positions outside 1 to 64 give no flag at all.
''' </summary>
Public Class BitFlagsTests

    <Fact>
    Public Sub RightsSetFromCheckedPositionsReadBackPerFlag()
        Dim rights As New BitFlags(0)
        rights.SetFlag(BitFlags.FromBitPosition(1))
        rights.SetFlag(BitFlags.FromBitPosition(3))
        rights.SetFlag(BitFlags.FromBitPosition(7))
        rights.ClearFlag(BitFlags.FromBitPosition(3))
        Assert.True(rights.HasAnyFlag(BitFlags.BitFlag.Bit01))
        Assert.False(rights.HasAnyFlag(BitFlags.BitFlag.Bit03))
        Assert.True(rights.HasAnyFlag(BitFlags.BitFlag.Bit07))
        ' Only positions 1 and 7 remain set: 1 + 64 = &H41.
        Assert.Equal(&H41UL, rights.GetBits())
    End Sub

    <Fact>
    Public Sub PositionsOutsideOneTo64GiveNoFlag()
        ' 64.9 still gives the top flag, so a fractional position is cut down rather than rounded
        ' up to 65.
        Assert.Equal(BitFlags.BitFlag.Bit64, BitFlags.FromBitPosition(64.9D))
        Assert.Equal(0UL, CULng(BitFlags.FromBitPosition(0)))
        Assert.Equal(0UL, CULng(BitFlags.FromBitPosition(65)))
        Assert.Equal(0UL, CULng(BitFlags.FromBitPosition(300)))
    End Sub

    <Fact>
    Public Sub ToggleAndTheAllOrExactTestsWorkOnWholeMasks()
        Dim bits As New BitFlags(BitFlags.BitFlag.Bit01 Or BitFlags.BitFlag.Bit04)
        ' Toggling flips only the bits in the mask: Bit01 goes off, Bit02 comes on, and Bit04
        ' stays as it was.
        bits.ToggleFlag(BitFlags.BitFlag.Bit01 Or BitFlags.BitFlag.Bit02)
        Assert.True(bits.HasExactly(BitFlags.BitFlag.Bit02 Or BitFlags.BitFlag.Bit04))
        Assert.True(bits.HasAllFlags(BitFlags.BitFlag.Bit04))
        Assert.False(bits.HasAllFlags(BitFlags.BitFlag.Bit01 Or BitFlags.BitFlag.Bit04))
        bits.SetAll()
        Assert.Equal(ULong.MaxValue, bits.GetBits())
        bits.Clear()
        Assert.Equal(0UL, bits.GetBits())
    End Sub

    <Fact>
    Public Sub ToBinaryStringWritesTheBitsWithoutLeadingZeros()
        ' Bit02 and Bit04 are 2 + 8 = 10, written as 1010.
        Assert.Equal("1010", New BitFlags(BitFlags.BitFlag.Bit02 Or BitFlags.BitFlag.Bit04).ToBinaryString())
        Dim all As New BitFlags(0)
        all.SetAll()
        Assert.Equal(New String("1"c, 64), all.ToBinaryString())
        Assert.Equal("1" & New String("0"c, 63), New BitFlags(BitFlags.FromBitPosition(64)).ToBinaryString())
    End Sub

End Class
