Imports WELROFEN.Wave

Public Class WaveTests

    <Fact>
    Public Sub WriterAndReaderRoundTrip()
        ' Write closes the stream itself, so the file's bytes are taken from the MemoryStream with
        ' ToArray, which still works after it is closed.
        Dim output As New MemoryStream()
        Dim writer As New WaveWriter(output, 2, 22050, 16)
        Dim samples As Byte() = {1, 2, 3, 4, 250, 251, 252, 253}
        writer.Write(samples)
        ' The single byte brings the data to nine bytes, an odd length, so Close has to add a pad
        ' byte.
        writer.Write(CByte(9))
        ' Close pads the odd data length and closes the stream, so the bytes are read back from a copy.
        writer.Close()
        Dim file As Byte() = output.ToArray()
        ' Worked size: a 44-byte header, then 9 data bytes, then 1 pad byte, which gives 54.
        Assert.Equal(44 + 9 + 1, file.Length)

        Using reader As New WaveReader(New MemoryStream(file))
            Assert.Equal(2S, reader.ChannelCount)
            Assert.Equal(22050, reader.SamplesPerSecond)
            Assert.Equal(16S, reader.BitsPerSecond)
            ' The reported length is the nine bytes that were written, without the pad byte.
            Assert.Equal(9L, reader.WaveDataLength)
            ' Asking for 100 bytes returns only the nine data bytes, and the pad byte is not among
            ' them.
            Assert.Equal(New Byte() {1, 2, 3, 4, 250, 251, 252, 253, 9}, reader.Read(100))
            ' Once the data is used up, a further read throws instead of returning an empty array.
            Assert.Throws(Of EndOfStreamException)(Function() reader.Read())
        End Using
    End Sub

    <Fact>
    Public Sub ReaderRefusesStreamWithoutRiffChunk()
        ' The first four bytes are RIFX rather than RIFF, so the reader finds no RIFF chunk even
        ' though WAVE and fmt follow.
        Dim data As Byte() = Text.Encoding.ASCII.GetBytes("RIFX....WAVEfmt ")
        Assert.Throws(Of ChunkNotFoundException)(Function() New WaveReader(New MemoryStream(data)))
    End Sub

    <Fact>
    Public Sub WriterRefusesStreamThatIsNotEmpty()
        Dim output As New MemoryStream(New Byte() {0})
        ' The stream already holds one byte and sits at its end, so the writer must refuse it.
        output.Position = 1
        Assert.Throws(Of ArgumentException)(Function() New WaveWriter(output, 1, 8000, 8))
    End Sub

    <Fact>
    Public Sub BufferDisposedTwiceFreesItsMemoryOnce()
        ' A second free of the same blocks would abort the process.
        Dim buffer As New WaveformBuffer(16)
        buffer.Dispose()
        buffer.Dispose()
    End Sub
End Class
