Imports System

''' <summary>
''' Represents an audio effect component.
''' </summary>
Public MustInherit Class EffectComponent
    Inherits Component

    Private m_buffer As StereoBuffer

    ''' <summary>
    ''' Implementations must write their result back into Buffer, because no output is returned.
    ''' </summary>
    Public MustOverride Sub Process()
    ''' <summary>
    ''' Clears internal state such as stored audio without touching the shared buffer.
    ''' </summary>
    Public MustOverride Sub Reset()

    ''' <summary>
    ''' Initializes a new instance of the EffectComponent class.
    ''' <param name="sampleRate">The sample rate to base internal calculations upon.</param>
    ''' <param name="buffer">A buffer used for storing and mixing data.</param>
    ''' </summary>
    ''' <remarks>
    ''' The processing in this component is done in-place.
    ''' </remarks>
    Protected Sub New(ByVal sampleRate As SampleRate, ByVal buffer As StereoBuffer)
        MyBase.New(sampleRate)

        If sampleRate Is Nothing Then Throw New ArgumentNullException("sampleRate")
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")

        ' The buffer is kept by reference, so Process reads and writes the same object the
        ' caller passed in.
        m_buffer = buffer
    End Sub

    Protected Sub New(ByVal sampleRate As SampleRate, ByVal buffer As StereoBuffer, ByVal name As String)
        MyBase.New(sampleRate, name)

        If sampleRate Is Nothing Then Throw New ArgumentNullException("sampleRate")
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")

        m_buffer = buffer
    End Sub

    ''' <summary>
    ''' Derived effects reach the shared buffer through this property.
    ''' </summary>
    Protected ReadOnly Property Buffer() As StereoBuffer
        Get
            Return m_buffer
        End Get
    End Property

End Class
