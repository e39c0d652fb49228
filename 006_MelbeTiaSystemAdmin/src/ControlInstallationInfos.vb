' Shows the installations detected from the active application space's initialisation options as a
' list with a version column and a path column. Nothing is cached: each RefreshDisplay runs
' detection again and rebuilds the list, then selects the first row. Through its ToString and
' Equals overrides, the control can be matched by its caption "Installations".
Imports System.Windows.Forms
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes
Public Class ControlInstallationInfos
 Implements ISystemAdminControl

 Private m_objActiveAppSpace As ActiveAppSpace
 Private m_bolLoading As Boolean

#Region "Property Active Application Space"

 Public Property ActiveAppSpace As ActiveAppSpace
   Get
     Return Me.m_objActiveAppSpace
   End Get
   Set(ByVal value As ActiveAppSpace)
     Me.m_objActiveAppSpace = value
   End Set
 End Property

#End Region

#Region "Methods Overridden"

 Public Overrides Function ToString() As String
   Return "Installations"
 End Function

 Public Overrides Function Equals(ByVal obj As Object) As Boolean
   Equals = False
   If MyBase.Equals(obj) Then Equals = True
   ' String.Equals(Object) is true only for a String equal to "Installations", so the caption
   ' matches as well as the instance itself.
   If Me.ToString.Equals(obj) Then Equals = True
 End Function

#End Region

#Region "Methods Interface SystemAdmin"

 Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
   On Error Resume Next
   Me.PopulateList()
 End Sub

 Public Shadows Property Visible As Boolean Implements ISystemAdminControl.Visible
   Get
     Return MyBase.Visible
   End Get
   Set(ByVal value As Boolean)
     MyBase.Visible = value
   End Set
 End Property

#End Region

#Region "Methods Private"

 Private Sub PopulateList()
   On Error Resume Next

   ' Detection runs on every refresh, so the list reflects the installations present at that
   ' moment.
   Dim objInstallations As InstallationInfos = InstallationInfos.DetectAllInstallations(Me.m_objActiveAppSpace.InitialisationOptions)
   Dim objInstallationInfo As InstallationInfo
   Dim objListViewItem As ListViewItem

   ' Columns are rebuilt on each call so that repeated refreshes do not add duplicates.
   Me.lstInstallations.Columns.Clear()
   Me.lstInstallations.Columns.Add("Version", 100, HorizontalAlignment.Left)
   Me.lstInstallations.Columns.Add("Path", 300, HorizontalAlignment.Left)

   Me.lstInstallations.Items.Clear()
   For Each objInstallationInfo In objInstallations
     objListViewItem = New ListViewItem(New String() {objInstallationInfo.ProductVersion, objInstallationInfo.ProductPath})
     ' The tag keeps the full InstallationInfo behind each row.
     objListViewItem.Tag = objInstallationInfo
     Me.lstInstallations.Items.Add(objListViewItem)
   Next

   ' When no installation is found, indexing item 0 raises an error that On Error Resume Next
   ' skips, and the list is left without a selection.
   Me.lstInstallations.Items(0).Selected = True

 End Sub

#End Region

End Class
