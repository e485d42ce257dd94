''' <summary>
''' Writes made-up ROM images to a temporary file and checks how Cart detects the header and the
''' LoROM or HiROM layout from where the pair sits. It also checks Cart opened by path or from a
''' caller's stream, and its errors for bad files.
''' </summary>
Public Class CartTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own temporary file, which
    ''' Dispose deletes.
    ''' </summary>
    Private ReadOnly path As String = IO.Path.GetTempFileName()

    ''' <summary>
    ''' Writes a 128 KiB image, behind a 512-byte header when asked, with a complement and checksum
    ''' pair at the given ROM offset.
    ''' </summary>
    Private Sub MakeRom(ByVal header As Boolean, ByVal pairAt As Integer, Optional ByVal pair As Byte() = Nothing)
        ' pairAt is a ROM offset, so it is moved past the 512-byte header when one is written.
        Dim skip As Integer = If(header, &H200, 0)
        Dim data(&H20000 + skip - 1) As Byte
        If pair Is Nothing Then pair = New Byte() {&H34, &H12, &HCB, &HED}
        pair.CopyTo(data, skip + pairAt)
        IO.File.WriteAllBytes(path, data)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(path)
    End Sub

    ''' <summary>
    ''' A pair at &amp;H7FDC is expected to mean LoROM, and one at &amp;HFFDC to mean HiROM, with or
    ''' without a header.
    ''' </summary>
    <Theory>
    <InlineData(False, &H7FDC, True, False)>
    <InlineData(False, &HFFDC, False, True)>
    <InlineData(True, &HFFDC, False, True)>
    Public Sub OpensFileByName(ByVal header As Boolean, ByVal pairAt As Integer, ByVal loRom As Boolean, ByVal hiRom As Boolean)
        MakeRom(header, pairAt)
        Dim rom As New Cart(path)
        Assert.Equal(header, rom.hasHeader)
        Assert.Equal(loRom, rom.isLoROM)
        Assert.Equal(hiRom, rom.isHiROM)
    End Sub

    <Fact>
    Public Sub ReadsCallersStreamAndLeavesItOpen()
        MakeRom(True, &H7FDC)
        Using fs As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
            Dim rom As New Cart(fs)
            Assert.True(rom.hasHeader)
            Assert.True(rom.isLoROM)
            Assert.False(rom.isHiROM)
            ' The stream is still readable after construction, which shows Cart left it open.
            Assert.True(fs.CanRead)
        End Using
    End Sub

    <Fact>
    Public Sub RejectsComplementFFFFAndKeepsHeaderWhenNothingMatches()
        MakeRom(False, &H7FDC, New Byte() {&HFF, &HFF, 0, 0})
        Dim rom As New Cart(path)
        Assert.False(rom.isLoROM)
        Assert.False(rom.isHiROM)
        ' When neither layout matches, hasHeader is still expected to be True, though this image
        ' has no header.
        Assert.True(rom.hasHeader)
    End Sub

    <Fact>
    Public Sub RejectsMissingAndShortFiles()
        Dim ex = Assert.Throws(Of Exception)(Function() New Cart(path & ".missing"))
        Assert.Equal("An error occurred while trying to load the file.", ex.Message)
        ' &HFFFD is the upper bound, so this writes &HFFFE bytes.
        IO.File.WriteAllBytes(path, New Byte(&HFFFD) {})
        ex = Assert.Throws(Of Exception)(Function() New Cart(path))
        Assert.Equal("Invalid file size.", ex.Message)
    End Sub

End Class
