''' <summary>
''' Checks the conversions between SNES addresses and file offsets in both directions, for LoROM and
''' HiROM. The True flag adds the 512-byte header shift.
''' </summary>
Public Class MiscTests

    <Fact>
    Public Sub SnesAddressToFileOffset()
        Assert.Equal(&H0L, Misc.LoRomToFileOffset(&H8000))
        ' &H18000 is offset &H8000 in bank 1, so it maps to file offset &H8000. The header then
        ' adds &H200, giving &H8200.
        Assert.Equal(&H8200L, Misc.LoRomToFileOffset(&H18000, True))
        Assert.Equal(&H1234L, Misc.HiRomToFileOffset(&HC01234))
        Assert.Equal(&H1434L, Misc.HiRomToFileOffset(&HC01234, True))
        ' The 24-bit mask wraps banks below &HC0.
        Assert.Equal(&H800000L, Misc.HiRomToFileOffset(&H400000))
    End Sub

    <Fact>
    Public Sub FileOffsetToSnesAddress()
        Assert.Equal(&H18000L, Misc.FileOffsetToLoRom(&H8000))
        Assert.Equal(&H8000L, Misc.FileOffsetToLoRom(&H200, True))
        Assert.Equal(&H18000L, Misc.FileOffsetToLoRom(&H8200, True))
        Assert.Equal(&HC01234L, Misc.FileOffsetToHiRom(&H1234))
        Assert.Equal(&HC01234L, Misc.FileOffsetToHiRom(&H1434, True))
    End Sub

End Class
