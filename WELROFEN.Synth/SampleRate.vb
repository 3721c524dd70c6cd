''' <summary>
''' Holds a sample rate in samples per second, which must be at least 1. Assigning SamplesPerSecond
''' a different value raises SampleRateChanged, while assigning the current value returns early
''' without raising it. The constructor replaces the field's 44100 initializer with its argument.
''' </summary>
Public Class SampleRate

    ' Fields
    Public Const SampleRateDefaultValue As Integer = 44100
    Private m_samplesPerSecond As Integer = SampleRateDefaultValue

    ' Events
    Public Event SampleRateChanged As EventHandler

    ' Methods
    Public Sub New(ByVal samplesPerSecond As Integer)
        If (samplesPerSecond < 1) Then
            Throw New ArgumentOutOfRangeException("samplesPerSecond")
        End If
        Me.m_samplesPerSecond = samplesPerSecond
    End Sub

    Protected Overridable Sub OnSampleRateChanged(ByVal e As EventArgs)
        RaiseEvent SampleRateChanged(Me, e)
    End Sub


    ' Properties
    Public Property SamplesPerSecond() As Integer
        Get
            Return Me.m_samplesPerSecond
        End Get
        Set(ByVal value As Integer)
            If (value < 1) Then
                Throw New ArgumentOutOfRangeException("value")
            ElseIf (value = Me.m_samplesPerSecond) Then
                Return
            End If
            Me.m_samplesPerSecond = value
            Me.OnSampleRateChanged(EventArgs.Empty)
        End Set
    End Property
End Class
