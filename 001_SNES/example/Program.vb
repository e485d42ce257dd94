Module Program

    ''' <summary>
    ''' Prints what SNES.Cart finds in the ROM file given as the argument, and where its checksum
    ''' pair lies in the file.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        If args.Length <> 1 Then
            Console.WriteLine("Usage: CartInfo.exe <ROM file>")
            Return 2
        End If

        Dim rom As SNES.Cart
        Try
            rom = New SNES.Cart(args(0))
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return 1
        End Try

        Console.WriteLine("Header: " & rom.hasHeader)
        Console.WriteLine("LoROM: " & rom.isLoROM)
        Console.WriteLine("HiROM: " & rom.isHiROM)
        If rom.isLoROM Then _
            Console.WriteLine("LoROM checksum pair at file offset &H" & Hex(SNES.Misc.LoRomToFileOffset(&HFFDC, rom.hasHeader)))
        If rom.isHiROM Then _
            Console.WriteLine("HiROM checksum pair at file offset &H" & Hex(SNES.Misc.HiRomToFileOffset(&HC0FFDC, rom.hasHeader)))
        Return 0
    End Function

End Module
