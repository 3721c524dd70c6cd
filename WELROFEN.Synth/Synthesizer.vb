Imports WELROFEN.Midi
Imports WELROFEN.Wave
Imports SoundOut

''' <summary>
''' Plays MIDI channel messages through its voices and effects into the sound output device, one
''' buffer at a time. Its parameters are one flat list: amplitude, polyphony mode, the voice
''' parameters, then the effects' parameters; they are also the current program of its bank.
''' </summary>
Public Class Synthesizer
    Implements IProgrammable

    ' Fields
    Private Const BufferSize As Integer = 1024
    Public Shared ReadOnly FormatInfo As IFormatProvider = CultureInfo.InvariantCulture
    Private m_sampleRate As New SampleRate(SampleRate.SampleRateDefaultValue)
    Private m_buffer As New StereoBuffer(BufferSize)
    Private m_outputBuffer As New WaveformBuffer(BufferSize * 4)
    Private m_voices As New List(Of Voice)
    Private m_effects As List(Of EffectComponent)
    Private m_allocator As VoiceAllocator
    Private m_parameters As New ProgrammableCollection
    Private m_bank As Bank
    Private m_programIndex As Integer = 0
    Private m_device As OutputDevice
    Private m_thread As Thread
    Private m_playing As Boolean

    ' Events
    Public Event BufferPlayed As EventHandler(Of BufferPlayedEventArgs)
    Public Event ParameterChanged As EventHandler(Of ParameterChangedEventArgs)

    ' Methods
    ''' <summary>
    ''' name ties bank and program files to this synthesizer; voiceCount voices come from
    ''' voiceFactory, the effects, applied in order, from effectFactory.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal voiceFactory As VoiceFactory, ByVal voiceCount As Integer, ByVal effectFactory As EffectFactory)
        For i As Integer = 1 To voiceCount
            m_voices.Add(voiceFactory(m_sampleRate, m_buffer, "Voice " & i))
        Next
        m_effects = New List(Of EffectComponent)(effectFactory(m_sampleRate, m_buffer))
        m_allocator = New VoiceAllocator(m_voices)
        m_parameters.Add(m_buffer)
        m_parameters.Add(m_allocator)
        m_parameters.Add(New VoiceParameters(m_voices))
        For Each effect As EffectComponent In m_effects
            If TypeOf effect Is IProgrammable Then m_parameters.Add(CType(effect, IProgrammable))
        Next
        ' Every program starts with the default values.
        m_bank = New Bank(name, ParameterCount)
        For Each prog As Program In m_bank
            For i As Integer = 0 To ParameterCount - 1
                prog(i) = m_parameters.GetParameterValue(i)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Linear gain as decibels, such as "-6.0 dB"; 0 gives "-inf dB".
    ''' </summary>
    Public Shared Function DecibelToString(ByVal gain As Single) As String
        If gain <= 0 Then Return "-inf dB"
        Return (20 * Math.Log10(gain)).ToString("0.0", FormatInfo) & " dB"
    End Function

    ''' <summary>
    ''' Opens the sound output device and plays buffer after buffer on a thread of its own.
    ''' </summary>
    Public Sub Start()
        If m_thread IsNot Nothing Then Return
        m_device = New OutputDevice(2, m_sampleRate.SamplesPerSecond, 16)
        m_playing = True
        m_thread = New Thread(AddressOf PlayLoop)
        m_thread.IsBackground = True
        m_thread.Start()
    End Sub

    Public Sub [Stop]()
        If m_thread Is Nothing Then Return
        m_playing = False
        m_thread.Join()
        m_thread = Nothing
        m_device.Close()
    End Sub

    Private Sub PlayLoop()
        While m_playing
            Dim e As BufferPlayedEventArgs
            SyncLock Me
                m_buffer.Clear()
                For Each voice As Voice In m_voices
                    voice.Synthesize()
                Next
                For Each effect As EffectComponent In m_effects
                    effect.Process()
                Next
                m_buffer.ModulateAmplitude()
                m_buffer.WriteToOutputBuffer(m_outputBuffer)
                e = New BufferPlayedEventArgs(m_buffer.GetLeftPeak(), m_buffer.GetRightPeak())
            End SyncLock
            m_device.Write(m_outputBuffer)
            RaiseEvent BufferPlayed(Me, e)
        End While
    End Sub

    ''' <summary>
    ''' Takes a MIDI channel message from any channel; it is heard from the next buffer on.
    ''' </summary>
    Public Sub Send(ByVal message As ChannelMessage)
        SyncLock Me
            Select Case message.Command
                Case ChannelCommand.NoteOn, ChannelCommand.NoteOff
                    m_allocator.Allocate(message)
                Case ChannelCommand.ControlChange
                    Dim type As ControllerType = CType(message.Data1, ControllerType)
                    If type = ControllerType.HoldPedal1 Then
                        m_allocator.SustainEnabled = message.Data2 >= 64
                    ElseIf type = ControllerType.AllSoundOff Then
                        m_allocator.AllSoundOff()
                        For Each voice As Voice In m_voices
                            voice.Release(0)
                        Next
                        For Each effect As EffectComponent In m_effects
                            effect.Reset()
                        Next
                    Else
                        For Each voice As Voice In m_voices
                            If TypeOf voice Is IControllable Then CType(voice, IControllable).ProcessControllerMessage(type, message.Data2 / 127.0!)
                        Next
                    End If
                Case ChannelCommand.PitchWheel
                    ' 14 bits, Data2 the high seven; 8192 is the centre.
                    Dim bend As Single = ((message.Data2 << 7 Or message.Data1) - 8192) / 8192.0!
                    For Each voice As Voice In m_voices
                        If TypeOf voice Is IBendable Then CType(voice, IBendable).PitchBendModulation = bend
                    Next
                Case ChannelCommand.ProgramChange
                    m_programIndex = message.Data1
                    ApplyProgram()
            End Select
        End SyncLock
    End Sub

    ''' <summary>
    ''' Copies the current program's values into the parameters.
    ''' </summary>
    Private Sub ApplyProgram()
        For i As Integer = 0 To ParameterCount - 1
            SetParameterValue(i, m_bank(m_programIndex)(i))
        Next
    End Sub

    ''' <summary>
    ''' Replaces the bank with the file's (nothing happens if there is no such file) and applies the
    ''' current program. Throws FileException if the file is not a bank of this synthesizer.
    ''' </summary>
    Public Sub LoadBank(ByVal fileName As String)
        SyncLock Me
            m_bank.Load(fileName)
            ApplyProgram()
        End SyncLock
    End Sub

    Public Sub SaveBank(ByVal fileName As String)
        m_bank.Save(fileName)
    End Sub

    ''' <summary>
    ''' Loads the current program from a program file and applies it.
    ''' </summary>
    Public Sub LoadProgram(ByVal fileName As String)
        SyncLock Me
            m_bank(m_programIndex).Load(fileName)
            ApplyProgram()
        End SyncLock
    End Sub

    Public Sub SaveProgram(ByVal fileName As String)
        m_bank(m_programIndex).Save(fileName)
    End Sub

    ' Interface: IProgrammable
    Public ReadOnly Property ParameterCount() As Integer Implements IProgrammable.ParameterCount
        Get
            Return m_parameters.ParameterCount
        End Get
    End Property

    Public Function GetParameterName(ByVal index As Integer) As String Implements IProgrammable.GetParameterName
        Return m_parameters.GetParameterName(index)
    End Function

    Public Function GetParameterLabel(ByVal index As Integer) As String Implements IProgrammable.GetParameterLabel
        Return m_parameters.GetParameterLabel(index)
    End Function

    Public Function GetParameterDisplay(ByVal index As Integer) As String Implements IProgrammable.GetParameterDisplay
        Return m_parameters.GetParameterDisplay(index)
    End Function

    Public Function GetParameterValue(ByVal index As Integer) As Single Implements IProgrammable.GetParameterValue
        Return m_parameters.GetParameterValue(index)
    End Function

    ''' <summary>
    ''' Sets the parameter and the current program's value, and raises ParameterChanged.
    ''' </summary>
    Public Sub SetParameterValue(ByVal index As Integer, ByVal value As Single) Implements IProgrammable.SetParameterValue
        SyncLock Me
            m_parameters.SetParameterValue(index, value)
            m_bank(m_programIndex)(index) = value
        End SyncLock
        RaiseEvent ParameterChanged(Me, New ParameterChangedEventArgs(index, value))
    End Sub

End Class
