' Stores one software option as a string, starting from that option's default and rewriting one
' option's older values when assigned. The constructor records the option type and then copies the
' default from DefaultValue, which selects its result by that type. The Value setter turns True
' and False text for the export log option into its newer wording, and every other option keeps
' the string it is given. Option Compare Text makes those comparisons case-insensitive, so "true"
' or "FALSE" are matched as well.
Option Compare Text

Imports MelbeTia.Core
Public Class SoftwareOption

    ''' <summary>
    ''' Fixed by the constructor; it chooses both the default and whether the setter rewrites
    ''' values.
    ''' </summary>
    Private m_intSystemType As SoftwareOptionEnum

    Private m_strValue As String

    Public Sub New(
                  ByVal intSystemType As SoftwareOptionEnum)

        m_intSystemType = intSystemType
        ' Must follow the line above, because DefaultValue reads m_intSystemType to pick its
        ' result.
        m_strValue = DefaultValue

    End Sub

    Public ReadOnly Property SystemType() As SoftwareOptionEnum
        Get
            Return m_intSystemType
        End Get
    End Property

    Public Property Value() As String
        Get
            Return m_strValue
        End Get
        Set(ByVal RHS As String)

            ' Only the export log option is rewritten; all other types pass through the Select
            ' unchanged.
            Select Case m_intSystemType
                Case Is = SoftwareOptionEnum.ShowMYOBExportLogs

                    'level out between yes/no and new text
                    If RHS = "True" Then
                        ' "True" becomes "Show File", the same text DefaultValue gives this
                        ' option, and "False" becomes "Do Nothing"; any other text, including the
                        ' new wording, is stored as given.
                        RHS = "Show File"
                    ElseIf RHS = "False" Then
                        RHS = "Do Nothing"
                    End If
            End Select

            m_strValue = RHS

        End Set
    End Property

    Public ReadOnly Property DefaultValue() As String
        Get
            ' Each default is returned as a string to fit the string value; the boolean defaults
            ' come from CStr and read "True" or "False".
            Select Case m_intSystemType
                Case SoftwareOptionEnum.AutoHideWorkbooksMethod
                    Return "Auto Close"

                Case SoftwareOptionEnum.AutoSaveWorkbooksOnCloseMethod
                    Return "Close"

                Case SoftwareOptionEnum.BackupWorkbookCount
                    Return CStr(50)

                Case SoftwareOptionEnum.BackupWorkbookFolder
                    Return ""

                Case SoftwareOptionEnum.BudgetImportReviewMethod
                    Return (2).ToString()

                Case SoftwareOptionEnum.DefaultColumnWidth
                    ' CStr formats with the current culture, so decimal defaults such as this one
                    ' and the row height may use a comma separator on some systems.
                    Return CStr(8.11)

                Case SoftwareOptionEnum.DefaultRowHeight
                    Return CStr(14.4)

                Case SoftwareOptionEnum.EnableAutoBackupOnExit
                    Return "Prompt"

                Case SoftwareOptionEnum.EnableAutoBackupOnSettings
                    Return "Prompt"

                Case SoftwareOptionEnum.EnableAutoBackupWorkbooks
                    Return "Yes"

                Case SoftwareOptionEnum.EnableAutoCalculation
                    Return CStr(False)

                Case SoftwareOptionEnum.EnableAutoCalculationBeforeSave
                    Return CStr(False)

                Case SoftwareOptionEnum.EnableAutoExpand
                    Return CStr(True)

                Case SoftwareOptionEnum.EnableAutoRecover
                    Return CStr(False)

                Case SoftwareOptionEnum.GetDataProcessFolderType
                    ' CStr of the Byte gives the text "1".
                    Return CStr(CByte(1))

                Case SoftwareOptionEnum.GetDataProcessManualFolder
                    Return ""

                Case SoftwareOptionEnum.GetDataOnOpen
                    Return CStr(True)

                Case SoftwareOptionEnum.HideGetDataFormOnFinish
                    Return CStr(False)

                Case SoftwareOptionEnum.GALTAREXBufferSize
                    Return CStr(5)

                Case SoftwareOptionEnum.GALTAREXRecordsPerPage
                    Return CStr(400)

                Case SoftwareOptionEnum.GALTAREXTimeoutLength
                    Return CStr(120)

                Case SoftwareOptionEnum.GALTAREXTimeoutRetryCount
                    Return CStr(3)

                Case SoftwareOptionEnum.OpenWorkbooksAsReadOnly
                    Return CStr(False)

                Case SoftwareOptionEnum.PromptOptimizeReportsOnRefresh
                    Return CStr(True)

                Case SoftwareOptionEnum.RefreshOnEnter
                    Return CStr(True)

                Case SoftwareOptionEnum.RefreshOnSelection
                    Return CStr(False)

                Case SoftwareOptionEnum.ShowExcelFullScreen
                    Return CStr(False)

                Case SoftwareOptionEnum.ShowExcelGridLines
                    Return CStr(False)

                Case SoftwareOptionEnum.ShowExcelHeaders
                    Return CStr(True)

                Case SoftwareOptionEnum.ShowExcelOutlines
                    Return CStr(True)

                Case SoftwareOptionEnum.ShowMYOBExportLogs
                    Return "Show File"

                Case SoftwareOptionEnum.ShowStandardToolbar
                    Return CStr(True)

                Case SoftwareOptionEnum.StartupWorkbook
                    Return ""

                Case SoftwareOptionEnum.StartupWorksheet
                    Return ""

                Case SoftwareOptionEnum.SynchronizeFilters
                    Return CStr(True)

                Case SoftwareOptionEnum.WorkbookClearOnUpdateMethod
                    Return "Always"

                Case SoftwareOptionEnum.WorksheetCloseMethod
                    Return "Single"

                Case SoftwareOptionEnum.XeroConsumerKey
                    Return ""

                Case SoftwareOptionEnum.XeroConsumerSecret
                    Return ""

                Case SoftwareOptionEnum.XeroRefreshDataLength
                    Return CStr(0)


                ' An option type with no case here fails the assertion in debug builds and
                ' otherwise gets an empty string, so each new SoftwareOptionEnum member needs its
                ' own case.
                Case Else
                    Debug.Assert(False)
                    Return ""

            End Select

        End Get
    End Property

End Class
