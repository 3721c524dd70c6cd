''' <summary>
''' The colours and their positions (0 to 1) of a MyButton gradient, as a ColorBlend describes them.
''' </summary>
Public Class cBlendItems
    Public Property iColor As Color() = {Color.White, Color.Gainsboro}
    Public Property iPoint As Single() = {0.0!, 1.0!}

    ''' <summary>
    ''' The same colours and positions as a ColorBlend, with each colour passed through the given change.
    ''' </summary>
    Friend Function ToColorBlend(ByVal change As Func(Of Color, Color)) As Drawing2D.ColorBlend
        Dim blend As New Drawing2D.ColorBlend(iColor.Length)
        For i As Integer = 0 To iColor.Length - 1
            blend.Colors(i) = change(iColor(i))
        Next
        blend.Positions = iPoint
        Return blend
    End Function
End Class
