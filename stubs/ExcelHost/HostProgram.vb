' Stands for Excel's program, excel.exe, started as "excel.exe /x <workbook>": it opens the
' workbook in the in-memory Excel stand-in (and BudgetLink.xls beside it, as the startup workbook's
' start does), then loads the workbook customization kept beside it
' (MelbeTia.Ribbon.xlam with MelbeTia.Ribbon.dll) as VSTO does: its ThisWorkbook is made with the
' host items, initialised and started, and the ribbon it gives is shown by RibbonForm. Opened
' with the startup workbook, it then does what that workbook's own start (its macros are not
' here) does: the active workspace is selected. Closing the window shuts the customization down
' and quits.

Public Module HostProgram

    Private Const CUSTOMIZATION_NAME As String = "MelbeTia.Ribbon"
    Private Const STARTUP_WORKBOOK_NAME As String = "Startup"

    Public Sub Main(ByVal strArgs() As String)
        Dim objApplication As New Excel.Application With {.Visible = True}
        Dim objWorkbook As Excel.Workbook = Nothing
        Dim objAddIn As Excel.Workbook = Nothing
        Dim objCustomization As Object = Nothing
        Dim objRibbon As Object = Nothing
        Dim strWorkbook As String = ""

        ' Excel's switches are one letter (/x: a new instance); the workbook is the other argument.
        For Each strArg As String In strArgs
            If Not (strArg.StartsWith("/") AndAlso strArg.Length = 2) Then strWorkbook = strArg
        Next

        Application.EnableVisualStyles()
        Try
            If strWorkbook.Length > 0 Then
                Dim strFolder As String = Path.GetDirectoryName(Path.GetFullPath(strWorkbook))
                objWorkbook = objApplication.Workbooks.Open(strWorkbook)
                ' As the startup workbook's start does, the product's VBA workbook beside it is opened too.
                If File.Exists(Path.Combine(strFolder, "BudgetLink.xls")) Then objApplication.Workbooks.Open(Path.Combine(strFolder, "BudgetLink.xls"))
                objAddIn = OpenCustomization(objApplication, strFolder, objCustomization)
                ' An add-in never becomes the active workbook.
                objWorkbook.Activate()
            End If
            If objCustomization IsNot Nothing Then objRibbon = CallHidden(objCustomization, "CreateRibbonExtensibilityObject")
            ' The add-in and its ribbon are loaded before the startup workbook's own start runs.
            If objCustomization IsNot Nothing AndAlso String.Equals(Path.GetFileNameWithoutExtension(strWorkbook), STARTUP_WORKBOOK_NAME, StringComparison.OrdinalIgnoreCase) Then
                CallHidden(objCustomization, "DotNetBridge_Startup_PromptSelectActiveWorkspace", False, False)
            End If
        Catch ex As Exception
            MessageBox.Show(If(ex.InnerException, ex).Message, objApplication.Caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Application.Run(New RibbonForm(objApplication, objRibbon, objAddIn))

        If objCustomization IsNot Nothing Then CallHidden(objCustomization, "OnShutdown")
        objApplication.Quit()
    End Sub

    ''' <summary>
    ''' Opens the customization's workbook from strFolder and starts its ThisWorkbook (the class
    ''' marked StartupObject): made with the host items, initialised, then Startup raised. Returns
    ''' the workbook, or Nothing when the folder holds no customization.
    ''' </summary>
    Private Function OpenCustomization(ByVal objApplication As Excel.Application, ByVal strFolder As String, ByRef objCustomization As Object) As Excel.Workbook
        Dim strAssembly As String = Path.Combine(strFolder, CUSTOMIZATION_NAME & ".dll")
        Dim objWorkbook As Excel.Workbook
        Dim objType As Type

        If Not File.Exists(strAssembly) Then Return Nothing
        objWorkbook = objApplication.Workbooks.Open(Path.Combine(strFolder, CUSTOMIZATION_NAME & ".xlam"))
        objType = [Assembly].LoadFrom(strAssembly).GetTypes.First(Function(x) x.IsDefined(GetType(Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute), False))
        objCustomization = Activator.CreateInstance(objType, New Global.Microsoft.Office.Tools.Excel.Factory, New HostItems(objApplication, objWorkbook))
        CallHidden(objCustomization, "Initialize")
        CallHidden(objCustomization, "InitializeDataBindings")
        CallHidden(objCustomization, "FinishInitialization")
        Return objWorkbook
    End Function

    ''' <summary>
    ''' Calls a method of the customization that only its runtime may call.
    ''' </summary>
    Friend Function CallHidden(ByVal objTarget As Object, ByVal strMethod As String, ParamArray objArgs() As Object) As Object
        Return objTarget.GetType.GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(objTarget, objArgs)
    End Function

    ''' <summary>
    ''' The host items a customization asks its runtime for: the Application and its own Workbook.
    ''' </summary>
    Private Class HostItems
        Implements IServiceProvider

        Private m_objApplication As Excel.Application
        Private m_objWorkbook As Excel.Workbook

        Public Sub New(ByVal objApplication As Excel.Application, ByVal objWorkbook As Excel.Workbook)
            m_objApplication = objApplication
            m_objWorkbook = objWorkbook
        End Sub

        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            If serviceType Is GetType(Excel.Application) Then Return m_objApplication
            If serviceType Is GetType(Excel.Workbook) Then Return m_objWorkbook
            Return Nothing
        End Function

    End Class

End Module
