' Stores one system option as a kind plus an integer value and reports whether that kind is a
' count; both settable properties read and write their backing fields directly.
Imports MelbeTia.Core
Public Class SystemOption

    Private m_intSystemType As SystemOptionSystemTypeEnum
    Private m_intValue As Integer

    Public Property SystemType() As SystemOptionSystemTypeEnum
        Get
            SystemType = m_intSystemType
        End Get
        Set(ByVal value As SystemOptionSystemTypeEnum)
            m_intSystemType = value
        End Set
    End Property

    ''' <summary>
    ''' No range or sign check is made, so any Int32 is stored as given, whatever the kind.
    ''' </summary>
    Public Property Value() As Int32
        Get
            Value = m_intValue
        End Get
        Set(ByVal value As Int32)
            m_intValue = value
        End Set
    End Property

    ''' <summary>
    ''' True only for the six count kinds listed below; any other kind gives False.
    ''' </summary>
    Public ReadOnly Property IsCount() As Boolean
        Get
            Select Case m_intSystemType
                Case SystemOptionSystemTypeEnum.AccountHierarchyCount
                    Return True
                Case SystemOptionSystemTypeEnum.BudgetVersionCount
                    Return True
                Case SystemOptionSystemTypeEnum.DataFilesCount
                    Return True
                Case SystemOptionSystemTypeEnum.DataWarehouseCount
                    Return True
                Case SystemOptionSystemTypeEnum.DataWarehouseTableCount
                    Return True
                Case SystemOptionSystemTypeEnum.WorkspaceCount
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

End Class
