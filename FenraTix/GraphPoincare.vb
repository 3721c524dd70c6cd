' Plots each pair of successive RR intervals, RR(i) against RR(i+1), as a point in a grid whose
' millisecond range comes from the shared MinBpmScale and MaxBpmScale. From the same pairs it
' computes SDNN, RMSSD, SD1, SD2 and pNN50. Update makes two passes over ArrayRR: the first finds
' the means of the pairs inside the bpm range, and the second sums deviations, draws the points
' and, when ClickX is set, finds the point nearest the mouse. The statistics stay in fields, so
' GetResults formats the figures from the last Update. BmpLimits_Translate and BmpLimits_Zoom
' change the shared bpm range using the image width from the last Update.
Option Strict On

Public Class GraphPoincare

    ' ======================================================================================
    '   DRAW POINCARÈ
    ' ======================================================================================


    Private BackColor As Color
    Private scalePen2 As Pen
    Private scalePen1 As Pen
    Private tracePen1 As Pen
    Private tracePen2 As Pen
    Private tracePen3 As Pen
    Private tracePen4 As Pen
    Private tracePen5 As Pen
    Private pointBrush1 As Brush
    Private textBrush1 As Brush
    Private textBrush2 As Brush
    Private textBrush4 As Brush
    Private textBrush5 As Brush
    Private textFont As New Font("Arial", 12, FontStyle.Bold)
    Private textFont2 As New Font("Arial", 14, FontStyle.Bold)
    Private textRRFont As New Font("Lucida console", 12, FontStyle.Bold)


    Private mDarkColors As Boolean
    ''' <summary>
    ''' Means of RR(i) and RR(i+1) over the pairs that pass the bpm filter; Mean1 centres SDNN, and
    ''' both place the ellipse.
    ''' </summary>
    Private Mean1 As Double, Mean2 As Double
    ''' <summary>
    ''' Interval range of the plot in ms, taken from the bpm limits: 40 and 120 bpm give 1500 and
    ''' 500 ms.
    ''' </summary>
    Private MaxMillisec As Double, MinMillisec As Double
    Private hpix As Integer, wpix As Integer

    Private Const kms As Single = 60000.0F
    ''' <summary>
    ''' Results of the last Update, read by GetResults; SD1, SD2 and PNN50 are rewritten only when
    ''' at least one pair passed the filter.
    ''' </summary>
    Private SDNN As Double, RMSSD As Double, SD1 As Double, SD2 As Double
    Private NNTotal As Integer, NN50 As Integer, PNN50 As Double

    ' ======================================================================================
    '   MOUSE UTILITIES
    ' ======================================================================================
    Friend ClickX As Integer
    ''' <summary>
    ''' With ClickX at 0 or more, Update compares each plotted point with (ClickX, ClickY), lowers
    ''' ClickDistance and stores i of the nearest pair in ClickArrayIndex. The caller sets the
    ''' starting distance, since Update never raises it.
    ''' </summary>
    Friend ClickY As Integer
    Friend ClickArrayIndex As Integer
    Friend ClickDistance As Double


    ''' <summary>
    ''' Converts a drag of delta pixels into bpm: a range of 40 to 120 with wpix 800 and delta 100
    ''' moves both limits by 10, to 50 to 130.
    ''' </summary>
    Friend Sub BmpLimits_Translate(ByVal delta As Single)
        '-- translate min max --------------------------------------------
        Dim deltaPixel As Single = CSng(delta / wpix * (MaxBpmScale - MinBpmScale))

        MinBpmScale += deltaPixel
        MaxBpmScale += deltaPixel
        ' Each end is clamped on its own, so at a limit the span shrinks.
        If MinBpmScale < MinAbsoluteBpm Then MinBpmScale = MinAbsoluteBpm
        If MaxBpmScale > MaxAbsoluteBpm Then MaxBpmScale = MaxAbsoluteBpm

        ' update text boxes
        Form1.UpdateBpmTextBox()
    End Sub

    ''' <summary>
    ''' Zooms about the bpm under the cursor; x is reversed, with x = 0 at MaxBpmScale and x = wpix
    ''' at MinBpmScale, because longer intervals (lower bpm) plot to the right.
    ''' </summary>
    Friend Sub BmpLimits_Zoom(ByVal x As Single, ByVal y As Single, ByVal delta As Single)
        '-- zoom min max --------------------------------------------
        delta = delta / 2000.0F
        Dim xb As Single = MinBpmScale + (1.0F - x / wpix) * (MaxBpmScale - MinBpmScale)
        ' Both ends move toward xb by delta / 2000 of their distance: delta 120 at the centre of
        ' 40 to 120 gives 0.06, so 42.4 to 117.6; a negative delta widens the range.
        MinBpmScale += (xb - MinBpmScale) * delta
        MaxBpmScale -= (MaxBpmScale - xb) * delta
        If MinBpmScale < MinAbsoluteBpm Then MinBpmScale = MinAbsoluteBpm
        If MaxBpmScale > MaxAbsoluteBpm Then MaxBpmScale = MaxAbsoluteBpm

        ' update text boxes
        Form1.UpdateBpmTextBox()
    End Sub


    ' ======================================================================================
    '  COLORS
    ' ======================================================================================
    Friend Sub SetColors(ByVal darkColors As Boolean)
        mDarkColors = darkColors

        ' Must run before Update, which draws with these pens and brushes.
        If darkColors Then
            tracePen1 = New Pen(Color.FromArgb(255, 240, 180), 2)
            tracePen2 = New Pen(Color.FromArgb(80, 200, 80), 1)
            tracePen3 = New Pen(Color.FromArgb(180, 250, 100, 0), 4)
            tracePen4 = New Pen(Color.FromArgb(0, 240, 0), 2)
            tracePen5 = New Pen(Color.FromArgb(250, 50, 20), 2)

            BackColor = Color.FromArgb(30, 90, 120)
            scalePen1 = New Pen(Color.FromArgb(40, 60, 90), 2)
            scalePen2 = New Pen(Color.FromArgb(40, 60, 90))
            pointBrush1 = New SolidBrush(Color.FromArgb(230, 220, 100))
            textBrush1 = Brushes.Azure
            textBrush2 = New SolidBrush(Color.FromArgb(250, 200, 100))
            textBrush4 = New SolidBrush(Color.FromArgb(0, 240, 0))
            textBrush5 = New SolidBrush(Color.FromArgb(250, 50, 20))

        Else
            tracePen1 = New Pen(Color.FromArgb(0, 0, 30), 3)
            tracePen2 = New Pen(Color.FromArgb(180, 160, 0), 1)
            tracePen3 = New Pen(Color.FromArgb(180, 250, 50, 0), 4)
            tracePen4 = New Pen(Color.FromArgb(0, 0, 30), 2)
            tracePen5 = New Pen(Color.FromArgb(0, 0, 30), 2)

            BackColor = Color.FromArgb(240, 230, 220)
            scalePen1 = New Pen(Color.FromArgb(190, 170, 170), 2)
            scalePen2 = New Pen(Color.FromArgb(210, 180, 180))
            pointBrush1 = New SolidBrush(Color.FromArgb(50, 150, 0))
            textBrush1 = New SolidBrush(Color.FromArgb(50, 50, 50))
            textBrush2 = New SolidBrush(Color.FromArgb(120, 50, 0))
            textBrush4 = New SolidBrush(Color.FromArgb(0, 0, 30))
            textBrush5 = New SolidBrush(Color.FromArgb(0, 0, 30))
        End If

        ' Set after the branch because both branches create new pens.
        tracePen4.DashStyle = Drawing2D.DashStyle.Dot
        tracePen5.DashStyle = Drawing2D.DashStyle.Dot

    End Sub

    ' ======================================================================================
    '  UPDATES
    ' ======================================================================================


    Friend Sub Update(ByVal pbox As PictureBox, ByVal CorrelationType As Integer)
        If Not pbox.Visible Then Return


        Call InitPictureboxImage(pbox)

        If pbox.Image Is Nothing Then Return


        MaxMillisec = kms / MinBpmScale
        MinMillisec = kms / MaxBpmScale

        hpix = pbox.Image.Height - 1
        wpix = pbox.Image.Width - 1
        If hpix < 1 Or wpix < 1 Then Return

        Dim g As Graphics = Graphics.FromImage(pbox.Image)
        g.Clear(BackColor)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' WRITE GRID IN BACKGROUND
        '------------------------------------------------------------
        For i As Integer = 0 To 54
            Dim x As Single = wpix * i / 50.0F
            Dim y As Single = hpix * i / 50.0F
            If i Mod 5 = 0 Then
                g.DrawLine(scalePen1, x, 0, x, Hpix)
                g.DrawLine(scalePen1, 0, y, Wpix, y)
            Else
                g.DrawLine(scalePen2, x, 0, x, Hpix)
                g.DrawLine(scalePen2, 0, y, Wpix, y)
            End If
        Next

        Dim ArrayLen As Integer = ArrayRR.Length
        ' Returns after the grid; with no intervals the statistics are cleared, which GetResults
        ' reports as invalid data.
        If ArrayLen = 0 Then SDNN = 0 : RMSSD = 0 : g.Dispose() : Return

        Dim BpmA As Single
        Dim BpmB As Single

        ' Calculate average
        '------------------------------------------------------------
        Mean1 = 0
        Mean2 = 0
        NNTotal = 0
        ' This pass only averages, so the next pass can sum deviations from the means; t1 and t2
        ' turn BpmA and BpmB back into intervals.
        For i As Integer = 0 To ArrayLen - 2

            ' A pair counts only when both beats are inside the bpm range.
            BpmA = kms / ArrayRR.Values(i)
            BpmB = kms / ArrayRR.Values(i + 1)
            If BpmA >= MinBpmScale And BpmA <= MaxBpmScale _
             And BpmB >= MinBpmScale And BpmB <= MaxBpmScale Then

                NNTotal += 1
                Dim t1 As Double = kms / BpmA
                Dim t2 As Double = kms / BpmB
                Mean1 += t1
                Mean2 += t2
            End If
        Next
        If NNTotal > 0 Then
            Mean1 /= NNTotal
            Mean2 /= NNTotal
        End If

        ' --------------------------------------------------------------------
        '  Calculate all indexes
        ' --------------------------------------------------------------------
        Dim lastX As Single = -1
        ' Counters are reused; the second pass applies the same filter, so it recounts the same
        ' pairs.
        NNTotal = 0
        NN50 = 0

        SDNN = 0
        RMSSD = 0

        For i As Integer = 0 To ArrayLen - 2
            BpmA = kms / ArrayRR.Values(i)             ' X ---- RR  (i)
            BpmB = kms / ArrayRR.Values(i + 1)         ' Y ---- RR  (i +1)
            Dim t1 As Double = kms / BpmA      ' t1 = RR(i)
            Dim t2 As Double = kms / BpmB      ' t2 = RR(i +1)

            Dim t3 As Double = t1 - t2
            Dim t4 As Double = Math.Abs(t3)    ' t4 = |RR(i) - RR(i+ 1)|          ' usually 50

            If BpmA >= MinBpmScale And BpmA <= MaxBpmScale _
             And BpmB >= MinBpmScale And BpmB <= MaxBpmScale Then

                ' Differences of 9999 ms or more are not counted.
                If t4 > 50 And t4 < 9999 Then
                    NN50 += 1
                End If
                NNTotal += 1

                ' SDNN sums squared deviations of RR(i) only, measured from Mean1.
                SDNN += ((t1 - Mean1) ^ 2)
                RMSSD += t3 * t3

                ' RR(i) maps to x and RR(i+1) to y across MinMillisec to MaxMillisec, with y
                ' flipped for screen coordinates; 1000 ms on a 500 to 1500 range with wpix 800
                ' gives x 400.
                Dim x As Single = CSng(wpix * (t1 - MinMillisec) / (MaxMillisec - MinMillisec))
                Dim y As Single = CSng(hpix * (t2 - MinMillisec) / (MaxMillisec - MinMillisec))
                y = hpix - y

                '-- Detect mouse Click ---------------------------------------
                If ClickX >= 0 Then
                    Dim distance As Double = Math.Sqrt((ClickX - x) ^ 2 + (ClickY - y) ^ 2)
                    If distance < ClickDistance Then
                        ClickDistance = distance
                        ClickArrayIndex = i
                    End If
                End If
                '-------------------------------------------------------------

                g.FillEllipse(pointBrush1, x - 4, y - 4, 8, 8)
            End If
        Next

        ' If no pair passed, SDNN and RMSSD stay 0 and GetResults reports invalid data.
        If NNTotal > 0 Then
            SDNN = Math.Sqrt(SDNN / NNTotal)
            RMSSD = Math.Sqrt(RMSSD / NNTotal)
            ' SD1 = RMSSD / √2 and SD2 = √(2·SDNN² − RMSSD² / 2), so SDNN 50 and RMSSD 40 give
            ' 28.28 and 64.81. A negative root argument yields NaN, which GetResults checks.
            SD1 = Math.Sqrt(2.0) / 2.0 * RMSSD
            SD2 = Math.Sqrt((2.0 * SDNN * SDNN) - (0.5 * RMSSD * RMSSD))
            ' A fraction; the 0.00% format in GetResults shows it as a percentage.
            PNN50 = CDbl(NN50) / CDbl(NNTotal)      ' usually 0.05  => 5% (less than 0.02 is bed)
        End If


        If Mean1 > 0 And Mean2 > 0 Then
            Dim x As Single = CSng(wpix * (Mean1 - MinMillisec) / (MaxMillisec - MinMillisec))
            Dim y As Single = CSng(hpix * (Mean2 - MinMillisec) / (MaxMillisec - MinMillisec))
            y = hpix - y

            ' Scales ms to pixels by the geometric mean of width and height; doubling turns SD1
            ' and SD2 into full axis lengths.
            Dim diag As Single = CSng(Math.Sqrt(wpix * hpix))
            Dim aSD1 As Single = CSng(diag * SD1 / (MaxMillisec - MinMillisec))
            Dim aSD2 As Single = CSng(diag * SD2 / (MaxMillisec - MinMillisec))

            aSD1 *= 2
            aSD2 *= 2

            Try
                Dim mx As New Drawing2D.Matrix
                ' Rotating by atan2(wpix, hpix), 45 degrees on a square image, turns the ellipse x
                ' axis perpendicular to the pixel line from (0, hpix) to (wpix, 0), where RR(i)
                ' equals RR(i+1). SD1 therefore lies across that line and SD2 along it.
                Dim angle As Single = CSng(180 / Math.PI * Math.Atan2(wpix, hpix))
                mx.RotateAt(angle, New PointF(x, y))
                g.Transform = mx
                mx.Dispose()

                Dim rect As New RectangleF(x - aSD1 / 2, y - aSD2 / 2, aSD1, aSD2)
                g.DrawEllipse(tracePen3, rect)
                g.DrawLine(tracePen4, x - aSD1 / 2, y, x + aSD1 / 2, y)
                g.DrawLine(tracePen5, x, y - aSD2 / 2, x, y + aSD2 / 2)
                g.DrawString("SD1", textFont, textBrush4, x - aSD1 / 2 + 3, y + 3)
                g.RotateTransform(-90)
                ' RotateTransform prepends, so this point lands at (x + 3, y - aSD2 / 8) before
                ' the ellipse rotation, which puts SD2 along the long axis.
                g.DrawString("SD2", textFont, textBrush5, -y + aSD2 / 8, x + 3)
                ' Both the normal path and the Catch path leave no rotation for the labels drawn
                ' afterwards.
                g.ResetTransform()
            Catch
                g.ResetTransform()
            End Try

        End If
        ' --------------------------------------------------------------------
        '  Write logo
        ' --------------------------------------------------------------------
        g.DrawString("RR Poincarè points", textFont, textBrush1, 2, 2)

        ' Range label, e.g. "500 to 1500 ms", centred under the plot and, after a -90 degree
        ' rotation, along the left edge.
        Dim text As String = (60000.0F / MaxBpmScale).ToString("0") & " to " & (60000.0F / MinBpmScale).ToString("0") & " ms"
        Dim size As Size = TextRenderer.MeasureText(text, textRRFont)
        g.DrawString(text, textRRFont, textBrush1, (wpix - size.Width) / 2.0F, hpix - 20)
        g.RotateTransform(-90)
        ' Under this rotation a point (u, v) lands at (v, -u), so the text starts at x 4, y (hpix
        ' + width) / 2 and runs upward, centred vertically.
        g.DrawString(text, textRRFont, textBrush1, (-hpix - size.Width) / 2.0F, 4)
        g.ResetTransform()


        ' Axis titles need more than 300 px; the rotated one sits at x wpix - 18 and reads upward
        ' from y 172.
        If Wpix > 300 Then
            g.DrawString("RR(i) -----> O", textRRFont, textBrush1, wpix - 151, 4)
            g.RotateTransform(-90)
            g.DrawString("RR(i+1) ----->", textRRFont, textBrush1, -172, wpix - 18)
            g.ResetTransform()
        End If

        g.Dispose()
        pbox.Invalidate()

    End Sub

    ''' <summary>
    ''' Formats the statistics from the last Update with GCI. It returns "Invalid data" when SD1 or
    ''' SD2 is NaN or SDNN or RMSSD is 0, as before any pair has passed the filter; SD21 and SD12
    ''' are the two ratios of SD2 and SD1.
    ''' </summary>
    Friend Function GetResults() As String
        Dim s As String = ""
        If Double.IsNaN(SD1) Or Double.IsNaN(SD2) Or SDNN = 0 Or RMSSD = 0 Then
            s &= "Invalid data"
        Else
            s &= "   SD1  " & SD1.ToString("0.00", GCI) & vbCrLf
            s &= "   SD2  " & SD2.ToString("0.00", GCI) & vbCrLf
            s &= vbCrLf
            s &= "  SD21  " & (SD2 / SD1).ToString("0.000", GCI) & vbCrLf
            s &= "  SD12  " & (SD1 / SD2).ToString("0.000", GCI) & vbCrLf
            s &= vbCrLf
            s &= "  SDNN  " & SDNN.ToString("0.00", GCI) & vbCrLf
            s &= " RMSSD  " & RMSSD.ToString("0.00", GCI) & vbCrLf
            s &= " PNN50  " & PNN50.ToString("0.00%", GCI)
        End If
        Return s
    End Function

End Class
