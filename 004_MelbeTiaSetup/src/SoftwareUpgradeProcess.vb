Option Explicit On
Option Strict On

Imports MelbeTia.Core
Imports MelbeTia.Core.ADO
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Upgrade

''' <summary>
''' Upgrades an old installation into this one: the configuration, registration and software
''' databases through the UPGRADE_ rules they hold, read from copies of the old system folder's
''' databases, then the chosen reports.
''' </summary>
Public Class SoftwareUpgradeProcess

    ''' <summary>
    ''' The progress sink that UpgradeInstallation hands to its UpgradeAlgorithm; the reports
    ''' upgrader keeps its own reference, which the Events setter keeps in step.
    ''' </summary>
    Private m_objEvents As ScrollingProgressEvents = New ScrollingProgressEvents()
    ''' <summary>
    ''' Passed through SafeFolder before use, because UpgradeInstallation joins
    ''' "Resources\Configuration\" straight onto it and hands it as it is to TransferReports.
    ''' </summary>
    Private m_strSourceSystemFolder As String = ""
    ''' <summary>
    ''' Holds the report list behind the Reports property and copies the reports in once the
    ''' database upgrades have all succeeded.
    ''' </summary>
    Private m_objReportsUpgrader As ReportsUpgrader = New ReportsUpgrader()

    Public Property Events() As ScrollingProgressEvents
        Get
            Return m_objEvents
        End Get
        Set(ByVal value As ScrollingProgressEvents)
            ' Assigning both fields keeps the reports upgrader on the same sink; setting only
            ' m_objEvents would leave report progress going to the old one.
            m_objEvents = value
            m_objReportsUpgrader.Events = value
        End Set
    End Property
    Public Property SourceSystemFolder() As String
        Get
            Return m_strSourceSystemFolder
        End Get
        Set(ByVal Value As String)
            m_strSourceSystemFolder = Value
        End Set
    End Property
    ''' <summary>
    ''' No copy is held here: getting and setting go straight to the reports upgrader.
    ''' </summary>
    Public Property Reports() As String()
        Get
            Return m_objReportsUpgrader.Reports
        End Get
        Set(ByVal Value As String())
            m_objReportsUpgrader.Reports = Value
        End Set
    End Property

    ''' <summary>
    ''' Caches the old databases, upgrades the three databases in turn, closes and deletes the
    ''' copies, and then transfers the reports. The indent opened at the start is closed before the
    ''' final message, and the result is False once any database upgrade fails.
    ''' </summary>
    Public Function UpgradeInstallation() As Boolean
        Dim objUpgradeAlgorithm As New UpgradeAlgorithm
        Dim objGlobalPrimaryIDs As New UpgradeSettingPrimaryIDs
        Dim objConnections As New ArrayList
        Dim objFilesTemp As New ArrayList
        Dim objConnection As ADOConnection
        Dim strFileTempPath As String
        Dim strSourceFolder As String = FileSystemWrapper.SafeFolder(m_strSourceSystemFolder)
        Dim bolSuccess As Boolean = True

        m_objEvents.AddProgressTextEvent.FireEvent("Upgrading installation.")
        m_objEvents.IndentProgressTextEvent.FireEvent()
        objUpgradeAlgorithm.Events = m_objEvents

        ' Each old database is opened from a copy, with the first password of the three databases
        ' that opens it.
        m_objEvents.AddProgressTextEvent.FireEvent("Caching source data ... ")
        For Each strFilePath As String In FileSystemWrapper.GetFiles(strSourceFolder & "Resources\Configuration\", New String() {".mdb", ".accdb"})
            ' Each source is read from a temporary copy, which is recorded for deletion at once,
            ' so it is removed even when no password opens it.
            strFileTempPath = FileSystemWrapper.SafeFolder(FileSystemWrapper.GetTempFolder()) & FileSystemWrapper.GetTempFileName()
            FileSystemWrapper.CopyFile(strFilePath, strFileTempPath, True)
            objFilesTemp.Add(strFileTempPath)
            ' The empty password is tried last; a file that none of the four opens is left out of
            ' the sources without any message.
            For Each strPassword As String In New String() {ConfigDatabase.Singleton.Password, RegistrationDatabase.Singleton.Password, SoftwareDatabase.Singleton.Password, ""}
                objConnection = New ADOConnection()
                objConnection.ConnectionString = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strFileTempPath, strPassword)
                objConnection.OpenConnection()
                If objConnection.IsOpen Then
                    objConnections.Add(objConnection)
                    objUpgradeAlgorithm.AddSourceConnection(strFilePath, objConnection)
                    Exit For
                End If
            Next
        Next
        ' Always reported as success, however many of the files opened.
        m_objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)

        ' The same objGlobalPrimaryIDs goes to all three UpgradeDatabase calls in this order, so
        ' the registration and software upgrades see what the configuration upgrade put there.
        Dim objDatabases() As ADOConnection = {ConfigDatabase.Singleton, RegistrationDatabase.Singleton, SoftwareDatabase.Singleton}
        Dim strCaptions() As String = {"configuration", "registration", "software"}
        For intDatabase As Integer = 0 To objDatabases.Length - 1
            objDatabases(intDatabase).OpenConnection()
            ' After a failure the later databases are still opened and closed but not upgraded;
            ' for example, a failed registration upgrade skips software and the method returns
            ' False.
            If bolSuccess Then bolSuccess = objUpgradeAlgorithm.UpgradeDatabase(strCaptions(intDatabase), objDatabases(intDatabase), objGlobalPrimaryIDs)
            objDatabases(intDatabase).CloseConnection()
        Next

        ' The source connections stay open through all three upgrades, since the algorithm reads
        ' from them, and are closed before their copies are deleted.
        For Each objConnection In objConnections
            objConnection.CloseConnection()
        Next
        For Each strFileTempPath In objFilesTemp
            FileSystemWrapper.DeleteFile(strFileTempPath)
        Next

        ' Reports come from the original source folder, not the copies, and are only transferred
        ' when all three databases upgraded.
        If bolSuccess Then m_objReportsUpgrader.TransferReports(strSourceFolder)

        ' Ends the indent begun at the start, before the closing message, whatever the result.
        m_objEvents.DisindentProgressTextEvent.FireEvent()
        If bolSuccess Then
            m_objEvents.AddProgressTextEvent.FireEvent("Finished upgrading installation.")
        Else
            m_objEvents.AddProgressTextEvent.FireEvent("Failed upgrading installation.")
        End If
        m_objEvents.AddProgressTextEvent.FireEvent("")

        Return bolSuccess
    End Function

End Class
