''' <summary>
''' Two growable Single buffers: Data_Array holds a sample stream capped near MaxLength, and
''' RR_Array keeps values paired with integer indexes in parallel arrays. Data_Array addresses
''' positions by distance from its newest sample: FindIntervalToDelete sets SelectionStart and
''' SelectionEnd (both -1 until set), and MouseInSelectedArea tests a position against them.
''' DeleteInterval cuts a range by shifting the older samples up and then dropping the head through
''' RemoveFirstItemsFromArray.
''' </summary>
Public Class Data_Array
    ' Array con dimensione dinamica
    Friend DefaultValue As Single = 500
    Friend Length As Integer = 0
    Friend MaxLength As Integer = 3600000
    Dim Values(-1) As Single
    ' Gestione della selezioana rettangolare
    Friend SelectionStart As Integer = -1
    Friend SelectionEnd As Integer = -1

    Friend Sub Clear()
        ReDim Values(-1)
        Length = 0
    End Sub

    ' =================================================
    '             Aggiunge un valore all'array
    ' =================================================
    Friend Sub AddValue(ByVal v As Single)
        ' Ridimensiona array se pieno
        While Length >= Values.Length
            ' Each pass grows capacity by 1001 elements, since ReDim takes an upper bound; once
            ' capacity passes MaxLength the new value is dropped without notice.
            If Values.Length > MaxLength Then
                Return
            End If
            ReDim Preserve Values(Values.Length + 1000)
        End While
        Values(Length) = v
        Length += 1
    End Sub

    ' =================================================
    '            Restituisce un valore dell'array
    ' =================================================
    Friend Function GetValue(ByVal index As Integer) As Single
        ' Out-of-range reads return DefaultValue instead of failing, so callers may read past
        ' either end.
        If index < 0 Or index >= Length Then Return DefaultValue
        Return Values(index)
    End Function

    ' =================================================
    '             Rimuove i primi valori
    ' =================================================
    Friend Sub RemoveFirstItemsFromArray(ByVal nItemsToRemove As Integer)
        If nItemsToRemove <= 0 Then Exit Sub
        If nItemsToRemove >= Length Then Clear() : Exit Sub
        ' Example: Length 10 and 3 to remove moves items 3..9 into 0..6, then shrinks the array to
        ' exactly 7 elements.
        For n As Integer = 0 To Length - nItemsToRemove - 1
            Values(n) = Values(n + nItemsToRemove)
        Next
        ReDim Preserve Values(Length - nItemsToRemove - 1)
        Length -= nItemsToRemove
    End Sub

    ' =================================================
    '             Rivela intervallo da cancellare
    ' =================================================
    Friend Sub FindIntervalToDelete(ByVal index As Integer)
        Dim R%, S%
        ' The incoming index counts back from the newest sample, so it is turned into an absolute
        ' position first.
        Dim max! : index = Length - index
        If index < 0 Then Exit Sub
        ' Scans back at most 2000 samples for the highest peak, stopping once a peak above 750 is
        ' followed by a value under 500; reaching the start cancels the selection.
        For i As Integer = index To index - 4 * 500 Step -1
            If i < 0 Then Exit Sub
            If Values(i) > max Then max = Values(i) : R = i
            If max > 750 And Values(i) < 500 Then Exit For
        Next
        max = 0
        For i As Integer = index To index + 4 * 500
            If i >= Length Then Exit Sub
            If Values(i) > max Then max = Values(i) : S = i
            If max > 750 And Values(i) < 500 Then Exit For
        Next

        ' Intervals shorter than 100 samples are ignored.
        If S - R < 100 Then Exit Sub

        ' Salva indici
        If My.Computer.Keyboard.CtrlKeyDown Then
            ' With Ctrl held the selection only widens to include the new interval.
            If R < SelectionStart Or SelectionStart < 0 Then SelectionStart = R
            If S > SelectionEnd Or SelectionEnd < 0 Then SelectionEnd = S
        Else
            SelectionStart = R
            SelectionEnd = S
        End If
    End Sub

    ' =================================================
    '             Cancella un intervallo
    ' =================================================
    Friend Sub DeleteInterval(ByVal StartIndex As Integer, ByVal EndIndex As Integer)
        ' The copy runs downward so that each sample is read before the shifted copy overwrites
        ' it. The head now ends at EndIndex, so the first EndIndex - StartIndex samples go.
        For n As Integer = StartIndex To 0 Step -1
            Values(n + EndIndex - StartIndex) = Values(n)
        Next
        ' Example: Start 100 and End 150 move old items 0..100 into 50..150, overwriting old
        ' 101..150; removing 50 from the head then leaves old 0..100 followed by old 151 onward.
        RemoveFirstItemsFromArray(EndIndex - StartIndex)
    End Sub

    ' =================================================
    '             Test se Mouse nell'area
    ' =================================================
    Friend Function MouseInSelectedArea(ByVal index As Integer) As Boolean
        ' Uses the same newest-relative position as FindIntervalToDelete, with both selection
        ' bounds inclusive.
        index = Length - index
        Return index >= SelectionStart And index <= SelectionEnd
    End Function
End Class
Public Class RR_Array

    Friend Values(-1) As Single
    Friend Indexes(-1) As Integer
    Friend Length As Integer = 0
    Friend MaxLength As Integer = 60000

    Friend Sub Clear()
        ReDim Values(-1)
        ReDim Indexes(-1)
        Length = 0
    End Sub

    ' ----------------------------------------------
    '             Add a value to the array
    ' ----------------------------------------------
    Friend Sub AddValue(ByVal v As Single, ByVal i As Integer)
        While Length >= Values.Length
            If Values.Length > MaxLength Then Return
            ' Values and Indexes grow by the same step, so their lengths stay equal.
            ReDim Preserve Values(Values.Length + 1000)
            ReDim Preserve Indexes(Indexes.Length + 1000)
        End While

        Values(Length) = v

        ' While Program.Running, the first three entries get index -9999999 whatever i was passed.
        If Program.Running And Length < 3 Then i = -9999999
        Indexes(Length) = i

        Length += 1

    End Sub
End Class
