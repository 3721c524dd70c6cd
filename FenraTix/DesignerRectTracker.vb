''' <summary>
''' The rectangle that a designer showed to drag a MyButton focal point. Kept as the designers set it;
''' nothing is drawn from it at run time.
''' </summary>
Public Class DesignerRectTracker
    Public Property IsActive As Boolean
    Public Property TrackerRectangle As RectangleF
End Class
