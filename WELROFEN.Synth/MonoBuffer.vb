''' <summary>
''' Holds one channel of float samples that callers fill in place through the array GetBuffer
''' returns. Setting BufferSize to a new length swaps in a fresh zeroed array and raises
''' BufferSizeChanged, so anyone holding the old array must fetch it again.
''' </summary>
Public Class MonoBuffer

    ' Fields
    Private buffer As Single()

    ' Events
    Public Event BufferSizeChanged As EventHandler

    ' Methods
    Public Sub New(ByVal bufferSize As Integer)
        If (bufferSize < 0) Then
            Throw New ArgumentOutOfRangeException("bufferSize")
        End If

        ' A size of 0 yields an empty array, since the upper bound becomes -1.
        Me.buffer = New Single(bufferSize - 1) {}
    End Sub

    Public Sub Clear()
        Array.Clear(Me.buffer, 0, Me.buffer.Length)
    End Sub

    Public Function GetBuffer() As Single()
        Return Me.buffer
    End Function

    Protected Overridable Sub OnBufferSizeChanged(ByVal e As EventArgs)
        RaiseEvent BufferSizeChanged(Me, e)
    End Sub


    ' Properties
    Public Property BufferSize As Integer
        Get
            Return Me.buffer.Length
        End Get
        Set(ByVal value As Integer)
            If (value < 0) Then
                Throw New ArgumentOutOfRangeException("value")
            ElseIf (value = Me.buffer.Length) Then
                Return
            End If
            Me.buffer = New Single(value - 1) {}
            Me.OnBufferSizeChanged(EventArgs.Empty)
        End Set
    End Property
End Class
