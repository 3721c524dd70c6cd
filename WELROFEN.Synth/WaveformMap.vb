''' <summary>
''' Assigns a waveform to each of the 128 MIDI notes: n waveforms each cover 128 \ n consecutive
''' notes, and leftover top notes reuse the last one. With 3 waves each covers 42 notes, and notes
''' 126 and 127 take the third. Lookups fold out-of-range notes by octaves, so 130 reads 118 and -5
''' reads 7. An empty wavetable leaves every entry Nothing.
''' </summary>
Public Class WaveformMap

    Public Sub New(ByVal waves As Wavetable)
        If waves Is Nothing Then Throw New ArgumentNullException("waves")
        If waves.Count > 0 Then
            Dim count As Integer = IIf(waves.Count <= 128, 128 \ waves.Count, 1)
            Dim noteIndex As Integer = 0
            Dim waveIndex As Integer = 0
            While waveIndex < waves.Count AndAlso noteIndex < 128
                For j As Integer = 0 To count - 1
                    Me.waveforms(noteIndex) = waves(waveIndex)
                    noteIndex += 1
                Next
                waveIndex += 1
            End While
            While noteIndex < Me.waveforms.Length
                Me.waveforms(noteIndex) = waves(waves.Count - 1)
                noteIndex += 1
            End While
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal note As Integer) As Waveform
        Get
            While note >= 128
                note -= 12
            End While
            While note < 0
                note += 12
            End While
            Return Me.waveforms(note)
        End Get
    End Property

    Private waveforms(0 To 127) As Waveform

End Class
