''' <summary>
''' One voice of the synthesizer: it sounds one note at a time and adds its samples into the shared
''' stereo buffer. The library's caller supplies the concrete voices through VoiceFactory.
''' </summary>
Public MustInherit Class Voice
    Inherits Component
    Implements IProgrammable

    Private m_buffer As StereoBuffer
    Private m_currentNote As Integer = -1

    Protected Sub New(ByVal sampleRate As SampleRate, ByVal buffer As StereoBuffer, ByVal name As String)
        MyBase.New(sampleRate, name)
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        m_buffer = buffer
    End Sub

    ''' <summary>
    ''' Starts sounding note at velocity (0..1). previousNote is the note played before it, -1 if
    ''' no key was held.
    ''' </summary>
    Public Overridable Sub Trigger(ByVal previousNote As Integer, ByVal note As Integer, ByVal velocity As Single)
        m_currentNote = note
    End Sub

    ''' <summary>
    ''' Ends the note; velocity is the release velocity (0..1).
    ''' </summary>
    Public MustOverride Sub Release(ByVal velocity As Single)

    ''' <summary>
    ''' Adds the voice's next BufferSize frames into Buffer.
    ''' </summary>
    Public MustOverride Sub Synthesize()

    ''' <summary>
    ''' The note last triggered, -1 before the first.
    ''' </summary>
    Public ReadOnly Property CurrentNote() As Integer
        Get
            Return m_currentNote
        End Get
    End Property

    Protected ReadOnly Property Buffer() As StereoBuffer
        Get
            Return m_buffer
        End Get
    End Property

    Public MustOverride ReadOnly Property ParameterCount() As Integer Implements IProgrammable.ParameterCount
    Public MustOverride Function GetParameterName(ByVal index As Integer) As String Implements IProgrammable.GetParameterName
    Public MustOverride Function GetParameterLabel(ByVal index As Integer) As String Implements IProgrammable.GetParameterLabel
    Public MustOverride Function GetParameterDisplay(ByVal index As Integer) As String Implements IProgrammable.GetParameterDisplay
    Public MustOverride Function GetParameterValue(ByVal index As Integer) As Single Implements IProgrammable.GetParameterValue
    Public MustOverride Sub SetParameterValue(ByVal index As Integer, ByVal value As Single) Implements IProgrammable.SetParameterValue

End Class
