' Hosts the workbook as a document-level Office customisation and gives COM callers a set of
' public methods for menu items, workspaces, dialogs and conversion helpers. Initialize fetches
' the Excel Application host item, fills cached data, then creates and configures the actions
' pane; FinishInitialization raises Startup, which publishes the Application through
' ExcelApplication.Current until Shutdown clears it. Most public methods read shared singletons
' (MenuWorkspace, RibbonWorkspace, ActiveAppSpace, ActiveWorkspace) or forward to Dialogs, Checks
' and WorkspaceProcessor. Most of them catch every exception and return "", 0 or False instead,
' and positional methods take 1-based indexes.
Imports Microsoft.Office.Interop
Imports System.IO.IsolatedStorage
Imports MelbeTia.Processes
Imports MelbeTia.Menu
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Core
Imports MelbeTia.Core.Excel


''' <summary>
''' ComClass and ComVisible expose the public members below to COM, so changing their names,
''' parameter order or types changes what COM callers see. The FullTrust demand requires full-trust
''' callers.
''' </summary>
<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObject(0),
 ComClass(),
 Global.System.Runtime.InteropServices.ComVisible(True),
 Global.System.Security.Permissions.PermissionSet(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Public NotInheritable Class ThisWorkbook
  Inherits Global.Microsoft.Office.Tools.Excel.WorkbookBase

  ''' <summary>
  ''' Created in InitializeControls, configured in InitializeComponents, wrapped in
  ''' BeginInit/EndInit during data binding and disposed in OnShutdown. It must already exist before
  ''' BeginInitialization runs, or that call fails on Nothing.
  ''' </summary>
  Friend WithEvents ActionsPane As Global.Microsoft.Office.Tools.ActionsPane

  ''' <summary>
  ''' Assigned once in Initialize from the host item named "Application", before any control or data
  ''' setup runs.
  ''' </summary>
  Friend WithEvents ThisApplication As Global.Microsoft.Office.Interop.Excel.Application

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Excel.Factory, ByVal serviceProvider As Global.System.IServiceProvider)
    MyBase.New(factory, serviceProvider, "ThisWorkbook", "ThisWorkbook")
    ' Stored globally before Initialize runs, because InitializeControls creates the actions pane
    ' through Globals.Factory.
    Globals.Factory = factory
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Protected Overrides Sub Initialize()
    MyBase.Initialize()
    ' The host item and Globals.ThisWorkbook are set first so that later steps can rely on them.
    Me.ThisApplication = MyBase.GetHostItem(Of Global.Microsoft.Office.Interop.Excel.Application)(GetType(Global.Microsoft.Office.Interop.Excel.Application), "Application")
    Globals.ThisWorkbook = Me
    Global.System.Windows.Forms.Application.EnableVisualStyles()
    ' Cached data is filled before controls exist. InitializeControls must run before
    ' InitializeComponents, because the latter sets properties on the pane the former creates.
    Me.InitializeCachedData()
    Me.InitializeControls()
    Me.InitializeComponents()
    Me.InitializeData()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Protected Overrides Sub FinishInitialization()
    ' Raising startup here fires the Startup event, which ThisWorkbook_Startup handles to publish
    ' the Application object.
    Me.OnStartup()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Protected Overrides Sub InitializeDataBindings()
    ' BindToData is empty, so this pair only brackets the workbook and the pane in their init
    ' state. EndInitialization closes them in the reverse order they were opened.
    Me.BeginInitialization()
    Me.BindToData()
    Me.EndInitialization()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub InitializeCachedData()
    ' Cached values are copied into this object only when a data host exists and has initialised
    ' its cache; otherwise the step is skipped with no error.
    If (MyBase.DataHost IsNot Nothing) AndAlso MyBase.DataHost.IsCacheInitialized Then
      MyBase.DataHost.FillCachedData(Me)
    End If
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub InitializeData()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub BindToData()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
  Private Sub StartCaching(ByVal MemberName As String)
    ' Thin wrapper over the data host. Unlike InitializeCachedData, it expects DataHost to be set.
    MyBase.DataHost.StartCaching(Me, MemberName)
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
  Private Sub StopCaching(ByVal MemberName As String)
    ' Counterpart of StartCaching for the same member name, also relying on DataHost being set.
    MyBase.DataHost.StopCaching(Me, MemberName)
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
  Private Function IsCached(ByVal MemberName As String) As Boolean
    ' Returns the data host's answer for this member directly, with no fallback.
    Return MyBase.DataHost.IsCached(Me, MemberName)
  End Function

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub BeginInitialization()
    ' The workbook opens its init state before the pane, which matches the nesting that
    ' EndInitialization unwinds.
    Me.BeginInit()
    Me.ActionsPane.BeginInit()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub EndInitialization()
    ' The pane ends first and the workbook last, the mirror of BeginInitialization.
    Me.ActionsPane.EndInit()
    Me.EndInit()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub InitializeControls()
    ' Passes this workbook as the owner, so the pane is tied to this host item.
    Me.ActionsPane = Globals.Factory.CreateActionsPane(Nothing, Nothing, "ActionsPane", "ActionsPane", Me)
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Private Sub InitializeComponents()
    Me.ActionsPane.AutoSize = False
    Me.ActionsPane.AutoValidate = Global.System.Windows.Forms.AutoValidate.EnablePreventFocusChange
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
  Private Function NeedsFill(ByVal MemberName As String) As Boolean
    ' Delegates to the data host, which reports whether the named member still needs filling.
    Return MyBase.DataHost.NeedsFill(Me, MemberName)
  End Function

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Protected Overrides Sub OnShutdown()
    ' The pane is disposed before base shutdown, so it is released while the host is still intact.
    Me.ActionsPane.Dispose()
    MyBase.OnShutdown()
  End Sub

  <Global.System.Diagnostics.DebuggerNonUserCode(),
   Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"),
   Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)>
  Protected Overrides Function GetAutomationObject() As Object
    ' Hands this instance itself to the host as the automation object, which is how COM callers
    ' reach the public methods below.
    Return Me
  End Function

  Private Sub ThisWorkbook_Startup() Handles Me.Startup
    ' From this point until Shutdown, ExcelApplication.Current gives other code the running
    ' Application.
    ExcelApplication.Current() = Me.Application
  End Sub

  Private Sub ThisWorkbook_Shutdown() Handles Me.Shutdown
    ' Clearing the shared reference means code that reads ExcelApplication.Current after shutdown
    ' sees Nothing.
    ExcelApplication.Current() = Nothing
  End Sub

  Public Sub CloseOnly()
    ' CloseOnly and CloseAndQuit differ only in the Boolean passed to CloseProcess.Close.
    CloseProcess.Close(False)
  End Sub

  Public Sub CloseAndQuit()
    CloseProcess.Close(True)
  End Sub

  Public Function MenuSessionID() As String

    Dim objMenuWorkspace As MenuWorkspace
    Dim strMenuSessionID As String
    Dim excp As System.Exception

    Try
      ' If the session ID is empty, the ribbon settings are loaded once and the ID is read again.
      ' A Nothing ID, or any exception while loading, makes the result "".
      objMenuWorkspace = MenuWorkspace.Singleton()
      strMenuSessionID = objMenuWorkspace.MenuSessionID
      If strMenuSessionID.Length = 0 Then
        RibbonWorkspace.Singleton.LoadSettings()
        strMenuSessionID = objMenuWorkspace.MenuSessionID
      End If
    Catch excp
      strMenuSessionID = ""
    End Try

    Return strMenuSessionID

  End Function

  Public Function MenuItemDisplayName(ByVal MenuSessionID As String,
                                      ByVal index As Integer) As String

    Dim objMenuItem As MelbeTia.Menu.MenuItem
    Dim excp As System.Exception
    Dim strValue As String

    Try

      ' Callers count from 1 and the collection from 0, so index 1 reads ItemByIndex(0). An index
      ' with no item yields "" whether the lookup returns Nothing or throws.
      index = index - 1
      objMenuItem = MenuWorkspace.Singleton().MenuItems.ItemByIndex(index)
      If objMenuItem IsNot Nothing Then
        ' Reads GetDisplayNameLevel, whereas MenuItemName reads DisplayName from the same item.
        strValue = objMenuItem.GetDisplayNameLevel
      Else
        strValue = ""
      End If
    Catch excp
      strValue = ""
    End Try

    Return strValue


  End Function
  Public Function MenuItemName(ByVal MenuSessionID As String,
                               ByVal index As Integer) As String

    Dim objMenuItem As MelbeTia.Menu.MenuItem
    Dim excp As System.Exception
    Dim strValue As String

    Try

      ' Same 1-based to 0-based shift as MenuItemDisplayName. For example, 3 becomes
      ' ItemByIndex(2).
      index = index - 1
      objMenuItem = MenuWorkspace.Singleton().MenuItems.ItemByIndex(index)
      If objMenuItem IsNot Nothing Then
        strValue = objMenuItem.DisplayName
      Else
        strValue = ""
      End If
    Catch excp
      strValue = ""
    End Try

    Return strValue

  End Function

  Public Function MenuItemLevel(ByVal MenuSessionID As String,
                                ByVal index As Integer) As Integer

    Dim objMenuItem As MelbeTia.Menu.MenuItem
    Dim excp As System.Exception
    Dim intValue As Integer

    Try

      ' Shifts the 1-based index the same way. A missing item and an exception both yield level 0.
      index = index - 1
      objMenuItem = MenuWorkspace.Singleton().MenuItems.ItemByIndex(index)
      If objMenuItem IsNot Nothing Then
        ' Level 1 is treated specially by MenuItemFileName.
        intValue = objMenuItem.Level
      Else
        intValue = 0
      End If
    Catch excp
      intValue = 0
    End Try

    Return intValue

  End Function

  Public Function MenuItemFileName(ByVal MenuSessionID As String,
                                   ByVal index As Integer) As String

    Dim objMenuItem As MelbeTia.Menu.MenuItem
    Dim excp As System.Exception
    ' Starts as "", so items at level 1 fall through and return an empty file name.
    Dim strValue As String = ""

    Try

      index = index - 1
      objMenuItem = MenuWorkspace.Singleton().MenuItems.ItemByIndex(index)
      If objMenuItem IsNot Nothing Then
        ' Only items not at level 1 report a file name. A level-2 item returns FileName, while a
        ' level-1 item returns "".
        If (objMenuItem.Level <> 1) Then strValue = objMenuItem.FileName
      Else
        strValue = ""
      End If
    Catch excp
      strValue = ""
    End Try

    Return strValue

  End Function

  Public Function MenuItemWorksheetName(ByVal MenuSessionID As String,
                                        ByVal index As Integer) As String

    Dim objMenuItem As MelbeTia.Menu.MenuItem
    Dim excp As System.Exception
    Dim strValue As String

    Try

      ' 1-based caller index. Index 1 reads ItemByIndex(0), and a missing item gives "".
      index = index - 1
      objMenuItem = MenuWorkspace.Singleton().MenuItems.ItemByIndex(index)
      If objMenuItem IsNot Nothing Then
        strValue = objMenuItem.WorksheetName
      Else
        strValue = ""
      End If
    Catch excp
      strValue = ""
    End Try

    Return strValue

  End Function

  Public Function MenuItemFullName(ByVal MenuSessionID As String,
                                   ByVal index As Integer) As String

    Dim objMenuItem As MelbeTia.Menu.MenuItem
    Dim excp As System.Exception
    Dim strValue As String

    Try

      ' 1-based caller index, with "" when the item is missing or the lookup throws.
      index = index - 1
      objMenuItem = MenuWorkspace.Singleton().MenuItems.ItemByIndex(index)
      If objMenuItem IsNot Nothing Then
        strValue = objMenuItem.MenuItemFullName
      Else
        strValue = ""
      End If
    Catch excp
      strValue = ""
    End Try

    Return strValue

  End Function

  Public Function MenuItemParentFullName(ByVal MenuSessionID As String,
                                         ByVal index As Integer) As String

    Dim objMenuItem As MelbeTia.Menu.MenuItem
    Dim excp As System.Exception
    Dim strValue As String

    Try

      ' 1-based caller index. For an item with no parent, the result is whatever
      ' ParentMenuItemFullName holds.
      index = index - 1
      objMenuItem = MenuWorkspace.Singleton().MenuItems.ItemByIndex(index)
      If objMenuItem IsNot Nothing Then
        strValue = objMenuItem.ParentMenuItemFullName
      Else
        strValue = ""
      End If
    Catch excp
      strValue = ""
    End Try

    Return strValue

  End Function

  Public Sub ClearMenuWorkspace()

    Dim excp As System.Exception

    Try
      ' Any exception is swallowed, so the caller gets no sign that clearing failed.
      MenuWorkspace.Singleton().Clear()
    Catch excp
    End Try

  End Sub

  Public Sub PopulateMenuWorkspace()

    Dim excp As System.Exception

    Try
      ' Failures while populating are discarded silently, the same as in ClearMenuWorkspace.
      MenuWorkspace.Singleton().Populate()
    Catch excp
    End Try

  End Sub

  Public Sub ResetMenuWorkspace()


    Dim excp As System.Exception

    Try
      ' Reset errors are swallowed, so callers cannot tell whether the workspace was reset.
      MenuWorkspace.Singleton().Reset()
    Catch excp
    End Try

  End Sub

  Public Function RefreshMenuItem(ByVal MenuSessionID As String,
                                  ByVal strMenuItem As String) As Object

    Dim excp As System.Exception
    Dim varStatus As Boolean

    Try
      ' The result is a Boolean boxed as Object. When an exception occurs the fallback is True,
      ' unlike the other methods here, which fall back to False.
      varStatus = MenuWorkspace.Singleton.RefreshMenuItem(strMenuItem)
    Catch excp
      varStatus = True
    End Try

    Return (varStatus)

  End Function

  Public Function IsRibbonLoaded() As Boolean
    ' This method has no Try, so an exception from LoadSettings reaches the caller. When loading
    ' succeeds, the result is True.
    RibbonWorkspace.Singleton.LoadSettings()
    Return True
  End Function

  Public Function CheckForUpgrade(ByVal bolSilent As Boolean) As Boolean


    ' There is no exception handling here, so errors from the upgrade check propagate to the COM
    ' caller.
    Return Checks.CheckForUpgrade(bolSilent)

  End Function

  Public Sub CreateShortcut()
    ' The Boolean arguments True and False are fixed here, and exceptions propagate.
    Checks.CheckEXEShortcut(True, False)
  End Sub

  Public Function ShowManageWorkspaces() As Boolean
    ' Uses the CanSetOrClear mode with the silent flag False. Unlike the DotNetBridge variants,
    ' this call is not wrapped in Try.
    Return WorkspaceProcessor.PromptSelectActiveWorkspace(PromptSelectActiveWorkspaceModeEnum.CanSetOrClear, False, False)
  End Function


  Public Function WorkspaceCount(ByVal AppSpaceSessionID As String) As Integer

    Dim intValue As Integer
    Dim excp As System.Exception

    Try
      ' Counts the workspaces of the active app space, giving 0 when the singleton or its
      ' collection throws.
      intValue = ActiveAppSpace.Singleton.Workspaces.Count
    Catch excp
      intValue = 0
    End Try

    Return intValue

  End Function

  Public Function WorkspaceName(ByVal AppSpaceSessionID As String, ByVal index As Integer) As String

    Dim objWorkspace As MelbeTia.Data.Configuration.Workspace
    Dim strValue As String
    Dim excp As System.Exception

    Try
      ' Callers use 1-based positions, so position 1 reads ItemByPosition(0). An absent workspace
      ' yields "".
      index = index - 1
      objWorkspace = ActiveAppSpace.Singleton.Workspaces.ItemByPosition(index)
      If objWorkspace IsNot Nothing Then
        strValue = objWorkspace.WorkspaceName
      Else
        strValue = ""
      End If
    Catch excp
      strValue = ""
    End Try

    Return strValue


  End Function

  Public Function ActiveWorkspaceName(ByVal WorkspaceSessionID As String) As String

    Dim objWorkspace As MelbeTia.Data.Configuration.Workspace
    Dim strValue As String
    Dim excp As System.Exception

    Try
      ' Returns "" both when no workspace is active and when reading it throws.
      objWorkspace = ActiveAppSpace.Singleton.Workspaces.ActiveWorkspace
      If objWorkspace IsNot Nothing Then
        strValue = objWorkspace.WorkspaceName
      Else
        strValue = ""
      End If
    Catch excp
      strValue = ""
    End Try

    Return strValue

  End Function

  Public Function ShowManageDataWarehouses() As Boolean
    Dim bolStatus As Boolean
    Dim excp As System.Exception
    Try
      ' Each dialog wrapper from here down returns the dialog's result, or False if showing it
      ' throws.
      bolStatus = Dialogs.ShowManageDataWarehouses()
    Catch excp
      bolStatus = False
    End Try
    Return bolStatus
  End Function

  Public Function ShowManageSystemDataWarehouses() As Boolean
    Dim bolStatus As Boolean
    Dim excp As System.Exception
    Try
      ' Same pattern as ShowManageDataWarehouses, for the system-level dialog.
      bolStatus = Dialogs.ShowManageSystemDataWarehouses()
    Catch excp
      bolStatus = False
    End Try
    Return bolStatus
  End Function

  Public Function ShowManageDataFiles(ByVal bolWithRefresh As Boolean) As Boolean

    Dim bolStatus As Boolean
    Dim excp As System.Exception

    Try
      ' The caller's bolWithRefresh flag is passed straight to the dialog.
      bolStatus = Dialogs.ShowManageDataFiles(bolWithRefresh)
    Catch excp
      bolStatus = False
    End Try

    Return bolStatus

  End Function

  Public Function ShowManageCurrencies() As Boolean
    Dim bolStatus As Boolean
    Dim excp As System.Exception
    Try
      bolStatus = Dialogs.ShowManageCurrencies()
    Catch excp
      bolStatus = False
    End Try
    Return bolStatus
  End Function

  Public Function ShowManageVersions() As Boolean
    Dim bolStatus As Boolean
    Dim excp As System.Exception
    Try
      bolStatus = Dialogs.ShowManageVersions()
    Catch excp
      bolStatus = False
    End Try
    Return bolStatus
  End Function

  Public Function ShowManageUserOptions(ByVal intMode As Integer,
                                        ByVal intDefaultTab As Integer) As Boolean

    Dim objMode As UserOptionsModeEnum
    Dim objDefaultTab As UserOptionsDefaultTabEnum
    Dim excp As System.Exception
    Dim bolStatus As Boolean

    Try
      ' The two conversions each have their own Try, so a failure in one falls back to enum value
      ' 0 without affecting the other or blocking the dialog.
      objMode = intMode
    Catch excp
      objMode = CType(0, UserOptionsModeEnum)
    End Try

    Try
      objDefaultTab = intDefaultTab
    Catch excp
      objDefaultTab = CType(0, UserOptionsDefaultTabEnum)
    End Try

    Try
      ' The dialog opens in the converted mode on the converted tab, and an exception there
      ' returns False.
      bolStatus = Dialogs.ShowManageUserOptions(objMode, objDefaultTab)
    Catch excp
      bolStatus = False
    End Try

    Return bolStatus

  End Function

  Public Sub DotNetBridge_InvalidateRibbon()
    Dim excp As System.Exception
    Try
      ' Ribbon invalidation errors are discarded, so this call never raises to its caller.
      RibbonWorkspace.Singleton.InvalidateRibbon()
    Catch excp
    End Try
  End Sub

  Public Function DotNetBridge_GetData_PromptSelectActiveWorkspace(ByVal bolSilent As Boolean) As Boolean

    Dim excp As System.Exception
    Dim bolStatus As Boolean

    Try
      ' Uses SetOnly mode with the caller's silent flag and False as the third argument.
      bolStatus = WorkspaceProcessor.PromptSelectActiveWorkspace(PromptSelectActiveWorkspaceModeEnum.SetOnly, bolSilent, False)
    Catch excp
      bolStatus = False
    End Try

    Return bolStatus

  End Function

  Public Function DotNetBridge_Startup_PromptSelectActiveWorkspace(ByVal bolSilent As Boolean,
                                                                   ByVal bolAdminOverrideStartup As Boolean) As Boolean

    Dim excp As System.Exception
    Dim bolStatus As Boolean

    Try
      ' Uses Startup mode and passes the caller's admin override, which is the only variant here
      ' that forwards that flag.
      bolStatus = WorkspaceProcessor.PromptSelectActiveWorkspace(PromptSelectActiveWorkspaceModeEnum.Startup, bolSilent, bolAdminOverrideStartup)
    Catch excp
      bolStatus = False
    End Try

    Return bolStatus

  End Function

  Public Function DotNetBridge_CheckWorkspaceDatabaseValid(ByVal bolSilent As Boolean) As Boolean
    Dim excp As System.Exception
    Dim bolStatus As Boolean
    Try
      ' False covers both a reported invalid database and an exception during the check.
      bolStatus = Checks.CheckWorkspaceDatabaseValid(bolSilent)
    Catch excp
      bolStatus = False
    End Try
    Return bolStatus
  End Function

  Public Function DotNetBridge_SetActiveWorkspace(ByVal strWorkspaceName As String) As Boolean

    Dim objWorkspaces As Workspaces
    Dim excp As System.Exception
    Dim bolStatus As Boolean

    Try
      objWorkspaces = ActiveAppSpace.Singleton.Workspaces
      If objWorkspaces.Count = 0 Then
        ' An empty collection is populated before the lookup, so a name can be resolved even if
        ' the workspaces were never loaded. A collection that is already filled is used as is.
        objWorkspaces.Populate(Nothing)
      End If
      ' ItemByName may yield no workspace for an unknown name. What happens then is decided by
      ' SetActiveWorkspace, and any exception here becomes False.
      bolStatus = WorkspaceProcessor.SetActiveWorkspace(objWorkspaces.ItemByName(strWorkspaceName), False, True)

    Catch excp
      bolStatus = False
    End Try

    Return bolStatus

  End Function

  Public Sub DotNetBridge_ClearInstallation()
    Dim excp As System.Exception
    Try
      Dim objSoftwareClearer As New SoftwareClearer
      objSoftwareClearer.ClearInstallation()
    Catch excp
    End Try
  End Sub

  Public Sub DotNetBridge_Licensing_Update()

    Dim objLicenceSet As MelbeTia.Data.Configuration.Licensing
    Dim objLicences As RegistrationInfos
    Dim objRegistrationKeyValues As RegistrationKeys
    Dim excp As System.Exception


    ' These three reads sit outside any Try, so a failure to reach the licensing objects
    ' propagates to the caller.
    objLicenceSet = ActiveAppSpace.Singleton.Licensing
    objLicences = objLicenceSet.RegistrationInfos
    objRegistrationKeyValues = objLicenceSet.RegistrationKeys

    Try
      ' Each stage has its own Try, so a failure reloading registration infos still lets the keys
      ' reload and Update run.
      objLicences.Clear()
      objLicences.Populate(Nothing)
    Catch excp
    End Try

    Try
      objRegistrationKeyValues.Clear()
      ' Registration keys are cleared and repopulated independently of the infos above.
      objRegistrationKeyValues.Populate(Nothing)
    Catch excp
    End Try

    Try
      ' Update runs last, after both collections have been reloaded, and its errors are also
      ' swallowed.
      objLicenceSet.Update()
    Catch excp
    End Try

  End Sub

  Public Function DotNetBridge_Licensing_CheckInstallationFolder(ByVal bolSilent As Boolean) As Boolean
    Dim excp As System.Exception
    Dim bolStatus As Boolean

    Try
      ' Returns the folder check result, or False if the check throws.
      bolStatus = Processes.LicensingChecks.CheckInstallationFolder(bolSilent)
    Catch excp
      bolStatus = False
    End Try

    Return bolStatus

  End Function

  Public Function DotNetBridge_CompactDatabase(ByVal strSourcePath As String,
                                               ByVal strDestinationPath As String,
                                               ByVal strPassword As String,
                                               ByVal bolSilent As Boolean) As Boolean

    Dim excp As System.Exception
    Dim bolStatus As Boolean

    Try
      ' All four arguments pass through unchanged, and any exception yields False.
      bolStatus = CompactDatabaseWrapper.CompactDatabase(strSourcePath,
                                                         strDestinationPath,
                                                         strPassword,
                                                         bolSilent)

    Catch excp
      bolStatus = False
    End Try

    Return bolStatus

  End Function

  Public Function DotNetBridge_WebBrowser_OpenURL(ByVal strURL As String) As Boolean
    Dim excp As System.Exception
    Dim bolStatus As Boolean
    Try
      ' Returns the wrapper's result, or False if opening the URL throws.
      bolStatus = WebBrowserWrapper.OpenUrl(strURL)
    Catch excp
      bolStatus = False
    End Try
    Return bolStatus
  End Function

  Public Function DotNetBridge_JsonToXml(ByVal strJSON As String) As String
    Dim excp As System.Exception
    Dim strValue As String
    Try
      ' "" is returned on any conversion error, so an empty result may mean invalid JSON.
      strValue = JsonWrapper.JsonToXml(strJSON)
    Catch excp
      strValue = ""
    End Try
    Return strValue
  End Function

  Public Function DotNetBridge_XmlToJson(ByVal strXml As String) As String
    Dim excp As System.Exception
    Dim strValue As String
    Try
      ' Mirrors DotNetBridge_JsonToXml. A conversion exception gives "".
      strValue = JsonWrapper.XmlToJson(strXml)
    Catch excp
      strValue = ""
    End Try
    Return strValue
  End Function

  Public Function DotNetBridge_ShowEditDataWarehouse(ByVal strDataWarehouseName As String) As Boolean
    Dim excp As System.Exception
    Dim objDataWarehouses As DataWarehouses
    Dim objDataWarehouse As DataWarehouse

    Try
      objDataWarehouses = ActiveWorkspace.Singleton.DataWarehouses
      ' The warehouse is looked up by name in the active workspace. The whole collection is passed
      ' to the dialog alongside the item, and an unknown name returns False without opening it.
      objDataWarehouse = objDataWarehouses.ItemByName(strDataWarehouseName)
      If objDataWarehouse IsNot Nothing Then
        Return Dialogs.ShowEditDataWarehouse(objDataWarehouses, objDataWarehouse)
      Else
        Return False
      End If
    Catch excp
      Return False
    End Try
  End Function

  Public Function DotNetBridge_ShowEditDataFile(ByVal straDataFileName As String) As Boolean
    Dim excp As System.Exception
    Dim objDataFile As DataFile
    Try
      ' An unknown file name, or any exception during the lookup or the dialog, returns False.
      objDataFile = ActiveWorkspace.Singleton.DataFiles.ItemByName(straDataFileName)
      If objDataFile IsNot Nothing Then
        Return Dialogs.ShowEditDataFile(objDataFile)
      Else
        Return False
      End If
    Catch excp
      Return False
    End Try
  End Function

  '-------------------------------------------------
  'Adds a reference to the ribbon
  '-------------------------------------------------
  Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
    ' The host calls this to get the ribbon customisation, and each call builds a new Ribbon.
    Return New Ribbon ' Ribbon is the name of my derived class
  End Function

End Class
