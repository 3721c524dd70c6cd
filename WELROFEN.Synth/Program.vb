' Holds one preset: the synthesizer's name, a program name and an array of parameter values kept
' within 0 to 1. Save writes a header string, the synth name, the parameter count, the program
' name and then one Single per parameter. Load reads them back in the same order and refuses files
' whose header or synth name do not match. The parameter count is fixed by the constructor, and
' Load never changes it.
Imports System.IO

Friend NotInheritable Class Program

    ' Fields
    Private Const ProgramFileHeader As String = "Synth Program File"
    Private Const ProgramNameDefaultValue As String = "Empty"
    Private values As Single()
    Private synthName As String
    Private programName As String

    ' Methods
    Public Sub New(ByVal synthName As String, ByVal parameterCount As Integer)
        If (synthName Is Nothing) Then
            Throw New ArgumentNullException("synthName")
        ElseIf (parameterCount < 0) Then
            Throw New ArgumentOutOfRangeException("parameterCount")
        End If
        Me.synthName = synthName
        ' Programs created without a name are called "Empty".
        Me.programName = ProgramNameDefaultValue
        ' A count of 0 gives an empty array, since the upper bound becomes -1.
        Me.values = New Single(parameterCount - 1) {}
    End Sub

    Public Sub New(ByVal synthName As String, ByVal programName As String, ByVal parameterCount As Integer)
        If (synthName Is Nothing) Then
            Throw New ArgumentNullException("synthName")
        ElseIf (programName Is Nothing) Then
            Throw New ArgumentNullException("programName")
        ElseIf (parameterCount < 0) Then
            Throw New ArgumentOutOfRangeException("parameterCount")
        End If
        Me.synthName = synthName
        Me.programName = programName
        Me.values = New Single(parameterCount - 1) {}
    End Sub

    Public Sub Load(ByVal fileName As String)
        Using fileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Dim reader As New BinaryReader(fileStream)
            ' ReadString reads the length-prefixed form that BinaryWriter.Write(String) produces
            ' in Save.
            If (reader.ReadString <> ProgramFileHeader) Then
                reader.Close()
                Throw New FileException("Wrong type of file.")
            End If
            If (reader.ReadString <> Me.synthName) Then
                reader.Close()
                Throw New FileException("Wrong type of file.")
            End If
            Dim count As Integer = reader.ReadInt32
            ' The file's count is clamped to this program's: with 10 stored values and 8
            ' parameters only 8 are read, and with 5 stored values the last 3 stay 0.
            count = If((count < Me.ParameterCount), count, Me.ParameterCount)
            Dim loadedName As String = reader.ReadString
            ' Sized to the current count, not the file's, so ParameterCount is the same after
            ' loading.
            Dim loadedValues As Single() = New Single(Me.ParameterCount - 1) {}
            For i As Integer = 0 To count - 1
                loadedValues(i) = reader.ReadSingle
                If ((loadedValues(i) < 0.0!) OrElse (loadedValues(i) > 1.0!)) Then
                    Throw New FileException("Program file value out of range.")
                End If
            Next
            ' Fields are replaced only after every value has been read and checked, so a file that
            ' throws partway leaves the previous name and values in place.
            Me.programName = loadedName
            Me.values = loadedValues
        End Using
    End Sub

    Public Sub Save(ByVal fileName As String)
        ' FileMode.Create overwrites an existing file.
        Using fileStream As New FileStream(fileName, FileMode.Create)
            Dim writer As New BinaryWriter(fileStream)
            writer.Write(ProgramFileHeader)
            writer.Write(Me.synthName)
            writer.Write(Me.ParameterCount)
            writer.Write(Me.programName)
            For i As Integer = 0 To Me.ParameterCount - 1
                writer.Write(Me.values(i))
            Next
            writer.Close()
        End Using
    End Sub


    ' Properties
    Default Public Property Item(ByVal index As Integer) As Single
        Get
            ' There is no explicit check here, so a bad index surfaces as the array's
            ' IndexOutOfRangeException.
            Return Me.values(index)
        End Get
        Set(ByVal value As Single)
            If ((index < 0) OrElse (index >= Me.ParameterCount)) Then
                Throw New ArgumentOutOfRangeException("index")
            ElseIf ((value < 0.0!) OrElse (value > 1.0!)) Then
                Throw New ArgumentOutOfRangeException("value")
            End If
            Me.values(index) = value
        End Set
    End Property

    Public ReadOnly Property ParameterCount As Integer
        Get
            Return Me.values.Length
        End Get
    End Property

    Public Property Name As String
        Get
            Return Me.programName
        End Get
        Set(ByVal value As String)
            If (value Is Nothing) Then
                Throw New ArgumentNullException("Name")
            End If
            Me.programName = value
        End Set
    End Property

End Class
