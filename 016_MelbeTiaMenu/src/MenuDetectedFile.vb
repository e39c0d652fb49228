''' <summary>
''' Represents one detected file: its name, the menu item text tied to it, a visibility flag that
''' starts as True, and the worksheets found in it. The worksheet collection is created with the
''' object and exposed read-only, so callers fill it through its own Add and Clear.
''' </summary>
Public Class MenuDetectedFile

    Private m_strFileName As String


    Public Property FileName() As String
        Get
            Return m_strFileName
        End Get
        Set(ByVal value As String)
            ' MenuDetectedFiles stores this object under the lowercased value it has at Add time,
            ' so set the name before adding.
            m_strFileName = value
        End Set
    End Property

    Private m_strMenuItem As String


    Public Property MenuItem() As String
        Get
            Return m_strMenuItem
        End Get
        Set(ByVal value As String)
            m_strMenuItem = value
        End Set
    End Property

    Private m_bolVisible As Boolean = True


    Public Property Visible() As Boolean
        Get
            Return m_bolVisible
        End Get
        Set(ByVal value As Boolean)
            m_bolVisible = value
        End Set
    End Property

    Private m_objDetectedWorksheets As New MenuDetectedWorksheets


    Public ReadOnly Property DetectedWorksheets() As MenuDetectedWorksheets
        Get
            Return m_objDetectedWorksheets
        End Get
    End Property
End Class
