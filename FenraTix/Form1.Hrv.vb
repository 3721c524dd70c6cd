Partial Public Class Form1

    ' ----------------------------------------------------------
    '                HRV and frequency domain windows
    ' ----------------------------------------------------------

    Private Sub btn_HRV_Graphs_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btn_HRV_Graphs.ClickButtonArea
        Form2.Show()
        Form2.Activate()
        SetHrvColors()
    End Sub

    Private Sub btn_FrequencyDomain_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btn_FrequencyDomain.ClickButtonArea
        Form3.Show()
        Form3.Activate()
        SetHrvColors()
    End Sub

    ''' <summary>
    ''' Gives Form2 and Form3 the colours of btn_DarkColors, and redraws them if shown.
    ''' </summary>
    Friend Sub SetHrvColors()
        Form2.SetColors(btn_DarkColors.Checked)
        Form3.SetColors(btn_DarkColors.Checked)
    End Sub

End Class
