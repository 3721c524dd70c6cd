Public NotInheritable Class PowerOfTwoTable

    ' Fields
    Private Shared ReadOnly Table As Single()
    Private Const TableSize As Integer = 4096

    ' Methods
    Shared Sub New()
        Dim exponent As Single
        PowerOfTwoTable.Table = New Single(&H1000 - 1) {}
        Dim num2 As Single = 0.000244140625!
        exponent = 0!
        Dim i As Integer = 0
        Do While (i <= 4095)
            ' Entry i holds 2^(i/4096), covering 1 up to just below 2.
            PowerOfTwoTable.Table(i) = CType(2 ^ exponent, Single)
            exponent = (exponent + num2)
            i += 1
        Loop
    End Sub

    Public Shared Function GetPower(ByVal exponent As Single) As Single
        Dim single2 As Single
        If (exponent >= 0.0!) Then
            Dim num As Integer = CInt(Math.Truncate(exponent))
            single2 = (exponent - num)
            Dim index As Integer = CInt(Math.Truncate(CSng((4096.0! * single2))))
            ' Whole part by shift, fraction by table, truncated with no interpolation: 2.5
            ' gives index 2048 and 2^0.5 * 4, about 5.657. The shift is on Integer, so this
            ' holds for whole parts up to 30.
            Return (PowerOfTwoTable.Table(index) * CType((1 << num), Single))
        End If
        Dim num3 As Integer = CInt(Math.Truncate(-exponent))
        single2 = (-exponent - num3)
        Dim num4 As Integer = CInt(Math.Truncate(CSng((4096.0! * single2))))
        ' Negative exponents use 1 / 2^x with the same lookup.
        Return (1.0! / (PowerOfTwoTable.Table(num4) * CType((1 << num3), Single)))
    End Function

End Class
