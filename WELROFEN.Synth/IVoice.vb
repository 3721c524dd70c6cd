''' <summary>
''' Creates a named Voice bound to a sample rate and stereo buffer.
''' </summary>
Public Delegate Function VoiceFactory(ByVal sampleRate As SampleRate, _
    ByVal buffer As StereoBuffer, ByVal name As String) As Voice
