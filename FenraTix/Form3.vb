''' <summary>
''' Frequency domain window: the power spectrum of ArrayRR (Spectrum, from UpdateFrequencyDomain)
''' over its VLF, LF and HF bands, with the nine values beside it, redrawn every second while
''' shown.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents pbox_Spectrum As New PictureBox With {.Dock = DockStyle.Fill}
    Friend lbl_Values As New Label With {.Dock = DockStyle.Right, .Width = 200, .Font = New Font("Lucida Console", 9)}
    ''' <summary>
    ''' Only its GetResults is used, which formats the nine values.
    ''' </summary>
    Private Values As New SNS_PSNS_Balance
    ''' <summary>
    ''' The timer runs from construction on, but UpdateGraph returns at once while the form is
    ''' hidden, so ticks do no work until it is shown.
    ''' </summary>
    Private WithEvents Timer1 As New Timer With {.Interval = 1000, .Enabled = True}

    Private GraphBackColor As Color
    Private scalePen As Pen
    Private tracePen As Pen
    Private textBrush As Brush
    ''' <summary>
    ''' One translucent brush for each band (VLF, LF and HF), filled in by SetColors.
    ''' </summary>
    Private bandBrushes(2) As Brush
    Private textFont As New Font("Arial", 10, FontStyle.Bold)

    Public Sub New()
        Text = "HRV - Frequency domain"
        ClientSize = New Size(900, 420)
        Controls.Add(pbox_Spectrum)
        Controls.Add(lbl_Values)
        lbl_Values.Padding = New Padding(6, 30, 0, 0)
        SetColors(False)
    End Sub

    ''' <summary>
    ''' Dark or light colours for the spectrum, as Form1's btn_DarkColors sets them.
    ''' </summary>
    Friend Sub SetColors(ByVal darkColors As Boolean)
        If darkColors Then
            GraphBackColor = Color.FromArgb(30, 90, 120)
            scalePen = New Pen(Color.FromArgb(40, 60, 90))
            tracePen = New Pen(Color.FromArgb(255, 240, 180), 2)
            textBrush = Brushes.Azure
        Else
            GraphBackColor = Color.FromArgb(240, 230, 220)
            scalePen = New Pen(Color.FromArgb(190, 170, 170))
            tracePen = New Pen(Color.FromArgb(0, 0, 30), 2)
            textBrush = New SolidBrush(Color.FromArgb(50, 50, 50))
        End If
        ' The band brushes are the same in both colour schemes. Their alpha of 70 lets the grid
        ' and the trace show through.
        bandBrushes(0) = New SolidBrush(Color.FromArgb(70, 160, 160, 160))
        bandBrushes(1) = New SolidBrush(Color.FromArgb(70, 250, 100, 0))
        bandBrushes(2) = New SolidBrush(Color.FromArgb(70, 0, 200, 0))
        UpdateGraph()
    End Sub

    Friend Sub UpdateGraph()
        If Not Visible Then Return
        ' Spectrum and the nine values are recomputed from ArrayRR first, so the label and the
        ' plot read the same analysis.
        UpdateFrequencyDomain()
        lbl_Values.Text = Values.GetResults()
        InitPictureboxImage(pbox_Spectrum)
        If pbox_Spectrum.Image Is Nothing Then Return

        ' A 70 px left margin holds the density labels, and 30 px at the top and bottom hold the
        ' title and the Hz labels.
        Dim left As Integer = 70, right As Integer = pbox_Spectrum.Image.Width - 15
        Dim top As Integer = 30, bottom As Integer = pbox_Spectrum.Image.Height - 30
        ' An image too small for these margins would give a plot of zero or negative size, so
        ' nothing is drawn.
        If right <= left Or bottom <= top Then Return
        Dim g As Graphics = Graphics.FromImage(pbox_Spectrum.Image)
        g.Clear(GraphBackColor)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' This is pixels per Hz, with 0.5 Hz spanning the plot. For example, a 600 px plot gives
        ' 1200 px/Hz, so the LF band (0.04 to 0.15 Hz) is 132 px wide.
        Dim kx As Single = (right - left) / SpectrumMaxHz

        ' Bands
        Dim bandHz() As Single = {0.0033F, 0.04F, 0.15F, 0.4F}
        Dim bandNames() As String = {"VLF", "LF", "HF"}
        For i As Integer = 0 To 2
            g.FillRectangle(bandBrushes(i), left + bandHz(i) * kx, top, (bandHz(i + 1) - bandHz(i)) * kx, bottom - top)
            g.DrawString(bandNames(i), textFont, textBrush, left + bandHz(i) * kx + 2, top + 2)
        Next

        ' Scale: 0.05 Hz across, five divisions of the largest density up
        Dim max As Single = 0
        ' Bins 0 to 3 (below 0.004 Hz) are left out of the maximum. Spectrum(0) is never filled
        ' and stays 0.
        For m As Integer = 4 To Spectrum.Length - 1
            If Spectrum(m) > max Then max = Spectrum(m)
        Next
        ' An empty or all-zero spectrum still gets a scale of 1, so the scaling below never
        ' divides by zero.
        If max <= 0 Then max = 1
        ' This leaves 10% headroom above the highest peak.
        max *= 1.1F
        ' These are eleven vertical lines from 0 to 0.5 Hz in 0.05 Hz steps. The last one lands on
        ' the right edge.
        For i As Integer = 0 To 10
            Dim x As Single = left + i * 0.05F * kx
            g.DrawLine(scalePen, x, top, x, bottom)
            g.DrawString((i * 0.05F).ToString("0.00", GCI), textFont, textBrush, x - 14, bottom + 4)
        Next
        For i As Integer = 0 To 5
            Dim y As Single = bottom - i * (bottom - top) / 5.0F
            g.DrawLine(scalePen, left, y, right, y)
            g.DrawString((i * max / 5).ToString("0", GCI), textFont, textBrush, 2, y - 8)
        Next
        g.DrawString("RR power spectrum  (ms² / Hz)", textFont, textBrush, left, 6)
        g.DrawString("Hz", textFont, textBrush, right - 20, bottom - 18)

        ' Spectrum
        If Spectrum.Length > 1 Then
            Dim pts(Spectrum.Length - 1) As PointF
            For m As Integer = 0 To Spectrum.Length - 1
                ' Bin m sits at m * SpectrumStep Hz, so bin 500 (0.5 Hz) falls exactly on the
                ' right edge.
                pts(m) = New PointF(left + m * SpectrumStep * kx, bottom - Spectrum(m) / max * (bottom - top))
            Next
            g.DrawLines(tracePen, pts)
        End If
        g.Dispose()
        pbox_Spectrum.Invalidate()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        UpdateGraph()
    End Sub

    ''' <summary>
    ''' Resize also calls UpdateGraph, so the plot is redrawn at the new size.
    ''' </summary>
    Private Sub Form3_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown, Me.Resize
        UpdateGraph()
    End Sub

    Private Sub Form3_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Disposing the timer stops its ticks after the window closes.
        Timer1.Dispose()
    End Sub

End Class
