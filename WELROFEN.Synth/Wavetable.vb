' Holds an ordered list of waveforms and loads named wavetables from embedded binary resources.
' Each loaded table is cached in a shared dictionary, so a later Load with the same name returns
' the same instance until Clear empties the cache. A resource is read as an Int32 waveform count.
' Each waveform then follows as an Int32 sample count and that many Single samples.
Imports System.Collections
Imports System.Collections.Generic

Public Class Wavetable

    Implements IEnumerable(Of Waveform)

    Public Sub New(ByVal waveforms As IEnumerable(Of Waveform))
        ' The sequence is copied into a new list, so the table keeps its own order and contents.
        Me.waveforms = New List(Of Waveform)(waveforms)
    End Sub

    Public Shared Sub Clear()
        m_wavetables.Clear()
    End Sub

    Public Shared Function Load(ByVal name As String) As Wavetable
        If name Is Nothing Then Throw New ArgumentNullException("name")
        ' Tables are cached by exact name; after Clear the resource is read and parsed again.
        If m_wavetables.ContainsKey(name) Then Return m_wavetables(name)
        Dim waveforms As IList(Of Waveform) = New List(Of Waveform)
        Dim resource() As Byte = CType(Wavetables.ResourceManager.GetObject(name), Byte())
        Using memoryStream As New System.IO.MemoryStream(resource)
            Dim reader As New System.IO.BinaryReader(memoryStream)
            ' read count
            Dim count As Integer = reader.ReadInt32()
            For i As Integer = 0 To count - 1
                ' read length
                Dim length As Integer = reader.ReadInt32()
                Dim buffer(0 To length - 1) As Single
                ' read sample data
                For j As Integer = 0 To length - 1
                    buffer(j) = CSng(reader.ReadSingle())
                Next
                waveforms.Add(New Waveform(buffer))
            Next
            reader.Close()
        End Using
        ' The entry is added only after the whole resource is parsed, so a read failure leaves no
        ' cache entry.
        Wavetable.m_wavetables.Add(name, New Wavetable(waveforms))
        Return Wavetable.m_wavetables(name)
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As Waveform
        Get
            ' An out-of-range index throws IndexOutOfRangeException rather than the list's own
            ' exception.
            If index < 0 OrElse index >= Me.Count Then Throw New IndexOutOfRangeException
            Return waveforms(index)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return waveforms.Count
        End Get
    End Property

    Private waveforms As IList(Of Waveform)
    Private Shared m_wavetables As New Dictionary(Of String, Wavetable)

    Public Function GetEnumerator() As IEnumerator(Of Waveform) _
        Implements IEnumerable(Of Waveform).GetEnumerator
        Return waveforms.GetEnumerator
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator _
        Implements IEnumerable.GetEnumerator
        Return waveforms.GetEnumerator
    End Function

End Class
