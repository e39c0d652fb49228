' Holds one startup setting as a string tied to its system type, starting from a type-dependent
' default that callers may overwrite.
Imports MelbeTia.Core

Public Class StartupInfo
    Private m_intSystemType As StartupInfoSystemTypeEnum
    Private m_strValue As String

    Public Sub New(intSystemType As StartupInfoSystemTypeEnum)
        m_intSystemType = intSystemType
        ' DefaultValue reads m_intSystemType, so the type must be assigned first.
        m_strValue = Me.DefaultValue

    End Sub

    Public ReadOnly Property SystemType As StartupInfoSystemTypeEnum
        Get
            Return m_intSystemType

        End Get

    End Property

    Public Property Value As String
        Get
            Return m_strValue

        End Get
        Set(value As String)
            m_strValue = value

        End Set

    End Property


    Public ReadOnly Property DefaultValue As String
        Get
            ' LastStartupDate defaults to Date.MinValue formatted in the current culture; every
            ' other type defaults to an empty string.
            Select Case m_intSystemType
                Case StartupInfoSystemTypeEnum.LastStartupDate
                    Return Date.MinValue.ToString

                Case Else
                    Return ""

            End Select


        End Get

    End Property


End Class
