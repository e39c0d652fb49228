' Declares the state of a Windows Forms options dialog: a fixed set of tab caption strings, the
' option and settings models it works with, and flags and counters that start at their default
' values. Every field is private, so only code inside this partial class can read or change them.
Imports MelbeTia.Core.Ado
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Excel
Imports MelbeTia.Core.Xero.WebServices
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.Shared
Imports MelbeTia.Ribbon.Shared
Imports MelbeTia.Upgrade
Imports Microsoft.Office.Interop
Imports System.Data.OleDb

''' <summary>
''' Contains functionality to manage and maintain workspace options.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FormUserOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has no initializer, so it stays Nothing until code elsewhere in the partial class assigns
    ''' it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each tab constant is a plain caption string, so any comparison against it depends on the
    ''' exact text, including case and spaces.
    ''' </summary>
    Private Const TAB_ACCOUNTS As String = "Accounts"
    Private Const TAB_AUTO_UPLOAD As String = "Auto Upload"
    Private Const TAB_BACKUP As String = "Backup"
    Private Const TAB_BUDGETS As String = "Budgets"
    Private Const TAB_CASH_FLOW As String = "Cash Flow"
    Private Const TAB_COMPANY As String = "Company"
    ''' <summary>
    ''' Holds "Categories" rather than text matching the constant's name, so a lookup by this
    ''' constant finds a tab captioned Categories.
    ''' </summary>
    Private Const TAB_COST_CENTRES As String = "Categories"
    Private Const TAB_CURRENCIES As String = "Currencies"
    Private Const TAB_CUSTOMERS As String = "Customers"
    Private Const TAB_DISPLAY As String = "Display"
    Private Const TAB_FORMLINK As String = "FormLink"
    Private Const TAB_GETDATA As String = "Get Data"
    Private Const TAB_JOBS As String = "Jobs"
    Private Const TAB_MENU As String = "Menu"
    Private Const TAB_MESSAGES As String = "Messages"
    Private Const TAB_MISCELLANEOUS As String = "Miscellaneous"
    Private Const TAB_MYOB_EXPORT As String = "MYOB Export"
    ''' <summary>
    ''' TAB_GALTAREX holds "MYOB AccountRight Live" and TAB_MYOB_EXPORT holds "MYOB Export". Both begin
    ''' with "MYOB", so a test on that prefix alone cannot tell the two apart.
    ''' </summary>
    Private Const TAB_GALTAREX As String = "MYOB AccountRight Live"
    Private Const TAB_PERIODS As String = "Periods"
    Private Const TAB_PUBLISH As String = "Publish"
    Private Const TAB_REFRESH As String = "Refresh"
    Private Const TAB_SECURITY As String = "Security"
    Private Const TAB_STARTUP As String = "Startup"
    Private Const TAB_TIMESHEETLINK As String = "TimesheetLink"
    Private Const TAB_TOOLBARS As String = "Toolbars"
    Private Const TAB_VERSIONS As String = "Versions"
    Private Const TAB_XERO As String = "Xero"
    Private Const TAB_YEARS As String = "Years"

    ''' <summary>
    ''' These two export method labels share no common prefix, so even a short prefix compare tells
    ''' them apart.
    ''' </summary>
    Private Const TIMESHEETLINK_EXPORT_METHOD_ACTIVITY_SLIPS As String = "Activity Slips"
    Private Const TIMESHEETLINK_EXPORT_METHOD_TIMESHEETS As String = "Timesheets"

    ' data models used
    Private m_objInitialisationOptions As InitialisationOptions
    Private m_objSystemOptions As SystemOptions
    Private m_objSoftwareOptions As SoftwareOptions
    Private m_objWorkspaceOptions As WorkspaceOptions
    Private m_objUserOptions As UserOptions
    Private m_objEffectiveOptions As EffectiveOptions
    Private m_objVersions As Versions
    ''' <summary>
    ''' This field and the next share the FourWeeklyPeriodsSettings type, and their names differ in
    ''' "Period" versus "Periods", so check the spelling when choosing one.
    ''' </summary>
    Private m_objFourWeeklyPeriodSettings As FourWeeklyPeriodsSettings
    Private m_objFourWeeklyPeriodsSettingsTemp As FourWeeklyPeriodsSettings

    Private m_bolIsLicensed As Boolean
    Private m_objSecurityLogin As SecurityLogin

    ''' <summary>
    ''' Holds the enum's zero value until assigned.
    ''' </summary>
    Private m_intDefaultTab As UserOptionsDefaultTabEnum

    Private m_bolLoading As Boolean
    Private m_bolRecalculateFourWeeklyPeriods As Boolean
    Private m_bolRecalculateCurrencyConversion As Boolean
    ''' <summary>
    ''' Being a Short, a year must fit in -32768 to 32767; it reads 0 until set.
    ''' </summary>
    Private m_intFourWeeklyPeriodFYear As Short
    Private m_bolDeleteArchives As Boolean

    ''' <summary>
    ''' Like the Boolean fields above, both of these start False until the form's code sets them.
    ''' </summary>
    Private m_bolTempMandatoryGetData As Boolean
    Private m_bolMandatoryGetData As Boolean

End Class
