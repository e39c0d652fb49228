Imports System

Public Class TextEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Set only by the constructor and read-only afterwards; Nothing is kept as given.
    ''' </summary>
    Private m_strText As String

    ''' <summary>
    ''' Creates a new TextEventArgs class
    ''' </summary>
    Public Sub New(ByVal strText As String)
        m_strText = strText
    End Sub

    ''' <summary>
    ''' The text that is associated with this event
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            Return m_strText
        End Get
    End Property
End Class
