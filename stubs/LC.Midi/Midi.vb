' STAND-IN for the MIDI library and its MIDI input port. One source, compiled twice: as LC.Midi
' (LC.Midi.vbproj, for WeltaRo) and as WELROFEN.Midi (WELROFEN.Midi.vbproj, for the synthesizer).
' There is no MIDI hardware here: the one input device reads raw MIDI bytes from the file or FIFO
' named by the environment variable MIDI_IN_FILE, parses them (status bytes, running status, one
' or two data bytes) into channel messages and raises ChannelMessageReceived on its own thread.

Public Enum ChannelCommand
    NoteOff = &H80
    NoteOn = &H90
    PolyphonicKeyPressure = &HA0
    ControlChange = &HB0
    ProgramChange = &HC0
    ChannelPressure = &HD0
    PitchWheel = &HE0
End Enum

''' <summary>
''' Controller numbers of a control change message (Data1).
''' </summary>
Public Enum ControllerType
    Volume = 7
    HoldPedal1 = 64
    AllSoundOff = 120
End Enum

Public NotInheritable Class ChannelMessage
    Public Sub New(ByVal command As ChannelCommand, ByVal midiChannel As Integer, ByVal data1 As Integer, ByVal data2 As Integer)
        m_command = command
        m_midiChannel = midiChannel
        m_data1 = data1
        m_data2 = data2
    End Sub

    Public ReadOnly Property Command() As ChannelCommand
        Get
            Return m_command
        End Get
    End Property

    ''' <summary>0..15</summary>
    Public ReadOnly Property MidiChannel() As Integer
        Get
            Return m_midiChannel
        End Get
    End Property

    Public ReadOnly Property Data1() As Integer
        Get
            Return m_data1
        End Get
    End Property

    Public ReadOnly Property Data2() As Integer
        Get
            Return m_data2
        End Get
    End Property

    Private m_command As ChannelCommand
    Private m_midiChannel, m_data1, m_data2 As Integer
End Class

Public Class ChannelMessageEventArgs
    Inherits EventArgs

    Public Sub New(ByVal message As ChannelMessage)
        m_message = message
    End Sub

    Public ReadOnly Property Message() As ChannelMessage
        Get
            Return m_message
        End Get
    End Property

    Private m_message As ChannelMessage
End Class

Public Structure MidiInCaps
    Public name As String
End Structure

Public NotInheritable Class InputDevice
    Public Const SettingName As String = "MIDI_IN_FILE"

    Public Event ChannelMessageReceived As EventHandler(Of ChannelMessageEventArgs)

    ''' <summary>
    ''' One device while MIDI_IN_FILE names a file or FIFO, else none.
    ''' </summary>
    Public Shared ReadOnly Property DeviceCount() As Integer
        Get
            Return If(String.IsNullOrEmpty(Environment.GetEnvironmentVariable(SettingName)), 0, 1)
        End Get
    End Property

    Public Shared Function GetDeviceCapabilities(ByVal deviceID As Integer) As MidiInCaps
        CheckID(deviceID)
        Dim caps As MidiInCaps
        caps.name = "MIDI in (" & Path.GetFileName(Environment.GetEnvironmentVariable(SettingName)) & ")"
        Return caps
    End Function

    Public Sub New(ByVal deviceID As Integer)
        CheckID(deviceID)
        m_path = Environment.GetEnvironmentVariable(SettingName)
    End Sub

    Private Shared Sub CheckID(ByVal deviceID As Integer)
        If deviceID < 0 Or deviceID >= DeviceCount Then Throw New ArgumentOutOfRangeException("deviceID")
    End Sub

    ''' <summary>
    ''' Hands the bytes of the file or FIFO to this device until StopRecording. Like a MIDI port,
    ''' the file has one reader for all the devices, started by the first StartRecording: it
    ''' reads the file from its start (a FIFO from what is written next) and keeps waiting for
    ''' more bytes; bytes that come while no device records are dropped.
    ''' </summary>
    Public Sub StartRecording()
        If m_closed Then Throw New ObjectDisposedException("InputDevice")
        SyncLock s_recording
            If Not s_recording.Contains(Me) Then s_recording.Add(Me)
            If s_path <> m_path Then
                s_path = m_path
                Dim reader As New Thread(AddressOf ReadLoop)
                reader.IsBackground = True
                reader.Start(m_path)
            End If
        End SyncLock
    End Sub

    Public Sub StopRecording()
        SyncLock s_recording
            s_recording.Remove(Me)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Stops recording and forgets the running status.
    ''' </summary>
    Public Sub Reset()
        StopRecording()
        SyncLock Me
            m_status = 0
            m_count = 0
        End SyncLock
    End Sub

    Public Sub Close()
        Reset()
        m_closed = True
    End Sub

    ''' <summary>
    ''' Reads the file while the devices name it. A read blocked on a FIFO cannot be ended, so
    ''' a reader per device would take bytes meant for the next one.
    ''' </summary>
    Private Shared Sub ReadLoop(ByVal path As Object)
        Try
            ' ReadWrite opens a FIFO without waiting for a writer, and keeps it from ending when
            ' a writer closes.
            Using input As New FileStream(CStr(path), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
                Dim buffer(255) As Byte
                Do
                    Dim n As Integer = input.Read(buffer, 0, buffer.Length)
                    If n = 0 Then Thread.Sleep(10)
                    Dim devices As InputDevice()
                    SyncLock s_recording
                        If CStr(path) <> s_path Then Exit Do
                        devices = s_recording.ToArray()
                    End SyncLock
                    For Each device As InputDevice In devices
                        For i As Integer = 0 To n - 1
                            device.Parse(buffer(i))
                        Next
                    Next
                Loop
            End Using
        Catch ex As IOException
            Trace.WriteLine("MIDI in: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes one raw MIDI byte; raises ChannelMessageReceived when a channel message is complete.
    ''' </summary>
    Friend Sub Parse(ByVal b As Byte)
        Dim message As ChannelMessage = Nothing
        SyncLock Me
            If b >= &HF8 Then
                ' Real-time bytes may come anywhere and leave the running status alone.
                Return
            ElseIf b >= &HF0 Then
                ' System exclusive and system common messages end the running status; their data
                ' bytes are skipped.
                m_status = 0
                m_count = 0
            ElseIf b >= &H80 Then
                m_status = b
                m_count = 0
            ElseIf m_status <> 0 Then
                m_data(m_count) = b
                m_count += 1
                Dim command As Integer = m_status And &HF0
                Dim needed As Integer = If(command = &HC0 Or command = &HD0, 1, 2)
                If m_count = needed Then
                    message = New ChannelMessage(CType(command, ChannelCommand), m_status And &HF, m_data(0), If(needed = 2, m_data(1), 0))
                    m_count = 0
                End If
            End If
        End SyncLock
        If message IsNot Nothing Then RaiseEvent ChannelMessageReceived(Me, New ChannelMessageEventArgs(message))
    End Sub

    Private Shared s_recording As New List(Of InputDevice)
    Private Shared s_path As String
    Private m_path As String
    Private m_closed As Boolean
    Private m_status As Integer
    Private m_count As Integer
    Private m_data(1) As Integer
End Class
