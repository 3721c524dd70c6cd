' STAND-IN for the MIDI library and its MIDI input port. One source, compiled twice: as LC.Midi
' (LC.Midi.vbproj, for WeltaRo) and as WELROFEN.Midi (WELROFEN.Midi.vbproj, for the synthesizer).
' There is no MIDI hardware here: the one input device reads raw MIDI bytes from the file or FIFO
' named by the environment variable MIDI_IN_FILE, parses them (status bytes, running status, one
' or two data bytes) into channel messages and raises ChannelMessageReceived on its own thread.
Imports System.IO
Imports System.Threading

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
    ''' Reads the file from its start (a FIFO from what is written next) on a new thread, and
    ''' keeps waiting for more bytes until StopRecording.
    ''' </summary>
    Public Sub StartRecording()
        If m_closed Then Throw New ObjectDisposedException("InputDevice")
        If m_reader IsNot Nothing Then Return
        m_reader = New Thread(AddressOf ReadLoop)
        m_reader.IsBackground = True
        m_reader.Start(m_reader)
    End Sub

    Public Sub StopRecording()
        m_reader = Nothing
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

    Private Sub ReadLoop(ByVal self As Object)
        Try
            ' ReadWrite opens a FIFO without waiting for a writer, and keeps it from ending when
            ' a writer closes.
            Using input As New FileStream(m_path, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
                Dim buffer(255) As Byte
                Do While m_reader Is self
                    Dim n As Integer = input.Read(buffer, 0, buffer.Length)
                    If n = 0 Then Thread.Sleep(10)
                    For i As Integer = 0 To n - 1
                        If m_reader IsNot self Then Exit Do
                        Parse(buffer(i))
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

    Private m_path As String
    Private m_reader As Thread
    Private m_closed As Boolean
    Private m_status As Integer
    Private m_count As Integer
    Private m_data(1) As Integer
End Class
