Imports WeltaRo

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The Midi Watcher window as a user runs it: the settings file next to the program, the stand-in
''' device reading MIDI_IN_FILE, the combo box, the Start/Stop buttons and the two lists.
''' </summary>
Public Class WeltaRoTests
    Implements IDisposable

    ''' <summary>
    ''' The settings file has the same name as the assembly that holds Form1, with an .ini
    ''' extension, and each test overwrites it.
    ''' </summary>
    Private ReadOnly IniFile As String = Path.ChangeExtension(GetType(Form1).Assembly.Location, ".ini")
    Private Shared ReadOnly MidiFile As String = Path.Combine(Path.GetTempPath(), "WeltaRoTests.mid")
    Private Shared ReadOnly DeviceName As String = "MIDI in (WeltaRoTests.mid)"
    Private Form As Form1

    ''' <summary>
    ''' Runs once, before any test builds a form, so the MIDI file starts empty and MIDI_IN_FILE is
    ''' set before the form looks for devices.
    ''' </summary>
    Shared Sub New()
        File.WriteAllBytes(MidiFile, New Byte() {})
        Environment.SetEnvironmentVariable("MIDI_IN_FILE", MidiFile)
    End Sub

    Private Sub Open(ByVal ini As String)
        File.WriteAllText(IniFile, ini)
        ' A Windows Forms synchronization context is set on the test thread before the form is
        ' built, so work the form posts through it runs on this thread when Pump calls DoEvents.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Form = New Form1()
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A test that closed the form itself leaves it disposed, so Close is skipped for that
        ' form.
        If Not Form.IsDisposed Then Form.Close()
    End Sub

    Private Function Lines(ByVal name As String) As String()
        ' Searches nested controls too and takes the first match, so a control name that does not
        ' exist throws.
        Return CType(Form.Controls.Find(name, True)(0), ListBox).Items.Cast(Of String).ToArray()
    End Function

    Private Sub Click(ByVal name As String)
        CType(Form.Controls.Find(name, True)(0), Button).PerformClick()
    End Sub

    Private Shared Sub Feed(ParamArray bytes As Byte())
        ' Append keeps the bytes from earlier calls, and each call only adds new messages at the
        ' end for the device to read.
        Using f As New FileStream(MidiFile, FileMode.Append)
            f.Write(bytes, 0, bytes.Length)
        End Using
    End Sub

    ''' <summary>
    ''' Runs the window's messages until the condition holds or two seconds pass.
    ''' </summary>
    Private Shared Sub Pump(ByVal done As Func(Of Boolean))
        ' A condition that never holds, as in the Stop check, makes the loop run for the full two
        ' seconds.
        Dim until As Date = Now.AddSeconds(2)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop Until done() OrElse Now > until
    End Sub

    Private Shared Sub Raise(ByVal combo As ComboBox, ByVal method As String)
        ' These On methods are protected, so reflection raises the same events a user's drop-down
        ' would.
        GetType(ComboBox).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(combo, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub StartShowsTitleSavedDeviceAndPositionAndClosingSaves()
        Open("InputDeviceID=0" & vbLf & "Left=70" & vbLf & "Top=80")
        Assert.StartsWith("Pribevel System - Midi Watcher - V", Form.Text)
        Assert.Equal({DeviceName}, Form.cmb_InputDevice.Items.Cast(Of String).ToArray())
        Assert.Equal(DeviceName, Form.cmb_InputDevice.Text)
        Assert.Equal(New Point(70, 80), Form.Location)

        Form.Location = New Point(90, 60)
        Form.Close()
        ' Closing rewrites the file with the device id and the form's current position.
        Assert.Equal({"InputDeviceID=0", "Left=90", "Top=60"}, File.ReadAllLines(IniFile))
    End Sub

    <Fact>
    Public Sub PickingTheDeviceOpensItAndSavesAtOnce()
        ' An id of -1 shows Unused. Opening the drop-down puts Unused at index 0, and choosing
        ' index 1 saves id 0 at once, before the form closes.
        Open("InputDeviceID=-1")
        Dim combo As ComboBox = Form.cmb_InputDevice
        Assert.Equal("Unused", combo.Text)

        Raise(combo, "OnDropDown")
        Assert.Equal({"Unused", DeviceName}, combo.Items.Cast(Of String).ToArray())
        Assert.Equal(0, combo.SelectedIndex)
        combo.SelectedIndex = 1
        Raise(combo, "OnSelectionChangeCommitted")
        Raise(combo, "OnDropDownClosed")
        ' After the drop-down closes, Unused is removed and only the device is left.
        Assert.Equal({DeviceName}, combo.Items.Cast(Of String).ToArray())
        Assert.Contains("InputDeviceID=0", File.ReadAllLines(IniFile))

        Click("startButton")
        ' Status &H90 is a note on for channel 1, note 60, velocity 1.
        Feed(&H90, 60, 1)
        Pump(Function() Lines("ListBox1").Length = 1)
        Assert.Equal({"NoteOn       Channel: 01    Note: 060    Vel: 1"}, Lines("ListBox1"))
    End Sub

    <Fact>
    Public Sub StartShowsEachMessageInItsListAndStopEndsIt()
        Open("InputDeviceID=0")
        Click("startButton")
        ' Running status carries the note on; a note on with velocity 0 stays a note on.
        Feed(&H90, 60, 100, 62, 0, &H8F, 62, 64,
             &HD1, 80, &HA2, 60, 32, &HB3, 7, 100, 3, 1, &HC4, 5, &HE5, 0, 64)
        ' The last fed bytes all go to ListBox2, so waiting for its six lines also covers
        ' ListBox1. Running status gives controller 3 its status &HB3. The pitch wheel value 0, 64
        ' gives 64 × 128 + 0, which is 8192.
        Pump(Function() Lines("ListBox2").Length = 6)
        Assert.Equal({"NoteOn       Channel: 01    Note: 060    Vel: 100",
                      "NoteOn       Channel: 01    Note: 062    Vel: 0",
                      "NoteOff       Channel: 16    Note: 062    Vel: 64"}, Lines("ListBox1"))
        Assert.Equal({"Channel pressure" & vbTab & "Channel: 02" & vbTab & "After touch: 80",
                      "Poly pressure" & vbTab & "Channel: 03" & vbTab & "Key number: 60" & vbTab & "After touch: 32",
                      "Control change" & vbTab & "Channel: 04" & vbTab & "Channel volume" & vbTab & "Value: 100",
                      "Control change" & vbTab & "Channel: 04" & vbTab & "Undefined(3)" & vbTab & "Value: 1",
                      "Program change" & vbTab & "Channel: 05" & vbTab & "Program number: 5",
                      "PitchWheel" & vbTab & "Channel: 06" & vbTab & "Value: 8192"}, Lines("ListBox2"))

        ' While stopped, a fed note is not shown. Pump waits the full two seconds before the count
        ' is checked.
        Click("stopButton")
        Feed(&H90, 61, 1)
        Pump(Function() False)
        Assert.Equal(3, Lines("ListBox1").Length)

        ' Starting again clears both lists. The note fed while stopped does not appear, so only
        ' note 63 shows.
        Click("startButton")
        Assert.Empty(Lines("ListBox1"))
        Assert.Empty(Lines("ListBox2"))
        Feed(&H90, 63, 1)
        Pump(Function() Lines("ListBox1").Length = 1)
        Assert.Equal({"NoteOn       Channel: 01    Note: 063    Vel: 1"}, Lines("ListBox1"))
    End Sub

End Class
