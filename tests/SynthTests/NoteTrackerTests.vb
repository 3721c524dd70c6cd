Imports WELROFEN.Midi
Imports WELROFEN.Synth

Public Class NoteTrackerTests

    Private Shared Function Key(ByVal note As Integer) As ChannelMessage
        Return New ChannelMessage(ChannelCommand.NoteOn, 0, note, 100)
    End Function

    <Fact>
    Public Sub LastNoteIsTheMostRecentKeyStillHeld()
        Dim tracker As New NoteTracker
        Assert.Equal(-1, tracker.LastNote)
        tracker.NoteOn(Key(60))
        tracker.NoteOn(Key(64))
        tracker.NoteOn(Key(67))
        Assert.Equal(67, tracker.LastNote)
        ' Releasing an earlier key keeps the last; releasing the last goes back to the one before.
        tracker.NoteOff(Key(64))
        Assert.Equal(67, tracker.LastNote)
        tracker.NoteOff(Key(67))
        Assert.Equal(60, tracker.LastNote)
        Assert.Equal(1, tracker.Count)
        ' A key pressed again is held once, as the most recent.
        tracker.NoteOn(Key(64))
        tracker.NoteOn(Key(60))
        Assert.Equal(2, tracker.Count)
        Assert.Equal(60, tracker.LastNote)
        tracker.NoteOff(Key(72))
        Assert.Equal(2, tracker.Count)
        tracker.Clear()
        Assert.Equal(0, tracker.Count)
        Assert.Equal(-1, tracker.LastNote)
    End Sub

End Class
