' Draws a 0–12 by 0–12 grid into a PictureBox image, with a circle at (LFlog, HFlog), and formats
' the spectral values as text. It also pans and zooms the shared BPM scale limits. SetColors must
' run before Update, because it creates the pens, brushes and background color that Update draws
' with. Update reads the image size on each call and stores it in hpix and wpix. ValueToX,
' ValueToY and the two BmpLimits methods then read those fields. The BPM methods change the shared
' MinBpmScale and MaxBpmScale, clamp them to absolute limits and ask Form1 to refresh its text
' box.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math

''' <summary>
''' Keeps the color set and the last image size between calls, so drawing and scale changes share
''' one state.
''' </summary>
Public Class SNS_PSNS_Balance

    Dim BackColor As Color          ' depends on dark colors
    Dim scalePen1 As Pen            ' depends on dark colors
    Dim scalePen2 As Pen            ' depends on dark colors
    Dim scalePen3 As Pen            ' depends on dark colors
    Dim textBrush1 As Brush         ' depends on dark colors
    Dim textBrush2 As Brush         ' depends on dark colors
    Dim textFont As New Font("Arial", 12, FontStyle.Bold)
    Dim textFont2 As New Font("Arial", 14, FontStyle.Bold)
    Dim textRRFont As New Font("Lucida console", 12, FontStyle.Bold)
    Dim MarkerPen As Pen           ' depends on dark colors
    Dim MarkerBrush As Brush       ' depends on dark colors
    Dim mDarkColors As Boolean     ' depends on dark colors

    ''' <summary>
    ''' The four margins leave room outside the grid for the scale numbers and the rotated side
    ''' label; ValueToX and ValueToY map values only into the area inside them.
    ''' </summary>
    Dim BorderLeft As Integer = 24                  ' left margin for scale
    Dim BorderRight As Integer = 20                 ' right margin for scale
    Dim BorderUp As Integer = 20                    ' upper margin for scale
    Dim BorderDown As Integer = 24                  ' lower  margin for scale
    Dim ScaleMax As Integer = 12                    ' maximum value for the scale
    Dim hpix As Integer              ' Picturebox height, changes after form resize
    Dim wpix As Integer              ' Picturebox width , changes after form resize

    ' Common value for HRV calculations 
    Const kms As Single = 60000

    ' HRV variables
    Dim SDNN As Double                                 ' standard deviation of NN intervals
    Dim RMSSD As Double                                 ' RMSSD
    Dim SD1 As Double                                  ' standard deviation 
    Dim SD2 As Double                                  ' standard deviation
    Dim NNTotal As Integer                              ' Total number of normal-normal intervals
    Dim NN50 As Integer                                 ' number of RR intervals greater than 50ms
    Dim PNN50 As Double                                ' proportion of NN50 divided by total NN intervals

    ''' <summary>
    ''' Set from outside this class; a width of zero or less means no highlight is painted.
    ''' </summary>
    Friend InfoTextRectangle As RectangleF

    ' -----------------------------------------------------
    '   Set the limit of BPM scale (Zoom and Translation)
    ' -----------------------------------------------------
    Friend Sub BmpLimits_Translate(ByVal delta As Single)

        ' Converts a drag in pixels into BPM units over the current span, e.g. 50 px on wpix 500
        ' with limits 40..120 gives 50/500*80 = 8, so both limits move up by 8.
        delta = delta / wpix * (MaxBpmScale - MinBpmScale)
        MinBpmScale += delta
        MaxBpmScale += delta

        ' Each limit is clamped on its own, so at an absolute limit the other end still moves and
        ' the span shrinks.
        If MinBpmScale < MinAbsoluteBpm Then
            MinBpmScale = MinAbsoluteBpm
        End If

        If MaxBpmScale > MaxAbsoluteBpm Then
            MaxBpmScale = MaxAbsoluteBpm
        End If

        Form1.UpdateBpmTextBox()

    End Sub

    Friend Sub BmpLimits_Zoom(ByVal x As Single, ByVal y As Single, ByVal delta As Single)

        ' Scales the wheel delta down so that each step moves the limits by a small fraction of
        ' their distance to the center.
        delta = delta / 2000
        ' The pointer position maps to BPM mirrored, with x=0 at MaxBpmScale; e.g. wpix 400, x 100
        ' and limits 40..120 give 40 + 0.75*80 = 100.
        Dim center As Single = MinBpmScale + (1 - x / wpix) * (MaxBpmScale - MinBpmScale)
        ' Both limits move toward the center by the same fraction. With delta 200 (0.1) and center
        ' 100, Min becomes 40+6=46 and Max becomes 120-2=118, so a positive delta narrows the
        ' range and a negative one widens it.
        MinBpmScale += (center - MinBpmScale) * delta
        MaxBpmScale -= (MaxBpmScale - center) * delta
        If MinBpmScale < MinAbsoluteBpm Then MinBpmScale = MinAbsoluteBpm
        If MaxBpmScale > MaxAbsoluteBpm Then MaxBpmScale = MaxAbsoluteBpm
        Form1.UpdateBpmTextBox()

    End Sub

    ' -----------------------------------------------------
    '   Set dark or light colors
    ' -----------------------------------------------------
    Friend Sub SetColors(ByVal darkColors As Boolean)
        ' Kept so that the current choice is known after the objects are rebuilt; each call makes
        ' new pens and brushes and does not dispose the old ones.
        mDarkColors = darkColors
        If darkColors Then
            BackColor = Color.FromArgb(30, 90, 120) ' blue
            scalePen1 = New Pen(Color.FromArgb(40, 60, 90))
            scalePen2 = New Pen(Color.FromArgb(160, 160, 220), 2.0F)
            scalePen3 = New Pen(Color.FromArgb(40, 60, 90), 3.0F)

            ' Text brushes
            textBrush1 = Brushes.Azure
            textBrush2 = New SolidBrush(Color.FromArgb(250, 200, 100)) ' orange

            ' Markers pens and brushes
            MarkerPen = New Pen(Color.FromArgb(100, 200, 0, 0), 4.0F) 'Red
            MarkerBrush = New SolidBrush(Color.FromArgb(180, 255, 255, 255))

        Else
            BackColor = Color.FromArgb(240, 230, 220)  'grey
            scalePen1 = New Pen(Color.FromArgb(210, 180, 180)) ' light red
            scalePen2 = New Pen(Color.FromArgb(190, 150, 150), 2.0F) ' red
            scalePen3 = New Pen(Color.FromArgb(190, 170, 170), 3.0F) ' heavy red

            ' Text brushes
            textBrush1 = New SolidBrush(Color.FromArgb(50, 50, 50))
            textBrush2 = New SolidBrush(Color.FromArgb(120, 50, 0)) ' orange

            ' Markers pens and brushes
            MarkerPen = New Pen(Color.FromArgb(100, 200, 0, 0), 4.0F) ' Red
            MarkerBrush = New SolidBrush(Color.FromArgb(100, 0, 0, 0)) ' Black

        End If
    End Sub

    ' -----------------------------------------------------
    '   Convert Data to x and y points
    ' -----------------------------------------------------
    Private Function ValueToX(ByVal v As Single) As Single
        ' Maps 0..ScaleMax linearly across the inner width, e.g. wpix 443: 24 + (443-24-20)*6/12 =
        ' 223.5 for v=6.
        Return BorderLeft + (wpix - BorderLeft - BorderRight) * v / ScaleMax
    End Function
    Private Function ValueToY(ByVal v As Single) As Single
        ' Y grows downward in the image, so 0 sits at the bottom margin; e.g. hpix 323:
        ' 323-24-279*4/12 = 206 for v=4.
        Return hpix - BorderDown - (hpix - BorderUp - BorderDown) * v / ScaleMax
    End Function

    ' ========================================================================================
    '              U P D A T E
    ' ========================================================================================

    Friend Sub Update(ByVal pbox As PictureBox)
        ' Returns without drawing when the box is hidden, has no image after InitPictureboxImage,
        ' or is too small to hold a grid.
        If Not pbox.Visible Then Exit Sub
        InitPictureboxImage(pbox)
        If pbox.Image Is Nothing Then Exit Sub

        ' The last pixel index is stored rather than the size, so the right and bottom borders
        ' land inside the bitmap.
        hpix = pbox.Image.Height - 1
        wpix = pbox.Image.Width - 1
        If hpix < 1 Or wpix < 1 Then Exit Sub

        Dim gr As Graphics = Graphics.FromImage(pbox.Image)
        gr.Clear(BackColor)
        gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        '------------------------------------------------
        '   Square
        '------------------------------------------------
        Dim xmin As Single = ValueToX(0)
        Dim xmax As Single = ValueToX(12)
        Dim ymin As Single = ValueToY(0)
        Dim ymax As Single = ValueToY(12)

        '------------------------------------------------
        '   Font parameters
        '------------------------------------------------
        Dim X1, Y2 As Integer
        Dim FontSize As Single
        Dim tmpText As String
        Dim tmpTextSizeW As Single
        Dim tmpTextSizeH As Single

        X1 = wpix - BorderRight
        Y2 = hpix - BorderDown + 20
        ' Font size follows both dimensions, e.g. X1 423 gives 423\32 = 13 and Y2 299 gives 10.68,
        ' averaging 11.84; the result is then clamped to 4..13 pt.
        FontSize = X1 \ 32
        ' Y2 is the bottom edge of the grid; the scale numbers hang below it and the marker radius
        ' is derived from it.
        Y2 = hpix - BorderDown
        FontSize = (FontSize + Y2 / 28) / 2
        If FontSize > 13 Then FontSize = 13
        If FontSize < 4 Then FontSize = 4

        Dim textFontSmall As New Font("Arial", FontSize, FontStyle.Bold)

        '------------------------------------------------
        '   Horizontal scale
        '------------------------------------------------           
        Dim x, y As Single

        For i = 0 To 12
            x = ValueToX(i)
            ' The heavier pen at 6 and 8 splits the x axis into the three bands 0–6, 6–8 and 8–12
            ' used by the zone labels.
            If i = 6 Or i = 8 Then
                gr.DrawLine(scalePen2, x, ymax, x, ymin)
            Else
                gr.DrawLine(scalePen1, x, ymax, x, ymin)
            End If

            ' Scale text
            tmpText = i.ToString
            tmpTextSizeW = gr.MeasureString(tmpText, textFontSmall).Width
            gr.DrawString(tmpText, textFontSmall, _
                          textBrush1, x - tmpTextSizeW / 2, Y2 + 4)
        Next

        '------------------------------------------------
        '   Vertical scale
        '------------------------------------------------
        Dim y0 As Single
        For ii = 0 To 12
            y0 = ValueToY(ii)
            ' Likewise 4 and 7 split the y axis into the bands 0–4, 4–7 and 7–12.
            If ii = 4 Or ii = 7 Then
                gr.DrawLine(scalePen2, xmin, y0, xmax, y0)
            Else
                gr.DrawLine(scalePen1, xmin, y0, xmax, y0)
            End If

            ' Scale text
            tmpText = ii.ToString
            tmpTextSizeW = gr.MeasureString(tmpText, textFontSmall).Width
            tmpTextSizeH = gr.MeasureString(tmpText, textFontSmall).Height
            gr.DrawString(tmpText, textFontSmall, _
                          textBrush1, BorderLeft - 2 - tmpTextSizeW, y0 - tmpTextSizeH / 2)
        Next

        '------------------------------------------------
        '   Left vertical outline
        '------------------------------------------------
        x = BorderLeft
        y = BorderUp
        gr.DrawLine(scalePen3, x, y, x, hpix - BorderDown)
        '------------------------------------------------
        '   Right vertical outline
        '------------------------------------------------
        x = wpix - BorderRight
        gr.DrawLine(scalePen3, x, y, x, hpix - BorderDown)
        '------------------------------------------------
        '   Up horizontal outline
        '------------------------------------------------
        y = BorderUp
        gr.DrawLine(scalePen3, BorderLeft, y, wpix - BorderRight, y)
        '------------------------------------------------
        '   Down horizontal outline
        '------------------------------------------------
        y = hpix - BorderDown
        gr.DrawLine(scalePen3, BorderLeft, y, wpix - BorderRight, y)

        '------------------------------------------------
        '   Labels and Text
        '------------------------------------------------
        Dim textFontMainLabel As New Font("Arial", FontSize, FontStyle.Bold)
        Dim textFontSecondLabel As Font
        Dim textHeight As Single

        'LFLabel
        ' ------------------------------------------------
        Dim LFLabel As String = "LFHF"
        textHeight = gr.MeasureString(LFLabel, textFontMainLabel).Height

        'High High
        tmpText = "LL"
        ' Each text is placed 2 px below a band's upper line. The first letter follows the x band
        ' (L 0–6, N 6–8, H 8–12) and the second letter follows the y band (L 0–4, N 4–7, H 7–12);
        ' for example, the LL label sits in the lower-left zone.
        gr.DrawString(tmpText, textFontMainLabel, _
                     textBrush2, ValueToX(0) + 5, ValueToY(4) + 2)
        'High Neutral
        tmpText = "LN"
        gr.DrawString(tmpText, textFontMainLabel, _
                      textBrush2, ValueToX(0) + 5, ValueToY(7) + 2)
        'High Low
        tmpText = "LH"
        gr.DrawString(tmpText, textFontMainLabel, _
                      textBrush2, ValueToX(0) + 5, ValueToY(12) + 2)

        'Neutral High
        tmpText = "NL"
        gr.DrawString(tmpText, textFontMainLabel, _
                      textBrush2, ValueToX(6) + 1, ValueToY(4) + 2)
        'Neutral Neutral
        tmpText = "NN"
        gr.DrawString(tmpText, textFontMainLabel, _
                      textBrush2, ValueToX(6) + 1, ValueToY(7) + 2)
        'Neutral Low
        tmpText = "NH"
        gr.DrawString(tmpText, textFontMainLabel, _
                      textBrush2, ValueToX(6) + 1, ValueToY(12) + 2)

        'Low High
        tmpText = "HL"
        gr.DrawString(tmpText, textFontMainLabel, _
                      textBrush2, ValueToX(8) + 5, ValueToY(4) + 2)
        'Low Neutral
        tmpText = "HN"
        gr.DrawString(tmpText, textFontMainLabel, _
                      textBrush2, ValueToX(8) + 5, ValueToY(7) + 2)
        'Low Low
        tmpText = "HH"
        gr.DrawString(tmpText, textFontMainLabel, _
                      textBrush2, ValueToX(8) + 5, ValueToY(12) + 2)

        '------------------------------------------------
        '   Top - LF label
        '------------------------------------------------
        LFLabel = "LF - Sympathetic"
        ' FontSize is already at most 13 here, so the result lies in 8..13 and the label font lies
        ' in 6.4..10.4 pt.
        If FontSize > 14 Then FontSize = 14
        If FontSize < 8 Then FontSize = 8
        textFontSecondLabel = New Font("Arial", FontSize * 0.8F, FontStyle.Bold)
        ' Holds the text width despite its name; it is used to right-align the label against the
        ' grid's right edge.
        textHeight = gr.MeasureString(LFLabel, textFontSecondLabel).Width
        gr.DrawString(LFLabel, textFontSecondLabel, _
                      textBrush1, ValueToX(12) - textHeight - 2, 2)

        '------------------------------------------------
        '   Right - HF label
        '------------------------------------------------
        LFLabel = "HF - Parasympathetic"
        textHeight = gr.MeasureString(LFLabel, textFontSecondLabel).Width
        ' After a -90° rotation, world point (a, b) appears at device (b, -a). The label therefore
        ' starts at x = wpix-15, y = top+width+2 and reads upward, ending 2 px below the top
        ' border.
        gr.RotateTransform(-90)
        gr.DrawString(LFLabel, textFontSecondLabel, _
                      textBrush1, -ValueToY(12) - textHeight - 2, wpix - 15)
        ' Restores plain coordinates; without it the marker and the info rectangle would be drawn
        ' rotated.
        gr.ResetTransform()


        '------------------------------------------------
        Dim rad As Single = Y2 / 28
        Dim dia As Single = rad * 2
        '------------------------------------------------
        '   Estimation of HF and LF markers
        '------------------------------------------------
        Dim Xpos As Single = ValueToX(LFlog)
        Dim Ypos As Single = ValueToY(HFlog)
        gr.FillEllipse(MarkerBrush, Xpos - rad, Ypos - rad, dia, dia)
        gr.DrawEllipse(MarkerPen, Xpos - rad, Ypos - rad, dia, dia)

        '------------------------------------------------
        '   Fill InfoText Rectangle, if not empty
        '------------------------------------------------
        If InfoTextRectangle.Width > 0 Then
            ' The alpha of 100 keeps the grid visible through the highlight.
            Using infoBrush As New SolidBrush(Color.FromArgb(100, 100, 255, 100))
                gr.FillRectangle(infoBrush, InfoTextRectangle)
            End Using
        End If
        ' The per-call fonts and the Graphics are released here because each Update call creates
        ' them anew.
        textFontSmall.Dispose()
        textFontMainLabel.Dispose()
        textFontSecondLabel.Dispose()
        gr.Dispose()

        ' The drawing went into the bitmap itself, so the control must be invalidated to repaint
        ' it.
        pbox.Invalidate()
    End Sub

    ' -----------------------------------------------------
    '             Get Results
    ' -----------------------------------------------------
    Friend Function GetResults() As String
        Dim ris As String = ""

        ' The full report is produced only when both LFpower and HFpower are real and nonzero;
        ' otherwise a single message is returned.
        If Double.IsNaN(LFpower) Or Double.IsNaN(HFpower) Or _
            LFpower = 0 Or HFpower = 0 Then
            ris += "Invalid data"
        Else
            ris += "VLF power " + NumToString3(VLFpower) + vbCrLf
            ris += "LF  power " + NumToString3(LFpower) + vbCrLf
            ris += "HF  power " + NumToString3(HFpower) + vbCrLf
            ris += "VLF peak  " + NumToString3(VLFpeak) + vbCrLf
            ris += "LF  peak  " + NumToString3(LFpeak) + vbCrLf
            ris += "HF  peak  " + NumToString3(HFpeak) + vbCrLf
            ris += "LF  log   " + NumToString3(LFlog) + vbCrLf
            ris += "HF  log   " + NumToString3(HFlog) + vbCrLf
            ris += "LF/HF     " + NumToString3(LFHFratio)
        End If

        Return ris

    End Function

    ' -----------------------------------------------------
    '   Convert a variable to string with 3 chars
    ' -----------------------------------------------------
    Private Function NumToString3(ByVal n As Single) As String
        ' Keeps the text short: 12.345 gives "12.3" and 3.456 gives "3.46"; negative values always
        ' take the two-decimal branch.
        If n >= 10 Then
            Return n.ToString("0.0", GCI)
        Else
            Return n.ToString("0.00", GCI)
        End If
    End Function

End Class
