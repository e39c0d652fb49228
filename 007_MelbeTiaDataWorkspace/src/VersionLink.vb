' Holds one linked Version together with an adjustment type string and a from/to year range, and
' can make a copy of itself. VersionLinks keys these objects by the Version's ID and matches
' AdjustmentType against its cash flow constants.
Imports MelbeTia.Core

Public Class VersionLink
    Implements ICloneable

    Private m_objVersion As Version = Nothing
    Private m_strAdjustmentType As String = ""
    Private m_intAdjustmentFromYear As Integer
    Private m_intAdjustmentToYear As Integer

    Public Property Version() As Version
        Get
            Version = m_objVersion
        End Get
        Set(value As Version)
            m_objVersion = value
        End Set
    End Property

    ''' <summary>
    ''' VersionLinks compares this text to its cash flow type constants while ignoring case, so
    ''' "cash flow source" still counts as a source link.
    ''' </summary>
    Public Property AdjustmentType() As String ' Cash Flow
        Get
            AdjustmentType = m_strAdjustmentType
        End Get
        Set(value As String)
            m_strAdjustmentType = value
        End Set
    End Property

    Public Property AdjustmentFromYear() As Integer
        Get
            AdjustmentFromYear = m_intAdjustmentFromYear
        End Get
        Set(value As Integer)
            m_intAdjustmentFromYear = value
        End Set
    End Property

    Public Property AdjustmentToYear() As Integer
        Get
            AdjustmentToYear = m_intAdjustmentToYear
        End Get
        Set(value As Integer)
            m_intAdjustmentToYear = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new instance and copies all four fields into it. The Version value is assigned as
    ''' it is, not cloned by this method.
    ''' </summary>
    Public Function Clone() As VersionLink
        Dim o As New VersionLink

        o.m_objVersion = m_objVersion
        o.m_strAdjustmentType = m_strAdjustmentType
        o.m_intAdjustmentFromYear = m_intAdjustmentFromYear
        o.m_intAdjustmentToYear = m_intAdjustmentToYear
        Return o
    End Function

    ''' <summary>
    ''' Callers that go through the interface get the same copy as the typed Clone.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Class
