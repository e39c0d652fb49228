Imports System.Text.RegularExpressions
Imports MelbeTia.Core
Imports MelbeTia.Core.Ado
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Excel
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Core.Resources
Imports MelbeTia.Core.Xero
Imports MelbeTia.Data
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.Shared
Imports MelbeTia.Upgrade

''' -----------------------------------------------------------------------------
''' Class	: FormDataFile
''' -----------------------------------------------------------------------------
''' <summary>
''' This form is used to display details of a specific file.
''' </summary>
''' -----------------------------------------------------------------------------
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormDataFile
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " Class Level Variables"

    ' Constants.
    ' These are used for the DataFileType combobox.
    ' The values are shown in the UI. The value is not stored in the database.
    ' The Getters (but not the Setters) are also checked against known values, and
    ' if a match is found, the relevant Constant is used instead.
    ' This corrects problems when a value has a format difference such as capitalisation.
    Private Const CAPTION_TO_BE_SELECTED As String = "(to be selected)"
    Private Const CAPTION_TO_BE_DETECTED As String = "(to be detected)"


    ' The AppInit.ini and AppConfig.ini objects.
    ' The system cannot function without these, which MUST be available for reading.

    Private m_objInitialisationOptions As InitialisationOptions
    Private m_objSoftwareOptions As SoftwareOptions
    Private m_objDataFileTypes As DataFileTypes

    ' The Licensing.ini and SystemConfiguration.ini objects.
    ' Thes objects may be empty if the system has not been previously licensed.

    Private m_objLicensing As Licensing
    Private m_objLicensingOptions As SystemOptions

    ' Working data objects.
    ' The definition and user options are combined in the Effective options.
    ' The lists of required tables, currencies and available database, are obtained
    ' from the licensing.ini, the system configuration and the effective options.

    Private m_objCurrencies As SystemCurrencies
    Private m_objEffectiveOptions As EffectiveOptions
    Private m_objUserOptions As UserOptions
    Private m_objRequiredTables As RequiredTables

    ' The DataFile and DataFiles objects are in the EffectiveOptions,
    ' but we reference them directly for efficiency and simplicity.

    Private m_objDataFiles As DataFiles
    Private m_objDataFile As DataFile

    ' The mode for the form. This determines whether the Datafile is
    ' new or is being changed/viewed.

    Private m_intMode As DatafileEditModeEnum
    ''' <summary>
    ''' This field is separate from the form's own DialogResult property, which uses the Windows
    ''' Forms DialogResult type. Setting one does not change the other, and assigning only this
    ''' field never closes a modal dialog.
    ''' </summary>
    Private m_intDialogResult As Core.Dialogs._Constants.DialogResultEnum

    Private m_objMYOBODBCConfigurationFile As MYOBODBCConfigurationFile
    Private m_objGALTAREXConnectionIniFile As GALTAREXConnectionIniFile

    Private m_objXeroConnectionIniFile10a As XeroConnectionIniFile10a
    Private m_objXeroConnectionIniFile20 As XeroConnectionIniFile20

    ' Should we be loading data files?
    ' If we are loading or displaying the contents of the form, then the loading flag
    ' will be set. When this is set, most of the events won't do anything, and preventing
    ' a change to the input data.

    Private m_bolLoading As Boolean
    Private m_bolDirty As Boolean

    ''' <summary>
    ''' These token strings stay Nothing until assigned. In VB, comparing with "" or calling Len
    ''' treats Nothing as empty, but calling .Length on Nothing throws a NullReferenceException.
    ''' </summary>
    Private m_strGALTAREXAccessToken As String
    Private m_strGALTAREXRefreshToken As String

    ''' <summary>
    ''' The three Xero token fields start as Nothing, like the GALTAREX ones above, and follow the same
    ''' empty-string rules.
    ''' </summary>
    Private m_strXeroAccessToken As String
    Private m_strXeroAccessTokenSecret As String
    Private m_strXeroRefreshToken As String

    ' The driver a connection test found for "(Auto Detect)", saved with the data file.
    Private m_strAutoDetectedODBCDriver As String

    Private m_objXeroTrackingCategories As XeroTrackingCategories

    'Flag for detecting if we need to delete the old archive
    Private m_bolDeletedArchive As Boolean

#End Region

End Class
