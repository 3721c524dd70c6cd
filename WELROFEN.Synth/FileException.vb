Imports System.Runtime.Serialization

''' <summary>
''' The exception that is thrown when an I/O error occurs.
''' </summary>
<Serializable()> _
Public Class FileException
    Inherits Exception

#Region " Constructors "

    ''' <summary>
    ''' Initializes a new instance of the FileException class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Creates the exception with the default message from the base class.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the FileException class using a specified error message.
    ''' </summary>
    ''' <param name="message">The error message that explains the reason for the exception.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal message As String)
        ' Bank loading uses this form with a message when the file header or synth name does
        ' not match.
        MyBase.New(message)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the FileException class using a specified error message and
    ''' a reference to the inner exception that is the cause of this exception.
    ''' </summary>
    ''' <param name="message">The error message that explains the reason for the exception.</param>
    ''' <param name="innerException">The exception that is the cause of the current exception, or null 
    ''' if no inner exception is specified.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        ' Keeps the original cause, for example an I/O error, attached to the file error.
        MyBase.New(message, innerException)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the FileException class with serialized data. 
    ''' </summary>
    ''' <param name="info">The <see cref="SerializationInfo"/> that holds the serialized object data about the exception being thrown.</param>
    ''' <param name="context">The <see cref="StreamingContext"/> that contains contextual information about the source or destination.</param>
    ''' <remarks></remarks>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Needed so the exception can be rebuilt when deserialized. This class adds no fields,
        ' so the base class restores all state.
        MyBase.New(info, context)
    End Sub

#End Region

End Class
