' Merges several IProgrammable objects into one flat parameter list and is itself IProgrammable,
' so collections can nest. Parameters are numbered in insertion order, with each member's block
' following those of members added before it. Every parameter call checks the flat index against
' ParameterCount, resolves it through MapToParameter to the owning member and its local index, and
' forwards the call. ParameterCount is a running total kept by Add, Remove and Clear rather than
' recomputed.
Imports System.Collections.Generic
Imports System.Diagnostics

Public Class ProgrammableCollection
    Implements ICollection(Of IProgrammable)
    Implements IProgrammable

    ' Fields
    Private Programmables As New List(Of IProgrammable)
    ''' <summary>
    ''' Sum of the members' ParameterCount as read when each was added or removed. A member whose
    ''' count changes while inside leaves this total and the index mapping out of step.
    ''' </summary>
    Private m_parameterCount As Integer = 0

    ' Methods
    Private Function MapToParameter(ByVal index As Integer, ByRef Programmable As IProgrammable) As Integer
        ' Precondition: the index is in range, which with a consistent total means the list is
        ' non-empty, so the first MoveNext finds a member.
        Debug.Assert((index < Me.ParameterCount))
        Dim programmableIndex As Integer = index
        Dim programmableEnumerator As IEnumerator(Of IProgrammable) = Me.GetEnumerator
        programmableEnumerator.MoveNext()
        ' Subtracts each member's count until the remainder falls inside one. With counts 1, 3 and
        ' 2, flat index 3 becomes 2 after the first member and resolves to local index 2 of the
        ' second. Members with no parameters are passed over.
        While programmableIndex >= programmableEnumerator.Current.ParameterCount
            programmableIndex -= programmableEnumerator.Current.ParameterCount
            programmableEnumerator.MoveNext()
        End While
        Programmable = programmableEnumerator.Current
        Return programmableIndex
    End Function

    Public Sub Add(ByVal item As IProgrammable) Implements ICollection(Of IProgrammable).Add
        Me.Programmables.Add(item)
        ' Duplicates are allowed; the same object then owns two blocks of flat indices, and its
        ' count is added twice.
        Me.m_parameterCount += item.ParameterCount
    End Sub

    Public Sub Clear() Implements ICollection(Of IProgrammable).Clear
        Me.Programmables.Clear()
        Me.m_parameterCount = 0
    End Sub

    Public Function Contains(ByVal item As IProgrammable) As Boolean Implements ICollection(Of IProgrammable).Contains
        Return Me.Programmables.Contains(item)
    End Function

    Public Sub CopyTo(ByVal array() As IProgrammable, ByVal arrayIndex As Integer) Implements ICollection(Of IProgrammable).CopyTo
        Me.Programmables.CopyTo(array, arrayIndex)
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of IProgrammable) Implements IEnumerable(Of IProgrammable).GetEnumerator
        Return Me.Programmables.GetEnumerator
    End Function

    ''' <summary>
    ''' The non-generic enumerator walks the same list in the same order.
    ''' </summary>
    Private Function System_Collections_IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Me.Programmables.GetEnumerator
    End Function

    Public Function Remove(ByVal item As IProgrammable) As Boolean Implements ICollection(Of IProgrammable).Remove
        If Me.Programmables.Remove(item) Then
            ' List.Remove drops only the first occurrence, so only one copy's count is subtracted.
            Me.m_parameterCount -= item.ParameterCount
            Return True
        End If
        Return False
    End Function

    Public Function GetParameterName(ByVal index As Integer) As String Implements IProgrammable.GetParameterName
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim programmableIndex As Integer
        Dim p As IProgrammable = Nothing
        programmableIndex = Me.MapToParameter(index, p)
        Return p.GetParameterName(programmableIndex)
    End Function

    Public Function GetParameterLabel(ByVal index As Integer) As String Implements IProgrammable.GetParameterLabel
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim programmableIndex As Integer
        Dim p As IProgrammable = Nothing
        programmableIndex = Me.MapToParameter(index, p)
        Return p.GetParameterLabel(programmableIndex)
    End Function

    Public Function GetParameterDisplay(ByVal index As Integer) As String Implements IProgrammable.GetParameterDisplay
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim programmableIndex As Integer
        Dim p As IProgrammable = Nothing
        programmableIndex = Me.MapToParameter(index, p)
        Return p.GetParameterDisplay(programmableIndex)
    End Function

    Public Function GetParameterValue(ByVal index As Integer) As Single Implements IProgrammable.GetParameterValue
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        End If
        Dim programmableIndex As Integer
        Dim p As IProgrammable = Nothing
        programmableIndex = Me.MapToParameter(index, p)
        Return p.GetParameterValue(programmableIndex)
    End Function

    Public Sub SetParameterValue(ByVal index As Integer, ByVal value As Single) Implements IProgrammable.SetParameterValue
        If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
            Throw New ArgumentOutOfRangeException("index")
        ElseIf ((value < 0.0!) OrElse (value > 1.0!)) Then
            Throw New ArgumentOutOfRangeException("value")
        End If
        Dim programmableIndex As Integer
        Dim p As IProgrammable = Nothing
        programmableIndex = Me.MapToParameter(index, p)
        p.SetParameterValue(programmableIndex, value)
    End Sub

    ' Properties
    Public ReadOnly Property Count() As Integer Implements ICollection(Of IProgrammable).Count
        Get
            Return Me.Programmables.Count
        End Get
    End Property

    Public ReadOnly Property ParameterCount As Integer Implements IProgrammable.ParameterCount
        Get
            Return Me.m_parameterCount
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements ICollection(Of IProgrammable).IsReadOnly
        Get
            ' Members can be added and removed freely, so the collection reports itself writable.
            Return False
        End Get
    End Property
End Class
