Imports System.Reflection
Imports System.Threading
Imports MelbeTia.Core.ADO
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes

''' <summary>
''' The data file screens (024 FormDataFiles / FormDataFile) and their local connectors, run as the
''' screens run them: through Dialogs and the test-connection progress action, in a fresh install
''' layout with an active workspace. Each job runs in a domain of its own (see DialogTests.ProgressJobs).
''' </summary>
Public Class DataFileTests

    Public Class Jobs
        Inherits MarshalByRefObject

        Public Shared Function InNewDomain() As Jobs
            Dim objDomain As AppDomain = AppDomain.CreateDomain("DataFileJobs", Nothing, AppDomain.CurrentDomain.SetupInformation)
            Return CType(objDomain.CreateInstanceAndUnwrap(GetType(Jobs).Assembly.FullName, GetType(Jobs).FullName), Jobs)
        End Function

        ''' <summary>A fresh install layout with an active workspace; unixODBC reads the driver entries of stubs/odbc.</summary>
        Public Sub New()
            Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewAppSpace()
            ProcessesTests.AddActiveWorkspace(objAppSpace, "Budgets")
            Environment.SetEnvironmentVariable("ODBCSYSINI", Path.GetFullPath(InstallFolder() & "../stubs/odbc"))
        End Sub

        ''' <summary>A company file as its connector reads it: a file database (or, given a connection string, a server catalog) with a DataFileInformation row.</summary>
        Private Shared Sub NewCompanyFile(ByVal strPath As String, ByVal strCompanyName As String, Optional ByVal strConnection As String = Nothing)
            If strConnection Is Nothing Then
                Directory.CreateDirectory(Path.GetDirectoryName(strPath))
                strConnection = ConnectionStringWrapper.CreateAccess2003OLEDBConnectionString(strPath, "")
                Assert.True(ADOXCatalog.CreateDatabase(strConnection))
            End If
            Dim objConnection As New ADOConnection With {.ConnectionString = strConnection, .Mode = ADODB.ConnectModeEnum.adModeReadWrite}
            Assert.True(objConnection.OpenConnection())
            Assert.True(objConnection.RunStatement("CREATE TABLE DataFileInformation (CompanyName TEXT(100), SerialNumber TEXT(20), DataFileVersion TEXT(20), CurrentFinancialYear INT, LastMonthInFinancialYear INT)"))
            Assert.True(objConnection.RunStatement("INSERT INTO DataFileInformation VALUES ('" & strCompanyName & "', '612-345', '2023.1', 2024, 6)"))
            objConnection.CloseConnection()
        End Sub

        ''' <summary>Clicks a button by its name or, on a message box, by its text; asynchronously, as it may open a modal dialog.</summary>
        Private Shared Sub Click(ByVal objForm As Form, ByVal strButton As String)
            objForm.BeginInvoke(New Action(Sub() objForm.Controls.Find(strButton, True).Cast(Of Control).Concat(AllControls(objForm)).OfType(Of Button).First(Function(b) b.Name = strButton OrElse b.Text.Replace("&", "") = strButton).PerformClick()))
        End Sub

        Private Shared Function AllControls(ByVal objParent As Control) As IEnumerable(Of Control)
            Return objParent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
        End Function

        Private Shared Function Read(Of T)(ByVal objForm As Form, ByVal objRead As Func(Of T)) As T
            Return CType(objForm.Invoke(objRead), T)
        End Function

        ''' <summary>The text of the next dialog of that type, which is then answered with the button given.</summary>
        Friend Shared Function Answer(ByVal strFormType As String, ByVal strButton As String) As String
            Dim objForm As Form
            Try
                objForm = WaitForForm(strFormType, 15000)
            Catch ex As TimeoutException
                Throw New TimeoutException(String.Join(",", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType.Name & ":" & f.Visible & ":" & f.Text & ":" & String.Join(" ", AllControls(f).OfType(Of Label).Select(Function(l) l.Text)))))
            End Try
            Dim objMessage As FieldInfo = objForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim strText As String = Read(objForm, Function() objForm.Text & ": " & If(objMessage Is Nothing, String.Join(" ", AllControls(objForm).OfType(Of Label).Select(Function(l) l.Text)), CStr(objMessage.GetValue(objForm))))
            Click(objForm, strButton)
            Dim objWatch As Stopwatch = Stopwatch.StartNew
            Do While objForm.Visible AndAlso objWatch.ElapsedMilliseconds < 10000
                Thread.Sleep(50)
            Loop
            Return strText
        End Function

        Private Shared Sub WaitUntil(ByVal objForm As Form, ByVal objCondition As Func(Of Boolean))
            Dim objWatch As Stopwatch = Stopwatch.StartNew
            Do Until Read(objForm, objCondition)
                Assert.True(objWatch.ElapsedMilliseconds < 10000, "timed out")
                Thread.Sleep(50)
            Loop
        End Sub

        ''' <summary>Opens the add screen through objShow, with the sample type picked.</summary>
        Private Shared Function OpenSampleDataFile(ByVal objShow As Action) As Form
            Dim strSample As String = AppSpaceFileSystem.GetSystemFolder() & "Resources/Data Files/Samples/Sample Company.mdb"
            If Not File.Exists(strSample) Then NewCompanyFile(strSample, "Sample Company Pty Ltd")
            Dim frmFile As Form = OpenDataFile(objShow, DataFileTypeEnum.Sample)
            ' The sample combo's tab is in the form only while the sample type is picked.
            WaitUntil(frmFile, Function() frmFile.Controls.Find("cboCustomSampleDatafilePath", True).Any(Function(c) c.Text = "Sample Company"))
            Return frmFile
        End Function

        ''' <summary>Opens FormDataFile through objShow and picks the type, posted: a pick may answer with a message box first.</summary>
        Private Shared Function OpenDataFile(ByVal objShow As Action, ByVal intType As DataFileTypeEnum) As Form
            StartUiThread(objShow)
            Dim frmFile As Form = WaitForLoadedDataFileForm()
            frmFile.BeginInvoke(New Action(Sub()
                                               Dim cboType As ComboBox = FindControl(Of ComboBox)(frmFile, "cboDatafileType")
                                               cboType.SelectedItem = cboType.Items.Cast(Of DataFileType).First(Function(t) t.DataFileTypeID = intType)
                                           End Sub))
            Return frmFile
        End Function

        Private Shared Sub CloseAll()
            For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                If objForm.IsHandleCreated Then objForm.BeginInvoke(New Action(AddressOf objForm.Close))
            Next
        End Sub

        Private Shared Function ListText(ByVal lstFiles As ListView) As String
            Return String.Join(";", lstFiles.Items.Cast(Of ListViewItem).Select(Function(i) String.Join(",", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text))))
        End Function

        ''' <summary>FormDataFiles: a sample file added through FormDataFile and tested, then disabled (behind its licence check) and removed.</summary>
        Public Function SampleDataFileIsAddedTestedDisabledAndRemoved() As String()
            Dim colLog As New List(Of String)
            Try
                Dim frmFile As Form = OpenSampleDataFile(Sub() Dialogs.ShowManageDataFiles(False))
                OnForm(frmFile, Sub() FindControl(Of TextBox)(frmFile, "txtDataFileName").Text = "Sample")
                Click(frmFile, "cmdTest")
                colLog.Add(Answer("MessageBoxForm", "OK"))
                colLog.Add(Read(frmFile, Function() FindControl(Of TextBox)(frmFile, "txtCustomSampleCurrentFinancialYear").Text & " " & FindControl(Of TextBox)(frmFile, "txtCustomSampleLastMonthInFinancialYear").Text))
                Click(frmFile, "cmdOK")
                Dim frmFiles As Form = WaitForForm("FormDataFiles")
                Dim lstFiles As ListView = FindControl(Of ListView)(frmFiles, "lstDataFiles")
                WaitUntil(frmFiles, Function() lstFiles.Items.Count = 1)
                colLog.Add(Read(frmFiles, Function() ListText(lstFiles)))
                Dim objFile As DataFile = ActiveWorkspace.Singleton.DataFiles.Cast(Of DataFile).First
                colLog.Add(objFile.DataFileCompanyName & " " & objFile.DataFileVersionNumber)
                ' Switching a file on or off (a double-click) needs the advanced data file licence.
                frmFiles.BeginInvoke(New Action(Sub() GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lstFiles, {EventArgs.Empty})))
                colLog.Add(Answer("CustomDialogForm", "Cancel"))
                colLog.Add(Read(frmFiles, Function() ListText(lstFiles)))
                Click(frmFiles, "cmdRemove")
                colLog.Add(Answer("CustomDialogForm", "Remove"))
                WaitUntil(frmFiles, Function() lstFiles.Items.Count = 0)
                colLog.Add(ActiveWorkspace.Singleton.DataFiles.Count.ToString)
                ' Both screens open at least at their minimum size, though no size is stored yet.
                colLog.Add(Read(frmFiles, Function() (frmFile.Height >= frmFile.MinimumSize.Height AndAlso frmFiles.Height >= frmFiles.MinimumSize.Height).ToString))
                Click(frmFiles, "cmdClose")
                Return colLog.ToArray
            Catch ex As Exception
                Throw New Exception(String.Join(" | ", colLog) & " :: " & ex.Message)
            Finally
                CloseAll()
            End Try
        End Function

        ''' <summary>
        ''' A sample file added and then renamed through FormDataFile; the answers to OK on another
        ''' added file, named first after the new name, then after the old one, in other letter cases.
        ''' </summary>
        Public Function RenamedDataFileFreesItsOldName() As String()
            Dim colLog As New List(Of String)
            Try
                Dim objDataFile As DataFile = Nothing
                Dim frmFile As Form = OpenSampleDataFile(Sub() Dialogs.ShowAddDataFile(objDataFile))
                OnForm(frmFile, Sub() FindControl(Of TextBox)(frmFile, "txtDataFileName").Text = "Gumleaf Sample")
                Click(frmFile, "cmdTest")
                Answer("MessageBoxForm", "OK")
                Click(frmFile, "cmdOK")
                WaitClosed(frmFile)
                StartUiThread(Sub() Dialogs.ShowEditDataFile(objDataFile))
                frmFile = WaitForLoadedDataFileForm()
                OnForm(frmFile, Sub() FindControl(Of TextBox)(frmFile, "txtDataFileName").Text = "Wattle Sample")
                Click(frmFile, "cmdOK")
                WaitClosed(frmFile)
                frmFile = OpenSampleDataFile(Sub() Dialogs.ShowAddDataFile(Nothing))
                OnForm(frmFile, Sub() FindControl(Of TextBox)(frmFile, "txtDataFileName").Text = "WATTLE sample")
                Click(frmFile, "cmdOK")
                ' OK offers the connection test first; declined.
                Answer("MessageBoxForm", "No")
                colLog.Add(Answer("MessageBoxForm", "OK"))
                OnForm(frmFile, Sub() FindControl(Of TextBox)(frmFile, "txtDataFileName").Text = "gumleaf SAMPLE")
                Click(frmFile, "cmdOK")
                Answer("MessageBoxForm", "No")
                WaitClosed(frmFile)
                colLog.Add(String.Join(";", ActiveWorkspace.Singleton.DataFiles.Cast(Of DataFile).Select(Function(f) f.DataFileName)))
                Return colLog.ToArray
            Catch ex As Exception
                Throw New Exception(String.Join(" | ", colLog) & " :: " & ex.Message)
            Finally
                CloseAll()
            End Try
        End Function

        ''' <summary>
        ''' FormDataFiles: two sample files added through FormDataFile (its test declined), the master
        ''' removed, then the other, then a MYOB Mac file (another product) added: the list each time.
        ''' </summary>
        Public Function RemovedMasterIsReplaced(ByVal strMacFolder As String) As String()
            Dim colLog As New List(Of String)
            Try
                Dim frmFiles As Form = Nothing
                Dim lstFiles As ListView = Nothing
                For Each strName As String In {"Gumleaf", "Wattle"}
                    Dim frmFile As Form = OpenSampleDataFile(If(frmFiles Is Nothing, Sub() Dialogs.ShowManageDataFiles(False), Sub() Click(frmFiles, "cmdAdd")))
                    OnForm(frmFile, Sub() FindControl(Of TextBox)(frmFile, "txtDataFileName").Text = strName)
                    Click(frmFile, "cmdOK")
                    Answer("MessageBoxForm", "No")
                    WaitClosed(frmFile)
                    frmFiles = WaitForForm("FormDataFiles")
                    lstFiles = FindControl(Of ListView)(frmFiles, "lstDataFiles")
                Next
                WaitUntil(frmFiles, Function() lstFiles.Items.Count = 2)
                colLog.Add(Read(frmFiles, Function() ListText(lstFiles)))
                For Each intLeft As Integer In {1, 0}
                    OnForm(frmFiles, Sub() lstFiles.Items(0).Selected = True)
                    Click(frmFiles, "cmdRemove")
                    Answer("CustomDialogForm", "Remove")
                    WaitUntil(frmFiles, Function() lstFiles.Items.Count = intLeft)
                    colLog.Add(Read(frmFiles, Function() ListText(lstFiles)))
                Next
                Dim frmMac As Form = OpenDataFile(Sub() Click(frmFiles, "cmdAdd"), DataFileTypeEnum.MYOBMAC)
                OnForm(frmMac, Sub()
                                   FindControl(Of TextBox)(frmMac, "txtDataFileName").Text = "Banksia"
                                   FindControl(Of TextBox)(frmMac, "txtMACDatafilePath").Text = strMacFolder
                               End Sub)
                Click(frmMac, "cmdOK")
                ' A refusal (the licence prompt) is logged, and the prompt and the form cancelled.
                WaitUntil(frmFiles, Function() lstFiles.Items.Count = 1 OrElse Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = "CustomDialogForm"))
                If frmMac.Visible Then colLog.Add(Answer("CustomDialogForm", "Cancel")) : Click(frmMac, "cmdCancel")
                colLog.Add(Read(frmFiles, Function() ListText(lstFiles)))
                Return colLog.ToArray
            Catch ex As Exception
                Throw New Exception(String.Join(" | ", colLog) & " :: " & ex.Message)
            Finally
                CloseAll()
            End Try
        End Function

        ''' <summary>FormDataFile refuses OK while the data file name is empty and stays open.</summary>
        Public Function EmptyDataFileNameIsRefused() As String
            Try
                Dim objDataFile As DataFile = Nothing
                Dim frmFile As Form = OpenSampleDataFile(Sub() Dialogs.ShowAddDataFile(objDataFile))
                OnForm(frmFile, Sub() FindControl(Of TextBox)(frmFile, "txtDataFileName").Text = " ")
                Click(frmFile, "cmdTest")
                Answer("MessageBoxForm", "OK")
                ' A successful test offers the company name it found for the empty name: declined.
                Assert.StartsWith("Assign Company Name: ", Answer("MessageBoxForm", "No"))
                Click(frmFile, "cmdOK")
                Dim strText As String = Answer("MessageBoxForm", "OK")
                Assert.True(frmFile.Visible)
                Assert.Equal(0, ActiveWorkspace.Singleton.DataFiles.Count)
                Return strText
            Finally
                CloseAll()
            End Try
        End Function

        ''' <summary>A data file as FormDataFile fills it for a local type; a GALTAREX path is "file|port".</summary>
        Private Shared Function NewDataFile(ByVal intType As DataFileTypeEnum, ByVal strCaption As String, ByVal strPath As String, ByVal strPassword As String) As DataFile
            Dim objDataFile As New DataFile
            objDataFile.DataFileName = "Accounts"
            objDataFile.DataFileType = New DataFileType(intType) With {.Caption = strCaption}
            objDataFile.DatafilePath = strPath
            objDataFile.UserName = "Administrator"
            objDataFile.Password = strPassword
            Select Case intType
                Case DataFileTypeEnum.MYOB
                    objDataFile.MYOBConnectionType.Value = MYOBConnectionTypeEnum.ODBC
                    objDataFile.ODBCDriver = "MYOB ODBC Driver"
                Case DataFileTypeEnum.Quickbooks
                    objDataFile.QuickbooksConnectionType.value = QuickbooksConnectionTypeEnum.LocalFile
                Case DataFileTypeEnum.GALTAREX
                    objDataFile.GALTAREXConnectionType.Value = GALTAREXConnectionTypeEnum.LocalGALTAREX
                    objDataFile.GALTAREXLoginType.Value = GALTAREXLoginTypeEnum.StandardGALTAREXLogin
                    objDataFile.UserName = "Accounts"
                    objDataFile.ServerName = "127.0.0.1"
                    objDataFile.PortNumber = CInt(strPath.Split("|"c)(1))
                    objDataFile.DatafilePath = strPath.Split("|"c)(0)
            End Select
            Return objDataFile
        End Function

        ''' <summary>
        ''' FormDataFile: a file of that type added and tested as the user does it (strPath: the MYOB or
        ''' QuickBooks file, the Mac export folder, the EXO database; strDriver: the MYOB driver picked):
        ''' the success box's text and the details the form then shows; saved by OK when asked.
        ''' </summary>
        Public Function ConnectFromForm(ByVal intType As DataFileTypeEnum, ByVal strPath As String, Optional ByVal strDriver As String = "MYOB ODBC Driver", Optional ByVal bolSave As Boolean = False) As String()
            Dim colLog As New List(Of String)
            Dim strFields As String() = {}
            Try
                Dim objDataFile As DataFile = Nothing
                Dim frmFile As Form = OpenDataFile(Sub() Dialogs.ShowAddDataFile(objDataFile), intType)
                Select Case intType
                    Case DataFileTypeEnum.MYOB
                        ' The MYOB pick warns that its ODBC driver is 32-bit where the system is 64-bit.
                        If Environment.Is64BitProcess Then Answer("MessageBoxForm", "OK")
                        NewCompanyFile(strPath, "Harbour Traders Pty Ltd")
                        OnForm(frmFile, Sub()
                                            Dim cboConnection As ComboBox = FindControl(Of ComboBox)(frmFile, "cboMYOBConnectionType")
                                            cboConnection.SelectedItem = cboConnection.Items.Cast(Of MYOBConnectionType).First(Function(t) t.Value = MYOBConnectionTypeEnum.ODBC)
                                            FindControl(Of TextBox)(frmFile, "txtMYOBDatafilePath").Text = strPath
                                            FindControl(Of ComboBox)(frmFile, "cboMYOBODBCDriver").Text = strDriver
                                            FindControl(Of TextBox)(frmFile, "txtMYOBUserName").Text = "Administrator"
                                        End Sub)
                        strFields = {"txtMYOBDataFileCompanyName", "txtMYOBDataFileVersionNumber", "txtMYOBCurrentFinancialYear", "txtMYOBLastMonthInFinancialYear"}
                    Case DataFileTypeEnum.Quickbooks
                        OnForm(frmFile, Sub()
                                            Dim cboConnection As ComboBox = FindControl(Of ComboBox)(frmFile, "cboQuickbooksConnectionType")
                                            cboConnection.SelectedItem = cboConnection.Items.Cast(Of QuickbooksConnectionType).First(Function(t) t.Value = QuickbooksConnectionTypeEnum.LocalFile)
                                            FindControl(Of TextBox)(frmFile, "txtQuickbooksDataFilePath").Text = strPath
                                        End Sub)
                        strFields = {"txtQuickbooksDataFileCompanyName", "txtQuickbooksCurrentFinancialYear", "txtQuickbooksLastMonthInFinancialYear"}
                    Case DataFileTypeEnum.MYOBMAC
                        OnForm(frmFile, Sub() FindControl(Of TextBox)(frmFile, "txtMACDatafilePath").Text = strPath)
                        strFields = {"cboMACCurrentFinancialYear", "cboMACLastMonthInFinancialYear"}
                    Case DataFileTypeEnum.MYOBEXO
                        ' The SQL Server stand-in keeps each catalog as a file of its folder.
                        Environment.SetEnvironmentVariable(ADODB.Connection.SQL_SERVER_FOLDER_VARIABLE, NewTempFolder())
                        NewSqlServerCatalog(strPath)
                        NewCompanyFile("", "Harbour Traders Pty Ltd", ConnectionStringWrapper.CreateSQLServerOLEDBConnectionString("localhost", strPath, "", "", True))
                        OnForm(frmFile, Sub()
                                            FindControl(Of TextBox)(frmFile, "txtEXOServerName").Text = "localhost"
                                            FindControl(Of TextBox)(frmFile, "txtEXODatabaseName").Text = strPath
                                        End Sub)
                        strFields = {"txtExoDataFileCompanyName", "txtExoCurrentFinancialYear", "txtExoLastMonthInFinancialYear"}
                End Select
                OnForm(frmFile, Sub() FindControl(Of TextBox)(frmFile, "txtDataFileName").Text = "Accounts")
                Click(frmFile, "cmdTest")
                colLog.Add(Answer("MessageBoxForm", "OK"))
                colLog.Add(Read(frmFile, Function() String.Join("|", strFields.Select(Function(n) FindControl(Of Control)(frmFile, n).Text))))
                If bolSave Then
                    Click(frmFile, "cmdOK")
                    WaitClosed(frmFile)
                End If
                Return colLog.ToArray
            Catch ex As Exception
                Throw New Exception(String.Join(" | ", colLog) & " :: " & ex.Message)
            Finally
                CloseAll()
            End Try
        End Function

        ''' <summary>
        ''' A good file added and tested through FormDataFile (ConnectFromForm), then a bad one (other
        ''' path or password) as GetDataProcess_DataFiles checks it: the text of the error dialog it
        ''' shows, answered Cancel, and the check's result.
        ''' </summary>
        Public Function ConnectAndFail(ByVal intType As DataFileTypeEnum, ByVal strCaption As String, ByVal strPath As String, ByVal strBadPath As String, ByVal strBadPassword As String) As String()
            Dim colLog As New List(Of String)(ConnectFromForm(intType, strPath))
            Dim bolResult As Boolean = True
            Dim objThread As Thread = StartUiThread(Sub() bolResult = New GetDataProcess_DataFiles().CheckDataFileConnection(NewDataFile(intType, strCaption, strBadPath, strBadPassword), OpenDataFileConnectionEnum.Setup, Nothing, False))
            Try
                colLog.Add(Answer("CustomDialogForm", "Cancel"))
                Assert.True(objThread.Join(10000))
                colLog.Add(bolResult.ToString)
                Return colLog.ToArray
            Catch ex As Exception
                Throw New Exception(String.Join(" | ", colLog) & " :: " & ex.Message)
            Finally
                CloseAll()
            End Try
        End Function

        ''' <summary>
        ''' A MYOB file left on "(Auto Detect)", tested and saved through FormDataFile while MYOBODBC.ini
        ''' lists a driver that is not installed first, then read back and checked again as get data
        ''' checks it, with another installed driver listed first: its driver and the driver kept each time.
        ''' </summary>
        Public Function MYOBAutoDetectedDriverIsKept(ByVal strPath As String) As String()
            Dim strIni As String = AppSpaceFileSystem.GetMYOBODBCConfigurationFile()
            File.WriteAllText(strIni, "[MYOB ODBC Drivers]" & vbLf & "Driver1=MYOB ODBC Driver v19" & vbLf & "Driver2=MYOB ODBC Driver" & vbLf)
            Dim colLog As New List(Of String)(ConnectFromForm(DataFileTypeEnum.MYOB, strPath, "(Auto Detect)", True))
            ActiveWorkspace.Singleton.DataFiles.Populate()
            Dim objDataFile As DataFile = ActiveWorkspace.Singleton.DataFiles.Cast(Of DataFile).First
            colLog.Add(objDataFile.ODBCDriver & "|" & objDataFile.AutoDetectedODBCDriver)
            File.WriteAllText(strIni, "[MYOB ODBC Drivers]" & vbLf & "Driver1=Acclivity ODBC Driver" & vbLf & "Driver2=MYOB ODBC Driver" & vbLf)
            colLog.Add(New GetDataProcess_DataFiles().CheckDataFileConnection(objDataFile, OpenDataFileConnectionEnum.GetData, Nothing, True) & "|" & objDataFile.AutoDetectedODBCDriver)
            Return colLog.ToArray
        End Function

        ''' <summary>FormDataFile: a GALTAREX company file of the local server, picked through Browse and tested; the ini files name the server's port.</summary>
        Public Function GALTAREXLocalDataFileIsPickedAndTested(ByVal intPort As Integer) As String()
            Dim colLog As New List(Of String)
            WebServicesStandIn.LayOutInterfaces(intPort)
            Try
                Dim objDataFile As DataFile = Nothing
                Dim frmFile As Form = OpenDataFile(Sub() Dialogs.ShowAddDataFile(objDataFile), DataFileTypeEnum.GALTAREX)
                OnForm(frmFile, Sub()
                                    Dim cboConnection As ComboBox = FindControl(Of ComboBox)(frmFile, "cboGALTAREXConnectionType")
                                    cboConnection.SelectedItem = cboConnection.Items.Cast(Of GALTAREXConnectionType).First(Function(t) t.Value = GALTAREXConnectionTypeEnum.LocalGALTAREX)
                                    FindControl(Of TextBox)(frmFile, "txtDataFileName").Text = "Clearwater"
                                    FindControl(Of TextBox)(frmFile, "txtGALTAREXPortNumber").Text = CStr(intPort)
                                    FindControl(Of TextBox)(frmFile, "txtGALTAREXUserName").Text = "Accounts"
                                    FindControl(Of TextBox)(frmFile, "txtGALTAREXPassword").Text = "ledger7"
                                End Sub)
                colLog.Add(Read(frmFile, Function() FindControl(Of TextBox)(frmFile, "txtGALTAREXServerName").Text))
                Click(frmFile, "cmdBrowseGALTAREXDatafilePath")
                Dim frmList As Form = WaitForForm("OKCancelDialogForm", 15000)
                Dim lvwList As ListView = FindControl(Of ListView)(frmList, "lvwList")
                WaitUntil(frmList, Function() lvwList.Items.Count > 0)
                colLog.Add(Read(frmList, Function() ListText(lvwList)))
                OnForm(frmList, Sub() lvwList.Items(0).Selected = True)
                Click(frmList, "cmdOK")
                ' The pick offers the connection test; it is run by the Test button instead.
                colLog.Add(Answer("MessageBoxForm", "No"))
                Click(frmFile, "cmdTest")
                colLog.Add(Answer("MessageBoxForm", "OK"))
                colLog.Add(Read(frmFile, Function() String.Join("|", {"txtGALTAREXDatafilePath", "txtGALTAREXDataFileCompanyName", "txtGALTAREXDataFileVersionNumber", "txtGALTAREXCurrentFinancialYear", "txtGALTAREXLastMonthInFinancialYear"}.Select(Function(n) FindControl(Of TextBox)(frmFile, n).Text))))
                Return colLog.ToArray
            Catch ex As Exception
                Throw New Exception(String.Join(" | ", colLog) & " :: " & ex.Message)
            Finally
                CloseAll()
            End Try
        End Function

    End Class

    ''' <summary>
    ''' The open FormDataFile once its Load has run to the end and Shown has put the focus in the
    ''' name box. Under Mono a form is Visible before Load has run, and Load shows controls, which
    ''' lets calls from other threads in while it runs (m_bolLoading raised): a type picked then is
    ''' dropped by the change handler or cleared again by the rest of Load. A form that is closing
    ''' (DialogResult set) or hidden is passed over, so one left from an earlier test is not taken.
    ''' </summary>
    Friend Shared Function WaitForLoadedDataFileForm() As Form
        Dim objLoading As FieldInfo = GetType(FormDataFile).GetField("m_bolLoading", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim objWatch As Stopwatch = Stopwatch.StartNew
        Do While objWatch.ElapsedMilliseconds < 30000
            For Each objForm As Form In Application.OpenForms.OfType(Of FormDataFile).ToArray
                Try
                    If objForm.Visible AndAlso objForm.IsHandleCreated AndAlso Not objForm.IsDisposed AndAlso CBool(objForm.Invoke(New Func(Of Boolean)(
                        Function() objForm.DialogResult = DialogResult.None AndAlso Not CBool(objLoading.GetValue(objForm)) AndAlso
                                   FindControl(Of ComboBox)(objForm, "cboDatafileType").Items.Count > 0 AndAlso
                                   objForm.ActiveControl IsNot Nothing AndAlso objForm.ActiveControl.Name = "txtDataFileName"))) Then Return objForm
                Catch ex As Exception When TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is ObjectDisposedException
                End Try
            Next
            Thread.Sleep(100)
        Loop
        Throw New TimeoutException("FormDataFile did not open and load")
    End Function

    Private Const CONNECTED As String = "Data File Connection Successful: BudgetLink connected successfully to the data file."

    <Fact>
    Public Sub SampleDataFileIsAddedTestedDisabledAndRemoved()
        Dim strLog As String() = Jobs.InNewDomain.SampleDataFileIsAddedTestedDisabledAndRemoved()
        ' The first data file of a workspace is its master.
        Assert.Equal({CONNECTED, "2024 June", "X,Sample (Master),Sample Data File"}, strLog.Take(3).ToArray)
        Assert.Contains("not licensed to use the advanced data file management", strLog(4))
        Assert.Equal({"X,Sample (Master),Sample Data File", "0", "True"}, {strLog(5), strLog(7), strLog(8)})
    End Sub

    <Fact>
    Public Sub RenamedDataFileFreesItsOldName()
        ' The new name is taken and the old one free, in any letter case.
        Assert.Equal({"Error: The company data file name is already taken.", "Wattle Sample;gumleaf SAMPLE"}, Jobs.InNewDomain.RenamedDataFileFreesItsOldName())
    End Sub

    <Fact>
    Public Sub RemovedMasterIsReplaced()
        ' The other file becomes master; once none is left, a file of another product is taken.
        Assert.Equal({"X,Gumleaf (Master),Sample Data File;X,Wattle,Sample Data File", "X,Wattle (Master),Sample Data File", "", "X,Banksia (Master),MYOB AccountRight (Mac)"}, Jobs.InNewDomain.RemovedMasterIsReplaced(NewTempFolder()))
    End Sub

    <Fact>
    Public Sub EmptyDataFileNameIsRefused()
        Assert.Equal("Error: The company name cannot be blank.  Please enter a company name.", Jobs.InNewDomain.EmptyDataFileNameIsRefused())
    End Sub

    <Fact>
    Public Sub MYOBFileConnectsByODBCAndAMissingOneIsReported()
        Dim strFile As String = NewTempFolder() & "Harbour Traders.myo"
        Dim s As String() = Jobs.InNewDomain.ConnectAndFail(DataFileTypeEnum.MYOB, "MYOB AccountRight", strFile, strFile & ".missing", "")
        Assert.Equal({CONNECTED, "Harbour Traders Pty Ltd|2023.1|2024|June"}, s.Take(2).ToArray)
        Assert.Contains("The Accounts data file could not be found.", s(2))
        Assert.Equal("False", s(3))
    End Sub

    <Fact>
    Public Sub MYOBFileOnAutoDetectConnectsAndKeepsItsDriver()
        Dim s As String() = Jobs.InNewDomain.MYOBAutoDetectedDriverIsKept(NewTempFolder() & "Harbour Traders.myo")
        ' The listed driver that opened the file is saved with it and tried first the next time.
        Assert.Equal({CONNECTED, "Harbour Traders Pty Ltd|2023.1|2024|June", "(Auto Detect)|MYOB ODBC Driver", "True|MYOB ODBC Driver"}, s)
    End Sub

    <Fact>
    Public Sub QuickbooksFileConnectsAndAMissingOneIsReported()
        Dim strFile As String = NewTempFolder() & "Harbour Traders.QBW"
        File.WriteAllText(strFile, "<QBXML><CompanyRet><CompanyName>Harbour Traders</CompanyName><FirstMonthFiscalYear>July</FirstMonthFiscalYear></CompanyRet></QBXML>")
        Dim s As String() = Jobs.InNewDomain.ConnectAndFail(DataFileTypeEnum.Quickbooks, "QuickBooks", strFile, strFile & ".missing", "")
        ' The fiscal year starts in July: it ends in June.
        Assert.Equal({CONNECTED, "Harbour Traders|" & If(Date.Today.Month > 6, Date.Today.Year + 1, Date.Today.Year) & "|June"}, s.Take(2).ToArray)
        Assert.Equal("Errors occurred connecting your data file to BudgetLink v1.0.0.: The data file could not be found at '" & strFile & ".missing'.", s(2))
        Assert.Equal("False", s(3))
    End Sub

    <Fact>
    Public Sub MYOBMacAndEXOFilesAreAddedAndConnect()
        ' A Mac file is a folder of export files: its financial year is the form's own (this year, June).
        Assert.Equal({CONNECTED, Date.Today.Year & "|June"}, Jobs.InNewDomain.ConnectFromForm(DataFileTypeEnum.MYOBMAC, NewTempFolder()))
        Assert.Equal({CONNECTED, "Harbour Traders Pty Ltd|2024|June"}, Jobs.InNewDomain.ConnectFromForm(DataFileTypeEnum.MYOBEXO, "Harbour"))
    End Sub

    <Fact>
    Public Sub GALTAREXLocalDataFileIsPickedAndTested()
        Using objStandIn As New WebServicesStandIn
            Dim s As String() = Jobs.InNewDomain.GALTAREXLocalDataFileIsPickedAndTested(objStandIn.Port)
            ' The local server's address is the form's own; Browse lists the server's company file.
            Assert.Equal({"localhost", "Clearwater Plumbing,2023.4"}, s.Take(2).ToArray)
            Assert.Equal(CONNECTED, s(3))
            Assert.Equal("Clearwater Plumbing|Clearwater Plumbing Pty Ltd|2023.4|2026|June", s(4))
        End Using
    End Sub

End Class
