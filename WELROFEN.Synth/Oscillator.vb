''' <summary>
''' Wavetable oscillator: fills its MonoBuffer with the waveform that the Wavetable's WaveformMap
''' gives for the note, at the note's pitch.
''' </summary>
Public Class Oscillator
    Inherits Component
    Implements IBendable

    Private m_buffer As MonoBuffer
    Private m_wavetable As Wavetable
    Private m_map As WaveformMap
    Private m_note As Integer = 69
    Private m_pitchBend As Single
    ''' <summary>
    ''' Position within the waveform's cycle, 0 up to 1; it runs on across buffers and notes.
    ''' </summary>
    Private m_phase As Single

    Public Sub New(ByVal sampleRate As SampleRate, ByVal buffer As MonoBuffer)
        MyBase.New(sampleRate)
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        m_buffer = buffer
    End Sub

    ''' <summary>
    ''' Fills the buffer with the next BufferSize samples.
    ''' </summary>
    Public Sub Process()
        Dim output() As Single = m_buffer.GetBuffer()
        Dim waveform As Waveform = m_map(m_note)
        ' Note 69 (A4) is 440 Hz; a full bend of +1 or -1 moves the pitch two semitones.
        Dim frequency As Single = 440.0! * PowerOfTwoTable.GetPower((m_note - 69 + 2.0! * m_pitchBend) / 12.0!)
        Dim increment As Single = frequency / SamplesPerSecond
        For i As Integer = 0 To output.Length - 1
            output(i) = waveform(CInt(Math.Truncate(m_phase * waveform.Length)))
            m_phase += increment
            If m_phase >= 1.0! Then m_phase -= 1.0!
        Next
    End Sub

    Public Property Wavetable() As Wavetable
        Get
            Return m_wavetable
        End Get
        Set(ByVal value As Wavetable)
            m_wavetable = value
            m_map = New WaveformMap(value)
        End Set
    End Property

    ''' <summary>
    ''' MIDI note number, 0..127.
    ''' </summary>
    Public Property Note() As Integer
        Get
            Return m_note
        End Get
        Set(ByVal value As Integer)
            m_note = value
        End Set
    End Property

    ''' <summary>
    ''' -1..1, a full bend being two semitones down or up.
    ''' </summary>
    Public Property PitchBendModulation() As Single Implements IBendable.PitchBendModulation
        Get
            Return m_pitchBend
        End Get
        Set(ByVal value As Single)
            m_pitchBend = value
        End Set
    End Property

End Class
