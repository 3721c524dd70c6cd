Imports FenraTix

''' <summary>
''' MyTextBox keeps its value within MinValue..MaxValue, rounded; MyButton raises ClickButtonArea only
''' for a click inside its shape.
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' Every box the tests build has the range 1 to 300. Only the number of decimals and the
    ''' rounding step vary, so each test can pick the rounding it checks.
    ''' </summary>
    Private Shared Function NewBox(ByVal decimals As Integer, ByVal roundingStep As Double) As MyTextBox
        Return New MyTextBox With {.MinValue = 1, .MaxValue = 300, .Decimals = decimals, .RoundingStep = roundingStep}
    End Function

    <Fact>
    Public Sub TextBox_KeepsValueWithinMinAndMax()
        Dim box As MyTextBox = NewBox(1, 0)
        ' 500 is above MaxValue, so the box should hold 300. The text is expected to be "300",
        ' with no ".0" even though Decimals is 1.
        box.NumericValue = 500
        Assert.Equal(300.0, box.NumericValue)
        Assert.Equal("300", box.Text)
        ' -5 is below MinValue, so it is raised to 1. NumericValueInteger must agree with it.
        box.NumericValue = -5
        Assert.Equal(1.0, box.NumericValue)
        Assert.Equal(1, box.NumericValueInteger)
    End Sub

    <Fact>
    Public Sub TextBox_RoundsToDecimalsAndRoundingStep()
        Dim box As MyTextBox = NewBox(1, 0)
        box.NumericValue = 60.26
        Assert.Equal(60.3, box.NumericValue)
        Assert.Equal("60.3", box.Text)
        box = NewBox(0, 5)
        ' With no decimals and a step of 5, 62.6 is expected to become 65. 62.6 / 5 = 12.52, which
        ' rounds to 13, and 13 × 5 = 65.
        box.NumericValue = 62.6
        Assert.Equal(65.0, box.NumericValue)
        Assert.Equal("65", box.Text)
    End Sub

    <Fact>
    Public Sub TextBox_TypedTextSetsTheLimitedValueBeforeTextChanged()
        Dim box As MyTextBox = NewBox(1, 0)
        Dim seen As Double
        ' The handler reads NumericValue while TextChanged is raised. The assertions therefore
        ' prove the value is already set, and limited, by then.
        AddHandler box.TextChanged, Sub() seen = box.NumericValue
        ' A comma is expected to work as the decimal sign here, and 72.44 rounds to one decimal.
        box.Text = "72,44"
        Assert.Equal(72.4, seen)
        box.Text = "999"
        Assert.Equal(300.0, seen)
        ' The typed text is left as it is; only the value is limited to 300.
        Assert.Equal("999", box.Text)
    End Sub

    ''' <summary> Lets a test click the button as the mouse does. </summary>
    Private Class ClickableButton
        Inherits MyButton

        Friend Sub ClickAt(ByVal x As Integer, ByVal y As Integer)
            ' OnMouseClick is protected, so this subclass exposes it. It passes a left click at
            ' (x, y) with one click and no wheel movement.
            OnMouseClick(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
    End Class

    <Fact>
    Public Sub Button_RaisesClickButtonAreaOnlyInsideItsRoundedShape()
        Dim button As New ClickableButton With {.Size = New Size(121, 23)}
        button.Corners.All = 6
        Dim clicks As Integer
        AddHandler button.ClickButtonArea, Sub() clicks += 1
        ' On a 121×23 button with corners of 6, (1,1) and (119,21) fall in the cut-off corners.
        button.ClickAt(1, 1)
        button.ClickAt(119, 21)
        Assert.Equal(0, clicks)
        ' (60,11) is in the middle and (6,1) is on the top edge just past the corner curve, so
        ' both count.
        button.ClickAt(60, 11)
        button.ClickAt(6, 1)
        Assert.Equal(2, clicks)
    End Sub
End Class
