''' <summary>
''' Exposes a fixed count of indexed parameters, each with a name, label, display text and a Single
''' value that can be read or set.
''' </summary>
Public Interface IProgrammable

    ReadOnly Property ParameterCount() As Integer
    Function GetParameterName(ByVal index As Integer) As String
    Function GetParameterLabel(ByVal index As Integer) As String
    Function GetParameterDisplay(ByVal index As Integer) As String

    Function GetParameterValue(ByVal index As Integer) As Single
    Sub SetParameterValue(ByVal index As Integer, ByVal value As Single)

End Interface
