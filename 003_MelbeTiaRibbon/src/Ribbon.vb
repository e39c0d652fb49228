' Serves the add-in's Office ribbon. It hands Office the ribbon XML from an embedded resource,
' answers the ribbon's image, visibility and label callbacks, and turns button clicks into
' dialogs, macros, worksheets, files or web pages. Visibility and labels are worked out again from
' user options and licensing after a LoadSettings call, and the ShowHide methods flip a user
' option, invalidate the ribbon so those callbacks run again, then pick a tab. Control tags carry
' macro names and "Workbook\Sheet" paths, which ParseTag resolves against the system folder
' reported by BudgetLink.xls. The Schedule methods store their target in the m_strScheduled fields
' and start background threads that act after short sleeps, with m_strScheduledTab also serving as
' a signal between those threads.
Option Explicit On
Imports System.Drawing
Imports System.Threading
Imports Excel = Microsoft.Office.Interop.Excel
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.[Shared]

'Turn on the COMVisible attribute for this class
<System.Runtime.InteropServices.ComVisible(True)>
Public Class Ribbon
    Implements Microsoft.Office.Core.IRibbonExtensibility

    ''' <summary>
    ''' Set only in Ribbon_Load and Nothing before it. Every tab switch and Invalidate goes through
    ''' this reference, and ActivateTab swallows the failure if it is still Nothing.
    ''' </summary>
    Private m_objRibbonUI As Microsoft.Office.Core.IRibbonUI

    ''' <summary>
    ''' Shared singleton taken in the constructor. LoadSettings is called on it before nearly every
    ''' callback reads options, and Ribbon_Load gives it the same IRibbonUI this class holds.
    ''' </summary>
    Private m_objRibbonWorkspace As RibbonWorkspace


    ''' <summary>
    ''' Tab that a background thread is to activate. DelayedRibbonActivateThread clears it when done
    ''' and DelayedRunMacroThread polls it, so a non-empty value means a tab switch is still
    ''' pending.
    ''' </summary>
    Private m_strScheduledTab As String
    Private m_strScheduledReviewBudgetsParameters As String
    ''' <summary>
    ''' Sheet tag for DelayedActivateSheetThread, in the "Workbook\Sheet" form that ParseTag splits;
    ''' it is cleared once the thread has tried it.
    ''' </summary>
    Private m_strScheduledSheet As String
    ''' <summary>
    ''' Workbook names that DelayedRunMacroExThread tests the active workbook against; after use it
    ''' is reset to a one-element array holding an empty string.
    ''' </summary>
    Private m_strScheduledWorkbooks() As String
    ''' <summary>
    ''' Macro name for DelayedRunMacroThread or DelayedRunMacroExThread. It is set before the thread
    ''' starts, because the thread procedures take no argument.
    ''' </summary>
    Private m_strScheduledMacro As String


    ''' <summary>
    ''' Loads settings at construction; the callbacks load them again before each read.
    ''' </summary>
    Public Sub New()
        m_objRibbonWorkspace = RibbonWorkspace.Singleton()
        m_objRibbonWorkspace.LoadSettings()
        Return
    End Sub

#Region "IRibbonExtensibility Members"

    ''' <summary>
    ''' Office calls this for the ribbon XML. The resource name is matched without regard to case,
    ''' and Nothing comes back if no embedded resource has that name.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As System.String) As System.String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI
        Return Ribbon.GetResourceText("MelbeTia.Ribbon.Ribbon.xml")
    End Function

#End Region

#Region "Ribbon Callbacks"
    
    ''' <summary>
    ''' The onLoad callback is the only place m_objRibbonUI is set. The ribbon is shared with the
    ''' workspace and the functions tab is brought forward. Invalidate then makes Office call every
    ''' get callback again, so visibility and labels reflect the loaded settings.
    ''' </summary>
    Public Sub Ribbon_Load(ByVal ribbonUI As Microsoft.Office.Core.IRibbonUI)
        Me.m_objRibbonUI = ribbonUI
        Me.m_objRibbonWorkspace.RibbonUI = ribbonUI
        Me.ActivateTab("tabMelbeTiaFunctions")
        Me.m_objRibbonUI.Invalidate()
    End Sub


    ''' <summary>
    ''' Each GetImage callback returns a bitmap from the project resources to the control whose
    ''' getImage attribute names it.
    ''' </summary>
    Public Function GetImageBlank(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Blank
    End Function

    Public Function GetImageClose(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Close
    End Function

    Public Function GetImageMelbeTiaSettings(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.MelbeTiaSettings
    End Function

    Public Function GetImageMelbeTiaUtilities(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.MelbeTiaUtilities
    End Function

    Public Function GetImageExcel(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Excel
    End Function

    Public Function GetImageGetData(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.GetData
    End Function

    Public Function GetImageSendGetDataLog(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.SendGetDataLog
    End Function

    Public Function GetImageAutoUploadMacros(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.AutoUploadMacros
    End Function

    Public Function GetImageCustomise(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Customise
    End Function

    Public Function GetImageLayout(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Layout
    End Function

    Public Function GetImagePublish(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Publish
    End Function

    Public Function GetImageDrilldown(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Drilldown
    End Function

    Public Function GetImageShowAll(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ShowAll
    End Function

    Public Function GetImageHideAll(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.HideAll
    End Function

    Public Function GetImageHelp(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Help
    End Function

    Public Function GetImageSupport(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Support
    End Function

    Public Function GetImageHelpUserGuide(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.HelpUserGuide
    End Function

    Public Function GetImageHelpGettingStartedGuide(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.HelpGettingStartedGuide
    End Function

    Public Function GetImageHelpSystemAdmin(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.HelpSystemAdmin
    End Function

    Public Function GetImageManageWorkspaces(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageWorkspaces
    End Function

    Public Function GetImageManageDataFiles(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageDataFiles
    End Function

    Public Function GetImageManageCompanyGroups(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageCompanyGroups
    End Function

    Public Function GetImageManageDataWarehouses(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageDataWarehouses
    End Function

    Public Function GetImageManageLicense(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageLicense
    End Function

    Public Function GetImageManageOptions(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageOptions
    End Function

    Public Function GetImageCurrencies(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageCurrencies
    End Function

    Public Function GetImageAccountHierarchies(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageAccountHiearchies
    End Function

    Public Function GetImageEditAccountHierarchyMappings(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.EditAccountHierarchyMappings
    End Function

    Public Function GetImageAccountSets(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageAccountSets
    End Function

    Public Function GetImageJobGroups(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageJobGroups
    End Function

    Public Function GetImageJobSets(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageJobSets
    End Function

    Public Function GetImageExcludedJobs(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageExcludedJobs
    End Function

    Public Function GetImageReports(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Reports
    End Function

    Public Function GetImageSecurity(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Security
    End Function

    Public Function GetImageWorksheetSets(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.ManageWorsheetSets
    End Function

    Public Function GetImageLicense(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.License
    End Function

    Public Function GetImageVersionControl(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.VersionControl
    End Function

    Public Function GetImageBudgetDataSources(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.BudgetDataSources
    End Function

    Public Function GetImageUpgrade(ByVal control As Microsoft.Office.Core.IRibbonControl) As Bitmap
        Return My.Resources.Upgrade
    End Function

    ''' <summary>
    ''' Click callbacks take the clicked control as sender. Most ignore it and call straight into
    ''' Processes; those that read sender.Tag use the Tag text from the ribbon XML as a macro name,
    ''' sheet path, file path or URL.
    ''' </summary>
    Public Sub OnSendGetDataLogs(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Processes.WorkspaceProcessor.SendGetDataLogs()
    End Sub

    Public Sub OnManageWorkspaces(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Processes.WorkspaceProcessor.PromptSelectActiveWorkspace(Processes.PromptSelectActiveWorkspaceModeEnum.ManageWorkspaces, False, False)
    End Sub

    Public Sub OnManageDataFiles(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Processes.Dialogs.ShowManageDataFiles(True)
    End Sub

    Public Sub OnManageDataWarehouses(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Processes.Dialogs.ShowManageDataWarehouses()
    End Sub

    Public Sub OnManageCurrencies(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Processes.Dialogs.ShowManageCurrencies()
    End Sub

    Public Sub OnManageVersions(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Processes.Dialogs.ShowManageVersions()
    End Sub

    Public Sub OnSetUserOptions(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Processes.Dialogs.ShowManageUserOptions(Processes.UserOptionsModeEnum.SetOptions, Processes.UserOptionsDefaultTabEnum.GetData)
    End Sub

    Public Sub OnCheckForUpgrade(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Processes.Checks.CheckForUpgrade(False)
    End Sub

    Public Sub OnRunMacro(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        ' The Tag holds a macro name that RunMacro tries first as given and then with the system
        ' folder inserted, as in "'Tools.xlsm'!Main".
        Me.RunMacro(sender.Tag)
    End Sub

    Public Sub OnShowNotImplemented(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Me.ShowNotImplemented()
    End Sub

    Public Sub OnShowHideExcelTabs(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Me.ShowHideExcelTabs()
    End Sub

    Public Sub OnShowHideSettingsTab(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Me.ShowHideSettingsTab()
    End Sub

    Public Sub OnShowHideUtilitiesTab(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Me.ShowHideUtilitiesTab()
    End Sub

    Public Sub OnShowHideDeveloperTab(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Me.ShowHideDeveloperTab()
    End Sub

    Public Sub OnShowWorksheet(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        ' The Tag is a "Workbook\Sheet" path under the system folder. The worksheet that
        ' ShowWorksheet returns is not used here, and no named ranges are filled.
        Me.ShowWorksheet(sender.Tag)
    End Sub

    Public Sub OnShowFile(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        ' The Tag is a path under the system folder and must contain a backslash after its first
        ' character, or ShowFile does nothing.
        Me.ShowFile(sender.Tag)
    End Sub

    Public Sub OnShowURL(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        ' The Tag is used as the URL itself, with no folder added.
        Me.ShowURL(sender.Tag)
    End Sub

    Public Sub OnShowURLSupport(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        ' The Support, Help and Getting Started addresses are read from the initialisation options
        ' at click time, not from the control's Tag.
        Me.ShowURL(ActiveAppSpace.Singleton().InitialisationOptions.ProductSupportWebsite)
    End Sub

    Public Sub OnShowURLHelp(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Me.ShowURL(ActiveAppSpace.Singleton().InitialisationOptions.ProductHelpWebsite)
    End Sub

    Public Sub OnShowURLUserGuide(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Me.ShowURL(ActiveAppSpace.Singleton().InitialisationOptions.ProductHelpWebsite)
    End Sub

    Public Sub OnShowURLGettingStarted(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Me.ShowURL(ActiveAppSpace.Singleton().InitialisationOptions.ProductGettingStartedGuide)
    End Sub

    Public Sub OnRemoveWorksheetGUID(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        Me.RemoveWorksheetGUID()
    End Sub

    Public Sub OnClose(ByVal sender As Microsoft.Office.Core.IRibbonControl)
        ' Close runs first, while the Excel application reference is still set; only then is that
        ' shared reference cleared.
        Processes.CloseProcess.Close(False)
        Core.Excel.ExcelApplication.Current = Nothing
    End Sub

    ''' <summary>
    ''' The four tab visibility callbacks reload settings and read the matching user option. Any
    ''' exception from loading or reading hides the tab instead of reaching Office.
    ''' </summary>
    Public Function GetVisibleExcel(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Dim blnReturnValue As Boolean
        Try
            Me.m_objRibbonWorkspace.LoadSettings()
            blnReturnValue = ActiveWorkspace.Singleton().UserOptions.ShowExcelRibbon
        Catch ex As Exception
            blnReturnValue = False
        End Try
        Return blnReturnValue
    End Function

    Public Function GetVisibleMelbeTiaSettings(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Dim blnReturnValue As Boolean
        Try
            Me.m_objRibbonWorkspace.LoadSettings()
            blnReturnValue = ActiveWorkspace.Singleton().UserOptions.ShowSettingsRibbon
        Catch ex As Exception
            blnReturnValue = False
        End Try
        Return blnReturnValue
    End Function

    Public Function GetVisibleMelbeTiaUtilities(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Dim blnReturnValue As Boolean
        Try
            Me.m_objRibbonWorkspace.LoadSettings()
            blnReturnValue = ActiveWorkspace.Singleton().UserOptions.ShowUtilitiesRibbon
        Catch ex As Exception
            blnReturnValue = False
        End Try
        Return blnReturnValue
    End Function

    Public Function GetVisibleMelbeTiaDeveloper(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Dim blnReturnValue As Boolean
        Try
            Me.m_objRibbonWorkspace.LoadSettings()
            blnReturnValue = ActiveWorkspace.Singleton().UserOptions.ShowDeveloperRibbon
        Catch ex As Exception
            blnReturnValue = False
        End Try
        Return blnReturnValue
    End Function

    Public Function GetVisibleHelp(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().InitialisationOptions.ProductHelpWebsite.Length > 0
    End Function

    Public Function GetVisibleSupport(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().InitialisationOptions.ProductSupportWebsite.Length > 0
    End Function

    ''' <summary>
    ''' Both addresses must be non-empty. For example, a check address with an empty download
    ''' address gives True AndAlso False, so the Upgrade button stays hidden.
    ''' </summary>
    Public Function GetVisibleUpgrade(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Dim objInitialisationOptions As InitialisationOptions
        Dim blnReturnValue As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        objInitialisationOptions = ActiveAppSpace.Singleton().InitialisationOptions
        blnReturnValue = objInitialisationOptions.ProductCheckLatestVersionWebsite.Length > 0
        blnReturnValue = blnReturnValue AndAlso objInitialisationOptions.ProductDownloadLatestVersionWebsite.Length > 0
        Return blnReturnValue
    End Function

    ''' <summary>
    ''' Licensed buttons are shown when GetMinimumEditionByOption returns an edition for the option,
    ''' and hidden when it returns Nothing.
    ''' </summary>
    Public Function GetVisibleCompanyGroups(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.WorkspaceCompanyGroups, True) IsNot Nothing
    End Function

    Public Function GetVisibleAccounts(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        ' Group callback: the group is visible when either child button is. OrElse skips the
        ' account-sets lookup when hierarchies are already visible, so LoadSettings runs once or
        ' twice.
        Return Me.GetVisibleAccountHierarchies(control) OrElse Me.GetVisibleAccountSets(control)
    End Function

    Public Function GetVisibleAccountHierarchies(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.AccountHierarchy, 1) IsNot Nothing
    End Function

    Public Function GetVisibleAccountSets(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.WorksheetAccountSets, True) IsNot Nothing
    End Function

    Public Function GetVisibleCurrencies(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.WorkspaceCurrencies, True) IsNot Nothing
    End Function

    Public Function GetVisibleDrilldown(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.WorksheetDrillDowns, True) IsNot Nothing
    End Function

    Public Function GetVisibleJobs(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        ' The job group follows the same rule as the accounts group, checking job groups first and
        ' job sets only when those are hidden.
        Return Me.GetVisibleJobGroups(control) OrElse Me.GetVisibleJobSets(control)
    End Function

    Public Function GetVisibleJobGroups(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.JobGroups, True) IsNot Nothing
    End Function

    Public Function GetVisibleJobSets(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.WorksheetJobSets, True) IsNot Nothing
    End Function

    Public Function GetVisibleVersionControl(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.VersionControl, 1) IsNot Nothing
    End Function

    Public Function GetVisibleDataWarehouses(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.WorkspaceDataWarehouses, 1) IsNot Nothing
    End Function

    Public Function GetVisibleBudgetDataSources(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.WorksheetBudgetDataSources, True) IsNot Nothing
    End Function

    Public Function GetVisibleSecurity(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.Security, True) IsNot Nothing
    End Function

    Public Function GetVisibleAutoUpload(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Me.m_objRibbonWorkspace.LoadSettings()
        Return ActiveAppSpace.Singleton().Licensing.GetMinimumEditionByOption(SystemOptionSystemTypeEnum.AutoUpload, True) IsNot Nothing
    End Function

    ''' <summary>
    ''' The functions tab label is the product short name from the initialisation options. The other
    ''' tab labels are fixed text, though settings are still loaded first.
    ''' </summary>
    Public Function GetLabelMelbeTiaFunctions(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Me.m_objRibbonWorkspace.LoadSettings()
        GetLabelMelbeTiaFunctions = ActiveAppSpace.Singleton().InitialisationOptions.ProductShortName
    End Function

    Public Function GetLabelMelbeTiaSettings(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Me.m_objRibbonWorkspace.LoadSettings()
        GetLabelMelbeTiaSettings = "Settings"
    End Function

    Public Function GetLabelMelbeTiaUtilities(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Me.m_objRibbonWorkspace.LoadSettings()
        GetLabelMelbeTiaUtilities = "Utilities"
    End Function

    Public Function GetLabelMelbeTiaDeveloper(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Me.m_objRibbonWorkspace.LoadSettings()
        GetLabelMelbeTiaDeveloper = "Developer"
    End Function

    ''' <summary>
    ''' Toggle labels name the action a click would take. With ShowExcelRibbon False the button
    ''' reads "Show Excel Ribbon"; after OnShowHideExcelTabs flips the option, Invalidate reruns
    ''' this callback and the button reads "Hide Excel Ribbon".
    ''' </summary>
    Public Function GetLabelExcelRibbon(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Me.m_objRibbonWorkspace.LoadSettings()
        If ActiveWorkspace.Singleton().UserOptions.ShowExcelRibbon = False Then
            GetLabelExcelRibbon = "Show Excel Ribbon"
        Else
            GetLabelExcelRibbon = "Hide Excel Ribbon"
        End If
    End Function

    Public Function GetLabelSettingsRibbon(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Me.m_objRibbonWorkspace.LoadSettings()
        If ActiveWorkspace.Singleton().UserOptions.ShowSettingsRibbon = False Then
            GetLabelSettingsRibbon = "Show Settings Ribbon"
        Else
            GetLabelSettingsRibbon = "Hide Settings Ribbon"
        End If
    End Function

    Public Function GetLabelUtilitiesRibbon(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Me.m_objRibbonWorkspace.LoadSettings()
        If ActiveWorkspace.Singleton().UserOptions.ShowUtilitiesRibbon = False Then
            GetLabelUtilitiesRibbon = "Show Utilities Ribbon"
        Else
            GetLabelUtilitiesRibbon = "Hide Utilities Ribbon"
        End If
    End Function

    Public Function GetLabelDeveloperRibbon(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Me.m_objRibbonWorkspace.LoadSettings()
        If ActiveWorkspace.Singleton().UserOptions.ShowDeveloperRibbon = False Then
            GetLabelDeveloperRibbon = "Show Developer Ribbon"
        Else
            GetLabelDeveloperRibbon = "Hide Developer Ribbon"
        End If
    End Function

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Scans every manifest resource name, so a name that differs only in case still matches. The
    ''' first match is read whole as text using StreamReader's default encoding detection, and
    ''' Nothing is returned when no name matches.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                ' Using closes the reader and its stream even on the early Return.
                Using resourceReader As System.IO.StreamReader = New System.IO.StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Tries up to two forms of the macro name through Application.Run. A failure of the first form
    ''' is silent; one error box appears only if both forms fail.
    ''' </summary>
    Private Sub RunMacro(ByVal strMacro As String)
        Dim blnSuccess As Boolean

        blnSuccess = False

        If blnSuccess = False Then
            Try
                Globals.ThisWorkbook.Application.Run(strMacro)
                blnSuccess = True
            Catch ex As Exception
                'Attempt next method
            End Try
        End If

        If blnSuccess = False Then
            Try
                ' The second form applies only to names that start with a quote. The system folder
                ' goes right after the quote, with each quote in the folder doubled so the quoted
                ' path stays one token. With a folder of C:\Sys\, "'Tools.xlsm'!Main" becomes
                ' "'C:\Sys\Tools.xlsm'!Main". An empty name makes Substring throw, which is caught
                ' and ends in the error box.
                If strMacro.Substring(0, 1) = "'" Then
                    strMacro = strMacro.Substring(0, 1) + Data.Configuration.AppSpaceFileSystem.GetSystemFolder.Replace("'", "''") + strMacro.Substring(1)
                    Globals.ThisWorkbook.Application.Run(strMacro)
                    blnSuccess = True
                End If
            Catch ex As Exception
                'Attempt next method
            End Try
        End If

        If blnSuccess = False Then
            'Failed to open tab or workbook when selecting menu item.
            MsgBox("Failed to show dialogue.", MsgBoxStyle.Critical, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Opens the tagged workbook if it is not open, optionally writes up to two named ranges,
    ''' brings the sheet forward and hides the previously active workbook's window. Returns the
    ''' worksheet once it has been found, even if a later step fails, and Nothing otherwise. Errors
    ''' are reported with a message box rather than thrown.
    ''' </summary>
    Private Function ShowWorksheet(ByVal strTag As String, _
                                    Optional ByVal strNamedRange1 As String = "", _
                                    Optional ByVal strValue1 As String = "", _
                                    Optional ByVal strNamedRange2 As String = "", _
                                    Optional ByVal strValue2 As String = "") As Excel.Worksheet

        Dim strWorkbook As String = ""
        Dim strWorksheet As String = ""
        Dim strFolder As String = ""
        Dim blnWorkbookJustOpened As Boolean
        Dim blnIsActiveSheet As Boolean
        Dim objApp As Excel.Application = Nothing
        Dim objWorkbook As Excel.Workbook = Nothing
        Dim objWorksheet As Excel.Worksheet = Nothing
        Dim objActiveWorkbook As Excel.Workbook = Nothing
        Dim objActiveWorksheet As Excel.Worksheet = Nothing

        Try
            ' The active workbook and sheet are captured before anything opens, because later
            ' steps compare against them and hide that workbook.
            objApp = Globals.ThisWorkbook.Application
            objActiveWorkbook = objApp.ActiveWorkbook
            objActiveWorksheet = objApp.ActiveSheet

            Me.ParseTag(objApp, strTag, strFolder, strWorkbook, strWorksheet)

            ' When ParseTag leaves the workbook or the sheet empty, everything is skipped silently
            ' and Nothing is returned.
            If strWorkbook.Length > 0 And strWorksheet.Length > 0 Then

                'Activate and Update workbook and worksheet.

                'Open workbook.
                Try
                    ' Workbooks(name) finds only workbooks that are already open. A miss throws,
                    ' and the catch turns it into Nothing so the open path below runs.
                    objWorkbook = objApp.Workbooks(strWorkbook)
                Catch ex As Exception
                    objWorkbook = Nothing
                End Try
                If objWorkbook Is Nothing Then
                    ' The path is the system folder plus the tag's workbook part, e.g. "C:\Sys\" &
                    ' "Budget.xlsm". The workbook is marked as just opened, so its sheet is never
                    ' treated as the active one below.
                    objWorkbook = objApp.Workbooks.Open(strFolder & strWorkbook)
                    blnWorkbookJustOpened = True
                End If

                'Ensure worksheet is open.
                If objWorkbook IsNot Nothing Then
                    'Open worksheet.
                    objWorksheet = objWorkbook.Sheets(strWorksheet)
                Else
                    MsgBox("Failed to open workbook.", MsgBoxStyle.Critical, "Error")
                End If

                'Update worksheet.
                If objWorksheet IsNot Nothing Then

                    'Populate named range items.
                    If strNamedRange1.Length > 0 Then objWorksheet.Range(strNamedRange1).Value = strValue1
                    ' As with the line above, an empty range name skips the write, so calling
                    ' ShowWorksheet with only a tag changes no cells.
                    If strNamedRange2.Length > 0 Then objWorksheet.Range(strNamedRange2).Value = strValue2

                    ' A sheet in a workbook opened by this call cannot be the one that was active,
                    ' so it is always activated; otherwise the object comparison decides.
                    If blnWorkbookJustOpened Then
                        blnIsActiveSheet = False
                    Else
                        blnIsActiveSheet = objWorksheet Is objActiveWorksheet
                    End If

                    ' The first window is made visible again in case an earlier call of this
                    ' method or ActivateSheet hid it.
                    objWorkbook.Windows(1).Visible = True

                    ' When the target sheet is already active, the BudgetLink.xls SystemRefresh
                    ' macro runs instead of a second activation, so clicking the button for the
                    ' sheet in view refreshes it.
                    If blnIsActiveSheet = False Then
                        'Activate Sheet.
                        objWorkbook.Activate()
                        objWorksheet.Activate()
                    Else
                        'System Refresh.
                        objApp.Run("BudgetLink.xls!SystemRefresh")
                    End If

                    'Hide original workbook.
                    If objActiveWorkbook IsNot Nothing Then
                        ' Only a different workbook is hidden; hiding the same workbook would hide
                        ' the sheet just shown.
                        If objWorkbook IsNot objActiveWorkbook Then
                            objActiveWorkbook.Windows(1).Visible = False
                        End If
                    End If

                Else
                    ' A sheet name missing from Sheets normally throws in the interop call
                    ' instead, which ends in the Catch below with the workbook message.
                    MsgBox("Worksheet does not exist in workbook.", MsgBoxStyle.Critical, "Error")
                End If
            End If
        Catch ex As Exception
            'Failed to open workbook.
            MsgBox("Failed to open workbook.", MsgBoxStyle.Critical, "Error")
        End Try

        Return objWorksheet

    End Function

    ''' <summary>
    ''' When the active workbook's name matches one of strWorkbooks without regard to case, the user
    ''' stays where they are and the method returns False. Otherwise it switches to the Menu sheet
    ''' of Menu.xlsm and returns True, even if ActivateSheet reports no switch. For {"Budget.xlsm"}
    ''' with "BUDGET.XLSM" active the result is False; with no workbook active it is True.
    ''' </summary>
    Private Function ActivateWorkbook(ByVal strWorkbooks() As String) As Boolean
        'Returns true if the menu was activated.
        Dim strWorkbook As String = ""
        Dim blnInScope As Boolean
        Dim blnReturnValue As Boolean
        Dim objApp As Excel.Application = Nothing
        Dim objActiveWorkbook As Excel.Workbook = Nothing

        Try
            objApp = Globals.ThisWorkbook.Application
            objActiveWorkbook = objApp.ActiveWorkbook
            ' Screen updating and events stay off during the check and the switch. Finally turns
            ' them back on, also after an error.
            objApp.ScreenUpdating = False
            objApp.EnableEvents = False

            blnInScope = False

            If objActiveWorkbook IsNot Nothing Then
                For Each strWorkbook In strWorkbooks
                    If objActiveWorkbook.Name.ToLower = strWorkbook.ToLower Then
                        blnInScope = True
                    End If
                    If blnInScope = True Then
                        Exit For
                    End If
                Next
            End If

            'Determine whether the active workbook is one of the workbooks.
            If blnInScope = True Then
                'Active workbook is one of the workbooks.
                blnReturnValue = False
            Else
                'Activate Menu if not already active.
                ActivateSheet("Menu.xlsm\Menu")
                blnReturnValue = True
            End If

        Catch ex As Exception
            'Failed to activate workbook.
            MsgBox("Failed to activate workbook.", MsgBoxStyle.Critical, "Error")
            blnReturnValue = False
        Finally
            objApp.ScreenUpdating = True
            objApp.EnableEvents = True
        End Try

        Return blnReturnValue

    End Function

    ''' <summary>
    ''' Switches to a sheet of an already-open workbook named by a "Workbook\Sheet" tag and hides
    ''' the previously active workbook. Returns True only when a switch happened: a sheet already
    ''' active, an empty tag part or an error all give False.
    ''' </summary>
    Private Function ActivateSheet(ByVal strTag As String) As Boolean
        ActivateSheet = False

        Dim strWorkbook As String = ""
        Dim strWorksheet As String = ""
        Dim strFolder As String = ""

        Dim objApp As Excel.Application = Nothing
        Dim objWorkbook As Excel.Workbook = Nothing
        Dim objWorksheet As Excel.Worksheet = Nothing

        Dim objActiveWorkbook As Excel.Workbook = Nothing
        Dim objActiveWorksheet As Object = Nothing

        Try

            objApp = Globals.ThisWorkbook.Application
            objActiveWorkbook = objApp.ActiveWorkbook
            objActiveWorksheet = objApp.ActiveSheet

            Me.ParseTag(objApp, strTag, strFolder, strWorkbook, strWorksheet)

            If strWorkbook.Length > 0 And strWorksheet.Length > 0 Then

                ' Unlike ShowWorksheet, nothing is opened here; a workbook that is not open makes
                ' this line throw and shows the message.
                objWorkbook = objApp.Workbooks(strWorkbook)
                If objWorkbook IsNot Nothing Then objWorksheet = objWorkbook.Sheets(strWorksheet)

                If objWorkbook IsNot Nothing And objWorksheet IsNot Nothing Then
                    ' This is a reference comparison with the active sheet. When the target is
                    ' already in view nothing changes and the result stays False, which callers
                    ' read as no switch.
                    If objWorksheet IsNot objActiveWorksheet Then

                        objWorkbook.Windows(1).Visible = True
                        objWorkbook.Activate()
                        objWorksheet.Activate()

                        'Hide original workbook.
                        If objActiveWorkbook IsNot Nothing Then
                            If objWorkbook IsNot objActiveWorkbook Then
                                objActiveWorkbook.Windows(1).Visible = False
                            End If
                        End If

                        ActivateSheet = True

                    End If
                End If
            End If

        Catch ex As Exception
            'Failed to activate worksheet.
            MsgBox("Failed to activate worksheet.", MsgBoxStyle.Critical, "Error")
        End Try

    End Function

    ''' <summary>
    ''' Opens a file under the system folder, named by the tag, with the program the system
    ''' associates with it. Every error, including a file missing on Unix, becomes one message box.
    ''' </summary>
    Private Sub ShowFile(ByVal strTag As String)

        Dim strPath As String

        Try

            ' The system folder comes from evaluating GetSystemFolder in BudgetLink.xls. A
            ' trailing backslash is added when missing, so "C:\Sys" becomes "C:\Sys\". An empty
            ' result makes Substring throw, which ends in the message box.
            strPath = CType(Globals.ThisWorkbook.Application.Evaluate("BudgetLink.xls!GetSystemFolder()"), String)
            If strPath.Substring(strPath.Length - 1, 1) <> "\" Then strPath = strPath & "\"
            ' The tag needs a backslash after its first character, as in "Docs\Guide.pdf". A tag
            ' without one is ignored with no message.
            If strTag.LastIndexOf("\") > 0 Then
                Dim objProcess As New Process
                objProcess.StartInfo.FileName = strPath & strTag
                ' Started through the shell, so the file opens in whatever application is
                ' registered for its type.
                ' Mono's shell start gives up before it reaches the desktop's opener: there xdg-open is started itself,
                ' once a file that is not there has thrown as the shell's start does.
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    ' Path separators become forward slashes before the existence check.
                    Dim strFile As String = objProcess.StartInfo.FileName.Replace("\", "/")
                    If Not IO.File.Exists(strFile) Then Throw New IO.FileNotFoundException(Nothing, strFile)
                    objProcess.StartInfo = New ProcessStartInfo("xdg-open", """" & strFile & """")
                End If
                objProcess.Start()
            End If

        Catch ex As Exception
            'Failed to open file.
            MsgBox("Failed to open file.", MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    Private Sub ShowURL(ByVal strTag As String)

        Try
            Dim objProcess As New Process
            objProcess.StartInfo.FileName = strTag
            ' A URL opens in the default browser through the shell. An empty string throws and
            ' shows the message; the Help and Support buttons are hidden when their address is
            ' empty.
            ' Mono's shell start gives up before it reaches the desktop's opener: there xdg-open is started itself.
            If Environment.OSVersion.Platform = PlatformID.Unix AndAlso strTag.Length > 0 Then objProcess.StartInfo = New ProcessStartInfo("xdg-open", """" & strTag & """")
            objProcess.Start()
        Catch ex As Exception
            'Failed to open URL.
            MsgBox("Failed to open URL.", MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' All four ShowHide methods follow one toggle pattern: flip the user option, call Invalidate
    ''' so the visibility and label callbacks run again with the new value, then bring a tab
    ''' forward. Showing the Excel ribbon moves to Excel's built-in Home tab; hiding it returns to
    ''' the functions tab.
    ''' </summary>
    Private Sub ShowHideExcelTabs()
        Dim blnShowExcelRibbon As Boolean

        With ActiveWorkspace.Singleton.UserOptions
            blnShowExcelRibbon = Not .ShowExcelRibbon
            .ShowExcelRibbon = blnShowExcelRibbon
        End With

        ' Invalidate comes after the option change so the re-query sees the new value. There is no
        ' guard here, so m_objRibbonUI must already have been set by Ribbon_Load.
        Me.m_objRibbonUI.Invalidate()

        If blnShowExcelRibbon Then
            m_objRibbonUI.ActivateTabMso("TabHome")
        Else
            m_objRibbonUI.ActivateTab("tabMelbeTiaFunctions")
        End If

    End Sub

    Private Sub ShowHideSettingsTab()
        Dim blnShowSettingsRibbon As Boolean

        With ActiveWorkspace.Singleton.UserOptions
            blnShowSettingsRibbon = Not .ShowSettingsRibbon
            .ShowSettingsRibbon = blnShowSettingsRibbon
        End With

        Me.m_objRibbonUI.Invalidate()
        ' A newly shown tab is selected. Hiding returns to the functions tab, so the user is not
        ' left on the tab that just disappeared.
        If blnShowSettingsRibbon Then
            Me.m_objRibbonUI.ActivateTab("tabMelbeTiaSettings")
        Else
            Me.m_objRibbonUI.ActivateTab("tabMelbeTiaFunctions")
        End If
    End Sub


    Private Sub ShowHideUtilitiesTab()
        Dim blnShowUtilitiesRibbon As Boolean

        With ActiveWorkspace.Singleton.UserOptions
            blnShowUtilitiesRibbon = Not .ShowUtilitiesRibbon
            .ShowUtilitiesRibbon = blnShowUtilitiesRibbon
        End With

        Me.m_objRibbonUI.Invalidate()
        If blnShowUtilitiesRibbon Then
            Me.m_objRibbonUI.ActivateTab("tabMelbeTiaUtilities")
        Else
            Me.m_objRibbonUI.ActivateTab("tabMelbeTiaFunctions")
        End If
    End Sub
    Private Sub ShowHideDeveloperTab()
        Dim blnShowDeveloperRibbon As Boolean

        With ActiveWorkspace.Singleton.UserOptions
            blnShowDeveloperRibbon = Not .ShowDeveloperRibbon
            .ShowDeveloperRibbon = blnShowDeveloperRibbon
        End With

        Me.m_objRibbonUI.Invalidate()
        If blnShowDeveloperRibbon Then
            Me.m_objRibbonUI.ActivateTab("tabMelbeTiaDeveloper")
        Else
            Me.m_objRibbonUI.ActivateTab("tabMelbeTiaFunctions")
        End If
    End Sub



    Private Sub ShowNotImplemented()
        MsgBox("This functionality behind this button is not yet implemented.", MsgBoxStyle.Critical, "Not Implemented")
    End Sub

    Private Sub ShowNotCreated()
        MsgBox("The code for this button is not yet created.", MsgBoxStyle.Critical, "Not Created")
    End Sub

    ''' <summary>
    ''' When Excel's Version compares at or above "14.0", the tab switch is handed to a thread that
    ''' waits first. The tab name travels through m_strScheduledTab.
    ''' </summary>
    Private Sub ScheduleActivateTab(ByVal strTab As String)
        Dim objThread As Thread

        If Globals.ThisWorkbook.Application.Version >= "14.0" Then
            Me.m_strScheduledTab = strTab
            objThread = New Thread(AddressOf Me.DelayedRibbonActivateThread)
            objThread.Start()
        Else
            'Delay not required for Office 2007.
            Me.ActivateTab(strTab)
        End If

    End Sub

    ''' <summary>
    ''' Makes up to ten tries 250 ms apart, about 2.5 seconds in all. A successful ActivateTab ends
    ''' the loop, and each exception counts as a try. The field is cleared at the end whether or not
    ''' the switch worked, which releases DelayedRunMacroThread waiting on it. An empty tab name
    ''' ends after one sleep, because blnRetry starts False.
    ''' </summary>
    Private Sub DelayedRibbonActivateThread()
        Dim blnRetry As Boolean
        Dim intAttempts As Integer

        intAttempts = 0

        Do
            Try
                Thread.Sleep(250)
                If Me.m_strScheduledTab.Length > 0 Then
                    Me.m_objRibbonUI.ActivateTab(Me.m_strScheduledTab)
                    blnRetry = False
                End If
            Catch ex As Exception
                intAttempts += 1
                blnRetry = (intAttempts < 10)
            End Try
        Loop While blnRetry

        Me.m_strScheduledTab = ""

    End Sub

    ''' <summary>
    ''' Empty names are skipped and every exception is swallowed, including the one raised before
    ''' Ribbon_Load has supplied m_objRibbonUI.
    ''' </summary>
    Private Sub ActivateTab(ByVal strTab As String)
        Try
            If strTab.Length > 0 Then Me.m_objRibbonUI.ActivateTab(strTab)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' On 14.0 and later this is a two-step switch: a thread moves to the sheet, then the tab
    ''' switch is scheduled. On earlier versions the sheet switches at once and strTab is not used.
    ''' </summary>
    Private Sub ScheduleActivateSheet(ByVal strSheet As String, ByVal strTab As String)
        Dim objThread As Thread

        If Globals.ThisWorkbook.Application.Version >= "14.0" Then
            Me.m_strScheduledSheet = strSheet
            Me.m_strScheduledTab = strTab
            objThread = New Thread(AddressOf Me.DelayedActivateSheetThread)
            objThread.Start()
        Else
            Me.ActivateSheet(strSheet)
        End If

    End Sub

    ''' <summary>
    ''' After a 250 ms wait, screen updating is turned off for the sheet switch and restored in
    ''' Finally. If the sheet actually changed, the tab switch is delayed again through
    ''' ScheduleActivateTab; if it did not, the tab is activated at once.
    ''' </summary>
    Private Sub DelayedActivateSheetThread()
        Dim blnSuccess As Boolean
        Dim objApp As Excel.Application = Nothing

        Try
            Thread.Sleep(250)
            objApp = Globals.ThisWorkbook.Application
            objApp.ScreenUpdating = False

            blnSuccess = Me.ActivateSheet(Me.m_strScheduledSheet)
            Me.m_strScheduledSheet = ""

            If blnSuccess And (objApp.Version >= "14.0") Then
                ' The tab is copied out and the field cleared before scheduling;
                ' ScheduleActivateTab writes the value back for its own thread.
                Dim strTab As String = Me.m_strScheduledTab
                Me.m_strScheduledTab = ""
                Me.ScheduleActivateTab(strTab)
            Else
                Me.ActivateTab(Me.m_strScheduledTab)
                Me.m_strScheduledTab = ""
            End If
        Catch ex As Exception
        Finally
            If objApp IsNot Nothing Then objApp.ScreenUpdating = True
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same delay pattern as ScheduleActivateTab, but for a macro; the thread waits for
    ''' any pending tab switch before running it.
    ''' </summary>
    Private Sub ScheduleRunMacro(ByVal strMacro As String)
        Dim objThread As Thread

        If Globals.ThisWorkbook.Application.Version >= "14.0" Then
            Me.m_strScheduledMacro = strMacro
            objThread = New Thread(AddressOf Me.DelayedRunMacroThread)
            objThread.Start()
        Else
            'Delay not required for Office 2007.
            Me.RunMacro(strMacro)
        End If

    End Sub

    ''' <summary>
    ''' Runs a macro after first making sure the user is in one of strWorkbooks or on the Menu
    ''' sheet. On 14.0 and later all three values go to DelayedRunMacroExThread; earlier versions do
    ''' both steps at once and ignore strTab.
    ''' </summary>
    Private Sub ScheduleRunMacroEx(ByVal strMacro As String, ByVal strTab As String, ByVal strWorkbooks() As String)
        Dim objThread As Thread

        If Globals.ThisWorkbook.Application.Version >= "14.0" Then
            Me.m_strScheduledMacro = strMacro
            Me.m_strScheduledTab = strTab
            Me.m_strScheduledWorkbooks = strWorkbooks
            objThread = New Thread(AddressOf Me.DelayedRunMacroExThread)
            objThread.Start()
        Else
            'Delay not required for Office 2007.
            Me.ActivateWorkbook(strWorkbooks)
            Me.RunMacro(strMacro)
        End If

    End Sub

    ''' <summary>
    ''' Polls m_strScheduledTab every 250 ms, up to 20 times, until DelayedRibbonActivateThread
    ''' clears it, so the macro runs after the tab switch. It then waits 250 ms more and runs the
    ''' macro. After 20 polls the macro runs even if the tab switch is still pending.
    ''' </summary>
    Private Sub DelayedRunMacroThread()
        Dim blnRetry As Boolean
        Dim intAttempts As Integer

        intAttempts = 0

        Do
            Thread.Sleep(250)
            If Me.m_strScheduledTab.Length > 0 Then
                intAttempts += 1
                blnRetry = (intAttempts < 20) '5 seconds
            Else
                blnRetry = False
            End If
        Loop While blnRetry
        Try
            Thread.Sleep(250)
            Me.RunMacro(Me.m_strScheduledMacro)
            Me.m_strScheduledMacro = ""
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' When ActivateWorkbook switched to the Menu sheet, the tab switch and the macro are each
    ''' scheduled on new threads. ScheduleActivateTab sets m_strScheduledTab before the macro thread
    ''' starts, so the macro waits for the tab. When no switch was needed, the tab is dropped and
    ''' the macro runs on this thread.
    ''' </summary>
    Private Sub DelayedRunMacroExThread()
        Dim blnSuccess As Boolean
        Dim objApp As Excel.Application = Nothing

        Try
            Thread.Sleep(250)
            objApp = Globals.ThisWorkbook.Application
            blnSuccess = Me.ActivateWorkbook(Me.m_strScheduledWorkbooks)
            Me.m_strScheduledWorkbooks = New String() {""}

            If blnSuccess And (objApp.Version >= "14.0") Then
                Me.ScheduleActivateTab(Me.m_strScheduledTab)
                Me.ScheduleRunMacro(Me.m_strScheduledMacro)
            Else
                Me.m_strScheduledTab = ""
                Me.RunMacro(Me.m_strScheduledMacro)
                Me.m_strScheduledMacro = ""
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Splits a "Workbook\Sheet" tag at its last backslash and returns the system folder, with a
    ''' trailing backslash, through the ByRef arguments. "Menu.xlsm\Menu" gives "Menu.xlsm" and
    ''' "Menu"; "Sub\Book.xlsm\Data" gives "Sub\Book.xlsm" and "Data". A tag with no backslash, or
    ''' with one only at the start, or any error, leaves workbook and sheet empty, which callers
    ''' treat as nothing to do.
    ''' </summary>
    Private Sub ParseTag(ByVal objApp As Excel.Application, _
                                ByVal strTag As String, _
                                ByRef strFolder As String, _
                                ByRef strWorkbook As String, _
                                ByRef strWorksheet As String)

        Dim intPosition As Integer

        Try

            ' The folder is evaluated before the tag is split. If this throws, strFolder keeps the
            ' value passed in and both names are emptied in the Catch.
            strFolder = CType(objApp.Evaluate("BudgetLink.xls!GetSystemFolder()"), String)
            If strFolder.Substring(strFolder.Length - 1, 1) <> "\" Then strFolder = strFolder & "\"

            intPosition = strTag.LastIndexOf("\")
            If intPosition > 0 Then
                strWorkbook = strTag.Substring(0, intPosition)
                strWorksheet = strTag.Substring(intPosition + 1)
            Else
                strWorkbook = ""
                strWorksheet = ""
            End If

        Catch ex As Exception
            strWorkbook = ""
            strWorksheet = ""
        End Try

    End Sub

    ''' <summary>
    ''' Passes the active sheet to WorkbookProcessor; any error is ignored with no message.
    ''' </summary>
    Private Sub RemoveWorksheetGUID()
        Try
            Processes.[Shared].WorkbookProcessor.RemoveWorksheetGUID(Globals.ThisWorkbook.Application.ActiveSheet)
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
