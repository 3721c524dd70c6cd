' Renders an ECG strip into a PictureBox image, either scrolling or held on a trigger. SetColors
' must run first to create the pens and brushes. EcgSpeed and UpdateDeltaTimeBy set the horizontal
' scale and the scroll offset, and each Update call repaints the whole frame. Update reads the
' shared sample buffer ArrayPulses and the beat list ArrayRR, and works out samples per pixel from
' the speed and the image width. It then draws the grid, beat markers with interval and bpm
' labels, trigger text, bpm dots, the trace, a deletion highlight and time labels, in that order.
' Along the way it writes back Last_MS, Last_BPM, FlagRedCircle and SelectionAreaIsVisible, and
' TrigDeltaX and the static WaitForRedCircle carry values from one call to the next.
Option Strict On


Friend Class GraphEcg

    ' ======================================================================================
    '   DRAW ECG   
    ' ======================================================================================
    ' ----------------------------------------------------------------------------------------

#Region " DRAW ECG"

    Private TriggerMillisec(999) As Single
    Private hpix As Integer, wpix As Integer
    ''' <summary>
    ''' These are recomputed at the start of each Update: kh maps sample values 0 to 1000 onto the
    ''' height, kw is samples per pixel, and scaleX widens the window on larger images.
    ''' </summary>
    Private kh, kw, scaleX As Single
    ''' <summary>
    ''' Horizontal shift subtracted from beat markers and trace points; it is set late in Update, so
    ''' the markers use the value from the previous call.
    ''' </summary>
    Private TrigDeltaX As Single
    Private m_msDiv As Single = 200.0F

    Private BackColor As Color
    Private scalePen2 As Pen
    Private scalePen1 As Pen
    Private markersPen1 As Pen
    Private markersPen2 As Pen
    Private tracePen As Pen
    Private textBrush As Brush
    Private hilightBack As Brush
    Private hilightText As Brush
    Private textFont As New Font("Arial", 12, FontStyle.Bold)
    Private millisecFont As New Font("Arial", 11, FontStyle.Bold)
    Private Hilightbrush As New SolidBrush(Color.FromArgb(90, 255, 180, 0))

    '-- Colors -------------------------------------------------------------------------------------
    Friend Sub SetColors(ByVal darkColors As Boolean)

        ' Must run before the first Update, which draws with these pens and brushes.
        If darkColors Then
            hilightBack = New SolidBrush(Color.FromArgb(70, 0, 0, 255))
            hilightText = Brushes.Gold
            tracePen = New Pen(Color.FromArgb(255, 120, 0), 2)
            textBrush = Brushes.Azure
            BackColor = Color.FromArgb(30, 90, 120)
            scalePen1 = New Pen(Color.FromArgb(40, 60, 90), 2)
            scalePen2 = New Pen(Color.FromArgb(40, 60, 90))
            markersPen1 = New Pen(Color.FromArgb(200, 255, 0, 0), 3)
            markersPen2 = New Pen(Color.FromArgb(150, 255, 255, 0), 3)

        Else
            hilightBack = New SolidBrush(Color.FromArgb(90, 255, 255, 0))
            hilightText = Brushes.Black
            tracePen = New Pen(Color.FromArgb(70, 0, 0), 2)
            textBrush = New SolidBrush(Color.FromArgb(50, 50, 50))
            BackColor = Color.FromArgb(240, 230, 220)
            scalePen1 = New Pen(Color.FromArgb(190, 170, 170), 2)
            scalePen2 = New Pen(Color.FromArgb(210, 180, 180))
            markersPen1 = New Pen(Color.FromArgb(220, 200, 0, 0), 3)
            markersPen2 = New Pen(Color.FromArgb(255, 150, 150, 0), 3)
        End If
    End Sub

    ' ======================================================================================
    '  UPDATES
    ' ======================================================================================
    Private m_EcgSpeed As Integer = 25      ' mm/sec
    Friend Property EcgSpeed() As Integer
        Get
            Return m_EcgSpeed
        End Get
        Set(ByVal value As Integer)
            ' Speeds below 5 fall back to 25; LimitDeltaTime then rechecks the scroll offset
            ' against the new scale.
            If value < 5 Then value = 25
            m_EcgSpeed = value

            ' 25 mm/sec gives 200 and 10 gives 500; Update turns this back into mm/sec for the
            ' bottom label and tests for exactly 500 and 200 to place the trigger.
            m_msDiv = 5000.0F / value
            LimitDeltaTime()
        End Set
    End Property

    ''' <summary>
    ''' wpix * kw samples at 2 ms each reduces to 0.01 * m_msDiv * scaleX seconds, e.g. 200 and 2
    ''' give 4 s; it returns 0 until the first Update sets scaleX.
    ''' </summary>
    Friend Function GetWindowLength_Seconds() As Single
        Return 0.01F * m_msDiv * scaleX
    End Function

    ''' <summary>
    ''' Converts a drag in pixels using wpix from the last Update: with m_msDiv 200, scaleX 2 and
    ''' wpix 800, each pixel adds 1 ms to DeltaTime.
    ''' </summary>
    Friend Sub UpdateDeltaTimeBy(ByVal DeltaPixels As Integer)
        DeltaTime += DeltaPixels * m_msDiv / wpix * 2 * scaleX
        LimitDeltaTime()
    End Sub

    Friend TriggerEnabled As Boolean = False
    Friend SelectionAreaIsVisible As Boolean = False

    Friend m_SampleMillisec As Integer = 2  ' milliseconds per sample  (sample rate = 1000/m_SampleMillisec - example = 500 Hz)
    ''' <summary>
    ''' Used only for kw; the rest of Update assumes 2 ms per sample (DeltaTime / 2, Length * 2),
    ''' which matches 500 Hz.
    ''' </summary>
    Private m_SampleFreq As Integer = 500

    Friend Sub PrintTop(ByVal g As Graphics, ByVal str As String, ByVal br1 As Brush, ByVal br2 As Brush, ByVal x As Single)
        Dim s As SizeF = g.MeasureString(str, textFont)
        g.FillRectangle(br2, x, 5, s.Width, s.Height)
        g.DrawString(str, textFont, br1, x, 5)
    End Sub


    ''' <summary>
    ''' Redraws the whole frame into pbox.Image, then invalidates the control so it repaints; hidden
    ''' controls and missing images are skipped.
    ''' </summary>
    Friend Sub Update(ByVal pbox As PictureBox)
        Static WaitForRedCircle As Integer
        Static maxim As Single
        Static minim As Single

        If Not pbox.Visible Then Return

        Call InitPictureboxImage(pbox)

        If pbox.Image Is Nothing Then Return

        Dim ArrayDataFirst As Integer

        ' When true, beat labels, bpm dots and grid scrolling are skipped, and the trace is
        ' shifted so the newest beat lands at a fixed x.
        Dim TriggerRised As Boolean = Running And TriggerEnabled And Not RefreshNeeded
        Dim TextNN As String = ""
        hpix = pbox.Image.Height - 1
        wpix = pbox.Image.Width - 1
        ' At least 2; wpix 899 gives CInt(2.997) = 3.
        scaleX = Math.Max(CInt(wpix / 300.0F), 2)
        kh = hpix / 1000.0F
        ' Samples per pixel: wpix 600, m_msDiv 200 and scaleX 2 give 3.33, a window of 2000
        ' samples (4 s).
        kw = m_SampleFreq / 100.0F * m_msDiv / wpix * scaleX
        If hpix < 1 Or wpix < 1 Then Return

        Dim g As Graphics = Graphics.FromImage(pbox.Image)
        g.Clear(BackColor)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' The index of the first sample shown: the last sample, minus the scroll offset
        ' (DeltaTime ms at 2 ms per sample), minus one window of samples.
        ArrayDataFirst = ArrayPulses.Length - 1
        ArrayDataFirst -= CInt(DeltaTime / 2)
        ArrayDataFirst -= CInt(wpix * kw)


        Dim TimeOffset As Single
        If MovingPaper And Not TriggerRised Then
            ' Mod binds looser than /, so this is the first sample's pixel position modulo wpix /
            ' 10, plus 8 % of the width; the grid shifts with the data by 0.08 to 0.18 of wpix.
            TimeOffset = ArrayDataFirst / kw Mod (wpix / 10.0F) + wpix * 0.08F
        Else
            TimeOffset = 0
        End If

        ' WRITE GRID IN BACKGROUND
        '------------------------------------------------------------
        Dim x, y As Single
        ' Running to 58 * scaleX rather than 50 * scaleX extends the lines to 1.16 * wpix, so the
        ' TimeOffset shift still leaves lines near the right edge; every fifth line is heavier.
        For i As Integer = 0 To CInt(58 * scaleX)
            x = Wpix / scaleX * i / 50.0F - TimeOffset
            If i Mod 5 = 0 Then
                g.DrawLine(scalePen1, x, 0, x, Hpix)
            Else
                g.DrawLine(scalePen2, x, 0, x, Hpix)
            End If
        Next

        For i As Integer = 0 To 50
            y = Hpix * i \ 50
            If i Mod 5 = 0 Then
                g.DrawLine(scalePen1, 0, y, Wpix, y)
            Else
                g.DrawLine(scalePen2, 0, y, Wpix, y)
            End If
        Next


        ' Times in ms at 2 ms per sample: rightPos is the newest time minus the scroll, and
        ' dataStart is one window earlier. Together they bound the beats and feed the corner time
        ' labels.
        Dim newestPos = ArrayPulses.Length * 2
        Dim rightPos As Integer = CInt(newestPos - DeltaTime)
        Dim dataStart As Integer = rightPos - CInt(wpix * kw) * 2

        Dim TextBpm As String = ""


        ' WRITE NN VALUES
        '------------------------------------------------------------
        y = Hpix * 0.2F
        Dim lastX As Single = 9999
        Dim lastDeltaMs As Single
        Dim TriggerX As Single
        For i As Integer = 0 To ArrayRR.Length - 1
            Dim idx As Integer = ArrayRR.Indexes(i) * 2

            ' Beats whose time (index * 2 ms) lies up to 1000 ms beyond either edge are processed,
            ' so a beat at the edge still has a previous beat to measure from; x is that time / 2
            ' / kw in pixels.
            If idx > dataStart - 1000 And idx < rightPos + 1000 Then

                x = (idx - dataStart) / kw / 2
                ' Measured against the previous processed beat, or against the Last_MS left by the
                ' last frame for the first one. Last_MS and Last_BPM end up holding the last beat
                ' in range, e.g. 800 ms gives 75 bpm.
                lastDeltaMs = Math.Abs(ArrayRR.Values(i) - Last_MS)
                Last_MS = ArrayRR.Values(i)
                Last_BPM = 60000.0F / Last_MS

                TriggerX = x      ' save Trigger position
                x -= TrigDeltaX

                If Not TriggerRised Then
                    g.DrawLine(markersPen2, x, Hpix * 0.2F, x, 0)
                End If

                ' Calc trace for XXX mS    and   XXX BPM
                '================================================================
                Dim deltaX = x - lastX
                ' On the first beat lastX is 9999, so deltaX is negative and no text is shown.
                Dim xm = x - deltaX / 2
                ' Kept so the next beat measures its spacing from here; xm centres the labels
                ' between the two beats.
                lastX = CInt(x)

                If Not TriggerRised Then
                    ' Labels need more than 35 px between beats and get units beyond 75 px: 60 px
                    ' shows "800" and "75", while 100 px shows "800 mS" and "75 bpm".
                    If deltaX > 35 Then

                        TextNN = Last_MS.ToString
                        TextBpm = Last_BPM.ToString("0")
                        If deltaX > 75 Then
                            TextNN &= " mS"
                            TextBpm &= " bpm"
                        End If
                    Else
                        TextNN = ""
                        TextBpm = ""
                    End If

                    ' Draw trace for XXX mS    and   XXX BPM  

                    Dim size As SizeF = g.MeasureString(TextNN, millisecFont)

                    g.DrawString(TextNN, millisecFont, textBrush, xm - size.Width / 2 - 2, y)    ' mark traceBoxMs
                    g.DrawString(TextBpm, millisecFont, textBrush, xm - size.Width / 2 - 2, y + 22)  ' mark traceBoxBpm
                    If lastDeltaMs > 50 Then
                        g.DrawString("NN>50", millisecFont, textBrush, xm - size.Width / 2 - 2, 20)
                        g.DrawString(lastDeltaMs.ToString("0") & " ms", millisecFont, textBrush, xm - size.Width / 2 - 2, 20 + 16)
                    End If
                End If
            End If
        Next

        ' Draw extrasystole marker
        '----------------------------------------------------------------
        If TriggerRised Then
            ' The circle stays for four calls while WaitForRedCircle counts 1 to 4; the fifth call
            ' clears both the flag and the counter.
            If FlagRedCircle Then
                WaitForRedCircle += 1
                If WaitForRedCircle < 5 Then
                    g.FillEllipse(Brushes.Red, wpix - 6 * 21, 8, 26, 26)
                    Using circlePen As New Pen(Color.FromArgb(70, 70, 70), 3)
                        g.DrawEllipse(circlePen, wpix - 6 * 21, 8, 26, 26)
                    End Using
                Else
                    FlagRedCircle = False
                    WaitForRedCircle = 0
                End If
            End If

            ' Triggered mode shows only the last interval, at the top right. lastDeltaMs stays 0
            ' when no beat was in range, which skips the NN>50 box.
            TextNN = Last_MS.ToString & " mS"
            Dim s As SizeF = g.MeasureString(TextNN, textFont)
            g.DrawString(TextNN, textFont, textBrush, wpix - s.Width - 15, 24)

            If lastDeltaMs > 50 Then
                g.FillRectangle(hilightBack, wpix - 86, 48, 80, 60)
                TextNN = "NN>50"
                s = g.MeasureString(TextNN, textFont)
                g.DrawString(TextNN, textFont, textBrush, wpix - s.Width - 15, 56)
                TextNN = lastDeltaMs.ToString("0") & " ms"
                s = g.MeasureString(TextNN, textFont)
                g.DrawString(TextNN, textFont, textBrush, wpix - s.Width - 15, 80)
            End If
        End If


        ' Define Trigger left Start
        '----------------------------------------------------------------
        If TriggerRised Then
            ' The trace is drawn at xx - TrigDeltaX with xx starting at -280, so the newest beat
            ' ends at wpix * factor - 280, e.g. 440 for wpix 800 at 25 mm/sec. 5000 / 10 and 5000
            ' / 25 are exact, so these equality tests hold.
            If m_msDiv = 500 Then
                TrigDeltaX = TriggerX - wpix * 1.1F
            ElseIf m_msDiv = 200 Then
                TrigDeltaX = TriggerX - wpix * 0.9F
            Else
                TrigDeltaX = TriggerX - wpix * 0.5F
            End If
        Else
            TrigDeltaX = 0
        End If

        ' WRITE Transparent mark for BPM
        '----------------------------------------------------------------
        If Not TriggerRised Then
            ' Dots mark where beats would fall at the current rate, stepping back from the newest
            ' beat: 60000 / bpm ms is 30000 / bpm samples, divided by kw for pixels; 75 bpm at kw
            ' 3.33 gives 120 px.
            If Last_BPM > MinAbsoluteBpm And Last_BPM < MaxAbsoluteBpm Then
                x = TriggerX - TrigDeltaX
                g.FillEllipse(Brushes.Red, x - 3, 0, 7, 7)
                Do
                    x -= 30000.0F / kw / Last_BPM
                    g.FillEllipse(Brushes.Red, x - 3, 0, 7, 7)
                Loop Until x < 0
            End If
        End If

        ' Triggered mode starts the trace 280 px left of the canvas.
        Dim TraceDelta As Integer = If(TriggerRised, 280, 0)

        ' WRITE ECG TRACE
        '------------------------------------------------------------
        Dim Y1 As Single
        ' X1 takes each shifted x, so segments are drawn only from points at x >= 0; -1 means no
        ' point yet.
        Dim X1 As Single = -1
        Dim Y0 As Single = 0
        Dim ArrayY As Single
        Dim arrayPos As Single = ArrayDataFirst
        For xx As Integer = 0 - TraceDelta To wpix - 5 - TraceDelta
            ' Snaps arrayPos to the nearest multiple of kw counted from index 0, so the same
            ' samples are picked from frame to frame as the window scrolls; kw 2.5 and arrayPos
            ' 1001.2 give 1000.
            Dim idx As Integer = CInt(kw * CInt(arrayPos / kw))
            arrayPos += kw
            ArrayY = ArrayPulses.GetValue(idx)
            ' Flipped because pixel y grows downward.
            Y1 = Hpix - kh * ArrayY
            If X1 >= 0 Then g.DrawLine(tracePen, X1, Y0, xx - TrigDeltaX, Y1)
            X1 = xx - TrigDeltaX
            Y0 = Y1
        Next
        g.FillEllipse(Brushes.Red, X1 - 5, Y0 - 5, 10, 10)

        ' ----------------------------------------------------------
        '  Write edit marks (to delete pulses)
        ' ----------------------------------------------------------
        If Not Running Then
            ' Drawn only while stopped. The highlight needs both ends above -1 and one end
            ' strictly inside the visible sample range; dividing by kw converts offsets to pixels,
            ' with TrigDeltaX then 0.
            Dim arrayDataLast As Integer = CInt(ArrayDataFirst + wpix * kw)
            If ArrayPulses.SelectionStart > -1 And ArrayPulses.SelectionEnd > -1 _
                And (ArrayPulses.SelectionStart > ArrayDataFirst And ArrayPulses.SelectionStart < arrayDataLast _
                  Or ArrayPulses.SelectionEnd > ArrayDataFirst And ArrayPulses.SelectionEnd < arrayDataLast) Then


                Dim SelX1 As Integer = CInt(((ArrayPulses.SelectionStart - ArrayDataFirst) / kw))
                Dim SelX2 As Integer = CInt(((ArrayPulses.SelectionEnd - ArrayDataFirst) / kw))


                g.FillRectangle(Hilightbrush, SelX1, 0, SelX2 - SelX1, Hpix * 0.5F)
                g.DrawString("CLICK", millisecFont, textBrush, SelX1 + 4, Hpix * 0.5F - 60)
                g.DrawString("TO", millisecFont, textBrush, SelX1 + 4, Hpix * 0.5F - 40)
                g.DrawString("DELETE", millisecFont, textBrush, SelX1 + 4, Hpix * 0.5F - 20)
                SelectionAreaIsVisible = True
            Else
                SelectionAreaIsVisible = False
            End If
        End If

        ' WRITE TIMES AND MARKS
        '------------------------------------------------------------
        g.DrawString("HeartBeat", textFont, textBrush, 2, 2)
        TextNN = MillisecToString(dataStart)     ' draw left marks
        Dim size2 As SizeF = g.MeasureString(TextNN, textFont)
        g.FillRectangle(hilightBack, 4, Hpix - 20, size2.Width, size2.Height)
        g.DrawString(TextNN, textFont, hilightText, 8, Hpix - 20)


        TextBpm = MillisecToString(rightPos)     ' draw right marks
        size2 = g.MeasureString(TextBpm, textFont)
        g.FillRectangle(hilightBack, Wpix - size2.Width - 4, Hpix - 20, size2.Width, size2.Height)
        g.DrawString(TextBpm, textFont, hilightText, Wpix - size2.Width, Hpix - 20)

        g.DrawString((5000.0F / m_msDiv).ToString + " mm/sec", textFont, textBrush, Wpix / 2.0F - 40, Hpix - 20)

        If Last_BPM > 20 Then
            TextBpm = Last_BPM.ToString("0") & " bpm"          ' draw average bpm
            Dim size As SizeF = g.MeasureString(TextBpm, textFont)
            g.DrawString(TextBpm, textFont, textBrush, Wpix - size.Width - 15, 2)
        End If

        '-- Get Max and Min values ----------------------------------------------
        If System.Diagnostics.Debugger.IsAttached Then
            ' Shown only with a debugger attached, the cursor over the ECG box and Alt held.
            If CursorInsideControl(Form1.pbox_GraphEcg) Then
                If My.Computer.Keyboard.AltKeyDown Then
                    PrintTop(g, "TrigMax: " & maxim.ToString("0.000000"), Brushes.Black, Brushes.Yellow, 5)
                    PrintTop(g, "TrigMin: " & minim.ToString("0.000000"), Brushes.Black, Brushes.Yellow, 150)
                End If
            End If
        End If

        g.Dispose()
        pbox.Invalidate()

    End Sub

#End Region

End Class
