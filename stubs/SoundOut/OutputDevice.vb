' STAND-IN for the sound card's output device. There is no sound card here: the device writes every
' buffer it is handed, through the project's WaveWriter, into the .wav file named by the environment
' variable SOUND_OUT_FILE, and like a card it takes the buffers at the sample rate, so that a buffer
' handed on returns only once the sound before it has had its time to play.
Imports WELROFEN.Wave

Public NotInheritable Class OutputDevice
    Public Const SettingName As String = "SOUND_OUT_FILE"

    Public Sub New(ByVal channelCount As Short, ByVal samplesPerSecond As Integer, ByVal bitsPerSample As Short)
        Dim path As String = Environment.GetEnvironmentVariable(SettingName)
        If String.IsNullOrEmpty(path) Then Throw New InvalidOperationException("No sound output device: " & SettingName & " is not set.")
        m_writer = New WaveWriter(New FileStream(path, FileMode.Create), channelCount, samplesPerSecond, bitsPerSample)
        m_bytesPerSecond = channelCount * ((bitsPerSample + 7) \ 8) * samplesPerSecond
    End Sub

    ''' <summary>
    ''' Plays (writes) the whole buffer.
    ''' </summary>
    Public Sub Write(ByVal buffer As WaveformBuffer)
        If m_clock Is Nothing Then m_clock = Stopwatch.StartNew()
        m_writer.Write(buffer.GetBuffer())
        m_written += buffer.Length
        Dim ahead As Long = m_written * 1000 \ m_bytesPerSecond - m_clock.ElapsedMilliseconds
        If ahead > 0 Then Thread.Sleep(CInt(ahead))
    End Sub

    Public Sub Close()
        m_writer.Close()
    End Sub

    Private m_writer As WaveWriter
    Private m_bytesPerSecond As Integer
    Private m_written As Long
    Private m_clock As Stopwatch
End Class
