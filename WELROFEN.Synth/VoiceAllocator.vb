' Assigns incoming MIDI note messages to a fixed pool of voices, keeping sounding voices in a
' triggered list and free voices in a released list. Allocate queues a message and drains the
' queue. Note-ons become Trigger calls. Note-offs become Release calls or, in monophonic mode, a
' retrigger to the note tracker's last held note. While sustain is enabled, note-offs are held
' back and replayed through the same queue when sustain is switched off. Changing the polyphony
' parameter resets both lists.
Imports System.Collections.Generic
Imports System.Diagnostics

Imports WELROFEN.Midi

Friend NotInheritable Class VoiceAllocator

    Implements IProgrammable

    Public Sub New(ByVal voices As IEnumerable(Of Voice))
        ' Both lists start with every voice, matching the initial polyphonic mode where all voices
        ' are free.
        Me.voices = New List(Of Voice)(voices)
        Me.releasedVoices = New List(Of Voice)(voices)
        Me.triggeredVoices = New List(Of Voice)
        Me.delayedNoteOffMessages = New List(Of ChannelMessage)
    End Sub

    ''' <summary>
    ''' Messages are enqueued before processing, so messages replayed from sustain and new ones
    ''' follow one ordered path.
    ''' </summary>
    Public Sub Allocate(ByVal message As ChannelMessage)
        Me.messageQueue.Enqueue(message)
        ProcessMessages()
    End Sub

    ''' <summary>
    ''' Forgets all pending and held notes and moves every triggered voice back to the free list;
    ''' Release is not called on those voices.
    ''' </summary>
    Public Sub AllSoundOff()
        Me.messageQueue.Clear()
        Me.tracker.Clear()
        Me.delayedNoteOffMessages.Clear()
        For Each voice As Voice In Me.triggeredVoices
            Me.releasedVoices.Add(voice)
        Next
        Me.triggeredVoices.Clear()
    End Sub

    Private Sub ProcessMessages()
        While Me.messageQueue.Count > 0
            ProcessMessage(Me.messageQueue.Dequeue())
        End While
    End Sub

    Private Sub ProcessMessage(ByVal message As ChannelMessage)
        If message.Command = ChannelCommand.NoteOn Then
            ' A note-on with velocity 0 counts as a note-off, as MIDI allows.
            If message.Data2 > 0 Then
                ProcessNoteOnMessage(message)
            Else
                ProcessNoteOffMessage(message)
            End If
        ElseIf message.Command = ChannelCommand.NoteOff Then
            ProcessNoteOffMessage(message)
        End If
    End Sub

    Private Sub ProcessNoteOnMessage(ByVal message As ChannelMessage)
        Debug.Assert(message.Command = ChannelCommand.NoteOn AndAlso message.Data2 > 0)
        ' Velocity 0 to 127 is scaled to 0 to 1, so 64 gives about 0.504.
        Dim velocity As Single = CSng(message.Data2) / 127.0F
        Dim index As Integer = -1
        ' Looks for a voice already sounding this note, so a repeated note reuses it instead of
        ' taking another voice.
        For i As Integer = 0 To Me.triggeredVoices.Count - 1
            If Me.triggeredVoices(i).CurrentNote = message.Data1 Then
                index = i
                Exit For
            End If
        Next
        If index >= 0 Then
            Dim voice As Voice = Me.triggeredVoices(index)
            ' The voice is retriggered in place; the tracker is not told of the note again in this
            ' branch.
            voice.Trigger(Me.tracker.LastNote, message.Data1, velocity)
        Else
            ' Takes the free voice released longest ago, since released voices are appended at the
            ' end.
            If Me.releasedVoices.Count > 0 Then
                Dim voice As Voice = Me.releasedVoices(0)
                Me.releasedVoices.RemoveAt(0)
                voice.Trigger(Me.tracker.LastNote, message.Data1, velocity)
                Me.triggeredVoices.Add(voice)
            ElseIf Me.triggeredVoices.Count > 0 Then
                Dim voice As Voice = Me.triggeredVoices(0)
                Me.triggeredVoices.RemoveAt(0)
                voice.Trigger(Me.tracker.LastNote, message.Data1, velocity)
                Me.triggeredVoices.Add(voice)
            End If
            ' The note is recorded after triggering, so Trigger received the previous last note.
            ' This also runs when the pool is empty and no voice played the note.
            Me.tracker.NoteOn(message)
        End If
    End Sub

    Private Sub ProcessNoteOffMessage(ByVal message As ChannelMessage)
        Debug.Assert((message.Command = ChannelCommand.NoteOn AndAlso message.Data2 = 0) _
            OrElse (message.Command = ChannelCommand.NoteOff))
        ' Data2 here is the release velocity, and it is 0 for a zero-velocity note-on.
        Dim velocity As Single = CSng(message.Data2) / 127.0F
        ' Under sustain the note-off is only stored; the tracker and voices stay untouched until
        ' SustainEnabled is set to False.
        If Me.m_sustainEnabled Then
            Me.delayedNoteOffMessages.Add(message)
            Return
        End If
        ' The tracker is updated before the monophonic check below, so its Count and LastNote
        ' already leave out the released note.
        Me.tracker.NoteOff(message)
        Dim index As Integer = -1
        For i As Integer = 0 To Me.triggeredVoices.Count - 1
            If Me.triggeredVoices(i).CurrentNote = message.Data1 Then
                index = i
                Exit For
            End If
        Next
        If index >= 0 Then
            Dim voice As Voice = Me.triggeredVoices(index)
            If Me.mode = PolyMode.Polyphonic Then
                voice.Release(velocity)
                Me.triggeredVoices.RemoveAt(index)
                Me.releasedVoices.Add(voice)
            Else
                ' Monophonic with other keys still held: instead of releasing, the voice is
                ' triggered from its current note to the tracker's last note at full velocity.
                If Me.tracker.Count > 0 Then
                    voice.Trigger(voice.CurrentNote, Me.tracker.LastNote, 1)
                Else
                    voice.Release(velocity)
                    Me.triggeredVoices.RemoveAt(index)
                    Me.releasedVoices.Add(voice)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releases every sounding voice at velocity 0 and rebuilds the free list. Polyphonic mode gets
    ''' all voices back. Monophonic mode gets only the first, so every new note steals that one
    ''' voice. The note tracker is not cleared here.
    ''' </summary>
    Private Sub Reset()
        For Each voice As Voice In Me.triggeredVoices
            voice.Release(0)
        Next
        Me.delayedNoteOffMessages.Clear()
        Me.messageQueue.Clear()
        Me.triggeredVoices.Clear()
        Me.releasedVoices.Clear()
        If Me.mode = PolyMode.Polyphonic Then
            Dim voice As Voice
            For Each voice In Me.voices
                Me.releasedVoices.Add(voice)
            Next
        ElseIf Me.voices.Count > 0 Then
            Me.releasedVoices.Add(Me.voices(0))
        End If
    End Sub

#Region "IProgrammable"

    Public Function GetParameterName(ByVal index As Integer) As String Implements IProgrammable.GetParameterName
        ' ParameterCount is 1, so only index 0, PolyphonyMode, passes this check.
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        Dim parameter As String = ""
        Select Case index
            Case ParameterId.PolyphonyMode
                parameter = "Polyphony Mode"
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
        Return parameter
    End Function

    Public Function GetParameterLabel(ByVal index As Integer) As String Implements IProgrammable.GetParameterLabel
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        Dim parameter As String = ""
        Select Case index
            Case ParameterId.PolyphonyMode
                parameter = "Poly/Mono"
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
        Return parameter
    End Function

    Public Function GetParameterDisplay(ByVal index As Integer) As String Implements IProgrammable.GetParameterDisplay
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        Dim display As String = ""
        Select Case index
            Case ParameterId.PolyphonyMode
                display = Me.mode.ToString()
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
        Return display
    End Function

    Public Function GetParameterValue(ByVal index As Integer) As Single Implements IProgrammable.GetParameterValue
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        Dim value As Single = 0
        Select Case index
            Case ParameterId.PolyphonyMode
                ' Polyphonic reads as 0 and Monophonic as 1, matching the 0.5 threshold in
                ' SetParameterValue.
                value = IIf(Me.mode = PolyMode.Polyphonic, 0, 1)
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
        Return value
    End Function

    Public Sub SetParameterValue(ByVal index As Integer, ByVal value As Single) Implements IProgrammable.SetParameterValue
        If index < 0 OrElse index >= ParameterCount Then Throw New ArgumentOutOfRangeException("index")
        ' Values must lie in 0 to 1; values below 0.5 select polyphonic, so 0.3 gives Polyphonic
        ' and 0.5 gives Monophonic.
        If value < 0 OrElse value > 1 Then Throw New ArgumentOutOfRangeException("value")
        Select Case CType(index, ParameterId)
            Case ParameterId.PolyphonyMode
                Me.mode = IIf(value < 0.5, PolyMode.Polyphonic, PolyMode.Monophonic)
                ' Reset runs even if the mode did not change, so setting this parameter always
                ' releases all sounding voices.
                Reset()
            Case Else
                Debug.Fail("Unhandled parameter")
        End Select
    End Sub

    Public ReadOnly Property ParameterCount() As Integer Implements IProgrammable.ParameterCount
        Get
            Return 1
        End Get
    End Property

#End Region

#Region "ParameterId"

    Public Enum ParameterId As Integer

        PolyphonyMode

    End Enum

#End Region

    Private voices As List(Of Voice)
    ''' <summary>
    ''' Voices currently sounding, oldest first; index 0 is the one stolen when no voice is free.
    ''' </summary>
    Private triggeredVoices As List(Of Voice)
    ''' <summary>
    ''' Free voices, with the longest-released first.
    ''' </summary>
    Private releasedVoices As List(Of Voice)
    ''' <summary>
    ''' Pending messages; ProcessMessages drains them all before Allocate or the sustain setter
    ''' returns.
    ''' </summary>
    Private messageQueue As New Queue(Of ChannelMessage)
    ''' <summary>
    ''' Note-offs withheld while sustain is on, kept in arrival order.
    ''' </summary>
    Private delayedNoteOffMessages As List(Of ChannelMessage)
    Public WriteOnly Property SustainEnabled() As Boolean
        Set(ByVal value As Boolean)
            ' Only a change of state acts. Turning sustain off replays the stored note-offs in
            ' arrival order through the queue, where they now take the normal release path.
            If value = Me.m_sustainEnabled Then Return
            Me.m_sustainEnabled = value
            If Not Me.m_sustainEnabled Then
                ' NOTE
                ' delayedNoteOffMessages can
                ' change during enumeration
                Dim message As ChannelMessage
                For Each message In Me.delayedNoteOffMessages
                    Me.messageQueue.Enqueue(message)
                Next
                Me.delayedNoteOffMessages.Clear()
                ProcessMessages()
            End If
        End Set
    End Property
    Private m_sustainEnabled As Boolean = False
    ''' <summary>
    ''' Keeps the held notes; its LastNote is passed to Trigger and drives the monophonic fallback.
    ''' </summary>
    Private tracker As New NoteTracker
    Private mode As PolyMode = PolyMode.Polyphonic

End Class
