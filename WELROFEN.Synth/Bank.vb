' Keeps a bank of 128 programs for one synth and moves them to and from a binary file. The
' constructor fills the bank with programs sized to the given parameter count. Save writes a
' header string, the synth name, the parameter count as an Int32, then each program's name
' followed by one Single per parameter. Load reads that layout back and swaps the whole list in
' only after every program has been read. The indexer and both enumerators expose the same list.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO

Friend NotInheritable Class Bank
    Implements IEnumerable(Of Program)

    Private Const BankFileHeader As String = "Synth Bank File"

    Private programs As New List(Of Program)

    ' Constructor
    Public Sub New(ByVal synthName As String, ByVal parameterCount As Integer)

        If synthName Is Nothing Then Throw New ArgumentNullException("synthName")
        If parameterCount < 0 Then Throw New ArgumentOutOfRangeException("parameterCount")
        Me.synthName = synthName
        Me.parameterCount = parameterCount

        Dim i As Integer = 0
        ' Runs for i = 0 through 127, giving 128 programs, which is also the number of entries
        ' Load reads from a file.
        Do While i <= 127
            programs.Add(New Program(synthName, parameterCount))
            i += 1
        Loop

    End Sub

    ' Methods
    Public Sub Load(ByVal fileName As String)

        ' Silently fail if file cannot be found.
        If Not My.Computer.FileSystem.FileExists(fileName) Then Return

        Dim fs As FileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)

        Try
            Dim reader As New BinaryReader(fs)

            ' Both checks compare length-prefixed strings as BinaryWriter.Write(String) wrote them
            ' in Save; the reader is closed before throwing, and the Finally block still disposes
            ' the stream.
            If reader.ReadString <> BankFileHeader Then
                reader.Close()
                Throw New FileException("Wrong type of file.")
            End If

            If reader.ReadString() <> synthName Then
                reader.Close()
                Throw New FileException("Wrong type of file.")
            End If

            Dim storedCount As Integer = reader.ReadInt32()
            ' At most the current parameter count is read per program. Parameters beyond the
            ' stored count are not taken from the file, and stored values beyond the current
            ' count are skipped.
            Dim count As Integer = If(storedCount < parameterCount, storedCount, parameterCount)
            Dim progs As New List(Of Program)

            ' Reads as many programs as the bank currently holds, not a count taken from the file.
            For i As Integer = 0 To ProgramCount - 1
                progs.Add(New Program(synthName, reader.ReadString(), parameterCount))
                For j As Integer = 0 To count - 1
                    progs(i)(j) = reader.ReadSingle()
                Next j
                ' Skips the surplus stored values at four bytes per Single: with 10 stored and 8
                ' current parameters it skips 8 bytes, and when the file holds fewer it skips
                ' none.
                reader.ReadBytes(4 * (storedCount - count))
            Next i

            ' Swapped in only here, so an exception while reading leaves the previous programs in
            ' place.
            programs = progs
            reader.Close()

        Finally
            If fs IsNot Nothing Then fs.Dispose()
        End Try

    End Sub

    Public Sub Save(ByVal fileName As String)

        ' FileMode.Create truncates any existing file, so a failed save can leave it partly
        ' written.
        Dim fs As New FileStream(fileName, FileMode.Create)

        Try
            Dim writer As New BinaryWriter(fs)
            writer.Write(BankFileHeader)
            writer.Write(synthName)
            writer.Write(parameterCount)

            For Each prog As Program In programs
                writer.Write(prog.Name)
                For i As Integer = 0 To parameterCount - 1
                    writer.Write(prog(i))
                Next i
            Next prog

            writer.Close()
        Finally
            If fs IsNot Nothing Then fs.Dispose()
        End Try

    End Sub

    ' Properties
    Default Public ReadOnly Property Item(ByVal index As Integer) As Program
        Get
            If index < 0 OrElse index >= ProgramCount Then
                Throw New ArgumentOutOfRangeException("index")
            End If

            Return programs(index)
        End Get
    End Property

    Public ReadOnly Property ProgramCount() As Integer
        Get
            Return programs.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of Program) Implements System.Collections.Generic.IEnumerable(Of Program).GetEnumerator
        Return programs.GetEnumerator
    End Function

    Private Function GetEnumeratorNonGeneric() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return programs.GetEnumerator
    End Function

    ' Fields
    Private synthName As String
    Private parameterCount As Integer

End Class
