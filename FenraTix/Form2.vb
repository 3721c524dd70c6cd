''' <summary>
''' HRV window: the Poincare graph and the SNS/PSNS balance of ArrayRR, each with its results,
''' redrawn every second while shown. Dragging or turning the wheel over either graph moves or
''' zooms the bpm range (MinBpmScale..MaxBpmScale) that both graphs use; a click on a Poincare
''' point shows its beat in Form1's ECG.
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form

    Friend Poincare As New GraphPoincare
    Friend Balance As New SNS_PSNS_Balance
    Friend WithEvents pbox_Poincare As New PictureBox With {.Dock = DockStyle.Fill}
    Friend WithEvents pbox_Balance As New PictureBox With {.Dock = DockStyle.Fill}
    Friend lbl_Poincare As New Label With {.Dock = DockStyle.Fill, .Font = New Font("Lucida Console", 9)}
    Friend lbl_Balance As New Label With {.Dock = DockStyle.Fill, .Font = New Font("Lucida Console", 9)}
    Private WithEvents Timer1 As New Timer With {.Interval = 1000, .Enabled = True}
    Private oldX As Integer
    Private downPoint As Point

    Public Sub New()
        Text = "HRV - SNS PSNS"
        ClientSize = New Size(1000, 660)
        Dim table As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2}
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        table.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        table.RowStyles.Add(New RowStyle(SizeType.Absolute, 170))
        table.Controls.Add(pbox_Poincare, 0, 0)
        table.Controls.Add(pbox_Balance, 1, 0)
        table.Controls.Add(lbl_Poincare, 0, 1)
        table.Controls.Add(lbl_Balance, 1, 1)
        Controls.Add(table)
        SetColors(False)
    End Sub

    ''' <summary>
    ''' Dark or light colours for both graphs, as Form1's btn_DarkColors sets them.
    ''' </summary>
    Friend Sub SetColors(ByVal darkColors As Boolean)
        Poincare.SetColors(darkColors)
        Balance.SetColors(darkColors)
        UpdateGraphs()
    End Sub

    Friend Sub UpdateGraphs()
        If Not Visible Then Return
        UpdateFrequencyDomain()
        Poincare.Update(pbox_Poincare, 0)
        Balance.Update(pbox_Balance)
        lbl_Poincare.Text = Poincare.GetResults()
        lbl_Balance.Text = Balance.GetResults()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        UpdateGraphs()
    End Sub

    Private Sub Form2_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown, Me.Resize
        UpdateGraphs()
    End Sub

    Private Sub Form2_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Timer1.Dispose()
    End Sub

    Private Sub Graphs_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbox_Poincare.MouseDown, pbox_Balance.MouseDown
        oldX = e.X
        downPoint = e.Location
    End Sub

    ''' <summary>
    ''' A left click that did not drag, on or beside a point of the Poincare graph, shows that
    ''' point's beat in the middle of Form1's ECG; away from every point it changes nothing.
    ''' </summary>
    Private Sub pbox_Poincare_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbox_Poincare.MouseClick
        If e.Button <> MouseButtons.Left Or e.Location <> downPoint Then Return
        Poincare.ClickX = e.X
        Poincare.ClickY = e.Y
        Poincare.ClickDistance = 6
        Poincare.ClickArrayIndex = -1
        Poincare.Update(pbox_Poincare, 0)
        Poincare.ClickX = -1
        If Poincare.ClickArrayIndex < 0 Then Return
        DeltaTime = (ArrayPulses.Length - ArrayRR.Indexes(Poincare.ClickArrayIndex)) * 2 - EcgGraph.GetWindowLength_Seconds * 500
        LimitDeltaTime()
        RefreshNeeded = True
    End Sub

    Private Sub Graphs_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles pbox_Poincare.MouseMove, pbox_Balance.MouseMove
        If e.Button <> MouseButtons.Left Then Return
        If sender Is pbox_Poincare Then
            Poincare.BmpLimits_Translate(e.X - oldX)
        Else
            Balance.BmpLimits_Translate(e.X - oldX)
        End If
        oldX = e.X
        UpdateGraphs()
    End Sub

    Private Sub Form2_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseWheel
        Dim p As Point
        If CursorInsideControl(pbox_Poincare) Then
            p = pbox_Poincare.PointToClient(MousePosition)
            Poincare.BmpLimits_Zoom(p.X, p.Y, e.Delta)
        ElseIf CursorInsideControl(pbox_Balance) Then
            p = pbox_Balance.PointToClient(MousePosition)
            Balance.BmpLimits_Zoom(p.X, p.Y, e.Delta)
        Else
            Return
        End If
        UpdateGraphs()
    End Sub

End Class
