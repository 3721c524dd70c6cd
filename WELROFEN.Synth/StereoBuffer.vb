' Holds a two-channel block of float samples, with row 0 left and row 1 right, and exposes its
' output level as one normalized IProgrammable parameter. ModulateAmplitude scales every sample in
' place by that level. GetLeftPeak and GetRightPeak report the largest absolute sample per
' channel. WriteToOutputBuffer clamps the samples and packs them into interleaved 16-bit
' little-endian bytes in a WaveformBuffer. Peaks and output include the level only if
' ModulateAmplitude has run on the current contents. Resizing replaces the array and raises
' BufferSizeChanged.
Imports WELROFEN.Wave
Imports System.Diagnostics

Public Class StereoBuffer
    Implements IProgrammable

    ' Fields
    Private buffer As Single(,)
    ''' <summary>
    ''' Linear gain factor, kept within 0 to 1 by SetParameterValue; starts at 0.25.
    ''' </summary>
    Private amplitude As Single = 0.25!

    ' Events
    Public Event BufferSizeChanged As EventHandler

    ' Methods
    Public Sub New(ByVal bufferSize As Integer)
        If (bufferSize < 0) Then
            Throw New ArgumentOutOfRangeException("bufferSize")
        End If
        ' Two rows by bufferSize columns; a size of 0 gives two empty rows.
        Me.buffer = New Single(1, bufferSize - 1) {}
    End Sub

    Public Sub Clear()
        Dim i As Integer
        For i = 0 To Me.BufferSize - 1
            Me.buffer(0, i) = 0.0!
            Me.buffer(1, i) = 0.0!
        Next i
    End Sub

    Public Function GetBuffer() As Single(,)
        Return Me.buffer
    End Function

    Friend Sub ModulateAmplitude()
        Dim i As Integer
        For i = 0 To Me.BufferSize - 1
            ' Scaling is in place, so a second call on the same data applies the level again: 0.25
            ' applied twice leaves 0.0625 of the original.
            Me.buffer(0, i) = (Me.buffer(0, i) * Me.amplitude)
            Me.buffer(1, i) = (Me.buffer(1, i) * Me.amplitude)
        Next i
    End Sub

    Friend Function GetLeftPeak() As Single
        Return Me.GetPeak(0)
    End Function

    Friend Function GetRightPeak() As Single
        Return Me.GetPeak(1)
    End Function

    Private Function GetPeak(ByVal channel As Integer) As Single
        Dim peak As Single = 0.0!
        Dim i As Integer
        For i = 0 To Me.BufferSize - 1
            ' Takes the absolute value so negative excursions count too; an empty buffer reports
            ' 0.
            Dim sample As Single = Math.Abs(Me.buffer(channel, i))
            If (sample > peak) Then
                peak = sample
            End If
        Next i
        Return peak
    End Function

    Friend Sub WriteToOutputBuffer(ByVal buffer As WaveformBuffer)
        Debug.Assert(Not buffer Is Nothing)
        ' Each frame takes 4 bytes: two channels of two bytes each.
        Debug.Assert((buffer.Length >= (Me.BufferSize * 4)), "WaveformBuffer is too small.")
        Dim index As Integer = 0
        Dim i As Integer
        For i = 0 To Me.BufferSize - 1
            Dim singleSample As Single
            Dim shortsample As Short
            singleSample = Me.buffer(0, i)
            ' Clamping to -1..1 keeps the scaled value within Short range before conversion.
            If (singleSample > 1.0!) Then
                singleSample = 1.0!
            End If
            If (singleSample < -1.0!) Then
                singleSample = -1.0!
            End If
            ' The conversion rounds to nearest with halves to even: 0.5 gives 16383.5, stored as
            ' 16384, and -1 gives -32767.
            shortsample = CType((singleSample * 32767.0!), Short)
            ' Low byte first, then high: -16384 (&HC000) is written as &H00 then &HC0.
            buffer(index) = CType((shortsample And 255), Byte)
            index += 1
            buffer(index) = CType(((shortsample >> 8) And 255), Byte)
            index += 1
            ' Right follows left within each frame, giving L, R, L, R interleaving.
            singleSample = Me.buffer(1, i)
            If (singleSample > 1.0!) Then
                singleSample = 1.0!
            End If
            If (singleSample < -1.0!) Then
                singleSample = -1.0!
            End If
            shortsample = CType((singleSample * 32767.0!), Short)
            buffer(index) = CType((shortsample And 255), Byte)
            index += 1
            buffer(index) = CType(((shortsample >> 8) And 255), Byte)
            index += 1
        Next i
    End Sub

    Protected Overridable Sub OnBufferSizeChanged(ByVal e As EventArgs)
        RaiseEvent BufferSizeChanged(Me, e)
    End Sub


    ' Properties
    Public Property BufferSize As Integer
        Get
            ' Dimension 1 is the number of samples per channel.
            Return Me.buffer.GetLength(1)
        End Get
        Set(ByVal value As Integer)
            If (value < 0) Then
                Throw New ArgumentOutOfRangeException("value")
            ElseIf (value = Me.buffer.GetLength(1)) Then
                Return
            End If
            ' The new array is zeroed and the old contents are lost; arrays previously returned by
            ' GetBuffer are no longer the live buffer.
            Me.buffer = New Single(1, value - 1) {}
            Me.OnBufferSizeChanged(EventArgs.Empty)
        End Set
    End Property


    ' Interface: IProgrammable
    Public Function GetParameterName(ByVal index As Integer) As String Implements IProgrammable.GetParameterName
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim name As String = String.Empty
        Select Case CType(index, ParameterId)
            Case ParameterId.Amplitude
                name = "Amplitude"
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
        Return name
    End Function

    Public Function GetParameterLabel(ByVal index As Integer) As String Implements IProgrammable.GetParameterLabel
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim label As String = String.Empty
        Select Case CType(index, ParameterId)
            Case ParameterId.Amplitude
                label = "dB"
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
        Return label
    End Function

    Public Function GetParameterDisplay(ByVal index As Integer) As String Implements IProgrammable.GetParameterDisplay
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim display As String = String.Empty
        Select Case CType(index, ParameterId)
            Case ParameterId.Amplitude
                ' The stored linear factor is formatted by Synthesizer.DecibelToString to match
                ' the dB label from GetParameterLabel.
                display = Synthesizer.DecibelToString(Me.amplitude)
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
        Return display
    End Function

    Public Function GetParameterValue(ByVal index As Integer) As Single Implements IProgrammable.GetParameterValue
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim value As Single = 0.0!
        Select Case CType(index, ParameterId)
            Case ParameterId.Amplitude
                ' The level is already in 0 to 1, so it is returned unchanged as the normalized
                ' value.
                value = Me.amplitude
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
        Return value
    End Function

    Public Sub SetParameterValue(ByVal index As Integer, ByVal value As Single) Implements IProgrammable.SetParameterValue
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        ElseIf ((value < 0.0!) OrElse (value > 1.0!)) Then
            Throw New ArgumentOutOfRangeException("value")
        End If
        Select Case CType(index, ParameterId)
            Case ParameterId.Amplitude
                ' Affects only samples scaled by later ModulateAmplitude calls; existing contents
                ' are not rescaled.
                Me.amplitude = value
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
    End Sub

    Public ReadOnly Property ParameterCount As Integer Implements IProgrammable.ParameterCount
        Get
            Return 1
        End Get
    End Property

    ' Nested Types
    Public Enum ParameterId
        Amplitude
    End Enum
End Class
