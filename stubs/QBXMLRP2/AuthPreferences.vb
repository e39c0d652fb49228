' Stand-in for the QuickBooks QBXMLRP2 request processor's authorisation preferences and
' enumerations (the host program can't be had here). Holds the preferences it is given.

Public Enum QBXMLRPUnattendedModePrefType
    qbxmlUnattendedModeOptional = 0
    qbxmlUnattendedModeRequired = 1
End Enum

Public Enum QBXMLRPPersonalDataPrefType
    qbxmlPersonalDataOptional = 0
    qbxmlPersonalDataNotNeeded = 1
    qbxmlPersonalDataRequired = 2
End Enum

Public Enum QBFileMode
    qbFileOpenSingleUser = 0
    qbFileOpenMultiUser = 1
    qbFileOpenDoNotCare = 2
End Enum

Public Class AuthPreferences
    Private m_intUnattendedModePref As QBXMLRPUnattendedModePrefType
    Private m_intPersonalDataPref As QBXMLRPPersonalDataPrefType
    Private m_bolIsReadOnly As Boolean
    Private m_intAuthFlags As Integer

    Public Sub PutUnattendedModePref(intPref As QBXMLRPUnattendedModePrefType)
        m_intUnattendedModePref = intPref
    End Sub

    Public Sub PutPersonalDataPref(intPref As QBXMLRPPersonalDataPrefType)
        m_intPersonalDataPref = intPref
    End Sub

    Public Sub PutIsReadOnly(bolIsReadOnly As Boolean)
        m_bolIsReadOnly = bolIsReadOnly
    End Sub

    Public Sub PutAuthFlags(intAuthFlags As Integer)
        m_intAuthFlags = intAuthFlags
    End Sub
End Class
