' Describes one year entry, made of its text and its kind, where the kind also decides whether the
' entry counts as a system year. IsSystem has no setter of its own and is worked out each time
' YearType is assigned.
Imports System
Imports MelbeTia.Core
Imports MelbeTia.Core.Ado

Public Class Year
#Region "Member variables"
    Private m_intYearType As YearTypeEnum
    Private m_strYear As String
    Private m_bolIsSystem As Boolean
#End Region

#Region "Properties"
    Public Property YearType() As YearTypeEnum
        Get
            Return m_intYearType
        End Get

        Set(ByVal Value As YearTypeEnum)
            m_intYearType = Value

            ' DetailYear gives False and every other kind gives True. Before the first assignment
            ' both fields hold their defaults, DetailYear and False, which agree with this rule.
            Select Case m_intYearType
                Case YearTypeEnum.DetailYear
                    m_bolIsSystem = False

                Case Else
                    m_bolIsSystem = True

            End Select

        End Set
    End Property

    Public Shadows Property Year() As String
        Get
            Return m_strYear
        End Get
        Set(ByVal Value As String)
            m_strYear = Value
        End Set
    End Property

    Public ReadOnly Property IsSystem() As Boolean
        Get
            Return m_bolIsSystem
        End Get
    End Property
#End Region

End Class
