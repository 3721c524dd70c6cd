' Base for synth components, holding the sample rate they share and an optional name.
Imports System

Public MustInherit Class Component

    ' Fields
    Protected Const PI2 As Single = 2.0F * Math.PI
    Private sampleRate As SampleRate
    Private m_name As String = String.Empty

    ' Constructors
    Protected Sub New(ByVal sampleRate As SampleRate)
        If sampleRate Is Nothing Then Throw New ArgumentNullException("sampleRate")
        Me.sampleRate = sampleRate
    End Sub

    Protected Sub New(ByVal sampleRate As SampleRate, ByVal name As String)
        If sampleRate Is Nothing Then Throw New ArgumentNullException("sampleRate")
        Me.sampleRate = sampleRate
        ' A null or empty name keeps the default empty string, so Name never returns Nothing.
        If Not String.IsNullOrEmpty(name) Then m_name = name
    End Sub

    ' Properties
    Protected ReadOnly Property SamplesPerSecond() As Integer
        Get
            ' Read from the SampleRate object on each access rather than cached.
            Return sampleRate.SamplesPerSecond
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_name
        End Get
    End Property
End Class
