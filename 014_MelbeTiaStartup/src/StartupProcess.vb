''' <summary>
''' Startup control class used to launch the startup process and to present the
''' startup progress to the user.  The class receives events from the Startup
''' classes in MelbeTia.Processes.dll for product initialisation.
''' The class also handles initialisation of product configuration and user 
''' specific options prior to passing control to the Processes layer for the 
''' control of the mainstream product functionality.
''' </summary>
Public Class StartupProcess

#Region "Constants"

	Private Const ADDINS_FILE_NAME_CORE As String = "MelbeTia.Core.xla"
	Private Const ADDINS_FILE_NAME_DATA As String = "MelbeTia.Data.xla"
	Private Const ADDINS_FILE_NAME_FORMAT As String = "MelbeTia.Format.xla"
	Private Const ADDINS_FILE_NAME_PROCESS As String = "MelbeTia.Process.xla"
	Private Const ADDINS_FILE_NAME_BUDGETLINK As String = "BudgetLink.xls"

#End Region

#Region "Start"
	''' <summary>
	''' Main startup processing that intialises the product and 
	''' starts the workbook then calls the package workbook for
	''' handling package startup.
	''' </summary>
	Public Sub Start()

		' Only assigned inside the Program Files branch; when that check fails it stays empty and
		' nothing reads it.
		Dim startPath As String = ""

		'get the users options
		Dim userOptions As Data.Workspace.UserOptions = Data.Workspace.ActiveWorkspace.Singleton().UserOptions

		'initialise path information
		userOptions.ProductPath = Data.Configuration.AppSpaceFileSystem.GetSystemFolder()
		' Product path, name and version are recorded before the Program Files check, so the user
		' options hold them even when startup goes no further.
		userOptions.ProductName = Data.Configuration.ActiveAppSpace.Singleton().InitialisationOptions.ProductName
		userOptions.ProductVersion = Data.Configuration.ActiveAppSpace.Singleton().InitialisationOptions.ProductVersion

		'--------------------------------------------------------------------------
		'   Initialisation checks
		'   1.  Check we are installed in Program Files
		'   2.  Check the EXE short cuts
		'   3.  Check for a local install of the Ribbon Custom UI
		'   4.  Start the workbook
		'--------------------------------------------------------------------------
		If Processes.Checks.CheckInstalledInProgramFiles(False) Then

			'check for running from an exe shortcut
			'also check if we are running on a different version
			Processes.Checks.CheckEXEShortcut(False, False)

			'check for a trusted location
			Processes.Checks.CheckTrustedLocation(False)

			'set up the startup workbook
			Dim startupWorkbook As New Processes.StartupWorkbook()
			' One path serves both steps below; the ribbon package is copied there before the
			' startup workbook is launched from it.
			startPath = Processes.StartupWorkbook.GetStartupPath()

			'copy the ribbon (CUSTOMUI) package
			Processes.StartupProcesses.CopyRibbonLocally(startPath)

			'confirm the licensing (automatic trial and free edition keys)
			Data.Configuration.ActiveAppSpace.Singleton().Licensing.ConfirmLicensing2()

			'start the startup workbook and perform further intialisation
			startupWorkbook.LaunchStartupXls(startPath)

		End If
	End Sub

#End Region

End Class
