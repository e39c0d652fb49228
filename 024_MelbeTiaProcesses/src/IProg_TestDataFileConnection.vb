' Runs a data file connection test as a progressable action. Run asks GetDataProcess_DataFiles to
' check the configured data file in the chosen connection mode, reporting progress through one
' shared scrolling events object. It then cleans the interface folders and fires the finished
' event. Callers set DataFile and OpenDataFileConnectionEnum before Run and read Result once
' FinishedEvent fires.
Imports MelbeTia.Core

Public Class IProg_TestDataFileConnection
    Implements Core.Dialogs.ISimpleProgressableAction

    Private m_objEvents As New ScrollingProgressEvents
    Private m_objFinishedEvent As New SimpleEvent
    Public ReadOnly Property FinishedEvent() As SimpleEvent Implements Core.Dialogs.ISimpleProgressableAction.FinishedEvent
        Get
            Return m_objFinishedEvent
        End Get
    End Property

    ''' <summary>
    ''' Exposes the code event of the same events object passed to both the check and the cleaning
    ''' steps.
    ''' </summary>
    Public ReadOnly Property CodeEvent() As CodeEvent Implements Core.Dialogs.ICodeable.CodeEvent
        Get
            CodeEvent = m_objEvents.CodeEvent
        End Get
    End Property

    Private m_objDataFile As Data.Workspace.DataFile
    Public Property DataFile() As Data.Workspace.DataFile
        Get
            Return m_objDataFile
        End Get
        Set(ByVal value As Data.Workspace.DataFile)
            m_objDataFile = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Setup when the caller does not set a mode.
    ''' </summary>
    Private m_intOpenDataFileConnectionEnum As OpenDataFileConnectionEnum = OpenDataFileConnectionEnum.Setup
    Public Property OpenDataFileConnectionEnum() As OpenDataFileConnectionEnum
        Get
            Return m_intOpenDataFileConnectionEnum
        End Get
        Set(ByVal value As OpenDataFileConnectionEnum)
            m_intOpenDataFileConnectionEnum = value
        End Set
    End Property

    Private m_bolResult As Boolean
    Public ReadOnly Property Result() As Boolean
        Get
            Return m_bolResult
        End Get
    End Property

    Public Sub Run() Implements Core.Dialogs.ISimpleProgressableAction.Run
        Dim objGetDataProcess_DataFiles As New GetDataProcess_DataFiles

        Me.m_bolResult = objGetDataProcess_DataFiles.CheckDataFileConnection(m_objDataFile, m_intOpenDataFileConnectionEnum, m_objEvents, False)


        ' Folder cleaning runs whatever the connection check returned.
        Call objGetDataProcess_DataFiles.CleanDataFileInterfaceFolders(Me.m_objEvents, False)

        Call m_objFinishedEvent.FireEvent()
    End Sub

End Class
