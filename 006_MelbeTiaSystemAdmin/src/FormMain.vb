' Shows one administration control at a time, picked from a list box, with every control working
' on one shared AppSpace. On load the form fetches and populates that AppSpace, hands it to each
' control, then fills the list and selects a starting entry. Each change of selection hides the
' control shown before and refreshes and shows the new one, tracked in the current-control field.
' The registration keys control can send a key to the create-key control and switch the list to
' it.
Option Explicit On
Option Infer Off
Option Strict On
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports MelbeTia.Core
Imports MelbeTia.Core.Resources

Friend NotInheritable Class FormMain

#Region " Member Variables "

    ''' <summary>
    ''' Fetched and populated only while still Nothing, so a later Load reuses the same instance.
    ''' </summary>
    Private m_objActiveAppSpace As Data.Configuration.ActiveAppSpace
    ''' <summary>
    ''' Nothing when a blank separator is selected or nothing is selected.
    ''' </summary>
    Private m_objCurrentControl As ISystemAdminControl
    ''' <summary>
    ''' Read by PopulateListSelection during Load, so it must be set before the form is shown.
    ''' </summary>
    Private m_strDefaultTab As String

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Form Methods "

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        If m_objActiveAppSpace Is Nothing Then
            m_objActiveAppSpace = Data.Configuration.ActiveAppSpace.Singleton()
            m_objActiveAppSpace.Populate(True, Nothing)
        End If

        'Pass working AppSpace to control objects.
        controlInstallationInfos.ActiveAppSpace = m_objActiveAppSpace
        controlInitialisationOptions.ActiveAppSpace = m_objActiveAppSpace
        controlTables.ActiveAppSpace = m_objActiveAppSpace
        controlSystemProfiles.ActiveAppSpace = m_objActiveAppSpace
        controlDataFileTypes.ActiveAppSpace = m_objActiveAppSpace
        controlProducts.ActiveAppSpace = m_objActiveAppSpace
        controlReports.ActiveAppSpace = m_objActiveAppSpace
        controlSystemDataWarehouses.ActiveAppSpace = m_objActiveAppSpace
        controlSystemEditions.ActiveAppSpace = m_objActiveAppSpace
        controlRegistrationInfos.ActiveAppSpace = m_objActiveAppSpace
        controlRegistrationKeys.ActiveAppSpace = m_objActiveAppSpace
        controlCreateRegistrationKey.ActiveAppSpace = m_objActiveAppSpace

        ' Must follow the assignments: setting the selection raises SelectedIndexChanged, which
        ' refreshes the chosen control, so each control already has its AppSpace.
        Me.PopulateListSelection()

        'Adopt the application system image
        Me.Icon = ResourcesHandler.GetApplicationIcon

    End Sub

#End Region

#Region " List Box "

    Private Sub lstItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItems.SelectedIndexChanged
        RefreshDisplay()
    End Sub

    ''' <summary>
    ''' Owner-draws each entry as its ToString text in black, so the empty-string entries appear as
    ''' blank rows between groups.
    ''' </summary>
    Private Sub lstItems_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstItems.DrawItem

        'Item
        Dim objBrush As Brush = Brushes.Black
        'Background.
        e.DrawBackground()
        'Font
        e.Graphics.DrawString(lstItems.Items.Item(e.Index).ToString, e.Font, objBrush, e.Bounds, StringFormat.GenericDefault)
        'Focus
        e.DrawFocusRectangle()

    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Hands the key from the event to the create-key control, then selecting that control hides
    ''' the key list and shows it through RefreshDisplay.
    ''' </summary>
    Private Sub controlRegistrationKeys_ViewKey(ByVal sender As Object, ByVal e As ViewKeyEventArgs) Handles controlRegistrationKeys.ViewKey
        Me.controlCreateRegistrationKey.RegistrationKey = e.RegistrationKey.RegistrationKey
        Me.lstItems.SelectedItem = controlCreateRegistrationKey
    End Sub

#End Region

#Region " Properties "

    Public Property DefaultTab() As String
        Get
            Return m_strDefaultTab
        End Get
        Set(ByVal value As String)
            m_strDefaultTab = value
        End Set
    End Property

#End Region

#Region " Methods "

    Private Sub PopulateListSelection()
        'Populate listboxes with SystemAdmin UserControls.
        lstItems.Items.Clear()
        lstItems.Items.Add(Me.controlInstallationInfos)
        lstItems.Items.Add(Me.controlInitialisationOptions)
        ' Empty strings act as group separators; RefreshDisplay ignores them because they are not
        ' ISystemAdminControl.
        lstItems.Items.Add("")
        lstItems.Items.Add(Me.controlTables)
        lstItems.Items.Add(Me.controlSystemProfiles)
        lstItems.Items.Add("")
        lstItems.Items.Add(Me.controlProducts)
        lstItems.Items.Add(Me.controlDataFileTypes)
        lstItems.Items.Add(Me.controlReports)
        lstItems.Items.Add(Me.controlSystemDataWarehouses)
        lstItems.Items.Add(Me.controlSystemEditions)
        lstItems.Items.Add("")
        lstItems.Items.Add(Me.controlRegistrationInfos)
        lstItems.Items.Add(Me.controlRegistrationKeys)
        lstItems.Items.Add("")
        lstItems.Items.Add(Me.controlCreateRegistrationKey)

        'Default to Create Key or specified default tab.
        If Not String.IsNullOrEmpty(m_strDefaultTab) Then
            lstItems.SelectedItem = m_strDefaultTab
        Else
            lstItems.SelectedItem = Me.controlCreateRegistrationKey
        End If
    End Sub
    ''' <summary>
    ''' Hides the previous control before showing the new one, so at most one control is visible;
    ''' picking a separator leaves none visible.
    ''' </summary>
    Private Sub RefreshDisplay()
        'Hide current control.
        If m_objCurrentControl IsNot Nothing Then
            m_objCurrentControl.Visible = False
            m_objCurrentControl = Nothing
        End If

        'Display control selected in ListBox
        Dim objSelected As Object = lstItems.SelectedItem
        ' TypeOf is False for Nothing, so an empty selection and the separator strings both skip
        ' display.
        If objSelected IsNot Nothing And TypeOf objSelected Is ISystemAdminControl Then
            m_objCurrentControl = DirectCast(objSelected, ISystemAdminControl)
            If objSelected IsNot Nothing Then
                ' Refreshed before it is made visible, so it appears with current data.
                m_objCurrentControl.RefreshDisplay()
                m_objCurrentControl.Visible = True
            End If
        End If

    End Sub

#End Region

End Class
