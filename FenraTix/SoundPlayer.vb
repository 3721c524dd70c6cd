Imports System.IO

''' <summary>
''' Plays alarm and beep sounds through My.Computer.Audio, picking one of five resources per sound
''' according to SoundVolume (1 to 5). Callers set SoundVolume first, then call a play method. Each
''' play method stores its pick in the shared Sound field before playing it. Only PlayLongBeep
''' loops, and PlayStop ends that loop or any other background sound.
''' </summary>
Public Class SoundPlayer
    ''' <summary>
    ''' Read at each play call, so a change applies from the next sound on and does not alter one
    ''' already playing.
    ''' </summary>
    Friend SoundVolume As Integer
    ''' <summary>
    ''' Shared by all four play methods, so an out-of-range volume replays whatever any of them last
    ''' picked: after PlayLongBeep at volume 3, PlayBeep at volume 7 plays LongSound3 once, not
    ''' looped.
    ''' </summary>
    Dim Sound As UnmanagedMemoryStream

    ''' <summary>
    ''' A SoundVolume of 0 mutes. Values outside 0 to 5 match no case and play whatever Sound last
    ''' held.
    ''' </summary>
    Friend Sub PlayAlarmL()

        Select Case SoundVolume
            Case 0
                Exit Sub
            Case 1
                Sound = My.Resources.AlarmL1
            Case 2
                Sound = My.Resources.AlarmL2
            Case 3
                Sound = My.Resources.AlarmL3
            Case 4
                Sound = My.Resources.AlarmL4
            Case 5
                Sound = My.Resources.AlarmL5
        End Select

        ' Background returns at once. A new Play replaces any sound already playing.
        My.Computer.Audio.Play(Sound, AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' Uses the same volume mapping and out-of-range behaviour as PlayAlarmL, over the AlarmH
    ''' resources.
    ''' </summary>
    Friend Sub PlayAlarmH()

        Select Case SoundVolume
            Case 0
                Exit Sub
            Case 1
                Sound = My.Resources.AlarmH1
            Case 2
                Sound = My.Resources.AlarmH2
            Case 3
                Sound = My.Resources.AlarmH3
            Case 4
                Sound = My.Resources.AlarmH4
            Case 5
                Sound = My.Resources.AlarmH5
        End Select

        My.Computer.Audio.Play(Sound, AudioPlayMode.Background)
    End Sub

    Friend Sub PlayBeep()

        Select Case SoundVolume
            Case 0
                Exit Sub
            Case 1
                Sound = My.Resources.MonitorBeep1
            Case 2
                Sound = My.Resources.MonitorBeep2
            Case 3
                Sound = My.Resources.MonitorBeep3
            Case 4
                Sound = My.Resources.MonitorBeep4
            Case 5
                Sound = My.Resources.MonitorBeep5
        End Select

        My.Computer.Audio.Play(Sound, AudioPlayMode.Background)
    End Sub

    Friend Sub PlayLongBeep()
        Select Case SoundVolume
            Case 0
                Exit Sub
            Case 1
                Sound = My.Resources.LongSound1
            Case 2
                Sound = My.Resources.LongSound2
            Case 3
                Sound = My.Resources.LongSound3
            Case 4
                Sound = My.Resources.LongSound4
            Case 5
                Sound = My.Resources.LongSound5
        End Select

        ' BackgroundLoop repeats until PlayStop or another Play call.
        My.Computer.Audio.Play(Sound, AudioPlayMode.BackgroundLoop)
    End Sub

    ''' <summary>
    ''' Stops any sound the play methods started, including the PlayLongBeep loop.
    ''' </summary>
    Friend Sub PlayStop()
        My.Computer.Audio.Stop()
    End Sub
End Class
