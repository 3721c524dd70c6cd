Imports WELROFEN.Midi
Imports WELROFEN.Synth

''' <summary>
''' The example's voice: one wavetable oscillator, heard at the note's velocity from Trigger to
''' Release. Its one parameter is the oscillator's waveform; it follows the pitch wheel and the
''' channel volume controller.
''' </summary>
Public Class ExampleVoice
    Inherits Voice
    Implements IBendable
    Implements IControllable

    ''' <summary>
    ''' The oscillator writes into this mono buffer, which Synthesize then adds into both channels
    ''' of the shared stereo buffer.
    ''' </summary>
    Private m_oscillatorBuffer As MonoBuffer
    Private m_oscillator As Oscillator
    ''' <summary>
    ''' Every parameter member of this voice delegates to this programmer, which is bound to the
    ''' oscillator.
    ''' </summary>
    Private m_waveform As OscWaveProgrammer
    ''' <summary>
    ''' The velocity while the note sounds, 0 once released.
    ''' </summary>
    Private m_level As Single
    ''' <summary>
    ''' The volume starts at 1, so notes play at full velocity until a volume controller message
    ''' arrives.
    ''' </summary>
    Private m_volume As Single = 1.0!

    Public Sub New(ByVal sampleRate As SampleRate, ByVal buffer As StereoBuffer, ByVal name As String)
        MyBase.New(sampleRate, buffer, name)
        ' The size matches the stereo buffer, so sample i of the oscillator lands in column i of
        ' the output.
        m_oscillatorBuffer = New MonoBuffer(buffer.BufferSize)
        m_oscillator = New Oscillator(sampleRate, m_oscillatorBuffer)
        m_waveform = New OscWaveProgrammer("", m_oscillator)
    End Sub

    Public Overrides Sub Trigger(ByVal previousNote As Integer, ByVal note As Integer, ByVal velocity As Single)
        MyBase.Trigger(previousNote, note, velocity)
        m_oscillator.Note = note
        m_level = velocity
    End Sub

    Public Overrides Sub Release(ByVal velocity As Single)
        ' The velocity is ignored and the note stops at once with no decay.
        m_level = 0
    End Sub

    Public Overrides Sub Synthesize()
        ' A released voice adds nothing to the buffer.
        If m_level = 0 Then Return
        m_oscillator.Process()
        Dim samples() As Single = m_oscillatorBuffer.GetBuffer()
        Dim output(,) As Single = Buffer.GetBuffer()
        For i As Integer = 0 To samples.Length - 1
            ' Adding rather than assigning lets every voice sum into the same buffer. For example,
            ' 0.5 × velocity 0.8 × volume 0.5 adds 0.2 to each channel.
            Dim sample As Single = samples(i) * m_level * m_volume
            output(0, i) += sample
            output(1, i) += sample
        Next
    End Sub

    Public Property PitchBendModulation() As Single Implements IBendable.PitchBendModulation
        Get
            Return m_oscillator.PitchBendModulation
        End Get
        Set(ByVal value As Single)
            m_oscillator.PitchBendModulation = value
        End Set
    End Property

    Public Sub ProcessControllerMessage(ByVal type As ControllerType, ByVal value As Single) Implements IControllable.ProcessControllerMessage
        ' Other controller types are ignored, and the value replaces the volume rather than
        ' scaling it.
        If type = ControllerType.Volume Then m_volume = value
    End Sub

    Public Overrides ReadOnly Property ParameterCount() As Integer
        Get
            Return m_waveform.ParameterCount
        End Get
    End Property

    Public Overrides Function GetParameterName(ByVal index As Integer) As String
        Return m_waveform.GetParameterName(index)
    End Function

    Public Overrides Function GetParameterLabel(ByVal index As Integer) As String
        Return m_waveform.GetParameterLabel(index)
    End Function

    Public Overrides Function GetParameterDisplay(ByVal index As Integer) As String
        Return m_waveform.GetParameterDisplay(index)
    End Function

    Public Overrides Function GetParameterValue(ByVal index As Integer) As Single
        Return m_waveform.GetParameterValue(index)
    End Function

    Public Overrides Sub SetParameterValue(ByVal index As Integer, ByVal value As Single)
        m_waveform.SetParameterValue(index, value)
    End Sub

End Class
