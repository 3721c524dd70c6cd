Imports WELROFEN.Midi

''' <summary>
''' Keeps the keys that are held down in the order they were pressed, so that LastNote is the most
''' recent key still held.
''' </summary>
Friend NotInheritable Class NoteTracker

    Private notes As New List(Of Integer)

    ''' <summary>
    ''' A key pressed again moves to the end instead of being held twice.
    ''' </summary>
    Public Sub NoteOn(ByVal message As ChannelMessage)
        Me.notes.Remove(message.Data1)
        Me.notes.Add(message.Data1)
    End Sub

    Public Sub NoteOff(ByVal message As ChannelMessage)
        Me.notes.Remove(message.Data1)
    End Sub

    Public Sub Clear()
        Me.notes.Clear()
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Me.notes.Count
        End Get
    End Property

    ''' <summary>
    ''' The most recent key still held, -1 when none is.
    ''' </summary>
    Public ReadOnly Property LastNote() As Integer
        Get
            Return If(Me.notes.Count > 0, Me.notes(Me.notes.Count - 1), -1)
        End Get
    End Property

End Class
