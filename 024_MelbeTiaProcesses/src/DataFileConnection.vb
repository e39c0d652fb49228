Imports System.Xml
Imports MelbeTia.Core
Imports MelbeTia.Core.ADO
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Core.QBXML
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

''' <summary>
''' Opens one workspace data file through the connector of its type: ODBC/ADO for MYOB, MYOB EXO
''' and the sample files, the GALTAREX and Xero processors for the web files and the QBXML
''' processor for QuickBooks. A good open fills the data file's company details. The three ByRef
''' strings of OpenConnection carry the file's version, type and name on success, and the
''' endpoint URL, response headers and error text on failure, as DataFileConnectionErrorDialog
''' takes them.
''' </summary>
Public Class DataFileConnection

    ''' <summary>
    ''' Set by OpenConnection before any connector runs, and kept even when the open fails.
    ''' RetrieveXeroTrackingCategories reads the tenant ID from it.
    ''' </summary>
    Private m_objDataFile As DataFile
    ''' <summary>
    ''' Created by OpenADO and reset to Nothing when that open fails. As a result it refers to a
    ''' connection that opened, or to nothing. CloseConnection closes it and clears it.
    ''' </summary>
    Private m_objADOConnection As ADOConnection
    ''' <summary>
    ''' Rebuilt by each PrepareGALTAREXProcessor call. CloseConnection leaves it as it is, so it
    ''' outlives the connection it was made for.
    ''' </summary>
    Private m_objGALTAREXProcessor As GALTAREXProcessor
    ''' <summary>
    ''' Created only on the 1.0a branch of OpenXero. RetrieveXeroTrackingCategories falls back to it
    ''' when no 2.0 processor is set.
    ''' </summary>
    Private m_objXeroProcessor10a As Core.XeroProcessor10a
    ''' <summary>
    ''' Created by PrepareXeroProcessor20, from OpenXero or RevokeXeroAccess. When it is set,
    ''' RetrieveXeroTrackingCategories uses it ahead of the 1.0a processor.
    ''' </summary>
    Private m_objXeroProcessor20 As Core.XeroProcessor20
    ''' <summary>
    ''' Created by OpenQuickbooks. CloseConnection closes it and clears it, as it does for the ADO
    ''' connection.
    ''' </summary>
    Private m_objQBXMLProcessor As QBXMLProcessor

    ''' <summary>
    ''' Nothing is set up here. All connector state comes from OpenConnection or the Prepare
    ''' methods.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Each of these read-only properties returns Nothing until the matching open or Prepare call
    ''' has run.
    ''' </summary>
    Public ReadOnly Property DataFile As DataFile
        Get
            Return m_objDataFile
        End Get
    End Property

    Public ReadOnly Property ADOConnection As ADOConnection
        Get
            Return m_objADOConnection
        End Get
    End Property

    Public ReadOnly Property GALTAREXProcessor As GALTAREXProcessor
        Get
            Return m_objGALTAREXProcessor
        End Get
    End Property

    Public ReadOnly Property XeroProcessor10a As Core.XeroProcessor10a
        Get
            Return m_objXeroProcessor10a
        End Get
    End Property

    Public ReadOnly Property XeroProcessor20 As Core.XeroProcessor20
        Get
            Return m_objXeroProcessor20
        End Get
    End Property

    Public ReadOnly Property QBXMLProcessor As QBXMLProcessor
        Get
            Return m_objQBXMLProcessor
        End Get
    End Property

#End Region

#Region "Open / Close"

    ''' <summary>
    ''' Opens the data file for the given mode. Writing is allowed only in WriteData mode. Outside
    ''' Setup, a file whose serial number differs from the stored one is refused.
    ''' </summary>
    Public Function OpenConnection(ByVal objDataFile As DataFile, ByVal intOpenDataFileConnection As OpenDataFileConnectionEnum, ByVal objEvents As ScrollingProgressEvents, ByVal bolSilent As Boolean,
                                   ByRef strVersion As String, ByRef strDataFileType As String, ByRef strDataFileName As String,
                                   ByVal strIdentifyBy As String, ByVal strInsertType As String) As SystemResultEnum
        Dim intResult As SystemResultEnum
        Dim strStoredSerialNumber As String

        ' Closing first means an ADO or QuickBooks connection from an earlier open is shut before
        ' its field is replaced by the new connector.
        CloseConnection()
        ' Stored before the dispatch so that later calls, such as RetrieveXeroTrackingCategories,
        ' work against this data file.
        m_objDataFile = objDataFile
        ' The three ByRef outputs are cleared so a failure path that writes none of them returns
        ' empty text, not the caller's old values.
        strVersion = ""
        strDataFileType = ""
        strDataFileName = ""
        ' The serial number is captured before the connectors run. ReadDataFileInformation,
        ' OpenGALTAREX and OpenXero overwrite DataFileSerialNumber on this same object, and the
        ' check after the Select needs the value stored before the open.
        strStoredSerialNumber = objDataFile.DataFileSerialNumber

        ' The progress text is sent only when the caller passed an events object. Silent callers
        ' can pass Nothing.
        If objEvents IsNot Nothing Then objEvents.AddProgressTextEvent.FireEvent("Opening " & objDataFile.DataFileName & " data file.")

        Try
            Select Case objDataFile.DataFileType.DataFileTypeID
                Case DataFileTypeEnum.MYOB, DataFileTypeEnum.MYOBUS
                    ' Writing is requested only in WriteData mode. strDataFileName is passed as
                    ' the error sink, so on failure it receives the driver's error text.
                    intResult = OpenMYOB(objDataFile, intOpenDataFileConnection = OpenDataFileConnectionEnum.WriteData, strIdentifyBy, strInsertType, strDataFileName)
                Case DataFileTypeEnum.MYOBMAC
                    ' A MYOBMAC file is only checked as an existing folder. No connector is opened
                    ' and no company details are read for it.
                    If objDataFile.DatafilePath.Length = 0 Then
                        intResult = SystemResultEnum.Invalid_MYOBMAC_FileNotSpecified
                    ElseIf Not FileSystemWrapper.FolderExists(objDataFile.DatafilePath) Then
                        intResult = SystemResultEnum.Invalid_MYOBMAC_FileMissing
                    End If
                Case DataFileTypeEnum.MYOBEXO
                    ' MYOB EXO opens a SQL Server OLE DB connection. A refusal that does not
                    ' mention a password still reports Invalid_Username_Password, because that is
                    ' the failure code passed in.
                    intResult = OpenADO(ConnectionStringWrapper.CreateSQLServerOLEDBConnectionString(objDataFile.ServerName, objDataFile.DatabaseName, objDataFile.UserName, objDataFile.Password, objDataFile.UseTrustedConnection), SystemResultEnum.Invalid_Username_Password, strDataFileName)
                    If intResult = SystemResultEnum.Success Then ReadDataFileInformation(objDataFile)
                Case DataFileTypeEnum.GALTAREX
                    ' For GALTAREX, strVersion and strDataFileType act as the URL and
                    ' response-header sinks. On failure they carry those values to the error
                    ' dialog.
                    intResult = OpenGALTAREX(objDataFile, strVersion, strDataFileType, strDataFileName)
                Case DataFileTypeEnum.Quickbooks
                    ' The open mode is passed through because AuthoriseReckonAccounts mode changes
                    ' how the QBXML processor connects.
                    intResult = OpenQuickbooks(objDataFile, intOpenDataFileConnection, strDataFileName)
                Case DataFileTypeEnum.XERO
                    ' The events object is passed so the 1.0a authorisation dialog can be raised
                    ' through the progress dialog.
                    intResult = OpenXero(objDataFile, objEvents, strVersion, strDataFileType, strDataFileName)
                Case DataFileTypeEnum.Sample, DataFileTypeEnum.Custom
                    intResult = OpenCustomSample(objDataFile, strDataFileName)
                Case Else
                    ' A type with no connector here gives Invalid_Unknown, and the ByRef strings
                    ' stay empty.
                    intResult = SystemResultEnum.Invalid_Unknown
            End Select
        Catch excError As Exception
            ' Any exception thrown by a connector becomes Invalid_Unknown. Its message goes into
            ' strDataFileName, which carries error text on failure.
            intResult = SystemResultEnum.Invalid_Unknown
            strDataFileName = excError.Message
        End Try

        ' A file set up before must still be the same file.
        If intResult = SystemResultEnum.Success AndAlso intOpenDataFileConnection <> OpenDataFileConnectionEnum.Setup _
            AndAlso strStoredSerialNumber.Length > 0 AndAlso objDataFile.DataFileSerialNumber.Length > 0 _
            AndAlso String.Compare(strStoredSerialNumber, objDataFile.DataFileSerialNumber, True) <> 0 Then
            ' This branch runs only after a successful open outside Setup, when both serial
            ' numbers are non-empty and differ ignoring case. For example, a stored "ab12" against
            ' a read "AB12" passes, and a file with no stored serial skips the check. The failure
            ' code is picked by type, and every type other than GALTAREX and Xero is reported as a
            ' MYOB mismatch.
            Select Case objDataFile.DataFileType.DataFileTypeID
                Case DataFileTypeEnum.GALTAREX : intResult = SystemResultEnum.Invalid_GALTAREX_Different_Data_File
                Case DataFileTypeEnum.XERO : intResult = SystemResultEnum.Invalid_XERO_DifferentDataFile
                Case Else : intResult = SystemResultEnum.Invalid_MYOB_Different_Data_File
            End Select
        End If

        If intResult = SystemResultEnum.Success Then
            ' On success, any error text a connector wrote is overwritten with the details the
            ' connector put into the data file.
            strVersion = objDataFile.DataFileVersionNumber
            strDataFileType = objDataFile.DataFileType.Caption
            strDataFileName = objDataFile.DataFileCompanyName
        Else
            ' Any failure, including a serial mismatch after a good open, closes the ADO or
            ' QuickBooks connection. That connection is therefore never left open behind a failure
            ' result. Details already written into objDataFile stay there.
            CloseConnection()
        End If

        Return intResult
    End Function

    ''' <summary>
    ''' Safe to call more than once, because each field is checked before use and cleared
    ''' afterwards. Only the ADO and QBXML connectors are closed.
    ''' </summary>
    Public Sub CloseConnection()
        If m_objADOConnection IsNot Nothing Then
            m_objADOConnection.CloseConnection()
            m_objADOConnection = Nothing
        End If
        If m_objQBXMLProcessor IsNot Nothing Then
            m_objQBXMLProcessor.CloseConnection()
            m_objQBXMLProcessor = Nothing
        End If
    End Sub

#End Region

#Region "Connectors"

    Private Function OpenMYOB(ByVal objDataFile As DataFile, ByVal bolAllowWrite As Boolean, ByVal strIdentifyBy As String, ByVal strInsertType As String, ByRef strErrors As String) As SystemResultEnum
        Dim strConnectionString As String
        Dim intResult As SystemResultEnum

        ' The DSN route needs only an effective DSN. The file route checks the path, then that the
        ' file exists, then the driver name, and the first failure returns its own code.
        If objDataFile.MYOBConnectionType.Value = MYOBConnectionTypeEnum.UseDSN Then
            If objDataFile.GetEffectiveDSN.Length = 0 Then Return SystemResultEnum.Invalid_MYOB_File_Not_Specified
            strConnectionString = ConnectionStringWrapper.CreateMYOBConnectionStringDSN(objDataFile.GetEffectiveDSN, bolAllowWrite, strIdentifyBy, strInsertType, objDataFile.MYOBExePath)
        Else
            If objDataFile.DatafilePath.Length = 0 Then Return SystemResultEnum.Invalid_MYOB_File_Not_Specified
            If Not FileSystemWrapper.FileExists(objDataFile.DatafilePath) Then Return SystemResultEnum.Invalid_MYOB_File_Not_Found
            If objDataFile.GetEffectiveODBCDriverName.Length = 0 Then Return SystemResultEnum.Invalid_MYOB_ODBC_Driver
            ' The auto-detect driver name hands the whole open to OpenMYOBAutoDetect, which also
            ' reads the company details itself.
            If String.Compare(objDataFile.GetEffectiveODBCDriverName, DataFile.DATAFILE_ODBC_DRIVER_NAME_MYOB_AUTO_DETECT, True) = 0 Then Return OpenMYOBAutoDetect(objDataFile, bolAllowWrite, strIdentifyBy, strInsertType, strErrors)
            strConnectionString = ConnectionStringWrapper.CreateMYOBConnectionString(objDataFile.DatafilePath, objDataFile.UserName, objDataFile.Password, objDataFile.NetworkProtocol, objDataFile.GetEffectiveODBCDriverName, False, bolAllowWrite, strIdentifyBy, strInsertType, objDataFile.MYOBExePath)
        End If

        ' A driver refusal reports Invalid_MYOB_ODBC_Driver, unless the driver's text mentions a
        ' password.
        intResult = OpenADO(strConnectionString, SystemResultEnum.Invalid_MYOB_ODBC_Driver, strErrors)
        If intResult = SystemResultEnum.Success Then ReadDataFileInformation(objDataFile)
        Return intResult
    End Function

    ''' <summary>
    ''' "(Auto Detect)" tries the drivers MYOBODBC.ini lists for the file's type, the one found last
    ''' time first, until one opens the file, and keeps that one in AutoDetectedODBCDriver.
    ''' </summary>
    Private Function OpenMYOBAutoDetect(ByVal objDataFile As DataFile, ByVal bolAllowWrite As Boolean, ByVal strIdentifyBy As String, ByVal strInsertType As String, ByRef strErrors As String) As SystemResultEnum
        Dim objConfigurationFile As New MYOBODBCConfigurationFile
        ' MYOBUS files use the Acclivity driver list and every other type uses the MYOB list. The
        ' list is copied into a new List, so reordering it does not change the configuration
        ' file's list.
        Dim strDrivers As New List(Of String)(If(objDataFile.DataFileType.DataFileTypeID = DataFileTypeEnum.MYOBUS, objConfigurationFile.AcclivityODBCDrivers, objConfigurationFile.MYOBODBCDrivers))
        Dim strDriver As String
        ' If the driver list is empty, the loop never runs and this failure is returned.
        Dim intResult As SystemResultEnum = SystemResultEnum.Invalid_MYOB_ODBC_Driver

        ' Remove returns True only when the remembered driver is in the list. For example, [A, B,
        ' C] with C remembered becomes [C, A, B]. An unknown or empty remembered driver leaves the
        ' order as it is.
        If strDrivers.Remove(objDataFile.AutoDetectedODBCDriver) Then strDrivers.Insert(0, objDataFile.AutoDetectedODBCDriver)
        For Each strDriver In strDrivers
            ' OpenADO resets strErrors on each refusal, so after a full failed pass only the last
            ' driver's errors remain.
            intResult = OpenADO(ConnectionStringWrapper.CreateMYOBConnectionString(objDataFile.DatafilePath, objDataFile.UserName, objDataFile.Password, objDataFile.NetworkProtocol, strDriver, False, bolAllowWrite, strIdentifyBy, strInsertType, objDataFile.MYOBExePath), SystemResultEnum.Invalid_MYOB_ODBC_Driver, strErrors)
            If intResult = SystemResultEnum.Success Then
                ' The driver that worked is saved on the data file, so the next auto-detect tries
                ' it first.
                objDataFile.AutoDetectedODBCDriver = strDriver
                ReadDataFileInformation(objDataFile)
                Exit For
            End If
        Next
        Return intResult
    End Function

    ''' <summary>
    ''' The sample type names an Access file of the samples folder without its extension, the
    ''' custom type a folder of the custom data files folder.
    ''' </summary>
    Private Function OpenCustomSample(ByVal objDataFile As DataFile, ByRef strErrors As String) As SystemResultEnum
        Dim strPath As String
        Dim intResult As SystemResultEnum

        ' An empty path is reported as not selected before either folder is looked at.
        If objDataFile.DatafilePath.Length = 0 Then Return SystemResultEnum.Invalid_CustomSample_NotSelected

        If objDataFile.DataFileType.DataFileTypeID = DataFileTypeEnum.Custom Then
            ' The custom type passes on the folder's existence alone. No ADO connection is opened,
            ' so ReadDataFileInformation does not run and no company details are read.
            If FileSystemWrapper.FolderExists(AppSpaceFileSystem.GetCustomDataFilesFolder() & objDataFile.DatafilePath) Then Return SystemResultEnum.Success
            Return SystemResultEnum.Invalid_CustomSample_Missing
        End If

        strPath = AppSpaceFileSystem.GetDataFileSamplesFolder() & objDataFile.DatafilePath
        ' When both files exist, .accdb is taken over .mdb.
        If FileSystemWrapper.FileExists(strPath & ".accdb") Then
            strPath = strPath & ".accdb"
        ElseIf FileSystemWrapper.FileExists(strPath & ".mdb") Then
            strPath = strPath & ".mdb"
        Else
            Return SystemResultEnum.Invalid_CustomSample_Missing
        End If

        ' The same Access 2007 connection string, with an empty password, serves both file
        ' extensions.
        intResult = OpenADO(ConnectionStringWrapper.CreateAccess2007ConnectionString(strPath, ""), SystemResultEnum.Invalid_CustomSample_Missing, strErrors)
        If intResult = SystemResultEnum.Success Then ReadDataFileInformation(objDataFile)
        Return intResult
    End Function

    ''' <summary>
    ''' A refused open gives intFailure, or Invalid_Username_Password when the driver names the
    ''' login; the driver's error text goes to strErrors.
    ''' </summary>
    Private Function OpenADO(ByVal strConnectionString As String, ByVal intFailure As SystemResultEnum, ByRef strErrors As String) As SystemResultEnum
        Dim objErrors As ADODB.Errors = Nothing
        Dim objError As Object

        ' Each call replaces the field with a new connection. The auto-detect loop depends on a
        ' refused attempt clearing it again further down.
        m_objADOConnection = New ADOConnection
        m_objADOConnection.ConnectionString = strConnectionString
        ' On success strErrors is left untouched, so any earlier text survives until
        ' OpenConnection overwrites it.
        If m_objADOConnection.OpenConnection(objErrors) Then Return SystemResultEnum.Success

        ' Cleared so the text describes this attempt only.
        strErrors = ""
        If objErrors IsNot Nothing Then
            ' The errors are enumerated through Object, and Description is read late-bound. Each
            ' driver error adds one line.
            For Each objError In CType(objErrors, Object)
                strErrors = strErrors & objError.Description & Environment.NewLine
            Next
        End If
        m_objADOConnection = Nothing
        ' The test ignores case. A driver message such as "Invalid Password" maps to
        ' Invalid_Username_Password whatever intFailure is.
        If strErrors.ToLower.Contains("password") Then Return SystemResultEnum.Invalid_Username_Password
        Return intFailure
    End Function

    ''' <summary>
    ''' Reads the company details from the file's DataFileInformation table where it has one.
    ''' </summary>
    Private Sub ReadDataFileInformation(ByVal objDataFile As DataFile)
        Dim objRecordset As ADODB.Recordset

        ' A file without this table keeps the company details the data file already holds.
        If Not m_objADOConnection.HasTable("DataFileInformation") Then Exit Sub

        objRecordset = m_objADOConnection.OpenReadOnlyRecordset("SELECT * FROM DataFileInformation")
        ' Only the first row is read. An empty table changes nothing.
        If Not objRecordset.EOF Then
            ' A column the table lacks comes back as Nothing from GetFieldValue and falls back to
            ' the default given here. That default is empty text for the strings, and the data
            ' file's current value for the year and the month.
            objDataFile.DataFileCompanyName = ValidationWrapper.SafeString(GetFieldValue(objRecordset, "CompanyName"), "").Trim
            objDataFile.DataFileSerialNumber = ValidationWrapper.SafeString(GetFieldValue(objRecordset, "SerialNumber"), "").Trim
            objDataFile.DataFileVersionNumber = ValidationWrapper.SafeString(GetFieldValue(objRecordset, "DataFileVersion"), "").Trim
            objDataFile.CurrentFinancialYear = ValidationWrapper.SafeInt16(GetFieldValue(objRecordset, "CurrentFinancialYear"), objDataFile.CurrentFinancialYear)
            objDataFile.LastMonthInFinancialYear = ValidationWrapper.SafeByte(GetFieldValue(objRecordset, "LastMonthInFinancialYear"), objDataFile.LastMonthInFinancialYear)
        End If
        ' The recordset is closed whether or not it had a row.
        m_objADOConnection.SafeRecordsetClose(objRecordset)
    End Sub

    ''' <summary>
    ''' Asking ADO's Fields collection for a name it does not have raises an error. This turns that
    ''' error into Nothing, so one absent column does not stop the others from being read.
    ''' </summary>
    Private Function GetFieldValue(ByVal objRecordset As ADODB.Recordset, ByVal strField As String) As Object
        Try
            Return objRecordset.Fields(strField).Value
        Catch excError As Exception
            Return Nothing
        End Try
    End Function

    Private Function OpenGALTAREX(ByVal objDataFile As DataFile, ByRef strURL As String, ByRef strHeaders As String, ByRef strErrors As String) As SystemResultEnum
        Dim intResult As GALTAREXProcessorResultEnum

        ' The processor is rebuilt from the data file on every open, so changed settings or tokens
        ' take effect.
        PrepareGALTAREXProcessor(objDataFile)

        If m_objGALTAREXProcessor.UseCloud Then
            ' A cloud file with no stored refresh token fails as access denied without any network
            ' call.
            If objDataFile.GALTAREXRefreshToken.Length = 0 Then
                Return SystemResultEnum.Invalid_GALTAREX_Access_Denied
            End If
            intResult = m_objGALTAREXProcessor.RefreshCloudAccessToken()
        Else
            intResult = m_objGALTAREXProcessor.ConnectLocalServer()
        End If
        ' The data file is connected only after the token refresh or the local server connect has
        ' succeeded.
        If intResult = GALTAREXProcessorResultEnum.Success Then intResult = m_objGALTAREXProcessor.ConnectDataFile()

        If intResult = GALTAREXProcessorResultEnum.Success Then
            With m_objGALTAREXProcessor
                ' Every identity field and both tokens are written back. The refresh can issue new
                ' tokens, and the serial number written here is what OpenConnection compares with
                ' the stored one.
                objDataFile.DatafilePath = .DataFilePath
                objDataFile.DataFileGUID = .DataFileGUID
                objDataFile.DataFileServerURL = .DataFileServerURL
                objDataFile.DataFileCompanyName = .DataFileCompanyName
                objDataFile.DataFileSerialNumber = .DataFileSerialNumber
                objDataFile.DataFileVersionNumber = .DataFileVersionNumber
                objDataFile.CurrentFinancialYear = .DataFileCurrentFinancialYear
                objDataFile.LastMonthInFinancialYear = .DataFileLastMonthInFinancialYear
                objDataFile.GALTAREXAccessToken = .CloudAccessToken
                objDataFile.GALTAREXRefreshToken = .CloudRefreshToken
            End With
        Else
            ' The last URL, the response headers and the error string reach OpenConnection's
            ' version, type and name outputs, in that order.
            strURL = m_objGALTAREXProcessor.LastURL
            strHeaders = m_objGALTAREXProcessor.LastResponseHeaders
            strErrors = m_objGALTAREXProcessor.ErrorString
        End If

        ' The connection type is passed because a missing API version is reported differently for
        ' cloud and local files.
        Return GetGALTAREXSystemResult(intResult, objDataFile.GALTAREXConnectionType.Value)
    End Function

    Private Function OpenQuickbooks(ByVal objDataFile As DataFile, ByVal intOpenDataFileConnection As OpenDataFileConnectionEnum, ByRef strErrors As String) As SystemResultEnum
        ' The company query is fixed at qbXML 8.0 and stops at the first error.
        Const QBXML_COMPANY_QUERY As String = "<?xml version=""1.0""?><?qbxml version=""8.0""?><QBXML><QBXMLMsgsRq onError=""stopOnError""><CompanyQueryRq/></QBXMLMsgsRq></QBXML>"
        Dim intResult As QBXMLResultEnum
        Dim strResult As String = ""
        Dim objXmlDocument As New XmlDocument
        Dim objXmlNode As XmlNode
        Dim dtmFirstMonth As Date
        Dim intFirstMonth As Integer

        ' Only connection types other than QuickBooks Online need a local file, which is checked
        ' for a blank path first and then for existence.
        If objDataFile.QuickbooksConnectionType.Value <> QuickbooksConnectionTypeEnum.QuickbooksOnline Then
            If objDataFile.DatafilePath.Length = 0 Then Return SystemResultEnum.Invalid_Quickbooks_Data_File_Path_Blank
            If Not FileSystemWrapper.FileExists(objDataFile.DatafilePath) Then Return SystemResultEnum.Invalid_Quickbooks_Data_File_Path_Missing
        End If

        m_objQBXMLProcessor = New QBXMLProcessor
        m_objQBXMLProcessor.ApplicationName = ActiveAppSpace.Singleton.InitialisationOptions.ProductName
        ' The data file's connection type is cast straight to the processor's enum. The authorise
        ' flag is True only in AuthoriseReckonAccounts mode.
        intResult = m_objQBXMLProcessor.OpenConnection(objDataFile.DatafilePath, CType(objDataFile.QuickbooksConnectionType.Value, QBXMLConnectionTypeEnum), intOpenDataFileConnection = OpenDataFileConnectionEnum.AuthoriseReckonAccounts)
        ' The company query is sent only after the connection opened.
        If intResult = QBXMLResultEnum.Success Then intResult = m_objQBXMLProcessor.ProcessRequest(QBXML_COMPANY_QUERY, strResult)
        If intResult <> QBXMLResultEnum.Success Then
            ' The error text is the processor result's enum name, not a message from QuickBooks.
            strErrors = intResult.ToString
            Return GetQBXMLSystemResult(intResult)
        End If

        ' The fiscal year ends in the month before the first month of the fiscal year.
        objXmlDocument.LoadXml(strResult)
        ' A missing CompanyName node leaves the stored company name as it is.
        objXmlNode = objXmlDocument.SelectSingleNode("//CompanyRet/CompanyName")
        If objXmlNode IsNot Nothing Then objDataFile.DataFileCompanyName = objXmlNode.InnerText
        objXmlNode = objXmlDocument.SelectSingleNode("//CompanyRet/FirstMonthFiscalYear")
        ' The month name is turned into a month number by parsing it as a date in year 2000. For
        ' example, "April" parses as "1 April 2000", giving month 4, so the last month becomes 3.
        ' January gives 12. A name that does not parse leaves both financial-year values
        ' unchanged.
        If objXmlNode IsNot Nothing AndAlso Date.TryParse("1 " & objXmlNode.InnerText & " 2000", dtmFirstMonth) Then
            intFirstMonth = dtmFirstMonth.Month
            objDataFile.LastMonthInFinancialYear = CByte(If(intFirstMonth = 1, 12, intFirstMonth - 1))
            ' A month after the year-end month means the financial year ending next calendar year.
            ' With a last month of 3, a date in May of year Y gives Y+1 and a date in February
            ' gives Y.
            objDataFile.CurrentFinancialYear = CShort(If(Date.Today.Month > objDataFile.LastMonthInFinancialYear, Date.Today.Year + 1, Date.Today.Year))
        End If
        ' Success is returned even when neither node was present.
        Return SystemResultEnum.Success
    End Function

    Private Function OpenXero(ByVal objDataFile As DataFile, ByVal objEvents As ScrollingProgressEvents, ByRef strURL As String, ByRef strHeaders As String, ByRef strErrors As String) As SystemResultEnum
        Dim intResult As Core.XeroProcessorResultEnum
        Dim objXeroDataFileInformation As Core.XeroDataFileInformation = Nothing
        Dim objIniFile As XeroConnectionIniFile10a
        Dim strResult As String = ""

        If objDataFile.XeroConnectionType.Value = XeroConnectionTypeEnum.Xero20 Then
            ' The processor is prepared before the tenant check, so the 2.0 processor exists even
            ' when that check fails.
            PrepareXeroProcessor20(objDataFile)
            ' Without a stored tenant ID the file is reported as a different data file, and no
            ' call is made.
            If objDataFile.XeroTenantID.Length = 0 Then Return SystemResultEnum.Invalid_XERO_DifferentDataFile
            intResult = m_objXeroProcessor20.RefreshCloudAccessToken()
            ' The tenant's information is fetched only with a freshly refreshed access token.
            If intResult = Core.XeroProcessorResultEnum.Success Then intResult = m_objXeroProcessor20.ObtainXeroDataFileInformation(objDataFile.XeroTenantID, objXeroDataFileInformation)
            ' A successful call that finds no information for the tenant is treated as permission
            ' denied.
            If intResult = Core.XeroProcessorResultEnum.Success AndAlso objXeroDataFileInformation Is Nothing Then intResult = Core.XeroProcessorResultEnum.Fail_PermissionDenied
            If intResult = Core.XeroProcessorResultEnum.Success Then
                ' The tokens are saved because the refresh may have replaced them. The tenant ID
                ' also serves as the serial number and the GUID, so OpenConnection's serial check
                ' compares tenant IDs.
                objDataFile.XeroAccessToken = m_objXeroProcessor20.AccessToken
                objDataFile.XeroRefreshToken = m_objXeroProcessor20.RefreshToken
                objDataFile.DataFileCompanyName = objXeroDataFileInformation.Name
                objDataFile.DataFileSerialNumber = objXeroDataFileInformation.TenantID
                objDataFile.DataFileGUID = objXeroDataFileInformation.TenantID
                objDataFile.CurrentFinancialYear = CShort(objXeroDataFileInformation.CurrentFinancialYear)
                objDataFile.LastMonthInFinancialYear = objXeroDataFileInformation.LastMonthInFinancialYear
            Else
                ' On failure the URL, headers and error string flow back through OpenConnection's
                ' version, type and name outputs.
                strURL = m_objXeroProcessor20.LastURL
                strHeaders = m_objXeroProcessor20.LastResponseHeaders
                strErrors = m_objXeroProcessor20.ErrorString
            End If
        Else
            ' The 1.0a connection signs a call to the test resource with the stored token.
            objIniFile = New XeroConnectionIniFile10a
            m_objXeroProcessor10a = New Core.XeroProcessor10a
            With m_objXeroProcessor10a
                ' A private application uses the stored access token as its consumer key as well,
                ' and signs with the stored RSA key. A public application takes its consumer key
                ' and secret from the ini file.
                If objDataFile.XeroConnectionType.Value = XeroConnectionTypeEnum.Xero10a_Private Then
                    .AuthenticationMethod = Core.XeroProcessorAuthenticationMethodEnum.XeroPrivate
                    .ConsumerKey = objDataFile.XeroAccessToken
                    .ConsumerSecret = objDataFile.XeroAccessTokenSecret
                    .AccessToken = objDataFile.XeroAccessToken
                    .RsaSha1PrivateKey = objDataFile.XeroRsaSha1PrivateKey
                Else
                    .AuthenticationMethod = Core.XeroProcessorAuthenticationMethodEnum.XeroPublic
                    .ConsumerKey = objIniFile.ConsumerKey
                    .ConsumerSecret = objIniFile.ConsumerSecret
                    .AccessToken = objDataFile.XeroAccessToken
                    .AccessTokenSecret = objDataFile.XeroAccessTokenSecret
                    ' A file not yet authorised: request token, the user's authorisation number, access token.
                    If .AccessToken.Length = 0 Then intResult = AuthoriseXero10a(objDataFile, objIniFile, objEvents)
                End If
                ' The test request's response is the Organisation XML that ReadXeroOrganisation
                ' parses. Its URL stays in LastURL, which RetrieveXeroTrackingCategories later
                ' reuses.
                If intResult = Core.XeroProcessorResultEnum.Success Then intResult = .SendRequest(objIniFile.TestMethod, objIniFile.TestUrl, Date.MinValue, strResult)
            End With
            If intResult = Core.XeroProcessorResultEnum.Success Then
                ReadXeroOrganisation(objDataFile, strResult)
            Else
                ' The 1.0a path reports no response headers, so that output stays empty.
                strURL = m_objXeroProcessor10a.LastURL
                strErrors = m_objXeroProcessor10a.ErrorString
            End If
        End If

        ' A single mapping turns the results of both Xero paths into system results.
        Return GetXeroSystemResult(intResult)
    End Function

    ''' <summary>
    ''' The three-legged 1.0a flow: AuthorizeDataFileDialog (on the progress dialog's thread when
    ''' there is one) takes the number the user is given; the access token goes into the data file.
    ''' </summary>
    Private Function AuthoriseXero10a(ByVal objDataFile As DataFile, ByVal objIniFile As XeroConnectionIniFile10a, ByVal objEvents As ScrollingProgressEvents) As Core.XeroProcessorResultEnum
        Dim intResult As Core.XeroProcessorResultEnum
        Dim objAuthorizeDataFileDialog As AuthorizeDataFileDialog

        With m_objXeroProcessor10a
            ' The temporary request token must be obtained first, because the authorisation URL
            ' carries it.
            intResult = .ObtainTemporaryRequestToken(objIniFile.TemporaryTokenMethod, objIniFile.TemporaryTokenUrl)
            If intResult <> Core.XeroProcessorResultEnum.Success Then Return intResult
            ' The URL has the form AuthoriseUrl?param=token, with the scope parameter appended
            ' after an ampersand only when the ini file gives one.
            .AuthorisationURL = objIniFile.AuthoriseUrl & "?" & objIniFile.AuthoriseParameterOAuthToken & "=" & .TemporaryToken
            If objIniFile.AuthoriseParameterScope.Length > 0 Then .AuthorisationURL &= "&" & objIniFile.AuthoriseParameterScope
            ' The dialog receives the processor, and the user's verification number is read back
            ' from that processor.
            objAuthorizeDataFileDialog = New AuthorizeDataFileDialog(objDataFile, m_objXeroProcessor10a)
            If objEvents IsNot Nothing Then
                ' When a progress dialog is running, the dialog is shown through its CodeEvent
                ' rather than directly.
                objEvents.CodeEvent.FireEvent(AddressOf objAuthorizeDataFileDialog.ShowDialog, Nothing)
            Else
                objAuthorizeDataFileDialog.ShowDialog()
            End If
            ' An empty verification code means the user gave no number, and this is reported as
            ' Cancel before any access-token call.
            If .VerificationCode.Length = 0 Then Return Core.XeroProcessorResultEnum.Cancel
            intResult = .ObtainAccessToken(objIniFile.AccessTokenMethod, objIniFile.AccessTokenUrl)
            ' The access token and secret are copied to the data file whatever the access-token
            ' request returned.
            objDataFile.XeroAccessToken = .AccessToken
            objDataFile.XeroAccessTokenSecret = .AccessTokenSecret
        End With
        Return intResult
    End Function

    Private Sub ReadXeroOrganisation(ByVal objDataFile As DataFile, ByVal strResult As String)
        Dim objXmlDocument As New XmlDocument
        Dim objXmlNode As XmlNode

        objXmlDocument.LoadXml(strResult)
        ' A missing Name node leaves the stored company name as it is.
        objXmlNode = objXmlDocument.SelectSingleNode("//Organisation/Name")
        If objXmlNode IsNot Nothing Then objDataFile.DataFileCompanyName = objXmlNode.InnerText
        objXmlNode = objXmlDocument.SelectSingleNode("//Organisation/FinancialYearEndMonth")
        If objXmlNode IsNot Nothing Then
            ' A year-end month that is not a number becomes 0. Every month is then greater than 0,
            ' so the year always becomes next year. A value of 6 read in August of year Y gives
            ' Y+1.
            objDataFile.LastMonthInFinancialYear = ValidationWrapper.SafeByte(objXmlNode.InnerText, 0)
            objDataFile.CurrentFinancialYear = CShort(If(Date.Today.Month > objDataFile.LastMonthInFinancialYear, Date.Today.Year + 1, Date.Today.Year))
        End If
    End Sub

#End Region

#Region "Processors"

    ''' <summary>
    ''' Sets up the GALTAREX processor from the data file and GALTAREX.ini, without calling it.
    ''' </summary>
    Public Sub PrepareGALTAREXProcessor(ByVal objDataFile As DataFile)
        Dim objIniFile As New GALTAREXConnectionIniFile
        Dim objSoftwareOptions As SoftwareOptions = ActiveAppSpace.Singleton.SoftwareOptions

        ' Each call replaces any earlier processor. Nothing here contacts the server.
        m_objGALTAREXProcessor = New GALTAREXProcessor
        With m_objGALTAREXProcessor
            .UseCloud = (objDataFile.GALTAREXConnectionType.Value = GALTAREXConnectionTypeEnum.CloudGALTAREX)
            .UseCloudFederatedLogin = (objDataFile.GALTAREXLoginType.Value = GALTAREXLoginTypeEnum.FederatedGALTAREXLogin)
            ' Server name and port override the processor's own defaults only when the data file
            ' gives them.
            If objDataFile.ServerName.Length > 0 Then .LocalServerName = objDataFile.ServerName
            If objDataFile.PortNumber > 0 Then .LocalServerPort = objDataFile.PortNumber
            .DataFilePath = objDataFile.DatafilePath
            .DataFileGUID = objDataFile.DataFileGUID
            .DataFileServerURL = objDataFile.DataFileServerURL
            .UserName = objDataFile.UserName
            .Password = objDataFile.Password
            .CloudAccessToken = objDataFile.GALTAREXAccessToken
            .CloudRefreshToken = objDataFile.GALTAREXRefreshToken
            ' Most ini URLs, the response type and the scope override the processor's defaults
            ' only when non-empty. InitialiseAccessCodeURL and RedirectURL are always assigned,
            ' even when empty.
            .CloudConsumerKey = objIniFile.CloudConsumerKey
            .CloudConsumerSecret = objIniFile.CloudConsumerSecret
            If objIniFile.CloudLogoutURL.Length > 0 Then .CloudLogoutURL = objIniFile.CloudLogoutURL
            If objIniFile.CloudAccessCodeURL.Length > 0 Then .CloudAccessCodeURL = objIniFile.CloudAccessCodeURL
            .CloudInitialiseAccessCodeURL = objIniFile.CloudInitialiseAccessCodeURL
            If objIniFile.CloudPickupAccessCodeURL.Length > 0 Then .CloudPickupAccessCodeURL = objIniFile.CloudPickupAccessCodeURL
            .CloudRedirectURL = objIniFile.CloudRedirectURL
            If objIniFile.CloudResponseType.Length > 0 Then .CloudResponseType = objIniFile.CloudResponseType
            If objIniFile.CloudScope.Length > 0 Then .CloudScope = objIniFile.CloudScope
            If objIniFile.CloudURL.Length > 0 Then .CloudURL = objIniFile.CloudURL
            If objIniFile.CloudAccessTokenURL.Length > 0 Then .CloudAccessTokenURL = objIniFile.CloudAccessTokenURL
            ' Timeout, page size and retry count come from the application's software options, not
            ' from the data file.
            .TimeoutLength = objSoftwareOptions.GALTAREXTimeoutLengthInMilliseconds
            .RecordsPerPage = objSoftwareOptions.GALTAREXRecordsPerPage
            .RetryOnTimeout = objSoftwareOptions.GALTAREXTimeoutRetryCount
        End With
    End Sub

    ''' <summary>
    ''' Sets up the Xero 2.0 processor from the data file's tokens and Xero_20.ini, without calling
    ''' it. The scope asks for what the workspace's required tables read.
    ''' </summary>
    Public Sub PrepareXeroProcessor20(ByVal objDataFile As DataFile)
        Dim objIniFile As New XeroConnectionIniFile20
        ' offline_access is always requested first, because the connection relies on a refresh
        ' token.
        Dim objScopes As New List(Of String) From {"offline_access"}
        Dim objTable As Table

        For Each objTable In ActiveWorkspace.Singleton.RequiredTables
            ' Each table's scopes are split on spaces. Empty pieces from doubled spaces are
            ' dropped, and a scope is added only once, in first-seen order. For example, "a.x a.y"
            ' and "a.y" give "offline_access a.x a.y".
            For Each strScope As String In objTable.XeroScope20.Split(" "c)
                If strScope.Length > 0 AndAlso Not objScopes.Contains(strScope) Then objScopes.Add(strScope)
            Next
        Next

        m_objXeroProcessor20 = New Core.XeroProcessor20
        With m_objXeroProcessor20
            .ConsumerKey = objIniFile.ConsumerKey
            .ConsumerSecret = objIniFile.ConsumerSecret
            .Scope = String.Join(" ", objScopes)
            ' As with GALTAREX, most ini settings only override processor defaults when non-empty.
            ' RedirectURL is always assigned.
            If objIniFile.AccessCodeUrl.Length > 0 Then .AccessCodeURL = objIniFile.AccessCodeUrl
            If objIniFile.InitialiseAccessCodeUrl.Length > 0 Then .InitialiseAccessCodeURL = objIniFile.InitialiseAccessCodeUrl
            If objIniFile.PickupAccessCodeUrl.Length > 0 Then .PickupAccessCodeURL = objIniFile.PickupAccessCodeUrl
            .RedirectURL = objIniFile.RedirectUrl
            If objIniFile.AccessTokenUrl.Length > 0 Then .AccessTokenURL = objIniFile.AccessTokenUrl
            If objIniFile.AccessTokenMethod.Length > 0 Then .AccessTokenMethod = objIniFile.AccessTokenMethod
            If objIniFile.AccessTokenContentType.Length > 0 Then .AccessTokenContentType = objIniFile.AccessTokenContentType
            If objIniFile.RefreshTokenUrl.Length > 0 Then .RefreshTokenURL = objIniFile.RefreshTokenUrl
            If objIniFile.RefreshTokenMethod.Length > 0 Then .RefreshTokenMethod = objIniFile.RefreshTokenMethod
            If objIniFile.RefreshTokenContentType.Length > 0 Then .RefreshTokenContentType = objIniFile.RefreshTokenContentType
            If objIniFile.TenantResourceUrl.Length > 0 Then .TenantResourceURL = objIniFile.TenantResourceUrl
            If objIniFile.TenantResourceMethod.Length > 0 Then .TenantResourceMethod = objIniFile.TenantResourceMethod
            If objIniFile.OrganisationResourceUrl.Length > 0 Then .OrganisationResourceURL = objIniFile.OrganisationResourceUrl
            If objIniFile.OrganisationResourceMethod.Length > 0 Then .OrganisationResourceMethod = objIniFile.OrganisationResourceMethod
            ' The data file's tokens are loaded last. The refresh calls made after this method
            ' returns start from them.
            .AccessToken = objDataFile.XeroAccessToken
            .RefreshToken = objDataFile.XeroRefreshToken
        End With
    End Sub

    ''' <summary>
    ''' Removes this application's connection to the data file's Xero organisation.
    ''' </summary>
    Public Function RevokeXeroAccess(ByVal objDataFile As DataFile) As SystemResultEnum
        Dim intResult As Core.XeroProcessorResultEnum

        ' Connections other than 2.0 return Success without any call.
        If objDataFile.XeroConnectionType.Value <> XeroConnectionTypeEnum.Xero20 Then Return SystemResultEnum.Success
        PrepareXeroProcessor20(objDataFile)
        ' The access token is refreshed before the revoke call. Tokens rotated here are not
        ' written back to the data file.
        intResult = m_objXeroProcessor20.RefreshCloudAccessToken()
        If intResult = Core.XeroProcessorResultEnum.Success Then intResult = m_objXeroProcessor20.RevokeXeroAccess(objDataFile.XeroTenantID)
        Return GetXeroSystemResult(intResult)
    End Function

    ''' <summary>
    ''' Lists the tracking categories of the open Xero organisation; Nothing when the call fails.
    ''' </summary>
    Public Function RetrieveXeroTrackingCategories(ByVal bolSilent As Boolean) As XeroTrackingCategories
        Dim objTrackingCategories As New XeroTrackingCategories
        Dim objTrackingCategory As XeroTrackingCategory
        Dim objXmlDocument As New XmlDocument
        Dim objXmlNode As XmlNode
        Dim strURL As String
        Dim strResult As String = ""
        Dim intResult As Core.XeroProcessorResultEnum

        ' The 2.0 processor is preferred when both exist. The URL comes from replacing every
        ' "Organisation" in the organisation resource URL, case-sensitively, so ".../Organisation"
        ' becomes ".../TrackingCategories".
        If m_objXeroProcessor20 IsNot Nothing Then
            strURL = m_objXeroProcessor20.OrganisationResourceURL.Replace("Organisation", "TrackingCategories")
            ' The tenant ID comes from the data file that OpenConnection stored, and the response
            ' is requested as XML.
            intResult = m_objXeroProcessor20.SendRequest("GET", strURL, Core.XeroAccceptContentTypeEnum.AcceptXml, m_objDataFile.XeroTenantID, Date.MinValue, strResult)
        ElseIf m_objXeroProcessor10a IsNot Nothing Then
            ' The 1.0a processor has no resource URL setting, so its last URL is used. After
            ' OpenXero, that is the Organisation test URL.
            strURL = m_objXeroProcessor10a.LastURL.Replace("Organisation", "TrackingCategories")
            intResult = m_objXeroProcessor10a.SendRequest("GET", strURL, Date.MinValue, strResult)
        Else
            ' With no Xero processor prepared, Nothing is returned without any request.
            Return Nothing
        End If
        If intResult <> Core.XeroProcessorResultEnum.Success Then Return Nothing

        objXmlDocument.LoadXml(strResult)
        For Each objXmlNode In objXmlDocument.SelectNodes("//TrackingCategory")
            objTrackingCategory = New XeroTrackingCategory
            ' The index is the count before the add, so categories are numbered 0, 1, 2 in
            ' document order.
            objTrackingCategory.Index = objTrackingCategories.Count
            objTrackingCategory.ID = objXmlNode.SelectSingleNode("TrackingCategoryID").InnerText
            objTrackingCategory.Name = objXmlNode.SelectSingleNode("Name").InnerText
            objTrackingCategories.AddTrackingCategory(objTrackingCategory)
        Next
        Return objTrackingCategories
    End Function

#End Region

#Region "Result mapping"

    ''' <summary>
    ''' Maps a Xero processor result to the system result the error dialog explains.
    ''' </summary>
    Public Shared Function GetXeroSystemResult(ByVal intResult As Core.XeroProcessorResultEnum) As SystemResultEnum
        Select Case intResult
            Case Core.XeroProcessorResultEnum.Success : Return SystemResultEnum.Success
            Case Core.XeroProcessorResultEnum.Cancel : Return SystemResultEnum.Invalid_XERO_Cancelled
            Case Core.XeroProcessorResultEnum.Fail_ConsumerKeyUnknown : Return SystemResultEnum.Invalid_XERO_Consumer_Key_Unknown
            Case Core.XeroProcessorResultEnum.Fail_PermissionDenied : Return SystemResultEnum.Invalid_XERO_Permission_Denied
            Case Core.XeroProcessorResultEnum.Fail_RateLimitExceeded_5000PerDay : Return SystemResultEnum.Invalid_XERO_LimitExceeded_5000PerDay
            ' All three short-term rate limits are reported as the per-minute limit. Any result
            ' not listed here becomes Invalid_Unknown.
            Case Core.XeroProcessorResultEnum.Fail_RateLimitExceeded_60PerMinute, Core.XeroProcessorResultEnum.Fail_RateLimitExceeded_5Concurrent, Core.XeroProcessorResultEnum.Fail_RateLimitExceeded_10KAppPerMinute
                Return SystemResultEnum.Invalid_XERO_LimitExceeded_60PerMinute
            Case Core.XeroProcessorResultEnum.Fail_TokenExpired : Return SystemResultEnum.Invalid_XERO_Token_Expired
            Case Core.XeroProcessorResultEnum.Fail_10a_TokenRejected : Return SystemResultEnum.Invalid_XERO_10a_Token_Rejected
            Case Core.XeroProcessorResultEnum.Fail_10a_NonceUsed : Return SystemResultEnum.Invalid_XERO_10a_Nonce_Used
            Case Core.XeroProcessorResultEnum.Fail_10a_TimestampRefused : Return SystemResultEnum.Invalid_XERO_10a_Timestamp_Refused
            Case Core.XeroProcessorResultEnum.Fail_10a_SignatureMethodRejected : Return SystemResultEnum.Invalid_XERO_10a_Signature_Method_Rejected
            Case Core.XeroProcessorResultEnum.Fail_10a_SignatureInvalid : Return SystemResultEnum.Invalid_XERO_10a_Signature_Invalid
            Case Core.XeroProcessorResultEnum.Fail_TLS : Return SystemResultEnum.Invalid_XERO_TLS
            Case Core.XeroProcessorResultEnum.Fail_ConnectionAbnormallyTerminated : Return SystemResultEnum.Invalid_XERO_ConnectionAbnormallyTerminated
            Case Core.XeroProcessorResultEnum.Fail_RuntimeException : Return SystemResultEnum.Invalid_XERO_Runtime_Exception
            Case Core.XeroProcessorResultEnum.Fail_Timeout : Return SystemResultEnum.Invalid_XERO_Timeout
            Case Core.XeroProcessorResultEnum.Fail_20_InitialiseAccessCode : Return SystemResultEnum.Invalid_XERO_20_InitialiseAccessCode
            Case Core.XeroProcessorResultEnum.Fail_20_PickupAccessCode : Return SystemResultEnum.Invalid_XERO_20_PickupAccessCode
            Case Else : Return SystemResultEnum.Invalid_Unknown
        End Select
    End Function

    ''' <summary>
    ''' Maps a GALTAREX processor result by its name; a missing API version is told apart by where
    ''' the file is served from.
    ''' </summary>
    Public Shared Function GetGALTAREXSystemResult(ByVal intResult As GALTAREXProcessorResultEnum, ByVal intConnectionType As GALTAREXConnectionTypeEnum) As SystemResultEnum
        Dim intSystemResult As SystemResultEnum

        Select Case intResult
            ' A Not Modified reply counts as success.
            Case GALTAREXProcessorResultEnum.Success, GALTAREXProcessorResultEnum.Success_NotModified : Return SystemResultEnum.Success
            Case GALTAREXProcessorResultEnum.Cancelled : Return SystemResultEnum.Invalid_GALTAREX_Cancelled
            Case GALTAREXProcessorResultEnum.Invalid_GALTAREX_API_Required
                ' A missing API version gets a cloud or a local message depending on the data
                ' file's connection type.
                If intConnectionType = GALTAREXConnectionTypeEnum.CloudGALTAREX Then Return SystemResultEnum.Invalid_GALTAREX_API_Required_Cloud
                Return SystemResultEnum.Invalid_GALTAREX_API_Required_Local
        End Select
        ' Any other result whose name is also a SystemResultEnum member maps to that member. All
        ' other names become Invalid_Unknown.
        If [Enum].TryParse(intResult.ToString, intSystemResult) Then Return intSystemResult
        Return SystemResultEnum.Invalid_Unknown
    End Function

    Private Shared Function GetQBXMLSystemResult(ByVal intResult As QBXMLResultEnum) As SystemResultEnum
        Dim intSystemResult As SystemResultEnum

        ' Result names are looked up with a QBXML prefix inserted, so a result named Invalid_X
        ' maps to Invalid_QBXML_X if that member exists. Names without the Invalid_ prefix are
        ' looked up unchanged.
        If [Enum].TryParse(intResult.ToString.Replace("Invalid_", "Invalid_QBXML_"), intSystemResult) Then Return intSystemResult
        Return SystemResultEnum.Invalid_Unknown
    End Function

#End Region

End Class
