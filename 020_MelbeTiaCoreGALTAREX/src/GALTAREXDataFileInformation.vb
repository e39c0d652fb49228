' Holds one GALTAREX data file's UID, name, path, version and server URL as plain string
' properties, and Copy overwrites all five from another instance.
Option Explicit On
Option Strict Off

Imports System.IO

Imports MelbeTia.Core.Base

Public Class GALTAREXDataFileInformation

  ''' <summary>
  ''' Every field starts as an empty string rather than Nothing, so a new instance can be read
  ''' before any property is set.
  ''' </summary>
  Private m_strUID As String = ""
  Private m_strName As String = ""
  Private m_strPath As String = ""
  Private m_strVersion As String = ""
  Private m_strDataFileServerURL As String = ""

  Property UID As String
    Get
      Return m_strUID
    End Get
    Set(value As String)
      m_strUID = value
    End Set
  End Property

  Property Name As String
    Get
      Return m_strName
    End Get
    Set(value As String)
      m_strName = value
    End Set
  End Property

  Property Path As String
    Get
      Return m_strPath
    End Get
    Set(value As String)
      m_strPath = value
    End Set
  End Property

  Property Version As String
    Get
      Return m_strVersion
    End Get
    Set(value As String)
      m_strVersion = value
    End Set
  End Property

  Property DataFileServerURL As String
    Get
      Return m_strDataFileServerURL
    End Get
    Set(value As String)
      m_strDataFileServerURL = value
    End Set
  End Property

  ''' <summary>
  ''' Reads o's private fields directly, which works because o is the same class; o must not be
  ''' Nothing.
  ''' </summary>
  Public Sub Copy(o As GALTAREXDataFileInformation)

    m_strUID = o.m_strUID
    m_strName = o.m_strName
    m_strPath = o.m_strPath
    m_strVersion = o.m_strVersion
    m_strDataFileServerURL = o.m_strDataFileServerURL

  End Sub


End Class
