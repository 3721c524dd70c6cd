''' <summary>
''' The exception that is thrown when WaveReader cannot find a required chunk in the stream.
''' </summary>
Public Class ChunkNotFoundException
    Inherits Exception

    ''' <summary>
    ''' Initializes a new instance of the ChunkNotFoundException class for the named chunk.
    ''' </summary>
    ''' <param name="chunkName">The four-character ID of the missing chunk, for example "RIFF".</param>
    Public Sub New(ByVal chunkName As String)
        MyBase.New("The """ & chunkName & """ chunk was not found.")
    End Sub
End Class
