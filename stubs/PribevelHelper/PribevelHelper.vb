''' <summary>
''' Stand-in for the helper programs that FenraTix starts (the ArduHAL and PribevelHAL input
''' drivers, the Automation simulator and the PribevelTheremin output); the real ones are not here.
''' It shares the slots with FenraTix through the same Pribevel.vb.
''' Input:  PribevelHelper ArduHAL|HAL|Simulator [slot=1] [bpm=70]
'''   writes a pulse wave into the slot, 0 to 1000, baseline 500, each beat rising above 750; the
'''   RR interval varies at about 0.1 Hz and 0.25 Hz around 60000 / bpm ms.
''' Output: PribevelHelper Theremin [slot=50]
'''   reads the slot and prints each pulse it sees (a rise above 500), with its length and the
'''   time since the pulse before.
''' </summary>
Module PribevelHelper

    Sub Main(ByVal args() As String)
        Dim mode As String = If(args.Length > 0, args(0), "Simulator")
        Dim output As Boolean = mode = "Theremin"
        Dim slot As Integer = If(args.Length > 1, CInt(args(1)), If(output, 50, 1))
        Dim bpm As Double = If(args.Length > 2, Double.Parse(args(2), Globalization.CultureInfo.InvariantCulture), 70)
        Console.WriteLine("PribevelHelper " & mode & ", slot " & slot & If(output, "", ", " & bpm & " bpm"))
        If output Then ReadPulses(slot) Else WritePulseWave(slot, bpm)
    End Sub

    ''' <summary>
    ''' Writes the wave about once a millisecond until the program is ended.
    ''' </summary>
    Private Sub WritePulseWave(ByVal slot As Integer, ByVal bpm As Double)
        Dim clock As Stopwatch = Stopwatch.StartNew
        Dim noise As New Random
        Dim beat As Double = 0.5          ' time of the last beat, s
        Dim nextBeat As Double = beat
        Do
            Dim t As Double = clock.Elapsed.TotalSeconds
            If t >= nextBeat Then
                beat = nextBeat
                Dim rr As Double = 60 / bpm * (1 + 0.06 * Math.Sin(2 * Math.PI * 0.1 * beat) + 0.04 * Math.Sin(2 * Math.PI * 0.25 * beat))
                nextBeat = beat + rr
            End If
            ' R wave, S dip and T wave after the beat, on a baseline with a little noise
            Dim d As Double = t - beat
            Dim v As Double = 500 + 450 * Bump(d, 0, 0.03) - 120 * Bump(d, 0.08, 0.02) + 110 * Bump(d, 0.3, 0.06) + noise.Next(-6, 7)
            Pribevel.Slots.WriteSlot(slot, CSng(v))
            Threading.Thread.Sleep(1)
        Loop
    End Sub

    Private Function Bump(ByVal t As Double, ByVal center As Double, ByVal width As Double) As Double
        Return Math.Exp(-0.5 * ((t - center) / width) ^ 2)
    End Function

    ''' <summary>
    ''' Prints each pulse on the slot until the program is ended.
    ''' </summary>
    Private Sub ReadPulses(ByVal slot As Integer)
        Dim clock As Stopwatch = Stopwatch.StartNew
        Dim count As Integer
        Dim start As Double = -1, lastStart As Double = -1
        Do
            Dim t As Double = clock.Elapsed.TotalMilliseconds
            Dim high As Boolean = Pribevel.Slots.ReadSlot_NoNan(slot) > 500
            If high And start < 0 Then
                start = t
            ElseIf Not high And start >= 0 Then
                count += 1
                Console.WriteLine("pulse " & count & ": " & Math.Round(t - start) & " ms" & If(lastStart < 0, "", ", " & Math.Round(start - lastStart) & " ms after the one before"))
                lastStart = start
                start = -1
            End If
            Threading.Thread.Sleep(1)
        Loop
    End Sub

End Module
