Imports FenraTix
Imports FenraTix.Program

''' <summary>
''' ECG options, browsing, editing, sound and alarms through Form1, and the Data_Array edits
''' beneath them.
''' </summary>
Public Class EditTests
    Implements IDisposable

    ''' <summary>
    ''' Form1's default instance, shown in the constructor and closed in Dispose; xUnit builds a new
    ''' EditTests for each test, so every test gets this pair once.
    ''' </summary>
    Private Form As Form1

    Public Sub New()
        ' File input: no helper starts
        IniFileName = Path.Combine(Path.GetTempPath(), "EditTests.ini")
        ' The INI is written before Form1 is first touched so the form loads these settings. A
        ' SlotSigOut of -1 means no beat is written to an output slot, and the BPM scale of
        ' 60..100 is what the alarm test below relies on.
        File.WriteAllLines(IniFileName, {"InputAppsType=3", "SlotSigOut=-1", "MinBpmScale=60", "MaxBpmScale=100"})
        ' Running, DeltaTime and EcgGraph.EcgSpeed are shared module state that earlier tests may
        ' have changed, so they are reset before the form reads them.
        Running = False
        DeltaTime = 0
        EcgGraph.EcgSpeed = 25
        Form = FenraTix.My.MyProject.Forms.Form1
        Form.Show()
        ' Lets the form's pending show and paint messages run before the test sends events to it.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
    End Sub

    ''' <summary>
    ''' Sends a left-button event at column x, with y fixed at 20, through the protected method
    ''' named by method, so the form's own handlers run as they would for a real mouse.
    ''' </summary>
    Private Shared Sub Mouse(ByVal p As PictureBox, ByVal method As String, ByVal x As Integer)
        Invoke(p, method, New MouseEventArgs(MouseButtons.Left, 1, x, 20, 0))
    End Sub

    ''' <summary> n samples with a 20-sample beat every 400, the RR list found as Form1 finds it. </summary>
    Private Sub Record(ByVal n As Integer)
        ' The tests read 500 samples per second (2 ms each), so the beats 400 samples apart are
        ' 800 ms apart. Samples 0..19 of each 400 are 900 and the rest are 400, so every beat
        ' rises at i Mod 400 = 0.
        ArrayPulses = New Data_Array
        For i As Integer = 0 To n - 1
            ArrayPulses.AddValue(If(i Mod 400 < 20, 900, 400))
        Next
        ' FindBeats rebuilds ArrayRR from ArrayPulses, and Update redraws the ECG so that
        ' pbox_GraphEcg.Image exists for the pixel and mouse checks.
        Form.FindBeats()
        EcgGraph.Update(Form.pbox_GraphEcg)
    End Sub

    <Fact>
    Public Sub EcgSpeedMovingPaperDarkColorsTrigger()
        Dim speeds As New List(Of Integer)
        For i As Integer = 1 To 4
            ClickButton(Form.btn_EcgSpeed)
            speeds.Add(EcgGraph.EcgSpeed)
        Next
        ' Sorting means the check holds wherever in the cycle the constructor's 25 starts: four
        ' clicks must visit each of the four speeds once.
        Assert.Equal({5, 10, 25, 50}, speeds.OrderBy(Function(s) s))

        ' The test compares against the value before the click, because MovingPaper is shared and
        ' may have been left either way.
        Dim paper As Boolean = MovingPaper
        ClickButton(Form.btn_MovingPaper)
        Assert.Equal(Not paper, MovingPaper)
        Assert.Equal(MovingPaper, Form.btn_MovingPaper.Checked)

        Form.btn_Trigger.PerformClick()
        Assert.True(EcgGraph.TriggerEnabled)
        Assert.Equal("Trigger ON", Form.btn_Trigger.Text)
        ' The second click turns the trigger off again, so later tests find it off.
        Form.btn_Trigger.PerformClick()
        Assert.False(EcgGraph.TriggerEnabled)

        ' Dark colors are switched on before Record redraws. The loop samples every third pixel on
        ' the row three quarters down, so a count above Width \ 6 means over half the sampled
        ' pixels have the dark grid color. For example, a width of 900 gives 300 samples and needs
        ' more than 150 matches.
        ClickButton(Form.btn_DarkColors)
        Record(4000)
        Dim bmp As Bitmap = CType(Form.pbox_GraphEcg.Image, Bitmap)
        Dim dark As Integer = 0
        For x As Integer = 0 To bmp.Width - 1 Step 3
            If bmp.GetPixel(x, bmp.Height * 3 \ 4).ToArgb = Color.FromArgb(30, 90, 120).ToArgb Then dark += 1
        Next
        Assert.True(dark > bmp.Width \ 6)
        ' Restores the light colors for the tests that follow.
        ClickButton(Form.btn_DarkColors)
    End Sub

    <Fact>
    Public Sub DragScrollsBothGraphs_InertiaGoesOnAfterRelease()
        Record(30000)
        Dim p As PictureBox = Form.pbox_GraphEcg
        ' A press, then moves of 10 px every 5 ms from 110 to 300, then a release. This gives the
        ' drag a speed that carries on after the mouse goes up.
        Mouse(p, "OnMouseDown", 100)
        For x As Integer = 110 To 300 Step 10
            Threading.Thread.Sleep(5)
            Mouse(p, "OnMouseMove", x)
        Next
        Mouse(p, "OnMouseUp", 300)
        Dim dragged As Single = DeltaTime
        Assert.True(dragged > 0)
        ' A drag leaves no beat selected, unlike a click.
        Assert.Equal(-1, ArrayPulses.SelectionStart)
        Assert.True(Form.Timer2.Enabled)
        ' Calls the timer's tick directly 200 times instead of waiting. The drift must push
        ' DeltaTime further and then stop the timer within those ticks.
        For i As Integer = 1 To 200
            Invoke(Form.Timer2, "OnTick", EventArgs.Empty)
        Next
        Assert.True(DeltaTime > dragged)
        Assert.False(Form.Timer2.Enabled)

        ' The BPM graph follows the mouse
        DeltaTime = 0
        Dim b As PictureBox = Form.pbox_GraphBpm
        Mouse(b, "OnMouseDown", 100)
        Mouse(b, "OnMouseMove", 200)
        Threading.Thread.Sleep(150)
        Mouse(b, "OnMouseUp", 200)
        ' A 100 px drag must move DeltaTime by exactly 100 / width of 60000 ms, so the BPM graph's
        ' width spans one minute. For example, a width of 600 gives 10000 ms.
        Assert.Equal(60000.0F * 100 / b.ClientSize.Width, DeltaTime, 1)
    End Sub

    <Fact>
    Public Sub ClickSelectsBeat_ClickInBoxDeletesIt_ContextMenuCuts()
        Record(20000)
        Dim p As PictureBox = Form.pbox_GraphEcg
        ' The middle of the image falls between two beats; a press and release at the same x is a
        ' click, not a drag.
        Dim x As Integer = p.Image.Width \ 2
        Mouse(p, "OnMouseDown", x)
        Mouse(p, "OnMouseUp", x)
        ' From the last peak sample of one beat to the first of the next
        Dim first As Integer = ArrayPulses.SelectionStart, last As Integer = ArrayPulses.SelectionEnd
        ' The selection runs from 400k + 19, the last 900 sample of a beat, to 400k + 400, the
        ' first 900 sample of the next beat. That is 381 samples further on.
        Assert.Equal(19, first Mod 400)
        Assert.Equal(first + 381, last)
        EcgGraph.Update(p)
        Assert.True(EcgGraph.SelectionAreaIsVisible)
        Dim beats As Integer = ArrayRR.Length
        ' A second click inside the selection removes 381 samples and one RR interval, and clears
        ' the selection.
        Mouse(p, "OnMouseDown", x)
        Mouse(p, "OnMouseUp", x)
        Assert.Equal(20000 - 381, ArrayPulses.Length)
        Assert.Equal(beats - 1, ArrayRR.Length)
        Assert.Equal(-1, ArrayPulses.SelectionStart)
        ' Every remaining beat index must still point to a 900 sample that follows a 400 sample,
        ' so the indexes after the cut were shifted with the samples.
        For i As Integer = 0 To ArrayRR.Length - 1
            Assert.Equal(900.0F, ArrayPulses.GetValue(ArrayRR.Indexes(i)))
            Assert.Equal(400.0F, ArrayPulses.GetValue(ArrayRR.Indexes(i) - 1))
        Next

        ' Context menu: all before, then after, the window
        DeltaTime = 10000
        EcgGraph.Update(p)
        Dim window As Integer = CInt(EcgGraph.GetWindowLength_Seconds * 500)
        Form.CTX_Edit_DeleteLeft.PerformClick()
        ' DeleteLeft keeps only the window and what lies after it: 5000 + window + 1 samples.
        ' DeleteRight then drops the 5000 samples after the window and sets DeltaTime back to 0.
        ' This leaves window + 1 samples, with every beat index in 0..window.
        Assert.Equal(5000 + window + 1, ArrayPulses.Length)
        Form.CTX_Edit_DeleteRight.PerformClick()
        Assert.Equal(window + 1, ArrayPulses.Length)
        Assert.Equal(0.0F, DeltaTime)
        Assert.True(ArrayRR.Indexes.Take(ArrayRR.Length).All(Function(i) i >= 0 And i <= window))
    End Sub

    <Fact>
    Public Sub DeleteInterval_RemoveFirstItems_KeepTheRightSamples()
        Dim a As New Data_Array
        For i As Integer = 0 To 9
            a.AddValue(i)
        Next
        ' Both end indexes stay and only the samples strictly between them go: indexes 4 and 5
        ' (values 4 and 5) are removed.
        a.DeleteInterval(3, 5)
        Assert.Equal({0.0F, 1, 2, 3, 6, 7, 8, 9}, Values(a))
        ' Drops the first three of the remaining samples, 0, 1 and 2.
        a.RemoveFirstItemsFromArray(3)
        Assert.Equal({3.0F, 6, 7, 8, 9}, Values(a))
    End Sub

    <Fact>
    Public Sub FindIntervalToDelete_ShortSpanOrBufferStart_KeepsSelection()
        Dim a As New Data_Array
        For i As Integer = 0 To 1499
            a.AddValue(If(i = 500 Or i = 550 Or i = 1000, 900, 400))
        Next
        ' In all three calls the argument reads as a distance back from the buffer's end. 1500 -
        ' 800 puts the point at sample 800, between the peaks at 550 and 1000, which become the
        ' selection.
        a.FindIntervalToDelete(1500 - 800)
        Assert.Equal({550, 1000}, {a.SelectionStart, a.SelectionEnd})
        ' Peaks under 100 samples apart; no peak back to the start
        a.FindIntervalToDelete(1500 - 525)
        ' Sample 525 lies between peaks 500 and 550, which are only 50 apart, and sample 200 has
        ' no peak before it. The selection from the first call must survive both calls.
        a.FindIntervalToDelete(1500 - 200)
        Assert.Equal({550, 1000}, {a.SelectionStart, a.SelectionEnd})
    End Sub

    ''' <summary> The sound chosen for a beat ending an RR of rr ms. </summary>
    Private Function Played(ByVal rr As Single) As Byte()
        ' Runs Form1's non-public BeatDetected with the RR. It then reads, by reflection, the
        ' non-public Sound stream field of the SoundPlayer held in Sounds, and returns its bytes
        ' so that resources can be compared by content.
        Invoke(Form, "BeatDetected", rr)
        Return Resource(CType(GetType(SoundPlayer).GetField("Sound", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Sounds), Stream))
    End Function

    Private Shared Function Resource(ByVal s As Stream) As Byte()
        Dim m As New MemoryStream
        ' Rewinds first, because the stream may already have been read to its end.
        s.Position = 0
        s.CopyTo(m)
        Return m.ToArray()
    End Function

    <Fact>
    Public Sub SoundVolume_AlarmsOutsideBpmScale()
        ' From volume 5 a click wraps to 0 (unchecked), and each later click goes up by one: 5,
        ' then 0, 1, 2.
        Sounds.SoundVolume = 5
        Form.btn_Sound.PerformClick()
        Assert.Equal(0, Sounds.SoundVolume)
        Assert.False(Form.btn_Sound.Checked)
        Form.btn_Sound.PerformClick()
        Form.btn_Sound.PerformClick()
        Assert.Equal(2, Sounds.SoundVolume)
        Assert.Equal("Sound 2", Form.btn_Sound.Text)

        ' With the constructor's 60..100 bpm scale, an RR of 1500 ms is 40 bpm (low alarm), 400 ms
        ' is 150 bpm (high alarm) and 800 ms is 75 bpm (normal beep).
        ClickButton(Form.btn_Alarms)
        Assert.True(Form.btn_Alarms.Checked)
        Assert.Equal(Resource(FenraTix.My.Resources.AlarmL2), Played(1500))
        Assert.Equal(Resource(FenraTix.My.Resources.AlarmH2), Played(400))
        Assert.Equal(Resource(FenraTix.My.Resources.MonitorBeep2), Played(800))
        ' With alarms off, even an out-of-scale RR plays the normal beep.
        ClickButton(Form.btn_Alarms)
        Assert.Equal(Resource(FenraTix.My.Resources.MonitorBeep2), Played(1500))
        ' Leaves the shared volume at 0, so later tests play nothing.
        Sounds.SoundVolume = 0
    End Sub

End Class
