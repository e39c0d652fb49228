' Wraps how periods are named (all, weekly or monthly) with captions and a constructor that parses
' a caption. It reports whether monthly or weekly periods are allowed, supports equality against
' an instance, enum value or caption, and clones. Monthly is the default and the fallback for
' unknown text or values.
Option Explicit On
Option Strict On

Imports System.ComponentModel

''' <summary>
''' Indicates the way periods are named
''' </summary>
Public Class PeriodsType
    Implements ICloneable
    Private Const CAPTION_PERIODS_TYPE_ALL As String = "All"
    Private Const CAPTION_PERIODS_TYPE_WEEKLY As String = "Weekly"
    Private Const CATION_PERIODS_TYPE_MONTHLY As String = "Monthly"

    Private m_intValue As PeriodsTypeEnum

    Public Sub New()
        m_intValue = PeriodsTypeEnum.Monthly
    End Sub

    Public Sub New(ByVal intValue As PeriodsTypeEnum)
        m_intValue = intValue
    End Sub

    ''' <summary>
    ''' Comparison ignores case and unknown text gives Monthly. Nothing also gives Monthly, because
    ''' String.Compare treats Nothing as less than any string instead of throwing.
    ''' </summary>
    Public Sub New(ByVal value As String)
        If (String.Compare(value, CAPTION_PERIODS_TYPE_ALL, True) = 0) Then
            m_intValue = PeriodsTypeEnum.All
        ElseIf (String.Compare(value, CATION_PERIODS_TYPE_MONTHLY, True) = 0) Then
            m_intValue = PeriodsTypeEnum.Monthly
        ElseIf (String.Compare(value, CAPTION_PERIODS_TYPE_WEEKLY, True) = 0) Then
            m_intValue = PeriodsTypeEnum.Weekly
        Else
            m_intValue = PeriodsTypeEnum.Monthly
        End If
    End Sub

    Public Property value() As PeriodsTypeEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As PeriodsTypeEnum)
            m_intValue = Value
        End Set
    End Property

    ''' <summary>
    ''' All counts as allowing both monthly and weekly periods; an undefined value allows neither.
    ''' </summary>
    Public ReadOnly Property AllowsMonthly() As Boolean
        Get
            Select Case m_intValue
                Case PeriodsTypeEnum.All, PeriodsTypeEnum.Monthly
                    AllowsMonthly = True
                Case Else
                    AllowsMonthly = False
            End Select
        End Get
    End Property
    Public ReadOnly Property AllowsWeekly() As Boolean
        Get
            Select Case m_intValue
                Case PeriodsTypeEnum.All, PeriodsTypeEnum.Weekly
                    AllowsWeekly = True
                Case Else
                    AllowsWeekly = False
            End Select
        End Get
    End Property

    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case PeriodsTypeEnum.All : Return CAPTION_PERIODS_TYPE_ALL
            Case PeriodsTypeEnum.Monthly : Return CATION_PERIODS_TYPE_MONTHLY
            Case PeriodsTypeEnum.Weekly : Return CAPTION_PERIODS_TYPE_WEEKLY
            Case Else : Return CATION_PERIODS_TYPE_MONTHLY
        End Select
    End Function

    ''' <summary>
    ''' Checks Nothing, same reference, another PeriodsType, a raw enum value, then a caption
    ''' ignoring case, so "WEEKLY" equals a weekly instance.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then
            Return False
        End If
        If o Is Me Then
            Return True
        End If
        If TypeOf o Is PeriodsType Then
            If (CType(o, PeriodsType).value = value) Then
                Return True
            End If
            Return False
        End If
        If TypeOf o Is PeriodsTypeEnum Then
            If (CType(o, PeriodsTypeEnum) = value) Then
                Return True
            End If
            Return False
        End If
        If TypeOf o Is String Then
            If String.Compare(CStr(o), Me.ToString, True) = 0 Then
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return [Clone]()
    End Function
    Public Function [Clone]() As PeriodsType
        Dim objTarget As New PeriodsType
        objTarget.Copy(Me)
        Return objTarget
    End Function
    ''' <summary>
    ''' o must not be Nothing, since reading o.value on Nothing throws.
    ''' </summary>
    Public Sub Copy(ByVal o As PeriodsType)
        Me.value = o.value
    End Sub

End Class
