''' <summary>
''' The program's shared state: the recording, the view, the BPM scale and the settings file.
''' The spectral values are in the other part of this module.
''' </summary>
Partial Module Program

    Friend Running As Boolean
    Friend SlotSigIn As Integer = 1
    ''' <summary>
    ''' Set when the graphs must be redrawn although no new data came in.
    ''' </summary>
    Friend RefreshNeeded As Boolean
    Friend MovingPaper As Boolean
    ''' <summary>
    ''' Set by the acquisition on a clearly premature beat; GraphEcg shows it and clears it.
    ''' </summary>
    Friend FlagRedCircle As Boolean

    ''' <summary>
    ''' The samples, 500 a second (2 ms each), 0 to 1000.
    ''' </summary>
    Friend ArrayPulses As New Data_Array
    ''' <summary>
    ''' Each RR interval in ms with the sample index of the beat that ends it.
    ''' </summary>
    Friend ArrayRR As New RR_Array
    ''' <summary>
    ''' How many ms the right edge of the view lies before the newest sample.
    ''' </summary>
    Friend DeltaTime As Single

    Friend Last_MS As Single
    Friend Last_BPM As Single
    Friend MinBpmScale As Single = 60
    Friend MaxBpmScale As Single = 100
    ' The bpm text of GraphEcg starts above 20; the scale boxes end at 300.
    Friend MinAbsoluteBpm As Single = 20
    Friend MaxAbsoluteBpm As Single = 300

    Friend GCI As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    ''' <summary>
    ''' The default printer until one is chosen in Form_Print ("" when none is installed).
    ''' </summary>
    Friend SelectedPrinter As String = New Printing.PrinterSettings().PrinterName
    Friend SelectedPaperSize As String = ""

    ''' <summary>
    ''' The ECG graph of Form1, also the view that LimitDeltaTime keeps inside the recording.
    ''' </summary>
    Friend EcgGraph As New GraphEcg
    Friend Sounds As New SoundPlayer

    ''' <summary>
    ''' Gives the picture box an image of its client size to draw into, unless it has one.
    ''' </summary>
    Friend Sub InitPictureboxImage(ByVal pbox As PictureBox)
        Dim w As Integer = pbox.ClientSize.Width
        Dim h As Integer = pbox.ClientSize.Height
        If w < 1 Or h < 1 Then Return
        If pbox.Image IsNot Nothing AndAlso pbox.Image.Width = w AndAlso pbox.Image.Height = h Then Return
        Dim old As Image = pbox.Image
        pbox.Image = New Bitmap(w, h)
        If old IsNot Nothing Then old.Dispose()
    End Sub

    ''' <summary>
    ''' A time in ms as hours:minutes:seconds.tenths, for example 3723450 as "1:02:03.4".
    ''' </summary>
    Friend Function MillisecToString(ByVal ms As Double) As String
        Dim t As TimeSpan = TimeSpan.FromMilliseconds(Math.Abs(ms))
        Return If(ms < 0, "-", "") & Math.Floor(t.TotalHours).ToString(GCI) & t.ToString("\:mm\:ss\.f", GCI)
    End Function

    Friend Function CursorInsideControl(ByVal c As Control) As Boolean
        Return c.ClientRectangle.Contains(c.PointToClient(Control.MousePosition))
    End Function

    ''' <summary>
    ''' Keeps the view inside the recording: DeltaTime from 0 (the newest sample at the right
    ''' edge) to the recording's length less one window.
    ''' </summary>
    Friend Sub LimitDeltaTime()
        Dim maxDelta As Single = ArrayPulses.Length * 2 - EcgGraph.GetWindowLength_Seconds * 1000
        If DeltaTime > maxDelta Then DeltaTime = maxDelta
        If DeltaTime < 0 Then DeltaTime = 0
    End Sub

#Region "INI"

    ''' <summary>
    ''' The settings file, Name=Value lines, FenraTix.ini next to the program.
    ''' </summary>
    Friend IniFileName As String = IO.Path.ChangeExtension(Reflection.Assembly.GetExecutingAssembly.Location, ".ini")

    ''' <summary>
    ''' Reads the settings into Form1 and the module; a missing file or name keeps the current
    ''' value. Helper paths are relative to the settings file's folder.
    ''' </summary>
    Friend Sub Load_INI()
        If Not IO.File.Exists(IniFileName) Then Return
        Dim ini As New Dictionary(Of String, String)
        For Each line As String In IO.File.ReadAllLines(IniFileName)
            Dim i As Integer = line.IndexOf("="c)
            If i > 0 Then ini(line.Substring(0, i).Trim) = line.Substring(i + 1).Trim
        Next
        Dim n As Func(Of String, Double, Double) = Function(name, value) If(ini.ContainsKey(name), Double.Parse(ini(name), GCI), value)
        Dim s As Func(Of String, String, String) = Function(name, value) If(ini.ContainsKey(name), ini(name), value)
        Dim dir As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(IniFileName))
        Dim p As Func(Of String, String, String) = Function(name, value) If(s(name, "") = "", value, IO.Path.GetFullPath(IO.Path.Combine(dir, s(name, ""))))

        With Form1
            If ini.ContainsKey("Left") Then .NormalPlacement = New Rectangle(CInt(n("Left", 0)), CInt(n("Top", 0)), CInt(n("Width", .Width)), CInt(n("Height", .Height)))
            If n("Maximized", 0) = 1 Then .WindowState = FormWindowState.Maximized
            .txt_SlotSigIn.NumericValue = n("SlotSigIn", .txt_SlotSigIn.NumericValue)
            .txt_SlotSigOut.NumericValue = n("SlotSigOut", .txt_SlotSigOut.NumericValue)
            .txt_PulseMillisec.NumericValue = n("PulseMillisec", .txt_PulseMillisec.NumericValue)
            .txt_MinBpmScale.NumericValue = n("MinBpmScale", .txt_MinBpmScale.NumericValue)
            .txt_MaxBpmScale.NumericValue = n("MaxBpmScale", .txt_MaxBpmScale.NumericValue)
            .txt_Smoothing.NumericValue = n("Smoothing", .txt_Smoothing.NumericValue)
            .InputAppsType = CInt(n("InputAppsType", .InputAppsType))
            .OutputAppsType = CInt(n("OutputAppsType", .OutputAppsType))
            .btn_DarkColors.Checked = n("DarkColors", If(.btn_DarkColors.Checked, 1, 0)) = 1
            .txt_UserID.Text = s("UserID", .txt_UserID.Text)
            .txt_UserText.Text = Uri.UnescapeDataString(s("UserText", Uri.EscapeDataString(.txt_UserText.Text)))
        End With
        MovingPaper = n("MovingPaper", If(MovingPaper, 1, 0)) = 1
        EcgGraph.EcgSpeed = CInt(n("EcgSpeed", EcgGraph.EcgSpeed))
        EcgGraph.TriggerEnabled = n("Trigger", If(EcgGraph.TriggerEnabled, 1, 0)) = 1
        Sounds.SoundVolume = CInt(n("SoundVolume", Sounds.SoundVolume))
        SelectedPrinter = s("SelectedPrinter", SelectedPrinter)
        SelectedPaperSize = s("SelectedPaperSize", SelectedPaperSize)

        ArduHAL_Path = p("ArduHAL", ArduHAL_Path)
        ArduHAL_Args = s("ArduHAL_Args", ArduHAL_Args)
        PribevelHAL_Path = p("PribevelHAL", PribevelHAL_Path)
        PribevelHAL_Args = s("PribevelHAL_Args", PribevelHAL_Args)
        Automation_Path = p("Automation", Automation_Path)
        Automation_Args = s("Automation_Args", Automation_Args)
        PribevelTheremin_Path = p("PribevelTheremin", PribevelTheremin_Path)
        PribevelTheremin_Args = s("PribevelTheremin_Args", PribevelTheremin_Args)
    End Sub

    ''' <summary>
    ''' Writes every setting that Load_INI reads.
    ''' </summary>
    Friend Sub Save_INI()
        Dim b01 As Func(Of Boolean, String) = Function(v) If(v, "1", "0")
        With Form1
            IO.File.WriteAllLines(IniFileName, {
                "Left=" & .NormalPlacement.X, "Top=" & .NormalPlacement.Y,
                "Width=" & .NormalPlacement.Width, "Height=" & .NormalPlacement.Height,
                "Maximized=" & b01(.WindowState = FormWindowState.Maximized),
                "SlotSigIn=" & .txt_SlotSigIn.NumericValue.ToString(GCI),
                "SlotSigOut=" & .txt_SlotSigOut.NumericValue.ToString(GCI),
                "PulseMillisec=" & .txt_PulseMillisec.NumericValue.ToString(GCI),
                "MinBpmScale=" & .txt_MinBpmScale.NumericValue.ToString(GCI),
                "MaxBpmScale=" & .txt_MaxBpmScale.NumericValue.ToString(GCI),
                "Smoothing=" & .txt_Smoothing.NumericValue.ToString(GCI),
                "InputAppsType=" & .InputAppsType, "OutputAppsType=" & .OutputAppsType,
                "DarkColors=" & b01(.btn_DarkColors.Checked),
                "MovingPaper=" & b01(MovingPaper),
                "EcgSpeed=" & EcgGraph.EcgSpeed,
                "Trigger=" & b01(EcgGraph.TriggerEnabled),
                "SoundVolume=" & Sounds.SoundVolume,
                "SelectedPrinter=" & SelectedPrinter, "SelectedPaperSize=" & SelectedPaperSize,
                "UserID=" & .txt_UserID.Text, "UserText=" & Uri.EscapeDataString(.txt_UserText.Text),
                "ArduHAL=" & ArduHAL_Path, "ArduHAL_Args=" & ArduHAL_Args,
                "PribevelHAL=" & PribevelHAL_Path, "PribevelHAL_Args=" & PribevelHAL_Args,
                "Automation=" & Automation_Path, "Automation_Args=" & Automation_Args,
                "PribevelTheremin=" & PribevelTheremin_Path, "PribevelTheremin_Args=" & PribevelTheremin_Args})
        End With
    End Sub

#End Region

End Module
