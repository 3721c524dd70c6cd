''' <summary>
''' TextBox that holds a number between MinValue and MaxValue. The Up/Down arrow keys and the mouse wheel
''' step it by ArrowsIncrement, a vertical drag with the left button changes it by Increment a pixel.
''' The text shows the value with at most Decimals decimals; TextChanged is raised as a TextBox does,
''' with NumericValue already holding the new value.
''' </summary>
Public Class MyTextBox
    Inherits TextBox

    Public Property ArrowsIncrement As Double = 1
    Public Property Increment As Double = 1
    Public Property MinValue As Double
    Public Property MaxValue As Double = 100
    ''' <summary> The value is rounded to a multiple of it; 0 = no rounding but to Decimals. </summary>
    Public Property RoundingStep As Double
    Public Property BackColor_Over As Color = Color.Moccasin
    ''' <summary> Added to each colour channel of the surrounding rectangle when disabled. </summary>
    Public Property DimFactorGray As Integer = -65
    Public Property RectangleColor As Color = Color.PowderBlue
    Public Property RectangleStyle As ButtonBorderStyle = ButtonBorderStyle.Dashed
    Public Property ShadowColor As Color = Color.LightGray

    Private m_Value As Double
    Private m_Decimals As Integer
    Private m_BackColorNormal As Color
    Private m_DragStartY As Integer
    Private m_DragStartValue As Double
    Private m_Dragging As Boolean

    Public Property Decimals As Integer
        Get
            Return m_Decimals
        End Get
        Set(ByVal value As Integer)
            m_Decimals = Math.Max(0, Math.Min(15, value))
        End Set
    End Property

    Public Property NumericValue As Double
        Get
            Return m_Value
        End Get
        Set(ByVal value As Double)
            m_Value = Limit(value)
            Text = m_Value.ToString(If(m_Decimals > 0, "0." & New String("#"c, m_Decimals), "0"), CultureInfo.InvariantCulture)
        End Set
    End Property

    Public Property NumericValueInteger As Integer
        Get
            Return CInt(m_Value)
        End Get
        Set(ByVal value As Integer)
            NumericValue = value
        End Set
    End Property

    ''' <summary> Rounds to RoundingStep and Decimals, then keeps the value within MinValue..MaxValue. </summary>
    Private Function Limit(ByVal v As Double) As Double
        If RoundingStep > 0 Then v = Math.Round(v / RoundingStep) * RoundingStep
        v = Math.Round(v, m_Decimals)
        Return Math.Max(MinValue, Math.Min(MaxValue, v))
    End Function

    ''' <summary> Typed text sets the value at once; the text itself is rewritten on Enter or on leaving. </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Dim v As Double
        If Double.TryParse(Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, v) Then
            m_Value = Limit(v)
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Up
                NumericValue = m_Value + ArrowsIncrement
                e.Handled = True
            Case Keys.Down
                NumericValue = m_Value - ArrowsIncrement
                e.Handled = True
            Case Keys.Enter
                NumericValue = m_Value
                e.Handled = True
                e.SuppressKeyPress = True
        End Select
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        NumericValue = m_Value
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        NumericValue = m_Value + Math.Sign(e.Delta) * ArrowsIncrement
        MyBase.OnMouseWheel(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        m_DragStartY = e.Y
        m_DragStartValue = m_Value
        m_Dragging = e.Button = MouseButtons.Left
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        If m_Dragging AndAlso e.Y <> m_DragStartY Then
            NumericValue = m_DragStartValue + (m_DragStartY - e.Y) * Increment
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        m_Dragging = False
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        m_BackColorNormal = BackColor
        BackColor = BackColor_Over
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        BackColor = m_BackColorNormal
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary> The rectangle and its shadow are drawn on the parent, around the box. </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        If Parent IsNot Nothing Then AddHandler Parent.Paint, AddressOf Parent_Paint
        MyBase.OnParentChanged(e)
    End Sub

    Private Sub Parent_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        If Not Visible Then Return
        Dim r As Rectangle = Rectangle.Inflate(Bounds, 2, 2)
        Using pen As New Pen(ShadowColor)
            e.Graphics.DrawLine(pen, r.Left + 1, r.Bottom, r.Right, r.Bottom)
            e.Graphics.DrawLine(pen, r.Right, r.Top + 1, r.Right, r.Bottom)
        End Using
        Dim c As Color = RectangleColor
        If Not Enabled Then
            c = Color.FromArgb(Math.Max(0, Math.Min(255, c.R + DimFactorGray)), Math.Max(0, Math.Min(255, c.G + DimFactorGray)), Math.Max(0, Math.Min(255, c.B + DimFactorGray)))
        End If
        ControlPaint.DrawBorder(e.Graphics, r, c, RectangleStyle)
    End Sub
End Class
