Partial Public Class Form1

    ''' <summary>
    ''' The settings file: "" means WeltaRo.ini next to the program. Lines are Name=Value.
    ''' </summary>
    Private Function INI_Path(ByVal file As String) As String
        If file <> "" Then Return file
        Return IO.Path.ChangeExtension(GetType(Form1).Assembly.Location, ".ini")
    End Function

    ''' <summary>
    ''' Reads the saved input device and window position; a missing file or name keeps the
    ''' current value.
    ''' </summary>
    Friend Sub Load_INI(ByVal file As String)
        file = INI_Path(file)
        If Not IO.File.Exists(file) Then Exit Sub
        Dim values As New Collections.Generic.Dictionary(Of String, Integer)
        For Each line As String In IO.File.ReadAllLines(file)
            Dim i As Integer = line.IndexOf("="c)
            Dim value As Integer
            If i > 0 AndAlso Integer.TryParse(line.Substring(i + 1), value) Then values(line.Substring(0, i).Trim) = value
        Next
        If values.ContainsKey("InputDeviceID") Then InputDeviceID = values("InputDeviceID")
        If values.ContainsKey("Left") And values.ContainsKey("Top") Then Location = New Point(values("Left"), values("Top"))
    End Sub

    ''' <summary>
    ''' Writes the input device and the window position.
    ''' </summary>
    Friend Sub Save_INI(ByVal file As String)
        IO.File.WriteAllLines(INI_Path(file), {
            "InputDeviceID=" & InputDeviceID.ToString,
            "Left=" & Location.X.ToString,
            "Top=" & Location.Y.ToString})
    End Sub

End Class
