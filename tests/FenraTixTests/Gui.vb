''' <summary>
''' Raises events as the user's mouse and keys do, through the protected On... methods, and reads
''' the samples of a Data_Array.
''' </summary>
Friend Module Gui

    Friend Sub Invoke(ByVal target As Object, ByVal method As String, ByVal arg As Object)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {arg})
    End Sub

    ''' <summary> A left click in the middle of the button. </summary>
    Friend Sub ClickButton(ByVal b As FenraTix.MyButton)
        Invoke(b, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, b.Width \ 2, b.Height \ 2, 0))
    End Sub

    Friend Function Values(ByVal a As FenraTix.Data_Array) As Single()
        Return Enumerable.Range(0, a.Length).Select(Function(i) a.GetValue(i)).ToArray()
    End Function

End Module
