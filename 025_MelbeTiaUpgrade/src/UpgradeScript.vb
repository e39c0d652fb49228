''' <summary>
''' Bundles the four rule sets of one upgrade run: clear-table rules, table rules, unique-name
''' tracking and primary-ID pairing. Each is created once along with the script. The read-only
''' properties fix which objects are exposed, while callers still fill them through their own Add
''' methods.
''' </summary>
Public Class UpgradeScript
    Private m_objClearTables As New UpgradeClearTableRules
    Private m_objUpgradeTables As New UpgradeTables
    Private m_objUniqueNameIDs As New UpgradeSettingUniqueNameIDs
    Private m_objPrimaryIDs As New UpgradeSettingPrimaryIDs

    Public ReadOnly Property ClearTables() As UpgradeClearTableRules
        Get
            Return m_objClearTables
        End Get
    End Property

    Public ReadOnly Property UpgradeTables() As UpgradeTables
        Get
            Return m_objUpgradeTables
        End Get
    End Property

    Public ReadOnly Property UniqueNameIDs() As UpgradeSettingUniqueNameIDs
        Get
            Return m_objUniqueNameIDs
        End Get
    End Property

    Public ReadOnly Property PrimaryIDs() As UpgradeSettingPrimaryIDs
        Get
            Return m_objPrimaryIDs
        End Get
    End Property

End Class
