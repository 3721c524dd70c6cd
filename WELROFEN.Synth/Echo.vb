' Applies a stereo feedback echo to a shared buffer in place. Each channel has a circular delay
' line. For every sample, Process adds the value at the common read position to the output, then
' writes the input scaled by the mix plus the fed-back delayed value a fixed offset ahead, so that
' value returns that many samples later. The five parameters are set and read as values from 0 to
' 1 through IProgrammable, and a delay setting d becomes an offset of 65536 × d² samples. Each
' constructor calls Initialize to derive the offsets from the field defaults.
Imports Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.Math

''' <summary>
''' Represents an echo effect.
''' </summary>
Public Class Echo
    Inherits EffectComponent
    Implements IProgrammable

#Region " Enums "

    ''' <summary>
    ''' Identifies echo parameters.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ParameterId
        ''' <summary>
        ''' Enum order fixes the parameter indices 0 to 4, and GetParameterName uses the member
        ''' name, so index 1 gives "Echo LeftDelay".
        ''' </summary>
        Feedback
        LeftDelay
        PanDelay
        RightDelay
        WetDryMix
    End Enum

#End Region

#Region " Fields "

    ''' <summary>
    ''' This mask wraps positions only while DelayLineLength is a power of two.
    ''' </summary>
    Private Const DelayLineMask As Integer = (DelayLineLength - 1)
    Private Const DelayLineLength As Integer = 65536

    ''' <summary>
    ''' Scales only the signal entering the delay lines; the dry input stays at full level because
    ''' Process adds the delayed signal to it.
    ''' </summary>
    Private mix As Single = 0.75F
    ''' <summary>
    ''' Multiplies the delayed value before it is written back, so each repeat is this factor
    ''' quieter: 0.75 gives repeats at 0.75, 0.5625 and so on of the first.
    ''' </summary>
    Private feedbackLevel As Single = 0.75F
    Private leftDelay As Single = 0.5F
    Private rightDelay As Single = 0.25F
    Private panDelay As Boolean = True

    ''' <summary>
    ''' Each line holds 65536 samples, which caps the delay at 65535 samples.
    ''' </summary>
    Private leftDelayLine(DelayLineLength - 1) As Single
    Private rightDelayLine(DelayLineLength - 1) As Single
    Private leftDelayLineOffset As Integer
    Private rightDelayLineOffset As Integer
    ''' <summary>
    ''' Read position shared by both lines, advanced once per sample and kept between Process calls
    ''' so delays carry across buffer boundaries.
    ''' </summary>
    Private index As Integer

#End Region

#Region " Constructors "

    Public Sub New(ByVal sampleRate As SampleRate, ByVal buffer As StereoBuffer)
        MyBase.New(sampleRate, buffer)
        Initialize()
    End Sub

    Public Sub New(ByVal sampleRate As SampleRate, ByVal buffer As StereoBuffer, ByVal name As String)
        MyBase.New(sampleRate, buffer, name)
        Initialize()
    End Sub

    Private Sub Initialize()

        ' Uses the same squared mapping as SetParameterValue: the defaults 0.5 and 0.25 give 16384
        ' and 4096 samples, both below the cap applied there.
        leftDelayLineOffset = CInt(Truncate(DelayLineLength * (leftDelay * leftDelay)))
        rightDelayLineOffset = CInt(Truncate(DelayLineLength * (rightDelay * rightDelay)))
        index = 0

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Processes the contents of the buffer inplace.
    ''' </summary>
    Public Overrides Sub Process()

        ' Processing is unnecessary if mix level is negligible.
        If mix < 0.0001 Then Return

        Dim buf(,) As Single = Buffer.GetBuffer()
        ' Write positions run ahead of index by the offset, so a sample written now is read back
        ' offset samples later; with an offset of 0 the write and read slots coincide and the
        ' sample just written is added straight back.
        Dim tempLeftOffset As Integer = (index + leftDelayLineOffset) And DelayLineMask
        Dim tempRightOffset As Integer = (index + rightDelayLineOffset) And DelayLineMask

        Dim s, length As Integer
        Dim temp As Single

        length = Buffer.BufferSize

        If panDelay = True Then

            ' If panDelay is true, then crossfeed the delay to the other channel.
            For s = 0 To length - 1

                ' Crossfeed: the left line is fed by the right line's delayed output and the
                ' reverse, so successive repeats alternate between channels.
                temp = rightDelayLine(index) * feedbackLevel
                leftDelayLine(tempLeftOffset) = (buf(0, s) * mix) + temp
                temp = leftDelayLine(index) * feedbackLevel
                rightDelayLine(tempRightOffset) = (buf(1, s) * mix) + temp

                ' Row 0 of the buffer pairs with the left line and row 1 with the right.
                buf(0, s) += leftDelayLine(index)
                buf(1, s) += rightDelayLine(index)

                tempLeftOffset = (tempLeftOffset + 1) And DelayLineMask
                tempRightOffset = (tempRightOffset + 1) And DelayLineMask
                index = (index + 1) And DelayLineMask

            Next s

        Else

            For s = 0 To length - 1

                ' Each line feeds back into itself, keeping echoes on their own channel.
                temp = leftDelayLine(index) * feedbackLevel
                leftDelayLine(tempLeftOffset) = (buf(0, s) * mix) + temp
                temp = rightDelayLine(index) * feedbackLevel
                rightDelayLine(tempRightOffset) = (buf(1, s) * mix) + temp

                buf(0, s) += leftDelayLine(index)
                buf(1, s) += rightDelayLine(index)

                tempLeftOffset = (tempLeftOffset + 1) And DelayLineMask
                tempRightOffset = (tempRightOffset + 1) And DelayLineMask
                index = (index + 1) And DelayLineMask

            Next s

        End If

    End Sub

    ''' <summary>
    ''' Clears stored echoes only; index, offsets and parameter values are kept.
    ''' </summary>
    Public Overrides Sub Reset()

        Array.Clear(leftDelayLine, 0, leftDelayLine.Length)
        Array.Clear(rightDelayLine, 0, rightDelayLine.Length)

    End Sub

    Public Function GetParameterName(ByVal index As Integer) As String Implements IProgrammable.GetParameterName

        If index < 0 OrElse index >= ParameterCount Then
            Throw New ArgumentOutOfRangeException("index")
        End If

        Return "Echo " & CType(index, ParameterId).ToString()

    End Function

    Public Function GetParameterLabel(ByVal index As Integer) As String Implements IProgrammable.GetParameterLabel

        If index < 0 OrElse index >= ParameterCount Then
            Throw New ArgumentOutOfRangeException("index")
        End If

        Dim label As String = ""

        Select Case CType(index, ParameterId)

            Case ParameterId.Feedback
                label = "Depth"
            Case ParameterId.LeftDelay
                label = "Seconds"
            Case ParameterId.PanDelay
                label = "Pan"
            Case ParameterId.RightDelay
                label = "Seconds"
            Case ParameterId.WetDryMix
                label = "Level"
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select

        Return label

    End Function

    Public Function GetParameterDisplay(ByVal index As Integer) As String Implements IProgrammable.GetParameterDisplay

        If index < 0 OrElse index >= ParameterCount Then
            Throw New ArgumentOutOfRangeException("index")
        End If

        Dim display As String = ""

        Select Case CType(index, ParameterId)

            Case ParameterId.Feedback
                display = Synthesizer.DecibelToString(feedbackLevel)
            Case ParameterId.LeftDelay
                ' The delay in use: a setting of 0.5 at 44100 samples per second is 16384
                ' samples and displays about 0.372.
                Dim seconds As Single = leftDelayLineOffset / SamplesPerSecond
                display = seconds.ToString(Synthesizer.FormatInfo)
            Case ParameterId.PanDelay
                display = If(panDelay = True, "On", "Off")
            Case ParameterId.RightDelay
                ' The / operator divides as floating point, so the integer offset is not
                ' truncated: the default 4096 samples at 44100 per second shows about 0.0929.
                Dim seconds As Single = rightDelayLineOffset / SamplesPerSecond
                display = seconds.ToString(Synthesizer.FormatInfo)
            Case ParameterId.WetDryMix
                display = Synthesizer.DecibelToString(mix)
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select

        Return display

    End Function

    Public Function GetParameterValue(ByVal index As Integer) As Single Implements IProgrammable.GetParameterValue

        If index < 0 OrElse index >= ParameterCount Then
            Throw New ArgumentOutOfRangeException("index")
        End If

        Dim value As Single = 0.0F

        Select Case CType(index, ParameterId)

            Case ParameterId.Feedback
                value = feedbackLevel
            Case ParameterId.LeftDelay
                value = leftDelay
            Case ParameterId.PanDelay
                ' Reported as exactly 1 or 0, which SetParameterValue maps back to the same state
                ' through its 0.5 threshold.
                value = If(panDelay = True, 1, 0)
            Case ParameterId.RightDelay
                value = rightDelay
            Case ParameterId.WetDryMix
                value = mix
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select

        Return value

    End Function

    Public Sub SetParameterValue(ByVal index As Integer, ByVal value As Single) Implements IProgrammable.SetParameterValue

        If index < 0 OrElse index >= ParameterCount Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        ' The 0 to 1 range applies to every parameter, including the on/off PanDelay.
        If value < 0.0F OrElse value > 1.0F Then
            Throw New ArgumentOutOfRangeException("value")
        End If

        Select Case CType(index, ParameterId)

            Case ParameterId.Feedback
                feedbackLevel = value
            Case ParameterId.LeftDelay
                leftDelay = value
                ' The offset is recomputed at once, so the next Process call uses the new
                ' delay. Old line contents are kept. A setting of 1 gives the longest offset the
                ' line holds, 65535, since 65536 would wrap to no delay at all.
                leftDelayLineOffset = Min(CInt(Truncate(DelayLineLength * (leftDelay * leftDelay))), DelayLineMask)
            Case ParameterId.PanDelay
                ' A value of exactly 0.5 turns panning on.
                panDelay = If(value < 0.5, False, True)
            Case ParameterId.RightDelay
                rightDelay = value
                ' Same mapping as the left delay: 0.25 gives 4096 samples, and 1 is capped at
                ' 65535.
                rightDelayLineOffset = Min(CInt(Truncate(DelayLineLength * (rightDelay * rightDelay))), DelayLineMask)
            Case ParameterId.WetDryMix
                mix = value
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property ParameterCount() As Integer Implements IProgrammable.ParameterCount
        Get
            ' Must equal the number of ParameterId members, since each accessor casts an in-range
            ' index to that enum.
            Return 5
        End Get
    End Property

#End Region

End Class
