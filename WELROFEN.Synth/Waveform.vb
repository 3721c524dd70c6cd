''' <summary>
''' Holds its own copy of sample data, so later changes to the caller's array do not affect it. The
''' indexer reads samples directly and relies on the array's own bounds check.
''' </summary>
Public Class Waveform

    Public Sub New(ByVal waveData() As Single)
        If waveData Is Nothing Then Throw New ArgumentNullException("waveData")
        Me.waveData = New Single(waveData.Length - 1) {}
        waveData.CopyTo(Me.waveData, 0)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Single
        Get
            Return Me.waveData(index)
        End Get
    End Property

    Public ReadOnly Property Length() As Integer
        Get
            Return Me.waveData.Length
        End Get
    End Property

    Private waveData() As Single

End Class
