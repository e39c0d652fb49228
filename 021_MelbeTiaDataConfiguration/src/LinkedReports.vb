' Holds a set of LicensableReport references keyed by ReportID, used as a selection of reports.
' Copy and Clone share the same report objects rather than cloning each one, so a change to a
' report is seen through every LinkedReports holding it. Enumeration, ItemByIndex and ToArray all
' follow the ID-keyed list.
Imports ADODB
Imports MelbeTia.Core
Imports MelbeTia.Core.ValidationWrapper

Public Class LinkedReports
    Implements System.Collections.IEnumerable

    Private m_objReportByID As SafeSortedList(Of Integer, LicensableReport)

    '=====================================================================

    Public Sub New()
        Clear()
    End Sub

    '=====================================================================

    Public Sub Clear()
        m_objReportByID = New SafeSortedList(Of Integer, LicensableReport)
    End Sub

    '=====================================================================

    Default Public ReadOnly Property ItemByID(ByVal ID As Integer) As LicensableReport
        Get
            Return m_objReportByID.SafeItem(ID)
        End Get
    End Property

    Public ReadOnly Property ItemByIndex(ByVal Index As Integer) As LicensableReport
        Get
            Return m_objReportByID.SafeItemByIndex(Index)
        End Get
    End Property

    ''' <summary>
    ''' Membership is by ReportID alone, so a different object with the same ID counts as present.
    ''' </summary>
    Public ReadOnly Property Exists(ByVal objLicensableReport As LicensableReport) As Boolean
        Get
            Return m_objReportByID.ContainsKey(objLicensableReport.ReportID)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objReportByID.Count
        End Get
    End Property

    '=====================================================================

    Public Overloads Sub AddReport(ByVal objLicensableReport As LicensableReport)
        m_objReportByID.SafeAdd(objLicensableReport.ReportID, objLicensableReport)
    End Sub

    ''' <summary>
    ''' A Nothing element makes AddReport throw on ReportID, which stops the loop with earlier
    ''' elements already added.
    ''' </summary>
    Public Overloads Sub AddReports(ByVal objLicensableReports() As LicensableReport)
        Dim objLicensableReport As LicensableReport
        For Each objLicensableReport In objLicensableReports
            AddReport(objLicensableReport)
        Next
    End Sub

    ''' <summary>
    ''' Each element is converted to LicensableReport as the loop reads it. An element of another
    ''' type ends the loop with an invalid cast, leaving earlier elements added.
    ''' </summary>
    Public Overloads Sub AddReports(ByVal objLicensableReports() As Object)
        Dim objLicensableReport As LicensableReport
        For Each objLicensableReport In objLicensableReports
            AddReport(objLicensableReport)
        Next
    End Sub

    Public Sub RemoveReport(ByVal objLicensableReport As LicensableReport)
        m_objReportByID.SafeRemove(objLicensableReport.ReportID)
    End Sub

    '=====================================================================

    Public Function Clone() As LinkedReports
        Dim objLinkedReports As New LinkedReports
        objLinkedReports.Copy(Me)
        Return objLinkedReports
    End Function

    ''' <summary>
    ''' Replaces the contents with the reports in o. If anything throws partway, the list is emptied
    ''' rather than left partly copied.
    ''' </summary>
    Public Sub Copy(ByVal o As LinkedReports)
        Dim objLicensedReport As LicensableReport
        Try

            Me.Clear()

            For Each objLicensedReport In o
                AddReport(objLicensedReport)
            Next
        Catch e As Exception
            Me.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Adds the reports in o to the existing ones. On any exception the whole list is cleared,
    ''' including reports held before the merge.
    ''' </summary>
    Public Sub Merge(ByVal o As LinkedReports)
        Dim objLicensedReport As LicensableReport
        Try
            For Each objLicensedReport In o
                AddReport(objLicensedReport)
            Next
        Catch e As Exception
            Me.Clear()
        End Try
    End Sub

    '=====================================================================

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objReportByID.Values.GetEnumerator
    End Function

    ''' <summary>
    ''' Returns the reports in ID-keyed order as an Object array.
    ''' </summary>
    Public Function ToArray() As Object()
        Return m_objReportByID.ToArray
    End Function

End Class
