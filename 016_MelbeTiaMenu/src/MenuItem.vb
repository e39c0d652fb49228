''' <summary>
''' Holds one entry of a menu tree stored flat: each item records its own full name and its parent's
''' full name, its depth as Level and how many children it has. The file and worksheet names record
''' what the item points to. GetDisplayNameLevel turns Level into indentation, so a flat list of
''' items can be shown as a nested menu.
''' </summary>
Public Class MenuItem

    ''' <summary>
    ''' MenuItems keys items by this value lowercased, so it should be unique among items regardless
    ''' of case.
    ''' </summary>
    Private m_strMenuItemFullName As String = ""

    Public Property MenuItemFullName() As String
        Get
            Return m_strMenuItemFullName
        End Get
        Set(value As String)
            m_strMenuItemFullName = value
        End Set
    End Property


    Private m_strParentMenuItemFullName As String = ""

    Public Property ParentMenuItemFullName() As String
        Get
            Return m_strParentMenuItemFullName
        End Get
        Set(value As String)
            m_strParentMenuItemFullName = value
        End Set
    End Property


    Private m_strDisplayName As String = ""

    Public ReadOnly Property GetDisplayNameLevel() As String
        Get
            ' Indents five spaces per level below the top; for example, Level 3 with display name
            ' "Sales" gives 10 spaces followed by "Sales". A Level of 0 or less makes the space
            ' count negative, and the String constructor then throws.
            Return (New String(" "c, (m_intLevel - 1) * 5) & m_strDisplayName)
        End Get
    End Property


    Public Property DisplayName() As String
        Get
            Return m_strDisplayName
        End Get
        Set(value As String)
            m_strDisplayName = value
        End Set
    End Property

    ''' <summary>
    ''' Level 1 is the top level and gets no indentation.
    ''' </summary>
    Private m_intLevel As Short = 1

    Public Property Level() As Short
        Get
            Return m_intLevel
        End Get
        Set(value As Short)
            m_intLevel = value
        End Set
    End Property

    Private m_intChildCount As Short = 0

    Public Property ChildCount() As Short
        Get
            Return m_intChildCount
        End Get
        Set(value As Short)
            m_intChildCount = value
        End Set
    End Property

    Private m_strFileName As String = ""

    Public Property FileName() As String
        Get
            Return m_strFileName
        End Get
        Set(value As String)
            m_strFileName = value
        End Set
    End Property

    Private m_strWorksheetName As String = ""

    Public Property WorksheetName() As String
        Get
            Return m_strWorksheetName
        End Get
        Set(value As String)
            m_strWorksheetName = value
        End Set
    End Property

End Class
