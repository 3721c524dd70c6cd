Imports FenraTix
Imports FenraTix.OpenCloseApps
Imports FenraTix.Program

''' <summary>
''' Start and close, acquisition, input and output helpers, slots and the BPM graph through Form1
''' (its default instance, as the program uses it) and the module; beat detection edges,
''' Data_Array growth and MillisecToString.
''' </summary>
Public Class FenraTixStartTests
    Implements IDisposable

    ' Slots that no helper of the shipped INI uses
    Const SlotIn As Integer = 700, SlotOut As Integer = 701
    ''' <summary>
    ''' A fixed temp path; the constructor points IniFileName at it before any form is shown.
    ''' </summary>
    Private ReadOnly Ini As String = Path.Combine(Path.GetTempPath(), "FenraTixTests.ini")
    ''' <summary>
    ''' Set only by ShowForm, so Dispose has something to close; tests that never show the form
    ''' leave it Nothing.
    ''' </summary>
    Private Form As Form1

    Public Sub New()
        IniFileName = Ini
        WriteIni()
    End Sub

    ''' <summary>
    ''' Writes the base settings, with any extra key=value lines appended after them.
    ''' </summary>
    Private Sub WriteIni(ParamArray extra() As String)
        File.WriteAllLines(Ini, {"Left=30", "Top=40", "SlotSigIn=" & SlotIn, "SlotSigOut=" & SlotOut,
                                 "PulseMillisec=50", "MinBpmScale=45", "MaxBpmScale=150", "InputAppsType=3"}.Concat(extra))
    End Sub

    Private Function ShowForm() As Form1
        ' Reading the VB default instance after an earlier Close gives a new Form1, which loads
        ' the INI as it starts.
        Form = FenraTix.My.MyProject.Forms.Form1
        Form.Show()
        Application.DoEvents()
        Return Form
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops acquisition and closes the form unless the test already closed it; a closed
        ' default instance reports IsDisposed.
        Running = False
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then Form.Close()
    End Sub

    ''' <summary>
    ''' Puts value on the input slot and has the form take samples readings of it. Each Feed
    ''' therefore adds that many equal samples; the four pairs in the Run test add 400 + 400 + 450 +
    ''' 200 = 1450.
    ''' </summary>
    Private Shared Sub Feed(ByVal f As Form1, ByVal value As Single, ByVal samples As Integer)
        Pribevel.Slots.WriteSlot(SlotIn, value)
        f.AcquireSamples(samples)
    End Sub

    Private Shared Sub ClickHeader(ByVal box As GroupBox)
        ' OnClick's EventArgs carries no location, so the real cursor is placed at (40, 8) in the
        ' box, on its header row, for the handler to find.
        Cursor.Position = box.PointToScreen(New Point(40, 8))
        Invoke(box, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub StartsVisibleWithSavedSettings_PanelsFold_CloseSaves()
        Dim f As Form1 = ShowForm()
        Assert.True(f.Visible)
        Assert.Equal(1.0, f.Opacity)
        Assert.Equal(New Point(30, 40), f.Location)
        Assert.Equal(SlotIn, SlotSigIn)
        Assert.Equal(150.0F, MaxBpmScale)
        Assert.Equal("IN from File", f.BtnInputApps.Text)

        ' A click on a panel's header folds it and the panels below follow; another unfolds it
        Dim height As Integer = f.GroupBox4.Height
        ' Folded, the box is 24 px high, and the next box moves up to 6 px below it.
        ClickHeader(f.GroupBox4)
        Assert.Equal(24, f.GroupBox4.Height)
        Assert.Equal(f.GroupBox4.Bottom + 6, f.GroupBox5.Top)
        ClickHeader(f.GroupBox4)
        Assert.Equal(height, f.GroupBox4.Height)

        ' On close the changed value is written back, and the unchanged Left is kept.
        f.txt_PulseMillisec.NumericValue = 120
        f.Close()
        Assert.Contains("PulseMillisec=120", File.ReadAllLines(Ini))
        Assert.Contains("Left=30", File.ReadAllLines(Ini))
    End Sub

    <Fact>
    Public Sub Run_BeatsOnTheInputSlotGiveRRIntervals()
        Dim f As Form1 = ShowForm()
        f.btn_Run.PerformClick()
        Assert.True(Running)
        ' Cleared so that only the beats fed below can set it.
        FlagRedCircle = False
        ' The first beat gives no interval. At 2 ms per sample, 400 samples make 800 ms and 450
        ' make 900 ms; the fourth beat, 200 samples on, is 400 ms and counts as premature.
        Feed(f, 400, 399) : Feed(f, 1000, 1)      ' beat at sample 399
        Feed(f, 400, 399) : Feed(f, 1000, 1)      ' 799: 800 ms
        Feed(f, 400, 449) : Feed(f, 1000, 1)      ' 1249: 900 ms
        Assert.False(FlagRedCircle)
        Feed(f, 400, 199) : Feed(f, 1000, 1)      ' 1449: 400 ms, premature
        Assert.True(FlagRedCircle)
        Assert.Equal(1450, ArrayPulses.Length)
        Assert.Equal({800.0F, 900.0F, 400.0F}, ArrayRR.Values.Take(ArrayRR.Length))

        ' The pause and message pump let the drawing run, so both images exist.
        Threading.Thread.Sleep(30)
        Application.DoEvents()
        Assert.NotNull(f.pbox_GraphEcg.Image)
        Assert.NotNull(f.pbox_Signal1.Image)
        f.btn_Run.PerformClick()
        Assert.False(Running)
    End Sub

    <Fact>
    Public Sub BeatDetection_NeedsAFallBelow500AndARiseAbove750()
        Dim f As Form1 = ShowForm()
        f.btn_Run.PerformClick()
        ' A beat needs a sample below 500 since the last beat, then one above 750. The 1000 at 151
        ' has no fall before it, and the 750 at 252 is not above 750. The 751 at 253 makes a beat:
        ' (253 - 50) × 2 = 406 ms.
        Feed(f, 400, 50) : Feed(f, 1000, 1)       ' beat at 50
        Feed(f, 600, 100) : Feed(f, 1000, 1)      ' never below 500: no beat
        Feed(f, 450, 100) : Feed(f, 750, 1)       ' not above 750: no beat
        Assert.Equal(0, ArrayRR.Length)
        Feed(f, 751, 1)                           ' beat at 253
        Assert.Equal(1, ArrayRR.Length)
        Assert.Equal(406.0F, ArrayRR.Values(0))
        f.btn_Run.PerformClick()

        ' A loaded recording gives the same intervals
        f.FindBeats()
        Assert.Equal(1, ArrayRR.Length)
        Assert.Equal(253, ArrayRR.Indexes(0))
    End Sub

    Private Shared Function Helpers() As String
        ' One digit per helper, in the order ArduHAL, PribevelHAL, Automation, PribevelTheremin. A
        ' digit is 1 while that process is set and has not exited.
        Return String.Concat(From p In {ArduHAL_Process, PribevelHAL_Process, Automation_Process, PribevelTheremin_Process}
                             Select If(p IsNot Nothing AndAlso Not p.HasExited, "1", "0"))
    End Function

    <Fact>
    Public Sub InAndOutChoicesStartAndStopTheirHelper()
        ' Resolves the helper executable relative to the test assembly, turning its CodeBase URI
        ' into a local path.
        Dim exe As String = Path.GetFullPath(New Uri(GetType(FenraTixStartTests).Assembly.CodeBase).LocalPath &
                                             "/../../../../../../stubs/PribevelHelper/bin/Release/net48/PribevelHelper.exe")
        WriteIni("ArduHAL=" & exe, "ArduHAL_Args=ArduHAL 702", "PribevelHAL=" & exe, "PribevelHAL_Args=HAL 702",
                 "Automation=" & exe, "Automation_Args=Simulator 702", "PribevelTheremin=" & exe, "PribevelTheremin_Args=Theremin 703")
        Dim f As Form1 = ShowForm()
        Assert.Equal("0000", Helpers())
        ' Each click moves the input to the next choice, File, ArduHAL, PribevelHAL, Automation
        ' and back to File. It starts the new helper and ends the previous one.
        ClickButton(f.BtnInputApps)
        Assert.Equal("IN from ArduHAL", f.BtnInputApps.Text)
        Assert.Equal("1000", Helpers())
        Dim pid As Integer = ArduHAL_Process.Id
        ClickButton(f.BtnInputApps)
        Assert.Equal("0100", Helpers())
        ' The earlier ArduHAL process no longer exists, so looking up its id throws.
        Assert.Throws(Of ArgumentException)(Function() Process.GetProcessById(pid))
        ClickButton(f.BtnInputApps)
        Assert.Equal("0010", Helpers())
        ClickButton(f.BtnInputApps)
        Assert.Equal("IN from File", f.BtnInputApps.Text)
        Assert.Equal("0000", Helpers())

        ' The output helper runs apart from the input helpers, and closing the form stops it.
        ClickButton(f.btn_OutputApps)
        Assert.Equal("OUT to Theremin", f.btn_OutputApps.Text)
        Assert.Equal("0001", Helpers())
        f.Close()
        Assert.Equal("0000", Helpers())
    End Sub

    <Fact>
    Public Sub EachBeatRaisesTheOutputSlotForPulseMillisec_MinusOneSendsNone()
        Dim f As Form1 = ShowForm()
        f.btn_Run.PerformClick()
        ' Clears the output slot so that the 1000 written by the beat is seen. With PulseMillisec
        ' 50 from the INI, the slot must be back at 0 well within 200 ms.
        Pribevel.Slots.WriteSlot(SlotOut, 0)
        Feed(f, 400, 10) : Feed(f, 1000, 1)
        Assert.Equal(1000.0F, Pribevel.Slots.ReadSlot_NoNan(SlotOut))
        Dim clock As Stopwatch = Stopwatch.StartNew
        ' The loop pumps messages instead of only sleeping, so queued UI-thread work such as the
        ' slot reset can run.
        While clock.ElapsedMilliseconds < 200
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        Assert.Equal(0.0F, Pribevel.Slots.ReadSlot_NoNan(SlotOut))

        ' With slot -1 the second beat is still recorded as an interval, but nothing reaches slot
        ' 701.
        f.txt_SlotSigOut.NumericValue = -1
        Feed(f, 400, 10) : Feed(f, 1000, 1)
        Assert.Equal(1, ArrayRR.Length)
        Assert.Equal(0.0F, Pribevel.Slots.ReadSlot_NoNan(SlotOut))
    End Sub

    ''' <summary>
    ''' Whether the BPM graph's trace (dark red) crosses the row of this bpm right of the labels.
    ''' </summary>
    Private Shared Function TraceReaches(ByVal f As Form1, ByVal bpm As Single) As Boolean
        ' Redraws, then maps bpm to a row: y = Height - (bpm - Min) × Height / (Max - Min). For
        ' example, a height of 120 on a 50..80 scale puts 74.5 at row 22. A pixel with R under 150
        ' and G under 60 counts as trace.
        f.GraphBpm_Update()
        Dim b As Bitmap = CType(f.pbox_GraphBpm.Image, Bitmap)
        Dim y As Integer = CInt(b.Height - (bpm - MinBpmScale) * b.Height / (MaxBpmScale - MinBpmScale))
        For x As Integer = b.Width \ 2 + 40 To b.Width - 5
            Dim c As Color = b.GetPixel(x, y)
            If c.R < 150 And c.G < 60 Then Return True
        Next
        Return False
    End Function

    <Fact>
    Public Sub BpmGraph_ScaleBoxesBothWays_Smoothing()
        Dim f As Form1 = ShowForm()
        ' Typing in the boxes sets the module's scale at once.
        f.txt_MinBpmScale.Text = "50"
        f.txt_MaxBpmScale.Text = "80"
        Assert.Equal(50.0F, MinBpmScale)
        Assert.Equal(80.0F, MaxBpmScale)

        ' RR alternating 800 and 1000 ms (75 and 60 bpm) over the last minute
        ArrayPulses = New Data_Array
        ' 30000 samples is 60 s, so all 60 beats, 450 samples (900 ms) apart, fall within the last
        ' minute.
        For i As Integer = 1 To 30000 : ArrayPulses.AddValue(500) : Next
        ArrayRR = New RR_Array
        For i As Integer = 1 To 60
            ArrayRR.AddValue(If(i Mod 2 = 0, 800, 1000), i * 450)
        Next
        DeltaTime = 0
        ' Without smoothing, the trace reaches the 75 bpm points. Smoothing 10 averages the
        ' alternating 75 and 60 bpm toward about 67.5, which stays below 74.5.
        f.txt_Smoothing.NumericValue = 0
        Assert.True(TraceReaches(f, 74.5F))
        f.txt_Smoothing.NumericValue = 10
        Assert.False(TraceReaches(f, 74.5F))

        ' As the HRV graphs change the scale
        MinBpmScale = 42.5F
        MaxBpmScale = 130
        ' The boxes must show the values as set, 42.5 included, and writing them must not round
        ' MinBpmScale.
        f.UpdateBpmTextBox()
        Assert.Equal("42.5", f.txt_MinBpmScale.Text)
        Assert.Equal("130", f.txt_MaxBpmScale.Text)
        Assert.Equal(42.5F, MinBpmScale)
    End Sub

    <Fact>
    Public Sub DataArrays_GrowBy1001UntilPastMaxLength()
        ' Both arrays grow 1001 at a time, to 1001 and then 2002, and stop once past MaxLength
        ' 1500. Length stays 2002, holding the first 2002 values added, and reading at 2002 gives
        ' 500.
        Dim a As New Data_Array With {.MaxLength = 1500}
        Dim rr As New RR_Array With {.MaxLength = 1500}
        For i As Integer = 1 To 5000
            a.AddValue(i)
            rr.AddValue(i, i)
        Next
        Assert.Equal(2002, a.Length)
        Assert.Equal(2002.0F, a.GetValue(2001))
        Assert.Equal(500.0F, a.GetValue(2002))
        Assert.Equal(2002, rr.Length)
        Assert.Equal(2002, rr.Indexes(2001))
    End Sub

    <Fact>
    Public Sub MillisecToString_HoursMinutesSecondsTenths()
        ' 3723450 ms is 1 h 2 min 3.45 s, shown with tenths as 03.4. Negative times keep the sign,
        ' and hours go past 24: 90000000 ms is 25 h.
        Assert.Equal("1:02:03.4", MillisecToString(3723450))
        Assert.Equal("0:00:00.0", MillisecToString(0))
        Assert.Equal("-0:00:01.5", MillisecToString(-1500))
        Assert.Equal("25:00:00.0", MillisecToString(90000000))
    End Sub

End Class
