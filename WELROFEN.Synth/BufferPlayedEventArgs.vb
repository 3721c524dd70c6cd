Imports System

''' <summary>
''' Provides data for the <see cref="BufferPlayed"/> event.
''' </summary>
Public Class BufferPlayedEventArgs
    Inherits EventArgs

    ' Fields
    Private m_leftPeak, m_rightPeak As Single

#Region " Constructors "

    ''' <summary>
    ''' Initializes a new instance of the BufferPlayedEventArgs class, 
    ''' setting the left and right peak to the respective given values.
    ''' </summary>
    ''' <param name="leftPeak">The peak value of the left channel.</param>
    ''' <param name="rightPeak">The peak value of the right channel.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal leftPeak As Single, ByVal rightPeak As Single)
        ' Peaks are stored exactly as given, with no range or sign check.
        m_leftPeak = leftPeak
        m_rightPeak = rightPeak
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Left-channel peak passed to the constructor.
    ''' </summary>
    Public ReadOnly Property LeftPeak() As Single
        Get

            Return m_leftPeak

        End Get
    End Property

    ''' <summary>
    ''' Right-channel peak passed to the constructor.
    ''' </summary>
    Public ReadOnly Property RightPeak() As Single
        Get

            Return m_rightPeak

        End Get
    End Property

#End Region

End Class
