''' <summary>
''' Keeps one shared instance that builds the configuration collections and passes them to one
''' another. The constructor wires them so that later objects receive earlier ones: options read
''' from file feed the registry and app-space options, and tables feed profiles. Editions get the
''' products, data file types, warehouses, profiles and reports, and licensing gets the editions and
''' registration data. Populate opens the configuration database, clears and refills each collection
''' in that dependency order, refreshes licensing, then reads software options and workspaces before
''' closing the connection. The class is exposed to COM with an auto-dual interface.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class ActiveAppSpace
    ''' <summary>
    ''' Created on the first call to Singleton and returned by every later call.
    ''' </summary>
    Private Shared m_objActiveAppSpace As ActiveAppSpace
    Private m_objStartupInfos As New StartupInfos

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on m_objLicensing_Updated is attached to this
    ''' instance.
    ''' </summary>
    Private WithEvents m_objLicensing As Licensing
    Private m_objInitialisationOptions As InitialisationOptions
    Private m_objRegistryOptions As RegistryOptions
    Private m_objTemporaryOptions As TemporaryOptions
    Private m_objTables As Tables
    Private m_objSystemProfiles As SystemProfiles
    Private m_objDataFileTypes As DataFileTypes
    Private m_objSystemProducts As SystemProducts
    Private m_objSystemDataWarehouses As SystemDataWarehouses
    Private m_objSystemEditions As SystemEditions
    Private m_objLicensableReports As LicensableReports
    Private m_objRegistrationInfos As RegistrationInfos
    Private m_objRegistrationKeys As RegistrationKeys
    Private m_objAppSpaceOptions As AppSpaceOptions
    Private m_objWorkspaces As Workspaces
    Private m_objSoftwareOptions As SoftwareOptions

    ''' <summary>
    ''' Private so instances come only from Singleton; the collections are created empty here and
    ''' filled by Populate.
    ''' </summary>
    Private Sub New()
        m_objTemporaryOptions = New TemporaryOptions

        m_objInitialisationOptions = New InitialisationOptions
        m_objInitialisationOptions.ReadFromFile()
        m_objRegistryOptions = New RegistryOptions(m_objInitialisationOptions)

        If (m_objTables Is Nothing) Then m_objTables = New Tables
        m_objTables = New Tables
        m_objSystemProfiles = New SystemProfiles(m_objTables)

        m_objDataFileTypes = New DataFileTypes
        m_objLicensableReports = New LicensableReports
        m_objSystemProducts = New SystemProducts
        m_objSystemDataWarehouses = New SystemDataWarehouses
        ' Editions are built from the products, data file types, warehouses, profiles and reports
        ' created above, so those must exist before this line.
        m_objSystemEditions = New SystemEditions(m_objSystemProducts, m_objDataFileTypes, m_objSystemDataWarehouses, m_objSystemProfiles, m_objLicensableReports, m_objInitialisationOptions)
        m_objRegistrationInfos = New RegistrationInfos
        m_objRegistrationKeys = New RegistrationKeys
        m_objAppSpaceOptions = New AppSpaceOptions(m_objInitialisationOptions)
        m_objLicensing = New Licensing(m_objSystemEditions, m_objInitialisationOptions, m_objAppSpaceOptions, m_objRegistrationInfos, m_objRegistrationKeys)

        m_objWorkspaces = New Workspaces

        m_objSoftwareOptions = New SoftwareOptions
    End Sub

    ''' <summary>
    ''' The first call runs the constructor, which reads the initialisation file; later calls return
    ''' the same object without rereading it.
    ''' </summary>
    Public Shared Function Singleton() As ActiveAppSpace
        If m_objActiveAppSpace Is Nothing Then m_objActiveAppSpace = New ActiveAppSpace
        Return m_objActiveAppSpace
    End Function

    Private Sub m_objLicensing_Updated(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objLicensing.Updated

    End Sub

    Public ReadOnly Property InitialisationOptions() As InitialisationOptions
        Get
            Return m_objInitialisationOptions
        End Get
    End Property
    Public ReadOnly Property RegistryOptions() As RegistryOptions
        Get
            Return m_objRegistryOptions
        End Get
    End Property
    ''' <summary>
    ''' Calls Populate(False) before returning, so the first access loads from the database when
    ''' tables, profiles or editions are still empty.
    ''' </summary>
    Public ReadOnly Property Licensing() As Licensing
        Get
            Populate(False)
            Return m_objLicensing
        End Get
    End Property

    Public ReadOnly Property StartupInfos() As StartupInfos
        Get
            Return m_objStartupInfos
        End Get
    End Property

    Public ReadOnly Property DataFileTypes() As DataFileTypes
        Get
            Return m_objDataFileTypes
        End Get
    End Property

    Public ReadOnly Property SystemProducts() As SystemProducts
        Get
            Return m_objSystemProducts
        End Get
    End Property
    Public ReadOnly Property SystemProfiles() As SystemProfiles
        Get
            Return m_objSystemProfiles
        End Get
    End Property

    Public ReadOnly Property SystemDataWarehouses() As SystemDataWarehouses
        Get
            Return m_objSystemDataWarehouses
        End Get
    End Property

    Public ReadOnly Property Tables() As Tables
        Get
            Return m_objTables
        End Get
    End Property

    Public ReadOnly Property LicensableReports() As LicensableReports
        Get
            Return m_objLicensableReports
        End Get
    End Property

    Public ReadOnly Property SystemEditions() As SystemEditions
        Get
            Return m_objSystemEditions
        End Get
    End Property
    Public ReadOnly Property RegistrationInfos() As RegistrationInfos
        Get
            Return m_objRegistrationInfos
        End Get
    End Property
    Public ReadOnly Property RegistrationKeys() As RegistrationKeys
        Get
            Return m_objRegistrationKeys
        End Get
    End Property
    Public ReadOnly Property AppSpaceOptions() As AppSpaceOptions
        Get
            Return m_objAppSpaceOptions
        End Get
    End Property

    Public ReadOnly Property SoftwareOptions() As SoftwareOptions
        Get
            Return m_objSoftwareOptions
        End Get
    End Property
    Public ReadOnly Property TemporaryOptions() As TemporaryOptions
        Get
            Return m_objTemporaryOptions
        End Get
    End Property

    Public ReadOnly Property Workspaces() As Workspaces
        Get
            Return m_objWorkspaces
        End Get
    End Property

    ''' <summary>
    ''' Empties only tables and profiles; because their counts become zero, the next Populate(False)
    ''' reloads everything.
    ''' </summary>
    Public Sub Clear()
        m_objTables.Clear()
        m_objSystemProfiles.Clear()
    End Sub

    ''' <summary>
    ''' Returns False when the configuration database can't be opened, otherwise True
    ''' on every path that completes. objEvents is passed to each collection for
    ''' progress reporting.
    ''' </summary>
    Public Function Populate(Optional ByVal bolMandatory As Boolean = False, Optional ByVal objEvents As Core.ScrollingProgressEvents = Nothing) As Boolean

        ' And binds tighter than Or, so a reload is forced when bolMandatory is already True or
        ' when any of tables, profiles or editions is empty; for example, Populate(False) with 5
        ' tables, 0 profiles and 3 editions reloads.
        If bolMandatory = False And m_objTables.Count = 0 Or m_objSystemProfiles.Count = 0 Or m_objSystemEditions.Count = 0 Then bolMandatory = True

        If bolMandatory = True Then

            ' re-read initialisation options
            m_objInitialisationOptions.Clear()
            ' Rereads the file into the same options object that the registry options, editions,
            ' app-space options and licensing were constructed with.
            m_objInitialisationOptions.ReadFromFile()

            Dim objConfigDatabase As ConfigDatabase = ConfigDatabase.Singleton
            Dim objErrors As ADODB.Errors = Nothing
            ' On a failed open nothing is cleared and False is returned; objErrors is filled by
            ' the call but not examined here.
            If Not objConfigDatabase.OpenConnection(objErrors) Then Return False

            ' The Finally closes the connection even if a Populate throws; the exception still
            ' reaches the caller, leaving collections before the failure refilled and later ones
            ' cleared or untouched.
            Try

                m_objTables.Clear()
                Call m_objTables.Populate(objEvents)

                m_objDataFileTypes.Clear()
                m_objDataFileTypes.Populate(objEvents)

                m_objLicensableReports.Clear()
                m_objLicensableReports.Populate(objEvents)

                m_objSystemProducts.Clear()
                m_objSystemProducts.Populate(objEvents)

                m_objLicensableReports.Clear()
                m_objLicensableReports.Populate(objEvents)

                m_objSystemDataWarehouses.Clear()
                m_objSystemDataWarehouses.Populate(objEvents)

                ' Profiles are refilled after tables, the collection they were constructed with.
                m_objSystemProfiles.Clear()
                Call m_objSystemProfiles.Populate(objEvents)

                ' Refilled after every collection it was constructed with has been reloaded.
                m_objSystemEditions.Clear()
                m_objSystemEditions.Populate(objEvents)

                m_objRegistrationInfos.Clear()
                m_objRegistrationInfos.Populate(objEvents)

                m_objRegistrationKeys.Clear()
                m_objRegistrationKeys.Populate(objEvents)

                ' Runs after editions and registration data are refreshed, since licensing was
                ' built from them.
                m_objLicensing.Update()

                ' Software options
                m_objSoftwareOptions.ReadFromDatabase()

                ' Workspaces receive no progress events, unlike the collections above.
                m_objWorkspaces.Populate(Nothing)

            Finally
                objConfigDatabase.CloseConnection()
            End Try
        End If

        ' Also returned when no reload was needed.
        Return True
    End Function
End Class
