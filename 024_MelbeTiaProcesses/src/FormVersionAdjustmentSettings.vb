Imports MelbeTia.Data.Workspace
Imports MelbeTia.Core.Dialogs._Constants

Public Class FormVersionAdjustmentSettings
    Private Const ALL_YEARS As String = "All Years"
    Private Const YEARS_EXTRA As Integer = 10

#Region "Member Variables"

    Private m_objVersionLink As VersionLink
    Private m_intDialogResult As DialogResultEnum
    Private m_bolLoading As Boolean 'Prevent events from firing when we are loading data into form controls

#End Region

#Region "Properties"

    ''' <summary>
    ''' Must be set before the form loads, because Load reads it straight away.
    ''' </summary>
    Public Property VersionLink() As VersionLink
        Get
            Return m_objVersionLink
        End Get
        Set(ByVal objValue As VersionLink)
            m_objVersionLink = objValue
        End Set
    End Property

    Public ReadOnly Property DialogResult() As DialogResultEnum
        Get
            Return m_intDialogResult
        End Get
    End Property

#End Region

#Region "Form Level"

#Region "Form Load"

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Prevent events from firing until we have loaded all form controls with data
        m_bolLoading = True

        PopulateAdjustmentType()
        PopulateFromYear()
        PopulateToYear()

        SetIcon()

        m_bolLoading = False
    End Sub

#End Region

#End Region

#Region "Populate Form Controls"

#Region "Populate Adjustment Type"

    Private Sub PopulateAdjustmentType()

        ' Restores the caller's flag so nested calls do not clear it early.
        Dim bolLoadingCached As Boolean = m_bolLoading

        'Prevent events from firing until we have loaded all form controls with data
        m_bolLoading = True

        cboAdjustmentType.Items.Clear()
        cboAdjustmentType.Items.Add("Increase")
        cboAdjustmentType.Items.Add("Decrease")

        cboAdjustmentType.Text = m_objVersionLink.AdjustmentType

        m_bolLoading = bolLoadingCached

    End Sub

#End Region

#Region "Populate From Year"

    ''' <summary>
    ''' Populate the from year with years
    ''' </summary>
    Private Sub PopulateFromYear()

        PopulateYears(cboFromYear, m_objVersionLink.AdjustmentFromYear)

    End Sub

#End Region

#Region "Populate To Year"

    ''' <summary>
    ''' Populate the to year with years
    ''' </summary>
    Private Sub PopulateToYear()

        PopulateYears(cboToYear, m_objVersionLink.AdjustmentToYear)

    End Sub

#End Region

#Region "Populate Years"

    ''' <summary>
    ''' A stored year of 0 means All Years, and the list is centred on the current year. Any other
    ''' year Y lists Y-10 to Y+10, giving 21 years after the All Years entry.
    ''' </summary>
    Private Sub PopulateYears(ByVal objDropdown As ComboBox, ByVal intCurrentYear As Integer)

        Dim i As Integer, j As Integer, k As Integer
        ' Restores the caller's flag rather than clearing it, so when called from Form_Load the
        ' flag stays set until all controls are filled.
        Dim bolLoadingCached As Boolean = m_bolLoading

        'Prevent events from firing until we have loaded all form controls with data
        m_bolLoading = True

        k = intCurrentYear

        'Get current year if year is not set
        If k = 0 Then k = Date.Now.Year

        j = (k - YEARS_EXTRA)
        k = (k + YEARS_EXTRA)

        objDropdown.Items.Clear()
        objDropdown.Items.Add(ALL_YEARS)

        For i = j To k
            objDropdown.Items.Add(i.ToString())
        Next

        If intCurrentYear = 0 Then
            objDropdown.Text = ALL_YEARS
        Else
            objDropdown.Text = intCurrentYear.ToString()
        End If

        m_bolLoading = bolLoadingCached

    End Sub

#End Region

#Region "Set Icon"

    Private Sub SetIcon()
        Me.Icon = Core.Resources.ResourcesHandler.GetApplicationIcon()
    End Sub

#End Region

#End Region

#Region "Events"

#Region "OK"

    ''' <summary>
    ''' Only OK writes to the version link.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        m_objVersionLink.AdjustmentType = cboAdjustmentType.Text

        ' All Years is saved as 0, which PopulateYears maps back to All Years. Text that SafeInt32
        ' cannot parse also falls back to 0.
        If cboFromYear.Text <> ALL_YEARS Then
            m_objVersionLink.AdjustmentFromYear = Core.ValidationWrapper.SafeInt32(cboFromYear.Text, 0)
        Else
            m_objVersionLink.AdjustmentFromYear = 0
        End If

        If cboToYear.Text <> ALL_YEARS Then
            m_objVersionLink.AdjustmentToYear = Core.ValidationWrapper.SafeInt32(cboToYear.Text, 0)
        Else
            m_objVersionLink.AdjustmentToYear = 0
        End If

        'Note we do not have any validation here, so assume valid entries
        m_intDialogResult = DialogResultEnum.OK

        Me.Close()

    End Sub

#End Region

#Region "Cancel"

    ''' <summary>
    ''' Nothing is written to the version link, so its values stay as they were.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        m_intDialogResult = DialogResultEnum.Cancel

        Me.Close()

    End Sub

#End Region

#End Region

End Class
