Imports WELROFEN.Midi
Imports WELROFEN.Synth
Imports WELROFEN.Wave
Imports SynthExample

''' <summary>
''' Notes, waveforms, echo, parameters, presets and controllers, played through the Synthesizer as the example builds it (eight ExampleVoices and an
''' Echo) into the sound output stand-in's .wav, which is read back with WaveReader.
''' </summary>
Public Class SynthTests

    ''' <summary>
    ''' Samples per channel in each buffer the synthesizer plays.
    ''' </summary>
    Private Const BufferSize As Integer = 1024
    Private Const A4 As Integer = 69
    Private Const E5 As Integer = 76

    ''' <summary>
    ''' Plays buffers buffers; the action of score(k) runs right after buffer k, before buffer k + 1
    ''' is made (score(0) before the first). Returns the channel's samples, -1..1.
    ''' </summary>
    Private Shared Function Play(ByVal synth As Synthesizer, ByVal buffers As Integer, ByVal score As Dictionary(Of Integer, Action), Optional ByVal channel As Integer = 0) As Single()
        Dim path As String = IO.Path.GetTempFileName()
        ' Set before Start, so the output's .wav goes to this temp file.
        Environment.SetEnvironmentVariable("SOUND_OUT_FILE", path)
        Dim count As Integer = 0
        Dim done As New ManualResetEvent(False)
        ' Runs once per played buffer. count is the number of buffers played, score(count) runs at
        ' once, and done is signalled after buffer buffers.
        AddHandler synth.BufferPlayed, Sub(sender, e)
                                           count += 1
                                           If score.ContainsKey(count) Then score(count)()
                                           If count = buffers Then done.Set()
                                       End Sub
        If score.ContainsKey(0) Then score(0)()
        synth.Start()
        ' The wait is capped at 30 s, so a synthesizer that stops playing fails the test instead
        ' of hanging it.
        Assert.True(done.WaitOne(30000))
        synth.Stop()
        Using reader As New WaveReader(File.OpenRead(path))
            ' The output must be 16-bit stereo at 44100 per second.
            Assert.Equal(2S, reader.ChannelCount)
            Assert.Equal(44100, reader.SamplesPerSecond)
            Assert.Equal(16S, reader.BitsPerSecond)
            ' A frame is 4 bytes: two 16-bit channels, left at offset 0 and right at offset 2.
            ' Dividing by 32767 scales to -1..1.
            Dim data() As Byte = reader.Read(buffers * BufferSize * 4)
            Dim samples(buffers * BufferSize - 1) As Single
            For i As Integer = 0 To samples.Length - 1
                samples(i) = BitConverter.ToInt16(data, 4 * i + 2 * channel) / 32767.0!
            Next
            File.Delete(path)
            Return samples
        End Using
    End Function

    Private Shared Function Peak(ByVal samples() As Single, ByVal firstBuffer As Integer, ByVal lastBuffer As Integer) As Single
        Dim result As Single = 0
        ' Takes the largest absolute sample over buffers firstBuffer through lastBuffer, both
        ' included.
        For i As Integer = firstBuffer * BufferSize To (lastBuffer + 1) * BufferSize - 1
            result = Math.Max(result, Math.Abs(samples(i)))
        Next
        Return result
    End Function

    ''' <summary>
    ''' The pitch in Hz from the zero crossings.
    ''' </summary>
    Private Shared Function Frequency(ByVal samples() As Single, ByVal firstBuffer As Integer, ByVal lastBuffer As Integer) As Double
        Dim crossings As Integer = 0
        For i As Integer = firstBuffer * BufferSize + 1 To (lastBuffer + 1) * BufferSize - 1
            If (samples(i - 1) < 0) <> (samples(i) < 0) Then crossings += 1
        Next
        ' Each period crosses zero twice, so the count is halved and divided by the span in
        ' seconds. For example, 15 buffers are 15360 samples (0.348 s), and 440 Hz gives about 306
        ' crossings.
        Return crossings / 2 / ((lastBuffer - firstBuffer + 1) * BufferSize / 44100.0)
    End Function

    Private Shared Function Pitch(ByVal note As Integer) As Double
        ' Equal temperament with note 69 at 440 Hz, so E5 (76) is about 659.3 Hz.
        Return 440 * 2 ^ ((note - 69) / 12.0)
    End Function

    ''' <summary>
    ''' Finds a parameter by its name and throws with the name if none matches, so a renamed
    ''' parameter fails the test.
    ''' </summary>
    Private Shared Sub SetParameter(ByVal synth As Synthesizer, ByVal name As String, ByVal value As Single)
        For i As Integer = 0 To synth.ParameterCount - 1
            If synth.GetParameterName(i) = name Then
                synth.SetParameterValue(i, value)
                Return
            End If
        Next
        Throw New ArgumentException(name)
    End Sub

    ''' <summary>
    ''' A synthesizer with the sine waveform and, unless wanted, no echo.
    ''' </summary>
    Private Shared Function CreateSynthesizer(Optional ByVal echo As Boolean = False) As Synthesizer
        Dim synth As Synthesizer = Example.CreateSynthesizer()
        ' Waveform 3/7 selects the sine used by the level and pitch checks, and a wet/dry mix of 0
        ' leaves only the dry sound.
        SetParameter(synth, "Waveform", 3 / 7.0!)
        If Not echo Then SetParameter(synth, "Echo WetDryMix", 0)
        Return synth
    End Function

    Private Shared Function Message(ByVal command As ChannelCommand, ByVal data1 As Integer, ByVal data2 As Integer) As ChannelMessage
        Return New ChannelMessage(command, 0, data1, data2)
    End Function

    <Fact>
    Public Sub NotesSoundAtTheirPitchWhileHeld()
        Dim synth As Synthesizer = CreateSynthesizer()
        ' Buffers 0..4 are silent. A4 sounds alone from 5 to 19, E5 alone from 25 to 29, and a
        ' NoteOn with velocity 0 at 30 ends E5. Buffers 20..24, where both sound, are not
        ' measured.
        Dim samples() As Single = Play(synth, 36, New Dictionary(Of Integer, Action) From {
            {5, Sub() synth.Send(Message(ChannelCommand.NoteOn, A4, 127))},
            {20, Sub() synth.Send(Message(ChannelCommand.NoteOn, E5, 127))},
            {25, Sub() synth.Send(Message(ChannelCommand.NoteOff, A4, 0))},
            {30, Sub() synth.Send(Message(ChannelCommand.NoteOn, E5, 0))}})
        Assert.Equal(0, Peak(samples, 0, 4))
        Assert.InRange(Frequency(samples, 5, 19), Pitch(A4) * 0.97, Pitch(A4) * 1.03)
        ' One voice at full velocity peaks at 0.25.
        Assert.InRange(Peak(samples, 5, 19), 0.24, 0.26)
        Assert.InRange(Frequency(samples, 25, 29), Pitch(E5) * 0.97, Pitch(E5) * 1.03)
        Assert.Equal(0, Peak(samples, 30, 35))
    End Sub

    <Fact>
    Public Sub MonophonicModeKeepsOneVoice()
        Dim synth As Synthesizer = CreateSynthesizer()
        ' Polyphony Mode 1 is the monophonic mode.
        SetParameter(synth, "Polyphony Mode", 1)
        Dim samples() As Single = Play(synth, 30, New Dictionary(Of Integer, Action) From {
            {2, Sub()
                    synth.Send(Message(ChannelCommand.NoteOn, A4, 127))
                    synth.Send(Message(ChannelCommand.NoteOn, E5, 127))
                End Sub},
            {14, Sub() synth.Send(Message(ChannelCommand.NoteOff, E5, 0))},
            {24, Sub() synth.Send(Message(ChannelCommand.NoteOff, A4, 0))}})
        ' Only the last key sounds; releasing it goes back to the key still held.
        Assert.InRange(Frequency(samples, 2, 13), Pitch(E5) * 0.97, Pitch(E5) * 1.03)
        Assert.InRange(Peak(samples, 2, 13), 0.24, 0.26)
        Assert.InRange(Frequency(samples, 14, 23), Pitch(A4) * 0.97, Pitch(A4) * 1.03)
        ' Releasing A4 at 24 leaves no key held, so the output falls silent.
        Assert.Equal(0, Peak(samples, 24, 29))
    End Sub

    <Fact>
    Public Sub ControllersHoldBendAndSilenceTheNotes()
        Dim synth As Synthesizer = CreateSynthesizer()
        Dim samples() As Single = Play(synth, 40, New Dictionary(Of Integer, Action) From {
            {2, Sub()
                    ' The pedal goes down before the note, so the release at 4 is held until the
                    ' pedal comes up at 16.
                    synth.Send(Message(ChannelCommand.ControlChange, ControllerType.HoldPedal1, 127))
                    synth.Send(Message(ChannelCommand.NoteOn, A4, 127))
                End Sub},
            {4, Sub() synth.Send(Message(ChannelCommand.NoteOff, A4, 0))},
            {16, Sub() synth.Send(Message(ChannelCommand.ControlChange, ControllerType.HoldPedal1, 0))},
            {20, Sub()
                     synth.Send(Message(ChannelCommand.NoteOn, A4, 127))
                     ' Pitch wheel data of 127, 127 is the top of its 14-bit range.
                     synth.Send(Message(ChannelCommand.PitchWheel, 127, 127))
                     synth.Send(Message(ChannelCommand.ControlChange, ControllerType.Volume, 64))
                 End Sub},
            {34, Sub() synth.Send(Message(ChannelCommand.ControlChange, ControllerType.AllSoundOff, 0))}})
        ' The sustain pedal holds the released note until the pedal goes up.
        Assert.InRange(Frequency(samples, 4, 15), Pitch(A4) * 0.97, Pitch(A4) * 1.03)
        Assert.Equal(0, Peak(samples, 16, 19))
        ' A full bend up is two semitones; volume 64 halves the level.
        Assert.InRange(Frequency(samples, 20, 33), Pitch(A4 + 2) * 0.97, Pitch(A4 + 2) * 1.03)
        Assert.InRange(Peak(samples, 20, 33), 0.12, 0.13)
        Assert.Equal(0, Peak(samples, 34, 39))
    End Sub

    <Fact>
    Public Sub WaveformChangeChangesTheSound()
        Dim synth As Synthesizer = CreateSynthesizer()
        Dim samples() As Single = Play(synth, 24, New Dictionary(Of Integer, Action) From {
            {2, Sub() synth.Send(Message(ChannelCommand.NoteOn, A4, 127))},
            {12, Sub() SetParameter(synth, "Waveform", 1 / 7.0!)},
            {13, Sub() synth.Send(Message(ChannelCommand.NoteOn, A4, 127))}})
        Assert.Equal("Square", synth.GetParameterDisplay(2))
        ' The mean level over the peak: 2/pi for a sine, near 1 for a square wave.
        Dim mean = Function(first As Integer) Enumerable.Range(first * BufferSize, 8 * BufferSize).Average(Function(i) Math.Abs(samples(i))) / Peak(samples, first, first + 7)
        Assert.InRange(mean(3), 0.6, 0.67)
        Assert.InRange(mean(14), 0.75, 1)
        Assert.InRange(Frequency(samples, 14, 21), Pitch(A4) * 0.97, Pitch(A4) * 1.03)
    End Sub

    <Fact>
    Public Sub EchoAddsDelayedSound()
        ' The score is built per synthesizer, so that each lambda sends to the instance being
        ' played.
        Dim score = Function(synth As Synthesizer) New Dictionary(Of Integer, Action) From {
            {2, Sub() synth.Send(Message(ChannelCommand.NoteOn, A4, 127))},
            {6, Sub() synth.Send(Message(ChannelCommand.NoteOff, A4, 0))}}
        ' Left delay 0.5 is 16384 samples (16 buffers), right delay 0.25 is 4096 (4 buffers).
        Dim synthesizer As Synthesizer = CreateSynthesizer(echo:=True)
        Dim left() As Single = Play(synthesizer, 24, score(synthesizer), 0)
        ' The dry note ends at 6 and the left echo comes 16 buffers after it, so buffers 8..17
        ' stay silent.
        Assert.Equal(0, Peak(left, 8, 17))
        Assert.True(Peak(left, 18, 21) > 0.1)
        synthesizer = CreateSynthesizer(echo:=True)
        ' The right echo, 4 buffers later, brings the note from buffers 2..5 back in buffers 6..9.
        Dim right() As Single = Play(synthesizer, 24, score(synthesizer), 1)
        Assert.True(Peak(right, 7, 9) > 0.1)
        ' The display is that delay in seconds; the longest setting, 1, still delays: the left
        ' channel first sounds dry alone. Echo LeftDelay is the fourth parameter from the end.
        synthesizer = CreateSynthesizer(echo:=True)
        ' The default left delay of 16384 samples displays as 16384 / 44100 ≈ 0.3715 s, formatted
        ' with the synthesizer's FormatInfo.
        Assert.Equal((16384 / 44100.0!).ToString(Synthesizer.FormatInfo), synthesizer.GetParameterDisplay(synthesizer.ParameterCount - 4))
        SetParameter(synthesizer, "Echo LeftDelay", 1)
        left = Play(synthesizer, 8, score(synthesizer), 0)
        ' With the delay at 1, buffers 3..5 hold only the dry note at its peak of 0.25.
        Assert.InRange(Peak(left, 3, 5), 0.24, 0.26)
    End Sub

    <Fact>
    Public Sub AmplitudeChangesTheLevel()
        Dim synth As Synthesizer = CreateSynthesizer()
        Dim changed As ParameterChangedEventArgs = Nothing
        ' Keeps the arguments of the last ParameterChanged event.
        AddHandler synth.ParameterChanged, Sub(sender, e) changed = e
        Dim samples() As Single = Play(synth, 20, New Dictionary(Of Integer, Action) From {
            {2, Sub() synth.Send(Message(ChannelCommand.NoteOn, A4, 127))},
            {10, Sub() SetParameter(synth, "Amplitude", 0.5)}})
        ' The default amplitude is 0.25, so 0.5 doubles the level. The parameter is a linear gain,
        ' displayed as 20·log10(0.5) ≈ -6.0 dB.
        Assert.InRange(Peak(samples, 11, 19) / Peak(samples, 2, 9), 1.98, 2.02)
        Assert.Equal(0, changed.Index)
        Assert.Equal(0.5, changed.Value)
        Assert.Equal("-6.0 dB", synth.GetParameterDisplay(0))
        Assert.Equal("dB", synth.GetParameterLabel(0))
    End Sub

    <Fact>
    Public Sub BankAndProgramFilesLoadBackAndForeignFilesFail()
        Dim bankFile As String = Path.GetTempFileName()
        Dim programFile As String = Path.GetTempFileName()
        Dim synth As Synthesizer = Example.CreateSynthesizer()
        ' Setting the amplitude stores 0.5 in program 0. Switching to program 5 shows that
        ' program's default of 0.25. Polyphony is then set on program 5 only. SaveBank writes all
        ' programs, and SaveProgram writes program 5.
        SetParameter(synth, "Amplitude", 0.5)
        ' A program change copies that program's values, here still the defaults, into the parameters.
        synth.Send(Message(ChannelCommand.ProgramChange, 5, 0))
        Assert.Equal(0.25, synth.GetParameterValue(0))
        SetParameter(synth, "Polyphony Mode", 1)
        synth.SaveBank(bankFile)
        synth.SaveProgram(programFile)

        Dim loaded As Synthesizer = Example.CreateSynthesizer()
        loaded.LoadBank(bankFile)
        ' After LoadBank the current program is program 0, with amplitude 0.5 and polyphony 0.
        ' Switching to 5 brings its 0.25 and Monophonic.
        Assert.Equal(0.5, loaded.GetParameterValue(0))
        Assert.Equal(0, loaded.GetParameterValue(1))
        loaded.Send(Message(ChannelCommand.ProgramChange, 5, 0))
        Assert.Equal(0.25, loaded.GetParameterValue(0))
        Assert.Equal("Monophonic", loaded.GetParameterDisplay(1))

        Dim fresh As Synthesizer = Example.CreateSynthesizer()
        fresh.LoadProgram(programFile)
        Assert.Equal("Monophonic", fresh.GetParameterDisplay(1))
        ' A program file is not accepted as a bank, nor a bank as a program.
        Assert.Throws(Of FileException)(Sub() fresh.LoadBank(programFile))
        Assert.Throws(Of FileException)(Sub() fresh.LoadProgram(bankFile))
        ' A bank saved with more parameters per program (a second Echo) skips the extra values.
        Dim wide As New Synthesizer(Example.SynthName, Function(r, b, n) New ExampleVoice(r, b, n), 8, Function(r, b) {New Echo(r, b), New Echo(r, b)})
        wide.Send(Message(ChannelCommand.ProgramChange, 1, 0))
        SetParameter(wide, "Amplitude", 0.5)
        wide.Send(Message(ChannelCommand.ProgramChange, 0, 0))
        wide.SaveBank(bankFile)
        loaded.LoadBank(bankFile)
        loaded.Send(Message(ChannelCommand.ProgramChange, 1, 0))
        Assert.Equal(0.5, loaded.GetParameterValue(0))
        ' A synthesizer with another name and no effects rejects the bank.
        Dim other As New Synthesizer("Another Synth", Function(r, b, n) New ExampleVoice(r, b, n), 1, Function(r, b) New EffectComponent() {})
        Assert.Throws(Of FileException)(Sub() other.LoadBank(bankFile))
        File.Delete(bankFile)
        File.Delete(programFile)
    End Sub

    <Fact>
    Public Sub DecibelToStringShowsUnityAndSilence()
        ' Gain 1 is 0.0 dB, and gain 0 is shown as -inf dB.
        Assert.Equal("0.0 dB", Synthesizer.DecibelToString(1))
        Assert.Equal("-inf dB", Synthesizer.DecibelToString(0))
    End Sub

End Class
