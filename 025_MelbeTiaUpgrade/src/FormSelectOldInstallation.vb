' Lets the user pick an earlier installation (or, in restore mode, a database) to upgrade from,
' and returns the chosen folder through Path and the outcome through DialogResult. On load the
' form detects installations and drops the running one and any whose folder no longer exists. For
' each remaining one it works out the newest version found under the same parent folder, so that
' unless Show All is ticked only the newest per parent is listed. ListViewSort orders the rows,
' and browsing maps a picked folder to an installation folder with SingleFolderSort, adding it as
' a Manual row when detection did not list it. Callers set Mode and Path before showing the form
' and read Path and DialogResult after it closes.
#Region "Imports"

Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports System.Windows.Forms

#End Region

Public Class FormSelectOldInstallation

#Region "Component Constants"

#Region "Installation List ListView"

    ''' <summary>
    ''' Orders list rows. A row whose Tag has an empty LatestProductVersion (a Manual row) comes
    ''' first, then the newest LatestProductVersion, then RootFolder ascending, then a System
    ''' subfolder before the others, then subfolders in descending version order.
    ''' </summary>
    Public Class ListViewSort : Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim intSort As Integer
            Dim objInfo1 As InstallationInfoEx
            Dim objInfo2 As InstallationInfoEx

            ' Null arguments, non-item values and rows without a tag are pushed after real rows:
            ' the method returns 1 when the left side is bad and -1 when the right side is.
            If x Is Nothing Then
                intSort = 1
            ElseIf y Is Nothing Then
                intSort = -1
            Else
                If Not TypeOf x Is ListViewItem Then
                    intSort = 1
                ElseIf Not TypeOf y Is ListViewItem Then
                    intSort = -1
                Else
                    objInfo1 = DirectCast(DirectCast(x, ListViewItem).Tag, InstallationInfoEx)
                    objInfo2 = DirectCast(DirectCast(y, ListViewItem).Tag, InstallationInfoEx)

                    If objInfo1 Is Nothing Then
                        intSort = 1
                    ElseIf objInfo2 Is Nothing Then
                        intSort = -1
                    ElseIf objInfo1.LatestProductVersion.Length = 0 Then
                        intSort = -1
                    ElseIf objInfo2.LatestProductVersion.Length = 0 Then
                        intSort = 1
                    Else
                        ' The result is negated so that higher versions sort first; e.g. latest
                        ' 5.2 against 5.1 compares positive and becomes -1, putting 5.2 above.
                        intSort = -1 * ValidationWrapper.CompareVersionString(objInfo1.LatestProductVersion, objInfo2.LatestProductVersion)

                        If intSort = 0 Then
                            ' Ties on version fall back to the parent folder, ascending, using the
                            ' same version-aware comparison.
                            intSort = ValidationWrapper.CompareVersionString(objInfo1.RootFolder, objInfo2.RootFolder)

                            If intSort = 0 Then
                                ' Within one parent folder, a subfolder named System
                                ' (case-insensitive) goes first; as with the empty-version test,
                                ' the left side is checked first.
                                If String.Compare(objInfo1.SubFolder, "System", True) = 0 Then
                                    intSort = -1
                                ElseIf String.Compare(objInfo2.SubFolder, "System", True) = 0 Then
                                    intSort = 1
                                Else
                                    intSort = -1 * ValidationWrapper.CompareVersionString(objInfo1.SubFolder, objInfo2.SubFolder)
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            Compare = intSort
        End Function

    End Class


    ''' <summary>
    ''' Orders folder path strings by their last folder name in ascending version order, with any
    ''' folder named System placed after all others; nulls and non-strings go to the end.
    ''' ParseBrowseSystemFolderName walks the sorted array backwards, so the highest-versioned
    ''' folder is visited first.
    ''' </summary>
    Public Class SingleFolderSort : Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim strProduct1 As String
            Dim strProduct2 As String
            Dim intSort As Integer

            If x Is Nothing Then
                intSort = 1
            ElseIf y Is Nothing Then
                intSort = -1
            ElseIf Not TypeOf x Is String Then
                intSort = 1
            ElseIf Not TypeOf y Is String Then
                intSort = -1
            Else
                ' Paths are normalised with SafeFolder before the final folder name is taken, so
                ' only that name takes part in the comparison.
                strProduct1 = FileSystemWrapper.GetFolderName(FileSystemWrapper.SafeFolder(DirectCast(x, String)))
                strProduct2 = FileSystemWrapper.GetFolderName(FileSystemWrapper.SafeFolder(DirectCast(y, String)))

                If String.Compare(strProduct1, "System", True) = 0 Then
                    intSort = 1
                ElseIf String.Compare(strProduct2, "System", True) = 0 Then
                    intSort = -1
                Else
                    intSort = ValidationWrapper.CompareVersionString(strProduct1, strProduct2)
                End If
            End If

            Compare = intSort
        End Function

    End Class

#End Region

#End Region

#Region "Component Private Member Variables"

    ''' <summary>
    ''' Taken from the application singleton on first load. It must be set before
    ''' PopulateInstructions and PopulateInstallations, which read its ProductName and pass it to
    ''' detection.
    ''' </summary>
    Private m_objInitialisationOptions As InitialisationOptions
    ''' <summary>
    ''' Set by the caller before showing the form; only UpgradeSoftware gets the older-version
    ''' warning on OK.
    ''' </summary>
    Private m_intMode As UpgradeModeEnum = UpgradeModeEnum.UpgradeSoftware
    ''' <summary>
    ''' On entry, the folder to preselect; on exit, the chosen ProductPath after OK, or empty after
    ''' Cancel.
    ''' </summary>
    Private m_strPath As String = ""
    ''' <summary>
    ''' Only the OK and Cancel handlers write this, so if the form is closed any other way it keeps
    ''' the enum's default value.
    ''' </summary>
    Private m_intDialogResult As DialogResultEnum
    ''' <summary>
    ''' Re-entrancy guard, held while the list is rebuilt, so the Show All handler cannot start a
    ''' nested rebuild.
    ''' </summary>
    Private m_bolLoading As Boolean
    ''' <summary>
    ''' Makes the Load work run once, and keeps Show All changes from repopulating the list before
    ''' the form has loaded.
    ''' </summary>
    Private m_bolLoaded As Boolean
    ''' <summary>
    ''' Highest ProductVersion among the rows currently listed. Each population rebuilds it and the
    ''' OK handler compares against it; it is empty when no detected installation is listed.
    ''' </summary>
    Private m_strLatestInstallationVersion As String

#End Region

#Region "Public Properties"

    Public Property Mode() As UpgradeModeEnum
        Get
            Mode = m_intMode
        End Get
        Set(ByVal value As UpgradeModeEnum)
            m_intMode = value
        End Set
    End Property

    Public Property Path() As String
        Get
            Path = m_strPath
        End Get
        Set(ByVal value As String)
            m_strPath = value
        End Set
    End Property

    Public ReadOnly Property DialogResult() As DialogResultEnum
        Get
            DialogResult = m_intDialogResult
        End Get
    End Property

#End Region

#Region "Control Functions"

    Private Sub FormInstallations_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any statement here that raises an error is skipped and execution continues with the next
        ' one, so the form still shows.
        On Error Resume Next

        If Not m_bolLoaded Then
            m_bolLoaded = True

            Me.Icon = ResourcesHandler.GetApplicationIcon()

            ' The options must be read before the two populate calls below.
            m_objInitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions

            PopulateInstructions()

            ' The caller-supplied Path picks the row to preselect; if it matches no listed
            ' installation, it is added as a Manual row.
            PopulateInstallations(m_strPath)

            ' A failed population must not leave the list locked against later refreshes.
            m_bolLoading = False
        End If
    End Sub

#Region "Command Buttons"

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Clearing Path means callers see an empty path alongside Cancel.
        m_strPath = ""
        m_intDialogResult = DialogResultEnum.Cancel

        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' This is Nothing both when no row is selected and when the only row is the placeholder,
        ' whose Tag is Nothing.
        Dim objInstallationInfo As InstallationInfo = GetSelectedInstallationInfo()
        Dim strLatestProductVersion As String
        Dim bolProceed As Boolean = True

        If bolProceed Then
            If objInstallationInfo Is Nothing Then
                MessageBox.Show("The installation to upgrade has not been selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolProceed = False
            End If
        End If

        Select Case m_intMode
            Case UpgradeModeEnum.UpgradeSoftware
                If bolProceed Then
                    strLatestProductVersion = objInstallationInfo.ProductVersion

                    ' Only rows with a known version are checked, so Manual rows (empty
                    ' ProductVersion) never prompt. The test is case-insensitive string equality,
                    ' not a version comparison, so any difference from the highest listed version,
                    ' e.g. 5.1 against 5.2, asks for confirmation.
                    If strLatestProductVersion.Length > 0 AndAlso m_strLatestInstallationVersion.Length > 0 Then
                        If String.Compare(strLatestProductVersion, m_strLatestInstallationVersion, True) <> 0 Then
                            bolProceed = (MessageBox.Show("The installation selected to upgrade is not the latest version used." + _
                                                          Environment.NewLine + _
                                                          Environment.NewLine + _
                                                          "Are you sure you want to upgrade that installation?", "Older Installation Selected", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes)
                        End If
                    End If
                End If
        End Select

        ' Answering No leaves the form open with Path and DialogResult unchanged.
        If bolProceed Then
            m_strPath = objInstallationInfo.ProductPath
            m_intDialogResult = DialogResultEnum.OK

            Me.Close()
        End If
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        ' The browser starts from the selected row's folder. With no selection it gets an empty
        ' string, which BrowseForFolder replaces with the system folder.
        Dim objInstallationInfo As InstallationInfo = GetSelectedInstallationInfo()
        Dim strFolder As String

        If objInstallationInfo IsNot Nothing Then
            strFolder = objInstallationInfo.ProductPath
        Else
            strFolder = ""
        End If

        strFolder = BrowseForFolder(strFolder)

        ' An empty result means the dialog was cancelled, failed or found no installation folder,
        ' and the list is left as it was. Otherwise the list is rebuilt with the chosen folder
        ' preselected, which adds a Manual row if detection did not list it; Path itself is not
        ' changed here.
        If strFolder.Length > 0 Then
            PopulateInstallations(strFolder)
        End If
    End Sub

#End Region

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' Skipped while a rebuild is running or before the first load. The rebuild uses Path to
        ' choose the preselected row.
        If Not m_bolLoading AndAlso m_bolLoaded Then
            PopulateInstallations(m_strPath)
        End If
    End Sub

#End Region

#Region "Private Functions"

#Region "Setup Controls"

    ''' <summary>
    ''' Modes other than the three handled here leave the form's existing title and instruction text
    ''' in place.
    ''' </summary>
    Private Sub PopulateInstructions()
        Select Case m_intMode
            Case UpgradeModeEnum.UpgradeSoftware, UpgradeModeEnum.UpgradeData
                Me.Text = "Select Installation"
                lblInstructions.Text = "Select the installation you wish to upgrade or alternatively manually browse to the installation folder from which to upgrade if it does not show in the list."

            Case UpgradeModeEnum.RestoreBudget
                Me.Text = "Select Database"
                lblInstructions.Text = "Select the " & m_objInitialisationOptions.ProductName & " database from which to restore budgets."

        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the detected installations and strSelectedPath, recomputing
    ''' m_strLatestInstallationVersion along the way. It does nothing if a rebuild is already under
    ''' way.
    ''' </summary>
    Private Sub PopulateInstallations(ByVal strSelectedPath As String)
        Dim objInstallationInfos As InstallationInfos
        Dim objInstallationInfo As InstallationInfo
        Dim objInstallationInfoExList As List(Of InstallationInfoEx)
        Dim objInstallationInfoEx As InstallationInfoEx
        Dim objInstallationInfoEx1 As InstallationInfoEx
        Dim objCurrentInstallationInfo As InstallationInfo
        Dim objListViewItem As System.Windows.Forms.ListViewItem
        Dim bolSelectedInstallation As Boolean
        Dim bolAdd As Boolean

        If Not m_bolLoading Then
            m_bolLoading = True

            ' Reset so the value reflects only the rows added by this rebuild.
            m_strLatestInstallationVersion = ""

            objInstallationInfos = InstallationInfos.DetectAllInstallations(m_objInitialisationOptions)
            objCurrentInstallationInfo = InstallationInfos.DetectCurrentInstallation(m_objInitialisationOptions)

            lstInstallations.Columns.Clear()
            lstInstallations.Columns.Add("Version", 100, HorizontalAlignment.Left)
            lstInstallations.Columns.Add("Path", 900, HorizontalAlignment.Left)
            lstInstallations.Columns.Add("Last Used", 150, HorizontalAlignment.Left)
            ' The sorter is removed while rows are added in detection order; assigning it again
            ' further down sorts them all in one go.
            lstInstallations.ListViewItemSorter = Nothing

            lstInstallations.Items.Clear()

            objInstallationInfoExList = New List(Of InstallationInfoEx)

            For Each objInstallationInfo In objInstallationInfos
                ' The running installation is never offered, nor is any installation whose folder
                ' no longer exists.
                If Not FileSystemWrapper.IsFolderEqual(objInstallationInfo.ProductPath, objCurrentInstallationInfo.ProductPath) Then
                    If FileSystemWrapper.FolderExists(objInstallationInfo.ProductPath) Then
                        objInstallationInfoEx = New InstallationInfoEx
                        objInstallationInfoEx.Copy(objInstallationInfo)

                        ' Each entry starts with its own version as its latest. RootFolder is the
                        ' parent of the normalised product path and SubFolder is its last name;
                        ' these are the keys used by the grouping pass and by ListViewSort.
                        objInstallationInfoEx.LatestProductVersion = objInstallationInfoEx.ProductVersion
                        objInstallationInfoEx.ProductPath = FileSystemWrapper.SafeFolder(objInstallationInfoEx.ProductPath)
                        objInstallationInfoEx.RootFolder = FileSystemWrapper.GetFolder(objInstallationInfoEx.ProductPath)
                        objInstallationInfoEx.SubFolder = FileSystemWrapper.GetFolderName(objInstallationInfoEx.ProductPath)

                        objInstallationInfoExList.Add(objInstallationInfoEx)
                    End If
                End If
            Next

            ' Pairwise pass, n squared, that raises each entry's LatestProductVersion to the
            ' highest ProductVersion of any entry with the same RootFolder, compared
            ' case-insensitively. It reads the other entry's ProductVersion rather than its latest
            ' value, so the result does not depend on order. E.g. C:\App\5.1 and C:\App\5.2 both
            ' end with latest 5.2, while D:\App\4.0 keeps 4.0.
            For Each objInstallationInfoEx In objInstallationInfoExList
                For Each objInstallationInfoEx1 In objInstallationInfoExList
                    If String.Compare(objInstallationInfoEx.RootFolder, objInstallationInfoEx1.RootFolder, True) = 0 Then
                        If ValidationWrapper.CompareVersionString(objInstallationInfoEx.LatestProductVersion, objInstallationInfoEx1.ProductVersion) < 0 Then
                            objInstallationInfoEx.LatestProductVersion = objInstallationInfoEx1.ProductVersion
                        End If
                    End If
                Next
            Next

            For Each objInstallationInfoEx In objInstallationInfoExList
                If chkShowAll.Checked Then
                    bolAdd = True
                Else
                    ' Without Show All, only entries whose own version equals their group's latest
                    ' are listed, so in the example above 5.1 is hidden; entries tied at the top
                    ' version are all kept.
                    bolAdd = (ValidationWrapper.CompareVersionString(objInstallationInfoEx.LatestProductVersion, objInstallationInfoEx.ProductVersion) = 0)
                End If

                If bolAdd Then
                    ' The date column uses the current culture's short date pattern.
                    objListViewItem = New System.Windows.Forms.ListViewItem(New String() {objInstallationInfoEx.ProductVersion, objInstallationInfoEx.ProductPath, objInstallationInfoEx.LastUsed.ToString("d")})
                    objListViewItem.Tag = objInstallationInfoEx

                    lstInstallations.Items.Add(objListViewItem)

                    ' Every listed row matching the requested folder is selected, and the flag
                    ' stops a Manual row being added for that folder.
                    If FileSystemWrapper.IsFolderEqual(objInstallationInfoEx.ProductPath, strSelectedPath) Then
                        lstInstallations.Items(lstInstallations.Items.Count - 1).Selected = True

                        bolSelectedInstallation = True
                    End If

                    ' Tracks the maximum over listed rows only, so when Show All is off, hidden
                    ' older versions cannot raise it.
                    If m_strLatestInstallationVersion.Length = 0 Then
                        m_strLatestInstallationVersion = objInstallationInfoEx.ProductVersion
                    Else
                        If ValidationWrapper.CompareVersionString(objInstallationInfoEx.ProductVersion, m_strLatestInstallationVersion) > 0 Then
                            m_strLatestInstallationVersion = objInstallationInfoEx.ProductVersion
                        End If
                    End If
                End If
            Next

            ' A requested folder that matched no listed row is added as a Manual row; this covers
            ' folders never detected, hidden by the filter, or the current installation. Its empty
            ' version strings make ListViewSort put it first and stop the OK handler from warning
            ' about it.
            If strSelectedPath.Length > 0 AndAlso Not bolSelectedInstallation Then
                objInstallationInfoEx = New InstallationInfoEx
                objInstallationInfoEx.ProductName = m_objInitialisationOptions.ProductName
                objInstallationInfoEx.ProductVersion = ""
                objInstallationInfoEx.LatestProductVersion = ""
                objInstallationInfoEx.ProductPath = strSelectedPath
                ' Unlike detected rows, the root here comes from GetParentFolder of the raw path
                ' rather than GetFolder of a SafeFolder path.
                objInstallationInfoEx.RootFolder = FileSystemWrapper.GetParentFolder(strSelectedPath)
                objInstallationInfoEx.SubFolder = FileSystemWrapper.GetFolderName(strSelectedPath)
                objInstallationInfoEx.LastUsed = InstallationInfos.GetLastUsedDate(strSelectedPath)

                objListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Manual", strSelectedPath, objInstallationInfoEx.LastUsed.ToString("d")})
                objListViewItem.Tag = objInstallationInfoEx

                lstInstallations.Items.Add(objListViewItem)

                objListViewItem.Selected = True
            End If

            ' Assigning the sorter sorts the rows added above.
            lstInstallations.ListViewItemSorter = New ListViewSort()

            ' The placeholder's Tag is Nothing, so selecting it yields no InstallationInfo and OK
            ' reports that nothing is selected. It can only ever be the sole row, so sorting does
            ' not affect it.
            If lstInstallations.Items.Count = 0 Then
                objListViewItem = New System.Windows.Forms.ListViewItem(New String() {"No installations detected", "", ""})
                objListViewItem.Tag = Nothing

                lstInstallations.Items.Add(objListViewItem)
            End If

            ' Columns are first fitted to their content, then the version column is reset to its
            ' fixed width of 100.
            lstInstallations.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

            lstInstallations.Columns.Item(0).Width = 100

            m_bolLoading = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the installation folder for a folder the user picks. It returns an empty string when
    ''' the dialog is cancelled, when no suitable folder is found, or when an error occurs.
    ''' </summary>
    Private Function BrowseForFolder(ByVal strPath As String) As String
        Dim objFolderBrowserDialog As FolderBrowserDialog

        Try
            ' An empty or missing starting folder falls back to the system folder, so the dialog
            ' opens at a folder that exists.
            If strPath.Length = 0 OrElse Not FileSystemWrapper.FolderExists(strPath) Then
                strPath = AppSpaceFileSystem.GetSystemFolder()
            End If

            objFolderBrowserDialog = New FolderBrowserDialog
            objFolderBrowserDialog.RootFolder = Environment.SpecialFolder.Desktop
            objFolderBrowserDialog.Description = "Select the installation you wish to upgrade"
            objFolderBrowserDialog.SelectedPath = strPath
            objFolderBrowserDialog.ShowNewFolderButton = True

            If objFolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The picked folder may be a parent of installations; ParseBrowseSystemFolderName
                ' maps it to a single installation folder.
                strPath = ParseBrowseSystemFolderName(objFolderBrowserDialog.SelectedPath)
            Else
                strPath = ""
            End If
        Catch objException As Exception
            ' Errors are shown with their full text and turned into an empty result, which the
            ' Browse handler treats as no selection.
            MessageBox.Show("Errors occurred selecting folder." + Environment.NewLine + Environment.NewLine + objException.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            strPath = ""
        End Try

        BrowseForFolder = strPath
    End Function

    ''' <summary>
    ''' SelectedItems(0) throws when nothing is selected; that and any cast failure are caught and
    ''' reported as Nothing. The Tag holds an InstallationInfoEx, which casts to its base type.
    ''' </summary>
    Private Function GetSelectedInstallationInfo() As InstallationInfo
        Dim objInstallationInfo As InstallationInfo

        Try
            objInstallationInfo = DirectCast(lstInstallations.SelectedItems(0).Tag, InstallationInfo)
        Catch objException As Exception
            objInstallationInfo = Nothing
        End Try

        GetSelectedInstallationInfo = objInstallationInfo
    End Function

    ''' <summary>
    ''' Maps a picked folder to an installation folder. A folder that does not exist is returned
    ''' unchanged, and one that is itself a system folder is returned normalised. Otherwise its
    ''' child folders are searched: first non-System children from the highest version down, then
    ''' children named System. Returns an empty string if none qualifies.
    ''' </summary>
    Private Function ParseBrowseSystemFolderName(ByVal strPath As String) As String
        Dim strFolders() As String
        Dim strFolder As String
        Dim strSystemFolder As String = ""
        Dim intFolder As Integer

        If FileSystemWrapper.FolderExists(strPath) Then
            strSystemFolder = ""

            If strSystemFolder.Length = 0 Then
                If AppSpaceFileSystem.IsSystemFolder(strPath) Then
                    strSystemFolder = FileSystemWrapper.SafeFolder(strPath)
                End If
            End If

            If strSystemFolder.Length = 0 Then
                ' The children are sorted with SingleFolderSort when there are at least two. The
                ' loops run from the top index down, so the highest version is tried first; with
                ' no children the upper bound is -1 and neither loop runs.
                strFolders = FileSystemWrapper.GetFolders(strPath)

                If strFolders.Length >= 2 Then
                    Array.Sort(strFolders, New SingleFolderSort())
                End If

                ' E.g. children 5.1, 5.2 and System sort to 5.1, 5.2, System. This loop skips
                ' System and tests 5.2 then 5.1, stopping at the first that is a system folder.
                For intFolder = strFolders.GetUpperBound(0) To strFolders.GetLowerBound(0) Step -1
                    strFolder = FileSystemWrapper.SafeFolder(strFolders(intFolder))

                    If String.Compare(FileSystemWrapper.GetFolderName(strFolder), "System", True) <> 0 Then
                        If AppSpaceFileSystem.IsSystemFolder(strFolder) Then
                            strSystemFolder = strFolder
                        End If
                    End If

                    If strSystemFolder.Length > 0 Then
                        Exit For
                    End If
                Next

                ' A child named System is accepted only when no versioned child qualified.
                If strSystemFolder.Length = 0 Then
                    For intFolder = strFolders.GetUpperBound(0) To strFolders.GetLowerBound(0) Step -1
                        strFolder = FileSystemWrapper.SafeFolder(strFolders(intFolder))

                        If String.Compare(FileSystemWrapper.GetFolderName(strFolder), "System", True) = 0 Then
                            If AppSpaceFileSystem.IsSystemFolder(strFolder) Then
                                strSystemFolder = strFolder
                            End If
                        End If

                        If strSystemFolder.Length > 0 Then
                            Exit For
                        End If
                    Next
                End If
            End If
        Else
            strSystemFolder = strPath
        End If

        ParseBrowseSystemFolderName = strSystemFolder
    End Function

#End Region

#End Region

End Class


''' <summary>
''' Adds three grouping fields to a detected installation for listing and sorting. All three default
''' to empty strings, so ListViewSort's Length checks work on entries where they were never set. An
''' empty LatestProductVersion is what marks a Manual row.
''' </summary>
Public Class InstallationInfoEx
    Inherits InstallationInfo

#Region "Private Member Variables"

    Private m_strRootFolder As String = ""
    Private m_strSubFolder As String = ""
    Private m_strLatestProductVersion As String = ""

#End Region

#Region "Public Properties"

    Public Property RootFolder() As String
        Get
            Return m_strRootFolder
        End Get
        Set(ByVal value As String)
            m_strRootFolder = value
        End Set
    End Property

    Public Property SubFolder() As String
        Get
            Return m_strSubFolder
        End Get
        Set(ByVal value As String)
            m_strSubFolder = value
        End Set
    End Property

    ''' <summary>
    ''' The highest ProductVersion among installations sharing RootFolder, as set by
    ''' PopulateInstallations; it is empty for Manual rows.
    ''' </summary>
    Public Property LatestProductVersion() As String
        Get
            Return m_strLatestProductVersion
        End Get
        Set(ByVal value As String)
            m_strLatestProductVersion = value
        End Set
    End Property

#End Region

End Class
