' Holds the record for one licensable report: an ID, a display name and a numeric code. Copy and
' Clone duplicate it, and Equals accepts a report, a name or an ID. Option Compare Text makes
' string equality in this file case-insensitive.
Option Compare Text

Imports ADODB
Imports MelbeTia.Core
Imports MelbeTia.Core.ValidationWrapper

Public Class LicensableReport
    Implements ICloneable

    Private m_intReportID As Integer
    Private m_strReportName As String = ""
    Private m_intReportCode As Integer

    Public Property ReportID() As Integer
        Get
            Return m_intReportID
        End Get
        Set(ByVal Value As Integer)
            m_intReportID = Value
        End Set
    End Property

    Public Property ReportName() As String
        Get
            Return m_strReportName
        End Get
        Set(ByVal Value As String)
            m_strReportName = Value
        End Set
    End Property

    Public Property ReportCode() As Integer
        Get
            Return m_intReportCode
        End Get
        Set(ByVal Value As Integer)
            m_intReportCode = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return m_strReportName
    End Function

    ''' <summary>
    ''' A report matches on ReportID, a String matches on ReportName ("Sales" equals "SALES" under
    ''' text comparison), and an Integer matches on ReportID. Any other type is unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj Is Nothing Then
            Return False
        ElseIf obj Is Me Then
            Return True
        ElseIf TypeOf obj Is LicensableReport Then
            Return Me.ReportID = CType(obj, LicensableReport).ReportID
        ElseIf TypeOf obj Is String Then
            Return Me.ReportName = CType(obj, String)

        ElseIf TypeOf obj Is Integer Then
            Return Me.ReportID = CType(obj, Integer)
        Else
            Return False
        End If

    End Function

    Public Function Clone() As LicensableReport
        Return CType(Me.InternalClone(), LicensableReport)
    End Function

    Private Function InternalClone() As Object Implements ICloneable.Clone
        On Error Resume Next

        Dim objLicensableReport As New LicensableReport
        objLicensableReport.Copy(Me)
        Return objLicensableReport
    End Function

    ''' <summary>
    ''' Copies the three fields from o. Because of On Error Resume Next, a Nothing o leaves them
    ''' unchanged instead of throwing.
    ''' </summary>
    Public Sub Copy(ByVal o As LicensableReport)
        On Error Resume Next

        Me.ReportID = o.ReportID
        Me.ReportName = o.ReportName
        Me.ReportCode = o.ReportCode
    End Sub

End Class
