' Lets VBA code in the workbook drive menus, workspaces, dialogs, licensing and text conversions
' in the underlying .NET libraries by calling the public members of a COM-visible workbook object.
' Startup stores the host Excel application in a shared reference and Shutdown clears it, so that
' reference is set only between those two events. The index-based accessors take 1-based positions
' from VBA, shift them to 0-based and read from shared singleton workspaces. Most members wrap
' their work in Try and turn any exception into an empty string, zero or False instead of raising
' it into VBA. The initialisation members at the end build the actions pane, bracket data binding
' and supply the ribbon object Excel loads.
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Tools
Imports System.ComponentModel
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' ComClass and ComVisible make the public members of this class callable through COM. The
''' permission attribute demands full trust from callers.
''' </summary>
<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 Global.System.Security.Permissions.PermissionSetAttribute(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
<ComClass()> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public NotInheritable Class ThisWorkbook
	Inherits Microsoft.Office.Tools.Excel.WorkbookBase

#Region " Properties "

	''' <summary>
	''' The pane is created in InitializeControls and configured in InitializeComponents. It is
	''' wrapped in BeginInit and EndInit during data binding and disposed in OnShutdown.
	''' </summary>
	Friend WithEvents ActionsPane As Global.Microsoft.Office.Tools.ActionsPane

#End Region

#Region " Events "

	Private Sub ThisWorkbook_Startup() Handles Me.Startup
#If Not D2 Then
		' Publishes the host Application to shared code. This line is compiled only when D2 is not
		' defined.
		MelbeTia.Core.Excel.ExcelApplication.Current = Me.Application
#End If
	End Sub

	Private Sub ThisWorkbook_Shutdown() Handles Me.Shutdown
#If Not D2 Then
		' Clearing the reference here keeps it from outliving this workbook. It is guarded by the
		' same condition as the assignment.
		MelbeTia.Core.Excel.ExcelApplication.Current = Nothing
#End If
	End Sub

#End Region

#Region " Exposed Functions "

	''' <summary>
	''' Passes False to Close, whereas CloseAndQuit passes True. Neither method catches exceptions,
	''' so any failure reaches the VBA caller.
	''' </summary>
	Public Sub CloseOnly()
		MelbeTia.Processes.CloseProcess.Close(False)
	End Sub

	Public Sub CloseAndQuit()
		MelbeTia.Processes.CloseProcess.Close(True)
	End Sub

#Region " Menu Functions "

	''' <summary>
	''' If the session id is still empty, ribbon settings are loaded and the id is read again. The
	''' result is empty when that load yields no id or when any step throws.
	''' </summary>
	Public Function MenuSessionID() As String
		Try
			Dim MenuWorkspace As MelbeTia.Menu.MenuWorkspace = MelbeTia.Menu.MenuWorkspace.Singleton
			MenuSessionID = MenuWorkspace.MenuSessionID
			If MenuSessionID.Length = 0 Then
				MelbeTia.Ribbon.RibbonWorkspace.Singleton.LoadSettings()
				MenuSessionID = MenuWorkspace.MenuSessionID
			End If
		Catch ex As Exception
			MenuSessionID = ""
		End Try
	End Function

	''' <summary>
	''' The index arrives 1-based from VBA and is shifted before lookup, so index 3 reads
	''' ItemByIndex(2). A missing item or any exception gives an empty string. This returns
	''' GetDisplayNameLevel, while MenuItemName returns the plain DisplayName.
	''' </summary>
	Public Function MenuItemDisplayName(ByVal MenuSessionID As String, ByVal index As Integer) As String
		Try
			index -= 1
			Dim MenuItem As MelbeTia.Menu.MenuItem = MelbeTia.Menu.MenuWorkspace.Singleton.MenuItems.ItemByIndex(index)
			If MenuItem IsNot Nothing Then
				MenuItemDisplayName = MenuItem.GetDisplayNameLevel
			Else
				MenuItemDisplayName = ""
			End If
		Catch ex As Exception
			MenuItemDisplayName = ""
		End Try
	End Function

	Public Function MenuItemName(ByVal MenuSessionID As String, ByVal index As Integer) As String
		Try
			index -= 1
			Dim MenuItem As MelbeTia.Menu.MenuItem = MelbeTia.Menu.MenuWorkspace.Singleton.MenuItems.ItemByIndex(index)
			If MenuItem IsNot Nothing Then
				MenuItemName = MenuItem.DisplayName
			Else
				MenuItemName = ""
			End If
		Catch ex As Exception
			MenuItemName = ""
		End Try
	End Function

	''' <summary>
	''' Zero is returned both for a missing item and for any exception.
	''' </summary>
	Public Function MenuItemLevel(ByVal MenuSessionID As String, ByVal index As Integer) As Integer
		Try
			index -= 1
			Dim MenuItem As MelbeTia.Menu.MenuItem = MelbeTia.Menu.MenuWorkspace.Singleton.MenuItems.ItemByIndex(index)
			If MenuItem IsNot Nothing Then
				MenuItemLevel = MenuItem.Level
			Else
				MenuItemLevel = 0
			End If
		Catch ex As Exception
			MenuItemLevel = 0
		End Try
	End Function

	Public Function MenuItemFileName(ByVal MenuSessionID As String, ByVal index As Integer) As String
		' The result is preset to empty so that level-1 items, which skip the assignment below,
		' return an empty string.
		MenuItemFileName = ""
		Try
			index -= 1
			Dim MenuItem As MelbeTia.Menu.MenuItem = MelbeTia.Menu.MenuWorkspace.Singleton.MenuItems.ItemByIndex(index)
			If MenuItem IsNot Nothing Then
				' Only items not at level 1 report a file name. For example, a level-2 item
				' returns its FileName and a level-1 item returns empty.
				If MenuItem.Level <> 1 Then
					MenuItemFileName = MenuItem.FileName
				End If
			Else
				MenuItemFileName = ""
			End If
		Catch ex As Exception
			MenuItemFileName = ""
		End Try
	End Function

	Public Function MenuItemWorksheetName(ByVal MenuSessionID As String, ByVal index As Integer) As String
		Try
			index -= 1
			Dim MenuItem As MelbeTia.Menu.MenuItem = MelbeTia.Menu.MenuWorkspace.Singleton.MenuItems.ItemByIndex(index)
			If MenuItem IsNot Nothing Then
				MenuItemWorksheetName = MenuItem.WorksheetName
			Else
				MenuItemWorksheetName = ""
			End If
		Catch ex As Exception
			MenuItemWorksheetName = ""
		End Try
	End Function

	Public Function MenuItemFullName(ByVal MenuSessionID As String, ByVal index As Integer) As String
		Try
			index -= 1
			Dim MenuItem As MelbeTia.Menu.MenuItem = MelbeTia.Menu.MenuWorkspace.Singleton.MenuItems.ItemByIndex(index)
			If MenuItem IsNot Nothing Then
				MenuItemFullName = MenuItem.MenuItemFullName
			Else
				MenuItemFullName = ""
			End If
		Catch ex As Exception
			MenuItemFullName = ""
		End Try
	End Function

	''' <summary>
	''' Uses the same shifted 1-based lookup as the other accessors and returns the item's
	''' ParentMenuItemFullName.
	''' </summary>
	Public Function MenuItemParentFullName(ByVal MenuSessionID As String, ByVal index As Integer) As String
		Try
			index -= 1
			Dim MenuItem As MelbeTia.Menu.MenuItem = MelbeTia.Menu.MenuWorkspace.Singleton.MenuItems.ItemByIndex(index)
			If MenuItem IsNot Nothing Then
				MenuItemParentFullName = MenuItem.ParentMenuItemFullName
			Else
				MenuItemParentFullName = ""
			End If
		Catch ex As Exception
			MenuItemParentFullName = ""
		End Try
	End Function

	''' <summary>
	''' Any exception from Clear is discarded, and the call simply returns. Populate and Reset below
	''' behave the same way.
	''' </summary>
	Public Sub ClearMenuWorkspace()
		Try
			MelbeTia.Menu.MenuWorkspace.Singleton.Clear()
		Catch ex As Exception
		End Try
	End Sub

	Public Sub PopulateMenuWorkspace()
		Try
			MelbeTia.Menu.MenuWorkspace.Singleton.Populate()
		Catch ex As Exception
		End Try
	End Sub

	Public Sub ResetMenuWorkspace()
		Try
			MelbeTia.Menu.MenuWorkspace.Singleton.Reset()
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' No return type is declared, so the method returns Object holding whatever RefreshMenuItem
	''' gives back. On exception it returns True.
	''' </summary>
	Public Function RefreshMenuItem(ByVal MenuSessionID As String, ByVal strMenuItem As String)
		Try
			Return MelbeTia.Menu.MenuWorkspace.Singleton.RefreshMenuItem(strMenuItem)
		Catch ex As Exception
			Return True
		End Try
	End Function

#End Region

	''' <summary>
	''' The result is always True. Exceptions from LoadSettings are not caught here and propagate to
	''' the caller.
	''' </summary>
	Public Function IsRibbonLoaded() As Boolean
		'Used to Prevent Multiple Ribbon Loads
		'If not yet Loaded then Load Settings
		RibbonWorkspace.Singleton.LoadSettings()
		'If already loaded then Nothing more to do
		Return True
	End Function

	''' <summary>
	''' Calls straight through without Try, so exceptions from the upgrade check reach VBA.
	''' CreateShortcut below does the same.
	''' </summary>
	Public Function CheckForUpgrade(ByVal bolSilent As Boolean) As Boolean
		Return MelbeTia.Processes.Checks.CheckForUpgrade(bolSilent)
	End Function

	Public Sub CreateShortcut()
		MelbeTia.Processes.Checks.CheckEXEShortcut(True, False)
	End Sub

	''' <summary>
	''' Opens the workspace chooser in set-active mode with both flags False. Unlike the bridge
	''' variants further down, it does not catch exceptions.
	''' </summary>
	Public Function ShowManageWorkspaces() As Boolean
		Return MelbeTia.Processes.WorkspaceProcessor.PromptSelectActiveWorkspace(MelbeTia.Processes.PromptSelectActiveWorkspaceModeEnum.ModeSetActive, False, False)
	End Function

	''' <summary>
	''' Returns the number of workspaces in the active app space, or 0 if reading it throws.
	''' </summary>
	Public Function WorkspaceCount(ByVal AppSpaceSessionID As String) As Integer
		Try
			Return MelbeTia.Data.Configuration.ActiveAppSpace.Singleton.Workspaces.Count
		Catch ex As Exception
			Return 0
		End Try
	End Function

	''' <summary>
	''' Reads ItemByPosition with the 1-based index shifted down, so index 1 reads position 0. A
	''' missing workspace or any exception gives an empty string.
	''' </summary>
	Public Function WorkspaceName(ByVal AppSpaceSessionID As String, ByVal index As Integer) As String
		Try
			index -= 1
			Dim objWorkspace As MelbeTia.Data.Configuration.Workspace = MelbeTia.Data.Configuration.ActiveAppSpace.Singleton.Workspaces.ItemByPosition(index)
			If objWorkspace IsNot Nothing Then
				Return objWorkspace.WorkspaceName
			Else
				Return ""
			End If
		Catch ex As Exception
			Return ""
		End Try
	End Function

	''' <summary>
	''' Returns the name of the workspace currently marked active, or empty when there is none or
	''' the lookup throws.
	''' </summary>
	Public Function ActiveWorkspaceName(ByVal WorkspaceSessionID As String) As String
		Try
			Dim objWorkspace As MelbeTia.Data.Configuration.Workspace = MelbeTia.Data.Configuration.ActiveAppSpace.Singleton.Workspaces.ActiveWorkspace
			If objWorkspace IsNot Nothing Then
				Return objWorkspace.WorkspaceName
			Else
				Return ""
			End If
		Catch ex As Exception
			Return ""
		End Try
	End Function

	''' <summary>
	''' Each Show dialog wrapper returns the dialog's Boolean result, and False if showing it
	''' throws.
	''' </summary>
	Public Function ShowManageDataWarehouses() As Boolean
		Try
			Return MelbeTia.Processes.Dialogs.ShowManageDataWarehouses
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Function ShowManageSystemDataWarehouses() As Boolean
		Try
			Return MelbeTia.Processes.Dialogs.ShowManageSystemDataWarehouses
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Function ShowManageDataFiles(ByVal bolWithRefresh As Boolean) As Boolean
		Try
			Return MelbeTia.Processes.Dialogs.ShowManageDataFiles(bolWithRefresh)
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Function ShowManageCurrencies() As Boolean
		Try
			Return MelbeTia.Processes.Dialogs.ShowManageCurrencies
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Function ShowManageVersions() As Boolean
		Try
			Return MelbeTia.Processes.Dialogs.ShowManageVersions
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' The integer mode and default tab are converted to their enums separately, and each falls
	''' back to its enum's zero value if its conversion throws. The dialog is then opened, returning
	''' False if that call throws.
	''' </summary>
	Public Function ShowManageUserOptions(ByVal intMode As Integer, ByVal intDefaultTab As Integer) As Boolean
		Dim UserOptionsMode As MelbeTia.Processes.UserOptionsModeEnum
		Try
			UserOptionsMode = CType(intMode, MelbeTia.Processes.UserOptionsModeEnum)
		Catch ex As Exception
			UserOptionsMode = CType(0, MelbeTia.Processes.UserOptionsModeEnum)
		End Try
		Dim UserOptionsDefaultTab As MelbeTia.Processes.UserOptionsDefaultTabEnum
		Try
			UserOptionsDefaultTab = CType(intDefaultTab, MelbeTia.Processes.UserOptionsDefaultTabEnum)
		Catch ex As Exception
			UserOptionsDefaultTab = CType(0, MelbeTia.Processes.UserOptionsDefaultTabEnum)
		End Try
		Try
			Return MelbeTia.Processes.Dialogs.ShowManageUserOptions(UserOptionsMode, UserOptionsDefaultTab)
		Catch ex As Exception
			Return False
		End Try
	End Function

#End Region

#Region " DotNet Bridge Functions "

	''' <summary>
	''' Asks the ribbon to refresh its controls. Any exception is discarded.
	''' </summary>
	Public Sub DotNetBridge_InvalidateRibbon()
		Try
			MelbeTia.Ribbon.RibbonWorkspace.Singleton.InvalidateRibbon()
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' The PromptSelectActiveWorkspace entry points differ only in mode and flags. This one uses
	''' the get-data current-or-default mode and always passes False for the admin override.
	''' </summary>
	Public Function DotNetBridge_GetData_PromptSelectActiveWorkspace(ByVal bolSilent As Boolean) As Boolean
		Try
			Return MelbeTia.Processes.WorkspaceProcessor.PromptSelectActiveWorkspace(MelbeTia.Processes.PromptSelectActiveWorkspaceModeEnum.ModeGetDataCurrentOrDefault, bolSilent, False)
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Uses startup mode and passes the caller's silent and admin-override flags through unchanged.
	''' </summary>
	Public Function DotNetBridge_Startup_PromptSelectActiveWorkspace(ByVal bolSilent As Boolean, ByVal bolAdminOverrideStartup As Boolean) As Boolean
		Try
			Return MelbeTia.Processes.WorkspaceProcessor.PromptSelectActiveWorkspace(MelbeTia.Processes.PromptSelectActiveWorkspaceModeEnum.ModeStartup, bolSilent, bolAdminOverrideStartup)
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Function DotNetBridge_CheckWorkspaceDatabaseValid(ByVal bolSilent As Boolean) As Boolean
		Try
			Return MelbeTia.Processes.Checks.CheckWorkspaceDatabaseValid(bolSilent)
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' When the workspace list is empty it is populated first, so the name lookup has items to
	''' search on the first call. The item found by name is passed to SetActiveWorkspace with the
	''' flags False and True.
	''' </summary>
	Public Function DotNetBridge_SetActiveWorkspace(ByVal strWorkspaceName As String) As Boolean
		Try
			Dim objWorkspaces As MelbeTia.Data.Configuration.Workspaces = MelbeTia.Data.Configuration.ActiveAppSpace.Singleton.Workspaces
			If objWorkspaces.Count = 0 Then objWorkspaces.Populate(Nothing)
			Return MelbeTia.Processes.WorkspaceProcessor.SetActiveWorkspace(objWorkspaces.ItemByName(strWorkspaceName), False, True)
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Creates a throwaway SoftwareClearer solely to run ClearInstallation. Any exception is
	''' discarded.
	''' </summary>
	Public Sub DotNetBridge_ClearInstallation()
		Try
			With New MelbeTia.Processes.SoftwareClearer
				.ClearInstallation()
			End With
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' The three collection lookups sit outside Try, so a failure there propagates to the caller.
	''' The refresh steps below are each guarded separately, so a failure in one still lets the next
	''' run.
	''' </summary>
	Public Sub DotNetBridge_Licensing_Update()
		Dim objLicensing As MelbeTia.Data.Configuration.Licensing = MelbeTia.Data.Configuration.ActiveAppSpace.Singleton.Licensing
		Dim objRegistrationInfos As MelbeTia.Data.Configuration.RegistrationInfos = objLicensing.RegistrationInfos
		Dim objRegistrationKeys As MelbeTia.Data.Configuration.RegistrationKeys = objLicensing.RegistrationKeys
		' Registration infos are cleared and repopulated first, then the keys, and Update runs
		' last, after both refreshes.
		Try
			objRegistrationInfos.Clear()
			objRegistrationInfos.Populate(Nothing)
		Catch ex As Exception
		End Try
		Try
			objRegistrationKeys.Clear()
			objRegistrationKeys.Populate(Nothing)
		Catch ex As Exception
		End Try
		Try
			objLicensing.Update()
		Catch ex As Exception
		End Try
	End Sub

	Public Function DotNetBridge_Licensing_CheckInstallationFolder(ByVal bolSilent As Boolean) As Boolean
		Try
			Return MelbeTia.Processes.LicensingChecks.CheckInstallationFolder(bolSilent)
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Forwards the paths, password and silent flag unchanged, returning False if the compaction
	''' call throws.
	''' </summary>
	Public Function DotNetBridge_CompactDatabase(ByVal strSourcePath As String, ByVal strDestinationPath As String, ByVal strPassword As String, ByVal bolSilent As Boolean) As Boolean
		Try
			Return MelbeTia.Processes.CompactDatabaseWrapper.CompactDatabase(strSourcePath, strDestinationPath, strPassword, bolSilent)
		Catch ex As Exception
			Return False
		End Try
	End Function

	Public Function DotNetBridge_WebBrowser_OpenURL(ByVal strURL As String) As Boolean
		Try
			Return MelbeTia.Core.WebBrowserWrapper.OpenUrl(strURL)
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Both conversion bridges return an empty string on exception, so an empty result covers any
	''' failed conversion.
	''' </summary>
	Public Function DotNetBridge_JsonToXml(ByVal strJSON As String) As String
		Try
			Return MelbeTia.Core.JsonWrapper.JsonToXml(strJSON)
		Catch ex As Exception
			Return ""
		End Try
	End Function

	Public Function DotNetBridge_XmlToJson(ByVal strXml As String) As String
		Try
			Return MelbeTia.Core.JsonWrapper.XmlToJson(strXml)
		Catch ex As Exception
			Return ""
		End Try
	End Function

	''' <summary>
	''' Looks the name up among the active workspace's data warehouses and passes both the
	''' collection and the found item to the edit dialog. An unknown name returns False without
	''' showing anything.
	''' </summary>
	Public Function DotNetBridge_ShowEditDataWarehouse(ByVal strDataWarehouseName As String) As Boolean
		Try
			Dim objDataWarehouses As MelbeTia.Data.Workspace.DataWarehouses = MelbeTia.Data.Workspace.ActiveWorkspace.Singleton.DataWarehouses
			Dim objDataWarehouse As MelbeTia.Data.Workspace.DataWarehouse = objDataWarehouses.ItemByName(strDataWarehouseName)
			If objDataWarehouse IsNot Nothing Then
				Return MelbeTia.Processes.Dialogs.ShowEditDataWarehouse(objDataWarehouses, objDataWarehouse)
			Else
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Follows the same pattern for data files, except that only the found file is passed to the
	''' dialog.
	''' </summary>
	Public Function DotNetBridge_ShowEditDataFile(ByVal straDataFileName As String) As Boolean
		Try
			Dim objDataFile As MelbeTia.Data.Workspace.DataFile = MelbeTia.Data.Workspace.ActiveWorkspace.Singleton.DataFiles.ItemByName(straDataFileName)
			If objDataFile IsNot Nothing Then
				Return MelbeTia.Processes.Dialogs.ShowEditDataFile(objDataFile)
			Else
				Return False
			End If
		Catch ex As Exception
			Return False
		End Try
	End Function

#End Region

#Region "VSTO generated code"

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Excel.Factory, ByVal serviceProvider As System.IServiceProvider)
		MyBase.New(factory, serviceProvider, "ThisWorkbook", "ThisWorkbook")

		' Globals.Factory is set here, before Initialize runs, because InitializeControls creates
		' the actions pane through it.
		Globals.Factory = factory
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Protected Overrides Sub Initialize()
		MyBase.Initialize()
		' Fetches the host Excel Application by its host item name and keeps it in
		' ThisApplication.
		Me.ThisApplication = Me.GetHostItem(Of Global.Microsoft.Office.Interop.Excel.Application)(GetType(Global.Microsoft.Office.Interop.Excel.Application), "Application")

		' Registers this instance in Globals so that other code can reach the workbook.
		Globals.ThisWorkbook = Me

		Global.System.Windows.Forms.Application.EnableVisualStyles()

		' The order matters here. Cached data is filled first, and InitializeControls must create
		' the actions pane before InitializeComponents sets its properties. InitializeData runs
		' last.
		Me.InitializeCachedData()
		Me.InitializeControls()
		Me.InitializeComponents()
		Me.InitializeData()
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Protected Overrides Sub FinishInitialization()
		' Raises Startup, which runs ThisWorkbook_Startup above.
		Me.OnStartup()
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Protected Overrides Sub InitializeDataBindings()
		' The workbook and the actions pane both enter initialisation before binding.
		' EndInitialization then leaves them in reverse order.
		Me.BeginInitialization()
		Me.BindToData()
		Me.EndInitialization()
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Private Sub InitializeCachedData()
		' Cached data is filled only when a data host exists and its cache has been initialised;
		' otherwise the step is skipped.
		If (Not (Me.DataHost) Is Nothing) AndAlso Me.DataHost.IsCacheInitialized Then
			Me.DataHost.FillCachedData(Me)
		End If
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Private Sub InitializeData()
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Private Sub BindToData()
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Private Sub StartCaching(ByVal MemberName As String)
		' StartCaching, StopCaching, IsCached and NeedsFill all delegate to the DataHost, passing
		' this workbook as the owner.
		Me.DataHost.StartCaching(Me, MemberName)
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Private Sub StopCaching(ByVal MemberName As String)
		Me.DataHost.StopCaching(Me, MemberName)
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Private Function IsCached(ByVal MemberName As String) As Boolean
		Return Me.DataHost.IsCached(Me, MemberName)
	End Function

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Private Sub BeginInitialization()
		Me.BeginInit()
		Me.ActionsPane.BeginInit()
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Private Sub EndInitialization()
		Me.ActionsPane.EndInit()
		Me.EndInit()
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Private Sub InitializeControls()
		' The actions pane is created through the factory stored by the constructor, with this
		' workbook as its host.
		Me.ActionsPane = Globals.Factory.CreateActionsPane(Nothing, Nothing, "ActionsPane", "ActionsPane", Me)
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Private Sub InitializeComponents()
		Me.ActionsPane.AutoSize = False
		Me.ActionsPane.AutoValidate = Global.System.Windows.Forms.AutoValidate.EnablePreventFocusChange
	End Sub

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
	Private Function NeedsFill(ByVal MemberName As String) As Boolean
		Return Me.DataHost.NeedsFill(Me, MemberName)
	End Function

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Protected Overrides Function GetAutomationObject() As Object
		' Returns this instance as the automation object, which is what VBA code receives when it
		' calls into the customisation. That is how the public members above are reached from VBA.
		Return Me
	End Function

	<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
	 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0"), _
	 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
	Protected Overrides Sub OnShutdown()
		' The actions pane is disposed before the base shutdown runs.
		CType(Me.ActionsPane, System.IDisposable).Dispose()
		MyBase.OnShutdown()
	End Sub

	<System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
	Friend WithEvents ThisApplication As Global.Microsoft.Office.Interop.Excel.Application

	Public Const CLASSID As String = "9DE2EB63-97D2-4600-AFB9-6C41EF3BE47D"

	''' <summary>
	''' This is the offset between 1-based indexes passed from VBA and 0-based lookup positions. It
	''' matches the subtraction of 1 in the index-based accessors.
	''' </summary>
	Public Const VBA_TO_NET_OFFSET As Integer = 1

#End Region

	Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
		' Supplies a new Ribbon instance as the ribbon extensibility object Excel uses for this
		' workbook's custom ribbon.
		Return New Ribbon()
	End Function

End Class
