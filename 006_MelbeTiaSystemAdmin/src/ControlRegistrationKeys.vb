' Lists the active application space's registration keys in a three-column list view and lets the
' user add, remove or view one. Assigning ActiveAppSpace caches its key collection, which
' PopulateList walks to build the rows and RemoveSelectedKey edits. RefreshDisplay and each button
' handler rebuild the list afterwards. Each row's Tag holds its RegistrationKey, which
' GetSelectedKey reads back. Viewing a key does no work here beyond raising ViewKey with a
' ViewKeyEventArgs for the hosting panel to handle.
Imports System.Windows.Forms
Imports MelbeTia.Data.Configuration

Public Class ControlRegistrationKeys
    Implements ISystemAdminControl

    ''' <summary>
    ''' Raised only through OnViewKey, after InternalViewKey has confirmed that a key is selected.
    ''' </summary>
    Public Event ViewKey(ByVal sender As Object, ByVal e As ViewKeyEventArgs)

    Private m_objActiveAppSpace As ActiveAppSpace
    ''' <summary>
    ''' Cached from ActiveAppSpace.RegistrationKeys by the property setter; PopulateList and
    ''' RemoveSelectedKey both work on this reference rather than re-reading the app space.
    ''' </summary>
    Private m_objRegistrationKeys As MelbeTia.Data.Configuration.RegistrationKeys

#Region " CONTROL PROPERTY AREA "

    Public Property ActiveAppSpace() As ActiveAppSpace
        Get
            Return Me.m_objActiveAppSpace
        End Get
        Set(ByVal value As ActiveAppSpace)
            Me.m_objActiveAppSpace = value

            ' Clearing the app space also clears the cached collection, so the two stay in step.
            If Not Me.m_objActiveAppSpace Is Nothing Then
                Me.m_objRegistrationKeys = Me.m_objActiveAppSpace.RegistrationKeys
            Else
                Me.m_objRegistrationKeys = Nothing
            End If

            Return
        End Set
    End Property


#End Region

#Region " CONTROL METHOD AREA "


#End Region

#Region " OVERRIDED METHOD AREA "

    Public Overrides Function ToString() As String
        Return "Registration Keys"
    End Function

    ''' <summary>
    ''' Counts as equal either when the base equality matches or when obj is a string equal to
    ''' "Registration Keys".
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) Then
            Return True
        ElseIf Me.ToString.Equals(obj) Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region " INTERFACE METHOD AREA "

    Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
        Me.PopulateList()
    End Sub

    ''' <summary>
    ''' Shadows the base Visible so the interface member maps onto it; reads and writes pass
    ''' straight through.
    ''' </summary>
    Public Shadows Property Visible() As Boolean Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value

            Return
        End Set
    End Property

#End Region

#Region " RAISE EVENT METHOD AREA "

    ''' <summary>
    ''' Derived controls can override this to act before raising ViewKey, or in place of it.
    ''' </summary>
    Protected Overridable Sub OnViewKey(ByVal e As ViewKeyEventArgs)

        '--------------------------------------------------------------------------------
        ' We load the relevant panel which will handle the event
        '--------------------------------------------------------------------------------
        RaiseEvent ViewKey(Me, e)

    End Sub

#End Region

#Region " CONTROL EVENT AREA "

    Private Sub cmdAddKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddKey.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' We add the selected key.
        '------------------------------------------------------------------------------------------------------------------------
        If Me.AddKey = True Then
            Me.PopulateList()
            Me.lstKeys.Focus()
        End If

    End Sub

    Private Sub cmdRemoveKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveKey.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' We remove the selected key.
        '------------------------------------------------------------------------------------------------------------------------
        If Me.RemoveSelectedKey = True Then
            Me.PopulateList()
            Me.lstKeys.Focus()
        End If

    End Sub

    Private Sub cmdViewKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewKey.Click
        '------------------------------------------------------------------------------------------------------------------------
        ' We view the selected key.
        '------------------------------------------------------------------------------------------------------------------------
        Me.InternalViewKey()
        ' The list is rebuilt after the ViewKey handlers return, and PopulateList reselects the
        ' key that equals the one selected before.
        Me.PopulateList()

    End Sub

#End Region

#Region " CONTROL MEMBER AREA "

    ''' <summary>
    ''' Rebuilds the list from scratch: first the columns for status, description and key text, then
    ''' one row per cached key. Under On Error Resume Next a failing statement is skipped and
    ''' execution continues with the next one. For example, an empty collection leaves no item zero
    ''' for the final selection line, and that line is simply passed over.
    ''' </summary>
    Private Sub PopulateList()
        '------------------------------------------------------------------------------------------------------------------------
        ' We populate the List of Registration Keys.
        '------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        Dim lviItem As ListViewItem
        Dim objRegistrationKey As RegistrationKey
        Dim objRegKey As IRegKey
        Dim objSystemEditions As SystemEditions = Me.m_objActiveAppSpace.SystemEditions
        Dim objSystemEdition As SystemEdition
        Dim objSystemProducts As SystemProducts = Me.m_objActiveAppSpace.SystemProducts
        Dim objSystemProduct As SystemProduct = objSystemProducts.ItemByName(Me.m_objActiveAppSpace.InitialisationOptions.ProductName)
        Dim intCounter As Integer
        Dim strStatus As String
        Dim strTemp As String
        ' The selection is read before the list is cleared, because clearing drops the selection
        ' that GetSelectedKey reads.
        Dim objSelectedKey As RegistrationKey = Me.GetSelectedKey

        Me.lstKeys.Items.Clear()
        Me.lstKeys.Columns.Clear()

        Me.lstKeys.Columns.Add("", 25, HorizontalAlignment.Center)
        Me.lstKeys.Columns.Add("Description", 300, HorizontalAlignment.Left)
        Me.lstKeys.Columns.Add("Key", 250, HorizontalAlignment.Left)

        ' Stays zero when the earlier selection is not found, so the first row ends up selected.
        Dim intSelectedIndex As Integer 'Defaults to zero (0)

        For Each objRegistrationKey In Me.m_objRegistrationKeys

            '--------------------------------------------------------------------------------
            ' We retrieve the registration key object
            '--------------------------------------------------------------------------------
            objRegKey = objRegistrationKey.RegKeyObject

            '--------------------------------------------------------------------------------
            ' We check the status
            '--------------------------------------------------------------------------------
            If objRegistrationKey.IsValid = True And objRegistrationKey.IsVoid = False And objRegistrationKey.IsExpired = False Then
                strStatus = "X"
            Else
                strStatus = ""
            End If

            '--------------------------------------------------------------------------------
            ' We determine the item description
            '--------------------------------------------------------------------------------
            strTemp = ""

            If Not objRegKey Is Nothing Then

                '--------------------------------------------------------------------------------
                ' We set the item description of the reg key.
                '--------------------------------------------------------------------------------
                strTemp = objRegKey.RegistrationKeyTypeString

                '--------------------------------------------------------------------------------
                ' We obtain the product edition
                '--------------------------------------------------------------------------------
                If Not objSystemProduct Is Nothing And objRegKey.EditionCode <> Nothing Then
                    ' Every edition is scanned with no early exit, so each edition matching both
                    ' the key's edition code and the product's code appends its own ": name"
                    ' suffix.
                    For intCounter = 0 To objSystemEditions.Count - 1
                        objSystemEdition = objSystemEditions.ItemByPosition(intCounter)

                        If Not objSystemEdition Is Nothing Then
                            If objSystemEdition.EditionCode = objRegKey.EditionCode And objSystemEdition.SystemProduct.ProductCode = objSystemProduct.ProductCode Then
                                strTemp &= ": " & objSystemEdition.EditionName
                            End If
                        End If

                        objSystemEdition = Nothing
                    Next
                End If

            End If


            ' The first true case wins. A key that is both void and expired shows only " - Void",
            ' and an expired key never gets the "Expires on" text. Dates print as day/month/year,
            ' and keys that cannot expire get no suffix.
            Select Case True
                Case objRegistrationKey.IsVoid = True
                    strTemp &= " - Void"
                Case objRegistrationKey.IsExpired = True
                    strTemp &= " - Expired on " & objRegistrationKey.ExpiryDate.ToString("dd/MM/yyyy")
                Case objRegistrationKey.CanExpire = True
                    strTemp &= " - Expires on " & objRegistrationKey.ExpiryDate.ToString("dd/MM/yyyy")
                Case Else
                    strTemp = strTemp & ""
            End Select

            '--------------------------------------------------------------------------------
            ' We format the item
            '--------------------------------------------------------------------------------
            lviItem = New ListViewItem(New String() {strStatus, strTemp, objRegistrationKey.RegistrationKey})
            ' GetSelectedKey reads the key back from this Tag, and InternalViewKey and
            ' RemoveSelectedKey get it from there.
            lviItem.Tag = objRegistrationKey

            '--------------------------------------------------------------------------------
            ' We add the item to the list
            '--------------------------------------------------------------------------------
            Me.lstKeys.Items.Add(lviItem)

            '--------------------------------------------------------------------------------
            ' We determine the selected index
            '--------------------------------------------------------------------------------
            If objRegistrationKey.Equals(objSelectedKey) Then
                intSelectedIndex = Me.lstKeys.Items.Count - 1
            End If

            '--------------------------------------------------------------------------------
            ' We release the object
            '--------------------------------------------------------------------------------
            objRegKey = Nothing

        Next

        '------------------------------------------------------------------------------------------------------------------------
        ' We ensure the previously selected key is selected
        '------------------------------------------------------------------------------------------------------------------------
        Me.lstKeys.Items(intSelectedIndex).Selected = True

    End Sub


    ''' <summary>
    ''' Whether a key is added is decided inside Dialogs.ShowAddRegistrationKey; its Boolean result
    ''' decides whether the caller refreshes the list.
    ''' </summary>
    Private Function AddKey() As Boolean

        Return Dialogs.ShowAddRegistrationKey()

    End Function

    ''' <summary>
    ''' Returns True only when a key is selected, the user answers Yes and the removal call does not
    ''' throw; the result is set by assigning to the function name.
    ''' </summary>
    Private Function RemoveSelectedKey() As Boolean

        Dim objRegistrationKey As RegistrationKey

        Try

            '--------------------------------------------------------------------------------
            ' We retrieve the selected key.
            '--------------------------------------------------------------------------------
            objRegistrationKey = Me.GetSelectedKey

            If Not objRegistrationKey Is Nothing Then

                '--------------------------------------------------------------------------------
                ' We confirm the removal of the registration key
                '--------------------------------------------------------------------------------
                RemoveSelectedKey = MessageBox.Show("Are you certain you want to remove the selected registration key?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes

                If RemoveSelectedKey = True Then

                    '--------------------------------------------------------------------------------
                    ' We remove the selected key
                    '--------------------------------------------------------------------------------
                    Me.m_objRegistrationKeys.RemoveRegistrationKey(objRegistrationKey)

                End If

            Else

                MessageBox.Show("A registration key must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                RemoveSelectedKey = False

            End If


        Catch Exception As System.Exception

            ' Any exception from the lookup, the dialog or the removal ends here and reports
            ' failure, so the caller does not rebuild the list.
            MessageBox.Show("Errors occurred removing registration key.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            RemoveSelectedKey = False

        End Try

    End Function

    ''' <summary>
    ''' Reports a missing selection itself, so ViewKey handlers reached through this path always
    ''' receive a non-null key.
    ''' </summary>
    Private Sub InternalViewKey()
        '------------------------------------------------------------------------------------------------------------------------
        ' We view the selected key.
        '------------------------------------------------------------------------------------------------------------------------
        Dim objRegistrationKey As MelbeTia.Data.Configuration.RegistrationKey = Me.GetSelectedKey

        If Not objRegistrationKey Is Nothing Then

            '------------------------------------------------------------------------------------------------------------------------
            ' We load the relevant panel responsible for handling the events.
            '------------------------------------------------------------------------------------------------------------------------
            Me.OnViewKey(New ViewKeyEventArgs(objRegistrationKey))

        Else

            MessageBox.Show("A registration key must be selected.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If


    End Sub

    ''' <summary>
    ''' With nothing selected, SelectedItems(0) throws and the catch turns that into Nothing. A Tag
    ''' that is not a RegistrationKey also fails the cast and gives Nothing.
    ''' </summary>
    Private Function GetSelectedKey() As RegistrationKey
        '------------------------------------------------------------------------------------------------------------------------
        ' We return the selected key.
        '------------------------------------------------------------------------------------------------------------------------

        Try

            GetSelectedKey = CType(Me.lstKeys.SelectedItems(0).Tag, RegistrationKey)

        Catch Exception As System.Exception

            GetSelectedKey = Nothing

        End Try

    End Function


#End Region


End Class

''' <summary>
''' Carries the key chosen in the list to ViewKey handlers; the key is fixed when the object is
''' constructed and is exposed read-only.
''' </summary>
Public Class ViewKeyEventArgs

#Region " EVENT ARG PROPERTY AREA "

    Private m_objRegistrationKey As MelbeTia.Data.Configuration.RegistrationKey

    Public Sub New(ByVal objRegistrationKey As MelbeTia.Data.Configuration.RegistrationKey)
        Me.m_objRegistrationKey = objRegistrationKey
    End Sub

    Public ReadOnly Property RegistrationKey() As MelbeTia.Data.Configuration.RegistrationKey
        Get
            Return Me.m_objRegistrationKey
        End Get
    End Property

#End Region


End Class
