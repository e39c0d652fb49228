' Holds one workspace option, made of a fixed identity taken from WorkspaceOptionEnum and a value
' kept as text. The constructor seeds the value from DefaultValue, which is worked out fresh from
' the identity on every read, so assigning DefaultValue back to value resets the option. Values
' are text of several forms: "True"/"False" for flags, digit strings for counts and enum numbers,
' and plain words for prefixes and day names. Callers parse them according to the option's kind.
' FromInt32 is the way back from a raw integer to an option identity, and it falls back to
' Unknown.
Imports System
Imports System.IO
Imports MelbeTia.Core

Public Class WorkspaceOption
	Inherits Object

#Region "Member variables"

	'Member variables
	Private m_intSystemType As WorkspaceOptionEnum
	''' <summary>
	''' The option's value as text. Nothing here checks its format; it starts equal to DefaultValue.
	''' </summary>
	Private m_strValue As String

#End Region

#Region "Contructors and destructors"

	''' <summary>
	''' The identity is set only here, because SystemType has no setter. Unknown, or an option with
	''' no default case, starts with the empty string.
	''' </summary>
	Public Sub New(ByVal intSystemType As WorkspaceOptionEnum)
		m_intSystemType = intSystemType

		' Runs after the identity is stored, because DefaultValue selects on m_intSystemType; in
		' the other order every option would get Unknown's empty default.
		Me.value = Me.DefaultValue
	End Sub

#End Region

#Region  "Properties"

	Public ReadOnly Property SystemType() As WorkspaceOptionEnum
		Get
			Return m_intSystemType
		End Get
	End Property

	''' <summary>
	''' Accepts any string, including Nothing, without checking.
	''' </summary>
	Public Property value() As String
		Get
			Return m_strValue
		End Get

		Set
			m_strValue = Value
		End Set
	End Property

#End Region

#Region "Methods"

	''' <summary>
	''' Builds the default by Select Case on the identity. CType(True, String) gives "True", and
	''' CType on an enum or Byte constant gives its digits. For example,
	''' ArchiveHistoricalDataLevelEnum.TransactionOnly becomes "1" and MONTH_INDEX_DEC becomes "12".
	''' </summary>
	Public ReadOnly Property DefaultValue() As String
		Get
			Select Case m_intSystemType
				Case WorkspaceOptionEnum.AlternateFinancialYearEndMonth
					Return CType(MONTH_INDEX_DEC, String)
                   Case WorkspaceOptionEnum.ArchiveGetDataLogCount
                       Return CType(200, String)

                   Case WorkspaceOptionEnum.ArchiveHistoricalDataLevel
                       Return CType(ArchiveHistoricalDataLevelEnum.TransactionOnly, String)

                   Case WorkspaceOptionEnum.ArchiveMYOBExportLogCount
                       Return CType(200, String)

                   Case WorkspaceOptionEnum.AutoUploadLogCount
                       Return CType(200, String)

                   Case WorkspaceOptionEnum.BackupDatabaseCount
                       Return CType(50, String)

                   Case WorkspaceOptionEnum.BackupDatabaseFolder
                       Return "" 'Empty will show as default database path

                   Case WorkspaceOptionEnum.BackupDataFileCount
                       Return CType(5, String)

                   Case WorkspaceOptionEnum.BackupDataFileFolder
                       Return "" 'Empty will set itself as default data file path when 1st data file is added

                   Case WorkspaceOptionEnum.CompactDatabasesOnExit
                       Return "No"

                   Case WorkspaceOptionEnum.CompactDatabasesOnGetData
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.CurrencyConversionYTDMethod
                       ' Assigning to a Byte first makes ToString return the digit "2" rather than
                       ' the member name "SumYTD", which is what Enum.ToString would give.
                       Dim objValue As Byte = CurrencyConversionYTDMethodEnum.SumYTD
                       Return objValue.ToString

                   Case WorkspaceOptionEnum.DataFileJobBudgetFinancialYear
                       ' Uses the word constants from _Constants, so these two defaults are words,
                       ' not numbers.
                       Return DATABASE_OPTION_DATA_FILE_JOB_BUDGET_FINANCIAL_YEAR_CURRENT

				Case WorkspaceOptionEnum.DataFileJobBudgetPeriod
					 Return DATABASE_OPTION_DATA_FILE_JOB_BUDGET_PERIOD_SPLIT

				Case WorkspaceOptionEnum.DataWarehouseQueryPauseLength
					 Return CType(0, String)

                   Case WorkspaceOptionEnum.DisableAccountSets
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableAdjustmentVersions
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableBalanceSheet
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableBalanceSheetByJob
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.DisableBudgetByAccountHeader
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.DisableBudgetByJobHeader
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.DisableCashFlow
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableConsolidatedCompany
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableCostCentres
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableCurrencyConversion
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableDataFileJobBudgetForInactiveJobs
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.DisableMetaDataCustomers
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.DisableDrilldown
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableJobContactsAsJobs
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.DisableJobManagersAsJobs
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.DisableMonthlyPeriods
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableSecurity
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.DisableThirteenthPeriod
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.DisableWeeklyPeriods
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.DisableWorkbookSecurity
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.GetDataFutureYearsCount
                       ' Gives the text "1", the same form the CType(…, String) cases produce.
                       Return (1).ToString

                   Case WorkspaceOptionEnum.GetDataHistoricalYearsCount
                       Return (1).ToString

                   Case WorkspaceOptionEnum.GetDataMandatory
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.GetDataMandatoryOnce
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.HideUnusedAccountClassifications
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.IncludeContactNameInJobDisplay
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.IncludeManagerNameInJobDisplay
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.IncludeMenuInPublish
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.IncludeSubtotalsForAllHeaderAccounts
                       Return CType(True, String)

                   ' The three prefixes are fixed upper-case words; the name options below start
                   ' empty.
                   Case WorkspaceOptionEnum.JobContactsAsJobsPrefix
                       Return "CONT"

                   Case WorkspaceOptionEnum.JobGroupsPrefix
                       Return "GROUP"

                   Case WorkspaceOptionEnum.JobManagersAsJobsPrefix
                       Return "MGR"

                   Case WorkspaceOptionEnum.NoJobContactName
                       Return ""

                   Case WorkspaceOptionEnum.NoJobManagerName
                       Return ""

                   Case WorkspaceOptionEnum.PopulateWithAlternateFinancialYear
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.RoundingDecimalPlaces
                       Return CType(2, String)

                   Case WorkspaceOptionEnum.SampleDataFileWarning_DoNotDisplay
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.ShowAdjustedValuesInBudgetEntry
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.UseActiveJobGroup
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.UseCompletedJobGroup
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.UseInactiveJobGroup
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.UseNotCompletedJobGroup
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.UsePromisedDateForOrdersVersion
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.UsePromisedDateForQuotesVersion
                       Return CType(False, String)

                   Case WorkspaceOptionEnum.WeeklyPeriodConvertIntoMonths
                       Return CType(True, String)

                   Case WorkspaceOptionEnum.WeeklyPeriodOverlapMode
                       ' Unlike the numeric enum defaults, this one is the member name of
                       ' WeeklyPeriodOverlapModeEnum.
                       Return "None"

                   Case WorkspaceOptionEnum.WeeklyPeriodStartDay
                       Return DAY_MONDAY

                   Case WorkspaceOptionEnum.Wizard_DoNotDisplay
                       Return CType(False, String)

                   ' Reached by Unknown and by every option without a case above, such as
                   ' EnableVersionsLY, DisableJobs, FormLinkToRecordFolder and the TimesheetLink
                   ' folders. Each of these starts as the empty string.
                   Case Else
                       Return ""

               End Select
           End Get
       End Property

	''' <summary>
	''' Maps a stored integer to an option identity and never throws. Examples: 81 gives
	''' ArchiveHistoricalDataLevel; 55 falls in the unused gap and gives Unknown; 300 does not fit a
	''' Byte and also gives Unknown.
	''' </summary>
	Public Shared Function FromInt32(ByVal intValue As Integer) As WorkspaceOptionEnum

		Try
			' Converting to Byte throws OverflowException for values outside 0 to 255, and the
			' empty Catch turns that into the Unknown result.
			Dim bytValue As Byte = CType(intValue, Byte)

			' The Byte form matters because Enum.IsDefined needs a value of the enum's underlying
			' type; an Integer here would raise ArgumentException instead of returning a result.
			If [Enum].IsDefined(GetType(WorkspaceOptionEnum), bytValue) Then
				Return CType(bytValue, WorkspaceOptionEnum)
			End If
		Catch objException As Exception
           End Try

           Return WorkspaceOptionEnum.Unknown

       End Function

#End Region

End Class
