Imports System

''' <summary>
''' Event data naming something before and after a rename. Both names can still be changed after
''' construction.
''' </summary>
Public Class RenameEventArgs
    Inherits EventArgs

    Private m_strOldName As String
    Private m_strNewName As String

    ''' <summary>
    ''' Creates a new RenameEventArgs class
    ''' </summary>
    Public Sub New()
        ' Starts with empty strings rather than Nothing; the two-argument constructor stores
        ' whatever it is given, Nothing included.
        m_strOldName = ""
        m_strNewName = ""
    End Sub

    ''' <summary>
    ''' Creates a new RenameEventArgs class and sets the Old and New Name to the specified values
    ''' </summary>
    ''' <param name="strOldName">The name of what is being renamed</param>
    ''' <param name="strNewName">The name to which something is being renamed</param>
    Public Sub New(ByVal strOldName As String, ByVal strNewName As String)
        m_strOldName = strOldName
        m_strNewName = strNewName
    End Sub

    ''' <summary>
    ''' The name of what is being renamed
    ''' </summary>
    Public Property OldName() As String
        Get
            Return m_strOldName
        End Get
        Set(ByVal Value As String)
            m_strOldName = Value
        End Set
    End Property

    ''' <summary>
    ''' The name to which something is being renamed
    ''' </summary>
    Public Property NewName() As String
        Get
            Return m_strNewName
        End Get
        Set(ByVal Value As String)
            m_strNewName = Value
        End Set
    End Property
End Class
