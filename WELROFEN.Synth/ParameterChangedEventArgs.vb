''' <summary>
''' Carries a parameter's index and new value to event handlers; both are stored unchecked at
''' construction and cannot be changed afterward.
''' </summary>
Public Class ParameterChangedEventArgs
    Inherits EventArgs

    Private m_index As Integer
    Private m_value As Single

    Public ReadOnly Property Index() As Integer
        Get
            Return m_index
        End Get
    End Property

    Public ReadOnly Property Value() As Single
        Get
            Return m_value
        End Get
    End Property

    Public Sub New(ByVal index As Integer, ByVal value As Single)
        m_index = index
        m_value = value
    End Sub

End Class
