Imports System.Drawing.Drawing2D

Partial Public Class Form1
  Inherits System.Windows.Forms.Form

#Region "Declare variables"

  ' PanelHeight array contains panel lengths, element 0 is collapsed (24 pixels), higher elements contain panels with ever increasing height

#End Region

  Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
    InertialMovement()
  End Sub

  Private Sub UpdateFillBars()
    ' Slot values are scaled by 1/1000 before drawing, so a slot value of 500 is passed as 0.5.
    FillBar_Gradient(pbox_Signal1, Pribevel.Slots.ReadSlot_NoNan(Program.SlotSigIn) / 1000.0F)
    FillBar_Gradient(pbox_Signal2, Pribevel.Slots.ReadSlot_NoNan(Program.SlotSigIn + 1) / 1000.0F)
    FillBar_Simple(pbox_Signal3, Pribevel.Slots.ReadSlot_NoNan(Program.SlotSigIn + 2) / 1000.0F, Color3, Color.White)
  End Sub


  ' ChangeAppsType methods change application type of input and output applications
  Private Sub BtnInputApps_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles BtnInputApps.ClickButtonArea
    ' The form stays disabled while the run is stopped and the helper applications are switched.
    ' Flush handles queued messages before input is enabled again.
    Me.Enabled = False
    ' The Run button is unchecked before RunStartStop so the run is stopped before the input
    ' source changes.
    btn_Run.Checked = False
    RunStartStop()
    InputAppsType += 1
    OpenCloseInOutApplications()
    SendKeys.Flush()
    Me.Enabled = True
  End Sub
  Private Sub btn_OutputApps_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btn_OutputApps.ClickButtonArea
    OutputAppsType += 1
    OpenCloseInOutApplications()
  End Sub

  ' OpenCloseInOutApplications starts or stops applications
  Private Sub OpenCloseInOutApplications()
    ' The types are increased first and wrapped here, so input cycles 0 to 3 and output cycles 0
    ' to 1. For example, input 3 plus one becomes 0.
    If InputAppsType > 3 Then InputAppsType = 0
    If OutputAppsType > 1 Then OutputAppsType = 0

    ' Each input choice starts at most one helper and stops the other two. File mode stops all
    ' three.
    Select Case InputAppsType
      Case 0
        BtnInputApps.Text = ("IN from ArduHAL")
        OpenCloseApps.StartArduHAL()
        OpenCloseApps.StopPribevelHAL()
        OpenCloseApps.StopAutomation()
      Case 1
        BtnInputApps.Text = ("IN from HAL")
        OpenCloseApps.StopArduHAL()
        OpenCloseApps.StartPribevelHAL()
        OpenCloseApps.StopAutomation()
      Case 2
        BtnInputApps.Text = ("IN from Simulator")
        OpenCloseApps.StopArduHAL()
        OpenCloseApps.StopPribevelHAL()
        OpenCloseApps.StartAutomation()
      Case 3
        BtnInputApps.Text = ("IN from File")
        OpenCloseApps.StopArduHAL()
        OpenCloseApps.StopPribevelHAL()
        OpenCloseApps.StopAutomation()
    End Select

    Select Case OutputAppsType
      Case 0
        btn_OutputApps.Text = ("OUT disabled")
        OpenCloseApps.StopPribevelTheremin()
      Case 1
        btn_OutputApps.Text = ("OUT to Theremin")
        OpenCloseApps.StartPribevelTheremin()
    End Select
  End Sub


  ' InitPanels() is called on form load. Stores lengths of panels for later use at reopening.
  Private Sub InitPanels()
    ' Index 0 is never filled here. This must run before any panel is toggled or reset to its
    ' stored height.
    PanelHeight(1) = GroupBox1.Height
    PanelHeight(2) = GroupBox2.Height
    PanelHeight(3) = GroupBox3.Height
    PanelHeight(4) = GroupBox4.Height
    PanelHeight(5) = GroupBox5.Height
    PanelHeight(6) = GroupBox6.Height
    PanelHeight(7) = GroupBox7.Height
  End Sub

  ' GroupBox_Click collapses and expands panel if clicked on the header area
  Private Sub GroupBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox1.Click, GroupBox2.Click, GroupBox3.Click, GroupBox4.Click, GroupBox5.Click, GroupBox6.Click, GroupBox7.Click
    Dim gbox As GroupBox = CType(sender, GroupBox)
    ' Only clicks within the top 20 pixels of the panel count as header clicks.
    If gbox.PointToClient(MousePosition).Y > 20 Then Exit Sub   ' Do nothing if click is not on header
    ToggleGboxHeight(gbox)                                      ' Toggle panel height
    UpdateAllPanels()                                           ' update all panels
  End Sub


  Private Sub ToggleGboxHeight(ByVal gbox As GroupBox)
    ' The index comes from the last character of the control name, so every panel name must end in
    ' one digit from 1 to 7 that matches its PanelHeight slot. A name ending in a non-digit gives
    ' Val 0, and a two-digit suffix keeps only its last digit.
    Dim panelIdx As Integer = CInt(Val(gbox.Name.Substring(gbox.Name.Length - 1))) ' Grab last character of groupbox name, it contains relevant number index
    ' 24 pixels is the collapsed height, so anything taller counts as expanded and is collapsed.
    If gbox.Height > 24 Then
      ' Collapse panel and return
      gbox.Height = 24
      Exit Sub
    End If
    ' Expand panel
    gbox.Height = PanelHeight(panelIdx)
  End Sub
  ' End of ToggleGboxHeight

  Private Sub SetGboxHeight(ByVal gbox As GroupBox)             ' Set Groupbox height based upon set panelheight
    Dim panelIdx As Integer = CInt(Val(gbox.Name.Substring(gbox.Name.Length - 1))) ' Grab last character of groupbox name, it contains relevant number index
    ' This reapplies the stored height to any expanded panel. A collapsed panel also hides its
    ' children so nothing draws below the 24 pixel header.
    If gbox.Height <= 24 Then                                   ' Reduce to smallest size
      gbox.Height = 24
      SetChildControlsVisibility(gbox, False)
    Else                                                        ' Set to PanelHeight size
      gbox.Height = PanelHeight(panelIdx)
      SetChildControlsVisibility(gbox, True)
    End If
  End Sub
  ' End of SetGboxHeight


  Private Sub SetChildControlsVisibility(ByVal ctrl As Control, ByVal visible As Boolean) ' Set childcontrols visible/invisible
    For Each sub_C As Control In ctrl.Controls     ' Loop all child controls
      sub_C.Visible = visible                      ' Set visibility
    Next
  End Sub
  ' End of SetChildControlsVisibility

  ' UpdateAllPanels manages and positions all panels simultaneously to avoid overlaps and collisions because of expanding or collapsing panels
  Private Sub UpdateAllPanels()
    GroupBox3.Parent = Me                         ' The FillBars are in GroupBox3, must switch parents to be able to hide the panels
    GroupBox3.Left = GroupBox1.Left
    GroupBox4.Parent = Me                         ' The FillBars are in GroupBox4, must switch parents to be able to hide the panels
    GroupBox4.Left = GroupBox1.Left
    GroupBox5.Parent = Me                         ' The FillBars are in GroupBox5, must switch parents to be able to hide the panels
    GroupBox5.Left = GroupBox1.Left
    GroupBox6.Parent = Me                         ' The FillBars are in GroupBox6, must switch parents to be able to hide the panels
    GroupBox6.Left = GroupBox1.Left
    GroupBox7.Parent = Me                         ' The FillBars are in GroupBox7, must switch parents to be able to hide the panels
    GroupBox7.Left = GroupBox1.Left
    SetGboxHeight(GroupBox1)                      ' Set correct height for each visible groupbox
    SetGboxHeight(GroupBox2)
    SetGboxHeight(GroupBox3)
    SetGboxHeight(GroupBox4)
    SetGboxHeight(GroupBox5)
    SetGboxHeight(GroupBox6)
    SetGboxHeight(GroupBox7)
    ' Tops are set only after every height is final, because each Top uses the Bottom of the panel
    ' above it.
    GroupBox2.Top = GroupBox1.Bottom + 6       ' Set each consecutive panel to fit and position directly under the previous panel
    GroupBox3.Top = GroupBox2.Bottom + 6
    GroupBox4.Top = GroupBox3.Bottom + 6
    GroupBox5.Top = GroupBox4.Bottom + 6
    GroupBox6.Top = GroupBox5.Bottom + 6
    GroupBox7.Top = GroupBox6.Bottom + 6
    ' Size and ClientSize are only compared when not minimized, because a minimized form does not
    ' report its normal client height.
    If Not WindowState = FormWindowState.Minimized Then
      Dim heightDiff As Integer = Size.Height - ClientSize.Height
      ' The minimum form height is the bottom of the last panel plus the window frame and a 27
      ' pixel margin, never below 560. For example, Bottom 600 and heightDiff 39 give 666.
      Dim height As Integer = GroupBox7.Bottom + heightDiff + 27
      If height < 560 Then height = 560
      MinimumSize = New Size(MinimumSize.Width, height)
    End If
  End Sub
  ' End of UpdateAllPanels

  ' GroupBoxes_Paint draws a small vertical gradient for panel backgrounds,
  ' and collapse/expand symbol.
  Private Sub GroupBoxes_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint, GroupBox2.Paint, GroupBox3.Paint, GroupBox4.Paint, GroupBox5.Paint, GroupBox6.Paint, GroupBox7.Paint
    Dim gbox As GroupBox = CType(sender, GroupBox)
    Dim linearRect As Rectangle = New Rectangle(0, 0, gbox.Width, gbox.Height)
    ' A zero-sized rectangle is rejected by LinearGradientBrush, so painting stops before the
    ' brush is created.
    If gbox.Width <= 0 Or gbox.Height <= 0 Then Exit Sub
    Dim linearBrush As LinearGradientBrush = New LinearGradientBrush(linearRect, Color.FromArgb(60, 255, 255, 255), Color.FromArgb(40, 0, 0, 0), LinearGradientMode.Vertical)
    e.Graphics.FillRectangle(linearBrush, linearRect)
    Dim fillBrush As SolidBrush = New SolidBrush(gbox.BackColor)
    ' The arrow sits 22 pixels from the right edge. The area is filled with BackColor first so the
    ' gradient does not show behind the icon.
    Dim clipX As Integer = gbox.Width - 22
    If gbox.Height <= 24 Then
      e.Graphics.FillRectangle(fillBrush, clipX, 4, 16, 6)
      e.Graphics.DrawIcon(My.Resources.DOWN, clipX, 0)          ' Draw an 'DownArrow' symbol in upper right corner
    Else
      e.Graphics.FillRectangle(fillBrush, clipX, 0, 16, 10)
      e.Graphics.DrawIcon(My.Resources.UP, clipX, 0)            ' Draw an 'UpArrow' symbol in upper right corner
    End If
    linearBrush.Dispose()
    fillBrush.Dispose()
  End Sub

#Region "Adding an ToolStripButton renderer"
  '_____________________________________________________________________________________________________
  '_____________________________________________________________________________________________________
  '_____________________________________________________________________________________________________
  '_____________________________________________________________________________________________________
  '_____________________________________________________________________________________________________
  ' This toolstrip button renderer will render checked ToolStripButtons
  ' with orange edges, and gold gradient fill.
  Public Class ToolStripButtonRenderer
    Inherits ToolStripProfessionalRenderer

    Protected Overrides Sub OnRenderButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
      Dim button As ToolStripButton = CType(e.Item, ToolStripButton)
      ' Only checked buttons get the gold fill. All others use the professional renderer.
      If Not button Is Nothing AndAlso button.Checked Then
        ' One pixel is taken off width and height so the DrawRectangle border stays inside the
        ' item bounds.
        Dim rect As New Rectangle(0, 0, e.Item.Width - 1, e.Item.Height - 1)
        Dim brush As New Drawing2D.LinearGradientBrush(rect, Color.Gold, Color.FromArgb(250, 250, 250), Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(brush, rect)
        brush.Dispose()
        e.Graphics.DrawRectangle(Pens.Orange, rect)
      Else
        MyBase.OnRenderButtonBackground(e)
      End If
    End Sub
  End Class ' End of class ToolStripButtonRenderer
  '_____________________________________________________________________________________________________
  '_____________________________________________________________________________________________________
  '_____________________________________________________________________________________________________
  '_____________________________________________________________________________________________________
  '_____________________________________________________________________________________________________

#End Region

End Class
