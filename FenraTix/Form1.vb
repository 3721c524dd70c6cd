Option Strict Off
Option Explicit On


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent has to run first. Until it does, every WithEvents control field is
    ''' Nothing and none of its Handles events are wired.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub


#Region "================================================================================ Form_Load"

    ' =====================================================
	Dim OldWindowState As System.Windows.Forms.FormWindowState
	Friend NormalPlacement, OldPlacement As Rectangle
	'
	Dim SlotErrors As Boolean = False
	Dim UserDataLinesWithErrors As String = ""
	Dim UserDataKeywordsIndex As Integer
	''' <summary>
	''' The separator entries repeat the same dash string, so searching by value always finds the
	''' first one. Only their position tells them apart.
	''' </summary>
	Dim UserDataKeywords() As String = New String() {"---------------------", "Nome", "Cognome", "Nascita", "---------------------", " Testo libero", "---------------------"}
	'
#End Region


	Dim oldx, oldy As Integer
	Dim EditDeltaTime As Boolean
	Dim InertialType As Integer
	Dim InertialSpeed As Single
    Dim InertialLastTime As Date

    Friend InputAppsType As Integer
    Friend OutputAppsType As Integer

    ' ----------------------------------------------------------
    '                       Colors
    ' ----------------------------------------------------------

    Dim Color1 As Color = Color.FromArgb(250, 100, 0)
    Dim Color2 As Color = Color.FromArgb(250, 200, 0)
    Dim Color3 As Color = Color.FromArgb(150, 250, 50)

    ' ----------------------------------------------------------
    '                       Panels Layout
    ' ----------------------------------------------------------

    Dim PanelHeight(7) As Integer

    ' ----------------------------------------------------------
    '                       Acquisition
    ' ----------------------------------------------------------

    Dim AcquireClock As New Stopwatch
    Dim AcquiredSamples As Long
    Dim LastSample As Single = 500
    Dim BeatArmed As Boolean
    Dim LastBeatIndex As Integer = -1
    Dim PulseSlot As Integer = -1
    Dim PulseEnd As Date
    Dim BpmTextBoxUpdating As Boolean
    ''' <summary>
    ''' The BPM graph shows the minute that ends at the ECG's right edge.
    ''' </summary>
    Const BpmGraphMillisec As Single = 60000

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Load_INI()
        If NormalPlacement.Width > 0 Then Bounds = NormalPlacement
        ToolStrip1.Renderer = New ToolStripButtonRenderer
        InitPanels()
        UpdateAllPanels()
        EcgGraph.SetColors(btn_DarkColors.Checked)
        OpenCloseInOutApplications()
        Timer1.Interval = 10
        Timer2.Interval = 30
        Timer1.Enabled = True
        RefreshNeeded = True
        ' The designer leaves the window transparent until it is ready.
        Opacity = 1
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Enabled = False
        EndOutputPulse()
        Save_INI()
        OpenCloseApps.StopArduHAL()
        OpenCloseApps.StopPribevelHAL()
        OpenCloseApps.StopAutomation()
        OpenCloseApps.StopPribevelTheremin()
    End Sub

    Private Sub Form1_Move(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Move, Me.Resize
        If WindowState = FormWindowState.Normal Then NormalPlacement = Bounds
    End Sub

    ''' <summary>
    ''' The ECG graph fills the upper half of the panel, the BPM graph the lower half.
    ''' </summary>
    Private Sub Panel_Waves_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Panel_Waves.Resize
        Dim w As Integer = Panel_Waves.ClientSize.Width - 15
        Dim h As Integer = (Panel_Waves.ClientSize.Height - 15) \ 2
        pbox_GraphEcg.SetBounds(8, 4, w, h)
        pbox_GraphBpm.SetBounds(8, pbox_GraphEcg.Bottom + 9, w, Panel_Waves.ClientSize.Height - pbox_GraphEcg.Bottom - 11)
        RefreshNeeded = True
    End Sub

    Private Sub btn_Run_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Run.Click
        RunStartStop()
    End Sub

    ''' <summary>
    ''' Starts a new recording when btn_Run is checked, else stops it.
    ''' </summary>
    Friend Sub RunStartStop()
        Running = btn_Run.Checked
        If Running Then
            ArrayPulses.Clear()
            ArrayRR.Clear()
            DeltaTime = 0
            AcquiredSamples = 0
            LastSample = 500
            BeatArmed = False
            LastBeatIndex = -1
            AcquireClock.Restart()
        Else
            EndOutputPulse()
        End If
        RefreshNeeded = True
    End Sub

    ''' <summary>
    ''' While running, takes the samples due since the start (one each 2 ms) from the input slot;
    ''' ends the output pulse when its time is over and redraws.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        If Running Then AcquireSamples(CInt(AcquireClock.ElapsedMilliseconds \ 2 - AcquiredSamples))
        If PulseSlot >= 0 And Now >= PulseEnd Then EndOutputPulse()
        UpdateFillBars()
        If Running Or RefreshNeeded Then
            EcgGraph.Update(pbox_GraphEcg)
            GraphBpm_Update()
            RefreshNeeded = False
        End If
    End Sub

    ''' <summary>
    ''' Reads the input slot once and adds n samples, led evenly from the value read before to this
    ''' one, each checked for a beat.
    ''' </summary>
    Friend Sub AcquireSamples(ByVal n As Integer)
        If n < 1 Then Return
        Dim v As Single = Pribevel.Slots.ReadSlot_NoNan(SlotSigIn)
        For k As Integer = 1 To n
            Dim sample As Single = LastSample + (v - LastSample) * k / n
            ArrayPulses.AddValue(sample)
            If IsBeat(sample) Then NewBeat(ArrayPulses.Length - 1)
        Next
        LastSample = v
        AcquiredSamples += n
    End Sub

    ''' <summary>
    ''' Takes the next sample: a beat is a sample above 750 after the signal was below 500.
    ''' </summary>
    Private Function IsBeat(ByVal sample As Single) As Boolean
        If sample < 500 Then BeatArmed = True
        If Not BeatArmed Or sample <= 750 Then Return False
        BeatArmed = False
        Return True
    End Function

    ''' <summary>
    ''' Finds the beats of the whole recording again (after it was loaded) and fills ArrayRR.
    ''' </summary>
    Friend Sub FindBeats()
        ArrayRR.Clear()
        BeatArmed = False
        Dim last As Integer = -1
        For i As Integer = 0 To ArrayPulses.Length - 1
            If IsBeat(ArrayPulses.GetValue(i)) Then
                If last >= 0 Then ArrayRR.AddValue((i - last) * 2, i)
                last = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores the RR interval that ends with this beat and raises the output pulse.
    ''' </summary>
    Private Sub NewBeat(ByVal index As Integer)
        If LastBeatIndex >= 0 Then
            Dim rr As Single = (index - LastBeatIndex) * 2
            ' Premature: shorter than 80% of the interval before.
            If ArrayRR.Length > 0 AndAlso rr < ArrayRR.Values(ArrayRR.Length - 1) * 0.8 Then FlagRedCircle = True
            ArrayRR.AddValue(rr, index)
            BeatDetected(rr)
        End If
        LastBeatIndex = index
        If txt_SlotSigOut.NumericValueInteger >= 0 Then
            PulseSlot = txt_SlotSigOut.NumericValueInteger
            PulseEnd = Now.AddMilliseconds(txt_PulseMillisec.NumericValue)
            Pribevel.Slots.WriteSlot(PulseSlot, 1000)
        End If
    End Sub

    ''' <summary>
    ''' Called on each stored RR interval (ms), for whatever follows the beats.
    ''' </summary>
    Partial Private Sub BeatDetected(ByVal rr As Single)
    End Sub

    Private Sub EndOutputPulse()
        If PulseSlot < 0 Then Return
        Pribevel.Slots.WriteSlot(PulseSlot, 0)
        PulseSlot = -1
    End Sub

    Private Sub txt_SlotSigIn_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_SlotSigIn.TextChanged
        SlotSigIn = txt_SlotSigIn.NumericValueInteger
    End Sub

    Private Sub txt_BpmScale_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_MinBpmScale.TextChanged, txt_MaxBpmScale.TextChanged, txt_Smoothing.TextChanged
        If BpmTextBoxUpdating Then Return
        MinBpmScale = txt_MinBpmScale.NumericValue
        MaxBpmScale = txt_MaxBpmScale.NumericValue
        RefreshNeeded = True
    End Sub

    ''' <summary>
    ''' Shows MinBpmScale and MaxBpmScale, changed elsewhere, in their boxes.
    ''' </summary>
    Friend Sub UpdateBpmTextBox()
        BpmTextBoxUpdating = True
        txt_MinBpmScale.NumericValue = MinBpmScale
        txt_MaxBpmScale.NumericValue = MaxBpmScale
        BpmTextBoxUpdating = False
        RefreshNeeded = True
    End Sub

    ''' <summary>
    ''' Timer2: after a drag the view goes on by InertialSpeed pixels a tick, slowing down.
    ''' </summary>
    Private Sub InertialMovement()
        If Math.Abs(InertialSpeed) < 1 Then
            Timer2.Enabled = False
            Return
        End If
        MoveView(CInt(InertialSpeed))
        InertialSpeed *= 0.9F
        RefreshNeeded = True
    End Sub

    ''' <summary>
    ''' Fills the bar from the left to value (0 to 1) with a gradient from Color1 to Color2.
    ''' </summary>
    Private Sub FillBar_Gradient(ByVal pbox As PictureBox, ByVal value As Single)
        InitPictureboxImage(pbox)
        If pbox.Image Is Nothing Then Return
        Dim r As New Rectangle(0, 0, pbox.Image.Width, pbox.Image.Height)
        Using g As Graphics = Graphics.FromImage(pbox.Image), br As New Drawing2D.LinearGradientBrush(r, Color1, Color2, Drawing2D.LinearGradientMode.Horizontal)
            g.Clear(Color.White)
            g.FillRectangle(br, 0, 0, r.Width * value, r.Height)
        End Using
        pbox.Invalidate()
    End Sub

    ''' <summary>
    ''' Fills the bar from the left to value (0 to 1) with one colour on the back colour.
    ''' </summary>
    Private Sub FillBar_Simple(ByVal pbox As PictureBox, ByVal value As Single, ByVal barColor As Color, ByVal backColor As Color)
        InitPictureboxImage(pbox)
        If pbox.Image Is Nothing Then Return
        Using g As Graphics = Graphics.FromImage(pbox.Image), br As New SolidBrush(barColor)
            g.Clear(backColor)
            g.FillRectangle(br, 0, 0, pbox.Image.Width * value, pbox.Image.Height)
        End Using
        pbox.Invalidate()
    End Sub

    ''' <summary>
    ''' The BPM graph: 60000 / RR of each beat at its time, over BpmGraphMillisec ending at the
    ''' ECG's right edge (whose window is marked), MinBpmScale at the bottom to MaxBpmScale at the
    ''' top. Smoothing s moves each point 1 / (1 + s) of the way from the one before to its BPM.
    ''' </summary>
    Friend Sub GraphBpm_Update()
        Dim pbox As PictureBox = pbox_GraphBpm
        InitPictureboxImage(pbox)
        If pbox.Image Is Nothing Or MaxBpmScale <= MinBpmScale Then Return
        Dim w As Integer = pbox.Image.Width
        Dim h As Integer = pbox.Image.Height
        Dim dark As Boolean = btn_DarkColors.Checked
        Dim rightMs As Single = ArrayPulses.Length * 2 - DeltaTime
        Dim leftMs As Single = rightMs - BpmGraphMillisec
        Dim kx As Single = w / BpmGraphMillisec
        Dim ky As Single = h / (MaxBpmScale - MinBpmScale)
        Using g As Graphics = Graphics.FromImage(pbox.Image),
              gridPen As New Pen(If(dark, Color.FromArgb(40, 60, 90), Color.FromArgb(210, 180, 180))),
              tracePen As New Pen(If(dark, Color.FromArgb(255, 120, 0), Color.FromArgb(70, 0, 0)), 2),
              textBrush As New SolidBrush(If(dark, Color.Azure, Color.FromArgb(50, 50, 50))),
              windowBrush As New SolidBrush(Color.FromArgb(60, 255, 180, 0))
            g.Clear(If(dark, Color.FromArgb(30, 90, 120), Color.FromArgb(240, 230, 220)))
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Dim x As Single = w - EcgGraph.GetWindowLength_Seconds * 1000 * kx
            g.FillRectangle(windowBrush, x, 0, w - x, h)
            Dim stepBpm As Integer = 10 * CInt(Math.Ceiling((MaxBpmScale - MinBpmScale) / 100))
            For bpm As Integer = CInt(Math.Ceiling(MinBpmScale / stepBpm)) * stepBpm To CInt(Math.Floor(MaxBpmScale)) Step stepBpm
                Dim y As Single = h - (bpm - MinBpmScale) * ky
                g.DrawLine(gridPen, 0, y, w, y)
                g.DrawString(bpm.ToString, Font, textBrush, 2, y)
            Next
            g.DrawString("BPM", Font, textBrush, w / 2, 2)

            Dim k As Single = 1 / (1 + txt_Smoothing.NumericValue)
            Dim smoothed, x0, y0 As Single
            Dim inView As Boolean = False
            For i As Integer = 0 To ArrayRR.Length - 1
                Dim bpm As Single = 60000 / ArrayRR.Values(i)
                smoothed = If(i = 0, bpm, smoothed + (bpm - smoothed) * k)
                Dim ms As Single = ArrayRR.Indexes(i) * 2
                If ms < leftMs - BpmGraphMillisec Or ms > rightMs + BpmGraphMillisec Then
                    inView = False
                    Continue For
                End If
                x = (ms - leftMs) * kx
                Dim y As Single = h - (smoothed - MinBpmScale) * ky
                If inView Then g.DrawLine(tracePen, x0, y0, x, y)
                x0 = x : y0 = y : inView = True
            Next
        End Using
        pbox.Invalidate()
    End Sub

End Class
