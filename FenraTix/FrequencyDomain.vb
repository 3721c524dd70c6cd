Option Strict On

Partial Module Program

    ' ======================================================================================
    '   FREQUENCY DOMAIN
    ' ======================================================================================

    ''' <summary>
    ''' Band powers in ms^2, band peaks in Hz, natural logs of the LF and HF powers and their
    ''' ratio. All are 0 when there are too few intervals, which GetResults reports as invalid data.
    ''' </summary>
    Friend VLFpower, LFpower, HFpower As Single
    Friend VLFpeak, LFpeak, HFpeak As Single
    Friend LFlog, HFlog, LFHFratio As Single

    ''' <summary>
    ''' Power spectral density of the last analysis in ms^2/Hz, one value every SpectrumStep Hz
    ''' from 0 to SpectrumMaxHz; empty when there are too few intervals.
    ''' </summary>
    Friend Spectrum(-1) As Single
    Friend Const SpectrumStep As Single = 0.001F
    Friend Const SpectrumMaxHz As Single = 0.5F

    Private Const ResampleHz As Double = 4.0

    ''' <summary>
    ''' Fills the nine values and Spectrum from the intervals of ArrayRR whose bpm lies within
    ''' MinBpmScale..MaxBpmScale, the pairs the Poincare graph keeps. The beat times are the sums
    ''' of the intervals; the RR series is resampled at 4 Hz on a natural cubic spline, its linear
    ''' trend removed, a Hann window applied and its spectrum taken by a direct DFT every
    ''' SpectrumStep Hz. Fewer than 25 s of intervals (one cycle at 0.04 Hz) leave all values 0.
    ''' </summary>
    Friend Sub UpdateFrequencyDomain()
        VLFpower = 0 : LFpower = 0 : HFpower = 0
        VLFpeak = 0 : LFpeak = 0 : HFpeak = 0
        LFlog = 0 : HFlog = 0 : LFHFratio = 0
        ReDim Spectrum(-1)

        Dim times As New List(Of Double)
        Dim rr As New List(Of Double)
        Dim t As Double = 0
        For i As Integer = 0 To ArrayRR.Length - 1
            Dim v As Single = ArrayRR.Values(i)
            t += v / 1000.0
            Dim bpm As Single = 60000.0F / v
            If bpm >= MinBpmScale And bpm <= MaxBpmScale Then
                times.Add(t)
                rr.Add(v)
            End If
        Next
        If times.Count < 2 OrElse times(times.Count - 1) - times(0) < 25 Then Return

        ' Natural cubic spline through the beats: its second derivatives y2, by the tridiagonal
        ' sweep (u holds the forward pass).
        Dim last As Integer = times.Count - 1
        Dim y2(last), u(last) As Double
        For i As Integer = 1 To last - 1
            Dim sig As Double = (times(i) - times(i - 1)) / (times(i + 1) - times(i - 1))
            Dim p As Double = sig * y2(i - 1) + 2
            y2(i) = (sig - 1) / p
            u(i) = (rr(i + 1) - rr(i)) / (times(i + 1) - times(i)) - (rr(i) - rr(i - 1)) / (times(i) - times(i - 1))
            u(i) = (6 * u(i) / (times(i + 1) - times(i - 1)) - sig * u(i - 1)) / p
        Next
        For i As Integer = last - 1 To 0 Step -1
            y2(i) = y2(i) * y2(i + 1) + u(i)
        Next

        ' Evenly resampled series
        Dim n As Integer = CInt(Math.Floor((times(last) - times(0)) * ResampleHz)) + 1
        Dim x(n - 1) As Double
        Dim j As Integer = 0
        For k As Integer = 0 To n - 1
            Dim tk As Double = times(0) + k / ResampleHz
            While j < last - 1 AndAlso times(j + 1) < tk
                j += 1
            End While
            Dim h As Double = times(j + 1) - times(j)
            Dim wa As Double = (times(j + 1) - tk) / h
            Dim wb As Double = 1 - wa
            x(k) = wa * rr(j) + wb * rr(j + 1) + ((wa * wa * wa - wa) * y2(j) + (wb * wb * wb - wb) * y2(j + 1)) * h * h / 6
        Next

        ' Least squares line a + b * k, removed; Hann window
        Dim sk, sx, skk, skx As Double
        For k As Integer = 0 To n - 1
            sk += k : sx += x(k) : skk += CDbl(k) * k : skx += k * x(k)
        Next
        Dim b As Double = (n * skx - sk * sx) / (n * skk - sk * sk)
        Dim a As Double = (sx - b * sk) / n
        Dim w2 As Double = 0
        For k As Integer = 0 To n - 1
            Dim w As Double = 0.5 - 0.5 * Math.Cos(2 * Math.PI * k / (n - 1))
            x(k) = (x(k) - a - b * k) * w
            w2 += w * w
        Next

        ' One-sided density 2 |X(f)|^2 / (fs * sum of w^2), so its integral is the variance
        Dim bins As Integer = CInt(SpectrumMaxHz / SpectrumStep)
        ReDim Spectrum(bins)
        For m As Integer = 1 To bins
            Dim angle As Double = 2 * Math.PI * m * SpectrumStep / ResampleHz
            Dim c As Double = Math.Cos(angle), s As Double = -Math.Sin(angle)
            Dim re As Double = 0, im As Double = 0, cr As Double = 1, ci As Double = 0
            For k As Integer = 0 To n - 1
                re += x(k) * cr
                im += x(k) * ci
                Dim tmp As Double = cr * c - ci * s
                ci = cr * s + ci * c
                cr = tmp
            Next
            Spectrum(m) = CSng(2 * (re * re + im * im) / (ResampleHz * w2))
        Next

        VLFpower = BandPower(0.0033F, 0.04F, VLFpeak)
        LFpower = BandPower(0.04F, 0.15F, LFpeak)
        HFpower = BandPower(0.15F, 0.4F, HFpeak)
        If LFpower > 0 Then LFlog = CSng(Math.Log(LFpower))
        If HFpower > 0 Then
            HFlog = CSng(Math.Log(HFpower))
            LFHFratio = LFpower / HFpower
        End If
    End Sub

    ''' <summary>
    ''' Power of Spectrum from lowHz (included) to highHz (excluded); peak gets the frequency of
    ''' its largest value.
    ''' </summary>
    Private Function BandPower(ByVal lowHz As Single, ByVal highHz As Single, ByRef peak As Single) As Single
        Dim power As Single = 0
        Dim max As Single = -1
        For m As Integer = 1 To Spectrum.Length - 1
            Dim f As Single = m * SpectrumStep
            If f >= lowHz And f < highHz Then
                power += Spectrum(m) * SpectrumStep
                If Spectrum(m) > max Then max = Spectrum(m) : peak = f
            End If
        Next
        Return power
    End Function

End Module
