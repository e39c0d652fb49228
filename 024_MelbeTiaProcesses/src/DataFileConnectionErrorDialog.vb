' Turns a failed data-file connection result into progress-log lines and, unless silent, a modal
' error dialog that offers Retry, Edit Data File or Continue, Test API, Cancel and Help. The
' constructor or properties supply the data file, connection mode, result code, endpoint details
' and raw error text. ShowDialog sets context gates from the mode and the silent flag, then calls
' the one private builder for the data file type, which returns message texts, a help topic and
' error gates for that result. A button appears only when its context gate and its error gate are
' both True. ShowDialog must run before Retry is read, because it stores the user's outcome there.
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Excel
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Core.QBXML
Imports MelbeTia.Core

Public Class DataFileConnectionErrorDialog

    ' Constants and Variables
    Private m_objInitialisationOptions As MelbeTia.Data.Configuration.InitialisationOptions = Data.Configuration.ActiveAppSpace.Singleton.InitialisationOptions

    ''' <summary>
    ''' The data file being reported on. ShowDialog may change it: Edit Data File passes it to the
    ''' edit dialog, and Continue can clear its serial number.
    ''' </summary>
    Private m_objDataFile As Data.Workspace.DataFile
    ''' <summary>
    ''' Connection mode. ShowDialog uses it to choose between Edit Data File (most modes), Continue
    ''' (Setup and Check) or neither (None), and the GALTAREX builder uses it to pick the
    ''' access-denied wording.
    ''' </summary>
    Private m_intOpenDataFileConnection As OpenDataFileConnectionEnum

    ''' <summary>
    ''' May be Nothing, in which case ShowDialog writes nothing to the progress log and still goes
    ''' on to build and show the dialog.
    ''' </summary>
    Private m_objEvents As ScrollingProgressEvents

    ''' <summary>
    ''' When True the dialog is never shown and every context gate is False, but the progress log is
    ''' still written.
    ''' </summary>
    Private m_bolSilent As Boolean
    ''' <summary>
    ''' Result code of the failed connection. Each builder switches on it to choose the message,
    ''' help topic and error gates.
    ''' </summary>
    Private m_intResult As SystemResultEnum

    ''' <summary>
    ''' Appended to the dialog suffix by the GALTAREX and Xero builders and passed to the API test
    ''' behind the Test API button.
    ''' </summary>
    Private m_strEndpointURL As String
    ''' <summary>
    ''' Only written to the progress log. It never appears in the dialog text.
    ''' </summary>
    Private m_strEndpointResponseHeader As String
    ''' <summary>
    ''' Raw error text. The MYOB, MYOB Mac and GALTAREX builders and the Xero fallback case use it
    ''' as the suffix for result codes they do not recognise.
    ''' </summary>
    Private m_strErrors As String

    ''' <summary>
    ''' Output of ShowDialog. It tells the caller whether to attempt the connection again.
    ''' </summary>
    Private m_bolRetry As Boolean

    ' Constructor
    Public Sub New(ByVal objDataFile As MelbeTia.Data.Workspace.DataFile, ByVal intOpenDataFileConnection As OpenDataFileConnectionEnum, ByVal objEvents As ScrollingProgressEvents, ByVal bolSilent As Boolean,
                  ByVal intResult As SystemResultEnum, ByVal strEndpointURL As String, ByVal strEndpointResponseHeader As String, ByVal strErrors As String)

        m_objDataFile = objDataFile
        m_intOpenDataFileConnection = intOpenDataFileConnection

        m_objEvents = objEvents

        m_bolSilent = bolSilent

        m_intResult = intResult
        m_strEndpointURL = strEndpointURL
        m_strEndpointResponseHeader = strEndpointResponseHeader
        m_strErrors = strErrors

        ' Retry starts False, so a caller that reads it before ShowDialog, or after a run with no
        ' dialog, sees no request to retry.
        m_bolRetry = False

    End Sub

    ' Properties
    Public Property DataFile() As Data.Workspace.DataFile
        Get
            Return Me.m_objDataFile
        End Get
        Set(ByVal objDataFile As Data.Workspace.DataFile)
            Me.m_objDataFile = objDataFile
        End Set
    End Property

    ''' <summary>
    ''' Read only by ShowDialog and the GALTAREX builder. Change it before calling ShowDialog for it
    ''' to affect which buttons appear.
    ''' </summary>
    Public Property OpenDataFileConnection() As OpenDataFileConnectionEnum
        Get
            Return Me.m_intOpenDataFileConnection
        End Get
        Set(ByVal objOpenDataFileConnection As OpenDataFileConnectionEnum)
            Me.m_intOpenDataFileConnection = objOpenDataFileConnection
        End Set
    End Property

    ''' <summary>
    ''' Can be set to Nothing to suppress the progress-log output.
    ''' </summary>
    Public Property Events() As ScrollingProgressEvents
        Get
            Return Me.m_objEvents
        End Get
        Set(ByVal objEvents As ScrollingProgressEvents)
            Me.m_objEvents = objEvents
        End Set
    End Property

    ''' <summary>
    ''' Must be set before ShowDialog. Setting it afterwards changes nothing already shown.
    ''' </summary>
    Public Property Silent() As Boolean
        Get
            Return Me.m_bolSilent
        End Get
        Set(ByVal bolSilent As Boolean)
            Me.m_bolSilent = bolSilent
        End Set
    End Property

    ''' <summary>
    ''' Selects the message inside the builder for the file's type. It also decides whether Continue
    ''' clears the data file serial number, which happens only for the two different-data-file
    ''' results.
    ''' </summary>
    Public Property Result() As SystemResultEnum
        Get
            Return Me.m_intResult
        End Get
        Set(ByVal intResult As SystemResultEnum)
            Me.m_intResult = intResult
        End Set
    End Property

    Public Property EndpointURL() As String
        Get
            Return Me.m_strEndpointURL
        End Get
        Set(ByVal strEndpointURL As String)
            Me.m_strEndpointURL = strEndpointURL
        End Set
    End Property

    ''' <summary>
    ''' Logged as a separate progress line after the prefix and suffix when it is non-empty.
    ''' </summary>
    Public Property EndpointResponseHeader() As String
        Get
            Return Me.m_strEndpointResponseHeader
        End Get
        Set(ByVal strEndpointResponseHeader As String)
            Me.m_strEndpointResponseHeader = strEndpointResponseHeader
        End Set
    End Property

    ''' <summary>
    ''' Becomes the dialog suffix only in the fallback branches of the builders that accept it.
    ''' </summary>
    Public Property Errors() As String
        Get
            Return Me.m_strErrors
        End Get
        Set(ByVal strErrors As String)
            Me.m_strErrors = strErrors
        End Set
    End Property

    ''' <summary>
    ''' Set when ShowDialog ends. It is True after Retry, after Continue, or after Edit Data File
    ''' when the edit dialog returned True. It is False after Cancel, in silent mode, or when no
    ''' message was produced.
    ''' </summary>
    Public Property Retry() As Boolean
        Get
            Return Me.m_bolRetry
        End Get
        Set(ByVal bolRetry As Boolean)
            Me.m_bolRetry = bolRetry
        End Set
    End Property

    ' Methods
    Public Sub ShowDialog(ByVal objParameter As Object)

        Me.ShowDialog()

    End Sub

    Public Sub ShowDialog()

        ' Dialog height used unless the GALTAREX builder changes it. The width is fixed at 650
        ' further down.
        Const DefaultGALTAREXErrorDialogHeight As Integer = 325

        ' A runtime error on any statement below makes execution continue with the next statement
        ' instead of reaching the caller, so the method can still end by writing Retry.
        On Error Resume Next

        Dim objActiveAppSpace As Data.Configuration.ActiveAppSpace

        objActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton
        Dim objInitialisationOptions As Data.Configuration.InitialisationOptions = objActiveAppSpace.InitialisationOptions
        ' Used only in the dialog title.
        Dim strProductNameAndVersion As String = objInitialisationOptions.ProductNameAndVersion

        Dim strErrorMessageDescription As String = ""
        Dim strErrorMessagePrefix As String = ""
        Dim strErrorMessageSuffix As String = ""
        Dim strErrorMessageSuggestion As String = ""
        Dim strHelpTopic As String = ""
        Dim bolAllowEdit As Boolean
        Dim bolAllowRetry As Boolean
        Dim bolAllowTestAPI As Boolean
        Dim bolAllowWarning As Boolean
        ' Context gates (above) come from the mode and the silent flag; these error gates come
        ' from the builder for the specific result. Builders that do not receive a gate leave it
        ' at this False value, so the matching button never appears for that file type.
        Dim bolErrorAllowEdit As Boolean = False
        Dim bolErrorAllowRetry As Boolean = False
        Dim bolErrorAllowTestAPI As Boolean = False
        Dim bolErrorAllowWarning As Boolean = False
        ' Only the GALTAREX builder can change this value, through its ByRef argument.
        ' Access-denied messages during Setup or Check use 425 to fit the longer text.
        Dim intDialogHeight As Integer = DefaultGALTAREXErrorDialogHeight
        ' Becomes the Retry property at the end. It stays False if the loop never runs.
        Dim bolRetry As Boolean
        ' The loop repeats while this is True. Test API and Help set it so the same dialog
        ' reappears afterwards, and every other button sets it False to end the loop.
        Dim bolWasRetry As Boolean = False

        ' Work out which buttons the calling context permits, before any result-specific decision
        ' is made.
        If Me.m_bolSilent = False Then

            Select Case m_intOpenDataFileConnection
                ' Mode None allows neither Edit Data File nor Continue, so Button2 can never
                ' appear, although Retry and Test API still can.
                Case OpenDataFileConnectionEnum.None
                    ' Ignore
                    bolAllowEdit = False
                    bolAllowWarning = False
                ' Setup and Check forbid editing the file and allow Continue instead. Continue
                ' also hides the error icon.
                Case OpenDataFileConnectionEnum.Setup, OpenDataFileConnectionEnum.Check
                    bolAllowEdit = False
                    bolAllowWarning = True
                ' Any other mode permits Edit Data File and never Continue.
                Case Else
                    bolAllowEdit = True
                    bolAllowWarning = False
            End Select

            ' When not silent, Retry and Test API are permitted in every mode, so only the
            ' builder's error gates decide whether they appear.
            bolAllowRetry = True
            bolAllowTestAPI = True

        Else
            ' Silent mode closes every gate. No button other than Cancel could appear, and no
            ' dialog is shown anyway.
            bolAllowEdit = False
            bolAllowRetry = False
            bolAllowTestAPI = False
            bolAllowWarning = False
        End If

        ' Each builder resets its own outputs before filling them. Only the GALTAREX builder
        ' receives bolErrorAllowTestAPI and intDialogHeight, so Test API can appear only for
        ' GALTAREX files and other types keep the 325 height. The MYOB builders never set retry or
        ' warning, so those file types get no Retry or Continue button. A data file type with
        ' no case here leaves both texts empty, so no dialog is shown.
        Select Case m_objDataFile.DataFileType.DataFileTypeID
            Case Data.Configuration.DataFileTypeEnum.MYOB_AccountEdge, Data.Configuration.DataFileTypeEnum.MYOB_AccountRight
                Me.GetMYOBErrorMessage(m_objDataFile, m_intResult, Me.m_strErrors, strErrorMessagePrefix, strErrorMessageSuffix, strHelpTopic, bolErrorAllowEdit)

            Case Data.Configuration.DataFileTypeEnum.MYOB_AccountRight_Mac
                Me.GetMYOBMACErrorMessage(m_objDataFile, m_intResult, Me.m_strErrors, strErrorMessagePrefix, strErrorMessageSuffix, strHelpTopic, bolErrorAllowEdit)

            Case Data.Configuration.DataFileTypeEnum.GALTAREX
                Me.GetGALTAREXErrorMessage(Me.m_objDataFile, Me.m_intOpenDataFileConnection, Me.m_intResult, Me.m_strEndpointURL, Me.m_strErrors, strErrorMessagePrefix, strErrorMessageSuffix, strHelpTopic, bolErrorAllowEdit, bolErrorAllowRetry, bolErrorAllowTestAPI, bolErrorAllowWarning, intDialogHeight)

            Case Data.Configuration.DataFileTypeEnum.XERO
                Me.GetXeroErrorMessage(Me.m_objDataFile, Me.m_intResult, Me.m_strEndpointURL, Me.m_strErrors, strErrorMessagePrefix, strErrorMessageSuffix, strHelpTopic, bolErrorAllowEdit, bolErrorAllowRetry, bolErrorAllowWarning)

            Case Data.Configuration.DataFileTypeEnum.Quickbooks
                Me.GetQuickbooksErrorMessage(Me.m_objDataFile, Me.m_intResult, Me.m_strEndpointURL, Me.m_strErrors, strErrorMessagePrefix, strErrorMessageSuffix, strHelpTopic, bolErrorAllowEdit, bolErrorAllowRetry, bolErrorAllowWarning)

            Case Data.Configuration.DataFileTypeEnum.Sample, Data.Configuration.DataFileTypeEnum.Custom
                Me.GetCustomSampleErrorMessage(Me.m_objDataFile, Me.m_intResult, Me.m_strEndpointURL, Me.m_strErrors, strErrorMessagePrefix, strErrorMessageSuffix, strHelpTopic, bolErrorAllowEdit, bolErrorAllowRetry, bolErrorAllowWarning)

        End Select

        ' The log is written before any dialog and whether or not the run is silent. The indent
        ' and disindent events bracket the lines so they nest under the caller's progress text.
        If m_objEvents IsNot Nothing Then
            m_objEvents.IndentProgressTextEvent.FireEvent()
            ' Empty texts are skipped, so a Success result whose builder left both texts empty
            ' adds only the indent and disindent events. The response header can still be logged.
            If strErrorMessagePrefix.Length > 0 Then m_objEvents.AddProgressTextEvent.FireEvent(strErrorMessagePrefix)
            If strErrorMessageSuffix.Length > 0 Then m_objEvents.AddProgressTextEvent.FireEvent(strErrorMessageSuffix)
            If Me.m_strEndpointResponseHeader.Length > 0 Then m_objEvents.AddProgressTextEvent.FireEvent(Me.m_strEndpointResponseHeader)
            m_objEvents.DisindentProgressTextEvent.FireEvent()
        End If

        ' A Success result leaves both texts empty in the MYOB, MYOB Mac, GALTAREX and Xero
        ' builders, so nothing is shown. Retry then stays False.
        If strErrorMessagePrefix.Length > 0 OrElse strErrorMessageSuffix.Length > 0 Then

            If Me.m_bolSilent = False Then

                ' Help appears only when this website and a help topic are both non-empty. The
                ' opened address is the website followed by the topic.
                Dim strHelpWebsite As String = objInitialisationOptions.ProductHelpWebsite

                ' One dialog object is built once and shown repeatedly by the loop below, so the
                ' button set does not change between showings.
                Dim objCustomDialog As New CustomDialog

                ' The description is built in the order prefix, suggestion sentences, suffix, with
                ' a blank line between non-empty parts.
                strErrorMessageDescription = strErrorMessagePrefix

                ' Both gates must be True. For example, a GALTAREX timeout when not silent sets
                ' bolErrorAllowRetry in its builder, so Retry shows. For the MYOB types the error
                ' gate is never set, so Retry does not show.
                If bolAllowRetry And bolErrorAllowRetry Then
                    objCustomDialog.Button1 = "Retry"
                    strErrorMessageSuggestion = strErrorMessageSuggestion & "We recommend you click retry. "
                End If

                ' Button2 is shared: Edit Data File takes precedence, and Continue is used
                ' only when Edit is not allowed. Example: Invalid_GALTAREX_Different_Data_File
                ' sets both error gates. During Setup or Check the context forbids Edit, so
                ' Continue is shown. In any other mode except None, Edit Data File is shown.
                If bolAllowEdit And bolErrorAllowEdit Then
                    objCustomDialog.Button2 = "Edit Data File"
                    strErrorMessageSuggestion = strErrorMessageSuggestion & "Click Edit Data File to correct and update the data file connection. "

                ElseIf bolAllowWarning And bolErrorAllowWarning Then
                    objCustomDialog.Button2 = "Continue"
                    strErrorMessageSuggestion = strErrorMessageSuggestion & "Click Continue to update the data file connection. "
                End If

                ' Test API requires the GALTAREX builder to report that the connection type can be
                ' tested manually, since only that builder receives this gate.
                If bolAllowTestAPI And bolErrorAllowTestAPI Then
                    objCustomDialog.Button3 = "Test API"
                    strErrorMessageSuggestion = strErrorMessageSuggestion & "Click Test API to manually test the API and ensure it is up and running correctly. "
                End If

                ' Cancel is the one button always present, so a dialog with no other permitted
                ' action still offers a way to close it.
                objCustomDialog.Button4 = "Cancel"

                ' The MYOB Mac, Quickbooks and Custom or Sample builders never produce a non-empty
                ' help topic, and neither do results with an empty topic such as the
                ' different-data-file cases, so Help never appears for them.
                If strHelpWebsite.Length > 0 And strHelpTopic.Length > 0 Then
                    objCustomDialog.Button5 = "Help"
                    strErrorMessageSuggestion = strErrorMessageSuggestion & "Click help for more information."
                End If

                ' Worked example for a GALTAREX timeout in a normal mode, with manual API testing
                ' supported and a help website set. The text is the prefix, a blank line, then "We
                ' recommend you click retry. Click Test API ... Click help for more information.",
                ' and no suffix follows unless the endpoint URL or data file details were
                ' appended.
                If strErrorMessageSuggestion.Length > 0 Then
                    If strErrorMessageDescription.Length > 0 Then strErrorMessageDescription = strErrorMessageDescription & System.Environment.NewLine & System.Environment.NewLine
                    strErrorMessageDescription = strErrorMessageDescription & strErrorMessageSuggestion
                End If

                ' The suffix always comes last. For GALTAREX and Xero it carries the raw error
                ' text, the endpoint URL and file details, so they follow the suggestions.
                If strErrorMessageSuffix.Length > 0 Then
                    If strErrorMessageDescription.Length > 0 Then strErrorMessageDescription = strErrorMessageDescription & System.Environment.NewLine & System.Environment.NewLine
                    strErrorMessageDescription = strErrorMessageDescription & strErrorMessageSuffix
                End If

                objCustomDialog.Title = "Errors occurred connecting your data file to " & strProductNameAndVersion & "."
                objCustomDialog.DialogText = strErrorMessageDescription

                ' With Continue offered, the dialog is shown without the error image. The same
                ' condition chooses Continue for Button2 only when Edit Data File was not already
                ' chosen.
                If bolAllowWarning And bolErrorAllowWarning Then
                    objCustomDialog.ShowErrorImage = False
                Else
                    objCustomDialog.ShowErrorImage = True
                End If

                ' Height is 325 unless the GALTAREX access-denied case during Setup or Check
                ' raised it to 425.
                objCustomDialog.DialogHeight = intDialogHeight
                objCustomDialog.DialogWidth = 650
                objCustomDialog.ShowInTaskbar = True

                ' Repeats Show until a button ends the loop. Test API and Help leave the dialog
                ' open for another choice.
                Do
                    objCustomDialog.Show()

                    Select Case objCustomDialog.DialogResult
                        ' Retry ends the loop and asks the caller to reconnect without changing
                        ' the data file.
                        Case CustomDialogResultEnum.Button1 ' "Retry"
                            bolRetry = True
                            bolWasRetry = False
                        ' Button2 is either Edit Data File or Continue. The same gate pair used
                        ' when labelling it decides which action runs, so the label and the action
                        ' always match.
                        Case CustomDialogResultEnum.Button2 ' "Edit Data File", "Continue"
                            If bolAllowEdit And bolErrorAllowEdit Then
                                ' The caller retries only if the edit dialog reports True.
                                ' Otherwise the outcome is the same as Cancel.
                                bolRetry = Dialogs.ShowEditDataFile(m_objDataFile)
                                bolWasRetry = False
                            ElseIf bolAllowWarning And bolErrorAllowWarning Then
                                ' Continue accepts the other data file. For the two
                                ' different-data-file results the stored serial number is cleared,
                                ' and for other results the file is left untouched. Either way a
                                ' retry is requested.
                                Select Case m_intResult
                                    Case SystemResultEnum.Invalid_GALTAREX_Different_Data_File
                                        m_objDataFile.DataFileSerialNumber = ""
                                    Case SystemResultEnum.Invalid_XERO_DifferentDataFile
                                        m_objDataFile.DataFileSerialNumber = ""
                                End Select
                                bolRetry = True
                                bolWasRetry = False
                            End If
                        Case CustomDialogResultEnum.Button3 ' "Test API"
                            ' Runs the manual API test against the unmodified endpoint URL, not
                            ' the one with the api-version query shown in the text. It then
                            ' redisplays the dialog without requesting a retry.
                            Checks.CheckMYOXAPI(Me.m_objDataFile, Me.m_strEndpointURL, Me.m_bolSilent)
                            bolRetry = False
                            bolWasRetry = True
                        ' Cancel, and any result that matches no case, leaves bolRetry False. A
                        ' dialog result that matches no case also leaves bolWasRetry unchanged.
                        Case CustomDialogResultEnum.Button4 ' "Cancel"
                            bolRetry = False
                            bolWasRetry = False
                        Case CustomDialogResultEnum.Button5 ' "Help"
                            ' The opened address is strHelpWebsite & strHelpTopic, for example
                            ' the website followed by "HelpID:GALTAREX002". After this the dialog
                            ' reappears.
                            Core.WebBrowserWrapper.OpenUrl(strHelpWebsite & strHelpTopic)
                            bolRetry = False
                            bolWasRetry = True
                    End Select

                Loop Until bolWasRetry = False

            End If

        End If

        ' Written in every path, including silent runs and results with no message, where bolRetry
        ' is still its default False.
        Me.m_bolRetry = bolRetry

    End Sub

    ''' <summary>
    ''' Builder for the MYOB AccountEdge and AccountRight types. It sets the prefix, the help topic
    ''' and the edit gate, and gives a suffix only in the fallback case. Retry, warning and Test API
    ''' gates are not parameters, so those buttons stay hidden for these types.
    ''' </summary>
    Private Sub GetMYOBErrorMessage(ByVal objDataFile As Data.Workspace.DataFile, ByVal intSystemResult As SystemResultEnum, ByVal strErrors As String, ByRef strErrorMessagePrefix As String, ByRef strErrorMessageSuffix As String, ByRef strHelpTopic As String, ByRef bolAllowEdit As Boolean)

        Dim strProductName As String = Me.m_objInitialisationOptions.ProductName
        Dim strDataFileName As String = objDataFile.DataFileName

        ' Reset first so that Success, which matches an empty case, returns empty texts and no
        ' dialog is shown.
        strErrorMessagePrefix = ""
        strErrorMessageSuffix = ""
        strHelpTopic = ""
        bolAllowEdit = False

        Select Case intSystemResult
            Case SystemResultEnum.Invalid_MYOB_Different_Data_File
                ' An empty help topic means no Help button. The edit gate lets the user pick
                ' another file when the mode allows editing.
                strErrorMessagePrefix = "The data file serial number is different and indicates that this is a different data file." & System.Environment.NewLine & System.Environment.NewLine & "Ensure you select the correct data file."
                strHelpTopic = ""
                bolAllowEdit = True

            Case SystemResultEnum.Invalid_MYOB_64_bit
                ' The edit gate is False, since changing the file settings would not help here.
                strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & "In order to connect to a " & objDataFile.DataFileType.Caption & " data file, the 32-bit version of Microsoft Excel must be installed as the ODBC driver supplied by MYOB is 32-bit compatible only."
                strHelpTopic = "HelpID:MYOB001"
                bolAllowEdit = False

            Case SystemResultEnum.Invalid_Username_Password
                strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & "The user name or password specified for the " & strDataFileName & " data file is invalid. "
                strHelpTopic = "HelpID:MYOB002"
                bolAllowEdit = True

            Case SystemResultEnum.Invalid_MYOB_Missing_ODBC_Driver
                strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & "The ODBC driver specified for the " & strDataFileName & " data file is missing some crucial files or is corrupt."
                strHelpTopic = "HelpID:MYOB003"
                bolAllowEdit = False

            Case SystemResultEnum.Invalid_MYOB_ODBC_Driver
                ' Distinguishes a driver the user chose from automatic detection. Example: an
                ' empty DSN with the driver set to "(auto detect)" compares equal ignoring case,
                ' so the second branch runs and editing is not offered. A non-empty DSN, or a
                ' named driver, takes the first branch and allows editing.
                If (objDataFile.DSN.Length <> 0) Or (objDataFile.ODBCDriver.Length <> 0 And String.Compare(objDataFile.ODBCDriver, "(Auto Detect)", True) <> 0) Then

                    strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & "The ODBC driver specified for the " & strDataFileName & " data file is invalid."
                    strHelpTopic = "HelpID:MYOB004"
                    bolAllowEdit = True

                Else

                    strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & strProductName & " could not find a valid ODBC driver to connect to the " & strDataFileName & " data file."
                    strHelpTopic = "HelpID:MYOB004"
                    bolAllowEdit = False

                End If

            Case SystemResultEnum.Invalid_MYOB_File_Not_Copied
                strErrorMessagePrefix = "Errors occurred copying data file to get data working folder."
                strHelpTopic = ""
                bolAllowEdit = True

            Case SystemResultEnum.Invalid_MYOB_File_Not_Specified
                strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & strDataFileName & " data file path has not been specified."
                strHelpTopic = "HelpID:MYOB005"
                bolAllowEdit = True

            Case SystemResultEnum.Invalid_MYOB_File_Not_Found
                ' With a DSN configured, the path is not checked and editing is not offered.
                ' Without a DSN, the wording depends on whether the file exists at the recorded
                ' path, while the help topic and the edit gate are the same in both branches.
                If objDataFile.DSN.Length > 0 Then
                    strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & "The " & strDataFileName & " data file could not be found."
                    strHelpTopic = "HelpID:MYOB007"
                    bolAllowEdit = False

                Else
                    ' When the file exists at the recorded path, the message adds that its name or
                    ' path may have changed. Otherwise the plain not-found message is used.
                    If Core.FileSystemWrapper.FileExists(objDataFile.DatafilePath) Then
                        strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & "The " & strDataFileName & " data file could not be found. The file name or path of the data file may have changed."
                        strHelpTopic = "HelpID:MYOB006"
                        bolAllowEdit = True
                    Else
                        strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & "The " & strDataFileName & " data file could not be found."
                        strHelpTopic = "HelpID:MYOB006"
                        bolAllowEdit = True
                    End If
                End If

            Case SystemResultEnum.Invalid_MYOB_Not_Registered_For_ODBC
                strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & "The " & strDataFileName & " data file has not been registered for the ODBC driver."
                strHelpTopic = "HelpID:MYOB008"
                bolAllowEdit = False

            ' The file type's caption names whose ODBC driver failed, and the general MYOB000
            ' topic is used.
            Case SystemResultEnum.Invalid_MYOB_Catastrophic
                strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file. " & System.Environment.NewLine & System.Environment.NewLine & objDataFile.DataFileType.Caption & "'s ODBC Driver reported a catastrophic failure."
                strHelpTopic = "HelpID:MYOB000"
                bolAllowEdit = False

            Case SystemResultEnum.Success
                ' Ignore

            Case Else
                ' Any unlisted result falls back to a generic prefix with the raw error text as
                ' suffix, so unknown failures still show the underlying detail.
                strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file."
                strErrorMessageSuffix = strErrors
                strHelpTopic = "HelpID:MYOB000"
                bolAllowEdit = False
        End Select

    End Sub

    ''' <summary>
    ''' Builder for the Mac data file type. It handles only the missing-path cases, with the edit
    ''' gate set, and a fallback that shows the raw error text. It never sets a help topic, so Help
    ''' never appears for this type.
    ''' </summary>
    Private Sub GetMYOBMACErrorMessage(ByVal objDataFile As Data.Workspace.DataFile, ByVal intSystemResult As SystemResultEnum, ByVal strErrors As String, ByRef strErrorMessagePrefix As String, ByRef strErrorMessageSuffix As String, ByRef strHelpTopic As String, ByRef bolAllowEdit As Boolean)

        Dim strProductName As String = Me.m_objInitialisationOptions.ProductName
        Dim strDataFileName As String = objDataFile.DataFileName

        strErrorMessagePrefix = ""
        strErrorMessageSuffix = ""
        strHelpTopic = ""
        bolAllowEdit = False

        Select Case intSystemResult
            ' Both path cases allow editing, so the user can supply or correct the path when the
            ' mode permits.
            Case SystemResultEnum.Invalid_MYOBMAC_FileNotSpecified
                strErrorMessagePrefix = "Errors occurred connecting to data file. Path is not specified."
                bolAllowEdit = True

            Case SystemResultEnum.Invalid_MYOBMAC_FileMissing
                strErrorMessagePrefix = "Errors occurred connecting to data file. Path is missing."
                bolAllowEdit = True

            Case SystemResultEnum.Success
                ' Ignore

            Case Else
                ' The edit gate stays False from the reset above.
                strErrorMessagePrefix = "Errors occurred connecting to the " & strDataFileName & " data file."
                strErrorMessageSuffix = strErrors

        End Select

    End Sub

    ''' <summary>
    ''' Builder for the GALTAREX type. It alone sets the Test API gate and can change the dialog
    ''' height. After choosing the message it appends the endpoint URL, with an api-version query
    ''' when none is present, and the data file identity details to the suffix.
    ''' </summary>
    Private Sub GetGALTAREXErrorMessage(ByVal objDataFile As Data.Workspace.DataFile, ByVal intOpenDataFileConnection As OpenDataFileConnectionEnum, ByVal intSystemResult As SystemResultEnum, ByVal strEndpointURL As String, ByVal strEndpointErrorMessage As String,
                                    ByRef strErrorMessagePrefix As String, ByRef strErrorMessageSuffix As String, ByRef strHelpTopic As String, ByRef bolAllowEdit As Boolean, ByRef bolAllowRetry As Boolean,
                                    ByRef bolAllowTestAPI As Boolean, ByRef bolAllowWarning As Boolean, ByRef intDialogHeight As Integer)

        Dim strProductName As String = Me.m_objInitialisationOptions.ProductName
        Dim strCompanyName As String = Me.m_objInitialisationOptions.ProductCompanyName
        Dim strDataFileName As String = objDataFile.DataFileName

        ' All outputs except the height are reset. The height keeps the caller's default unless
        ' the access-denied case sets it.
        strErrorMessagePrefix = ""
        strErrorMessageSuffix = ""
        strHelpTopic = ""
        bolAllowEdit = False
        bolAllowRetry = False
        bolAllowTestAPI = False
        bolAllowWarning = False

        Dim strQueryData As String

        Select Case intSystemResult

            ' Wording depends on the mode, then the connection type, then the login type. Example:
            ' Setup with a cloud connection and container login suggests switching to username and
            ' password login and uses height 425. Any mode other than Setup or Check gets a
            ' permissions message at 325.
            Case SystemResultEnum.Invalid_GALTAREX_Access_Denied
                Select Case intOpenDataFileConnection
                    Case OpenDataFileConnectionEnum.Setup, OpenDataFileConnectionEnum.Check
                        Select Case objDataFile.GALTAREXConnectionType.Value
                            Case Data.Workspace.GALTAREXConnectionTypeEnum.CloudAPI
                                Select Case objDataFile.GALTAREXLoginType.Value
                                    Case Data.Workspace.GALTAREXLoginTypeEnum.GALTAREXContainerLogin
                                        ' The suggested login type's display text is taken from a
                                        ' new login-type object, so the message follows that
                                        ' type's own ToString.
                                        strErrorMessagePrefix = "Access was denied using the login type of '" & objDataFile.GALTAREXLoginType.ToString() & "'. " & System.Environment.NewLine & System.Environment.NewLine & "Try changing the Login Type to '" & New Data.Workspace.GALTAREXLoginType(Data.Workspace.GALTAREXLoginTypeEnum.MYOBUsernamePasswordLogin).ToString() & "' and enter the username and password used when opening your data file in MYOB." & System.Environment.NewLine & System.Environment.NewLine & "If neither Login Types work, you may need to increase the permissions on your MYOB user."
                                        intDialogHeight = 425

                                    Case Else
                                        strErrorMessagePrefix = "Access was denied using the login type of '" & objDataFile.GALTAREXLoginType.ToString() & "'. " & System.Environment.NewLine & System.Environment.NewLine & "Ensure you have correctly entered your username and password." & System.Environment.NewLine & System.Environment.NewLine & "If that doesn't work, try changing the Login Type to '" & New Data.Workspace.GALTAREXLoginType(Data.Workspace.GALTAREXLoginTypeEnum.GALTAREXContainerLogin).ToString() & "' and reselect your data file." & System.Environment.NewLine & System.Environment.NewLine & "If neither Login Types work, you may need to increase the permissions on your MYOB user."
                                        intDialogHeight = 425
                                End Select

                            Case Else
                                strErrorMessagePrefix = "Access was denied using the specified username and password." & System.Environment.NewLine & System.Environment.NewLine & "Ensure you have correctly entered your username and password." & System.Environment.NewLine & System.Environment.NewLine & "If you are sure they are entered correctly, you may need to increase the permissions on your MYOB user."
                                intDialogHeight = 425
                        End Select

                    Case Else
                        strErrorMessagePrefix = "The permissions of your MYOB user for the " & objDataFile.DataFileName & " data file may not be high enough to grant you access to specific sets of data. " & System.Environment.NewLine & System.Environment.NewLine & "You may need to increase the permissions on your MYOB user."
                        intDialogHeight = 325
                End Select

                ' The edit gate is True, but Setup and Check close the edit context gate, so in
                ' those modes this dialog offers no Button2.
                strHelpTopic = "HelpID:GALTAREX002"
                bolAllowEdit = True
                bolAllowRetry = False
                ' Test API is offered whenever the connection type reports it can be tested
                ' manually. Many cases below use the same rule.
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_Developer_Inactive
                strErrorMessagePrefix = "Access was denied to " & strProductName & "."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                strHelpTopic = "HelpID:GALTAREX021"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            ' The only GALTAREX case that sets the warning gate. In Setup or Check this shows
            ' Continue, which clears the serial number and retries. In other modes Edit Data File
            ' takes its place.
            Case SystemResultEnum.Invalid_GALTAREX_Different_Data_File
                strErrorMessagePrefix = "The data file serial number is different and indicates that this is a different data file." & System.Environment.NewLine & System.Environment.NewLine & "Ensure you select the correct data file."
                strHelpTopic = ""
                bolAllowEdit = True
                bolAllowRetry = False
                bolAllowTestAPI = False
                bolAllowWarning = True

            Case SystemResultEnum.Invalid_GALTAREX_Timeout
                ' This message uses the data file path where most other cases use the file name.
                strErrorMessagePrefix = "The " & objDataFile.DatafilePath & " data file timed out as it took too long to receive a response from MYOB."
                strHelpTopic = "HelpID:GALTAREX018"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_File_Not_Found
                strErrorMessagePrefix = "The " & objDataFile.DatafilePath & " data file could not be found within the library." & System.Environment.NewLine & System.Environment.NewLine & "This can occur sometimes when upgrading or rolling over your data file as the data used to identify your file can change."
                strHelpTopic = "HelpID:GALTAREX003"
                bolAllowEdit = True
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            ' Problems the user must correct in the file settings allow editing but not Retry or
            ' Test API.
            Case SystemResultEnum.Invalid_GALTAREX_File_Not_Specified
                strErrorMessagePrefix = "The " & strDataFileName & " data file path has not been specified."
                strHelpTopic = "HelpID:GALTAREX004"
                bolAllowEdit = True
                bolAllowRetry = False
                bolAllowTestAPI = False

            Case SystemResultEnum.Invalid_GALTAREX_File_Version
                strErrorMessagePrefix = "There is a conflict between the MYOB AccountRight API and your data file."
                strHelpTopic = "HelpID:GALTAREX005"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_My_MYOB_Login
                strErrorMessagePrefix = "You need to login to your MY MYOB account in order to access your data file in the cloud."
                strHelpTopic = "HelpID:GALTAREX006"
                bolAllowEdit = False
                bolAllowRetry = False
                bolAllowTestAPI = False

            Case SystemResultEnum.Invalid_GALTAREX_Server_Not_Specified
                strErrorMessagePrefix = "The server name has not been specified for the " & strDataFileName & " data file."
                strHelpTopic = "HelpID:GALTAREX007"
                bolAllowEdit = True
                bolAllowRetry = False
                bolAllowTestAPI = False

            ' A local API allows retry but not editing. A network API also allows editing, so the
            ' server settings can be changed. Any other connection type allows neither.
            Case SystemResultEnum.Invalid_GALTAREX_Server
                strErrorMessagePrefix = "The MYOB server cannot be found for the " & strDataFileName & " data file."
                strHelpTopic = "HelpID:GALTAREX020"

                Select Case objDataFile.GALTAREXConnectionType.Value
                    Case Data.Workspace.GALTAREXConnectionTypeEnum.LocalAPI
                        bolAllowEdit = False
                        bolAllowRetry = True
                        bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI
                    Case Data.Workspace.GALTAREXConnectionTypeEnum.NetworkAPI
                        bolAllowEdit = True
                        bolAllowRetry = True
                        bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI
                    Case Else
                        bolAllowEdit = False
                        bolAllowRetry = False
                        bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI
                End Select

            Case SystemResultEnum.Invalid_GALTAREX_API_Required_Local
                strErrorMessagePrefix = "The MYOB AccountRight API required to connect to your data file has not been installed."
                strHelpTopic = "HelpID:GALTAREX008"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            ' A cloud upgrade needs user action outside this program, so every gate is False and
            ' only Cancel, plus Help, is offered.
            Case SystemResultEnum.Invalid_GALTAREX_API_Required_Cloud
                strErrorMessagePrefix = "The MYOB AccountRight application has been upgraded in the cloud. You will need to upgrade your MYOB AccountRight Live software and your data file."
                strHelpTopic = "HelpID:GALTAREX009"
                bolAllowEdit = False
                bolAllowRetry = False
                bolAllowTestAPI = False

            Case SystemResultEnum.Invalid_GALTAREX_API_Exception
                strErrorMessagePrefix = "A runtime exception was raised in the MYOB AccountRight API. This may be a temporary issue."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " and provide the following details."
                strHelpTopic = "HelpID:GALTAREX019"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            ' These two cases add a suffix asking the user to pass the details that follow to the
            ' company. The endpoint and file details are appended after it below.
            Case SystemResultEnum.Invalid_GALTAREX_API_Server_Error
                strErrorMessagePrefix = "An HTTP Server Error (500) occured in the MYOB AccountRight API.  This may be a temporary issue."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " and provide the following details."
                strHelpTopic = "HelpID:GALTAREX016"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_Bad_Request
                strErrorMessagePrefix = "The request sent to the MYOB AcountRight API has been rejected as it was considered a badly formed request."
                strHelpTopic = "HelpID:GALTAREX010"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_App_Unauthorised
                strErrorMessagePrefix = "The connection used to connect to the MYOB AcountRight API has been rejected." & strProductName & "'s connection limits set by MYOB have been reached."
                strHelpTopic = "HelpID:GALTAREX011"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_App_Forbidden
                strErrorMessagePrefix = "The maximum number of connections for " & strProductName & " for MYOB AccountRight Live has been reached."
                strHelpTopic = "HelpID:GALTAREX012"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_Item_Not_Found
                strErrorMessagePrefix = "The item requested from the MYOB AccountRight API could not be found."
                strHelpTopic = "HelpID:GALTAREX013"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_Item_Conflict
                strErrorMessagePrefix = "The item requested from the MYOB AccountRight API has been updated by another user."
                strHelpTopic = "HelpID:GALTAREX014"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_Item_Removed
                strErrorMessagePrefix = "The item requested from the MYOB AccountRight API has been removed."
                strHelpTopic = "HelpID:GALTAREX015"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            Case SystemResultEnum.Invalid_GALTAREX_TLS
                strErrorMessagePrefix = "The security protocol used to connect to MYOB AccountRight Live is no longer supported as MYOB AccountRight Live now require TLS 1.1 or TLS 1.2."
                strHelpTopic = "HelpID:GALTAREX023"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

            ' Unparsable data is not retried and cannot be tested from here.
            Case SystemResultEnum.Invalid_GALTAREX_XML
                strErrorMessagePrefix = "The data received from the MYOB AccountRight Live API was badly formed and could not be parsed. "
                strHelpTopic = "HelpID:GALTAREX022"
                bolAllowEdit = False
                bolAllowRetry = False
                bolAllowTestAPI = False

            ' A user cancellation still yields a prefix, so a dialog showing only Cancel appears
            ' unless the run is silent.
            Case SystemResultEnum.Invalid_GALTAREX_Cancelled
                strErrorMessagePrefix = "Cancelled by user."
                strHelpTopic = ""
                bolAllowEdit = False
                bolAllowRetry = False
                bolAllowTestAPI = False

            Case SystemResultEnum.Success
                ' Ignore

            Case Else
                ' Unknown results show the endpoint error text as the suffix, followed by the
                ' endpoint and file details added below.
                strErrorMessagePrefix = "An unknown error occurred connecting to your MYOB data file."
                strErrorMessageSuffix = strEndpointErrorMessage
                strHelpTopic = "HelpID:GALTAREX000"
                bolAllowEdit = False
                bolAllowRetry = True
                bolAllowTestAPI = objDataFile.GALTAREXConnectionType.CanManuallyTestAPI

        End Select

        ' The endpoint and file details are added only when a message exists, so a Success result
        ' stays empty and produces no dialog.
        If strErrorMessagePrefix.Length > 0 Or strErrorMessageSuffix.Length > 0 Then

            If strEndpointURL.Length > 0 Then
                ' The check ignores case. Example: an endpoint without "?" gets "?api-version=v2"
                ' appended, one that already has a query string gets "&api-version=v2", and one
                ' that already names an api-version gets nothing. Only the displayed text changes;
                ' the stored URL does not.
                If Not strEndpointURL.ToLower.Contains("api-version=") Then
                    If strEndpointURL.Contains("?") Then
                        strQueryData = "&api-version=v2"
                    Else
                        strQueryData = "?api-version=v2"
                    End If
                Else
                    strQueryData = ""
                End If

                ' Adds a blank line only if text already exists, so the suffix never starts with
                ' empty lines.
                If strErrorMessageSuffix.Length > 0 Then
                    strErrorMessageSuffix = strErrorMessageSuffix & System.Environment.NewLine & System.Environment.NewLine
                End If
                strErrorMessageSuffix = strErrorMessageSuffix & "Endpoint URL: " & strEndpointURL & strQueryData
            End If

            ' File details are added only when the file has a GUID. Their lines are separated by
            ' single line breaks, while each block is separated by a blank line.
            If objDataFile.DataFileGUID.Length > 0 Then
                If strErrorMessageSuffix.Length > 0 Then
                    strErrorMessageSuffix = strErrorMessageSuffix & System.Environment.NewLine & System.Environment.NewLine
                End If
                strErrorMessageSuffix = strErrorMessageSuffix & "Data File Name: " & objDataFile.DataFileCompanyName & System.Environment.NewLine & "Data File GUID: " & objDataFile.DataFileGUID & System.Environment.NewLine & "Data File Version: " & objDataFile.DataFileVersionNumber & System.Environment.NewLine & "Data File Location: " & objDataFile.GALTAREXConnectionType.ToShortString()
                ' Only network connections add server and port lines, since other connection types
                ' have no server setting to show.
                If objDataFile.GALTAREXConnectionType.Value = Data.Workspace.GALTAREXConnectionTypeEnum.NetworkAPI Then
                    strErrorMessageSuffix = strErrorMessageSuffix & System.Environment.NewLine & "Data File Server: " & objDataFile.ServerName & System.Environment.NewLine & "Data File Port Number: " & objDataFile.PortNumber
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builder for the Xero type. It sets the prefix, an optional suffix, the help topic and the
    ''' edit, retry and warning gates, then appends only the endpoint URL to the suffix when a
    ''' message exists.
    ''' </summary>
    Private Sub GetXeroErrorMessage(ByVal objDataFile As Data.Workspace.DataFile, ByVal intSystemResult As SystemResultEnum, ByVal strEndpointURL As String, ByVal strErrors As String, ByRef strErrorMessagePrefix As String,
                                    ByRef strErrorMessageSuffix As String, ByRef strHelpTopic As String, ByRef bolErrorAllowEdit As Boolean, ByRef bolErrorAllowRetry As Boolean, ByRef bolErrorAllowWarning As Boolean)

        ' A failing statement is skipped and execution continues, so the outputs keep whatever
        ' values they held at that point.
        On Error Resume Next

        ' Product and company names are read from the application singleton here rather than from
        ' the options captured when the dialog was constructed.
        Dim objInitialisationOptions As Data.Configuration.InitialisationOptions = Data.Configuration.ActiveAppSpace.Singleton.InitialisationOptions
        Dim strProductName As String = objInitialisationOptions.ProductName
        Dim strCompanyName As String = objInitialisationOptions.ProductCompanyName
        objInitialisationOptions = Nothing

        ' The help topic is not reset, but the caller passes it in empty and every case that
        ' produces text assigns it.
        strErrorMessagePrefix = ""
        strErrorMessageSuffix = ""
        bolErrorAllowEdit = False
        bolErrorAllowRetry = False
        bolErrorAllowWarning = False

        Select Case intSystemResult
            Case SystemResultEnum.Invalid_XERO_Cancelled
                strErrorMessagePrefix = "Cancelled by user."
                strHelpTopic = ""

            Case SystemResultEnum.Invalid_XERO_Consumer_Key_Unknown
                strErrorMessagePrefix = "Consumer key used is not configured in XERO or is badly entered."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                strHelpTopic = "HelpID:XERO001"
                bolErrorAllowRetry = True

            Case SystemResultEnum.Invalid_XERO_LimitExceeded_60PerMinute
                strErrorMessagePrefix = "XERO has rejected the function call as it has reached its maximum internal limit of calls per minute. We recommend you wait 5 minutes and try again."
                strHelpTopic = "HelpID:XERO011"
                bolErrorAllowRetry = True

            Case SystemResultEnum.Invalid_XERO_LimitExceeded_5000PerDay
                strErrorMessagePrefix = "XERO has rejected the function call as it has reached its maximum number of calls for a single day. We recommend you wait 1 or 2 days and try again."
                strHelpTopic = "HelpID:XERO012"
                bolErrorAllowRetry = True

            Case SystemResultEnum.Invalid_XERO_Permission_Denied
                ' A public or base private connection gets a message about the authorisation
                ' number and no editing. A partner connection must reselect the file, so editing
                ' is allowed. Any other connection type leaves the texts empty, and no dialog is
                ' shown.
                Select Case objDataFile.XeroConnectionType.Value
                    Case Data.Workspace.XeroConnectionTypeEnum.Public, Data.Workspace.XeroConnectionTypeEnum.BasePrivate
                        strErrorMessagePrefix = "Permission denied. Ensure you entered in the correct authorisation number and try again."
                        strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                        strHelpTopic = "HelpID:XERO002"
                        bolErrorAllowEdit = False

                    Case Data.Workspace.XeroConnectionTypeEnum.Partner
                        strErrorMessagePrefix = "Permission denied. You will need to re-select your data file."
                        strHelpTopic = "HelpID:XERO002"
                        bolErrorAllowEdit = True
                End Select


            ' No retry gate is set, so the user is directed to re-enter the authorisation number
            ' rather than retry.
            Case SystemResultEnum.Invalid_XERO_10a_Token_Rejected
                strErrorMessagePrefix = "The authorisation number is not valid. Ensure you enter it correctly and try again."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                strHelpTopic = "HelpID:XERO003"

            Case SystemResultEnum.Invalid_XERO_Token_Expired
                strErrorMessagePrefix = "The authorisation number has expired."
                strHelpTopic = "HelpID:XERO004"
                bolErrorAllowRetry = True

            Case SystemResultEnum.Invalid_XERO_10a_Nonce_Used
                strErrorMessagePrefix = "The Nonce Used has already been used."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                strHelpTopic = "HelpID:XERO005"
                bolErrorAllowRetry = True

            Case SystemResultEnum.Invalid_XERO_Timeout
                strErrorMessagePrefix = strProductName & " timed out as it took too long to receive a response from Xero."
                strHelpTopic = "HelpID:XERO016"
                bolErrorAllowRetry = True

            Case SystemResultEnum.Invalid_XERO_10a_Timestamp_Refused
                strErrorMessagePrefix = "The timestamp used to sign the request is invalid. Please ensure that your computer clock is set correctly for your timezone."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                strHelpTopic = "HelpID:XERO006"
                bolErrorAllowRetry = True

            Case SystemResultEnum.Invalid_XERO_10a_Signature_Method_Rejected
                strErrorMessagePrefix = "The signature method has been rejected."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                strHelpTopic = "HelpID:XERO007"
                bolErrorAllowRetry = True

            ' These two server-contact failures have no help topic and no retry gate, so the
            ' dialog offers only Cancel.
            Case SystemResultEnum.Invalid_XERO_20_InitialiseAccessCode
                strErrorMessagePrefix = strProductName & " could not contact the " & strCompanyName & " server to initialise the connection to Xero."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                strHelpTopic = ""
                bolErrorAllowRetry = False

            Case SystemResultEnum.Invalid_XERO_20_PickupAccessCode
                strErrorMessagePrefix = strProductName & " could not retrieve the access code from the " & strCompanyName & " server."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                strHelpTopic = ""
                bolErrorAllowRetry = False

            Case SystemResultEnum.Invalid_XERO_10a_Signature_Invalid
                strErrorMessagePrefix = "The signature is invalid."
                strErrorMessageSuffix = "If this problem persists, please contact " & strCompanyName & " for more information."
                strHelpTopic = "HelpID:XERO008"
                bolErrorAllowRetry = True

            Case SystemResultEnum.Invalid_XERO_TLS
                strErrorMessagePrefix = "The security protocol used to connect to XERO is no longer supported as XERO now require TLS 1.2."
                strHelpTopic = "HelpID:XERO009"

            Case SystemResultEnum.Invalid_XERO_No_Tracking_Categories
                strErrorMessagePrefix = "No tracking categories exists in XERO."
                strHelpTopic = "HelpID:XERO010"

            Case SystemResultEnum.Invalid_XERO_XML
                strErrorMessagePrefix = "The data received from XERO was badly formed and could not be parsed."
                strHelpTopic = "HelpID:XERO013"

            Case SystemResultEnum.Invalid_XERO_ConnectionAbnormallyTerminated
                strErrorMessagePrefix = "The connection to the XERO server was terminated abnormally. The XERO website may be down."
                strHelpTopic = "HelpID:XERO014"
                bolErrorAllowRetry = True

            ' Edit and warning are both set, so Setup or Check shows Continue, which clears the
            ' serial number and retries, while other modes show Edit Data File.
            Case SystemResultEnum.Invalid_XERO_DifferentDataFile
                strErrorMessagePrefix = "The data file authorised is a different datafile." & System.Environment.NewLine & System.Environment.NewLine & "Ensure you authorise the correct file and try again."
                strHelpTopic = ""
                bolErrorAllowEdit = True
                bolErrorAllowWarning = True

            Case SystemResultEnum.Invalid_XERO_Runtime_Exception
                strErrorMessagePrefix = "A runtime exception was raised in the Xero API. This may be a temporary issue."
                strErrorMessageSuffix = "If the problem persists, please contact " & strCompanyName & " and provide the following details."
                strHelpTopic = "HelpID:XERO015"
                bolErrorAllowRetry = True

            Case SystemResultEnum.Success
                ' Ignore

            Case Else
                ' The fallback shows the raw error text and allows retry.
                strErrorMessagePrefix = "Could not connect to XERO data file."
                strErrorMessageSuffix = strErrors
                strHelpTopic = "HelpID:XERO000"
                bolErrorAllowRetry = True
        End Select

        ' Unlike GALTAREX, only the endpoint URL is appended, with no data file details.
        If strErrorMessagePrefix.Length > 0 Or strErrorMessageSuffix.Length > 0 Then
            If strEndpointURL.Length > 0 Then
                If strErrorMessageSuffix.Length > 0 Then
                    strErrorMessageSuffix = strErrorMessageSuffix & System.Environment.NewLine & System.Environment.NewLine
                End If
                strErrorMessageSuffix = strErrorMessageSuffix & "Endpoint URL: " & strEndpointURL
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builder for the Quickbooks type. Every result, listed or not, produces a prefix. It never
    ''' sets a help topic or the retry or warning gates, so these dialogs offer at most Edit Data
    ''' File and Cancel.
    ''' </summary>
    Private Sub GetQuickbooksErrorMessage(ByVal objDataFile As Data.Workspace.DataFile, ByVal intSystemResult As SystemResultEnum, ByVal strEndpointURL As String, ByVal strErrors As String, ByRef strErrorMessagePrefix As String,
                                          ByRef strErrorMessageSuffix As String, ByRef strHelpTopic As String, ByRef bolErrorAllowEdit As Boolean, ByRef bolErrorAllowRetry As Boolean, _
                                          ByRef bolErrorAllowWarning As Boolean)

        ' A failing statement is skipped and execution continues, so a failure while reading the
        ' product or company name leaves those names as they were, and the messages below are
        ' still assigned.
        On Error Resume Next

        ' Names are read from the singleton, as in the Xero builder.
        Dim objInitialisationOptions As Data.Configuration.InitialisationOptions = Data.Configuration.ActiveAppSpace.Singleton.InitialisationOptions
        Dim strProductName As String = objInitialisationOptions.ProductName
        Dim strCompanyName As String = objInitialisationOptions.ProductCompanyName
        objInitialisationOptions = Nothing

        strErrorMessagePrefix = ""
        strErrorMessageSuffix = ""
        bolErrorAllowEdit = False
        bolErrorAllowRetry = False
        bolErrorAllowWarning = False

        Select Case intSystemResult
            Case SystemResultEnum.Invalid_QBXML_Cant_Begin_Session
                strErrorMessagePrefix = strProductName & " cannot communicate with your Quickbooks data file. If this problem persists, please contact " & strCompanyName & " for more information. "

            ' The only Quickbooks case that allows editing. A blank path is something the user can
            ' correct in the file settings.
            Case SystemResultEnum.Invalid_Quickbooks_Data_File_Path_Blank
                strErrorMessagePrefix = "The data file path has not been specified."
                bolErrorAllowEdit = True

            Case SystemResultEnum.Invalid_Quickbooks_Data_File_Path_Missing
                ' A missing file shows the recorded path but does not offer editing.
                strErrorMessagePrefix = "The data file could not be found at '" & objDataFile.DatafilePath & "'."

            Case SystemResultEnum.Invalid_QBXML_Cant_Open_Connection
                strErrorMessagePrefix = strProductName & " cannot communicate with Quickbooks. If this problem persists, please contact " & strCompanyName & " for more information. "

            Case SystemResultEnum.Invalid_QBXML_Not_Administrator
                strErrorMessagePrefix = "Only your Quickbooks Administrator can grant access to this data file. Please have your Quickbooks Administrator log on to this data file in Quickbooks and try again."

            Case SystemResultEnum.Invalid_QBXML_Not_Allowed
                strErrorMessagePrefix = strProductName & " does not have access to this Quickbooks data file. The first time that " & strProductName & " connects to your data file, it must be opened and you must be logged with the Administrator account." & System.Environment.NewLine & System.Environment.NewLine & "Please contact your Quickbooks Administrator or " & strCompanyName & " for more information. "

            Case SystemResultEnum.Invalid_QBXML_Not_Installed
                strErrorMessagePrefix = "The required QBXML engine installed by Quickbooks is not available or not installed correctly. Please install Quickbooks or contact " & strCompanyName & " for more information. "

            Case SystemResultEnum.Invalid_QBXML_Not_Ready
                strErrorMessagePrefix = strProductName & " cannot communicate with your Quickbooks data file at the moment. Please close all dialogs in Quickbooks and try again."

            Case SystemResultEnum.Invalid_QBXML_Not_Running
                strErrorMessagePrefix = strProductName & " cannot find Quickbooks running on your machine. Please start Quickbooks and open your data file manually or contact " & strCompanyName & " for more information. "

            Case SystemResultEnum.Invalid_QBXML_Open_From_Other_Location
                strErrorMessagePrefix = "A data file with the same name but with a different location is currently opened in Quickbooks. Please close the Quickbooks data file and try again or ensure the location of the data file in the Manage Data Files dialogue is correct."

            Case Else
                ' Any code not listed gets this generic prefix with no suffix, because the raw
                ' error text is not used by this builder.
                strErrorMessagePrefix = "Could not connect to Quickbooks data file."
        End Select

    End Sub

    ''' <summary>
    ''' Builder for the Sample and Custom types. It always sets a prefix and leaves every gate
    ''' False, so a non-silent run always shows a dialog with only Cancel.
    ''' </summary>
    Private Sub GetCustomSampleErrorMessage(ByVal objDataFile As Data.Workspace.DataFile, ByVal intSystemResult As SystemResultEnum, _
                                                    ByVal strEndpointURL As String, ByVal strErrors As String, ByRef strErrorMessagePrefix As String, _
                                                    ByRef strErrorMessageSuffix As String, ByRef strHelpTopic As String, ByRef bolErrorAllowEdit As Boolean, ByRef bolErrorAllowRetry As Boolean, ByRef bolErrorAllowWarning As Boolean)

        ' The help topic is not assigned here, so it stays empty as the caller passed it, and Help
        ' never appears.
        strErrorMessagePrefix = ""
        strErrorMessageSuffix = ""
        bolErrorAllowEdit = False
        bolErrorAllowRetry = False
        bolErrorAllowWarning = False

        Select Case intSystemResult

            Case SystemResultEnum.Invalid_CustomSample_NotSelected
                strErrorMessagePrefix = "Data file not specified."

            Case SystemResultEnum.Invalid_CustomSample_Missing
                strErrorMessagePrefix = "Data file is missing."

            ' Every other result, with no exception made for any code, falls back to this generic
            ' prefix.
            Case Else
                strErrorMessagePrefix = "Could not connect to data file."
        End Select

    End Sub

End Class
