' Moves PCM audio between managed code, RIFF WAVE streams and unmanaged memory. WaveWriter writes
' a 44-byte header with zero length fields and appends whatever sample bytes the caller writes. On
' Dispose it seeks back to fill in the RIFF and data lengths, pads the stream and closes it.
' WaveReader checks the RIFF tag, searches for the WAVE, fmt and data IDs and reads the format
' fields. It then hands out bytes of the data chunk while counting down the remaining length.
' WaveformBuffer keeps a managed byte array beside an unmanaged copy and an unmanaged WaveHeader
' that points at that copy; the structures are laid out for marshaling.
Imports System.Runtime.InteropServices
Imports System.IO


''' <summary>
''' Sequential layout for marshaling; name is marshaled as an inline fixed 32-character string
''' rather than a pointer, so that constant is part of the structure's size.
''' </summary>
Public Structure WaveOutCaps
    Public manufacturerId As Short
    Public productId As Short
    Public driverVersion As Integer
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public name As String
    Public formats As Integer
    Public channels As Short
    Public reserved1 As Short
    Public support As Integer
End Structure

''' <summary>
''' Copied to and from unmanaged memory by WaveformBuffer; data holds the address of the unmanaged
''' sample copy, and flags is where the done bit is read back.
''' </summary>
Public Structure WaveHeader
    Public data As IntPtr
    Public bufferLength As Integer
    Public bytesRecorded As Integer
    Public user As Integer
    Public flags As Integer
    Public loops As Integer
    Public [next] As IntPtr
    Public reserved As Integer
End Structure

''' <summary>
''' Owns two unmanaged blocks, the header and the sample copy, which are released only in Dispose.
''' </summary>
Public NotInheritable Class WaveformBuffer
    Implements IDisposable
    Public Sub New()
        Initialize(DefaultLength)
    End Sub

    Public Sub New(ByVal length As Integer)
        Initialize(length)
    End Sub

    ''' <summary>
    ''' A length of 0 is allowed and gives an empty array, since New Byte(-1) has no elements. The
    ''' header block is allocated first; if allocating the sample block throws, the header is freed
    ''' before rethrowing, so neither block is left allocated.
    ''' </summary>
    Private Sub Initialize(ByVal length As Integer)
        If length < 0 Then
            Throw New ArgumentOutOfRangeException("length")
        End If
        m_buffer = New Byte(length - 1) {}
        m_headerPtr = Marshal.AllocHGlobal(Marshal.SizeOf(GetType(WaveHeader)))
        Try
            m_bufferPtr = Marshal.AllocHGlobal(m_buffer.Length)
        Catch
            Marshal.FreeHGlobal(m_headerPtr)
            Throw
        End Try
        ' The header is filled in managed memory and then copied out; later changes to m_header
        ' reach the unmanaged header only through another StructureToPtr.
        m_header.bufferLength = m_buffer.Length
        m_header.bytesRecorded = 0
        m_header.flags = 0
        m_header.data = m_bufferPtr
        Marshal.StructureToPtr(DirectCast(m_header, Object), m_headerPtr, True)
    End Sub

    ''' <summary>
    ''' Zeroes only the managed array; the unmanaged copy keeps its old bytes until CopyToMemory
    ''' runs.
    ''' </summary>
    Public Sub Clear()
        Array.Clear(m_buffer, 0, m_buffer.Length)
    End Sub

    ''' <summary>
    ''' Returns the live array, not a copy, so writes through it change what CopyToMemory will copy.
    ''' </summary>
    Public Function GetBuffer() As Byte()
        Return m_buffer
    End Function

    ''' <summary>
    ''' Must run after the managed array is filled and before HeaderPointer is passed on, because
    ''' the header's data field points at the unmanaged copy, not at m_buffer.
    ''' </summary>
    Friend Sub CopyToMemory()
        Marshal.Copy(m_buffer, 0, m_bufferPtr, m_buffer.Length)
    End Sub

    Default Public Property Item(ByVal index As Integer) As Byte
        Get
            Return m_buffer(index)
        End Get
        Set(ByVal Value As Byte)
            m_buffer(index) = value
        End Set
    End Property

    Friend ReadOnly Property IsDone() As Boolean
        Get
            ' Re-reads the header from unmanaged memory on every call, because this class never
            ' sets the done bit itself and can only read it back; m_header is overwritten as a
            ' side effect.
            m_header = DirectCast(Marshal.PtrToStructure(m_headerPtr, GetType(WaveHeader)), WaveHeader)
            ' Tests only bit &H1, so other flag bits do not affect the result.
            Return ((m_header.flags And WHDR_DONE) = WHDR_DONE)
        End Get
    End Property

    Public ReadOnly Property Length() As Integer
        Get
            Return m_buffer.Length
        End Get
    End Property


    Public Const DefaultLength As Integer = 4096
    Private Const WHDR_DONE As Integer = &H1

    Private m_header As WaveHeader
    Private m_headerPtr As IntPtr
    Private m_buffer As Byte()
    Private m_bufferPtr As IntPtr

    ''' <summary>
    ''' Address of the unmanaged header; it becomes IntPtr.Zero after Dispose.
    ''' </summary>
    Friend ReadOnly Property HeaderPointer() As IntPtr
        Get
            Return m_headerPtr
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Marshal.FreeHGlobal(m_headerPtr)
        Marshal.FreeHGlobal(m_bufferPtr)
        ' FreeHGlobal does nothing with a zero pointer, so a second Dispose frees nothing twice.
        m_headerPtr = IntPtr.Zero
        m_bufferPtr = IntPtr.Zero
    End Sub
End Class

''' <summary>
''' The header is written in the constructor with zero lengths, so the stream must stay seekable and
''' the writer must be disposed for the lengths to be filled in.
''' </summary>
Public NotInheritable Class WaveWriter
    Implements IDisposable
    ''' <summary>
    ''' Writes into a new MemoryStream, reachable through BaseStream.
    ''' </summary>
    Public Sub New(ByVal channelCount As Short, ByVal samplesPerSecond As Integer, ByVal bitsPerSample As Short)
        Initialize(New MemoryStream(), channelCount, samplesPerSecond, bitsPerSample)
    End Sub

    Public Sub New(ByVal output As System.IO.Stream, ByVal channelCount As Short, ByVal samplesPerSecond As Integer, ByVal bitsPerSample As Short)
        Initialize(output, channelCount, samplesPerSecond, bitsPerSample)
    End Sub

    Private Sub Initialize(ByVal output As System.IO.Stream, ByVal channelCount As Short, ByVal samplesPerSecond As Integer, ByVal bitsPerSample As Short)
        If output Is Nothing Then
            Throw New ArgumentNullException("output")
        End If

        If Not output.CanWrite Then
            Throw New ArgumentException("The output stream cannot be written to.")
        End If

        If Not output.CanSeek Then
            Throw New ArgumentException("The stream does not support seeking.")
        End If

        ' An empty stream is required because Dispose patches fixed offsets from the start and
        ' derives both lengths from the total stream length.
        If output.Length <> 0 Then
            Throw New ArgumentException("The stream is not empty.")
        End If

        If channelCount < 1 Then
            Throw New ArgumentOutOfRangeException("channelCount")
        End If

        If samplesPerSecond < 1 Then
            Throw New ArgumentOutOfRangeException("samplesPerSecond")
        End If

        If bitsPerSample < 1 Then
            Throw New ArgumentOutOfRangeException("bitsPerSample")
        End If

        m_waveStream = output

        ' Calculate some important values.
        CalculateBlockAlign(channelCount, bitsPerSample)
        ' Must follow CalculateBlockAlign because the byte rate is derived from m_blockAlign, and
        ' both must be set before WriteRiffChunk writes them.
        CalculateAverageBytesPerSecond(samplesPerSecond)

        ' Write the necessary header info to the stream.
        WriteRiffChunk(channelCount, samplesPerSecond, bitsPerSample)
    End Sub

    ''' <summary>
    ''' Bytes go straight to the stream with no alignment check; the caller must write whole frames
    ''' in the channel count and sample size given to the constructor.
    ''' </summary>
    Public Sub Write(ByVal sample As Byte)
        If (m_disposed) Then
            Throw New ObjectDisposedException([GetType]().Name)
        Else
            m_waveStream.WriteByte(sample)
        End If
    End Sub

    Public Sub Write(ByVal samples As Byte())
        If m_disposed Then
            Throw New ObjectDisposedException([GetType]().Name)
        End If

        If samples Is Nothing Then
            Throw New ArgumentNullException("samples")
        End If
        m_waveStream.Write(samples, 0, samples.Length)
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    Public ReadOnly Property BaseStream() As System.IO.Stream
        Get
            Return m_waveStream
        End Get
    End Property

    ''' <summary>
    ''' Example: after 1000 sample bytes the stream is 1044 long, so 1036 is written at offset 4 and
    ''' 1000 at offset 40.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_disposed Then
            Return
        End If

        ' Write the proper values for the RIFF and data lengths.
        m_waveStream.Seek(RiffLengthOffset, SeekOrigin.Begin)
        ' GetBytes of a Long gives eight bytes; on a little-endian machine the first four are the
        ' low 32 bits, which fill the length field.
        m_waveStream.Write(BitConverter.GetBytes(m_waveStream.Length - 8), 0, 4)
        m_waveStream.Seek(DataLengthOffset, SeekOrigin.Begin)
        m_waveStream.Write(BitConverter.GetBytes(m_waveStream.Length - 44), 0, 4)

        ' Runs after both lengths are written, so a pad byte is counted in neither. It must also
        ' run before m_disposed is set, since it calls Write, which throws once disposed.
        PadWaveData()

        ' Close the underlying stream.
        m_waveStream.Close()

        ' Set only after the stream is closed, so if a patch step throws, a later Dispose call
        ' runs the whole sequence again.
        m_disposed = True
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Rounds bits up to whole bytes per channel. Example: 12-bit stereo gives (1 + 1) * 2 = 4, and
    ''' 16-bit stereo gives 2 * 2 = 4. CShort throws OverflowException if the product exceeds
    ''' Short.MaxValue.
    ''' </summary>
    Private Sub CalculateBlockAlign(ByVal channelCount As Short, ByVal bitsPerSample As Short)
        If bitsPerSample Mod 8 = 0 Then
            m_blockAlign = CShort((bitsPerSample \ 8) * channelCount)
        Else
            m_blockAlign = CShort(((bitsPerSample \ 8) + 1) * channelCount)
        End If
    End Sub

    Private Sub CalculateAverageBytesPerSecond(ByVal samplesPerSecond As Integer)
        ' Example: block align 4 at 44100 samples per second gives 176400.
        m_averageBytesPerSecond = m_blockAlign * samplesPerSecond
    End Sub

    ''' <summary>
    ''' Writes the RIFF ID, a 4-byte length, the WAVE ID, the fmt ID, a size of 16, 16 format bytes,
    ''' the data ID and a 4-byte length. That is 44 bytes in all, which fixes offsets 4 and 40 used
    ''' by Dispose.
    ''' </summary>
    Private Sub WriteRiffChunk(ByVal channelCount As Short, ByVal samplesPerSecond As Integer, ByVal bitsPerSample As Short)
        WriteRiffChunkID()
        m_waveStream.Write(BitConverter.GetBytes(0), 0, 4)
        WriteWaveChunk(channelCount, samplesPerSecond, bitsPerSample)
    End Sub

    Private Sub WriteRiffChunkID()
        m_waveStream.WriteByte(82)
        ' R
        m_waveStream.WriteByte(73)
        ' I
        m_waveStream.WriteByte(70)
        ' F
        m_waveStream.WriteByte(70)
    End Sub

    Private Sub WriteWaveChunk(ByVal channelCount As Short, ByVal samplesPerSecond As Integer, ByVal bitsPerSample As Short)
        WriteWaveChunkID()
        WriteFormatChunk(channelCount, samplesPerSecond, bitsPerSample)
        WriteDataChunk()
    End Sub

    Private Sub WriteWaveChunkID()
        m_waveStream.WriteByte(87)
        ' W
        m_waveStream.WriteByte(65)
        ' A
        m_waveStream.WriteByte(86)
        ' V
        m_waveStream.WriteByte(69)
    End Sub

    Private Sub WriteFormatChunk(ByVal channelCount As Short, ByVal samplesPerSecond As Integer, ByVal bitsPerSample As Short)
        WriteFormatChunkID()
        m_waveStream.Write(BitConverter.GetBytes(FormatChunkSize), 0, 4)
        ' Length of the format chunk.
        m_waveStream.Write(BitConverter.GetBytes(CShort(1)), 0, 2)
        ' Always 1 for PCM.
        m_waveStream.Write(BitConverter.GetBytes(channelCount), 0, 2)
        ' Channels, rate, byte rate, block align and bits are written in the order
        ' WaveReader.ParseFormatData reads them back.
        m_waveStream.Write(BitConverter.GetBytes(samplesPerSecond), 0, 4)
        m_waveStream.Write(BitConverter.GetBytes(m_averageBytesPerSecond), 0, 4)
        m_waveStream.Write(BitConverter.GetBytes(m_blockAlign), 0, 2)
        m_waveStream.Write(BitConverter.GetBytes(bitsPerSample), 0, 2)
    End Sub

    Private Sub WriteFormatChunkID()
        m_waveStream.WriteByte(102)
        ' f
        m_waveStream.WriteByte(109)
        ' m
        m_waveStream.WriteByte(116)
        ' t
        m_waveStream.WriteByte(32)
        ' (space)
    End Sub

    Private Sub WriteDataChunk()
        WriteDataChunkID()
        m_waveStream.Write(BitConverter.GetBytes(0), 0, 4)
        ' we will fill this in later.
    End Sub

    Private Sub WriteDataChunkID()
        m_waveStream.WriteByte(100)
        ' d
        m_waveStream.WriteByte(97)
        ' a
        m_waveStream.WriteByte(116)
        ' t
        m_waveStream.WriteByte(97)
        ' a
    End Sub

    ''' <summary>
    ''' An odd total length gets one zero byte appended. Seeking to the end first is needed because
    ''' Dispose left the position just after the data length field.
    ''' </summary>
    Private Sub PadWaveData()
        If m_waveStream.Length Mod 2 <> 0 Then
            m_waveStream.Seek(m_waveStream.Length, SeekOrigin.Begin)
            Write(CByte(0))
        End If
        Debug.Assert(m_waveStream.Length Mod 2 = 0, "Length not word aligned.")
    End Sub


    ''' <summary>
    ''' Offsets 4 and 40 match the header laid out by WriteRiffChunk.
    ''' </summary>
    Private Const FormatChunkSize As Integer = 16
    Private Const RiffLengthOffset As Integer = 4
    Private Const DataLengthOffset As Integer = 40

    Private m_waveStream As System.IO.Stream
    Private m_blockAlign As Short
    Private m_averageBytesPerSecond As Integer
    Private m_disposed As Boolean = False

End Class

''' <summary>
''' Fields follow the fmt chunk order plus a count of extra bytes; without an access modifier the
''' structure is Friend to the assembly.
''' </summary>
Structure WaveFormat
    Public FormatTag As Short
    Public Channels As Short
    Public SamplesPerSecond As Integer
    Public AverageBytesPerSeconds As Integer
    Public BlockAlign As Short
    Public BitsPerSample As Short
    Public SizeOfExtraData As Short
End Structure


''' <summary>
''' All header parsing happens in the constructor, which leaves the stream at the first data byte.
''' </summary>
Public NotInheritable Class WaveReader
    Implements IDisposable
    Public Sub New(ByVal input As Stream)
        ' Verify the input stream.
        If input Is Nothing Then
            Throw New ArgumentNullException("input")
        End If

        If Not input.CanRead Then
            Throw New ArgumentException("The input stream cannot be read.")
        End If

        If Not input.CanSeek Then
            Throw New ArgumentException("The input stream does not support seeking.")
        End If

        m_input = input
        ' Always rewinds, so parsing starts from the beginning of the stream wherever the caller
        ' left it.
        m_input.Position = 0

        If IsRiffFile() Then
            ' We can safely ignore the RIFF chunk size since it's implied
            ' by the length of the waveform data chunk.
            m_input.ReadByte()
            m_input.ReadByte()
            m_input.ReadByte()
            m_input.ReadByte()

            ' The returned position is just after the WAVE ID; it is kept so the data search can
            ' restart from there.
            m_waveChunkPosition = FindChunk(New Byte() {87, 65, 86, 69})

            If m_waveChunkPosition < 0 Then
                Throw New ChunkNotFoundException("WAVE")
            End If

            ' The fmt search starts where the WAVE search stopped; on success the stream sits at
            ' the chunk's size field, where ParseFormatData expects it.
            If FindChunk(New Byte() {102, 109, 116, 32}) < 0 Then
                Throw New ChunkNotFoundException("fmt ")
            End If

            ParseFormatData()

            ' After the format info comes the waveform data chunk. We have
            ' The option of parsing that info now also, or wait until we are
            ' forced to. Let's parse it now, for lack of a good reason not to.
            m_input.Position = m_waveChunkPosition
            ' Rewinding first lets the data chunk be found even when it comes before fmt, since
            ' ParseFormatData left the position after the format fields.
            If FindChunk(New Byte() {100, 97, 116, 97}) < 0 Then
                Throw New ChunkNotFoundException("data")
            End If

            ParseWaveData()
        Else
            Throw New ChunkNotFoundException("RIFF")
        End If
    End Sub

    Private Function IsRiffFile() As Boolean
        Return (m_input.ReadByte() = 82 AndAlso m_input.ReadByte() = 73 AndAlso m_input.ReadByte() = 70 AndAlso m_input.ReadByte() = 70)
    End Function

    ''' <summary>
    ''' Scans forward one byte at a time for the four ID bytes wherever they occur, rather than
    ''' stepping over chunk headers. It returns the position just past the match, or -1 once
    ''' ReadByte reports end of stream. On a mismatch the match counter resets to 0 and the next
    ''' byte is read.
    ''' </summary>
    Private Function FindChunk(ByVal chunkID As Byte()) As Long
        Debug.Assert(chunkID IsNot Nothing AndAlso chunkID.Length = ChunkIDLength)
        Dim found As Boolean = False
        Dim i As Integer = 0
        Dim b As Integer = m_input.ReadByte()

        Do While (Not found AndAlso b >= 0)
            If (b = chunkID(i)) Then
                i += 1

                If (i < chunkID.Length) Then
                    b = m_input.ReadByte()
                Else
                    found = True
                End If
            Else
                b = m_input.ReadByte()
                i = 0
            End If
        Loop

        Return (If(found, m_input.Position, -1))
    End Function

    ''' <summary>
    ''' Expects the stream just past the fmt ID and reads exactly 20 bytes: size, tag, channels,
    ''' rate, byte rate, block align and bits per sample. Any bytes beyond 16 in a larger fmt chunk
    ''' are left unread.
    ''' </summary>
    Private Sub ParseFormatData()
        m_input.ReadByte()
        ' Skipping format chunk length value.
        m_input.ReadByte()
        ' (Always 16)
        m_input.ReadByte()
        ' No real need to read
        m_input.ReadByte()
        ' it at this point.
        Dim buf2 As Byte() = New Byte(1) {}
        Dim buf4 As Byte() = New Byte(3) {}
        m_input.Read(buf2, 0, buf2.Length)
        Dim formatTag As Short = BitConverter.ToInt16(buf2, 0)

        ' The tag is checked before any field is stored, so a rejected file leaves the format
        ' fields unset.
        If formatTag <> 1 Then
            Throw New NotSupportedException("Non PCM/Uncompressed formats are not supported at this time.")
        End If

        m_input.Read(buf2, 0, buf2.Length)
        m_channelCount = BitConverter.ToInt16(buf2, 0)
        m_input.Read(buf4, 0, buf4.Length)
        m_samplesPerSecond = BitConverter.ToInt32(buf4, 0)
        m_input.Read(buf4, 0, buf4.Length)
        ' Skipping average bytes per second value.
        m_input.Read(buf2, 0, buf2.Length)
        ' Skipping block align value.
        m_input.Read(buf2, 0, buf2.Length)
        ' Bits per sample value.
        m_bitsPerSecond = BitConverter.ToInt16(buf2, 0)
    End Sub

    Private Sub ParseWaveData()
        Dim buf4 As Byte() = New Byte(3) {}
        m_input.Read(buf4, 0, buf4.Length)
        ' Read as UInt32 and widened to Long, so lengths above Integer.MaxValue stay positive;
        ' WaveDataLength keeps this value while m_bytesLeft counts down.
        m_bytesLeft = BitConverter.ToUInt32(buf4, 0)
        m_waveDataLength = m_bytesLeft
    End Sub

    ''' <summary>
    ''' Throws EndOfStreamException when the data chunk's declared length is used up, not when the
    ''' stream itself ends.
    ''' </summary>
    Public Function Read() As Byte
        If (m_disposed) Then
            Throw New ObjectDisposedException([GetType]().Name)
        ElseIf m_bytesLeft = 0 Then
            Throw New EndOfStreamException()
        End If

        m_bytesLeft -= 1
        Dim b As Integer = m_input.ReadByte()
        Debug.Assert(b >= 0)
        Return CByte(b)
    End Function

    ''' <summary>
    ''' Clamps to the bytes left in the data chunk. Example: with 10 left, Read(16) returns a
    ''' 10-byte array, and later calls return empty arrays instead of throwing. CInt in the clamping
    ''' branch always fits, because m_bytesLeft is then below count, which is an Integer.
    ''' </summary>
    Public Function Read(ByVal count As Integer) As Byte()
        If (m_disposed) Then
            Throw New ObjectDisposedException([GetType]().Name)
        ElseIf (count < 0) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        Dim buffer As Byte()

        If count <= m_bytesLeft Then
            buffer = New Byte(count - 1) {}
            m_bytesLeft -= count
        Else
            buffer = New Byte(CInt(m_bytesLeft) - 1) {}
            m_bytesLeft = 0
        End If

        m_input.Read(buffer, 0, buffer.Length)
        Return buffer
    End Function

    Public Sub Close()
        Dispose()
    End Sub

    Public ReadOnly Property BaseStream() As Stream
        Get
            Return m_input
        End Get
    End Property

    Public ReadOnly Property ChannelCount() As Short
        Get
            Return m_channelCount
        End Get
    End Property

    Public ReadOnly Property SamplesPerSecond() As Integer
        Get
            Return m_samplesPerSecond
        End Get
    End Property

    Public ReadOnly Property BitsPerSecond() As Short
        Get
            Return m_bitsPerSecond
        End Get
    End Property

    Public ReadOnly Property WaveDataLength() As Long
        Get
            Return m_waveDataLength
        End Get
    End Property

    ''' <summary>
    ''' Closes the input stream, so the reader takes over the stream passed to the constructor.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_disposed Then
            Return
        End If

        ' Close the underlying stream.
        m_input.Close()
        m_disposed = True
        GC.SuppressFinalize(Me)
    End Sub

    Private Const ChunkIDLength As Integer = 4
    Private m_input As Stream
    Private m_channelCount As Short
    Private m_samplesPerSecond As Integer
    Private m_bitsPerSecond As Short
    Private m_waveChunkPosition As Long
    Private m_bytesLeft As Long
    Private m_waveDataLength As Long
    Private m_disposed As Boolean = False
End Class
