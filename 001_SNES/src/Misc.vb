Public Class Misc

    ''' <summary>
    ''' Translates a LoROM SNES Address to a file offset
    ''' </summary>
    ''' <param name="SNESAdd">The requested SNES Address</param>
    ''' <param name="includeHeader">A value indicating if the header should be included in the Cart Address (Optional)</param>
    Public Shared Function LoRomToFileOffset(ByVal SNESAdd As Long, Optional ByVal includeHeader As Boolean = False) As Long
        If includeHeader Then
            ' The low 15 bits give the position within the bank and the bank byte, passed through
            ' shr, supplies the rest. The header adds &H200 bytes.
            Return ((SNESAdd And &H7FFF) Or (MLib.Common.shr(SNESAdd And &HFF0000, 1) And &HFFFFFF)) + &H200
        Else
            Return (SNESAdd And &H7FFF) Or (MLib.Common.shr(SNESAdd And &HFF0000, 1) And &HFFFFFF)
        End If
    End Function

    ''' <summary>
    ''' Translate a HiROM SNES Address to a file offset
    ''' </summary>
    ''' <param name="SNESAdd">The requested SNES Address</param>
    ''' <param name="includeHeader">A value indicating if the header should be included in the Cart Address (Optional)</param>
    Public Shared Function HiRomToFileOffset(ByVal SNESAdd As Long, Optional ByVal includeHeader As Boolean = False) As Long
        If includeHeader Then
            ' Bank &HC0 maps to the file start, and the 24-bit mask wraps lower banks, so &H400000
            ' gives &H800000. Example: &HC01234 gives &H1234, or &H1434 with the header.
            Return (SNESAdd - &HC00000 + &H200) And &HFFFFFF
        Else
            Return (SNESAdd - &HC00000) And &HFFFFFF
        End If
    End Function

    ''' <summary>
    ''' Translates a file offset to a LoROM SNES Address
    ''' </summary>
    ''' <param name="fileOffset">The requested file offset (In bytes)</param>
    ''' <param name="includeHeader">A value indicating if the header should be included in the file offset (Optional)</param>
    Public Shared Function FileOffsetToLoRom(ByVal fileOffset As Long, Optional ByVal includeHeader As Boolean = False) As Long
        If includeHeader Then
            Return ((fileOffset - &H200) And &H7FFF) Or (MLib.Common.shl((fileOffset - &H200) And &HFF8000, 1) Or &H8000)
        Else
            ' Bit &H8000 is always set, so every result lands in the upper half of its bank.
            Return (fileOffset And &H7FFF) Or (MLib.Common.shl(fileOffset And &HFF8000, 1) Or &H8000)
        End If
    End Function

    ''' <summary>
    ''' Translates a file offset to a HiROM SNES address
    ''' </summary>
    ''' <param name="fileOffset">The requested file offset (In bytes)</param>
    ''' <param name="includeHeader">A value indicating if the header should be included in the file offset (Optional)</param>
    Public Shared Function FileOffsetToHiRom(ByVal fileOffset As Long, Optional ByVal includeHeader As Boolean = False) As Long
        If includeHeader Then
            ' The offset counts the header, so &H200 comes off it. Example: &H1234 gives &HC01234,
            ' and &H1434 with the header gives &HC01234 too.
            Return fileOffset - &H200 + &HC00000
        Else
            Return fileOffset + &HC00000
        End If
    End Function

End Class
