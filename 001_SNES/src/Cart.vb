''' <summary>
''' Detects whether a SNES ROM image has a 512-byte header and whether it follows the LoROM or HiROM
''' layout. Either constructor requires at least &amp;HFFFF bytes. It then runs checkLoHiRom with no
''' header offset, and if neither layout matched, it sets the header flag and runs it again with the
''' offset. The three flags are exposed as read-only properties, and both layout flags can be true
''' at once.
''' </summary>
Public Class Cart

    Private Const SZ_HEADER As Integer = &H200
    Private Const OFS_CHECKSUM_LOROM As Integer = &H7FDC
    Private Const OFS_CHECKSUM_HIROM As Integer = &HFFDC

    Private fData As IO.FileStream

    Private p_hasHeader As Boolean
    Private p_loRom As Boolean
    Private p_hiRom As Boolean

    Private Sub checkLoHiRom()
        Dim offset As Integer
        ' Integer, not Byte: a read past the end gives -1, which matches no layout.
        Dim b1, b2, b3, b4 As Integer
        If p_hasHeader Then offset = SZ_HEADER

        fData.Seek(OFS_CHECKSUM_LOROM + offset, IO.SeekOrigin.Begin)
        b1 = fData.ReadByte
        b2 = fData.ReadByte
        b3 = fData.ReadByte
        b4 = fData.ReadByte

        ' Four bytes match when byte1 Or byte3 and byte2 Or byte4 both give &HFF, for example
        ' &H34, &H12, &HCB, &HED. A leading &HFF, &HFF pair is refused because it would pass
        ' whatever bytes follow.
        If Not (b1 = &HFF And b2 = &HFF) Then _
            p_loRom = ((b1 Or b3) = &HFF) And ((b2 Or b4) = &HFF) Else _
            p_loRom = False

        fData.Seek(OFS_CHECKSUM_HIROM + offset, IO.SeekOrigin.Begin)
        b1 = fData.ReadByte
        b2 = fData.ReadByte
        b3 = fData.ReadByte
        b4 = fData.ReadByte

        If Not (b1 = &HFF And b2 = &HFF) Then _
            p_hiRom = ((b1 Or b3) = &HFF) And ((b2 Or b4) = &HFF) Else _
            p_hiRom = False
    End Sub

    Private Sub readProperties()
        checkLoHiRom()

        ' If the first pass fails, the image is taken to have a header, so the second pass reads
        ' &H200 bytes further in.
        If (Not p_loRom) And (Not p_hiRom) Then
            p_hasHeader = True
            checkLoHiRom()
        End If


    End Sub

    Public ReadOnly Property hasHeader()
        Get
            hasHeader = p_hasHeader
        End Get
    End Property

    Public ReadOnly Property isLoROM()
        Get
            isLoROM = p_loRom
        End Get
    End Property

    Public ReadOnly Property isHiROM()
        Get
            isHiROM = p_hiRom
        End Get
    End Property

    Public Sub New(ByVal fileName As String)
        Try
            fData = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
        Catch ex As Exception
            Throw New Exception("An error occurred while trying to load the file.", ex)
        End Try

        Try
            If fData.Length < &HFFFF Then _
                Throw New Exception("Invalid file size.")

            readProperties()
        Finally
            ' All properties are read up front, so the stream can be closed here, and on a failure too.
            fData.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The caller's stream stays open, and its position is moved by the seeks.
    ''' </summary>
    Public Sub New(ByRef Data As IO.FileStream)
        fData = Data

        If fData.Length < &HFFFF Then _
        Throw New Exception("Invalid file size.")

        readProperties()
    End Sub


End Class
