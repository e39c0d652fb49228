' Finds the qbXML request file for a given table. It reads the Request value from the REQUESTS
' section of "QUICKBOOKS_<table>.ini" in the Quickbooks interfaces folder, then prefixes it with
' that folder. For example, table Accounts with Request=acc.xml gives the folder followed by
' acc.xml.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration

''' <summary>
''' The request file name is read from the QUICKBOOKS_ ini file named after the given table.
''' </summary>
Public Class QuickbooksTableIniFile

    Private Const FILE_EXTENSION_INI As String = ".ini"

    Private Const QUICKBOOKS_SECTION_REQUESTS As String = "REQUESTS"
    Private Const QUICKBOOKS_SECTION_SCRIPTS As String = "SCRIPTS"
    Private Const QUICKBOOKS_VALUE_REQUEST As String = "Request"
    Private Const QUICKBOOKS_VALUE_SCRIPT As String = "Script"

    Private m_strTableName As String
    Private m_strQBXMLRequestFileName As String

    Public Sub New(strTableName As String)
        m_strTableName = strTableName
        Read()
    End Sub

    Public Sub Read()
        Dim strFolder As String
        Dim strFileRequest As String

        strFolder = AppSpaceFileSystem.GetDataFileInterfacesFolder_Quickbooks()
        ' The folder is joined to the file names by plain concatenation, so it must already end
        ' with a path separator.
        strFileRequest = INIFileWrapper.GetValue(strFolder & "QUICKBOOKS_" & m_strTableName & FILE_EXTENSION_INI, QUICKBOOKS_SECTION_REQUESTS, QUICKBOOKS_VALUE_REQUEST, "")

        If strFileRequest.Length > 0 Then
            m_strQBXMLRequestFileName = strFolder & strFileRequest
        Else
            ' An absent or blank Request entry gives an empty name rather than the bare folder
            ' path.
            m_strQBXMLRequestFileName = ""
        End If

    End Sub

    ReadOnly Property QBXMLRequestFileName() As String
        Get
            Return m_strQBXMLRequestFileName
        End Get
    End Property

End Class
