Imports FenraTix
Imports FenraTix.Program

''' <summary>
''' Through Form1: data file, RR file, image, print, user ID and data, annotations, help.
''' </summary>
Public Class DataTests
    Implements IDisposable

    ''' <summary>
    ''' One folder in the temp directory holds the files of all the tests. Each test overwrites what
    ''' it needs.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "DataTests")
    Private Form As Form1

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' The ini path is set and the file written before the default Form1 is taken. That way any
        ' settings read while the form loads come from this file.
        IniFileName = Path.Combine(Dir, "DataTests.ini")
        File.WriteAllLines(IniFileName, {"InputAppsType=3", "SlotSigOut=-1"})
        Running = False
        Form = FenraTix.My.MyProject.Forms.Form1
        Form.Show()
        ' Lets pending window messages, such as load and layout, run before a test uses the form.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the shown default instance disposes it, so the next test's constructor gets a
        ' new Form1 from My.Forms.
        Form.Close()
    End Sub

    ''' <summary> n samples with a beat every 400 (800 ms), and its RR list. </summary>
    Private Sub Record(ByVal n As Integer)
        ArrayPulses = New Data_Array
        For i As Integer = 0 To n - 1
            ' The first 20 samples of every 400 are high, so beats start at 0, 400, 800 and so on.
            ' At 800 ms per 400 samples, each sample stands for 2 ms.
            ArrayPulses.AddValue(If(i Mod 400 < 20, 900.5F, 400))
        Next
        ' The assertions expect FindBeats to fill ArrayRR from ArrayPulses.
        Form.FindBeats()
    End Sub

    <Fact>
    Public Sub SaveLoadData_RoundTrip_MalformedFileRefused()
        Dim file1 As String = Path.Combine(Dir, "rec.txt")
        ' 4000 samples give pulses at 0 to 3600. The test expects 8 intervals ending at index
        ' 3600, which means nine beats from 400 to 3600.
        Record(4000)
        Form.txt_UserID.Text = "ID-7"
        Form.SetUserData("Nome: Anna" & vbCrLf & " Testo libero" & vbCrLf & "ok")
        Form.txt_UserText.Text = "first" & vbCrLf & "second"
        Form.SaveData(file1)
        Dim saved() As Single = Values(ArrayPulses)

        ' A shorter recording, emptied fields and a started run are all put in place. LoadData
        ' must then replace every one of them and leave Running False.
        Record(1200)
        Form.txt_UserID.Text = ""
        Form.txt_UserText.Text = ""
        Form.UserData = ""
        Form.btn_Run.Checked = True
        Form.RunStartStop()
        Assert.True(Form.LoadData(file1))
        Assert.False(Running)
        Assert.Equal(saved, Values(ArrayPulses))
        Assert.Equal("ID-7", Form.txt_UserID.Text)
        Assert.Equal("Nome: Anna" & vbCrLf & " Testo libero" & vbCrLf & "ok", Form.UserData)
        Assert.Equal("first" & vbCrLf & "second", Form.txt_UserText.Text)
        Assert.Equal(8, ArrayRR.Length)
        Assert.Equal(800.0F, ArrayRR.Values(0))
        Assert.Equal(3600, ArrayRR.Indexes(7))

        ' Cut short, a wrong header, a sample that is no number, a missing file: all refused
        Dim lines() As String = File.ReadAllLines(file1)
        ' The reference is kept so that, after the refused loads, ArrayPulses can be checked to be
        ' the same object and not merely equal values.
        Dim loaded As Data_Array = ArrayPulses
        Dim bad As String = Path.Combine(Dir, "bad.txt")
        ' The three bad files are: the last line dropped, the first line (the header) dropped, and
        ' every "400" sample line replaced by "x".
        For Each content As String() In {lines.Take(lines.Length - 1).ToArray(), lines.Skip(1).ToArray(),
                                         lines.Select(Function(l) If(l = "400", "x", l)).ToArray()}
            File.WriteAllLines(bad, content)
            Assert.False(Form.LoadData(bad))
        Next
        Assert.False(Form.LoadData(Path.Combine(Dir, "none.txt")))
        Assert.Same(loaded, ArrayPulses)
        Assert.Equal(saved, Values(ArrayPulses))
        Assert.Equal("ID-7", Form.txt_UserID.Text)
        Assert.Equal(8, ArrayRR.Length)
    End Sub

    <Fact>
    Public Sub SaveRRfile_IntervalsInMsOneALine()
        ' 1700 samples hold beats at 400, 800, 1200 and 1600. That makes three intervals of 800
        ' ms, written as whole numbers.
        Record(1700)
        Dim file1 As String = Path.Combine(Dir, "rr.txt")
        Form.SaveRRfile(file1)
        Assert.Equal({"800", "800", "800"}, File.ReadAllLines(file1))
    End Sub

    <Fact>
    Public Sub SaveImage_WindowAsPng()
        Record(4000)
        ' The graph is drawn first, so the saved window has a trace and not only a blank box.
        EcgGraph.Update(Form.pbox_GraphEcg)
        Dim file1 As String = Path.Combine(Dir, "win.png")
        Form.SaveImage(file1)
        Using bmp As New Bitmap(file1)
            Assert.Equal(Form.ClientSize, bmp.Size)
        End Using
        Assert.True(Colours(file1) > 20)
    End Sub

    ''' <summary> The colours of an image on a 7 pixel grid: a blank one has one or two. </summary>
    Private Shared Function Colours(ByVal file1 As String) As Integer
        ' ARGB values sampled every 7 pixels. More than 20 distinct ones show that something was
        ' drawn.
        Dim found As New Collections.Generic.HashSet(Of Integer)
        Using bmp As New Bitmap(file1)
            For x As Integer = 0 To bmp.Width - 1 Step 7
                For y As Integer = 0 To bmp.Height - 1 Step 7
                    found.Add(bmp.GetPixel(x, y).ToArgb())
                Next
            Next
        End Using
        Return found.Count
    End Function

    <Fact>
    Public Sub Print_PageShowsTheWindow_PaperKeptInIni()
        Record(4000)
        ' Set before the print form opens, so its paper combo box is expected to show this value.
        SelectedPaperSize = "A5 Landscape"
        Form.btn_Print.PerformClick()
        Application.DoEvents()
        Dim p As Form_Print = Application.OpenForms.OfType(Of Form_Print)().Single()
        Assert.Same(Form, p.Owner)
        Assert.False(Form.Enabled)
        Assert.Equal("A5 Landscape", p.Controls.Find("cmb_PaperSize", True)(0).Text)
        ' PRINT, keeping in a file the page that it sends to the printer
        Dim doc As Printing.PrintDocument = CType(GetType(Form_Print).GetField("_PrintDocument1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p), Printing.PrintDocument)
        Dim file1 As String = Path.Combine(Dir, "page.ps")
        File.Delete(file1)
        ' Printing to a file needs no printer and leaves the page on disk for the check below.
        doc.PrinterSettings.PrintToFile = True
        doc.PrinterSettings.PrintFileName = file1
        ClickButton(p.btn_Print)
        Assert.True(Form.Enabled)
        Assert.Contains("SelectedPaperSize=A5 Landscape", File.ReadAllLines(IniFileName))
        ' The page as the printer would render it (Ghostscript, which the PDF printer uses too)
        Dim png As String = Path.ChangeExtension(file1, "png")
        ' Ghostscript renders the page at 30 dpi to a PNG. WaitForExit makes sure the file exists
        ' before it is read.
        Process.Start("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=png16m -r30 -sOutputFile=" & png & " " & file1).WaitForExit()
        Assert.True(Colours(png) > 20)
    End Sub

    <Fact>
    Public Sub ReadBarcode_EditUserData_LinesThatFitNoKeyword()
        Form.txt_UserID.Text = "old"
        ' Reading a barcode is expected to clear the ID and put the focus in its box.
        ClickButton(Form.btn_ReadBarcode)
        Assert.Equal("", Form.txt_UserID.Text)
        Assert.Same(Form.txt_UserID, Form.ActiveControl)
        Dim enter As New KeyEventArgs(Keys.Enter)
        ' Enter is passed through Invoke. The key press must be suppressed and the focus moved on.
        Invoke(Form.txt_UserID, "OnKeyDown", enter)
        Assert.True(enter.SuppressKeyPress)
        Assert.NotSame(Form.txt_UserID, Form.ActiveControl)

        Dim sep As String = "---------------------"
        ' The template itself, values after keywords, free text after " Testo libero"
        Assert.Equal("", Form.SetUserData(String.Join(vbCrLf, {sep, "Nome: A", "Cognome: B", "Nascita: 1970", sep, " Testo libero", "any", "Nome again", sep})))
        ' A line of no keyword, a keyword out of order, text after the last separator
        Assert.Equal("Peso 70" & vbCrLf & "Nome: C" & vbCrLf & "after" & vbCrLf,
                     Form.SetUserData(String.Join(vbCrLf, {sep, "Nascita: 1970", "Peso 70", "Nome: C", sep, " Testo libero", sep, "after"})))
    End Sub

    <Fact>
    Public Sub UserIDAndAnnotations_KeptInIniOnExit()
        Form.txt_UserID.Text = "ID=9"
        ' An "=" sign, a "%" sign, leading spaces and a line break must all survive saving and
        ' loading the ini file.
        Form.txt_UserText.Text = "a = 100%" & vbCrLf & "  b"
        Save_INI()
        Form.txt_UserID.Text = ""
        Form.txt_UserText.Text = ""
        Load_INI()
        Assert.Equal("ID=9", Form.txt_UserID.Text)
        Assert.Equal("a = 100%" & vbCrLf & "  b", Form.txt_UserText.Text)
    End Sub

    <Fact>
    Public Sub Help_NamesEachButton()
        ' The help box is modal: a timer reads its text (Mono's msgbox_text) and closes it
        Dim shown As String = Nothing
        ' PerformClick blocks while the modal help box is open. The timer ticks inside the box's
        ' message loop, finds the box by its title, reads Mono's private text field and closes it.
        ' After that PerformClick returns.
        Dim timer1 As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler timer1.Tick, Sub()
                                    Dim box As Form = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Text = "FenraTix help")
                                    If box Is Nothing Then Return
                                    timer1.Stop()
                                    shown = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                    box.Close()
                                End Sub
        Form.btn_Help.PerformClick()
        timer1.Dispose()
        ' Every button caption listed must appear somewhere in the help text.
        For Each t As String In {Form.btn_LoadData.Text, Form.btn_SaveData.Text, Form.btn_SaveRRfile.Text, Form.btn_SaveImage.Text,
                                 Form.btn_Print.Text, Form.btn_ReadBarcode.Text, Form.btn_EditUserData.Text}
            Assert.Contains(t, shown)
        Next
    End Sub

End Class
