Imports WELROFEN.Midi
Imports WELROFEN.Synth
Imports WELROFEN.Wave

''' <summary>
''' Example of the synthesizer and the wave library. It plays the MIDI input device (MIDI_IN_FILE)
''' for some seconds through a Synthesizer with eight ExampleVoices and an Echo into the sound
''' output device (SOUND_OUT_FILE), then reads that .wav back and prints its format, length and peak.
''' Usage: SynthExample seconds [parameter name=value | bank=file | savebank=file | program=file |
''' saveprogram=file] ..., applied in order before playing.
''' </summary>
Public Module Example

    Public Const SynthName As String = "WELROFEN Example Synth"

    ''' <summary>
    ''' The factories forward the sample rate, buffer and name they are given, so every voice and
    ''' the echo are built from what the Synthesizer passes in, with 8 as the voice argument.
    ''' </summary>
    Public Function CreateSynthesizer() As Synthesizer
        Return New Synthesizer(SynthName,
            Function(sampleRate, buffer, name) New ExampleVoice(sampleRate, buffer, name), 8,
            Function(sampleRate, buffer) {New Echo(sampleRate, buffer)})
    End Function

    Public Function Main(ByVal args() As String) As Integer
        ' Exit code 2 means no arguments at all, kept apart from 1 for a failed bank or program
        ' file.
        If args.Length = 0 Then
            Console.WriteLine("Usage: SynthExample seconds [name=value | bank=file | savebank=file | program=file | saveprogram=file] ...")
            Return 2
        End If
        Dim synth As Synthesizer = CreateSynthesizer()
        Try
            ' args(0) is the duration and is skipped here. The rest apply left to right, so a
            ' savebank or saveprogram stores whatever earlier arguments set.
            For Each arg As String In args.Skip(1)
                ' The name is the text before the first "=" and the value the text after it, so
                ' "bank=a.fxb" gives "bank" and "a.fxb".
                Dim name As String = arg.Substring(0, arg.IndexOf("="c))
                Dim value As String = arg.Substring(arg.IndexOf("="c) + 1)
                Select Case name
                    Case "bank" : synth.LoadBank(value)
                    Case "savebank" : synth.SaveBank(value)
                    Case "program" : synth.LoadProgram(value)
                    Case "saveprogram" : synth.SaveProgram(value)
                    Case Else
                        ' The name must match a parameter name exactly. If none does, First throws
                        ' InvalidOperationException, which the Catch below does not take.
                        Dim index As Integer = Enumerable.Range(0, synth.ParameterCount).First(Function(i) synth.GetParameterName(i) = name)
                        synth.SetParameterValue(index, Single.Parse(value, Synthesizer.FormatInfo))
                End Select
            Next
        Catch ex As FileException
            ' Only a FileException from the four file cases ends the run here, with exit code 1.
            Console.WriteLine("FileException: " & ex.Message)
            Return 1
        End Try
        ' The listing comes after all arguments are applied, so it shows the final values, printed
        ' as name, label in parentheses, then display.
        For i As Integer = 0 To synth.ParameterCount - 1
            Console.WriteLine("{0} ({2}) = {1}", synth.GetParameterName(i), synth.GetParameterDisplay(i), synth.GetParameterLabel(i))
        Next

        Dim input As New InputDevice(0)
        ' The handler is attached before recording starts, and only channel messages are forwarded
        ' to the synthesizer.
        AddHandler input.ChannelMessageReceived, Sub(sender, e) synth.Send(e.Message)
        synth.Start()
        input.StartRecording()
        ' The seconds are parsed with the synthesizer's format, so "2.5" sleeps 2500 ms.
        Thread.Sleep(CInt(Double.Parse(args(0), Synthesizer.FormatInfo) * 1000))
        input.Close()
        synth.Stop()

        Using reader As New WaveReader(File.OpenRead(Environment.GetEnvironmentVariable("SOUND_OUT_FILE")))
            Dim data() As Byte = reader.Read(CInt(reader.WaveDataLength))
            Dim peak As Integer = 0
            For i As Integer = 0 To data.Length - 2 Step 2
                ' The data is read as 16-bit samples with all channels pooled, stepping 2 bytes
                ' and skipping a lone last byte. Abs is taken on an Integer, so -32768 gives
                ' 32768.
                peak = Math.Max(peak, Math.Abs(CInt(BitConverter.ToInt16(data, i))))
            Next
            ' The duration is bytes divided by bytes per frame, then by rate. For example, 352800
            ' bytes with 2 channels, 16 bits and 44100 Hz gives 352800/4/44100 = 2.00 s.
            Console.WriteLine("{0} channels, {1} Hz, {2} bits; {3} bytes ({4:0.00} s); peak {5:0.000}",
                reader.ChannelCount, reader.SamplesPerSecond, reader.BitsPerSecond, data.Length,
                data.Length / (reader.ChannelCount * reader.BitsPerSecond \ 8) / reader.SamplesPerSecond, peak / 32767)
        End Using
        Return 0
    End Function

End Module
