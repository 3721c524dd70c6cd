''' <summary>
''' Owner-drawn ComboBox with its own colours for the shown text, the mouse-over and focused
''' states and the drop-down list. One source, compiled into WeltaRo and into FenraTix.
''' Arrow and shadow colours are kept for the designers; the list keeps the system arrow.
''' </summary>
Public Class MyComboBox
    Inherits ComboBox

    Public Property ArrowButtonColor As Color = Color.Transparent
    Public Property ArrowColor As Color = Color.Transparent
    Public Property ShadowColor As Color = Color.Transparent
    Public Property BackColor_Focused As Color = Color.MintCream
    Public Property BackColor_Over As Color = Color.Moccasin
    Public Property BorderColor As Color = Color.PowderBlue
    Public Property BorderSize As Integer = 1
    Public Property DropDown_BackColor As Color = Color.AliceBlue
    Public Property DropDown_BackSelected As Color = Color.LightBlue
    Public Property DropDown_BorderColor As Color = Color.Gainsboro
    Public Property DropDown_ForeColor As Color = Color.Black
    Public Property DropDown_ForeSelected As Color = Color.Black
    ''' <summary>
    ''' Left margin of the text, in pixels.
    ''' </summary>
    Public Property TextPosition As Integer = 1

    Private MouseOver As Boolean

    Public Sub New()
        DrawMode = DrawMode.OwnerDrawFixed
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MouseOver = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MouseOver = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        Dim back, fore, border As Color
        Dim size As Integer = 1
        If (e.State And DrawItemState.ComboBoxEdit) <> 0 Then
            ' The box itself: mouse-over wins over focus.
            back = If(MouseOver, BackColor_Over, If(Focused, BackColor_Focused, BackColor))
            fore = ForeColor
            border = BorderColor
            size = BorderSize
        ElseIf (e.State And DrawItemState.Selected) <> 0 Then
            back = DropDown_BackSelected
            fore = DropDown_ForeSelected
            border = DropDown_BorderColor
        Else
            back = DropDown_BackColor
            fore = DropDown_ForeColor
            border = DropDown_BackColor
        End If
        Using b As New SolidBrush(back)
            e.Graphics.FillRectangle(b, e.Bounds)
        End Using
        If size > 0 Then
            Using p As New Pen(border, size)
                e.Graphics.DrawRectangle(p, e.Bounds.X, e.Bounds.Y, e.Bounds.Width - size, e.Bounds.Height - size)
            End Using
        End If
        Dim text As String = If(e.Index >= 0, GetItemText(Items(e.Index)), Me.Text)
        TextRenderer.DrawText(e.Graphics, text, Font, New Point(e.Bounds.X + TextPosition, e.Bounds.Y), fore, TextFormatFlags.NoPadding)
    End Sub
End Class
