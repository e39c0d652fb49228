' Lets an administrator list, add, edit and remove the data file types of the active application
' space. Setting ActiveAppSpace caches that space's DataFileTypes collection, and every other
' method reads it, so the property must be set before RefreshDisplay or any button click.
' RefreshDisplay and each successful button action rebuild the list view first and then the button
' states. PopulateList keeps the previous selection by matching the item tags. Adding and editing
' both go through the same edit dialog, which receives the collection and the space's system
' editions, while removing asks for confirmation first.
Imports System.Windows.Forms
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes
Friend NotInheritable Class ControlDataFileTypes
 Implements ISystemAdminControl

 Private m_objActiveAppSpace As ActiveAppSpace
 ''' <summary>
 ''' Reference to the active space's DataFileTypes, taken in the ActiveAppSpace setter; it is
 ''' Nothing while no space is set.
 ''' </summary>
 Private m_objDataFileTypes As DataFileTypes
 Private m_bolLoading As Boolean

#Region "Property Active Application Space"

 Public Property ActiveAppSpace As ActiveAppSpace
   Get
     Return Me.m_objActiveAppSpace
   End Get
   Set(ByVal value As ActiveAppSpace)
     Me.m_objActiveAppSpace = value
     If Not Me.m_objActiveAppSpace Is Nothing Then
       ' Re-reading the collection here keeps the cached reference in step with whichever space
       ' was assigned last.
       Me.m_objDataFileTypes = Me.m_objActiveAppSpace.DataFileTypes
     Else
       Me.m_objDataFileTypes = Nothing
     End If
   End Set
 End Property

#End Region

#Region "Methods Overridden"

 Public Overrides Function ToString() As String
   Return "Data File Types"
 End Function

 Public Overrides Function Equals(ByVal obj As Object) As Boolean
   Equals = False
   If MyBase.Equals(obj) Then Equals = True
   ' String.Equals(Object) is true only when obj is a String with the same text, so this control
   ' matches either itself or its caption "Data File Types".
   If Me.ToString.Equals(obj) Then Equals = True
 End Function

#End Region

#Region "Methods Interface SystemAdmin"

 Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
   ' Errors are skipped so that a failure while filling the list does not stop the buttons from
   ' being updated.
   On Error Resume Next
   Me.PopulateList()
   Me.PopulateButtons()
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

#Region "Event Handlers and Methods"
#Region "Data File Types"

 Private Sub cmdAddDataFileType_Click(ByVal sender As Object, ByVal e As EventArgs) _
 Handles cmdAddDataFileType.Click
   ' The display is rebuilt only when the dialog returns True, so a cancelled or failed add leaves
   ' the list as it was.
   If Me.AddNewDataFileType Then
     PopulateList()
     PopulateButtons()
     Me.lstDataFileTypes.Focus()
   End If
 End Sub

 Private Sub cmdEditDataFileType_Click(ByVal sender As Object, ByVal e As EventArgs) _
 Handles cmdEditDataFileType.Click
   If Me.EditDataFileType Then
     Me.PopulateList()
     Me.PopulateButtons()
     Me.lstDataFileTypes.Focus()
   End If
 End Sub

 Private Sub cmdRemoveDataFileType_Click(ByVal sender As Object, ByVal e As EventArgs) _
 Handles cmdRemoveDataFileType.Click
   If Me.DeleteSelectedDataFileType Then
     Me.PopulateList()
     Me.PopulateButtons()
     Me.lstDataFileTypes.Focus()
   End If
 End Sub

 Private Sub PopulateList()
   Dim objDataFileType As DataFileType
   Dim objSelectedDataFileType As DataFileType
   Dim objListViewItem As ListViewItem
   Dim intPos As Integer

   ' The selection is read before Items.Clear, because clearing the items discards it.
   objSelectedDataFileType = Me.GetSelectedDataFileType
   ' Columns are cleared and added again on every call so that repeated refreshes do not stack
   ' duplicate columns.
   Me.lstDataFileTypes.Columns.Clear()
   Me.lstDataFileTypes.Columns.Add("Order", 50, HorizontalAlignment.Left)
   Me.lstDataFileTypes.Columns.Add("Caption", 300, HorizontalAlignment.Left)
   Me.lstDataFileTypes.Columns.Add("Data File Type", 100, HorizontalAlignment.Left)
   Me.lstDataFileTypes.Items.Clear()

   For Each objDataFileType In Me.m_objDataFileTypes
     objListViewItem = New ListViewItem(New String() {objDataFileType.Order.ToString, objDataFileType.Caption, objDataFileType.Name})
     objListViewItem.Tag = objDataFileType
     Me.lstDataFileTypes.Items.Add(objListViewItem)
     ' If the old selection is the third of five entries, intPos becomes 2. With no match, for
     ' example after a removal or with nothing selected, intPos stays 0 and the first row is
     ' selected.
     If objDataFileType.Equals(objSelectedDataFileType) Then intPos = Me.lstDataFileTypes.Items.Count - 1
   Next
   If Me.lstDataFileTypes.Items.Count > 0 Then
     Me.lstDataFileTypes.Items.Item(intPos).Selected = True
   End If

 End Sub

 Private Sub PopulateButtons()
   Me.cmdAddDataFileType.Enabled = True
   ' Edit and remove need an existing entry, so both are disabled when the collection is empty,
   ' while add stays enabled.
   Me.cmdEditDataFileType.Enabled = (Me.m_objDataFileTypes.Count > 0)
   Me.cmdRemoveDataFileType.Enabled = (Me.m_objDataFileTypes.Count > 0)
 End Sub

#Region "Data File Types"

 Private Function AddNewDataFileType() As Boolean
   On Error Resume Next
   ' A freshly created entry goes through the same dialog used for editing. If an error is
   ' skipped, the function keeps its default value of False.
   AddNewDataFileType =
     Dialogs.ShowEditDataFileType(Me.m_objDataFileTypes,
                                   DataFileTypes.CreateNewDataFileType(),
                                   Me.m_objActiveAppSpace.SystemEditions)
 End Function

 Private Function EditDataFileType() As Boolean
   On Error Resume Next
   Dim objDataFileType As DataFileType

   objDataFileType = GetSelectedDataFileType()

   If Not objDataFileType Is Nothing Then
     EditDataFileType = Dialogs.ShowEditDataFileType(Me.m_objDataFileTypes,
                                                      objDataFileType,
                                                      Me.m_objActiveAppSpace.SystemEditions)
   Else
     ' This is reached when GetSelectedDataFileType returned Nothing because no row is selected.
     MessageBox.Show("No data file types selected.",
                     "Error",
                     MessageBoxButtons.OK,
                     MessageBoxIcon.Error)
     EditDataFileType = False

   End If
 End Function

 Private Function DeleteSelectedDataFileType() As Boolean
   Dim objDataFileType As DataFileType

   Try
     ' The Yes/No answer becomes the return value, so choosing No returns False and the caller
     ' skips the refresh.
     DeleteSelectedDataFileType =
       MessageBox.Show("Are you sure you wisht to deleted the selected data file type?",
                       "Question",
                       MessageBoxButtons.YesNo,
                       MessageBoxIcon.Question) = DialogResult.Yes

     If DeleteSelectedDataFileType Then
       objDataFileType = GetSelectedDataFileType()
       Me.m_objDataFileTypes.RemoveDataFileType(objDataFileType)
     End If

   Catch objException As Exception
     MessageBox.Show(objException.Message,
                     "Error",
                     MessageBoxButtons.OK,
                     MessageBoxIcon.Error)
     ' After an exception the function returns False, so the caller leaves the list as it was.
     DeleteSelectedDataFileType = False
   End Try
 End Function

 Private Function GetSelectedDataFileType() As DataFileType
   On Error Resume Next
   ' With no selected row, Item(0) raises an error. The error is skipped, and the function returns
   ' Nothing, which EditDataFileType tests for.
   GetSelectedDataFileType = Me.lstDataFileTypes.SelectedItems.Item(0).Tag
 End Function

#End Region

#End Region
#End Region

End Class
