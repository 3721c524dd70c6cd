Imports System.Drawing.Drawing2D

''' <summary>
''' Owner-drawn button filled with a solid colour or a gradient, with rounded corners, an image, a side
''' image and a text shadow. ClickButtonArea is raised on a click inside its shape; Checked draws it
''' with the *Checked colours.
''' </summary>
Public Class MyButton
    Inherits Control

    ''' <summary>
    ''' Chooses the brush that OnPaint builds. Solid falls to its Case Else and uses ColorFillSolid.
    ''' The two linear kinds differ only in the gradient angle, 90 or 0 degrees.
    ''' </summary>
    Public Enum eFillType
        Solid
        LinearHorizontal
        LinearVertical
        ''' <summary> A path gradient centred on FocalPoints. </summary>
        GradientPath
    End Enum

    ''' <summary>
    ''' ShapePath follows this value both when painting and when hit testing a click, so an ellipse
    ''' only reacts inside the ellipse.
    ''' </summary>
    Public Enum eShape
        Rectangle
        Ellipse
    End Enum

    ''' <summary> The corner radii, in pixels; All sets the four at once. </summary>
    Public Class cCorners
        ''' <summary>
        ''' Each arc fills a square twice the radius wide, so a radius of 8 rounds off a 16 by 16
        ''' corner. A radius of 0 gives a square corner.
        ''' </summary>
        Public Property UpperLeft As Short
        Public Property UpperRight As Short
        Public Property LowerLeft As Short
        Public Property LowerRight As Short
        ''' <summary>
        ''' The getter reports only UpperLeft, so after the corners are set one by one, All no
        ''' longer describes the other three.
        ''' </summary>
        Public Property All As Short
            Get
                Return UpperLeft
            End Get
            Set(ByVal value As Short)
                UpperLeft = value : UpperRight = value : LowerLeft = value : LowerRight = value
            End Set
        End Property
    End Class

    ''' <summary> Centre and focus scales of a path gradient, as fractions of the button size. </summary>
    Public Class cFocalPoints
        ''' <summary>
        ''' OnPaint multiplies these by Width and Height, so the default 0.5 on a 100 by 40 button
        ''' puts the centre at (50, 20). FocusPtX and FocusPtY go unscaled to FocusScales.
        ''' </summary>
        Public Property CenterPtX As Single = 0.5!
        Public Property CenterPtY As Single = 0.5!
        Public Property FocusPtX As Single
        Public Property FocusPtY As Single
    End Class

    ''' <summary>
    ''' Raised only for a left click inside ShapePath; the inherited Click still fires anywhere in
    ''' the rectangle.
    ''' </summary>
    Public Event ClickButtonArea(ByVal Sender As Object, ByVal e As EventArgs)

    Public Property BorderColor As Color = Color.DarkGray
    Public Property CenterPtTracker As DesignerRectTracker
    Public Property FocusPtTracker As DesignerRectTracker
    Public Property ColorFillBlend As New cBlendItems
    Public Property ColorFillBlendChecked As New cBlendItems
    ''' <summary>
    ''' Read only when the fill type is Solid; in the gradient kinds the colours come from
    ''' ColorFillBlend.
    ''' </summary>
    Public Property ColorFillSolid As Color = SystemColors.Control
    Public Property ColorFillSolidChecked As Color = SystemColors.Control
    Public ReadOnly Property Corners As New cCorners
    ''' <summary> Added to each colour channel when the button is disabled (after turning it gray). </summary>
    Public Property DimFactorGray As Short = -18
    ''' <summary> Added to each colour channel while the mouse is over the button. </summary>
    Public Property DimFactorOver As Short = 30
    ''' <summary>
    ''' While m_Checked is True, OnPaint uses every *Checked property in place of its plain
    ''' counterpart.
    ''' </summary>
    Public Property FillType As eFillType = eFillType.LinearVertical
    Public Property FillTypeChecked As eFillType = eFillType.LinearVertical
    Public ReadOnly Property FocalPoints As New cFocalPoints
    Public ReadOnly Property FocalPointsChecked As New cFocalPoints
    Public Property ForeColorChecked As Color = Color.MediumBlue
    Public Property Image As Image
    Public Property ImageAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Public Property ImageIndex As Integer
    Public Property ImageSize As New Size(16, 16)
    Public Property Shape As eShape = eShape.Rectangle
    Public Property SideImage As Image
    Public Property SideImageAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Public Property SideImageSize As New Size(32, 32)
    Public Property TextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Public Property TextImageRelation As TextImageRelation = TextImageRelation.ImageAboveText
    Public Property TextMargin As Padding
    Public Property TextShadow As Color = Color.Transparent
    Public Property TextShadowChecked As Color = Color.Transparent

    ''' <summary>
    ''' Set by OnMouseEnter and cleared by OnMouseLeave; StateColor reads it to lighten the colours.
    ''' </summary>
    Private m_Checked As Boolean
    Private m_MouseOver As Boolean

    ''' <summary>
    ''' UserPaint and AllPaintingInWmPaint leave all drawing to OnPaint. ResizeRedraw is needed
    ''' because ShapePath depends on the size. SupportsTransparentBackColor must be set before the
    ''' next line, because WinForms refuses a transparent BackColor without it.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or
                 ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.Transparent
    End Sub

    Public Property Checked As Boolean
        Get
            Return m_Checked
        End Get
        Set(ByVal value As Boolean)
            ' Repaints even when the value is unchanged; the shown code raises no event and never
            ' toggles Checked on a click.
            m_Checked = value
            Invalidate()
        End Set
    End Property

    ''' <summary> The outline of the button: a rectangle with the rounded Corners, or an ellipse. </summary>
    Private Function ShapePath() As GraphicsPath
        ' One pixel smaller than the control so the border that DrawPath strokes along the right
        ' and bottom edges stays inside the client area.
        Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
        Dim p As New GraphicsPath
        If Shape = eShape.Ellipse Then
            p.AddEllipse(r)
            Return p
        End If
        ' The corners go clockwise with start angles 180, 270, 0 and 90, and GraphicsPath joins
        ' consecutive arcs with straight edges. On a 100 pixel wide button with UpperRight 8, that
        ' arc's box starts at 99 - 16 = 83.
        AddCorner(p, r.Left, r.Top, Corners.UpperLeft, 180)
        AddCorner(p, r.Right - Corners.UpperRight * 2, r.Top, Corners.UpperRight, 270)
        AddCorner(p, r.Right - Corners.LowerRight * 2, r.Bottom - Corners.LowerRight * 2, Corners.LowerRight, 0)
        AddCorner(p, r.Left, r.Bottom - Corners.LowerLeft * 2, Corners.LowerLeft, 90)
        p.CloseFigure()
        Return p
    End Function

    Private Shared Sub AddCorner(ByVal p As GraphicsPath, ByVal x As Integer, ByVal y As Integer, ByVal radius As Short, ByVal startAngle As Single)
        If radius > 0 Then
            p.AddArc(x, y, radius * 2, radius * 2, startAngle, 90)
        Else
            ' A zero-length line still puts a point at the corner, so the neighbouring arcs meet
            ' there in a square corner.
            p.AddLine(x, y, x, y)
        End If
    End Sub

    ''' <summary> A colour as drawn now: grayed and dimmed when disabled, lightened under the mouse. </summary>
    Private Function StateColor(ByVal c As Color) As Color
        ' A disabled colour (200, 100, 60) becomes gray 360 \ 3 = 120, then 102 with the default
        ' -18. Under the mouse the same colour becomes (230, 130, 90). Alpha is never changed.
        Dim d As Integer = 0
        If Not Enabled Then
            ' Converting R to Integer makes the whole sum Integer, so a total of up to 765 does
            ' not overflow a Byte.
            Dim g As Integer = (CInt(c.R) + c.G + c.B) \ 3
            c = Color.FromArgb(c.A, g, g, g)
            d = DimFactorGray
        ElseIf m_MouseOver Then
            d = DimFactorOver
        End If
        Return Color.FromArgb(c.A, Clamp255(c.R + d), Clamp255(c.G + d), Clamp255(c.B + d))
    End Function

    Private Shared Function Clamp255(ByVal v As Integer) As Integer
        Return Math.Max(0, Math.Min(255, v))
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        ' The linear gradient spans the full client size, while the path is one pixel smaller.
        Dim rect As New Rectangle(0, 0, Width, Height)
        Dim fill As eFillType = If(m_Checked, FillTypeChecked, FillType)
        Dim blend As cBlendItems = If(m_Checked, ColorFillBlendChecked, ColorFillBlend)
        Dim focal As cFocalPoints = If(m_Checked, FocalPointsChecked, FocalPoints)
        Using path As GraphicsPath = ShapePath()
            Dim brush As Brush
            Select Case fill
                Case eFillType.LinearHorizontal, eFillType.LinearVertical
                    Dim lb As New LinearGradientBrush(rect, Color.White, Color.Black,
                                                      If(fill = eFillType.LinearVertical, 90.0!, 0.0!))
                    lb.InterpolationColors = blend.ToColorBlend(AddressOf StateColor)
                    brush = lb
                Case eFillType.GradientPath
                    Dim pb As New PathGradientBrush(path)
                    ' The fractions become pixels here, for example 0.25 on a width of 200 gives x
                    ' = 50.
                    pb.CenterPoint = New PointF(focal.CenterPtX * Width, focal.CenterPtY * Height)
                    pb.FocusScales = New PointF(focal.FocusPtX, focal.FocusPtY)
                    pb.InterpolationColors = blend.ToColorBlend(AddressOf StateColor)
                    brush = pb
                Case Else
                    brush = New SolidBrush(StateColor(If(m_Checked, ColorFillSolidChecked, ColorFillSolid)))
            End Select
            ' The fill is drawn before the border so the border stays on top of the fill's edge.
            ' The brush is disposed by hand because the variable holds three different brush
            ' types.
            g.FillPath(brush, path)
            brush.Dispose()
            Using pen As New Pen(StateColor(BorderColor))
                g.DrawPath(pen, path)
            End Using
        End Using

        ' Both images are placed 2 pixels in from the edge; the text starts from the full
        ' rectangle instead.
        Dim inner As Rectangle = Rectangle.Inflate(rect, -2, -2)
        If SideImage IsNot Nothing Then g.DrawImage(SideImage, Align(inner, SideImageSize, SideImageAlign))
        Dim textRect As Rectangle = rect
        If Image IsNot Nothing Then
            Dim imgRect As Rectangle = Align(inner, ImageSize, ImageAlign)
            g.DrawImage(Image, imgRect)
            ' Only ImageAboveText moves the text below the image. With any other relation the text
            ' keeps the whole button and can overlap the image.
            If TextImageRelation = TextImageRelation.ImageAboveText Then
                textRect = Rectangle.FromLTRB(0, imgRect.Bottom, Width, Height)
            End If
        End If
        ' With TextMargin 4 on each side and a 100 by 40 button, the text gets (4, 4, 92, 32).
        textRect = New Rectangle(textRect.Left + TextMargin.Left, textRect.Top + TextMargin.Top,
                                 textRect.Width - TextMargin.Horizontal, textRect.Height - TextMargin.Vertical)
        Dim flags As TextFormatFlags = TextFormatFlags.WordBreak Or AlignFlags(TextAlign)
        Dim shadow As Color = If(m_Checked, TextShadowChecked, TextShadow)
        ' A fully transparent shadow is skipped. Otherwise it is drawn first, 1 pixel right and
        ' down, so the main text covers it.
        If shadow.A > 0 Then
            TextRenderer.DrawText(g, Text, Font, New Rectangle(textRect.X + 1, textRect.Y + 1, textRect.Width, textRect.Height), shadow, flags)
        End If
        Dim fore As Color = If(m_Checked, ForeColorChecked, ForeColor)
        ' Disabled text ignores both ForeColor and StateColor.
        If Not Enabled Then fore = SystemColors.GrayText
        TextRenderer.DrawText(g, Text, Font, textRect, fore, flags)
    End Sub

    ''' <summary> A rectangle of the given size placed inside the area by the alignment. </summary>
    Private Shared Function Align(ByVal area As Rectangle, ByVal size As Size, ByVal where As ContentAlignment) As Rectangle
        ' Starts centred, then the masks override the position. A 16 pixel image in an area from 0
        ' to 100 gets x = 42 when centred and x = 84 with any Right alignment.
        Dim x As Integer = area.Left + (area.Width - size.Width) \ 2
        Dim y As Integer = area.Top + (area.Height - size.Height) \ 2
        If (where And (ContentAlignment.TopLeft Or ContentAlignment.MiddleLeft Or ContentAlignment.BottomLeft)) <> 0 Then x = area.Left
        If (where And (ContentAlignment.TopRight Or ContentAlignment.MiddleRight Or ContentAlignment.BottomRight)) <> 0 Then x = area.Right - size.Width
        If (where And (ContentAlignment.TopLeft Or ContentAlignment.TopCenter Or ContentAlignment.TopRight)) <> 0 Then y = area.Top
        If (where And (ContentAlignment.BottomLeft Or ContentAlignment.BottomCenter Or ContentAlignment.BottomRight)) <> 0 Then y = area.Bottom - size.Height
        Return New Rectangle(New Point(x, y), size)
    End Function

    Private Shared Function AlignFlags(ByVal where As ContentAlignment) As TextFormatFlags
        ' Aligning a zero size inside a 2 by 2 box gives 0, 1 or 2 on each axis. AlignFlags then
        ' maps these to Left or Top, the centre flags, and Right or Bottom.
        Dim r As Rectangle = Align(New Rectangle(0, 0, 2, 2), New Size(0, 0), where)
        Dim f As TextFormatFlags = If(r.X = 0, TextFormatFlags.Left, If(r.X = 2, TextFormatFlags.Right, TextFormatFlags.HorizontalCenter))
        Return f Or If(r.Y = 0, TextFormatFlags.Top, If(r.Y = 2, TextFormatFlags.Bottom, TextFormatFlags.VerticalCenter))
    End Function

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        m_MouseOver = True
        ' Repaints so that StateColor's hover lightening appears at once.
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        m_MouseOver = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        ' Enabled changes StateColor and the text colour, so the button must repaint.
        Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        ' The base handler runs first, so MouseClick handlers run before ClickButtonArea.
        MyBase.OnMouseClick(e)
        If e.Button <> MouseButtons.Left Then Return
        Using path As GraphicsPath = ShapePath()
            ' The test uses the same outline as the drawing. On a 100 by 40 ellipse, a click at
            ' (2, 2) lies outside and raises nothing.
            If path.IsVisible(e.Location) Then RaiseEvent ClickButtonArea(Me, e)
        End Using
    End Sub
End Class
