' Keeps an in-memory catalogue of workspace records loaded from the SYSTEM_Workspaces table. Each
' record is indexed both by ID and by lowercased name, and single records can be written back or
' deleted through the shared software database connection. Populate must run before lookups return
' anything: it reloads every row and then reselects the previously active workspace by its ID. A
' small value class converts a three-way yes/no/prompt setting to and from text, and it also
' accepts legacy True/False text. A further class maps each initialisation option type to its ini
' file, section, key and default text, and its Value starts at that default.
Option Compare Text

Imports MelbeTia.Core
Imports MelbeTia.Data.Settings
Imports MelbeTia.Core.Ado
Imports ADODB
Imports MelbeTia.Data.Library

#Region " Workspaces Class "
''' <summary>
''' Stores a list of workspace objects for use in the Application.
''' </summary>
''' <remarks>
''' This should be used as a singleton object instance; ie there should only ever be one instance of this class in the application.
''' </remarks>
Public Class Workspaces

    Implements IEnumerable
    Implements ICloneable

    ''' <summary>
    ''' Primary store, keyed by WorkspaceID. Its Values order drives ItemByPosition, Count and
    ''' enumeration, so positions follow the ID key order and not the name order the load query
    ''' returns.
    ''' </summary>
    Private m_objWorkspacesByID As SafeSortedList(Of Int32, Workspace)
    ''' <summary>
    ''' Second index over the same Workspace objects, keyed by lowercased name so that name lookups
    ''' ignore case. Add, Remove and Rename have to keep it in step with the ID list.
    ''' </summary>
    Private m_objWorkspacesByName As SafeSortedList(Of String, Workspace)

    ''' <summary>
    ''' Set by callers through ActiveWorkspace, or by Populate when it reselects after a reload.
    ''' Clear resets it to Nothing, so Copy and Clone leave the new instance with no active
    ''' workspace.
    ''' </summary>
    Private m_objActiveWorkspace As Workspace

    '------------------------------------------------------------------------------------------
    ' Constructor
    '------------------------------------------------------------------------------------------
    Friend Sub New()
        MyBase.New()

        ' Clear builds both lists, so every instance starts with non-null, empty indexes and no
        ' active workspace.
        Clear()

    End Sub

    '------------------------------------------------------------------------------------------
    ' Purpose	:	Clears any existing workspaces
    '------------------------------------------------------------------------------------------
    Private Sub Clear()
        ' Assigns new lists rather than emptying the old ones, so an enumerator or Values
        ' reference taken before the call keeps seeing the previous contents.
        m_objWorkspacesByID = New SafeSortedList(Of Int32, Workspace)
        m_objWorkspacesByName = New SafeSortedList(Of String, Workspace)

        m_objActiveWorkspace = Nothing
    End Sub

    '------------------------------------------------------------------------------------------
    ' Purpose	:	Returns the "actively open" workspace
    '------------------------------------------------------------------------------------------
    Public Property ActiveWorkspace() As Workspace
        Get
            Return m_objActiveWorkspace
        End Get
        Set(ByVal value As Workspace)
            m_objActiveWorkspace = value

        End Set
    End Property

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Returns all Workspace objects
    ' Returns number of Workspace objects
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Default Public ReadOnly Property ItemByID(ByVal intID As Int32) As Workspace
        Get
            ' Under On Error Resume Next, a lookup that raises (for example for an ID the list
            ' does not hold, if the list raises for it) skips the Return. The getter then falls
            ' through and yields Nothing, so callers test for Nothing instead of catching.
            On Error Resume Next

            Return m_objWorkspacesByID(intID)

        End Get
    End Property
    Public ReadOnly Property ItemByName(ByVal strName As String) As Workspace
        Get
            On Error Resume Next

            ' Lowercases the argument to match the keys written by Add, so "Sales" and "SALES"
            ' reach the same workspace. A Nothing name raises inside ToLower, and the swallowed
            ' error also yields Nothing.
            Return m_objWorkspacesByName(strName.ToLower)

        End Get
    End Property
    Public ReadOnly Property ItemByPosition(ByVal Index As Int32) As Workspace
        Get
            On Error Resume Next

            ' Index is zero-based into the ID-ordered values. If the list raises for an
            ' out-of-range index, Resume Next makes the result Nothing.
            Return m_objWorkspacesByID.Values(Index)

        End Get
    End Property
    Public ReadOnly Property Exists(ByVal strName As String) As Boolean
        Get
            ' Depends on ItemByName returning Nothing for an unknown name, so Exists ignores case
            ' in the same way.
            Return (Me.ItemByName(strName) IsNot Nothing)

        End Get
    End Property
    Public ReadOnly Property Count() As Int32
        Get
            On Error Resume Next

            Return m_objWorkspacesByID.Count

        End Get
    End Property

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Populates all Workspace objects
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function Populate(Optional ByVal objEvents As ScrollingProgressEvents = Nothing) As Boolean
        ' Holds the old active object across Clear so the Finally block can look its ID up in the
        ' rebuilt lists.
        Dim objActiveWorkspace As Workspace = Nothing
        Dim objPerformanceTimer As PerformanceTimer = Nothing
        Try
            objPerformanceTimer = New PerformanceTimer
            objPerformanceTimer.CacheStartTime()

            Populate = True
            If objEvents IsNot Nothing Then objEvents.AddProgressTextEvent.FireEvent("Retrieving workspaces ... ")

            ' Captured before Clear because Clear sets the field to Nothing. The Clear that
            ' follows means the later PopulateWorkspaces call fills empty lists, and a failed
            ' reload leaves the collection empty rather than mixing old and new entries.
            objActiveWorkspace = m_objActiveWorkspace
            Clear()

            ' Populate workspaces
            Populate = PopulateWorkspaces(objEvents)

        Catch ex As System.Exception
            Populate = False

        Finally
            ' Revert to the previously active workspace if possible
            If objActiveWorkspace IsNot Nothing Then
                ' Reselects by ID, not by reference, because the reload built new Workspace
                ' objects. For example, an old active workspace with ID 5 becomes the freshly
                ' loaded ID 5, or Nothing if that row is gone or the load failed.
                m_objActiveWorkspace = ItemByID(objActiveWorkspace.WorkspaceID)
            Else
                m_objActiveWorkspace = Nothing
            End If

            objPerformanceTimer.CacheCurrentTime()

            If objEvents IsNot Nothing Then
                ' Reports the final value of Populate, so a False from PopulateWorkspaces shows as
                ' a failed step even though no exception reached Populate.
                objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(Populate)
                objEvents.AppendProgressTextEvent.FireEvent(vbTab & objPerformanceTimer.GetRunningTimeString)
            End If

        End Try

    End Function
    ''' <summary>
    ''' Reads every row of SYSTEM_Workspaces through the SoftwareDatabase singleton and adds one
    ''' Workspace per row. It returns False and leaves both lists empty if anything throws. It
    ''' assumes Clear has already run, since Add is given no check for entries from an earlier load.
    ''' </summary>
    Private Function PopulateWorkspaces(Optional ByVal objEvents As ScrollingProgressEvents = Nothing) As Boolean
        Dim objWorkspace As Workspace
        Dim objSoftwareDatabase As SoftwareDatabase = Nothing
        Dim objRecordset As Recordset = Nothing

        Try
            PopulateWorkspaces = True 'We presume the best but things might fail.

            objSoftwareDatabase = SoftwareDatabase.Singleton
            ' The connection opened here is closed in Finally on both the success and the failure
            ' path.
            objSoftwareDatabase.OpenConnection()

            Dim strStatement As String
            Dim intWorkspaceCount As Int32

            ' Rows arrive ordered by name and then ID, but both sorted lists keep their own key
            ' order. The query order only decides which row is added first.
            strStatement = " SELECT * " & _
                            " FROM SYSTEM_Workspaces " & _
                            " ORDER BY WorkspaceName, WorkspaceID"

            objRecordset = objSoftwareDatabase.OpenReadOnlyRecordset(strStatement)

            intWorkspaceCount = 0
            Do Until objRecordset.EOF

                objWorkspace = New Workspace

                ' The second argument of each ValidationWrapper call is its fallback value: 0 for
                ' the ID, empty text for the strings and False for AutoUploadEnabled.
                objWorkspace.WorkspaceID = ValidationWrapper.SafeInt32(objRecordset.Fields.Item("WorkspaceID").Value, 0)
                objWorkspace.WorkspaceName = ValidationWrapper.SafeString(objRecordset.Fields.Item("WorkspaceName").Value, "")
                objWorkspace.WorkspaceDescription = ValidationWrapper.SafeString(objRecordset.Fields.Item("WorkspaceDescription").Value, "")
                objWorkspace.WorkspacePath = ValidationWrapper.SafeString(objRecordset.Fields.Item("Path").Value, "")
                objWorkspace.WorkspaceUNCPath = ValidationWrapper.SafeString(objRecordset.Fields.Item("UNCPath").Value, "")
                objWorkspace.AutoUploadEnabled = ValidationWrapper.SafeBoolean(objRecordset.Fields.Item("AutoUploadEnabled").Value, False)

                ' If Add raises for any row, control jumps to Catch and the Finally block empties
                ' both lists, so the load keeps all rows or none.
                Add(objWorkspace)

                intWorkspaceCount = intWorkspaceCount + 1

                ' MoveNext has to run before the next EOF test; without it the loop would re-read
                ' the same row forever.
                objRecordset.MoveNext()

                If PopulateWorkspaces = False Then Exit Do

            Loop

        Catch ex As System.Exception
            PopulateWorkspaces = False

        Finally
            ' Clearing here throws away the rows added before a failure, so callers never see a
            ' partial list after a False result.
            If PopulateWorkspaces = False Then Call Me.Clear()

            ' The recordset is closed before the connection it was opened on. Both references are
            ' then released for the next call.
            If objRecordset IsNot Nothing Then Call objRecordset.Close()
            objRecordset = Nothing

            If objSoftwareDatabase IsNot Nothing Then Call objSoftwareDatabase.CloseConnection()
            objSoftwareDatabase = Nothing

        End Try

    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Adds a Workspace object
    ' Removes a Workspace object
    ' Saves a Workspace object
    ' Renames a Workspace object
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Add(ByVal objWorkspace As Workspace)

        ' Both indexes receive the same object. The name key is lowercased so that ItemByName,
        ' Remove and Rename can find it whatever the case of the stored name.
        m_objWorkspacesByID.Add(objWorkspace.WorkspaceID, objWorkspace)
        m_objWorkspacesByName.Add(objWorkspace.WorkspaceName.ToLower, objWorkspace)

    End Sub
    Public Sub Remove(ByVal objWorkspace As Workspace)
        ' Resume Next lets each step run even if an earlier one fails, such as a workspace missing
        ' from one list, so the database delete is still attempted.
        On Error Resume Next

        m_objWorkspacesByID.Remove(objWorkspace.WorkspaceID)
        m_objWorkspacesByName.Remove(objWorkspace.WorkspaceName.ToLower)

        Dim objSoftwareDatabase As SoftwareDatabase
        objSoftwareDatabase = SoftwareDatabase.Singleton
        objSoftwareDatabase.OpenConnection()

        Dim strStatement As String
        ' The delete matches on WorkspaceID only, so the row is removed even when the in-memory
        ' name key did not match.
        strStatement = " DELETE * " & _
                        " FROM SYSTEM_Workspaces " & _
                        " WHERE WorkspaceID = " & objWorkspace.WorkspaceID & " "

        Call objSoftwareDatabase.RunStatement(strStatement)
        Call objSoftwareDatabase.CloseConnection()
        objSoftwareDatabase = Nothing

    End Sub
    ''' <summary>
    ''' Writes one workspace to SYSTEM_Workspaces, updating the row whose ID matches or inserting a
    ''' new row when none does, and returns False on any exception. It does not touch the in-memory
    ''' lists, so a newly saved workspace cannot be found until it is added or the list is reloaded.
    ''' </summary>
    Public Function Save(ByVal objWorkspace As Workspace) As Boolean
        Dim objSoftwareDatabase As SoftwareDatabase = Nothing
        Dim objRecordset As Recordset = Nothing

        Try
            ' Open the software database
            objSoftwareDatabase = SoftwareDatabase.Singleton
            objSoftwareDatabase.OpenConnection()

            ' Open the recordset
            Dim strStatement As String
            strStatement = " SELECT * " & _
                            " FROM SYSTEM_Workspaces " & _
                            " WHERE WorkspaceID = " & objWorkspace.WorkspaceID & " " & _
                            " ORDER BY WorkspaceName "
            objRecordset = objSoftwareDatabase.OpenWriteRecordset(strStatement)

            ' A workspace from CreateNewWorkspace has ID -1, which matches no row, so EOF is true
            ' and AddNew starts an insert. An existing ID leaves the recordset positioned on its
            ' row for an update.
            If objRecordset.EOF Then objRecordset.AddNew()

            ' Populate data values into the database
            objRecordset.Fields.Item("WorkspaceName").Value = ValidationWrapper.SafeString(objWorkspace.WorkspaceName, "")
            objRecordset.Fields.Item("WorkspaceDescription").Value = ValidationWrapper.SafeString(objWorkspace.WorkspaceDescription, "")
            objRecordset.Fields.Item("Path").Value = ValidationWrapper.SafeString(objWorkspace.WorkspacePath, "")
            objRecordset.Fields.Item("UNCPath").Value = ValidationWrapper.SafeString(objWorkspace.WorkspaceUNCPath, "")
            ' WorkspaceID is not among the fields written. Only the name, description, both paths
            ' and the auto-upload flag come from the object.
            objRecordset.Fields.Item("AutoUploadEnabled").Value = objWorkspace.AutoUploadEnabled

            objRecordset.Update()

            ' Update the workspace reference
            objWorkspace.WorkspaceID = ValidationWrapper.SafeInt32(objRecordset.Fields.Item("WorkspaceID").Value, 0)

            Save = True

        Catch ex As System.Exception
            Save = False

        Finally
            If objRecordset IsNot Nothing Then Call objRecordset.Close()
            objRecordset = Nothing

            If objSoftwareDatabase IsNot Nothing Then Call objSoftwareDatabase.CloseConnection()
            objSoftwareDatabase = Nothing

        End Try

    End Function
    Public Sub Rename(ByVal strOldName As String, ByVal strNewName As String)
        ' Only the key in the name index changes. The ID index and the Workspace object's own
        ' WorkspaceName stay as they are. Both names are lowercased to match the keys Add writes.
        m_objWorkspacesByName.ReplaceKey(strOldName.ToLower, strNewName.ToLower)

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Returns a new Workspace object - generally used when creating a new Workspace
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function CreateNewWorkspace() As Workspace
        Dim objWorkspace As Workspace
        objWorkspace = New Workspace

        ' -1 marks an unsaved workspace: Save finds no row with that ID and inserts one, then
        ' replaces the -1 with the stored ID.
        objWorkspace.WorkspaceID = -1
        objWorkspace.WorkspaceName = "[Enter Name]"

        Return objWorkspace

    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Clone / Copy methods
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone()
    End Function
    ''' <summary>
    ''' Builds a separate collection by copying into a fresh instance. Errors are swallowed here and
    ''' inside Copy, so a workspace whose Clone or Add fails is skipped rather than stopping the
    ''' copy.
    ''' </summary>
    Public Function Clone() As Workspaces
        On Error Resume Next

        Clone = New Workspaces
        Call Clone.Copy(Me)

    End Function
    Public Sub Copy(ByVal objSource As Workspaces)
        On Error Resume Next

        Dim objWorkspace As Workspace
        Dim objEnum As IEnumerator

        ' Drops this instance's entries and its active workspace first. The source's active
        ' workspace is not copied.
        Call Me.Clear()

        objEnum = objSource.GetEnumerator
        Do While objEnum.MoveNext
            objWorkspace = CType(objEnum.Current, Workspace)

            ' Each source workspace goes in through its own Clone result and Add, so both indexes
            ' of this instance are rebuilt from the source's ID-ordered values.
            Call Me.Add(objWorkspace.Clone)

        Loop
        ' Disposes the enumerator when it supports IDisposable, as a For Each loop would.
        If TypeOf objEnum Is IDisposable Then CType(TryCast(objEnum, IDisposable), IDisposable).Dispose()

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Supports the standard .NET IEnumerator collection to loop through all items
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' Enumerates the ID list's values, so the iteration order matches ItemByPosition.
        Return m_objWorkspacesByID.Values.GetEnumerator

    End Function

End Class
#End Region

#Region " YesNoPromptMethod Class "
''' <summary>
''' Represents a yes / no / prompt method value for use in the application.
''' </summary>
Public Class YesNoPromptMethod
    Implements ICloneable

#Region " Class : YesNoPromptMethod Class Definition "

    ''' <summary>
    ''' These texts are what ToString writes and FromString reads back, so changing one changes how
    ''' stored values round-trip.
    ''' </summary>
    Public Const STRING_YES As String = "Yes"
    Public Const STRING_NO As String = "No"
    Public Const STRING_PROMPT As String = "Prompt"

    Private m_intValue As YesNoPromptMethodEnum

    Public Sub New()
        MyBase.New()

        ' Prompt is the default when no value is given.
        Me.m_intValue = YesNoPromptMethodEnum.Prompt

    End Sub
    Public Sub New(ByVal intValue As Byte)
        MyBase.New()

        ' The byte is stored as the enum value as given. ToString reports any value other than Yes
        ' or No as Prompt.
        Me.m_intValue = intValue

    End Sub
    Public Sub New(ByVal strValue As String)
        MyBase.New()

        Me.m_intValue = FromString(strValue)

    End Sub

    Public Overrides Function ToString() As String
        ' Case Else covers Prompt and any other stored number, so the result is always one of the
        ' three constant texts.
        Select Case m_intValue
            Case YesNoPromptMethodEnum.No
                Return STRING_NO
            Case YesNoPromptMethodEnum.Yes
                Return STRING_YES
            Case Else
                Return STRING_PROMPT
        End Select
    End Function
    ''' <summary>
    ''' Matches in order: the three constant texts ignoring case, then any text that
    ''' ValidationWrapper.IsBoolean accepts, then Prompt for everything else. Boolean text maps to
    ''' Yes when SafeBoolean reads it as true and to No otherwise. For example, "YES" gives Yes and
    ''' "maybe" gives Prompt.
    ''' </summary>
    Public Shared Function FromString(ByVal strText As String) As YesNoPromptMethodEnum
        Dim strCaseInsensitiveType As String
        ' A Nothing argument raises here, since ToLower is called on it before any comparison.
        strCaseInsensitiveType = strText.ToLower

        If strCaseInsensitiveType = YesNoPromptMethod.STRING_YES.ToLower Then
            Return YesNoPromptMethodEnum.Yes
        ElseIf strCaseInsensitiveType = YesNoPromptMethod.STRING_NO.ToLower Then
            Return YesNoPromptMethodEnum.No
        ElseIf strCaseInsensitiveType = YesNoPromptMethod.STRING_PROMPT.ToLower Then
            Return YesNoPromptMethodEnum.Prompt
        ElseIf ValidationWrapper.IsBoolean(strText) Then
            ' This conversion allows for legacy recordsets with True / False rather than meaningful strings
            If ValidationWrapper.SafeBoolean(strText, False) Then
                Return YesNoPromptMethodEnum.Yes
            Else
                Return YesNoPromptMethodEnum.No
            End If
        Else
            Return YesNoPromptMethodEnum.Prompt
        End If
    End Function

    ''' <summary>
    ''' Compares against three kinds of object. Another YesNoPromptMethod or a YesNoPromptMethodEnum
    ''' is compared by stored value. A String is compared, ignoring case, with ToString and not
    ''' through FromString. So a Yes value equals "yes" but not "True", and any other type gives
    ''' False.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then Return False
        If o Is Me Then Return True
        If TypeOf o Is YesNoPromptMethod Then
            If CType(o, YesNoPromptMethod).Value = Me.Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf o Is YesNoPromptMethodEnum Then
            If CType(o, YesNoPromptMethodEnum) = Me.Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf o Is String Then
            If String.Compare(CType(o, String), Me.ToString, True) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone()
    End Function
    Public Function Clone() As YesNoPromptMethod
        Clone = New YesNoPromptMethod
        Call Clone.Copy(Me)

    End Function
    Public Sub Copy(ByVal o As YesNoPromptMethod)
        ' Copies only the enum value, so after Clone the two instances change independently.
        Me.Value = o.Value

    End Sub

#End Region

#Region " Class : YesNoPromptMethod Collection Definition "

    ' SHARED ITEMS
    Public Shared ReadOnly Property All() As YesNoPromptMethod()
        Get
            ' Each call returns a new array of new instances in the order Yes, Prompt, No, so
            ' changes a caller makes do not affect later calls.
            Return New YesNoPromptMethod() {New YesNoPromptMethod(YesNoPromptMethodEnum.Yes), New YesNoPromptMethod(YesNoPromptMethodEnum.Prompt), New YesNoPromptMethod(YesNoPromptMethodEnum.No)}
        End Get
    End Property

#End Region

#Region " Property : Value "

    Public Property Value() As YesNoPromptMethodEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As YesNoPromptMethodEnum)
            Me.m_intValue = Value
        End Set
    End Property

#End Region

End Class
#End Region

#Region " InitialisationOption Classes "
''' <summary>
''' Describes one initialisation setting: the file, section and key where it is stored, its default
''' text and its current text. Every lookup switches on the system type fixed in the constructor.
''' </summary>
Public Class InitialisationOption

    ''' <summary>
    ''' Set only in the constructor, so FileName, SectionName, KeyName and DefaultValue always
    ''' describe the same option for the life of the instance.
    ''' </summary>
    Private m_intSystemType As InitialisationOptionSystemTypeEnum
    Private m_strValue As String

    Public Sub New(ByVal intSystemType As InitialisationOptionSystemTypeEnum)
        MyBase.New()

        m_intSystemType = intSystemType
        ' Value starts as DefaultValue. An option that is never loaded still holds its default
        ' text, or an empty string for types with no default.
        m_strValue = Me.DefaultValue

    End Sub

    Public ReadOnly Property SystemType() As InitialisationOptionSystemTypeEnum
        Get
            Return m_intSystemType
        End Get
    End Property
    Public Property Value() As String
        Get
            Return m_strValue
        End Get
        Set(ByVal Value As String)
            m_strValue = Value
        End Set
    End Property

    Public ReadOnly Property FileName() As String
        Get
            ' Eleven types map to Platform.ini and one maps to Developer.ini. Any type without a
            ' case here returns an empty string. The name carries no folder.
            Select Case m_intSystemType
                Case InitialisationOptionSystemTypeEnum.ProductCompanyName : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.ProductCompanyMoto : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.ProductCompanyPhoneNumber : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.ProductCopyright : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.ProductName : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.ProductVersion : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.ProductSupportWebsite : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.ProductContactWebsite : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.MemoryUsageThreshold32 : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.MemoryUsageThreshold64 : Return "Platform.ini"
                Case InitialisationOptionSystemTypeEnum.RibbonPath : Return "Platform.ini"

                Case InitialisationOptionSystemTypeEnum.DeveloperOpenPlatformAsReadOnly : Return "Developer.ini"

                Case Else : Return ""
            End Select
        End Get
    End Property
    Public ReadOnly Property SectionName() As String
        Get
            ' Sections are shared between types. For example, both memory thresholds,
            ' UpdateExcelCaption and DeveloperOpenPlatformAsReadOnly all use "Settings", so the
            ' key is what tells them apart within a section. Types without a case get an empty
            ' section.
            Select Case m_intSystemType
                Case InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryMonthlyPL : Return "BudgetLink"
                Case InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryMonthlyBS : Return "BudgetLink"
                Case InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryWeeklyPL : Return "BudgetLink"
                Case InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryWeeklyBS : Return "BudgetLink"

                Case InitialisationOptionSystemTypeEnum.DeveloperOpenPlatformAsReadOnly : Return "Settings"

                Case InitialisationOptionSystemTypeEnum.ProductCompanyName : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductCompanyMoto : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductCompanyPhoneNumber : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductCopyright : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductName : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductVersion : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductWebsite : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductContactWebsite : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductHelpWebsite : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductGettingStartedGuide : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductPurchaseWebsite : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductTrialExtensionWebsite : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductSupportWebsite : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductEULAWebsite : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductCheckLatestVersionWebsite : Return "Product"
                Case InitialisationOptionSystemTypeEnum.ProductDownloadLatestVersionWebsite : Return "Product"

                Case InitialisationOptionSystemTypeEnum.MemoryUsageThreshold32 : Return "Settings"
                Case InitialisationOptionSystemTypeEnum.MemoryUsageThreshold64 : Return "Settings"

                Case InitialisationOptionSystemTypeEnum.RibbonPath : Return "Ribbon"

                Case InitialisationOptionSystemTypeEnum.TransferDataWarehousesOnUpgrade : Return "Upgrade"
                Case InitialisationOptionSystemTypeEnum.TransferReportsOnUpgrade : Return "Upgrade"

                Case InitialisationOptionSystemTypeEnum.UpdateExcelCaption : Return "Settings"

                Case InitialisationOptionSystemTypeEnum.WizardRequireDataFiles : Return "Wizard"
                Case InitialisationOptionSystemTypeEnum.WizardRequireDataWarehouses : Return "Wizard"

                Case Else : Return ""
            End Select
        End Get
    End Property
    Public ReadOnly Property KeyName() As String
        Get
            Select Case m_intSystemType
                Case InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryMonthlyPL : Return "BudgetEntryMonthlyPL"
                Case InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryMonthlyBS : Return "BudgetEntryMonthlyBS"
                Case InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryWeeklyPL : Return "BudgetEntryWeeklyPL"
                Case InitialisationOptionSystemTypeEnum.BudgetLinkBudgetEntryWeeklyBS : Return "BudgetEntryWeeklyBS"

                Case InitialisationOptionSystemTypeEnum.DeveloperOpenPlatformAsReadOnly : Return "OpenPlatformAsReadOnly"

                Case InitialisationOptionSystemTypeEnum.ProductCompanyName : Return "ProductCompanyName"
                Case InitialisationOptionSystemTypeEnum.ProductCompanyMoto : Return "ProductCompanyMoto"
                Case InitialisationOptionSystemTypeEnum.ProductCompanyPhoneNumber : Return "ProductCompanyPhoneNumber"
                Case InitialisationOptionSystemTypeEnum.ProductCopyright : Return "Copyright"
                Case InitialisationOptionSystemTypeEnum.ProductName : Return "ProductName"
                Case InitialisationOptionSystemTypeEnum.ProductVersion : Return "ProductVersion"
                Case InitialisationOptionSystemTypeEnum.ProductWebsite : Return "Website"
                Case InitialisationOptionSystemTypeEnum.ProductContactWebsite : Return "ProductContactWebsite"
                Case InitialisationOptionSystemTypeEnum.ProductHelpWebsite : Return "HelpWebsite"
                Case InitialisationOptionSystemTypeEnum.ProductGettingStartedGuide : Return "GettingStartedGuide"
                Case InitialisationOptionSystemTypeEnum.ProductPurchaseWebsite : Return "PurchaseWebsite"
                Case InitialisationOptionSystemTypeEnum.ProductTrialExtensionWebsite : Return "TrialExtensionWebsite"
                Case InitialisationOptionSystemTypeEnum.ProductSupportWebsite : Return "ProductSupportWebsite"
                Case InitialisationOptionSystemTypeEnum.ProductEULAWebsite : Return "EULAWebsite"
                Case InitialisationOptionSystemTypeEnum.ProductCheckLatestVersionWebsite : Return "CheckLatestVersionWebsite"
                Case InitialisationOptionSystemTypeEnum.ProductDownloadLatestVersionWebsite : Return "DownloadLatestVersionWebsite"

                Case InitialisationOptionSystemTypeEnum.MemoryUsageThreshold32 : Return "MemoryUsageThreshold32"
                Case InitialisationOptionSystemTypeEnum.MemoryUsageThreshold64 : Return "MemoryUsageThreshold64"

                Case InitialisationOptionSystemTypeEnum.RibbonPath : Return "RibbonPath"

                Case InitialisationOptionSystemTypeEnum.TransferDataWarehousesOnUpgrade : Return "TransferDataWarehousesOnUpgrade"
                Case InitialisationOptionSystemTypeEnum.TransferReportsOnUpgrade : Return "TransferReportsOnUpgrade"

                Case InitialisationOptionSystemTypeEnum.UpdateExcelCaption : Return "UpdateExcelCaption"

                Case InitialisationOptionSystemTypeEnum.WizardRequireDataFiles : Return "RequireDataFiles"
                Case InitialisationOptionSystemTypeEnum.WizardRequireDataWarehouses : Return "RequireDataWarehouses"

                Case Else : Return ""
            End Select
        End Get
    End Property
    Public ReadOnly Property DefaultValue() As String
        Get
            ' Every default is text, and booleans go through CStr. So TransferReportsOnUpgrade
            ' defaults to "True", WizardRequireDataWarehouses to "False" and both memory
            ' thresholds to "0". Types with no case, such as the four BudgetLink entries and the
            ' two latest-version websites, default to an empty string.
            Select Case m_intSystemType
                Case InitialisationOptionSystemTypeEnum.ProductCompanyName : Return "Example Software"
                Case InitialisationOptionSystemTypeEnum.ProductCompanyMoto : Return "Connected Solutions that Fit."
                Case InitialisationOptionSystemTypeEnum.ProductCompanyPhoneNumber : Return "1300-EXAMPLE (1300 000 000)"
                Case InitialisationOptionSystemTypeEnum.ProductCopyright : Return "© 2007-2013 Example Software Pty Ltd"
                Case InitialisationOptionSystemTypeEnum.ProductName : Return "BudgetLink"
                Case InitialisationOptionSystemTypeEnum.ProductVersion : Return "1.0.0"
                Case InitialisationOptionSystemTypeEnum.ProductWebsite : Return "software.example"
                Case InitialisationOptionSystemTypeEnum.ProductContactWebsite : Return "software.example"
                Case InitialisationOptionSystemTypeEnum.ProductHelpWebsite : Return ""
                Case InitialisationOptionSystemTypeEnum.ProductGettingStartedGuide : Return ""
                Case InitialisationOptionSystemTypeEnum.ProductPurchaseWebsite : Return ""
                Case InitialisationOptionSystemTypeEnum.ProductTrialExtensionWebsite : Return ""
                Case InitialisationOptionSystemTypeEnum.ProductSupportWebsite : Return ""
                Case InitialisationOptionSystemTypeEnum.ProductEULAWebsite : Return ""
                Case InitialisationOptionSystemTypeEnum.MemoryUsageThreshold32 : Return CStr(0)
                Case InitialisationOptionSystemTypeEnum.MemoryUsageThreshold64 : Return CStr(0)
                Case InitialisationOptionSystemTypeEnum.RibbonPath : Return ""

                Case InitialisationOptionSystemTypeEnum.TransferDataWarehousesOnUpgrade : Return CStr(True)
                Case InitialisationOptionSystemTypeEnum.TransferReportsOnUpgrade : Return CStr(True)

                Case InitialisationOptionSystemTypeEnum.UpdateExcelCaption : Return CStr(True)

                Case InitialisationOptionSystemTypeEnum.WizardRequireDataFiles : Return CStr(True)
                Case InitialisationOptionSystemTypeEnum.WizardRequireDataWarehouses : Return CStr(False)

                Case InitialisationOptionSystemTypeEnum.DeveloperOpenPlatformAsReadOnly : Return CStr(True)

                Case Else : Return ""
            End Select
        End Get
    End Property

End Class
#End Region
