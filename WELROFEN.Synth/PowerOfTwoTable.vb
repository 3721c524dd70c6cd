''' <summary>
''' Approximates 2 raised to a real exponent. The fractional part, truncated to a multiple of
''' 1/4096, selects a precomputed 2^(i/4096) entry built once by the shared constructor, and the
''' whole part multiplies by a bit shift. For 1.5, index 2048 gives about 1.414, and times 2 that is
''' 2.828; for -1.5 the result is the reciprocal, about 0.354.
''' </summary>
Public NotInheritable Class PowerOfTwoTable

    ' Fields
    Private Shared ReadOnly Table As Single()
    Private Const TableSize As Integer = 4096

    ' Methods
    Shared Sub New()
        Dim exponent As Single
        PowerOfTwoTable.Table = New Single(TableSize - 1) {}
        Dim stepSize As Single = 1.0! / TableSize
        exponent = 0!
        Dim i As Integer = 0
        Do While (i <= TableSize - 1)
            PowerOfTwoTable.Table(i) = CType(2 ^ exponent, Single)
            exponent = (exponent + stepSize)
            i += 1
        Loop
    End Sub

    Public Shared Function GetPower(ByVal exponent As Single) As Single
        Dim fraction As Single
        If (exponent >= 0.0!) Then
            Dim whole As Integer = CInt(Math.Truncate(exponent))
            fraction = (exponent - whole)
            Dim index As Integer = CInt(Math.Truncate(TableSize * fraction))
            Return (PowerOfTwoTable.Table(index) * (1 << whole))
        End If
        Dim negativeWhole As Integer = CInt(Math.Truncate(-exponent))
        fraction = (-exponent - negativeWhole)
        Dim negativeIndex As Integer = CInt(Math.Truncate(TableSize * fraction))
        Return (1.0! / (PowerOfTwoTable.Table(negativeIndex) * (1 << negativeWhole)))
    End Function

End Class
