' Keeps the loaded licensable reports in three lookup lists: by lowercased name, by ReportID and
' by ReportCode. It also remembers the first reports carrying the reserved custom and settings
' codes. Populate fills the lists from the SYSTEM_LicensableReports table through
' AddLicensableReport. SaveLicensableReport and RemoveLicensableReport write to the configuration
' database, and only RemoveLicensableReport also updates the lists. RenameLicensableReport and
' ChangeReportCode rekey one list each and leave the report's own property to the caller, so the
' lists stay in step only when callers pair them correctly. Populate, SaveLicensableReport and
' RemoveLicensableReport each open and close the ConfigDatabase singleton connection within the
' call.
Imports ADODB
Imports MelbeTia.Core
Imports MelbeTia.Core.ValidationWrapper

Public Class LicensableReports
    Implements System.Collections.IEnumerable

    '=====================================================================

    Private Const CUSTOM_REPORT_REPORT_CODE As Integer = 999999998
    Private Const SETTINGS_REPORT_CODE As Integer = 999999999

    Public Event Renamed As RenameEventHandler

    '=====================================================================

    Private m_objLicensableReportByName As SafeSortedList(Of String, LicensableReport)
    Private m_objLicensableReportByID As SafeSortedList(Of Integer, LicensableReport)
    Private m_objLicensableReportByCode As SafeSortedList(Of Integer, LicensableReport)

    Private m_objCustomReport As LicensableReport
    Private m_objSettingsReport As LicensableReport

    '=====================================================================

    Public Sub New()
        Clear()
    End Sub

    '=====================================================================

    Public Sub Clear()
        m_objLicensableReportByName = New SafeSortedList(Of String, LicensableReport)
        m_objLicensableReportByID = New SafeSortedList(Of Integer, LicensableReport)
        m_objLicensableReportByCode = New SafeSortedList(Of Integer, LicensableReport)
    End Sub

    '=====================================================================

    Default Public ReadOnly Property ItemByID(ByVal intID As Integer) As LicensableReport
        Get
            Return m_objLicensableReportByID.SafeItem(intID)
        End Get
    End Property

    ''' <summary>
    ''' A Nothing name raises a NullReferenceException from ToLower rather than returning Nothing.
    ''' </summary>
    Public ReadOnly Property ItemByName(ByVal strName As String) As LicensableReport
        Get
            Return m_objLicensableReportByName.SafeItem(strName.ToLower)
        End Get
    End Property

    ''' <summary>
    ''' The index counts positions in the ID-keyed list, whereas GetEnumerator and ToArray walk the
    ''' name-keyed list, so the two orders can differ.
    ''' </summary>
    Public ReadOnly Property ItemByIndex(ByVal intIndex As Integer) As LicensableReport
        Get
            Return m_objLicensableReportByID.SafeItemByIndex(intIndex)
        End Get
    End Property

    Public ReadOnly Property ItemByReportCode(ByVal intReportCode As Integer) As LicensableReport
        Get
            Return m_objLicensableReportByCode.SafeItem(intReportCode)
        End Get
    End Property

    Public ReadOnly Property CustomReport() As LicensableReport
        Get
            Return m_objCustomReport
        End Get
    End Property

    Public ReadOnly Property SettingsReport() As LicensableReport
        Get
            Return m_objSettingsReport
        End Get
    End Property

    Public ReadOnly Property NameExists(ByVal strName As String) As Boolean
        Get
            Return m_objLicensableReportByName.ContainsKey(strName.ToLower)
        End Get
    End Property

    Public ReadOnly Property ReportCodeExists(ByVal intReportCode As Integer) As Boolean
        Get
            Return m_objLicensableReportByCode.ContainsKey(intReportCode)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objLicensableReportByName.Count
        End Get
    End Property

    '=====================================================================

    Public Function Populate(Optional ByVal objEvents As ScrollingProgressEvents = Nothing) As Boolean
        Dim objConfiguration As ConfigDatabase = Nothing
        Dim rsData As Recordset = Nothing

        Try
            If objEvents Is Nothing = False Then _
                objEvents.AddProgressTextEvent.FireEvent("Retrieving Licensed Reports ... ")

            Me.Clear()

            objConfiguration = ConfigDatabase.Singleton()
            objConfiguration.OpenConnection()

            Dim strSQL As String = " SELECT * " & _
                                   " FROM SYSTEM_LicensableReports " & _
                                   " ORDER BY ReportName, ReportID"

            rsData = objConfiguration.OpenReadOnlyRecordset(strSQL)

            Dim i As Integer = 0
            Dim objLicensableReport As LicensableReport

            Do While rsData.EOF = False

                objLicensableReport = New LicensableReport

                objLicensableReport.ReportID = SafeInt32(rsData.Fields("ReportID").Value, 0)
                objLicensableReport.ReportName = SafeString(rsData.Fields("ReportName").Value, "")
                objLicensableReport.ReportCode = SafeInt32(rsData.Fields("ReportCode").Value, 0)

                Me.AddLicensableReport(objLicensableReport)

                i += 1
                rsData.MoveNext()
            Loop

            Return True

        Catch ex As Exception
            Return False

        Finally
            If rsData Is Nothing = False Then _
                rsData.Close()
            rsData = Nothing

            If objConfiguration Is Nothing = False Then _
                objConfiguration.CloseConnection()
            objConfiguration = Nothing

            ' Populate here is the return value set by Return above, so a failed load leaves the
            ' lists empty rather than half filled, and the progress event reports that same
            ' result.
            If Populate = False Then _
                Clear()

            If objEvents Is Nothing = False Then _
                objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(Populate)

        End Try
    End Function

    '=====================================================================

    Public Sub AddLicensableReport(ByVal objLicensableReport As LicensableReport)
        m_objLicensableReportByID.SafeAdd(objLicensableReport.ReportID, objLicensableReport)
        m_objLicensableReportByName.SafeAdd(objLicensableReport.ReportName.ToLower, objLicensableReport)
        m_objLicensableReportByCode.SafeAdd(objLicensableReport.ReportCode, objLicensableReport)

        If m_objCustomReport Is Nothing Then
            If objLicensableReport.ReportCode = CUSTOM_REPORT_REPORT_CODE Then _
                m_objCustomReport = objLicensableReport
        End If

        If m_objSettingsReport Is Nothing Then
            If objLicensableReport.ReportCode = SETTINGS_REPORT_CODE Then _
                m_objSettingsReport = objLicensableReport
        End If
    End Sub

    ''' <summary>
    ''' Writes the code and name to the row matching ReportID, adding a new row when none matches.
    ''' It then copies the row's ReportID back onto the object, so a newly added report picks up its
    ''' ID. The in-memory lists are not touched, so a new report still needs AddLicensableReport.
    ''' Any exception gives False.
    ''' </summary>
    Public Function SaveLicensableReport(ByVal objLicensableReport As LicensableReport) As Boolean
        Dim objConfiguration As ConfigDatabase = Nothing
        Dim rsData As Recordset = Nothing

        Try

            objConfiguration = ConfigDatabase.Singleton()
            objConfiguration.OpenConnection()

            Dim strSQL As String = _
                " SELECT * " & _
                " FROM SYSTEM_LicensableReports " & _
                " WHERE ReportID = " & CStr(objLicensableReport.ReportID) & " " & _
                " ORDER BY ReportName "

            rsData = objConfiguration.OpenWriteRecordset(strSQL)

            If rsData.EOF = True Then _
                rsData.AddNew()

            rsData.Fields("ReportCode").Value = objLicensableReport.ReportCode
            rsData.Fields("ReportName").Value = SafeString(objLicensableReport.ReportName, "")

            rsData.Update()

            objLicensableReport.ReportID = SafeInt32(rsData.Fields("ReportID").Value, 0)

            Return True

        Catch ex As Exception
            Return False

        Finally
            If rsData Is Nothing = False Then _
                rsData.Close()
            rsData = Nothing

            If objConfiguration Is Nothing = False Then _
                objConfiguration.CloseConnection()
            objConfiguration = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Drops the report from all three lists and, when it matches by ReportID, from the custom or
    ''' settings slot, then deletes its database rows. The lists change before the database and
    ''' errors are swallowed, so a failed delete leaves the report out of memory but still stored.
    ''' </summary>
    Public Sub RemoveLicensableReport(ByVal objLicensableReport As LicensableReport)
        Dim objConfiguration As ConfigDatabase = Nothing

        Try

            m_objLicensableReportByName.SafeRemove(objLicensableReport.ReportName.ToLower)
            m_objLicensableReportByID.SafeRemove(objLicensableReport.ReportID)
            m_objLicensableReportByCode.SafeRemove(objLicensableReport.ReportCode)

            If objLicensableReport.Equals(m_objCustomReport) = True Then _
                m_objCustomReport = Nothing

            If objLicensableReport.Equals(m_objSettingsReport) = True Then _
                m_objSettingsReport = Nothing

            objConfiguration = ConfigDatabase.Singleton()
            objConfiguration.OpenConnection()

            Dim strSQL As String
            ' Rows in SYSTEM_LicensedEditionReports for this ReportID are deleted before the
            ' report row itself, so none is left referring to a report that no longer exists.
            strSQL = " DELETE * " & _
                     " FROM SYSTEM_LicensedEditionReports " & _
                     " WHERE ReportID = " & CStr(objLicensableReport.ReportID) & _
                     " "
            objConfiguration.RunStatement(strSQL)


            strSQL = " DELETE * " & _
                     " FROM SYSTEM_LicensableReports " & _
                     " WHERE ReportID = " & CStr(objLicensableReport.ReportID) & _
                     " "
            objConfiguration.RunStatement(strSQL)

        Catch ex As Exception

        Finally
            If objConfiguration Is Nothing = False Then _
                objConfiguration.CloseConnection()
            objConfiguration = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rekeys only the name index. The caller sets ReportName on the object. Renamed is raised
    ''' even if the rekey fails.
    ''' </summary>
    Public Sub RenameLicensableReport(ByVal objLicensableReport As LicensableReport, _
                                      ByVal strOldName As String, _
                                      ByVal strNewName As String)
        On Error Resume Next

        ' Both names are lowercased to match the keys AddLicensableReport stores.
        m_objLicensableReportByName.ReplaceKey(strOldName.ToLower, strNewName.ToLower)

        Dim objEventArgs As New RenameEventArgs(strOldName, strNewName)
        RaiseEvent Renamed(Me, objEventArgs)
    End Sub

    ''' <summary>
    ''' Rekeys only the code list. The caller sets ReportCode on the object, and the custom and
    ''' settings slots are not re-evaluated for the new code.
    ''' </summary>
    Public Sub ChangeReportCode(ByVal objLicensableReport As LicensableReport, _
                                ByVal intOldCode As Integer, _
                                ByVal intNewCode As Integer)
        m_objLicensableReportByCode.ReplaceKey(intOldCode, intNewCode)
    End Sub

    ''' <summary>
    ''' Random.Next excludes its upper bound, so codes run from 100000000 to 899999998, always nine
    ''' digits and below the reserved codes. Nothing here checks the result against codes already in
    ''' use.
    ''' </summary>
    Public Function CreateNewCode() As Integer
        Dim rndCode As New Random

        Return rndCode.Next(100000000, 899999999)
    End Function

    '=====================================================================

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objLicensableReportByName.Values.GetEnumerator
    End Function

    Public Function ToArray() As Object()
        Return m_objLicensableReportByName.ToArray
    End Function
End Class
