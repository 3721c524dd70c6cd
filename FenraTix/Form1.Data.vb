Partial Public Class Form1

    ' ----------------------------------------------------------
    '   Data file, RR file, image, print, user data and help
    ' ----------------------------------------------------------

    ''' <summary>
    ''' The user data text, edited with btn_EditUserData: one line for each UserDataKeywords entry,
    ''' starting with the keyword. "" until it is first edited or loaded.
    ''' </summary>
    Friend UserData As String = ""

    ''' <summary>
    ''' First line of a data file. The blocks follow it, each a line "Name count" and count lines.
    ''' </summary>
    Private Const DataFileHeader As String = "FenraTix data"

    Private Const DataFilter As String = "FenraTix data (*.txt)|*.txt|All files (*.*)|*.*"

    Friend Const HelpText As String =
        "FenraTix - heart rate and HRV monitor" & vbCrLf & vbCrLf &
        "Run: starts and stops the acquisition from the input chosen with the IN button" & vbCrLf &
        "(ArduHAL, HAL, Simulator or File). The OUT button sends a pulse to Theremin on each beat." & vbCrLf &
        "Trigger: holds the newest beat in place. Sound: beep on each beat, volume 0 to 5." & vbCrLf &
        "Load data / Save data: the whole recording with user ID, user data and annotations." & vbCrLf &
        "Save RR file: the RR intervals in ms, one a line. Save image: this window as PNG." & vbCrLf &
        "Print: prints this window or shows its preview." & vbCrLf & vbCrLf &
        "While stopped, drag the graphs to browse the recording; click a beat to select it and" & vbCrLf &
        "click inside the box to delete it (Ctrl extends the selection, right click for more)." & vbCrLf &
        "Read barcode: scan the user ID, Enter ends. Edit user data: one line for each keyword." & vbCrLf &
        "HRV SNS PSNS and Frequency domain open the HRV windows."

    Private Sub btn_SaveData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_SaveData.Click
        Using dlg As New SaveFileDialog With {.Filter = DataFilter}
            If dlg.ShowDialog(Me) = DialogResult.OK Then SaveData(dlg.FileName)
        End Using
    End Sub

    Private Sub btn_LoadData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_LoadData.Click
        Using dlg As New OpenFileDialog With {.Filter = DataFilter}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            If Not LoadData(dlg.FileName) Then MessageBox.Show(Me, "Not a FenraTix data file: " & dlg.FileName, "Load data")
        End Using
    End Sub

    Private Sub btn_SaveRRfile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_SaveRRfile.Click
        Using dlg As New SaveFileDialog With {.Filter = "RR file (*.txt)|*.txt|All files (*.*)|*.*"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then SaveRRfile(dlg.FileName)
        End Using
    End Sub

    Private Sub btn_SaveImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_SaveImage.Click
        Dim path As String
        Using dlg As New SaveFileDialog With {.Filter = "PNG image (*.png)|*.png"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            path = dlg.FileName
        End Using
        ' The dialog leaves the screen before the window is taken from it.
        Application.DoEvents()
        SaveImage(path)
    End Sub

    ''' <summary>
    ''' Shows the print window; its Load takes the form to print from Owner.
    ''' </summary>
    Private Sub btn_Print_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Print.Click
        Dim frm As New Form_Print
        frm.Show(Me)
    End Sub

    Private Sub btn_Help_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Help.Click
        MessageBox.Show(Me, HelpText, "FenraTix help")
    End Sub

    ''' <summary>
    ''' Writes the whole recording: user ID, user data, annotation text and every sample.
    ''' </summary>
    Friend Sub SaveData(ByVal path As String)
        Dim lines As New List(Of String) From {DataFileHeader}
        AddBlock(lines, "UserID", {txt_UserID.Text})
        AddBlock(lines, "UserData", SplitLines(UserData))
        AddBlock(lines, "UserText", SplitLines(txt_UserText.Text))
        Dim samples(ArrayPulses.Length - 1) As String
        For i As Integer = 0 To ArrayPulses.Length - 1
            samples(i) = ArrayPulses.GetValue(i).ToString("R", GCI)
        Next
        AddBlock(lines, "Samples", samples)
        IO.File.WriteAllLines(path, lines)
    End Sub

    ''' <summary>
    ''' Reads a file written by SaveData and shows it as the stopped recording, with the RR list
    ''' found again in its samples. A file that does not read as a whole is refused (False) and
    ''' the recording shown stays as it was.
    ''' </summary>
    Friend Function LoadData(ByVal path As String) As Boolean
        Dim pulses As New Data_Array
        Dim id(), data(), text() As String
        Try
            Dim lines() As String = IO.File.ReadAllLines(path)
            If lines(0) <> DataFileHeader Then Return False
            Dim pos As Integer = 1
            id = ReadBlock(lines, pos, "UserID")
            data = ReadBlock(lines, pos, "UserData")
            text = ReadBlock(lines, pos, "UserText")
            For Each v As String In ReadBlock(lines, pos, "Samples")
                pulses.AddValue(Single.Parse(v, GCI))
            Next
            If id.Length <> 1 Or pos <> lines.Length Then Return False
        Catch
            Return False
        End Try

        btn_Run.Checked = False
        RunStartStop()
        ArrayPulses = pulses
        txt_UserID.Text = id(0)
        UserData = String.Join(vbCrLf, data)
        txt_UserText.Text = String.Join(vbCrLf, text)
        FindBeats()
        DeltaTime = 0
        RefreshNeeded = True
        Return True
    End Function

    Private Shared Sub AddBlock(ByVal lines As List(Of String), ByVal name As String, ByVal block() As String)
        lines.Add(name & " " & block.Length.ToString)
        lines.AddRange(block)
    End Sub

    ''' <summary>
    ''' Reads the block that starts at pos, which must be the named one, and moves pos past it.
    ''' </summary>
    Private Shared Function ReadBlock(ByVal lines() As String, ByRef pos As Integer, ByVal name As String) As String()
        If Not lines(pos).StartsWith(name & " ") Then Throw New FormatException(name)
        Dim count As Integer = Integer.Parse(lines(pos).Substring(name.Length + 1), GCI)
        Dim block(count - 1) As String
        Array.Copy(lines, pos + 1, block, 0, count)
        pos += count + 1
        Return block
    End Function

    Private Shared Function SplitLines(ByVal text As String) As String()
        If text = "" Then Return New String() {}
        Return text.Replace(vbCr, "").Split(CChar(vbLf))
    End Function

    ''' <summary>
    ''' Writes the RR intervals in ms, one a line.
    ''' </summary>
    Friend Sub SaveRRfile(ByVal path As String)
        Dim lines(ArrayRR.Length - 1) As String
        For i As Integer = 0 To ArrayRR.Length - 1
            lines(i) = ArrayRR.Values(i).ToString(GCI)
        Next
        IO.File.WriteAllLines(path, lines)
    End Sub

    ''' <summary>
    ''' Saves the inside of this window, as shown on the screen, as a PNG image. (DrawToBitmap
    ''' leaves out the controls under Mono.)
    ''' </summary>
    Friend Sub SaveImage(ByVal path As String)
        Refresh()
        Using bmp As New Bitmap(ClientSize.Width, ClientSize.Height), g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(PointToScreen(Point.Empty), Point.Empty, ClientSize)
            bmp.Save(path, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ' ----------------------------------------------------------
    '                     User ID and data
    ' ----------------------------------------------------------

    ''' <summary>
    ''' Readies txt_UserID for a keyboard-wedge scanner: it types the code and ends it with Enter.
    ''' </summary>
    Private Sub btn_ReadBarcode_ClickButtonArea(ByVal Sender As Object, ByVal e As EventArgs) Handles btn_ReadBarcode.ClickButtonArea
        txt_UserID.Clear()
        txt_UserID.Focus()
    End Sub

    Private Sub txt_UserID_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txt_UserID.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.SuppressKeyPress = True
        SelectNextControl(txt_UserID, True, True, True, True)
    End Sub

    Private Sub btn_EditUserData_ClickButtonArea(ByVal Sender As Object, ByVal e As EventArgs) Handles btn_EditUserData.ClickButtonArea
        If UserData = "" Then UserData = String.Join(vbCrLf, UserDataKeywords)
        Dim box As New TextBox With {.Multiline = True, .AcceptsReturn = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill, .Text = UserData}
        Using frm As New Form With {.Text = "User data " & txt_UserID.Text, .Size = New Size(360, 320), .StartPosition = FormStartPosition.CenterParent}
            frm.Controls.Add(box)
            frm.Controls.Add(New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK})
            AddHandler frm.Shown, Sub() box.Select(0, 0)
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        End Using
        If SetUserData(box.Text) <> "" Then
            MessageBox.Show(Me, "These lines fit no keyword:" & vbCrLf & UserDataLinesWithErrors, "User data")
        End If
    End Sub

    ''' <summary>
    ''' Keeps the user data text and returns its lines that fit no keyword (UserDataLinesWithErrors).
    ''' The keywords are looked for in their order from UserDataKeywordsIndex on, so each separator
    ''' is told apart by its position; the lines after " Testo libero", up to the next keyword, are
    ''' free text.
    ''' </summary>
    Friend Function SetUserData(ByVal text As String) As String
        UserData = text
        UserDataLinesWithErrors = ""
        UserDataKeywordsIndex = 0
        Dim freeText As Boolean = False
        For Each line As String In SplitLines(text)
            Dim i As Integer = UserDataKeywordsIndex
            While i < UserDataKeywords.Length AndAlso Not line.StartsWith(UserDataKeywords(i))
                i += 1
            End While
            If i < UserDataKeywords.Length Then
                UserDataKeywordsIndex = i + 1
                freeText = UserDataKeywords(i) = " Testo libero"
            ElseIf Not freeText And line.Trim <> "" Then
                UserDataLinesWithErrors &= line & vbCrLf
            End If
        Next
        Return UserDataLinesWithErrors
    End Function

End Class
