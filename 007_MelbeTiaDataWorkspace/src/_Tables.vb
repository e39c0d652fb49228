' Names of the system tables as string constants, so queries and lookups use one spelling for each
' table. Every name carries the SYSTEM_ prefix. The workspace info table name is kept in
' _Constants instead.
Imports System
Imports MelbeTia.Core

Public Module _Tables
	'Holds the the names of all the top-level (or system) tables
	'Top level tables are tables that are common to all workspaces
       Public Const SYSTEM_TABLE_BUDGETS As String = "SYSTEM_Budgets"
       Public Const SYSTEM_TABLE_BUDGET_DATA_SOURCES As String = "SYSTEM_BudgetDataSources"
	Public Const SYSTEM_TABLE_CASH_FLOW_AGEINGS As String = "SYSTEM_CashFlowAgeings"
	Public Const SYSTEM_TABLE_COMMENTS As String = "SYSTEM_Comments"
	Public Const SYSTEM_TABLE_CURRENCIES As String = "SYSTEM_Currencies"
	Public Const SYSTEM_TABLE_DATA_WAREHOUSES As String = "SYSTEM_DataWarehouses"
	Public Const SYSTEM_TABLE_EXCHANGE_RATES As String = "SYSTEM_ExchangeRates"
       Public Const SYSTEM_TABLE_SECURITY_LOGINS As String = "SYSTEM_SecurityLogins"
       Public Const SYSTEM_TABLE_SECURITY_LOGINS_JOB_SETS As String = "SYSTEM_SecurityLoginJobSets"
	Public Const SYSTEM_TABLE_VERSIONS As String = "SYSTEM_Versions"
       Public Const SYSTEM_TABLE_LINKED_VERSIONS As String = "SYSTEM_LinkedVersions"

       ''' <summary>
       ''' Company, company group and group assignment tables, named with the same SYSTEM_ prefix as
       ''' the tables above.
       ''' </summary>
       Public Const SYSTEM_TABLE_COMPANIES As String = "SYSTEM_Companies"
       Public Const SYSTEM_TABLE_COMPANY_GROUPS As String = "SYSTEM_CompanyGroups"
       Public Const SYSTEM_TABLE_COMPANY_GROUP_ASSIGNMENTS As String = "SYSTEM_CompanyGroupAssignments"
End Module
