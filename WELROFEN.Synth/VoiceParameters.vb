' Presents a set of voices as one parameter set. Names, labels, display text and values are read
' from the first voice, while a new value is written to every voice. The parameter count is taken
' from the first voice at construction and does not change afterwards.
Imports System.Collections.Generic

Friend Class VoiceParameters

    Implements IProgrammable

    Public Sub New(ByVal voices As IEnumerable(Of Voice))
        Me.voices = New List(Of Voice)(voices)
        ' With no voices the count stays 0, so every index fails the range checks and voices(0) is
        ' never read.
        If Me.voices.Count > 0 Then Me.m_parameterCount = Me.voices(0).ParameterCount
    End Sub

    Public Function GetParameterName(ByVal index As Integer) As String Implements IProgrammable.GetParameterName
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        ' The first voice stands for all of them, which holds as long as values are only changed
        ' through SetParameterValue here.
        Return Me.voices(0).GetParameterName(index)
    End Function

    Public Function GetParameterLabel(ByVal index As Integer) As String Implements IProgrammable.GetParameterLabel
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        Return Me.voices(0).GetParameterLabel(index)
    End Function

    Public Function GetParameterDisplay(ByVal index As Integer) As String Implements IProgrammable.GetParameterDisplay
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        Return Me.voices(0).GetParameterDisplay(index)
    End Function

    Public Function GetParameterValue(ByVal index As Integer) As Single Implements IProgrammable.GetParameterValue
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        Return Me.voices(0).GetParameterValue(index)
    End Function

    Public Sub SetParameterValue(ByVal index As Integer, ByVal value As Single) Implements IProgrammable.SetParameterValue
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        ' Only the index is checked; the value goes unchanged to each voice, which applies its own
        ' rules.
        For Each voice As Voice In Me.voices
            voice.SetParameterValue(index, value)
        Next
    End Sub

    Public ReadOnly Property ParameterCount() As Integer Implements IProgrammable.ParameterCount
        Get
            Return Me.m_parameterCount
        End Get
    End Property

    Private voices As List(Of Voice)
    Private m_parameterCount As Integer

End Class
