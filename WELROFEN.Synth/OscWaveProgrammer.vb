' Presents an oscillator's waveform choice as one normalized parameter through IProgrammable.
' SetParameterValue scales a value in 0..1 by 7 onto one of the eight WaveformType members, stores
' it, and gives the oscillator the wavetable loaded under that member's name. GetParameterValue
' divides the stored member by 7 to map back. The constructor sets parameter 0 to 0, so the
' oscillator gets the Sawtooth table before any caller touches it.
Imports System.Diagnostics

Public Class OscWaveProgrammer
    Implements IProgrammable

    ' Fields
    Private Const WaveformTypeCount As Integer = 8
    Private name As String = ""
    Private osc As Oscillator
    ''' <summary>
    ''' Current waveform; changed only by SetParameterValue, which also keeps the oscillator's
    ''' wavetable in step with it.
    ''' </summary>
    Private type As WaveformType

    ' Methods
    Public Sub New(ByVal name As String, ByVal osc As Oscillator)
        If (osc Is Nothing) Then
            Throw New ArgumentNullException("osc")
        End If
        Me.name = name
        Me.osc = osc
        Me.SetParameterValue(0, 0.0!)
    End Sub

    Public Function GetParameterName(ByVal index As Integer) As String Implements IProgrammable.GetParameterName
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim parameterName As String = String.Empty
        Dim prefix As String = Me.name
        ' A null or empty name gives no prefix; a name such as "Osc 1" gives "Osc 1 Waveform".
        If Not String.IsNullOrEmpty(prefix) Then
            prefix = (prefix & " ")
        End If
        Select Case CType(index, ParameterId)
            Case ParameterId.WaveformType
                parameterName = (prefix & "Waveform")
            Case Else
                ' Unreachable while ParameterCount is 1 and the index check above holds;
                ' Debug.Fail acts only in debug builds, otherwise the empty string is returned.
                Debug.Fail("Unhandled parameter")
        End Select
        Return parameterName
    End Function

    Public Function GetParameterLabel(ByVal index As Integer) As String Implements IProgrammable.GetParameterLabel
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim label As String = String.Empty
        Select Case CType(index, ParameterId)
            Case ParameterId.WaveformType
                label = "Type"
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
            Case ParameterId.WaveformType
                display = Me.type.ToString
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
            Case ParameterId.WaveformType
                ' The / operator gives a floating result, e.g. Triangle (2) returns 2 / 7, about
                ' 0.286.
                value = (Me.type / (WaveformTypeCount - 1))
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
        Return value
    End Function

    Public Sub SetParameterValue(ByVal index As Integer, ByVal value As Single) Implements IProgrammable.SetParameterValue
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Select Case CType(index, ParameterId)
            Case ParameterId.WaveformType
                ' CInt rounds to nearest with halves to even, so 2 / 7 times 7 maps back to
                ' Triangle, while 0.5 times 7 = 3.5 becomes 4, Bell.
                Me.type = CType(CInt((WaveformTypeCount - 1) * value), WaveformType)
                ' The wavetable is requested by the member's name, so renaming a member changes
                ' which table is asked for, and reordering members changes which member a stored
                ' value selects.
                Me.osc.Wavetable = Wavetable.Load(Me.type.ToString)
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
    End Sub


    ' Properties
    Public ReadOnly Property ParameterCount As Integer Implements IProgrammable.ParameterCount
        Get
            Return 1
        End Get
    End Property


    ' Nested Types
    Public Enum ParameterId
        WaveformType
    End Enum

    Public Enum WaveformType
        Sawtooth
        Square
        Triangle
        Sine
        Bell
        Organ
        Harpsichord
        Bass
    End Enum
End Class
