' Keeps setup's three folder paths in a small ini file beside the running exe, with one section
' per path, each under the key Folder. Every property read or write goes straight to the file
' through IniFileWrapper, so nothing is cached and two instances in one process see the same
' values. Reads return an empty string when the file is missing or reading fails, and writes,
' copies and deletes swallow all errors.
Option Explicit On
Option Strict On

Imports MelbeTia.Core

Public Class SetupIniFile

    Private Const SELF_EXTRACTED_FOLDER_SECTION As String = "SelfExtractedFolder"
    Private Const TEMPORARY_FOLDER_SECTION As String = "TemporaryFolder"
    Private Const INSTALLATION_FOLDER_SECTION As String = "InstallationFolder"
    Private Const FOLDER_VALUE As String = "Folder"

    Private Const SETUP_INI_FILE_NAME As String = "MelbeTia.Setup.ini"

    ''' <summary>
    ''' Fixed at construction to the entry assembly's folder joined with the file name, so each copy
    ''' of the exe has its own ini.
    ''' </summary>
    Private m_strIniFile As String

    Public Sub New()
        MyBase.New()

        m_strIniFile = FileSystemWrapper.GetFolder( _
                        System.Reflection.Assembly.GetEntryAssembly.Location) _
                        & SETUP_INI_FILE_NAME
    End Sub
    ''' <summary>
    ''' Copies the ini between two folders rather than using this instance's file. It overwrites an
    ''' existing copy, does nothing when the source folder has no ini, and hides any failure, so
    ''' callers cannot tell that a copy was missed.
    ''' </summary>
    Public Sub CopyFile(ByVal strSourceFolder As String, _
                            ByVal strDestinationFolder As String)
        Dim strSourceFile As String
        Dim strDestinationFile As String

        Try

            strSourceFile = FileSystemWrapper.SafeFolder(strSourceFolder) & SETUP_INI_FILE_NAME
            strDestinationFile = FileSystemWrapper.SafeFolder(strDestinationFolder) & SETUP_INI_FILE_NAME

            If FileSystemWrapper.FileExists(strSourceFile) Then
                FileSystemWrapper.CopyFile(strSourceFile, _
                        strDestinationFile, True)
            End If


        Catch exError As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Removes only the ini beside the running exe.
    ''' </summary>
    Public Sub DeleteFile()

        Try

            If FileSystemWrapper.FileExists(m_strIniFile) Then
                FileSystemWrapper.DeleteFile(m_strIniFile)
            End If


        Catch exError As Exception

        End Try

    End Sub

    Public Property SelfExtractedFolder() As String
        Get
            Return StringValue(SELF_EXTRACTED_FOLDER_SECTION, FOLDER_VALUE)
        End Get
        Set(ByVal Value As String)
            StringValue(SELF_EXTRACTED_FOLDER_SECTION, FOLDER_VALUE) = Value
        End Set
    End Property
    Public Property TemporaryFolder() As String
        Get
            Return StringValue(TEMPORARY_FOLDER_SECTION, FOLDER_VALUE)
        End Get
        Set(ByVal Value As String)
            StringValue(TEMPORARY_FOLDER_SECTION, FOLDER_VALUE) = Value
        End Set
    End Property
    Public Property InstallationFolder() As String
        Get
            Return StringValue(INSTALLATION_FOLDER_SECTION, FOLDER_VALUE)
        End Get
        Set(ByVal Value As String)
            StringValue(INSTALLATION_FOLDER_SECTION, FOLDER_VALUE) = Value
        End Set
    End Property

    ''' <summary>
    ''' The empty default makes a missing key read as empty, the same as a missing file. Values read
    ''' pass through SafeFolder, so a read value may differ in form from what was written.
    ''' </summary>
    Private Property StringValue(ByVal strSection As String, ByVal strValue As String) As String
        Get
            Try

                If FileSystemWrapper.FileExists(m_strIniFile) Then
                    Return FileSystemWrapper.SafeFolder(IniFileWrapper.GetValue(m_strIniFile, _
                                        strSection, strValue, ""))
                Else
                    Return ""
                End If

            Catch exError As Exception
                Return ""
            End Try

        End Get
        Set(ByVal Value As String)

            ' A failed write is silent, and a later read then returns the old value or empty.
            Try

                IniFileWrapper.SetValue(m_strIniFile, strSection, strValue, Value)

            Catch exError As Exception

            End Try

        End Set
    End Property


End Class
