Imports QBXMLRP2Lib

''' <summary>
''' Wraps one request processor and at most one session ticket. OpenConnection must succeed before
''' ProcessRequest. CloseConnection may be called any number of times.
''' </summary>
Public Class QBXMLProcessor

Implements IDisposable

Private disposedValue As Boolean   ' To detect redundant calls

Protected Overridable Sub Dispose(disposing As Boolean)
    ' CloseConnection already tolerates repeat calls, so this flag only skips the repeated work.
    If Not Me.disposedValue Then
        ' Free other state (managed objects).
        Me.CloseConnection()
    End If
    Me.disposedValue = True
End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
    Me.Dispose(True)
    GC.SuppressFinalize(Me)
End Sub


#Region "Constants and Enumerations"
    ''' <summary>
    ''' Each member is a single bit, so adding distinct members gives the same value as Or-ing them:
    ''' 1+2+4+8 = &amp;HF.
    ''' </summary>
    Private Enum QBXMLAuthFlags
        QBSimpleStart = &H1                 ' // Company data available to companies
        QBPro = &H2                         ' // Company data available to pro
        QBPremier = &H4                     ' // Company data available to premier
        QBEnterprise = &H8                  ' // Company data available to enterprise 
        ''' <summary>
        ''' &amp;H80000000 is the sign bit of an Integer, so this value is negative. Adding the four
        ''' low bits gives &amp;H8000000F without overflow.
        ''' </summary>
        ForceAuthDialog = &H80000000        ' // Force the authorization dialog to be shown.
        '                                   This flag is only needed for the first time this application connects to QuickBooks after installation
    End Enum

    Private Const QBXML_UNATTENDED_MODE_OPTIONAL As QBXMLRPUnattendedModePrefType = QBXMLRPUnattendedModePrefType.qbxmlUnattendedModeOptional   ' either do or don't want access
    Private Const QBXML_UNATTENDED_MODE_REQUIRED As QBXMLRPUnattendedModePrefType = QBXMLRPUnattendedModePrefType.qbxmlUnattendedModeRequired    ' require access

    Private Const QBXML_PERSONAL_DATA_OPTIONAL As QBXMLRPPersonalDataPrefType = QBXMLRPPersonalDataPrefType.qbxmlPersonalDataOptional         ' either do or don't want access
    Private Const QBXML_PERSONAL_DATA_NOT_NEEDED As QBXMLRPPersonalDataPrefType = QBXMLRPPersonalDataPrefType.qbxmlPersonalDataNotNeeded      ' I really don't want access
    Private Const QBXML_PERSONAL_DATA_REQUIRED As QBXMLRPPersonalDataPrefType = QBXMLRPPersonalDataPrefType.qbxmlPersonalDataRequired         ' I really need access

    Private Const QBXML_USER_MODE_SINGLE As QBFileMode = QBFileMode.qbFileOpenSingleUser               ' I need write access
    Private Const QBXML_USER_MODE_MULTI As QBFileMode = QBFileMode.qbFileOpenMultiUser        ' I don't need write access
    Private Const QBXML_USER_MODE_ANY As QBFileMode = QBFileMode.qbFileOpenDoNotCare             ' I don't care either way

#End Region

#Region "Private properties"
    Private m_strApplicationName As String = "MelbeTiaCore.QBXMLProcessor"
    Private m_objQBXMLRequestProcessor As RequestProcessor2
    Private m_strQBXMLTicket As String = ""
#End Region

#Region "Public properties"
    Public Property ApplicationName() As String
        Get
            Return m_strApplicationName
        End Get
        Set(value As String)
            m_strApplicationName = value
        End Set
    End Property
#End Region

#Region "Public Methods"

    Public Function OpenConnection(strDataFilePath As String, intQBXMLConnectionType As QBXMLConnectionTypeEnum, bolForceShowAuthorise As Boolean) As QBXMLResultEnum
        ' Call a private sub to open the connection with Quickbooks (which launches it if needed) and begin a session with it
        Dim intResult As QBXMLResultEnum = QBXMLResultEnum.Success
        ' Each step runs only if the previous one succeeded, so the first failure code is the one
        ' returned.
        If intResult = QBXMLResultEnum.Success Then intResult = CreateQbxmlProcessor(strDataFilePath, intQBXMLConnectionType, bolForceShowAuthorise)
        If intResult = QBXMLResultEnum.Success Then intResult = OpenQbxmlConnection(strDataFilePath, intQBXMLConnectionType, bolForceShowAuthorise)
        If intResult = QBXMLResultEnum.Success Then intResult = BeginQbxmlSession(strDataFilePath, intQBXMLConnectionType, bolForceShowAuthorise)
        ' Any failure tears down whatever was built, even a half-built state, so a failed open
        ' never leaves a processor or ticket behind.
        If intResult <> QBXMLResultEnum.Success Then Me.CloseConnection()
        OpenConnection = intResult
    End Function

    ''' <summary>
    ''' The connection type is ByRef. Forcing the dialog switches it to LocalQuickbooksLaunchUI, and
    ''' because OpenConnection passes its own parameter, OpenQbxmlConnection receives the changed
    ''' value.
    ''' </summary>
    Private Function CreateQbxmlProcessor(strDataFilePath As String, ByRef intQBXMLConnectionType As QBXMLConnectionTypeEnum, bolForceShowAuthorise As Boolean) As QBXMLResultEnum
        ' Create the QB Request Processor and set its authorization preferences

        Try    ' create the QB Request Processor and set the Preferences
            m_objQBXMLRequestProcessor = New RequestProcessor2Class()
            Dim AuthPref As AuthPreferences = CType(m_objQBXMLRequestProcessor.AuthPreferences, AuthPreferences)

            AuthPref.PutUnattendedModePref(QBXMLRPUnattendedModePrefType.qbxmlUnattendedModeRequired)
            AuthPref.PutIsReadOnly(False)
            AuthPref.PutPersonalDataPref(QBXML_PERSONAL_DATA_OPTIONAL)

            ' either do force the authorize screen or don't and use existing Qb Connection Type setting
            If bolForceShowAuthorise Then
                AuthPref.PutAuthFlags(QBXMLAuthFlags.ForceAuthDialog + QBXMLAuthFlags.QBEnterprise + QBXMLAuthFlags.QBPremier + QBXMLAuthFlags.QBPro + QBXMLAuthFlags.QBSimpleStart)
                intQBXMLConnectionType = QBXMLConnectionTypeEnum.LocalQuickbooksLaunchUI
            Else
                AuthPref.PutAuthFlags(QBXMLAuthFlags.QBEnterprise + QBXMLAuthFlags.QBPremier + QBXMLAuthFlags.QBPro + QBXMLAuthFlags.QBSimpleStart)
            End If

            CreateQbxmlProcessor = QBXMLResultEnum.Success

        Catch ex As Exception
            ' Any failure while creating the processor or setting preferences is reported as not
            ' installed.
            CreateQbxmlProcessor = QBXMLResultEnum.Invalid_Not_Installed
        End Try

    End Function

    Private Function OpenQbxmlConnection(strDataFilePath As String, intQBXMLConnectionType As QBXMLConnectionTypeEnum, bolForceShowAuthorise As Boolean) As QBXMLResultEnum
        ' Open the connection with Quickbooks (which launches it if needed)
        Try    ' open connection to QuickBooks (will launch if necessary) as is done in sample 'open_session.aspx'
            ' The application name is read here, so ApplicationName must be set before
            ' OpenConnection.
            m_objQBXMLRequestProcessor.OpenConnection2("", m_strApplicationName, intQBXMLConnectionType)
            OpenQbxmlConnection = QBXMLResultEnum.Success
        Catch ex As Exception
            OpenQbxmlConnection = QBXMLResultEnum.Invalid_Cant_Open_Connection
        End Try

    End Function

    ''' <summary>
    ''' Uses On Error rather than Try so that one error code can trigger a second BeginSession
    ''' attempt before the codes are mapped.
    ''' </summary>
    Private Function BeginQbxmlSession(strDataFilePath As String, intQBXMLConnectionType As QBXMLConnectionTypeEnum, bolForceShowAuthorise As Boolean) As QBXMLResultEnum
        ' Begin a session with the company file, opening the exact file and waiting for it if necessary
        On Error GoTo L2
        m_strQBXMLTicket = m_objQBXMLRequestProcessor.BeginSession(strDataFilePath, QBFileMode.qbFileOpenDoNotCare)
        Dim strResult As String
        Dim intResult As Integer
        BeginQbxmlSession = QBXMLResultEnum.Success
L0:
        Exit Function
L2:
        intResult = Err.Number
        ' If the retry fails, intResult still holds the first error code.
        On Error GoTo -1
        On Error GoTo L3
        ' Only this code is retried. Every other error falls straight through to the mapping
        ' below.
        If intResult = -2147220470 Then    ' QB already opend
            ' since the Begin works okay without the file specified
            ' we should confirm that the desired file is the one open
            m_strQBXMLTicket = m_objQBXMLRequestProcessor.BeginSession("", QBFileMode.qbFileOpenDoNotCare)

            strResult = m_objQBXMLRequestProcessor.GetCurrentCompanyFileName(m_strQBXMLTicket)
            ' confirm the open file is the one we want
            If FileSystemWrapper.IsFileEqual(strDataFilePath, strResult) Then
                intResult = 0
                ' The return value is still its default 0, which is Success.
                GoTo L0
            End If
        End If
L3:
        Select Case intResult
            Case 0 ' good 0 = success
                BeginQbxmlSession = QBXMLResultEnum.Success

            Case -2147220479
                BeginQbxmlSession = QBXMLResultEnum.Invalid_Cant_Open_Connection

            Case -2147220477
                BeginQbxmlSession = QBXMLResultEnum.Invalid_Cant_Open_Connection

            Case -2147220475
                BeginQbxmlSession = QBXMLResultEnum.Invalid_Not_Installed

            Case -2147220472
                ' The same code maps differently depending on whether a file path was supplied.
                If strDataFilePath.Length > 0 Then
                    BeginQbxmlSession = QBXMLResultEnum.Invalid_Not_Running
                Else
                    BeginQbxmlSession = QBXMLResultEnum.Invalid_Cant_Begin_Session
                End If

            Case -2147220470
                BeginQbxmlSession = QBXMLResultEnum.Invalid_Open_From_Other_Location

            Case -2147220460
                BeginQbxmlSession = QBXMLResultEnum.Invalid_Not_Ready

            Case -2147220456
                BeginQbxmlSession = QBXMLResultEnum.Invalid_Not_Administrator

            Case -2147220454, -2147220448, -2147220432, -2147220451
                BeginQbxmlSession = QBXMLResultEnum.Invalid_Not_Allowed

            Case Else
                BeginQbxmlSession = QBXMLResultEnum.Invalid_Cant_Begin_Session
        End Select
        ' Clears the active error before leaving the function.
        Exit Function

    End Function

    Public Function ProcessRequest(strRequest As String, ByRef strResult As String) As QBXMLResultEnum
        Try
            ' If no connection is open, the resulting exception is also reported as
            ' Invalid_Unknown.
            strResult = m_objQBXMLRequestProcessor.ProcessRequest(m_strQBXMLTicket, strRequest)
            ProcessRequest = QBXMLResultEnum.Success
        Catch ex As Exception
            ProcessRequest = QBXMLResultEnum.Invalid_Unknown
            ' Callers always get an empty string on failure, never a stale reply.
            strResult = ""
        End Try
    End Function


    ''' <summary>
    ''' CloseConnection - close the connection after sending the EndSession and CloseConnection messages 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseConnection()
        ' Send the end_session and close_connection messages (if the RequestProcessor has been built)
        If Not m_objQBXMLRequestProcessor Is Nothing Then
            Try
                If m_strQBXMLTicket.Length > 0 Then    ' terminate the current session
                    m_objQBXMLRequestProcessor.EndSession(m_strQBXMLTicket)
                End If
            Catch ex As Exception
                ' ignore
            End Try
            ' The ticket is cleared even when EndSession fails, so a later call does not retry it.
            m_strQBXMLTicket = ""

            Try        ' To handle terminating connection in event something catastrophic happen to QB when using this link
                ' Runs after EndSession, because the session belongs to this connection.
                m_objQBXMLRequestProcessor.CloseConnection()
            Catch ignore As Exception
                ' ignore exceptions
            End Try

            ' Uninitialize the Request Processor
            m_objQBXMLRequestProcessor = Nothing

        End If
    End Sub
#End Region

End Class ' QBXMLProcessor
