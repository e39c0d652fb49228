' Wraps a checked list box with select-all and select-none buttons. Assigning Items or
' SelectedItems rebuilds the list through PopulateList, which checks the first listed item equal
' to each stored selection entry. Every check change passes through ItemCheck, where an optional
' IMultiSelectionValidation can reject it. Reading SelectedItems collects the current check marks,
' and m_bolLoading keeps validation from running while the list is rebuilt.
Public Partial Class MultiSelectionControl
#Region "Class Instance Declarations"

  Private m_objItems As Object()
  Private m_objSelectedItems As Object()
  Private m_objValidation As IMultiSelectionValidation
  ''' <summary>
  ''' True during rebuilds and during validation; ItemCheck returns at once while it is set.
  ''' </summary>
  Private m_bolLoading As Boolean
#End Region

#Region "Constructor"
  Public Sub New()
    MyBase.New()

    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

    m_objItems = Nothing
    m_objSelectedItems = Nothing
    m_objValidation = Nothing

  End Sub
#End Region

#Region "Properties"
  ''' <summary>
  ''' Shadows the base Enabled so the list and both buttons switch together; the getter reports only
  ''' the list's state.
  ''' </summary>
  Public Shadows Property Enabled() As Boolean
    Get
      Return lstList.Enabled
    End Get
    Set(ByVal bolValue As Boolean)
      lstList.Enabled = bolValue
      cmdSelectAll.Enabled = bolValue
      cmdSelectNone.Enabled = bolValue
    End Set
  End Property
  Public Property Items() As Object()
    Get
      Return m_objItems
    End Get
    Set(ByVal objValue As Object())
      m_objItems = objValue
      PopulateList()
    End Set
  End Property
  Public Property SelectedItems() As Object()
    Get
      Return GetSelectedItems()
    End Get
    Set(ByVal objValue As Object())
      m_objSelectedItems = objValue
      PopulateList()
    End Set
  End Property
  Public Property Title() As String
    Get
      Return lblCaption.Text
    End Get
    Set(ByVal strValue As String)
      lblCaption.Text = strValue
    End Set
  End Property
  Public Property Validation() As IMultiSelectionValidation
    Get
      Return m_objValidation
    End Get
    Set(ByVal objValue As IMultiSelectionValidation)
      m_objValidation = objValue
    End Set
  End Property
#End Region

#Region "Event Handlers"
  Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
    SelectAllNone(True)
  End Sub
  Private Sub cmdSelectNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectNone.Click
    SelectAllNone(False)
  End Sub
  Private Sub lstList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstList.ItemCheck
    Dim bolValidateResult As Boolean

    On Error Resume Next

    ' A second ItemCheck raised while this one runs, or during PopulateList, returns immediately.
    If m_bolLoading Then Exit Sub
    m_bolLoading = True

    bolValidateResult = True

    If Not m_objValidation Is Nothing Then
      bolValidateResult = m_objValidation.Validate(lstList.Items(e.Index), e.NewValue = CheckState.Checked)
    End If

    If bolValidateResult = False Then
      ' Restoring the current value cancels the change, so a rejected check leaves the item
      ' unchecked.
      e.NewValue = e.CurrentValue
    End If

    m_bolLoading = False

  End Sub
#End Region

#Region "Private Functions"
  Private Sub PopulateList()
    Dim objSearchItem As Object
    Dim intItemCount As Integer
    Dim bolWasLoading As Boolean

    ' Saving the earlier flag value keeps an outer guard in force after the rebuild finishes.
    bolWasLoading = m_bolLoading
    m_bolLoading = True

    lstList.Items.Clear()

    If m_objItems Is Nothing = False Then
      lstList.Items.AddRange(m_objItems)
    End If

    If Not m_objSelectedItems Is Nothing Then
      If m_objSelectedItems.Length > 0 Then
        ' Selection entries that equal no listed item are skipped.
        For Each objSearchItem In m_objSelectedItems
          For intItemCount = 0 To lstList.Items.Count - 1
            If objSearchItem.Equals(lstList.Items(intItemCount)) Then
              lstList.SetItemChecked(intItemCount, True)
              Exit For
            End If
          Next intItemCount
        Next objSearchItem
      End If
    End If

    m_bolLoading = bolWasLoading

  End Sub
  Private Sub SelectAllNone(ByVal bolSelected As Boolean)
    Dim intItemCount As Integer

    For intItemCount = 0 To lstList.Items.Count - 1
      ' The flag is not set here, so each item change goes through validation and may be rejected
      ' on its own.
      lstList.SetItemChecked(intItemCount, bolSelected)
    Next intItemCount

  End Sub
  Private Function GetSelectedItems() As Object()
    Dim arlSelectedItems As ArrayList
    Dim intItemCount As Integer
    Dim objReturn As Object()

    arlSelectedItems = New ArrayList()

    For intItemCount = 0 To lstList.Items.Count - 1
      If lstList.GetItemChecked(intItemCount) = True Then
        arlSelectedItems.Add(lstList.Items(intItemCount))
      End If
    Next intItemCount

    If arlSelectedItems.Count > 0 Then
      ' When the first checked item is a String, the array is created as String() so callers can
      ' cast the result to String().
      If TypeOf arlSelectedItems.Item(0) Is System.String Then
        objReturn = CType(arlSelectedItems.ToArray(GetType(System.String)), Object())
      Else
        objReturn = arlSelectedItems.ToArray()
      End If
    Else
      ' With nothing checked, SelectedItems returns Nothing rather than an empty array.
      objReturn = Nothing
    End If

    Return objReturn
  End Function
#End Region
End Class
