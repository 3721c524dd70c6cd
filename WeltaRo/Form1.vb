' Watches one MIDI input device and logs each incoming channel message as a text line: note on and
' note off go to ListBox1, and every other channel command goes to ListBox2. OnLoad loads
' settings, shows the selected device name, opens the device and captures the UI
' SynchronizationContext. Device events are posted to that context, so the list boxes are updated
' by ChannelMessageReceived on the form's thread. InputDeviceID is the shared selection state, and
' the combo box maps its index 0 to "Unused" and index i+1 to device i. Start clears the lists and
' begins recording, Stop halts and resets, and closing the form closes the device before saving
' settings.
Imports System.Threading
Imports LC.Midi
Partial Public Class Form1

#Region " vars "
    ''' <summary>
    ''' Used only as the multiplier 128 that joins the two 7-bit pitch wheel bytes into one value.
    ''' </summary>
    Private Const SysExBufferSize As Integer = 128
    ''' <summary>
    ''' Set at the end of OnLoad and read by the device event handler, which posts every received
    ''' message to it.
    ''' </summary>
    Private context As SynchronizationContext
#End Region


#Region " save , load , events "
    ''' <summary>
    ''' -1, or any value outside 0..DeviceCount-1, means no device is opened and the name "Unused"
    ''' is shown.
    ''' </summary>
    Friend InputDeviceID As Integer = -1
    ''' <summary>
    ''' Load_INI runs first so that ShowInDeviceName and OpenInputDevice both use whatever
    ''' InputDeviceID holds after loading.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Me.Text = AppTitleAndVersion("Pribevel System - Midi Watcher")
        Load_INI("")

        ShowInDeviceName()

        OpenInputDevice()

        ' Opening the device does not start recording; only startButton does that, so no message
        ' is posted before this context is set.
        Me.context = SynchronizationContext.Current
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As EventArgs)
        ' The form is hidden first, then the device is stopped and closed, and only then are the
        ' settings saved.
        Visible = False
        CloseInputDevice()
        Save_INI("")
    End Sub
    ''' <summary>
    ''' The lists are cleared even when no device is open; in that case nothing further happens.
    ''' </summary>
    Private Sub startButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startButton.Click
        ' Listbox clear
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()

        ' Start listen
        If MidiInDevice Is Nothing Then Exit Sub
        MidiInDevice.StartRecording()

    End Sub
    Private Sub stopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stopButton.Click
        If MidiInDevice Is Nothing Then Exit Sub
        MidiInDevice.StopRecording()
        ' The device stays open after Stop, so Start can be pressed again without reopening it.
        MidiInDevice.Reset()
    End Sub
#End Region

#Region " devices list and open "

    ''' <summary>
    ''' WithEvents binds the Handles clauses below to whichever device is assigned here; assigning
    ''' Nothing detaches them.
    ''' </summary>
    Private WithEvents MidiInDevice As InputDevice

    ''' <summary>
    ''' The "Unused" text for an out-of-range id matches the combo box's first item, so -1
    ''' round-trips through the list.
    ''' </summary>
    Private Function InputDeviceName(ByVal id As Integer) As String
        If id < 0 Or id >= InputDevice.DeviceCount Then
            Return "Unused"
        Else
            Return InputDevice.GetDeviceCapabilities(id).name
        End If
    End Function

    Private Sub ShowInDeviceName()
        Combo_Init(cmb_InputDevice, InputDeviceName(InputDeviceID))
    End Sub

    ' --------------------------------------------------------------------------------
    ' Input device stuff
    ' --------------------------------------------------------------------------------
    Private Sub OpenInputDevice()
        ' Closing first means at most one device is held open; choosing the same id again closes
        ' and reopens it.
        CloseInputDevice()
        If InputDeviceID < 0 Or InputDeviceID >= InputDevice.DeviceCount Then Exit Sub
        ' The new device is not recording yet; the user must press Start.
        MidiInDevice = New InputDevice(InputDeviceID)
    End Sub

    ''' <summary>
    ''' Does nothing when no device is open, so it can be called repeatedly.
    ''' </summary>
    Private Sub CloseInputDevice()
        If MidiInDevice IsNot Nothing Then
            MidiInDevice.StopRecording()
            MidiInDevice.Close()
            MidiInDevice = Nothing
        End If
    End Sub

    Private Sub cmb_InputDevice_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_InputDevice.DropDown
        ' With no devices the list is left as it was and the selection cannot change.
        If InputDevice.DeviceCount <= 0 Then Exit Sub
        ' save the selected name
        Dim selectedName As String = cmb_InputDevice.Items(0).ToString
        ' load items
        cmb_InputDevice.ItemHeight = 16
        ' The list is rebuilt on every drop-down: index 0 is "Unused" and index i+1 is device i.
        ' With two devices and InputDeviceID = 1, the items are Unused, device 0, device 1, and
        ' index 2 is selected.
        cmb_InputDevice.Items.Clear()
        cmb_InputDevice.Items.Add("Unused")
        For i As Integer = 0 To InputDevice.DeviceCount - 1
            cmb_InputDevice.Items.Add(InputDeviceName(i))
        Next i
        ' Items.Count - 1 equals the device count, so this admits only ids that name a listed
        ' device.
        If InputDeviceID >= 0 And InputDeviceID < cmb_InputDevice.Items.Count - 1 Then
            cmb_InputDevice.SelectedIndex = InputDeviceID + 1
        End If

        ' After the index has been set from InputDeviceID, the name taken from the old first item
        ' gets a final chance to set the selection.
        Combo_SetIndex_FromString(cmb_InputDevice, selectedName)
    End Sub
    Private Sub cmb_InputDevice_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_InputDevice.DropDownClosed
        ' Restores the compact item height used while the list is closed, then reinitialises the
        ' combo with the text now shown.
        cmb_InputDevice.ItemHeight = 12
        Combo_Init(cmb_InputDevice, cmb_InputDevice.Text)
    End Sub
    Private Sub cmb_InputDevice_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_InputDevice.SelectionChangeCommitted
        ' Subtracting one maps "Unused" (index 0) to -1 and index i+1 to device i; the device is
        ' reopened and the choice saved at once.
        InputDeviceID = cmb_InputDevice.SelectedIndex - 1
        OpenInputDevice()
        Save_INI("")
    End Sub

#End Region
 
#Region " incoming messages "

    ' --------------------------------------------------------------------------------
    ' msgs
    ' --------------------------------------------------------------------------------
    Private Sub MidiInDevice_ChannelMessageReceived(ByVal sender As Object, ByVal e As LC.Midi.ChannelMessageEventArgs) _
    Handles MidiInDevice.ChannelMessageReceived
        ' Post queues the event args on the captured context and returns at once, so the list
        ' boxes are touched only when ChannelMessageReceived runs there.
        Me.context.Post(AddressOf ChannelMessageReceived, e)
    End Sub
    ''' <summary>
    ''' Note on and note off are written to ListBox1; every other command drops into the nested
    ''' Select and is written to ListBox2.
    ''' </summary>
    Private Sub ChannelMessageReceived(ByVal state As Object)
        Dim e As LC.Midi.ChannelMessageEventArgs = DirectCast(state, LC.Midi.ChannelMessageEventArgs)
        Dim cmd As LC.Midi.ChannelCommand = e.Message.Command
        Select Case cmd

            ' note on , note off
            ' Midi channel ....................0..15
            ' note ............................0..127
            ' velocity ........................0..127

            Case ChannelCommand.NoteOn
                With ListBox1.Items
                    ' For note 60 at velocity 100 on raw channel 0, the line reads "NoteOn
                    ' Channel: 01    Note: 060    Vel: 100"; the note is zero-padded to three
                    ' digits.
                    .Add(e.Message.Command.ToString() & "       Channel: " & GetChannelString(e.Message.MidiChannel) _
                    & "    Note: " & e.Message.Data1.ToString.PadLeft(3, "0"c) & "    Vel: " & e.Message.Data2.ToString)
                End With
                ' Selecting the last item keeps the newest entry in view.
                ListBox1.SelectedIndex = ListBox1.Items.Count - 1

            Case ChannelCommand.NoteOff
                With ListBox1.Items
                    .Add(e.Message.Command.ToString() & "       Channel: " & GetChannelString(e.Message.MidiChannel) _
                    & "    Note: " & e.Message.Data1.ToString.PadLeft(3, "0"c) & "    Vel: " & e.Message.Data2.ToString)
                End With
                ListBox1.SelectedIndex = ListBox1.Items.Count - 1

            Case Else

                ' others
                ' PolyphonicKeyPressure = 0xA0
                ' ControlChange = 0xB0
                ' ProgramChange = 0xC0
                ' ChannelPressure = 0xD0
                ' PitchWheel = 0xE0
                Select Case cmd

                    ' Channel pressure message
                    Case LC.Midi.ChannelCommand.ChannelPressure '=0xD0 
                        ' Channel     ........0..15
                        ' pressure number .....0..127
                        With ListBox2.Items
                            ' Channel pressure carries one data byte, so only Data1 is shown.
                            .Add("Channel pressure" & vbTab & "Channel: " & GetChannelString(e.Message.MidiChannel) & vbTab & _
                                "After touch: " & e.Message.Data1.ToString)
                        End With
                        ListBox2.SelectedIndex = ListBox2.Items.Count - 1

                    ' PolyphonicKeyPressure controller=0xA0 
                    Case LC.Midi.ChannelCommand.PolyphonicKeyPressure  
                        ' Channel     ...........0..15
                        ' Key number ............0..127
                        ' Pressure value ........0..127
                        With ListBox2.Items
                            ' Data1 is the key and Data2 the pressure applied to that key.
                            .Add("Poly pressure" & vbTab & "Channel: " & GetChannelString(e.Message.MidiChannel) _
                                & vbTab & "Key number: " & e.Message.Data1.ToString _
                                & vbTab & "After touch: " & e.Message.Data2.ToString)
                        End With
                        ListBox2.SelectedIndex = ListBox2.Items.Count - 1

                    ' Control change controller=0xB0 
                    Case LC.Midi.ChannelCommand.ControlChange  
                        ' Channel  ............0..15
                        ' Controller ..........0..127
                        ' Value ...............0..127
                        With ListBox2.Items
                            ' The controller number in Data1 is turned into a name by ControlName,
                            ' and the controller value is taken from Data2.
                            .Add("Control change" & vbTab & "Channel: " & GetChannelString(e.Message.MidiChannel) _
                                & vbTab & ControlName(e.Message.Data1) _
                                & vbTab & "Value: " & e.Message.Data2.ToString)
                        End With
                        ListBox2.SelectedIndex = ListBox2.Items.Count - 1

                    ' ProgramChange
                    Case LC.Midi.ChannelCommand.ProgramChange   '= 0xC0
                        ' Channel  ..........0..15
                        ' Program number ....0..127
                        With ListBox2.Items
                            .Add("Program change" & vbTab & "Channel: " & GetChannelString(e.Message.MidiChannel) & vbTab & _
                                "Program number: " & e.Message.Data1.ToString)
                        End With
                        ListBox2.SelectedIndex = ListBox2.Items.Count - 1

                    ' PitchWheel controller=0xE0 
                    Case LC.Midi.ChannelCommand.PitchWheel 
                        ' Channel  ..........0..15
                        ' least significant byte .........0..127
                        ' most significant byte ..........0..127
                        With ListBox2.Items
                            ' Data2 is the high 7 bits and Data1 the low 7 bits: Data1 = 0 and
                            ' Data2 = 64 give 0 + 128 * 64 = 8192, and the full range is 0..16383.
                            .Add(e.Message.Command.ToString() & vbTab & _
                            "Channel: " & GetChannelString(e.Message.MidiChannel) & vbTab & _
                                "Value: " & (e.Message.Data1 + SysExBufferSize * e.Message.Data2).ToString)
                        End With
                        ListBox2.SelectedIndex = ListBox2.Items.Count - 1

                    Case Else
                        ' display all message
                        With ListBox2.Items
                            ' Any command not matched above is logged by its enum name alone,
                            ' without channel or data.
                            .Add(e.Message.Command.ToString())
                        End With
                        ListBox2.SelectedIndex = ListBox2.Items.Count - 1

                End Select
        End Select

    End Sub

    Private Function GetChannelString(ByVal rawChannel As Integer) As String
        ' Turns the 0-based channel into a 1-based, two-digit label: raw 0 gives "01" and raw 9
        ' gives "10".
        Return (rawChannel + 1).ToString.PadLeft(2, "0"c)
    End Function

    ''' <summary>
    ''' Numbers without a case, such as 3, 9, 14, 85..90 or 102..119, fall through to
    ''' "Undefined(n)". Numbers 32..63 repeat the names of 0..31.
    ''' </summary>
    Private Function ControlName(ByVal n As Integer) As String
        Select Case n
            Case 0 : Return "Bank select"
            Case 1 : Return "Modulation wheel"
            Case 2 : Return "Breath control"
            ' 3 not attributed 
            Case 4 : Return "Foot control"
            Case 5 : Return "Portamento time"
            Case 6 : Return "Data entry"
            Case 7 : Return "Channel volume"
            Case 8 : Return "Balance"
            ' 9 not attributed 
            Case 10 : Return "Pan"
            Case 11 : Return "Expression"
            Case 12 : Return "Effect 1"
            Case 13 : Return "Effect 2"
            ' 14...15 not attributed 
            Case 16 : Return "General 1"
            Case 17 : Return "General 2"
            Case 18 : Return "General 3"
            Case 19 : Return "General 4"
            ' 20...31 not attributed 
            ' controllers 32...63 = LSB of controllers 0...31 
            Case 32 : Return "Bank select"
            Case 33 : Return "Mod. wheel"
            Case 34 : Return "Breath control"
            Case 36 : Return "Foot control"
            Case 37 : Return "Portamento time"
            Case 38 : Return "Data entry"
            Case 39 : Return "Channel volume"
            Case 40 : Return "Balance"
            Case 42 : Return "Pan"
            Case 43 : Return "Expression"
            Case 44 : Return "Effect 1"
            Case 45 : Return "Effect 2"
            Case 48 : Return "General 1"
            Case 49 : Return "General 2"
            Case 50 : Return "General 3"
            Case 51 : Return "General 4"
            Case 64 : Return "Dumper pedal"
            Case 65 : Return "Portamento on/off"
            Case 66 : Return "Sostenuto on/off"
            Case 67 : Return "Soft pedal on/off"
            Case 68 : Return "Legato switch"
            Case 69 : Return "Hold 2"
            ' Numbers 70..79 become "Sound controller(1)" through "Sound controller(10)"; for
            ' example, 74 gives "Sound controller(5)".
            Case 70 To 79 : Return "Sound controller(" & (n - 69).ToString & ")"
            Case 80 : Return "General 5"
            Case 81 : Return "General 6"
            Case 82 : Return "General 7"
            Case 83 : Return "General 8"
            Case 84 : Return "Portamento"
            Case 91 : Return "Effect 1 depth"
            Case 92 : Return "Effect 2 depth"
            Case 93 : Return "Effect 3 depth"
            Case 94 : Return "Effect 4 depth"
            Case 95 : Return "Effect 5 depth"
            Case 96 : Return "Data entry +1"
            Case 97 : Return "Data entry -1"
            Case 98 : Return "NRPN LSB"
            Case 99 : Return "NRPN MSB"
            Case 100 : Return "RPN LSB"
            Case 101 : Return "RPN MSB"
            ' channel mode messages
            Case 120 : Return "All sound off"
            Case 121 : Return "Reset all contr."
            Case 122 : Return "Local cntr. on/off"
            Case 123 : Return "All note off"
            Case 124 : Return "Omni mode off"
            Case 125 : Return "Omni mode on"
            Case 126 : Return "Mono mode on"
            Case 127 : Return "Poly mode on"
        End Select
        ' Reached only when no case above returned; for example, n = 3 gives "Undefined(3)".
        Return "Undefined(" & n.ToString & ")"
    End Function

#End Region

End Class
