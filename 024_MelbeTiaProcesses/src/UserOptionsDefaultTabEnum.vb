''' <summary>
''' User options tabs, valued 0 to 27 in declaration order.
''' </summary>
Public Enum UserOptionsDefaultTabEnum
    AccountsTab
    AutoUploadTab
    BackupTab
    BudgetsTab
    CashFlowTab
    CompanyTab
    CostCentresTab
    CurrencyTab
    CustomersTab
    DisplayTab
    FormLinkTab
    GetDataTab
    JobsTab
    MenuTab
    MessagesTab
    MiscellaneousTab
    MYOBExportTab
    GALTAREXTab
    PeriodsTab
    PublishTab
    RefreshTab
    SecurityTab
    StartupTab
    TimesheetLinkTab
    ToolbarsTab
    VersionsTab
    XeroTab
    YearsTab
    ''' <summary>
    ''' GetData is an alias holding GetDataTab's value, 11, so both names compare equal.
    ''' </summary>
    GetData = GetDataTab
End Enum
