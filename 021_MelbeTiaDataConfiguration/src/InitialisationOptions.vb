' Holds the program's fixed set of start-up settings, one InitialisationOption per
' InitialisationOptionSystemTypeEnum member, in a list keyed by that member. Clear builds the list
' and is run by the constructor. ReadFromFile then fills each option's Value from an INI file in
' the resources configuration folder, falling back to the option's DefaultValue. The read-only
' properties turn the stored strings into what callers use: some as text, some through SafeBoolean
' or SafeInt32, and a few derived from other properties. Until ReadFromFile runs, each Value is
' whatever a newly built InitialisationOption holds.
Imports System.IO
Imports Microsoft.VisualBasic.CompilerServices
Imports MelbeTia.Core
Imports MelbeTia.Core.ValidationWrapper
Imports MelbeTia.Data.Configuration.AppSpaceFileSystem

Public Class InitialisationOptions
    Inherits Object
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Keyed by each option's SystemType. Clear replaces this whole list, so InitialisationOption
    ''' objects fetched before a Clear no longer belong to this instance afterwards.
    ''' </summary>
    Private m_objOptionsByID As SafeSortedList(Of InitialisationOptionSystemTypeEnum, InitialisationOption)

    '=====================================================================

    Public Sub New()
        Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the set from scratch rather than resetting Values, so values read from file are
    ''' lost and ReadFromFile has to run again. An enum member not created here has no option, and
    ''' its lookups fall through to the empty-string result in GetOptionValue.
    ''' </summary>
    Public Sub Clear()
        m_objOptionsByID = New SafeSortedList(Of InitialisationOptionSystemTypeEnum, InitialisationOption)

        CreateOption(InitialisationOptionSystemTypeEnum.ProductCompanyName)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductCompanyMoto)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductCompanyPhoneNumber)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductCopyright)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductName)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductVersion)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductWebsite)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductContactWebsite)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductHelpWebsite)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductGettingStartedGuide)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductPurchaseWebsite)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductTrialExtensionWebsite)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductSupportWebsite)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductEULAWebsite)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductCheckLatestVersionWebsite)
        CreateOption(InitialisationOptionSystemTypeEnum.ProductDownloadLatestVersionWebsite)

        CreateOption(InitialisationOptionSystemTypeEnum.MemoryUsageThreshold32)
        CreateOption(InitialisationOptionSystemTypeEnum.MemoryUsageThreshold64)
        CreateOption(InitialisationOptionSystemTypeEnum.RibbonPath)

        CreateOption(InitialisationOptionSystemTypeEnum.TransferDataWarehousesOnUpgrade)
        CreateOption(InitialisationOptionSystemTypeEnum.TransferReportsOnUpgrade)
        CreateOption(InitialisationOptionSystemTypeEnum.UpdateExcelCaption)
        CreateOption(InitialisationOptionSystemTypeEnum.WizardRequireDataFiles)
        CreateOption(InitialisationOptionSystemTypeEnum.WizardRequireDataWarehouses)

        CreateOption(InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryMonthlyPL)
        CreateOption(InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryMonthlyBS)
        CreateOption(InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryWeeklyPL)
        CreateOption(InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryWeeklyBS)

        CreateOption(InitialisationOptionSystemTypeEnum.DeveloperOpenPlatformAsReadOnly)
    End Sub

    ''' <summary>
    ''' Loads the Value of every option from INI files. All failures are swallowed, so a caller
    ''' cannot tell a full read from a partial or failed one.
    ''' </summary>
    Public Sub ReadFromFile()
        Try

            Dim strFolder As String = GetResourcesConfigurationFolder()

            ' A failure to create the folder is ignored, and the reads below are still attempted
            ' against the same path.
            Try
                If Directory.Exists(strFolder) = False Then _
                    Directory.CreateDirectory(strFolder)
            Catch ex As Exception
            End Try

            Dim objOption As InitialisationOption
            Dim strFileName As String
            ' An option whose lookup throws takes its DefaultValue, and the loop moves on to the
            ' remaining options.
            For Each objOption In m_objOptionsByID.Values
                Try
                    ' Options with no FileName share the file named after ProductName. That name
                    ' is ProductName's Value at this moment, so it depends on whether the
                    ' ProductName option has already been read earlier in this loop.
                    strFileName = Me.GetFileName(objOption, strFolder)
                    objOption.Value = IniFileWrapper.GetValue(strFileName, objOption.SectionName, objOption.KeyName, objOption.DefaultValue)
                Catch ex As Exception
                    objOption.Value = objOption.DefaultValue
                End Try
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CreateOption(ByVal intSystemType As InitialisationOptionSystemTypeEnum)
        Dim objOption As New InitialisationOption(intSystemType)
        ' Each enum member is created once per Clear, so its key is unique within the fresh list.
        m_objOptionsByID.SafeAdd(objOption.SystemType, objOption)
    End Sub

    '=====================================================================

    Private Function GetOption(ByVal intSystemType As InitialisationOptionSystemTypeEnum) As InitialisationOption
        Return m_objOptionsByID.SafeItem(intSystemType)
    End Function

    ''' <summary>
    ''' Returns the option's stored Value, or an empty string if the option is not in the list or
    ''' the lookup throws. Every property below reads through here, so an unknown option never
    ''' raises an error to callers.
    ''' </summary>
    Private Function GetOptionValue(ByVal intSystemType As InitialisationOptionSystemTypeEnum) As String
        Try
            Dim objOption As InitialisationOption = GetOption(intSystemType)
            If objOption Is Nothing = False Then
                Return objOption.Value
            End If
        Catch ex As Exception
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Does the same lookup as GetOptionValue but returns DefaultValue, with the same empty-string
    ''' result for a missing option or an exception.
    ''' </summary>
    Private Function GetDefaultOptionValue(ByVal intSystemType As InitialisationOptionSystemTypeEnum) As String
        Try
            Dim objOption As InitialisationOption = GetOption(intSystemType)
            If objOption Is Nothing = False Then
                Return objOption.DefaultValue
            End If
        Catch ex As Exception
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Builds the INI path for one option by joining the folder as is, with no separator added, so
    ''' the folder has to end in one. For example, folder C:\Cfg\ with FileName a.ini gives
    ''' C:\Cfg\a.ini, and with an empty FileName and ProductName Alpha it gives C:\Cfg\Alpha.ini.
    ''' Any exception, such as Length on a Nothing FileName, yields an empty string.
    ''' </summary>
    Private Function GetFileName(ByVal objOption As InitialisationOption, _
                                 ByVal strFolder As String) As String
        Try
            GetFileName = objOption.FileName

            If GetFileName.Length > 0 Then
                GetFileName = strFolder & GetFileName
            Else
                GetFileName = strFolder & Me.ProductName & ".ini"
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    '=====================================================================

    Public ReadOnly Property BudgetLinkBudgetEntryMonthlyPL() As String
        Get
            ' The four BudgetLink properties return the raw stored text with no parsing.
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryMonthlyPL)
        End Get
    End Property

    Public ReadOnly Property BudgetLinkBudgetEntryMonthlyBS() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryMonthlyBS)
        End Get
    End Property

    Public ReadOnly Property BudgetLinkBudgetEntryWeeklyPL() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryWeeklyPL)
        End Get
    End Property

    Public ReadOnly Property BudgetLinkBudgetEntryWeeklyBS() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryWeeklyBS)
        End Get
    End Property

    ''' <summary>
    ''' Passes False as SafeBoolean's fallback value, and the other Boolean properties below use the
    ''' same call.
    ''' </summary>
    Public ReadOnly Property DeveloperOpenPlatformAsReadOnly() As Boolean
        Get
            Return SafeBoolean(GetOptionValue(InitialisationOptionSystemTypeEnum.DeveloperOpenPlatformAsReadOnly), False)
        End Get
    End Property

    ''' <summary>
    ''' The Product text properties return the stored Value unchanged, so an empty string can mean
    ''' an empty entry or a missing option.
    ''' </summary>
    Public ReadOnly Property ProductCompanyName() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductCompanyName)
        End Get
    End Property

    Public ReadOnly Property ProductCompanyMoto() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductCompanyMoto)
        End Get
    End Property

    Public ReadOnly Property ProductCompanyPhoneNumber() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductCompanyPhoneNumber)
        End Get
    End Property

    Public ReadOnly Property ProductCopyright() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductCopyright)
        End Get
    End Property

    Public ReadOnly Property ProductName() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductName)
        End Get
    End Property

    ''' <summary>
    ''' Cuts the name at its first space only when that space is at index 2 or later. "Alpha Beta"
    ''' gives "Alpha", while "A Beta" (space at index 1) and a name with no space (IndexOf returns
    ''' -1) come back whole.
    ''' </summary>
    Public ReadOnly Property ProductShortName() As String
        Get
            Dim strProductName As String = Me.ProductName
            Dim intIndex As Integer = strProductName.IndexOf(" ")

            If intIndex > 1 Then strProductName = _
                strProductName.Substring(0, intIndex)

            Return strProductName
        End Get
    End Property

    ''' <summary>
    ''' Joins ProductShortName and ProductVersion, so "Alpha" and "4.2" give "Alpha v4.2"; an empty
    ''' version still leaves the trailing " v".
    ''' </summary>
    Public ReadOnly Property ProductShortNameAndVersion() As String
        Get
            Return Me.ProductShortName & " v" & Me.ProductVersion
        End Get
    End Property

    Public ReadOnly Property ProductNameAndVersion() As String
        Get
            Return Me.ProductName & " v" & Me.ProductVersion
        End Get
    End Property

    Public ReadOnly Property ProductVersion() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductVersion)
        End Get
    End Property

    ''' <summary>
    ''' Takes the text before the first dot, so "4.2.1" gives "4". A version with no dot, or one
    ''' starting with a dot such as ".5" (index 0), is returned unchanged.
    ''' </summary>
    Public ReadOnly Property ProductMajorVersion() As String
        Get
            Dim strVersion As String = Me.ProductVersion
            Dim intIndex As Integer = strVersion.IndexOf(".")

            If intIndex > 0 Then strVersion = _
                strVersion.Substring(0, intIndex)

            Return strVersion
        End Get
    End Property

    Public ReadOnly Property ProductWebsite() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductWebsite)
        End Get
    End Property

    Public ReadOnly Property ProductContactWebsite() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductContactWebsite)
        End Get
    End Property

    Public ReadOnly Property ProductHelpWebsite() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductHelpWebsite)
        End Get
    End Property

    Public ReadOnly Property ProductGettingStartedGuide() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductGettingStartedGuide)
        End Get
    End Property

    Public ReadOnly Property ProductPurchaseWebsite() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductPurchaseWebsite)
        End Get
    End Property

    Public ReadOnly Property ProductTrialExtensionWebsite() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductTrialExtensionWebsite)
        End Get
    End Property

    Public ReadOnly Property ProductSupportWebsite() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductSupportWebsite)
        End Get
    End Property

    Public ReadOnly Property ProductEULAWebsite() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductEULAWebsite)
        End Get
    End Property

    Public ReadOnly Property ProductCheckLatestVersionWebsite() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductCheckLatestVersionWebsite)
        End Get
    End Property

    Public ReadOnly Property ProductDownloadLatestVersionWebsite() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.ProductDownloadLatestVersionWebsite)
        End Get
    End Property

    ''' <summary>
    ''' Passes 0 as SafeInt32's fallback; the 64 variant below reads its own option the same way.
    ''' </summary>
    Public ReadOnly Property MemoryUsageThreshold32() As Integer
        Get
            Return SafeInt32(GetOptionValue(InitialisationOptionSystemTypeEnum.MemoryUsageThreshold32), 0)
        End Get
    End Property

    Public ReadOnly Property MemoryUsageThreshold64() As Integer
        Get
            Return SafeInt32(GetOptionValue(InitialisationOptionSystemTypeEnum.MemoryUsageThreshold64), 0)
        End Get
    End Property

    ''' <summary>
    ''' Returned as stored, with no path checks and no joining to a folder.
    ''' </summary>
    Public ReadOnly Property RibbonPath() As String
        Get
            Return GetOptionValue(InitialisationOptionSystemTypeEnum.RibbonPath)
        End Get
    End Property

    Public ReadOnly Property TransferDataWarehousesOnUpgrade() As Boolean
        Get
            Return SafeBoolean(GetOptionValue(InitialisationOptionSystemTypeEnum.TransferDataWarehousesOnUpgrade), False)
        End Get
    End Property

    Public ReadOnly Property TransferReportsOnUpgrade() As Boolean
        Get
            Return SafeBoolean(GetOptionValue(InitialisationOptionSystemTypeEnum.TransferReportsOnUpgrade), False)
        End Get
    End Property

    Public ReadOnly Property UpdateExcelCaption() As Boolean
        Get
            Return SafeBoolean(GetOptionValue(InitialisationOptionSystemTypeEnum.UpdateExcelCaption), False)
        End Get
    End Property

    Public ReadOnly Property WizardRequireDataFiles() As Boolean
        Get
            Return SafeBoolean(GetOptionValue(InitialisationOptionSystemTypeEnum.WizardRequireDataFiles), False)
        End Get
    End Property

    Public ReadOnly Property WizardRequireDataWarehouses() As Boolean
        Get
            Return SafeBoolean(GetOptionValue(InitialisationOptionSystemTypeEnum.WizardRequireDataWarehouses), False)
        End Get
    End Property

    ''' <summary>
    ''' Yields the InitialisationOption values of the keyed list, which are the same objects
    ''' ReadFromFile fills.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objOptionsByID.Values.GetEnumerator
    End Function
End Class
