' Captures an image of the window that owns this dialog and prints it, or shows it in a print
' preview, scaled to the width of the chosen printer's page. Loading disables and dims the main
' forms, fills the printer list and restores the saved printer and paper names; closing stores the
' combo choices again and enables the forms. Both buttons run CreateFormImage, which applies the
' settings, hooks PrintPage and takes the snapshot into bmp1 before printing starts. PrintPage
' then resizes bmp1 through BmpResize_AllParams and draws it as a single page.
Imports System
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D


Public Class Form_Print
    Private WithEvents PrintPreviewDialog1 As New System.Windows.Forms.PrintPreviewDialog
    Private WithEvents PrintDocument1 As New System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Window whose image is printed, taken from this dialog's Owner on load, so the caller must
    ''' set the owner before showing this form.
    ''' </summary>
    Private OwnerForm As Form
    ''' <summary>
    ''' Snapshot drawn by PrintPage, filled by CreateFormImage and disposed on closing.
    ''' </summary>
    Private bmp1 As Bitmap
    ''' <summary>
    ''' Chooses which set of size rules PrintPage applies.
    ''' </summary>
    Private PrintPreview As Boolean

    Private Sub Form_Print_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Opens 10 pixels below and to the right of the pointer.
        Me.Left = MousePosition.X + 10
        Me.Top = MousePosition.Y + 10

        ' The sender is this form itself, so this reads its own Owner.
        OwnerForm = CType(sender, Form).Owner
        EnableDisableApplication(False)
        GetInstalledPrinters()

        cmb_Printer.Text = SelectedPrinter
        cmb_PaperSize.SelectedIndex = 0
        cmb_PaperSize.Text = SelectedPaperSize
    End Sub

    Private Sub Form_Print_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The combo choices are copied into SelectedPrinter and SelectedPaperSize before Save_INI
        ' runs, and only then are the main forms enabled again.
        SetPrinterSettings()
        Save_INI()
        EnableDisableApplication(True)
        ' The snapshot is only needed while this window prints or previews.
        If bmp1 IsNot Nothing Then bmp1.Dispose()
    End Sub

    Private Sub EnableDisableApplication(ByVal Enable As Boolean)
        Form1.Enabled = Enable
        Form2.Enabled = Enable
        Form3.Enabled = Enable
        ' A value of 1 restores full opacity, while 0.8 dims the three forms for as long as this
        ' dialog is open.
        Dim f As Single = If(Enable = True, 1, 0.8)
        Form1.Opacity = f
        Form2.Opacity = f
        Form3.Opacity = f
    End Sub

    Private Sub cmb_Printer_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Printer.DropDownClosed
        ' Each new choice is applied and saved at once, not only on closing.
        SetPrinterSettings()
        Save_INI()
    End Sub

    Private Sub cmb_PaperSize_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_PaperSize.DropDownClosed
        SetPrinterSettings()
        Save_INI()
    End Sub


    Private Sub btn_Print_ClickButtonArea(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btn_Print.ClickButtonArea
        PrintPreview = False
        CreateFormImage(OwnerForm)
        ' Print raises PrintPage, which needs the bmp1 set by the line above; closing afterwards
        ' saves the settings.
        PrintDocument1.Print()
        Me.Close()
    End Sub

    Private Sub btn_PrintPreview_ClickButtonArea(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btn_PrintPreview.ClickButtonArea
        PrintPreview = True
        CreateFormImage(OwnerForm)
        PrintPreviewDialog1.Document = PrintDocument1
        PrintPreviewDialog1.WindowState = FormWindowState.Maximized
        ' Only the page is shown: the toolbar is hidden (its index differs between .NET and Mono).
        For Each c As Control In PrintPreviewDialog1.Controls : c.Visible = TypeOf c Is PrintPreviewControl : Next
        ' The preview is modal, so this dialog closes only after the preview window does.
        PrintPreviewDialog1.ShowDialog()
        Me.Close()
    End Sub

    Private Sub GetInstalledPrinters()
        cmb_Printer.Items.Clear()
        For Each printer As String In PrinterSettings.InstalledPrinters
            cmb_Printer.Items.Add(printer)
        Next
        ' A placeholder keeps the list non-empty so that index 0 can be selected.
        If cmb_Printer.Items.Count = 0 Then
            cmb_Printer.Items.Add("No printers")
        End If
        cmb_Printer.SelectedIndex = 0
    End Sub

    Private Sub SetPaperSize(ByVal Name As String)
        For Each item As PaperSize In PrintDocument1.PrinterSettings.PaperSizes
            ' This is a prefix match and the loop never exits early, so when several names start
            ' with Name the last one wins; with no match the paper size stays as it was.
            If item.PaperName.StartsWith(Name) Then
                PrintDocument1.DefaultPageSettings.PaperSize = item
            End If
        Next
    End Sub

    Private Sub SetPrinterSettings()
        SelectedPrinter = cmb_Printer.Text
        SelectedPaperSize = cmb_PaperSize.Text

        PrintDocument1.PrinterSettings.PrinterName = SelectedPrinter

        SetPaperSize(SelectedPaperSize)

        ' Orientation comes from the paper entry's text: any entry containing "Landscape" turns
        ' the page sideways.
        If SelectedPaperSize.Contains("Landscape") Then
            PrintDocument1.DefaultPageSettings.Landscape = True
        Else
            PrintDocument1.DefaultPageSettings.Landscape = False
        End If

        ' Zero margins with OriginAtMargins off measure drawing from the page's corner; PrintPage
        ' adds its own 16-unit offset.
        PrintDocument1.DefaultPageSettings.Margins.Bottom = 0
        PrintDocument1.DefaultPageSettings.Margins.Left = 0
        PrintDocument1.DefaultPageSettings.Margins.Right = 0
        PrintDocument1.DefaultPageSettings.Margins.Top = 0
        PrintDocument1.OriginAtMargins = False
    End Sub

    Private Function GetFormImage(ByVal frm As Form) As Bitmap
        Dim Size As Size

        Size = frm.Size
        ' The bitmap has the form's outer size, so it also covers borders and the title bar.
        GetFormImage = New Bitmap(Size.Width, Size.Height)
        frm.DrawToBitmap(GetFormImage, New Rectangle(0, 0, Size.Width, Size.Height))
        ' Mono's DrawToBitmap draws the form alone, so its controls are drawn over it.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then DrawControls(frm, frm, GetFormImage)
    End Function

    Private Sub DrawControls(ByVal frm As Form, ByVal parent As Control, ByVal bmp As Bitmap)
        ' Back to front, each at its place on the screen relative to the form.
        For i As Integer = parent.Controls.Count - 1 To 0 Step -1
            Dim c As Control = parent.Controls(i)
            ' Hidden or zero-sized controls are skipped, along with their children, since a bitmap
            ' needs sides of at least 1.
            If Not c.Visible Or c.Width < 1 Or c.Height < 1 Then Continue For
            Using part As New Bitmap(c.Width, c.Height), g As Graphics = Graphics.FromImage(bmp)
                c.DrawToBitmap(part, New Rectangle(0, 0, c.Width, c.Height))
                Dim p As Point = c.PointToScreen(Point.Empty)
                ' Screen position minus the form's outer corner gives the place inside the
                ' snapshot; for example, a control at screen 310,220 in a form at 300,200 is drawn
                ' at 10,20.
                g.DrawImage(part, p.X - frm.Left, p.Y - frm.Top)
            End Using
            ' Children are drawn after their parent so that they land on top of it.
            DrawControls(frm, c, bmp)
        Next
    End Sub

    ''' <summary>
    ''' Captures only the client area of a RichTextBox into a new bitmap that the caller owns.
    ''' </summary>
    Private Function GetImage(ByVal rtb As RichTextBox) As Bitmap
        Dim Size As Size

        Size = rtb.ClientSize
        GetImage = New Bitmap(Size.Width, Size.Height)
        rtb.DrawToBitmap(GetImage, New Rectangle(0, 0, Size.Width, Size.Height))
    End Function

    Private Sub CreateFormImage(ByVal frm As Form)
        SetPrinterSettings()
        ' The form closes after each print or preview, so each instance adds this hook once.
        AddHandler PrintDocument1.PrintPage, AddressOf PrintPage
        bmp1 = GetFormImage(frm)
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Gives the printable area in the page's units.
        Dim b As RectangleF = e.Graphics.VisibleClipBounds
        ' Mono's printer Graphics has an empty clip: the page then gives the size.
        If b.IsEmpty Then b = e.PageBounds
        Dim w As Single
        Dim iw As Integer
        Dim h As Integer

        If PrintPreview = True Then
            If PrintDocument1.DefaultPageSettings.Landscape = True Then
                ' A landscape preview takes its width from the clip's height less 16.
                w = b.Height - 16
            Else
                ' In portrait, 16 units are left free on the left and 24 on the right, so a page
                ' 827 wide gives an image 787 wide.
                w = b.Width - 40
            End If

            ' Printers whose names contain PDF, OneNote, Microsoft XPS or Fax get a narrower
            ' image: 60 less in a landscape preview, 24 less in portrait.
            If PrinterRequiringMoreRightMargin(PrintDocument1.PrinterSettings.PrinterName) = True Then
                If PrintDocument1.DefaultPageSettings.Landscape = True Then
                    w = w - 60
                Else
                    w = w - 24
                End If
            End If

            iw = CInt(w)
            ' The height keeps the snapshot's ratio: an 800 by 600 snapshot at iw 787 gives
            ' 787*600/800 = 590.25, which is stored as 590.
            h = iw * bmp1.Height / bmp1.Width

            If PrintDocument1.DefaultPageSettings.Landscape = True Then
                ' In landscape the height follows the page's ratio instead of the image's, less 8.
                h = CInt(CSng(iw * b.Width / b.Height)) - 8
            End If

        Else
            w = b.Width - 40

            If PrinterRequiringMoreRightMargin(PrintDocument1.PrinterSettings.PrinterName) = True Then
                If PrintDocument1.DefaultPageSettings.Landscape = True Then
                    ' When printing rather than previewing, landscape takes off 40 instead of 60.
                    w = w - 40
                Else
                    w = w - 24
                End If
            End If

            iw = CInt(w)
            h = iw * bmp1.Height / bmp1.Width
            If PrintDocument1.DefaultPageSettings.Landscape = True Then
                ' Here the ratio is height over width, the reverse of the preview case.
                h = CInt(CSng(iw * b.Height / b.Width)) - 8
            End If
        End If

        ' Quality 7 selects the highest compositing, smoothing and interpolation settings for the
        ' scaling.
        Dim bmpResized As Bitmap = BmpResize_AllParams(bmp1, 0, 0, bmp1.Width, bmp1.Height, 0, 0, iw, h, 7)
        ' The image is drawn 16 units in from the page's top-left corner, the resized copy is then
        ' disposed, and only one page is printed.
        e.Graphics.DrawImage(bmpResized, 16, 16)
        bmpResized.Dispose()
        e.HasMorePages = False
    End Sub


    Private Function PrinterRequiringMoreRightMargin(ByVal PrinterName As String) As Boolean
        ' The match ignores case and looks for each word anywhere in the name, so "Microsoft Print
        ' to PDF" matches "PDF".
        Dim l() As String = New String() {"PDF", "OneNote", "Microsoft XPS", "Fax"}

        For Each item As String In l
            If PrinterName.ToLower.Contains(item.ToLower) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Scales the source rectangle sx,sy,sw,sh of bmp into the destination rectangle dx,dy,dw,dh of
    ''' a new bitmap, which the caller must dispose; a missing bmp returns Nothing.
    ''' </summary>
    Private Function BmpResize_AllParams(ByRef bmp As Bitmap, ByVal sx As Integer, ByVal sy As Integer, ByVal sw As Integer, ByVal sh As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal dw As Integer, ByVal dh As Integer, ByVal quality As Integer) As Bitmap
        Dim g As Graphics

        If bmp Is Nothing Then Return bmp
        BmpResize_AllParams = New Bitmap(sw + dw, sh + dh)
        g = Graphics.FromImage(BmpResize_AllParams)
        SetQuality(g, quality)
        Dim c As Rectangle
        c.X = dx
        c.Y = dy
        c.Width = dw
        c.Height = dh
        g.DrawImage(bmp, c, sx, sy, sw, sh, GraphicsUnit.Pixel)
        g.Dispose()
    End Function

    ''' <summary>
    ''' Levels 1 to 7 raise compositing, smoothing and interpolation quality step by step, and any
    ''' other value uses fast compositing with high-quality bilinear interpolation.
    ''' </summary>
    Private Sub SetQuality(ByVal g As Graphics, ByVal nQuality As Integer)
        Select Case nQuality
            Case 1
                ' ultra low.
                g.CompositingQuality = CompositingQuality.HighSpeed
                g.SmoothingMode = SmoothingMode.HighSpeed
                g.InterpolationMode = InterpolationMode.Low
            Case 2
                ' low quality.
                g.CompositingQuality = CompositingQuality.HighSpeed
                g.SmoothingMode = SmoothingMode.HighSpeed
                g.InterpolationMode = InterpolationMode.Bilinear
            Case 3
                ' medium quality.
                g.CompositingQuality = CompositingQuality.HighSpeed
                g.SmoothingMode = SmoothingMode.HighSpeed
                g.InterpolationMode = InterpolationMode.HighQualityBilinear
            Case 4
                ' good quality.
                g.CompositingQuality = CompositingQuality.HighSpeed
                g.SmoothingMode = SmoothingMode.HighSpeed
                g.InterpolationMode = InterpolationMode.Bicubic
            Case 5
                ' high quality
                g.CompositingQuality = CompositingQuality.HighQuality
                g.SmoothingMode = SmoothingMode.HighQuality
                g.InterpolationMode = InterpolationMode.Bicubic
            ' Same as level 5 except that it uses high-quality bilinear interpolation instead of
            ' bicubic.
            Case 6
                g.CompositingQuality = CompositingQuality.HighQuality
                g.SmoothingMode = SmoothingMode.HighQuality
                g.InterpolationMode = InterpolationMode.HighQualityBilinear
            Case 7
                g.CompositingQuality = CompositingQuality.HighQuality
                g.SmoothingMode = SmoothingMode.HighQuality
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
            Case Else
                g.CompositingQuality = CompositingQuality.HighSpeed
                g.SmoothingMode = SmoothingMode.HighSpeed
                g.InterpolationMode = InterpolationMode.HighQualityBilinear
        End Select
    End Sub
End Class
