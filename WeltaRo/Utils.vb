''' <summary>
''' Small helpers of the Midi Watcher: the window title and the device combo box.
''' </summary>
Module Utils

    ''' <summary>
    ''' The title followed by the program version, for example "Midi Watcher - V1.0".
    ''' </summary>
    Friend Function AppTitleAndVersion(ByVal title As String) As String
        With My.Application.Info.Version
            Return title & " - V" & .Major.ToString & "." & .Minor.ToString
        End With
    End Function

    ''' <summary>
    ''' Leaves the text as the one item of the combo box, selected.
    ''' </summary>
    Friend Sub Combo_Init(ByVal combo As ComboBox, ByVal text As String)
        combo.Items.Clear()
        combo.Items.Add(text)
        combo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Selects the first item shown as the text; with no such item the selection stays.
    ''' </summary>
    Friend Sub Combo_SetIndex_FromString(ByVal combo As ComboBox, ByVal text As String)
        For i As Integer = 0 To combo.Items.Count - 1
            If combo.GetItemText(combo.Items(i)) = text Then
                combo.SelectedIndex = i
                Exit Sub
            End If
        Next
    End Sub

End Module
