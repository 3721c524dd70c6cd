Partial Public Class Form1

    ' ----------------------------------------------------------
    '       ECG options, browsing, editing, sound and alarms
    ' ----------------------------------------------------------

    ''' <summary>
    ''' How far the mouse went since the button was pressed: a few pixels count as a click.
    ''' </summary>
    Dim DragPixels As Integer

    ''' <summary>
    ''' The buttons show the settings that Load_INI read.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        btn_MovingPaper.Checked = MovingPaper
        ShowTrigger()
        ShowSoundVolume()
    End Sub

    Private Sub btn_EcgSpeed_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btn_EcgSpeed.ClickButtonArea
        Dim speeds() As Integer = {5, 10, 25, 50}
        EcgGraph.EcgSpeed = speeds((Array.IndexOf(speeds, EcgGraph.EcgSpeed) + 1) Mod speeds.Length)
        RefreshNeeded = True
    End Sub

    Private Sub btn_MovingPaper_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btn_MovingPaper.ClickButtonArea
        MovingPaper = Not MovingPaper
        btn_MovingPaper.Checked = MovingPaper
        RefreshNeeded = True
    End Sub

    Private Sub btn_DarkColors_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btn_DarkColors.ClickButtonArea
        btn_DarkColors.Checked = Not btn_DarkColors.Checked
        EcgGraph.SetColors(btn_DarkColors.Checked)
        SetHrvColors()
        RefreshNeeded = True
    End Sub

    Private Sub btn_Trigger_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Trigger.Click
        EcgGraph.TriggerEnabled = Not EcgGraph.TriggerEnabled
        ShowTrigger()
        RefreshNeeded = True
    End Sub

    Private Sub ShowTrigger()
        btn_Trigger.Checked = EcgGraph.TriggerEnabled
        btn_Trigger.Text = If(EcgGraph.TriggerEnabled, "Trigger ON", "Trigger OFF")
    End Sub

    ''' <summary>
    ''' Each click gives the next volume, 1 to 5, then off (0). The one volume serves the beat
    ''' beep and the alarms.
    ''' </summary>
    Private Sub btn_Sound_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Sound.Click
        Sounds.SoundVolume = (Sounds.SoundVolume + 1) Mod 6
        ShowSoundVolume()
    End Sub

    Private Sub ShowSoundVolume()
        btn_Sound.Checked = Sounds.SoundVolume > 0
        btn_Sound.Text = If(Sounds.SoundVolume > 0, "Sound " & Sounds.SoundVolume, "Sound")
    End Sub

    Private Sub btn_Alarms_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btn_Alarms.ClickButtonArea
        btn_Alarms.Checked = Not btn_Alarms.Checked
    End Sub

    ''' <summary>
    ''' On each beat: with the alarms on, the low alarm below MinBpmScale and the high alarm above
    ''' MaxBpmScale; else the beat beep.
    ''' </summary>
    Private Sub BeatDetected(ByVal rr As Single)
        Dim bpm As Single = 60000 / rr
        If btn_Alarms.Checked And bpm < MinBpmScale Then
            Sounds.PlayAlarmL()
        ElseIf btn_Alarms.Checked And bpm > MaxBpmScale Then
            Sounds.PlayAlarmH()
        Else
            Sounds.PlayBeep()
        End If
    End Sub

    ' ----------------------------------------------------------
    '       Browsing: drag either graph, inertia on release
    ' ----------------------------------------------------------

    Private Sub Graphs_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbox_GraphEcg.MouseDown, pbox_GraphBpm.MouseDown
        If e.Button <> MouseButtons.Left Then Return
        Timer2.Enabled = False
        InertialSpeed = 0
        ' 1 = the ECG graph is moved, 2 = the BPM graph
        InertialType = If(sender Is pbox_GraphEcg, 1, 2)
        InertialLastTime = Now
        oldx = e.X
        DragPixels = 0
        EditDeltaTime = True
    End Sub

    Private Sub Graphs_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbox_GraphEcg.MouseMove, pbox_GraphBpm.MouseMove
        If Not EditDeltaTime Or e.X = oldx Then Return
        Dim dx As Integer = e.X - oldx
        oldx = e.X
        DragPixels += Math.Abs(dx)
        MoveView(dx)
        ' The speed in pixels a Timer2 tick, evened over the last moves
        Dim ms As Double = Math.Max((Now - InertialLastTime).TotalMilliseconds, 1)
        InertialSpeed = CSng((InertialSpeed + dx * Timer2.Interval / ms) / 2)
        InertialLastTime = Now
    End Sub

    Private Sub Graphs_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbox_GraphEcg.MouseUp, pbox_GraphBpm.MouseUp
        If Not EditDeltaTime Then Return
        EditDeltaTime = False
        If DragPixels < 3 Then
            If sender Is pbox_GraphEcg Then EcgClick(e)
        ElseIf (Now - InertialLastTime).TotalMilliseconds < 100 Then
            ' Still moving when released: Timer2 goes on with InertialMovement
            Timer2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Moves the view by dx pixels of the graph that InertialType names.
    ''' </summary>
    Private Sub MoveView(ByVal dx As Integer)
        If InertialType = 2 Then
            DeltaTime += dx * BpmGraphMillisec / pbox_GraphBpm.ClientSize.Width
            LimitDeltaTime()
        Else
            EcgGraph.UpdateDeltaTimeBy(dx)
        End If
        RefreshNeeded = True
    End Sub

    ' ----------------------------------------------------------
    '              Editing out artefacts (stopped)
    ' ----------------------------------------------------------

    ''' <summary>
    ''' A click on the ECG inside the "CLICK TO DELETE" box deletes the selection; elsewhere it
    ''' selects the beat interval under the mouse (Ctrl extends the selection).
    ''' </summary>
    Private Sub EcgClick(ByVal e As MouseEventArgs)
        If Running Or pbox_GraphEcg.Image Is Nothing Then Return
        Dim wpix As Integer = pbox_GraphEcg.Image.Width - 1
        ' The sample under the mouse, counted back from the newest one, as GraphEcg draws them
        Dim index As Integer = CInt(DeltaTime / 2 + EcgGraph.GetWindowLength_Seconds * 500 * (wpix - e.X) / wpix) + 1
        If EcgGraph.SelectionAreaIsVisible And e.Y < pbox_GraphEcg.Image.Height \ 2 And ArrayPulses.MouseInSelectedArea(index) Then
            Dim first As Integer = ArrayPulses.SelectionStart
            Dim last As Integer = ArrayPulses.SelectionEnd
            ArrayPulses.DeleteInterval(first, last)
            DataDeleted(first, last)
        Else
            ArrayPulses.FindIntervalToDelete(index)
        End If
        RefreshNeeded = True
    End Sub

    Private Sub CTX_Edit_DeleteLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CTX_Edit_DeleteLeft.Click
        ' The first sample in the window, as GraphEcg.Update finds it
        Dim first As Integer = ArrayPulses.Length - 1 - CInt(DeltaTime / 2) - CInt(EcgGraph.GetWindowLength_Seconds * 500)
        If Running Or first <= 0 Then Return
        ArrayPulses.RemoveFirstItemsFromArray(first)
        DataDeleted(-1, first - 1)
    End Sub

    Private Sub CTX_Edit_DeleteRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CTX_Edit_DeleteRight.Click
        ' The last sample in the window
        Dim last As Integer = ArrayPulses.Length - 1 - CInt(DeltaTime / 2)
        If Running Or last >= ArrayPulses.Length - 1 Then Return
        Dim newest As Integer = ArrayPulses.Length - 1
        ArrayPulses.DeleteInterval(last, newest)
        DataDeleted(last, newest)
        DeltaTime = 0
    End Sub

    ''' <summary>
    ''' After the samples from StartIndex + 1 to EndIndex were deleted (StartIndex -1: all up to
    ''' EndIndex), drops the RR entries of the beats among them and moves the later beats back
    ''' with their samples; the RR values stay, as the interval before each kept beat is kept
    ''' whole. The selection is cleared.
    ''' </summary>
    Private Sub DataDeleted(ByVal StartIndex As Integer, ByVal EndIndex As Integer)
        Dim n As Integer = 0
        For i As Integer = 0 To ArrayRR.Length - 1
            Dim index As Integer = ArrayRR.Indexes(i)
            If index > EndIndex Or (index <= StartIndex And StartIndex >= 0) Then
                ArrayRR.Values(n) = ArrayRR.Values(i)
                ArrayRR.Indexes(n) = If(index > EndIndex, index - (EndIndex - StartIndex), index)
                n += 1
            End If
        Next
        ArrayRR.Length = n
        ArrayPulses.SelectionStart = -1
        ArrayPulses.SelectionEnd = -1
        LimitDeltaTime()
        RefreshNeeded = True
    End Sub

End Class
