Imports MelbeTia.Ribbon.Shared
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core
Imports MelbeTia.Core.FileSystemWrapper
Imports MelbeTia.Processes
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Starts a hidden-by-default spreadsheet instance, loads the add-ins, runs the requested macros
''' and then closes everything again.
''' </summary>
Public Class GetDataProcess

#Region "Declarations"

  Private m_strSystemFolder As String

#End Region

#Region "Constructor"

  Public Sub New()

    'Set values
    m_strSystemFolder = MelbeTia.Core.FileSystemWrapper.SafeFolder(MelbeTia.Data.Configuration.AppSpaceFileSystem.GetSystemFolder)

  End Sub

#End Region

#Region "Methods"

  ''' <summary>
  ''' Does nothing unless at least one flag is set and the code workbook name is non-empty; if
  ''' both flags are set, upload runs before write.
  ''' </summary>
  Public Sub GetData(ByVal bolGetData As Boolean, ByVal bolWriteData As Boolean)

    'Declarations
    Dim objApplication As Excel.Application
    Dim intWorkbook As Integer
    Dim intWindow As Integer

    'Get code workbook name
    Dim strCodeWorkbook As String = MelbeTia.Data.Configuration.AppSpaceFileSystem.GetCodeWorkbookFileName()

    'Start file transfer
    If bolGetData = True OrElse bolWriteData = True Then

      'Process files
      If strCodeWorkbook.Length > 0 Then

        'Start new instance of Excel
        objApplication = New Excel.Application

        'Set processing timeout value
        System.Threading.Thread.Sleep(500)

        'Copy ribbon locally and switch to it
        MelbeTia.Processes.StartupProcesses.CopyRibbonLocally(MelbeTia.Processes.StartupWorkbook.GetStartupPath)

        'Load files
        LoadDependencies(objApplication)

        'Set application properties
        objApplication.EnableEvents = False
        objApplication.DisplayAlerts = False
        ' Made visible before the loops below so that un-hiding workbook and application windows
        ' takes effect.
        objApplication.Visible = True

        'Show any hidden workbooks
        For intWorkbook = 1 To objApplication.Workbooks.Count
          ' Only the first window of each workbook is shown.
          objApplication.Workbooks(intWorkbook).Windows(1).Visible = True
        Next

        'Show any hidden windows
        For intWindow = 1 To objApplication.Windows.Count
          objApplication.Windows(intWindow).Visible = True
        Next

        'Set system
        Try
          objApplication.Run("'" & strCodeWorkbook & "'!" & "StartupSilent")

          'Upload data
          If bolGetData = True Then
            ' Macro names are qualified as 'workbook'!Macro; the quotes let workbook names with
            ' spaces resolve. StartupSilent must run before AutoUpload or WriteDataSilent.
            objApplication.Run("'" & strCodeWorkbook & "'!" & "AutoUpload")
          End If

          'Write data
          If bolWriteData = True Then
            objApplication.Run("'" & strCodeWorkbook & "'!" & "WriteDataSilent")
          End If

        Finally
          'Unload files
          UnloadDependencies(objApplication)

          'Quit application
          objApplication.Quit()
        End Try

        'Dispose of Excel objects
        objApplication = Nothing

      End If

    End If

  End Sub

  ''' <summary>
  ''' The ribbon copy made by CopyRibbonLocally in GetData must already exist, because a network
  ''' system folder makes the ribbon load from the local folder.
  ''' </summary>
  Private Sub LoadDependencies(ByVal objApplication As Excel.Application)

    'Declarations
    Dim strDependency As String
    Dim objRibbonIniFile As RibbonIniFile

    'Load all dependencies
    Try

      'Set application properties (does not require clean down)
      objApplication.EnableEvents = False
      objApplication.DisplayAlerts = False

      'Set ribbon ini file (automatically saves ini file if missing or current values if not populated)
      objRibbonIniFile = New RibbonIniFile(MelbeTia.Data.Configuration.AppSpaceFileSystem.GetRibbonIniFileFolder)

      'Load each dependency
      For Each strDependency In GetDependencies(True)

        'Load dependency
        Try

          'Load ribbon
          If strDependency = "MelbeTia.Ribbon.xlam" Then

            'Load Add-ins Ribbon
            objApplication.EnableEvents = True
            ' Events stay on only while the ribbon opens, so that its own open handlers run;
            ' every other add-in opens with events off.
            If MelbeTia.Core.FileSystemWrapper.IsNetworkPath(m_strSystemFolder) = True Then
              Call objApplication.Workbooks.Open(objRibbonIniFile.LocalFolder & strDependency, UpdateLinks:=False, ReadOnly:=True)
            Else
              Call objApplication.Workbooks.Open(m_strSystemFolder & strDependency, UpdateLinks:=False, ReadOnly:=True)
            End If
            ' Each open sits in its own Try, so a missing or failing add-in is skipped and the
            ' rest still load.
            objApplication.EnableEvents = False

          Else

            'Load normally
            Call objApplication.Workbooks.Open(m_strSystemFolder & strDependency, UpdateLinks:=False, ReadOnly:=True)

          End If

          'Pause processing
          System.Threading.Thread.Sleep(125)

        Catch ex As Exception

        End Try

      Next

    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Closes in reverse list order, discarding any changes.
  ''' </summary>
  Private Sub UnloadDependencies(ByVal objApplication As Excel.Application)

    'Declarations
    Dim strDependency As String
    Dim intDependency As Integer
    Dim objWorkbook As Excel.Workbook

    'Set application properties (does not require clean down)
    objApplication.EnableEvents = False
    objApplication.DisplayAlerts = False

    'Unload each dependency
    For intDependency = GetDependencies(False).GetUpperBound(0) To GetDependencies(False).GetLowerBound(0) Step -1

      'Unload dependency
      Try

        'Get dependency
        strDependency = GetDependencies(False)(intDependency)

        'Save file
        objWorkbook = objApplication.Workbooks.Item(strDependency)
        ' Marking the workbook saved together with Close(False) prevents any save prompt or
        ' write-back.
        objWorkbook.Saved = True
        objWorkbook.Close(False)

        'Pause processing
        System.Threading.Thread.Sleep(125)

      Catch ex As Exception

      End Try

    Next

  End Sub

  ''' <summary>
  ''' True gives the open order, False the close list; each call builds a new array.
  ''' </summary>
  Private Function GetDependencies(ByVal bolLoad As Boolean) As String()

    Dim lstDependencies As List(Of String) = New List(Of String)

    'Define odd ball dependencies
    If bolLoad = True Then

      'Define ribbon first
      lstDependencies.Add("MelbeTia.Core.xla")
      lstDependencies.Add("MelbeTia.Data.xla")
      lstDependencies.Add("MelbeTia.Format.xla")
      lstDependencies.Add("MelbeTia.Process.xla")
      ' The ribbon opens after the Core, Data, Format and Process add-ins.
      lstDependencies.Add("MelbeTia.Ribbon.xlam")

      'Define other important add-ins
      lstDependencies.Add("BudgetLink.xls")
      lstDependencies.Add("MelbeTia Lists.xlsb")

      'Define additional add-ins
      lstDependencies.Add("MelbeTia.GALTAREXImport.xlsm")

      'Define core ribbon dependencies
      lstDependencies.Add("Menu.xlsb")

    Else

      'Define all other dependencies (base add-ins)
      lstDependencies.Add("MelbeTia.Core.xla")
      lstDependencies.Add("MelbeTia.AdjustValues.xla")
      lstDependencies.Add("MelbeTia.MailMerge.xla")
      lstDependencies.Add("MelbeTia.SendKeys.xla")
      lstDependencies.Add("MelbeTia.Utilities.Optional.xla")
      lstDependencies.Add("MelbeTia.Xml.xla")
      lstDependencies.Add("MelbeTia.Data.xla")
      lstDependencies.Add("MelbeTia.Format.xla")
      lstDependencies.Add("MelbeTia.Export.xla")
      lstDependencies.Add("MelbeTia.Process.xla")
      lstDependencies.Add("MelbeTia.Dialogs.Optional.xla")
      lstDependencies.Add("MelbeTia.Processes.Optional.xla")
      lstDependencies.Add("MelbeTia.Caps.xla")
      lstDependencies.Add("MelbeTia.CaPS.Ribbon.xlam")
      lstDependencies.Add("MelbeTia.Ribbon.xlam")

      'Define other important add-ins
      lstDependencies.Add("BudgetLink.xls")
      lstDependencies.Add("MelbeTia Lists.xlsb")

      'Define additional add-ins
      lstDependencies.Add("MelbeTia.GALTAREXImport.xlsm")

      'Define core ribbon dependencies
      lstDependencies.Add("Menu.xlsb")

    End If

    GetDependencies = lstDependencies.ToArray()

  End Function

#End Region

End Class
