' Fills the data file form's connection fields from stored values and shows, hides, enables or
' disables them to match the selected data file type and the connection or login type chosen for
' it. Each Populate method takes one stored value and checks the current selections through
' GetSelectedDataFileType and the per-product GetSelected methods. It then writes the value,
' blanked or defaulted where the field does not apply, into every control that shares it, and sets
' Enabled and Visible. Every Populate method except PopulateTestMYOXAPI sets m_bolLoading True
' while it runs and restores the earlier value at the end. Some methods read state that others
' set, such as chkEXOUseTrustedConnection or the GALTAREX login type, so the order of calls
' changes the result. The two Cache methods only copy token strings into fields.
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Partial Public Class FormDataFile
    Inherits Form

#Region "Population of fields when changed"

    ''' <summary>
    ''' Shows the DSN box only when the MYOB connection type is DSN, and it checks only that
    ''' connection type, not the data file type. For any other connection type the box is emptied as
    ''' well as hidden.
    ''' </summary>
    Private Sub PopulateDSN(strDSN As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        ' The previous flag is kept and written back at the end instead of being set to False. A
        ' populate call made while another one is running therefore leaves the flag True for the
        ' caller. No Try/Finally surrounds the body, so an exception before the last line leaves
        ' m_bolLoading True.
        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedMYOBConnectionType.Value
            Case MYOBConnectionTypeEnum.DSN
                bolEnabled = True
                bolVisible = True
            Case Else
                strDSN = ""
                bolEnabled = False
                bolVisible = False
        End Select

        ' The text is written even when the box is hidden, so a hidden DSN box holds "" rather
        ' than a stale value.
        txtMYOBDSN.Text = strDSN
        lblMYOBDSN.Enabled = bolEnabled
        txtMYOBDSN.Enabled = bolEnabled
        lblMYOBDSN.Visible = bolVisible
        txtMYOBDSN.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' One path value feeds the MYOB, GALTAREX, Mac and QuickBooks path boxes and the sample or custom
    ''' list. The selected data file type decides whether these fields are enabled and visible.
    ''' </summary>
    Private Sub PopulateDatafilePath(strPath As String)
        Dim strFile As String
        Dim strFolder As String
        Dim strFiles As String()
        Dim strFolders As String()
        Dim strSampleDatafilePath As String
        Dim strCustomDatafilePath As String
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        ' Both arrays start empty so the two fill loops below do nothing for every type except the
        ' sample and custom data file types, which leaves the combo cleared and without a
        ' selection.
        strFiles = {}
        strFolders = {}

        ' MYOB AO and Premier use the path only over ODBC. GALTAREX desktop and Mac always use it,
        ' and QuickBooks uses it for every connection type except QuickbooksOnline.
        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOBAO, DataFileTypeEnum.MYOBPREMIER
                Select Case GetSelectedMYOBConnectionType.Value
                    Case MYOBConnectionTypeEnum.ODBC
                        bolEnabled = True
                        bolVisible = True
                    Case Else
                        strPath = ""
                        bolEnabled = False
                        bolVisible = False
                End Select
            Case DataFileTypeEnum.MYOXDESKTOP
                bolEnabled = True
                bolVisible = True
            Case DataFileTypeEnum.MYOBMAC
                bolEnabled = True
                bolVisible = True
            Case DataFileTypeEnum.QUICKBOOKS
                Select Case GetSelectedQuickbooksConnectionType.Value
                    Case QuickbooksConnectionTypeEnum.QuickbooksOnline
                        bolEnabled = False
                        bolVisible = False
                    Case Else
                        bolEnabled = True
                        bolVisible = True
                End Select

            Case DataFileTypeEnum.SAMPLEDATAFILE
                lblCustomSampleDatafilePath.Text = "Sample Data File"
                strFiles = AppSpaceFileSystem.GetDataFiles_Samples()
                bolEnabled = True
                bolVisible = True

            Case DataFileTypeEnum.CUSTOMDATAFILE
                lblCustomSampleDatafilePath.Text = "Custom Data File"
                strFolders = AppSpaceFileSystem.GetDataFiles_Custom()
                bolEnabled = True
                bolVisible = True

            ' Unknown types blank the path and disable the fields but leave them visible
            ' (bolVisible True), unlike the hidden branches above.
            Case Else
                strPath = ""
                bolEnabled = False
                bolVisible = True
        End Select

        'Clear the combo box
        cboCustomSampleDatafilePath.Items.Clear()

        ' Fill up the combobox with the files names. 
        For Each strSampleDatafilePath In strFiles
            ' Empty entries are skipped. The name is matched against strPath ignoring case, so for
            ' example a saved path "demo" selects the listed name "Demo". If two names match, the
            ' later one stays selected.
            If strSampleDatafilePath.Length > 0 Then
                strFile = FileSystemWrapper.GetFileNoExtension(strSampleDatafilePath)
                cboCustomSampleDatafilePath.Items.Add(strFile)
                If String.Compare(strFile, strPath, True) = 0 Then
                    cboCustomSampleDatafilePath.SelectedItem = strFile
                End If
            End If
        Next
        ' Same as the sample loop, but each entry is reduced with GetFolderName. Only one of the
        ' two arrays is non-empty in any single call, so the combo never mixes files and folders.
        For Each strCustomDatafilePath In strFolders
            If strCustomDatafilePath.Length > 0 Then
                strFolder = FileSystemWrapper.GetFolderName(strCustomDatafilePath)
                cboCustomSampleDatafilePath.Items.Add(strFolder)
                If String.Compare(strFolder, strPath, True) = 0 Then
                    cboCustomSampleDatafilePath.SelectedItem = strFolder
                End If
            End If
        Next
        ' Falls back to the first entry when nothing matched. For example, a saved path "Old" with
        ' entries "A" and "B" selects "A", while the text boxes below still receive "Old".
        If (cboCustomSampleDatafilePath.SelectedItem Is Nothing) AndAlso (cboCustomSampleDatafilePath.Items.Count > 0) Then
            cboCustomSampleDatafilePath.SelectedIndex = 0
        End If

        ' The same path string goes to all four product text boxes whatever the type, so switching
        ' type later shows the shared value in the newly visible box.
        txtMYOBDatafilePath.Text = strPath
        txtGALTAREXDatafilePath.Text = strPath
        txtMACDatafilePath.Text = strPath

        txtQuickbooksDataFilePath.Text = strPath

        ' One Enabled and one Visible value govern every product's path controls. The
        ' sample/custom label and combo get only Enabled here, and their Visible is left as it
        ' was.
        lblMYOBDatafilePath.Enabled = bolEnabled
        txtMYOBDatafilePath.Enabled = bolEnabled

        lblMACDatafilePath.Enabled = bolEnabled
        txtMACDatafilePath.Enabled = bolEnabled

        lblGALTAREXDatafilePath.Enabled = bolEnabled
        txtGALTAREXDatafilePath.Enabled = bolEnabled

        lblQuickbooksDataFilePath.Enabled = bolEnabled
        txtQuickbooksDataFilePath.Enabled = bolEnabled

        lblCustomSampleDatafilePath.Enabled = bolEnabled
        cboCustomSampleDatafilePath.Enabled = bolEnabled

        cmdBrowseMYOBDatafilePath.Enabled = bolEnabled
        cmdBrowseMACDatafilePath.Enabled = bolEnabled
        cmdBrowseGALTAREXDatafilePath.Enabled = bolEnabled
        cmdBrowseQuickbooksDataFilePath.Enabled = bolEnabled

        lblMYOBDatafilePath.Visible = bolVisible
        txtMYOBDatafilePath.Visible = bolVisible

        lblMACDatafilePath.Visible = bolVisible
        txtMACDatafilePath.Visible = bolVisible

        lblGALTAREXDatafilePath.Visible = bolVisible
        txtGALTAREXDatafilePath.Visible = bolVisible

        lblQuickbooksDataFilePath.Visible = bolVisible
        txtQuickbooksDataFilePath.Visible = bolVisible

        cmdBrowseMYOBDatafilePath.Visible = bolVisible
        cmdBrowseMACDatafilePath.Visible = bolVisible
        cmdBrowseGALTAREXDatafilePath.Visible = bolVisible
        cmdBrowseQuickbooksDataFilePath.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' GALTAREX desktop shows the server box for LOCALIIS and INTERCOMPANY. LOCALIIS forces
    ''' "localhost" and locks the box, while INTERCOMPANY keeps the stored name editable. EXO server
    ''' always uses the stored name, and every other type blanks and hides the box.
    ''' </summary>
    Private Sub PopulateServerName(strServerName As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOXDESKTOP
                Select Case GetSelectedGALTAREXConnectionType.Value
                    Case GALTAREXConnectionTypeEnum.LOCALIIS
                        strServerName = "localhost"
                        bolEnabled = False
                        bolVisible = True
                    Case GALTAREXConnectionTypeEnum.INTERCOMPANY
                        bolEnabled = True
                        bolVisible = True
                    Case Else
                        strServerName = ""
                        bolEnabled = False
                        bolVisible = False
                End Select
            Case DataFileTypeEnum.EXOSERVER
                bolEnabled = True
                bolVisible = True

            Case Else
                strServerName = ""
                bolEnabled = False
                bolVisible = False
        End Select

        ' The EXO and GALTAREX server boxes always receive the same value and the same enabled and
        ' visible state.
        txtEXOServerName.Text = strServerName
        txtGALTAREXServerName.Text = strServerName

        lblEXOServerName.Enabled = bolEnabled
        txtEXOServerName.Enabled = bolEnabled

        lblEXOServerName.Visible = bolVisible
        txtEXOServerName.Visible = bolVisible

        lblGALTAREXServerName.Enabled = bolEnabled
        txtGALTAREXServerName.Enabled = bolEnabled

        lblGALTAREXServerName.Visible = bolVisible
        txtGALTAREXServerName.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Writes the GALTAREX port box, and only its Visible state is changed here, never Enabled. The
    ''' default of 8080 replaces 0 before the connection type is checked, so a hidden box is cleared
    ''' again by the Case Else branch.
    ''' </summary>
    Private Sub PopulatePortNumber(intPortNumber As Integer)
        Dim bolOldLoading As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOXDESKTOP
                ' Port 0 means unset. GALTAREX desktop falls back to 8080, and 0 is shown as an empty
                ' box. For example, a saved 0 with LOCALIIS shows "8080", while the same 0 with
                ' ONLINE shows "".
                If intPortNumber = 0 Then
                    intPortNumber = 8080
                End If
                Select Case GetSelectedGALTAREXConnectionType.Value
                    Case GALTAREXConnectionTypeEnum.LOCALIIS, GALTAREXConnectionTypeEnum.INTERCOMPANY
                        bolVisible = True
                    Case Else
                        intPortNumber = 0
                        bolVisible = False
                End Select
            Case Else
                intPortNumber = 0
                bolVisible = False
        End Select

        ' A port of 0 is never shown as "0". It becomes an empty box, whether it came in as 0 or
        ' was zeroed above.
        If (intPortNumber <> 0) Then
            txtGALTAREXPortNumber.Text = intPortNumber.ToString()
        Else
            txtGALTAREXPortNumber.Text = ""
        End If
        lblGALTAREXPortNumber.Visible = bolVisible
        txtGALTAREXPortNumber.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Only EXO server keeps the database name, and every other type blanks it. Only Enabled is
    ''' set, so the name box and label keep whatever visibility they already had.
    ''' </summary>
    Private Sub PopulateDatabaseName(strDatabaseName As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.EXOSERVER
                bolEnabled = True
            Case Else
                strDatabaseName = ""
                bolEnabled = False
        End Select

        txtEXODatabaseName.Text = strDatabaseName

        lblEXODatabaseName.Enabled = bolEnabled
        txtEXODatabaseName.Enabled = bolEnabled

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Sets chkEXOUseTrustedConnection, which PopulateUserName and PopulatePassword read directly.
    ''' It needs to run before them when the stored value changes, or they size up the old check
    ''' state.
    ''' </summary>
    Private Sub PopulateUseTrustedConnection(bolUseTrustedConnection As Boolean)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.EXOSERVER
                bolEnabled = True
            Case Else
                bolUseTrustedConnection = False
                bolEnabled = False
        End Select

        ' Outside EXO server the box is forced unchecked before being disabled, so a stale True
        ' never carries over to another type.
        chkEXOUseTrustedConnection.Checked = bolUseTrustedConnection

        chkEXOUseTrustedConnection.Enabled = bolEnabled

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Writes one user name into the MYOB, GALTAREX and EXO boxes, with defaults chosen by data
    ''' file type. The final Not bolEnabled check below decides whether the value survives.
    ''' </summary>
    Private Sub PopulateUserName(strUserName As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOBAO, DataFileTypeEnum.MYOBPREMIER
                Select Case GetSelectedMYOBConnectionType.Value
                    Case MYOBConnectionTypeEnum.ODBC
                        bolEnabled = True
                        bolVisible = True
                    Case Else
                        strUserName = ""
                        bolEnabled = False
                        bolVisible = False
                End Select
                ' The "Administrator" default is applied after the inner Select, so it fills in a
                ' name blanked by the non-ODBC branch too. Traced for MYOB AO with a DSN
                ' connection: "" becomes "Administrator", bolEnabled is False, and the check below
                ' turns it back into "".
                If (strUserName.Length = 0) Then
                    strUserName = "Administrator"
                End If
            Case DataFileTypeEnum.EXOSERVER
                ' For EXO, a checked trusted connection box blanks the name and disables the box
                ' but keeps it visible. An unchecked box keeps the stored name, empty or not, and
                ' makes it editable.
                If Not chkEXOUseTrustedConnection.Checked Then
                    If (strUserName.Length = 0) Then
                        strUserName = ""
                    End If
                    bolEnabled = True
                    bolVisible = True
                Else
                    strUserName = ""
                    bolEnabled = False
                    bolVisible = True
                End If
            Case DataFileTypeEnum.MYOXDESKTOP
                ' Depends on the login type chosen in PopulateGALTAREXLoginType. Connection types
                ' other than ONLINE force UserNameAndPassword there, so they always get an
                ' editable user name that defaults to "Administrator".
                Select Case GetSelectedGALTAREXLoginType.Value
                    Case GALTAREXLoginTypeEnum.NoPassword
                        bolEnabled = False
                        bolVisible = False
                        strUserName = ""
                    Case Else
                        bolEnabled = True
                        bolVisible = True
                        If (strUserName.Length = 0) Then
                            strUserName = "Administrator"
                        End If
                End Select
            Case Else
                strUserName = ""
                bolEnabled = False
                bolVisible = False
        End Select

        ' This is the single rule that clears the value: any field left disabled by the branches
        ' above is written as "". Disabled boxes therefore never carry a name, whatever the stored
        ' value was.
        If Not bolEnabled Then
            strUserName = ""
        End If

        ' All three product boxes always receive the same text and the same Enabled and Visible
        ' state, so only the boxes for the selected type are meaningful.
        txtMYOBUserName.Text = strUserName
        txtGALTAREXUserName.Text = strUserName
        txtEXOUserName.Text = strUserName

        lblMYOBUserName.Enabled = bolEnabled
        txtMYOBUserName.Enabled = bolEnabled
        lblGALTAREXUserName.Enabled = bolEnabled
        txtGALTAREXUserName.Enabled = bolEnabled
        lblEXOUserName.Enabled = bolEnabled
        txtEXOUserName.Enabled = bolEnabled

        lblMYOBUserName.Visible = bolVisible
        txtMYOBUserName.Visible = bolVisible
        lblGALTAREXUserName.Visible = bolVisible
        txtGALTAREXUserName.Visible = bolVisible
        lblEXOUserName.Visible = bolVisible
        txtEXOUserName.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Follows the same branches as PopulateUserName, with no default value: MYOB AO and Premier
    ''' use it over ODBC only, GALTAREX depends on the login type, and EXO depends on the trusted
    ''' connection check box.
    ''' </summary>
    Private Sub PopulatePassword(strPassword As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOBAO, DataFileTypeEnum.MYOBPREMIER
                Select Case GetSelectedMYOBConnectionType.Value
                    Case MYOBConnectionTypeEnum.ODBC
                        bolEnabled = True
                        bolVisible = True
                    Case Else
                        strPassword = ""
                        bolEnabled = False
                        bolVisible = False
                End Select
            Case DataFileTypeEnum.MYOXDESKTOP
                Select Case GetSelectedGALTAREXLoginType.Value
                    Case GALTAREXLoginTypeEnum.NoPassword
                        bolEnabled = False
                        bolVisible = False
                        strPassword = ""
                    Case Else
                        bolEnabled = True
                        bolVisible = True
                End Select
            Case DataFileTypeEnum.EXOSERVER
                If Not chkEXOUseTrustedConnection.Checked Then
                    bolEnabled = True
                    bolVisible = True
                Else
                    strPassword = ""
                    bolEnabled = False
                    bolVisible = True
                End If
            Case Else
                strPassword = ""
                bolEnabled = False
                bolVisible = False
        End Select

        ' As for the user name, a disabled password box is always written as "", so a password
        ' stored for a type that no longer uses it is not shown.
        If Not bolEnabled Then
            strPassword = ""
        End If

        txtMYOBPassword.Text = strPassword
        txtGALTAREXPassword.Text = strPassword
        txtEXOPassword.Text = strPassword

        lblMYOBPassword.Enabled = bolEnabled
        txtMYOBPassword.Enabled = bolEnabled
        lblGALTAREXPassword.Enabled = bolEnabled
        txtGALTAREXPassword.Enabled = bolEnabled
        lblEXOPassword.Enabled = bolEnabled
        txtEXOPassword.Enabled = bolEnabled

        lblMYOBPassword.Visible = bolVisible
        txtMYOBPassword.Visible = bolVisible
        lblGALTAREXPassword.Visible = bolVisible
        txtGALTAREXPassword.Visible = bolVisible
        lblEXOPassword.Visible = bolVisible
        txtEXOPassword.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Only MYOB AO or Premier over ODBC use a network protocol, and there an empty stored value
    ''' defaults to "TCPIP". Every other case writes "" and hides the combo.
    ''' </summary>
    Private Sub PopulateNetworkProtocol(strNetworkProtocol As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOBAO, DataFileTypeEnum.MYOBPREMIER
                Select Case GetSelectedMYOBConnectionType.Value
                    Case MYOBConnectionTypeEnum.ODBC
                        If strNetworkProtocol.Length = 0 Then
                            strNetworkProtocol = "TCPIP"
                        End If
                        bolEnabled = True
                        bolVisible = True
                    Case Else
                        strNetworkProtocol = ""
                        bolEnabled = False
                        bolVisible = False
                End Select
            Case Else
                strNetworkProtocol = ""
                bolEnabled = False
                bolVisible = False
        End Select

        ' The three choices are rebuilt on every call, and the value is then applied through Text
        ' rather than SelectedItem.
        cboMYOBNetworkProtocol.Items.Clear()
        cboMYOBNetworkProtocol.Items.Add("NONET")
        cboMYOBNetworkProtocol.Items.Add("TCPIP")
        cboMYOBNetworkProtocol.Items.Add("NETBIOS")
        cboMYOBNetworkProtocol.Text = strNetworkProtocol

        lblMYOBNetworkProtocol.Enabled = bolEnabled
        cboMYOBNetworkProtocol.Enabled = bolEnabled

        lblMYOBNetworkProtocol.Visible = bolVisible
        cboMYOBNetworkProtocol.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Visibility follows only the MYOB connection type, while the driver list follows the data
    ''' file type. Premier reads MYOBODBCDrivers and AO reads AcclivityODBCDrivers from
    ''' m_objMYOBODBCConfigurationFile, and any other type lists only "(Auto Detect)".
    ''' </summary>
    Private Sub PopulateMYOBODBCDriver(strODBCDriver As String)
        Dim strODBCDrivers As String()
        Dim strThisODBCDriver As String
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedMYOBConnectionType.Value
            Case MYOBConnectionTypeEnum.ODBC
                bolEnabled = True
                bolVisible = True
            Case Else
                bolEnabled = False
                bolVisible = False
        End Select

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOBPREMIER
                strODBCDrivers = m_objMYOBODBCConfigurationFile.MYOBODBCDrivers
            Case DataFileTypeEnum.MYOBAO
                strODBCDrivers = m_objMYOBODBCConfigurationFile.AcclivityODBCDrivers
            Case Else
                strODBCDrivers = {}
        End Select

        cboMYOBODBCDriver.Items.Clear()
        ' "(Auto Detect)" is always the first entry and stands in for an empty stored driver.
        ' Unlike most fields here, the value is not blanked when the combo is hidden.
        cboMYOBODBCDriver.Items.Add("(Auto Detect)")
        For Each strThisODBCDriver In strODBCDrivers
            If strThisODBCDriver.Length > 0 Then
                cboMYOBODBCDriver.Items.Add(strThisODBCDriver)
            End If
        Next

        If strODBCDriver.Length = 0 Then
            strODBCDriver = "(Auto Detect)"
        End If
        cboMYOBODBCDriver.Text = strODBCDriver

        lblMYOBODBCDriver.Enabled = bolEnabled
        cboMYOBODBCDriver.Enabled = bolEnabled

        lblMYOBODBCDriver.Visible = bolVisible
        cboMYOBODBCDriver.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Only fills the EXO driver combo with two fixed choices and applies the stored value, with
    ''' "SQL Server" when it is empty. Enabled and Visible are not touched at all.
    ''' </summary>
    Private Sub PopulateEXOODBCDriver(strODBCDriver As String)
        Dim bolOldLoading As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        'Populate the combo with the ODBC drivers
        cboEXOODBCDriver.Items.Clear()
        cboEXOODBCDriver.Items.Add("SQL Server")
        cboEXOODBCDriver.Items.Add("SQL Native Client")
        If strODBCDriver.Length = 0 Then
            strODBCDriver = "SQL Server"
        End If
        cboEXOODBCDriver.Text = strODBCDriver

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Rebuilds the list from MYOBConnectionType.ToArray() on each call and selects the passed
    ''' object among these new items. The selection therefore depends on how that type compares for
    ''' equality.
    ''' </summary>
    Private Sub PopulateMYOBConnectionType(objSelectedMYOBConnectionType As MYOBConnectionType)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOBAO, DataFileTypeEnum.MYOBPREMIER
                bolEnabled = True
                bolVisible = True
            Case Else
                bolEnabled = False
                bolVisible = False
        End Select

        cboMYOBConnectionType.Items.Clear()
        cboMYOBConnectionType.Items.AddRange(MYOBConnectionType.ToArray())
        cboMYOBConnectionType.SelectedItem = objSelectedMYOBConnectionType

        lblMYOBConnectionType.Enabled = bolEnabled
        cboMYOBConnectionType.Enabled = bolEnabled

        lblMYOBConnectionType.Visible = bolVisible
        cboMYOBConnectionType.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' The executable path is used only for MYOB AO or Premier over ODBC, and only when the licence
    ''' option UseWriteToMYOB is on. With ODBC but the option off, the stored path is kept in the
    ''' box while it is hidden and disabled, not blanked.
    ''' </summary>
    Private Sub PopulateMYOBExePath(ByVal strMYOBExePath As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOBAO, DataFileTypeEnum.MYOBPREMIER
                Select Case GetSelectedMYOBConnectionType.Value
                    Case MYOBConnectionTypeEnum.ODBC
                        bolEnabled = m_objLicensingOptions.UseWriteToMYOB
                        bolVisible = m_objLicensingOptions.UseWriteToMYOB
                    Case Else
                        strMYOBExePath = ""
                        bolEnabled = False
                        bolVisible = False
                End Select
            Case Else
                strMYOBExePath = ""
                bolEnabled = False
                bolVisible = False
        End Select

        txtMYOBExePath.Text = strMYOBExePath
        lblMYOBExePath.Enabled = bolEnabled
        txtMYOBExePath.Enabled = bolEnabled
        cmdBrowseMYOBExePath.Enabled = bolEnabled

        lblMYOBExePath.Visible = bolVisible
        txtMYOBExePath.Visible = bolVisible
        cmdBrowseMYOBExePath.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    Private Sub PopulateTestMYOXAPI()
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        ' Checks only the GALTAREX connection type, not the data file type, and leaves m_bolLoading
        ' untouched.
        Select Case GetSelectedGALTAREXConnectionType.Value
            Case GALTAREXConnectionTypeEnum.LOCALIIS, GALTAREXConnectionTypeEnum.INTERCOMPANY
                bolEnabled = True
                bolVisible = True
            Case Else
                bolEnabled = False
                bolVisible = False
        End Select

        cmdTestMYOXAPI.Enabled = bolEnabled
        cmdTestMYOXAPI.Visible = bolVisible
    End Sub

    ''' <summary>
    ''' Enabled and visible only for GALTAREX desktop. As with the other connection type combos, the
    ''' list is rebuilt from ToArray() and the passed object is selected among the new items.
    ''' </summary>
    Private Sub PopulateGALTAREXConnectionType(objSelectedGALTAREXConnectionType As GALTAREXConnectionType)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOXDESKTOP
                bolEnabled = True
                bolVisible = True
            Case Else
                bolEnabled = False
                bolVisible = False
        End Select

        cboGALTAREXConnectionType.Items.Clear()
        cboGALTAREXConnectionType.Items.AddRange(GALTAREXConnectionType.ToArray())
        cboGALTAREXConnectionType.SelectedItem = objSelectedGALTAREXConnectionType

        lblGALTAREXConnectionType.Enabled = bolEnabled
        cboGALTAREXConnectionType.Enabled = bolEnabled

        lblGALTAREXConnectionType.Visible = bolVisible
        cboGALTAREXConnectionType.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Only an ONLINE GALTAREX desktop connection offers a choice of login types, defaulting to
    ''' NoPassword when none is stored. Every other case replaces the stored value with a single
    ''' UserNameAndPassword entry and hides the combo.
    ''' </summary>
    Private Sub PopulateGALTAREXLoginType(objSelectedGALTAREXLoginType As GALTAREXLoginType)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean
        Dim objGALTAREXLoginTypes As GALTAREXLoginType()

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.MYOXDESKTOP
                Select Case GetSelectedGALTAREXConnectionType.Value
                    Case GALTAREXConnectionTypeEnum.ONLINE
                        objGALTAREXLoginTypes = GALTAREXLoginType.ToArray()
                        If objSelectedGALTAREXLoginType Is Nothing Then
                            objSelectedGALTAREXLoginType = New GALTAREXLoginType(GALTAREXLoginTypeEnum.NoPassword)
                        End If
                        bolEnabled = True
                        bolVisible = True
                    Case Else
                        objSelectedGALTAREXLoginType = New GALTAREXLoginType(GALTAREXLoginTypeEnum.UserNameAndPassword)
                        ' The forced login type object itself is the only list item, so selecting
                        ' it below always succeeds without relying on equality between instances.
                        objGALTAREXLoginTypes = {objSelectedGALTAREXLoginType}
                        bolEnabled = False
                        bolVisible = False
                End Select
            Case Else
                objSelectedGALTAREXLoginType = New GALTAREXLoginType(GALTAREXLoginTypeEnum.UserNameAndPassword)
                objGALTAREXLoginTypes = {objSelectedGALTAREXLoginType}
                bolEnabled = False
                bolVisible = False
        End Select

        cboGALTAREXLoginType.Items.Clear()
        cboGALTAREXLoginType.Items.AddRange(objGALTAREXLoginTypes)
        cboGALTAREXLoginType.SelectedItem = objSelectedGALTAREXLoginType

        lblGALTAREXLoginType.Enabled = bolEnabled
        cboGALTAREXLoginType.Enabled = bolEnabled

        lblGALTAREXLoginType.Visible = bolVisible
        cboGALTAREXLoginType.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Shown and enabled only for the QuickBooks data file type. The list is rebuilt from ToArray()
    ''' and the passed object is selected among the new items.
    ''' </summary>
    Private Sub PopulateQuickbooksConnectionType(objSelectedQuickbooksConnectionType As QuickbooksConnectionType)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.QUICKBOOKS
                bolEnabled = True
                bolVisible = True
            Case Else
                bolEnabled = False
                bolVisible = False
        End Select

        cboQuickbooksConnectionType.Items.Clear()
        cboQuickbooksConnectionType.Items.AddRange(QuickbooksConnectionType.ToArray())
        cboQuickbooksConnectionType.SelectedItem = objSelectedQuickbooksConnectionType

        lblQuickbooksConnectionType.Enabled = bolEnabled
        cboQuickbooksConnectionType.Enabled = bolEnabled

        lblQuickbooksConnectionType.Visible = bolVisible
        cboQuickbooksConnectionType.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Shown and enabled only for the Xero data file type. The Xero key, secret and private key
    ''' methods read the connection type set here, so it should be populated first.
    ''' </summary>
    Private Sub PopulateXeroConnectionType(objSelectedXeroConnectionType As XeroConnectionType)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedDataFileType.DataFileTypeID
            Case DataFileTypeEnum.XERO
                bolEnabled = True
                bolVisible = True
            Case Else
                bolEnabled = False
                bolVisible = False
        End Select

        cboXeroConnectionType.Items.Clear()
        cboXeroConnectionType.Items.AddRange(XeroConnectionType.ToArray())
        cboXeroConnectionType.SelectedItem = objSelectedXeroConnectionType

        lblXeroConnectionType.Enabled = bolEnabled
        cboXeroConnectionType.Enabled = bolEnabled

        lblXeroConnectionType.Visible = bolVisible
        cboXeroConnectionType.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Only XeroPrivate uses a consumer key. Otherwise the literal text "(Not Applicable)", not "",
    ''' is put in the hidden box, so code reading the box text sees that literal. The private
    ''' application setup button follows the same state.
    ''' </summary>
    Private Sub PopulateXeroConsumerKey(ByVal strConsumerKey As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedXeroConnectionType.Value
            Case XeroConnectionTypeEnum.XeroPrivate
                bolEnabled = True
                bolVisible = True
            Case Else
                strConsumerKey = "(Not Applicable)"
                bolEnabled = False
                bolVisible = False
        End Select

        txtXeroConsumerKey.Text = strConsumerKey

        lblXeroConsumerKey.Enabled = bolEnabled
        txtXeroConsumerKey.Enabled = bolEnabled
        cmdXeroSetupPrivateApplication.Enabled = bolEnabled

        lblXeroConsumerKey.Visible = bolVisible
        txtXeroConsumerKey.Visible = bolVisible
        cmdXeroSetupPrivateApplication.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Same rule as the consumer key: the stored secret is kept only for XeroPrivate, and the
    ''' hidden box is otherwise set to the literal "(Not Applicable)".
    ''' </summary>
    Private Sub PopulateXeroConsumerSecret(ByVal strConsumerSecret As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedXeroConnectionType.Value
            Case XeroConnectionTypeEnum.XeroPrivate
                bolEnabled = True
                bolVisible = True
            Case Else
                strConsumerSecret = "(Not Applicable)"
                bolEnabled = False
                bolVisible = False
        End Select

        txtXeroConsumerSecret.Text = strConsumerSecret

        lblXeroConsumerSecret.Enabled = bolEnabled
        txtXeroConsumerSecret.Enabled = bolEnabled

        lblXeroConsumerSecret.Visible = bolVisible
        txtXeroConsumerSecret.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Same rule for the private key and its browse button. Only XeroPrivate keeps the stored key,
    ''' and otherwise the literal "(Not Applicable)" is written.
    ''' </summary>
    Private Sub PopulateXeroRsaSha1PrivateKey(strPrivateKey As String)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        Select Case GetSelectedXeroConnectionType.Value
            Case XeroConnectionTypeEnum.XeroPrivate
                bolEnabled = True
                bolVisible = True
            Case Else
                strPrivateKey = "(Not Applicable)"
                bolEnabled = False
                bolVisible = False
        End Select

        txtXeroRsaSha1PrivateKey.Text = strPrivateKey

        lblXeroRsaSha1PrivateKey.Enabled = bolEnabled
        txtXeroRsaSha1PrivateKey.Enabled = bolEnabled
        cmdBrowseXeroPrivateKey.Enabled = bolEnabled

        lblXeroRsaSha1PrivateKey.Visible = bolVisible
        txtXeroRsaSha1PrivateKey.Visible = bolVisible
        cmdBrowseXeroPrivateKey.Visible = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Fills both tracking category combos. When m_objXeroTrackingCategories is loaded, each combo
    ''' lists a None entry followed by every category and stays enabled. Otherwise each combo holds
    ''' one read-only entry built from the stored category.
    ''' </summary>
    Private Sub PopulateXeroTrackingCategories(objXeroTrackingCategoryJobs As XeroTrackingCategory, objXeroTrackingCategoryCostCentres As XeroTrackingCategory)
        Dim bolOldLoading As Boolean
        Dim objNoneXeroTrackingCategory As XeroTrackingCategory
        Dim objXeroTrackingCategory As XeroTrackingCategory
        Dim bolEnabled As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        objNoneXeroTrackingCategory = XeroTrackingCategory.None()

        cboXeroTrackingCategoryJobs.Items.Clear()
        cboXeroTrackingCategoryCostCentres.Items.Clear()
        ' The one None instance heads both combos, and each category is selected when it Equals
        ' the stored one. Any combo left unselected falls back to index 0, which is that None
        ' entry.
        If (Not m_objXeroTrackingCategories Is Nothing) Then
            cboXeroTrackingCategoryJobs.Items.Add(objNoneXeroTrackingCategory)
            cboXeroTrackingCategoryCostCentres.Items.Add(objNoneXeroTrackingCategory)
            For Each objXeroTrackingCategory In m_objXeroTrackingCategories
                cboXeroTrackingCategoryJobs.Items.Add(objXeroTrackingCategory)
                cboXeroTrackingCategoryCostCentres.Items.Add(objXeroTrackingCategory)
                If objXeroTrackingCategory.Equals(objXeroTrackingCategoryJobs) Then
                    cboXeroTrackingCategoryJobs.SelectedItem = objXeroTrackingCategory
                End If
                If objXeroTrackingCategory.Equals(objXeroTrackingCategoryCostCentres) Then
                    cboXeroTrackingCategoryCostCentres.SelectedItem = objXeroTrackingCategory
                End If
            Next
            If (cboXeroTrackingCategoryJobs.Items.Count > 0) AndAlso (cboXeroTrackingCategoryJobs.SelectedIndex < 0) Then
                cboXeroTrackingCategoryJobs.SelectedIndex = 0
            End If
            If (cboXeroTrackingCategoryCostCentres.Items.Count > 0) AndAlso (cboXeroTrackingCategoryCostCentres.SelectedIndex < 0) Then
                cboXeroTrackingCategoryCostCentres.SelectedIndex = 0
            End If
            bolEnabled = True
        Else
            ' In this branch both parameters are dereferenced, so neither may be Nothing. A stored
            ' category with an empty ID or Name, for example ID "" with Name "Region", is shown as
            ' None instead. Clones go into the combos, so they never share an instance with the
            ' caller's objects.
            If (objXeroTrackingCategoryJobs.ID.Length > 0) And (objXeroTrackingCategoryJobs.Name.Length > 0) Then
                cboXeroTrackingCategoryJobs.Items.Add(objXeroTrackingCategoryJobs.Clone())
            Else
                cboXeroTrackingCategoryJobs.Items.Add(objNoneXeroTrackingCategory.Clone())
            End If
            cboXeroTrackingCategoryJobs.SelectedIndex = 0
            If (objXeroTrackingCategoryCostCentres.ID.Length > 0) And (objXeroTrackingCategoryCostCentres.Name.Length > 0) Then
                cboXeroTrackingCategoryCostCentres.Items.Add(objXeroTrackingCategoryCostCentres.Clone())
            Else
                cboXeroTrackingCategoryCostCentres.Items.Add(objNoneXeroTrackingCategory.Clone())
            End If
            cboXeroTrackingCategoryCostCentres.SelectedIndex = 0
            bolEnabled = False
        End If

        lblXeroTrackingCategoryJobs.Enabled = bolEnabled
        cboXeroTrackingCategoryJobs.Enabled = bolEnabled
        lblXeroTrackingCategoryCostCentres.Enabled = bolEnabled
        cboXeroTrackingCategoryCostCentres.Enabled = bolEnabled

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Stores both tokens whatever the GALTAREX connection type is.
    ''' </summary>
    Private Sub CacheGALTAREXAccessRefreshToken(ByVal strGALTAREXAccessToken As String, ByVal strGALTAREXRefreshToken As String)
        m_strGALTAREXAccessToken = strGALTAREXAccessToken
        m_strGALTAREXRefreshToken = strGALTAREXRefreshToken
    End Sub

    ''' <summary>
    ''' Keeps only the token parts that the selected Xero connection type uses. XeroPublic keeps the
    ''' access token and secret, XeroOAuth2 keeps the access and refresh tokens, and XeroPrivate
    ''' clears all three. Any other value leaves the fields as they were.
    ''' </summary>
    Private Sub CacheXeroPublicAccessTokenSecret(ByVal strXeroAccessToken As String, ByVal strXeroAccessTokenSecret As String, ByVal strXeroRefreshToken As String)
        Select Case GetSelectedXeroConnectionType.Value
            Case XeroConnectionTypeEnum.XeroPublic
                m_strXeroAccessToken = strXeroAccessToken
                m_strXeroAccessTokenSecret = strXeroAccessTokenSecret
                m_strXeroRefreshToken = ""
            Case XeroConnectionTypeEnum.XeroPrivate
                m_strXeroAccessToken = ""
                m_strXeroAccessTokenSecret = ""
                m_strXeroRefreshToken = ""
            Case XeroConnectionTypeEnum.XeroOAuth2
                m_strXeroAccessToken = strXeroAccessToken
                m_strXeroAccessTokenSecret = ""
                m_strXeroRefreshToken = strXeroRefreshToken
        End Select
    End Sub

    ''' <summary>
    ''' Once a data file is master, its check box is disabled, so the master state cannot be turned
    ''' off from this form. fraOptions is enabled only while both check boxes are enabled.
    ''' </summary>
    Private Sub PopulateMaster(bolMaster As Boolean)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = Not bolMaster

        chkMaster.Checked = bolMaster
        chkMaster.Enabled = bolEnabled

        ' This reads chkIsElimination.Enabled as it is now, and PopulateElimination computes the
        ' same expression. The later of the two calls decides fraOptions, so for example a master
        ' data file disables fraOptions whatever the licence options are.
        fraOptions.Enabled = chkMaster.Enabled AndAlso chkIsElimination.Enabled

        m_bolLoading = bolOldLoading
    End Sub

    ''' <summary>
    ''' Enabled and visible follow the licence option UseBudgetLinkFunctions. The stored Checked
    ''' value is still applied when the box is hidden, so it is kept rather than cleared.
    ''' </summary>
    Private Sub PopulateElimination(bolIsElimination As Boolean)
        Dim bolOldLoading As Boolean
        Dim bolEnabled As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = m_objLicensingOptions.UseBudgetLinkFunctions
        bolVisible = m_objLicensingOptions.UseBudgetLinkFunctions

        chkIsElimination.Checked = bolIsElimination
        chkIsElimination.Enabled = bolEnabled
        chkIsElimination.Visible = bolVisible

        fraOptions.Enabled = chkMaster.Enabled AndAlso chkIsElimination.Enabled

        m_bolLoading = bolOldLoading
    End Sub

#End Region

End Class
