Imports FenraTix.Program

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The HRV window, the frequency domain window, and the spectral analysis of ArrayRR behind them.
''' </summary>
Public Class HrvTests

    ''' <summary>
    ''' Fills ArrayRR with beats whose RR (ms) is 800 + lf * sin(2 pi 0.1 t) + hf * sin(2 pi 0.25 t).
    ''' </summary>
    Private Shared Sub FillRR(ByVal count As Integer, ByVal lf As Double, ByVal hf As Double)
        ' Replaces ArrayRR and resets the BPM scale, since other tests change both.
        ArrayRR = New FenraTix.RR_Array
        MinBpmScale = 60
        MaxBpmScale = 100
        Dim t As Double = 0
        For i As Integer = 1 To count
            ' t adds up each RR in seconds, so both sines are sampled at the beat times. The index
            ' i × 400 only spaces the beats in the sample buffer.
            Dim v As Single = CSng(800 + lf * Math.Sin(2 * Math.PI * 0.1 * t) + hf * Math.Sin(2 * Math.PI * 0.25 * t))
            ArrayRR.AddValue(v, i * 400)
            t += v / 1000
        Next
    End Sub

    <Fact>
    Public Sub Analysis_FindsKnownLfAndHfContent()
        ' 30 ms at 0.1 Hz is 450 ms^2, 20 ms at 0.25 Hz is 200 ms^2, LF/HF 2.25.
        FillRR(300, 30, 20)
        UpdateFrequencyDomain()
        Assert.InRange(LFpeak, 0.095F, 0.105F)
        Assert.InRange(HFpeak, 0.245F, 0.255F)
        ' The ranges allow about ±5% around the existing comment's figures: 450, 200 and 2.25.
        Assert.InRange(LFpower, 430.0F, 470.0F)
        Assert.InRange(HFpower, 185.0F, 215.0F)
        Assert.InRange(LFHFratio, 2.05F, 2.45F)
        ' LFlog and HFlog must be the natural logs of the powers.
        Assert.Equal(Math.Log(LFpower), LFlog, 3)
        Assert.Equal(Math.Log(HFpower), HFlog, 3)
        ' The RR series has no content between 0 Hz and the 0.1 Hz sine, so VLF stays under a
        ' fiftieth of LF.
        Assert.True(VLFpower < LFpower / 50)

        ' Only HF content: the ratio turns over
        FillRR(300, 0, 30)
        UpdateFrequencyDomain()
        Assert.True(LFHFratio < 0.1F)
    End Sub

    <Fact>
    Public Sub Analysis_TooFewIntervals_InvalidData()
        FillRR(300, 30, 20)
        UpdateFrequencyDomain()
        ' After a valid run, five intervals must reset the results to 0 rather than keep the
        ' earlier values. An empty ArrayRR also gives a ratio of 0.
        FillRR(5, 30, 20)
        UpdateFrequencyDomain()
        Assert.Equal(0.0F, LFpower)
        Assert.Equal(0.0F, HFlog)
        Assert.Equal("Invalid data", New FenraTix.SNS_PSNS_Balance().GetResults())
        ArrayRR = New FenraTix.RR_Array
        UpdateFrequencyDomain()
        Assert.Equal(0.0F, LFHFratio)
    End Sub

    <Fact>
    Public Sub HrvWindow_ShowsPoincareAndBalance()
        FillRR(300, 30, 20)
        Using f As New FenraTix.Form2
            f.Show()
            f.UpdateGraphs()
            Application.DoEvents()
            Assert.Contains("SD1", f.lbl_Poincare.Text)
            Assert.Contains("PNN50", f.lbl_Poincare.Text)
            ' The label shows LFlog with two decimals, formatted with GCI.
            Assert.Contains("LF  log   " & LFlog.ToString("0.00", GCI), f.lbl_Balance.Text)
            Assert.NotNull(f.pbox_Poincare.Image)
            Assert.NotNull(f.pbox_Balance.Image)
        End Using
    End Sub

    <Fact>
    Public Sub PoincareClick_ShowsThatBeatInTheEcg()
        ' 60 s of 800 ms beats, but one of 600 ms then 1000 ms ending at sample 2600
        IniFileName = Path.Combine(Path.GetTempPath(), "HrvTests.ini")
        File.WriteAllLines(IniFileName, {"InputAppsType=3", "SlotSigOut=-1", "MinBpmScale=50", "MaxBpmScale=120"})
        Running = False
        DeltaTime = 0
        Dim f1 As FenraTix.Form1 = FenraTix.My.MyProject.Forms.Form1
        f1.Show()
        ArrayPulses = New FenraTix.Data_Array
        For i As Integer = 0 To 29999
            ' Beats rise at 300, 700, …, 2300, then at 2600, then at 3100 and every 400 after.
            ' That gives 300 samples (600 ms), then 500 samples (1000 ms).
            Dim beat As Boolean = If(i < 2600, (i + 100) Mod 400 < 20, If(i < 3100, i < 2620, (i - 3100) Mod 400 < 20))
            ArrayPulses.AddValue(If(beat, 900, 400))
        Next
        f1.FindBeats()
        ClickButton(f1.btn_HRV_Graphs)
        Application.DoEvents()
        Dim pbox As PictureBox = FenraTix.My.MyProject.Forms.Form2.pbox_Poincare
        Dim w As Integer = pbox.Image.Width - 1, h As Integer = pbox.Image.Height - 1
        ' Raises down, up and click in the order a real click does.
        Dim click = Sub(x As Integer, y As Integer)
                        For Each m As String In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
                            Invoke(pbox, m, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                        Next
                    End Sub

        ' An empty part of the plot: nothing moves
        click(w \ 2, h \ 10)
        Assert.Equal(0.0F, DeltaTime)
        ' The point RR(i) 600 ms, RR(i+1) 1000 ms, on 500..1200 ms both ways
        click(CInt(w * 100 / 700), CInt(h - h * 500 / 700))
        ' The ECG window's right edge in ms is Length × 2 - DeltaTime. Sample 2600, at 5200 ms,
        ' must lie within one window length before it.
        Dim rightMs As Single = ArrayPulses.Length * 2 - DeltaTime
        Assert.InRange(2600 * 2, rightMs - EcgGraph.GetWindowLength_Seconds * 1000, rightMs)
        Assert.True(RefreshNeeded)
        FenraTix.My.MyProject.Forms.Form2.Close()
        f1.Close()
    End Sub

    <Fact>
    Public Sub FrequencyDomainWindow_ShowsSpectrumAndValues()
        FillRR(300, 30, 20)
        Using f As New FenraTix.Form3
            f.Show()
            f.UpdateGraph()
            Application.DoEvents()
            ' Peaks are shown with two decimals, so the 0.1 and 0.25 Hz sines read 0.10 and 0.25.
            Assert.Contains("LF  peak  0.10", f.lbl_Values.Text)
            Assert.Contains("HF  peak  0.25", f.lbl_Values.Text)
            Assert.NotNull(f.pbox_Spectrum.Image)
        End Using
    End Sub

End Class
