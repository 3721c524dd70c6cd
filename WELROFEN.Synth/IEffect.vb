''' <summary>
''' Builds effect components for a given sample rate and stereo buffer.
''' </summary>
Public Delegate Function EffectFactory(ByVal sampleRate As SampleRate, _
    ByVal buffer As StereoBuffer) As IEnumerable(Of EffectComponent)
