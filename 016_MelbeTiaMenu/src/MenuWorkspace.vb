' Builds and caches a menu tree from the Excel workbooks found in the application's system folder,
' and reads Windows shell file details for workbooks that are not open in Excel. MenuWorkspace
' keeps one shared instance that holds the detected files with their worksheets, plus the menu
' items derived from them. Populate loads the cached list from Menu.ini, adds new workbooks found
' on disk, drops workbooks no longer on disk, rebuilds the menu items and rewrites the INI only
' when something changed; Reset does the same after deleting the INI. Open workbooks are read
' through UpdateDetectedWorkbook, while new closed workbooks are described by ShellWrapper, which
' needs CacheColumns before ReadColumns and Dispose afterwards to release its COM objects.
Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel

Imports MelbeTia.Core
Imports MelbeTia.Core.Excel
Imports MelbeTia.Data.Configuration

Public Class MenuWorkspace

#Region " Const Region "

    ''' <summary>
    ''' Menu.ini holds one section per file, named File1, File2 and so on, with FileName, MenuItem
    ''' and Sheet1, Sheet2 and so on as keys; a hidden sheet is written in square brackets.
    ''' </summary>
    Private Const MENU_INI_FILENAME As String = "Menu.ini"
    Private Const MENU_INI_SECTION_FILE As String = "File"
    Private Const MENU_INI_VALUE_FILENAME As String = "FileName"
    Private Const MENU_INI_VALUE_MENU_ITEM As String = "MenuItem"
    Private Const MENU_INI_VALUE_WORKSHEET As String = "Sheet"

    ''' <summary>
    ''' Root and separator are both a backslash, so a full menu name looks like "\Reports\Sales\"
    ''' and always ends with the separator.
    ''' </summary>
    Private Const MENU_ITEM_PATH_ROOT As String = "\"
    Private Const MENU_ITEM_PATH_SEPERATOR As String = "\"
    ''' <summary>
    ''' One MenuItem value can hold several menu paths split by this divider, and the file's sheets
    ''' are listed under each of them.
    ''' </summary>
    Private Const MENU_ITEM_PATHS_DIVIDER As String = ";"
    ''' <summary>
    ''' A file whose MenuItem equals this tag, compared without case, is not visible and gets no
    ''' menu entries.
    ''' </summary>
    Private Const MENU_ITEM_TAG_HIDE As String = "Hide"

    ''' <summary>
    ''' A worksheet with this name, compared without case, never becomes a menu item.
    ''' </summary>
    Private Const SHEET_NAME_MENU As String = "Menu"

    ''' <summary>
    ''' A file whose name starts with this prefix is forced to the Hide tag whatever its own tag
    ''' says.
    ''' </summary>
    Private Const FILE_NAME_PREFIX_MELBETIA As String = "MelbeTia."

#End Region 'Const Region

#Region " Private Shared Region "

    Private Shared m_objSingleton As MenuWorkspace = Nothing

#End Region 'Private Shared Region

#Region " Shared Property Region "

#End Region 'Shared Property Region

#Region " Shared Constructors Region "

#End Region 'Shared Constructors Region

#Region " Shared Functions Region "

    ''' <summary>
    ''' The instance is created on the first call, and every later call returns that same instance,
    ''' so all callers share one set of detected files and menu items.
    ''' </summary>
    Public Shared Function Singleton() As MenuWorkspace
      If m_objSingleton Is Nothing Then
        m_objSingleton = New MenuWorkspace
      End If
      Return m_objSingleton
    End Function

#End Region 'Shared Functions Region

#Region " Private Variable Region "

    ''' <summary>
    ''' Empty until the first Clear, Reset or Populate; after that each of them replaces it with a
    ''' new GUID, so a caller can compare it to tell that the menu was rebuilt.
    ''' </summary>
    Private m_strMenuSessionID As String
    Private m_objDetectedFiles As New MenuDetectedFiles
    Private m_objMenuItems As New MenuItems

#End Region 'Private Variable Region

#Region " Private Property Region "

#End Region 'Private Property Region

#Region " Private Sub New Region "

    ''' <summary>
    ''' Private, so Singleton is the only way to get an instance.
    ''' </summary>
    Private Sub New()
      m_strMenuSessionID = ""
    End Sub

#End Region 'Private Sub New Region

#Region " Public Sub New Region "

#End Region 'Public Sub New Region

#Region " Private Function Region "

#End Region 'Private Function Region

#Region " Private Sub Region "

    Private Sub CalculateMenuSessionID()
      m_strMenuSessionID = Guid.NewGuid.ToString
    End Sub

#End Region 'Private Sub Region

#Region " Protected Sub New Region "

#End Region 'Protected Sub New Region

#Region " Protected Function Region "

#End Region 'Protected Function Region

#Region " Protected Sub Region "

#End Region 'Protected Sub Region

#Region " Friend Function Region "

#End Region 'Friend Function Region

#Region " Friend Sub Region "

#End Region 'Friend Sub Region

#Region " Overrides Function Region "

#End Region 'Overrides Function Region

#Region " Overridable Function Region "

#End Region 'Overridable Function Region

#Region " Public Function Region "

#End Region 'Public Function Region

#Region " Public Sub Region "

    ''' <summary>
    ''' Rebuilds everything from disk, ignoring the cache: because the INI is deleted first, every
    ''' file found is treated as new.
    ''' </summary>
    Public Sub Reset()
      Dim bolChanged As Boolean = False
      m_objDetectedFiles.Clear()
      m_objMenuItems.Clear()
      Me.DeleteIniFile()
      bolChanged = bolChanged Or AppendFromFileSystem()
      bolChanged = bolChanged Or RemoveDeletedWorkbooks()
      CreateMenuItems()
      ' The INI is written here whatever changed, since it was deleted at the start of this
      ' method.
      bolChanged = WriteIniFile()
      CalculateMenuSessionID()
    End Sub

    ''' <summary>
    ''' Empties both collections without touching the INI, and still issues a new session ID so
    ''' callers see the change.
    ''' </summary>
    Public Sub Clear()
      m_objDetectedFiles.Clear()
      m_objMenuItems.Clear()
      CalculateMenuSessionID()
    End Sub

    ''' <summary>
    ''' Uses the INI as a cache: files already listed there keep their stored menu path and sheets,
    ''' and only files not listed are read from disk.
    ''' </summary>
    Public Sub Populate()
      Dim bolChanged As Boolean = False
      m_objDetectedFiles.Clear()
      m_objMenuItems.Clear()
      ' Must run before AppendFromFileSystem, because that method leaves files it already knows
      ' unchanged unless their workbook is open.
      Me.ReadIniFile()
      bolChanged = bolChanged Or AppendFromFileSystem()
      bolChanged = bolChanged Or RemoveDeletedWorkbooks()
      CreateMenuItems()
      ' The INI is rewritten only when a file was added, updated or removed.
      If bolChanged Then
        bolChanged = WriteIniFile()
      End If
      CalculateMenuSessionID()
    End Sub

#End Region 'Public Sub Region

#Region " Public Property Region "

    Public ReadOnly Property MenuSessionID() As String
      Get
        Return m_strMenuSessionID
      End Get
    End Property

    Public ReadOnly Property DetectedFiles() As MenuDetectedFiles
      Get
        Return m_objDetectedFiles
      End Get
    End Property

    Public ReadOnly Property MenuItems() As MenuItems
      Get
        Return m_objMenuItems
      End Get
    End Property

#End Region 'Public Property Region

#Region " Private Function Region "

    ''' <summary>
    ''' Adds every workbook in the system folder to the detected files and returns True if any entry
    ''' was added or changed. An open workbook is read through Excel, a known closed file is left as
    ''' cached, and a new closed file is described from its shell Tags and Comments columns.
    ''' </summary>
    Private Function AppendFromFileSystem() As Boolean

      ' Any statement that fails is skipped and execution goes on with the next one, so one
      ' unreadable file does not stop the scan.
      On Error Resume Next

      Dim bolChanged As Boolean = False
      Dim bolFileChanged As Boolean
      Dim strFolder As String
      Dim arrFile As String()
      Dim strFilePath As String
      Dim strFileName As String
      Dim strComment As String
      Dim strTag As String
      Dim arrTag As String()
      Dim strTagName As String
      Dim intPart As Integer
      Dim objWorkbook As Excel.Workbook
      Dim objWin32 As ShellWrapper
      Dim objDetectedFile As MenuDetectedFile
      Dim objDetectedWorksheet As MenuDetectedWorksheet

      strFolder = AppSpaceFileSystem.GetSystemFolder
      arrFile = FileSystemWrapper.GetFiles(strFolder, {".xls", ".xlsm", ".xlsx", ".xlsb"})
      ' The first file found is passed to CacheColumns so the shell column positions can be worked
      ' out once for the whole folder.
      strFilePath = arrFile(0)
      objWin32 = New ShellWrapper
      objWin32.CacheColumns(strFolder, strFilePath)
      For Each strFilePath In arrFile
        strFileName = FileSystemWrapper.GetFile(strFilePath)
        ' Names starting with "~$" are Excel lock files for workbooks that are open, not
        ' workbooks.
        If Not strFileName.StartsWith("~$") Then
          objDetectedFile = m_objDetectedFiles.ItemByName(strFileName)
          If objDetectedFile Is Nothing Then
            objDetectedFile = New MenuDetectedFile
            objDetectedFile.FileName = strFileName
            m_objDetectedFiles.Add(objDetectedFile)
            bolFileChanged = True
          Else
            bolFileChanged = False
          End If
          ' Indexing Workbooks by a name that is not open raises an error, which is skipped here,
          ' leaving objWorkbook at the Nothing set at the end of the previous pass.
          objWorkbook = ExcelApplication.Current.Workbooks(FileSystemWrapper.GetFile(strFilePath))
          If objWorkbook IsNot Nothing Then
            ' An open workbook always wins over cached or shell data, and its result replaces the
            ' new-file flag.
            bolFileChanged = UpdateDetectedWorkbook(objWorkbook, False)
          ElseIf Not bolFileChanged Then
            'do nothing
          Else
            strComment = ""
            strTag = ""
            ' For a new closed file the shell Tags column gives the menu path and the Comments
            ' column lists the sheets.
            objWin32.ReadColumns(strFileName, strComment, strTag)
            If strFileName.StartsWith(FILE_NAME_PREFIX_MELBETIA, StringComparison.CurrentCultureIgnoreCase) Then
              strTag = MENU_ITEM_TAG_HIDE
            End If
            objDetectedFile.MenuItem = strTag
            objDetectedFile.Visible = (String.Compare(strTag, MENU_ITEM_TAG_HIDE, True) <> 0)
            arrTag = ValidationWrapper.SafeSplit(strComment, "|")
            ' Each part of the comment becomes a sheet whose index is its position plus one, so a
            ' comment "Data|[Calc]" gives Data at index 1 shown and Calc at index 2 hidden;
            ' skipped empty parts still use up an index.
            For intPart = arrTag.GetLowerBound(0) To arrTag.GetUpperBound(0)
              strTagName = arrTag(intPart).Trim
              If strTagName.Length > 0 Then
                objDetectedWorksheet = New MenuDetectedWorksheet
                objDetectedWorksheet.WorksheetIndex = intPart + 1
                If strTagName.StartsWith("[") AndAlso strTagName.EndsWith("]") Then
                  objDetectedWorksheet.WorksheetName = strTagName.Substring(1, strTagName.Length - 2)
                  objDetectedWorksheet.Visible = False
                Else
                  objDetectedWorksheet.WorksheetName = strTagName
                  objDetectedWorksheet.Visible = True
                End If
                objDetectedFile.DetectedWorksheets.Add(objDetectedWorksheet)
                objDetectedWorksheet = Nothing
              End If
            Next
            objDetectedFile = Nothing
            objWorkbook = Nothing
          End If
          ' The method reports a change if any single file changed.
          bolChanged = bolChanged Or bolFileChanged
        End If
        ' Reset on every pass so that a failed Workbooks lookup on the next file cannot reuse this
        ' file's workbook.
        objWorkbook = Nothing
      Next
      objWin32.Dispose()

      Return bolChanged

    End Function

    ''' <summary>
    ''' Fills in the sheets of a menu item's file when none are known yet, by opening the workbook
    ''' read-only without updating links, reading it with persistence and closing it without saving.
    ''' Returns False when the item or file is unknown, when sheets are already known, or when
    ''' nothing changed.
    ''' </summary>
    Public Function RefreshMenuItem(strMenuItem As String) As Boolean
      Dim bolChanged As Boolean = False
      Dim objMenuItem As MenuItem
      Dim objDetectedFile As MenuDetectedFile
      Dim objWorkbook As Excel.Workbook
      Dim strFolder As String
      objMenuItem = m_objMenuItems.ItemByName(strMenuItem)
      If objMenuItem IsNot Nothing Then
        objDetectedFile = m_objDetectedFiles.ItemByName(objMenuItem.FileName)
      Else
        objDetectedFile = Nothing
      End If
      If objDetectedFile IsNot Nothing Then
        If objDetectedFile.DetectedWorksheets.Count = 0 Then
          strFolder = AppSpaceFileSystem.GetSystemFolder
          objWorkbook = ExcelApplication.Current.Workbooks.Open(strFolder & objDetectedFile.FileName, False, True)
          If objWorkbook IsNot Nothing Then
            bolChanged = UpdateDetectedWorkbook(objWorkbook, True)
            objWorkbook.Close(False)
          End If
          objWorkbook = Nothing
        End If
      End If
      Return bolChanged
    End Function

    ''' <summary>
    ''' Drops detected files that no longer exist in the system folder and returns True if at least
    ''' one was removed.
    ''' </summary>
    Private Function RemoveDeletedWorkbooks() As Boolean

      On Error Resume Next

      Dim bolChanged As Boolean = False
      Dim objDetectedFile As MenuDetectedFile
      Dim objDetectedFiles As ArrayList
      Dim strFolder As String
      strFolder = AppSpaceFileSystem.GetSystemFolder
      objDetectedFiles = New ArrayList
      For Each objDetectedFile In m_objDetectedFiles
        If Not FileSystemWrapper.FileExists(strFolder & objDetectedFile.FileName) Then
          objDetectedFiles.Add(objDetectedFile)
        End If
      Next
      ' Removal happens in a second pass so the collection is not changed while the first loop is
      ' enumerating it.
      For Each objDetectedFile In objDetectedFiles
        m_objDetectedFiles.Remove(objDetectedFile)
        bolChanged = True
      Next
      Return bolChanged
    End Function

    ''' <summary>
    ''' Brings a detected file up to date from an open workbook: its menu path comes from the
    ''' built-in Keywords property, and its sheet list is rebuilt in workbook order. Returns True on
    ''' any change; when bolPersist is True a change also rebuilds the menu items and rewrites the
    ''' INI at once.
    ''' </summary>
    Public Function UpdateDetectedWorkbook(objWorkbook As Excel.Workbook, bolPersist As Boolean) As Boolean

      On Error Resume Next

      Dim strExtension As String = FileSystemWrapper.GetFileExtension(objWorkbook.FullName)
      Dim strMenuItem As String
      Dim bolChanged As Boolean
      Dim objDetectedFile As MenuDetectedFile
      Dim dicWorksheet As Dictionary(Of String, MenuDetectedWorksheet)
      Dim objWorksheet As Excel.Worksheet
      Dim objDetectedWorksheet As MenuDetectedWorksheet
      Dim strOriginalWorksheetName As String
      Dim strWorksheetName As String

      ' Add-in workbooks with the xla or xlam extension are ignored and return False.
      If String.Compare(strExtension, "xla", True) <> 0 AndAlso String.Compare(strExtension, "xlam", True) <> 0 Then
        objDetectedFile = m_objDetectedFiles.ItemByName(objWorkbook.Name)

        If objDetectedFile Is Nothing Then
          objDetectedFile = New MenuDetectedFile
          objDetectedFile.FileName = objWorkbook.Name
          bolChanged = True
        End If

        ' The Keywords property plays the same part as the shell Tags column does for closed
        ' files.
        strMenuItem = ExcelApplication.GetBuiltinDocumentProperty(objWorkbook, "Keywords")
        If objDetectedFile.FileName.StartsWith(FILE_NAME_PREFIX_MELBETIA, StringComparison.CurrentCultureIgnoreCase) Then
          strMenuItem = MENU_ITEM_TAG_HIDE
        End If
        If objDetectedFile.MenuItem <> strMenuItem Then
          bolChanged = True
        End If
        objDetectedFile.MenuItem = strMenuItem
        objDetectedFile.Visible = (String.Compare(objDetectedFile.MenuItem, MENU_ITEM_TAG_HIDE, True) <> 0)

        ' Existing sheet entries are keyed by lower-case name so they are reused when a sheet name
        ' differs only in case; sheets that are no longer in the workbook are dropped because the
        ' list is cleared and refilled.
        dicWorksheet = New Dictionary(Of String, MenuDetectedWorksheet)
        For Each objDetectedWorksheet In objDetectedFile.DetectedWorksheets
          strOriginalWorksheetName = objDetectedWorksheet.WorksheetName.ToLower
          dicWorksheet.Add(strOriginalWorksheetName, objDetectedWorksheet)
        Next
        objDetectedFile.DetectedWorksheets.Clear()

        For Each objWorksheet In objWorkbook.Worksheets
          strWorksheetName = objWorksheet.Name.ToLower
          If dicWorksheet.ContainsKey(strWorksheetName) Then
            objDetectedWorksheet = dicWorksheet(strWorksheetName)
          Else
            objDetectedWorksheet = New MenuDetectedWorksheet
            bolChanged = True
          End If
          ' VB Or does not short-circuit, so UpdateDetectedWorksheet runs for every sheet even
          ' after a change has already been found.
          bolChanged = bolChanged Or UpdateDetectedWorksheet(objWorkbook, objWorksheet, objDetectedWorksheet)
          objDetectedFile.DetectedWorksheets.Add(objDetectedWorksheet)
          objDetectedWorksheet = Nothing
        Next
        objDetectedFile = Nothing

      End If

      If bolChanged And bolPersist Then
        CreateMenuItems()
        WriteIniFile()
      End If

      Return bolChanged

    End Function

    ''' <summary>
    ''' Copies name, index and visibility from the Excel sheet into the detected entry and returns
    ''' True if any of the three differed.
    ''' </summary>
    Private Function UpdateDetectedWorksheet(objWorkbook As Excel.Workbook, objWorksheet As Excel.Worksheet, objDetectedWorksheet As MenuDetectedWorksheet) As Boolean
      Dim bolChanged As Boolean
      If objDetectedWorksheet.WorksheetName <> objWorksheet.Name Then
        objDetectedWorksheet.WorksheetName = objWorksheet.Name
        bolChanged = True
      End If
      If objDetectedWorksheet.WorksheetIndex <> objWorksheet.Index Then
        objDetectedWorksheet.WorksheetIndex = objWorksheet.Index
        bolChanged = True
      End If
      ' Only xlSheetVisible counts as visible, so both hidden and very hidden sheets are stored as
      ' hidden.
      If objDetectedWorksheet.Visible <> (objWorksheet.Visible = Excel.XlSheetVisibility.xlSheetVisible) Then
        objDetectedWorksheet.Visible = (objWorksheet.Visible = Excel.XlSheetVisibility.xlSheetVisible)
        bolChanged = True
      End If
      Return bolChanged
    End Function

    ''' <summary>
    ''' Rebuilds the whole menu tree from the detected files. Each visible file either places its
    ''' sheets under one or more tagged menu paths, or, with no tag, under a top-level node named
    ''' after the file. Nodes on a path are shared between files, so several workbooks can add
    ''' sheets under the same node.
    ''' </summary>
    Private Sub CreateMenuItems()

      Dim objDetectedFile As MenuDetectedFile
      Dim objDetectedWorksheets As MenuDetectedWorksheets
      Dim objDetectedWorksheet As MenuDetectedWorksheet
      Dim arrParent As ArrayList
      Dim objParentMenuItem As MenuItem
      Dim objMenuItem As MenuItem
      Dim strMenuPath As String
      Dim strMenuItem As String
      Dim arrMenuPath As String()
      Dim intPath As Integer
      Dim arrMenuItem As String()
      Dim strItem As String

      m_objMenuItems.Clear()

      For Each objDetectedFile In m_objDetectedFiles
        If objDetectedFile.Visible Then
          arrParent = New ArrayList
          If objDetectedFile.MenuItem.Length > 0 Then
            If String.Compare(objDetectedFile.MenuItem, MENU_ITEM_TAG_HIDE, True) <> 0 Then
              ' For MenuItem "Reports\Sales;Admin" the paths are "Reports\Sales" and "Admin"; the
              ' first creates "\Reports\" at level 1 and "\Reports\Sales\" at level 2 with parent
              ' "\Reports\", and the second creates "\Admin\" at level 1.
              arrMenuPath = ValidationWrapper.SafeSplit(objDetectedFile.MenuItem, MENU_ITEM_PATHS_DIVIDER)
              For intPath = 0 To arrMenuPath.Length - 1
                strMenuPath = arrMenuPath(intPath)
                objParentMenuItem = Nothing
                arrMenuItem = ValidationWrapper.SafeSplit(strMenuPath.Trim, MENU_ITEM_PATH_SEPERATOR)
                ' The full name builds up one segment at a time, so each prefix is looked up and
                ' an existing node is reused rather than duplicated.
                strMenuItem = MENU_ITEM_PATH_ROOT
                For Each strItem In arrMenuItem
                  strMenuItem &= strItem & MENU_ITEM_PATH_SEPERATOR
                  objMenuItem = m_objMenuItems.ItemByName(strMenuItem)
                  If objMenuItem Is Nothing Then
                    objMenuItem = New MenuItem
                    objMenuItem.DisplayName = strItem
                    objMenuItem.MenuItemFullName = strMenuItem
                    If objParentMenuItem IsNot Nothing Then
                      objMenuItem.ParentMenuItemFullName = objParentMenuItem.MenuItemFullName
                      objMenuItem.Level = objParentMenuItem.Level + 1
                    Else
                      objMenuItem.ParentMenuItemFullName = MENU_ITEM_PATH_ROOT
                      objMenuItem.Level = 1
                    End If
                    m_objMenuItems.AddMenuItem(objMenuItem)
                  End If
                  objParentMenuItem = objMenuItem
                  objMenuItem = Nothing
                Next
                ' Only the last node of each path receives the sheets; the nodes above it stay as
                ' folders.
                If objParentMenuItem IsNot Nothing Then
                  arrParent.Add(objParentMenuItem)
                End If
                objParentMenuItem = Nothing
              Next
            End If
          Else
            ' Untagged file: the node's full name keeps the extension, e.g. "Budget.xlsx" gives
            ' "\Budget.xlsx\", while its display name drops it to "Budget".
            objParentMenuItem = m_objMenuItems.ItemByName(objDetectedFile.FileName)
            If objParentMenuItem Is Nothing Then
              objParentMenuItem = New MenuItem
              objParentMenuItem.DisplayName = FileSystemWrapper.GetFileNoExtension(objDetectedFile.FileName)
              objParentMenuItem.ParentMenuItemFullName = MENU_ITEM_PATH_ROOT
              objParentMenuItem.MenuItemFullName = (objParentMenuItem.ParentMenuItemFullName & objDetectedFile.FileName & MENU_ITEM_PATH_SEPERATOR)
              objParentMenuItem.Level = 1
              objParentMenuItem.FileName = objDetectedFile.FileName
              m_objMenuItems.AddMenuItem(objParentMenuItem)
            End If
            If objParentMenuItem IsNot Nothing Then
              arrParent.Add(objParentMenuItem)
            End If
            objParentMenuItem = Nothing
          End If
          ' A tag made only of empty parts leaves arrParent empty, and then the file adds no
          ' sheets.
          If arrParent.Count > 0 Then
            objDetectedWorksheets = objDetectedFile.DetectedWorksheets
            For Each objDetectedWorksheet In objDetectedWorksheets
              ' Hidden sheets and the sheet named Menu are skipped.
              If objDetectedWorksheet.Visible And String.Compare(objDetectedWorksheet.WorksheetName, SHEET_NAME_MENU, True) <> 0 Then
                For Each objParentMenuItem In arrParent
                  objMenuItem = New MenuItem
                  objMenuItem.ParentMenuItemFullName = objParentMenuItem.MenuItemFullName
                  ' ChildCount belongs to the parent node and is shared by every file using it, so
                  ' numbering continues across files; the third sheet under "\Reports\Sales\"
                  ' named Data becomes "\Reports\Sales\0003 Data" at level 3.
                  objParentMenuItem.ChildCount += 1
                  objMenuItem.MenuItemFullName = objParentMenuItem.MenuItemFullName & objParentMenuItem.ChildCount.ToString("0000") & " " & objDetectedWorksheet.WorksheetName
                  objMenuItem.FileName = objDetectedFile.FileName
                  objMenuItem.DisplayName = objDetectedWorksheet.WorksheetName
                  objMenuItem.WorksheetName = objDetectedWorksheet.WorksheetName
                  objMenuItem.Level = objParentMenuItem.Level + 1
                  m_objMenuItems.AddMenuItem(objMenuItem)
                  objMenuItem = Nothing
                Next
              End If
            Next
          End If
          arrParent = Nothing
        End If
        objParentMenuItem = Nothing
      Next

    End Sub

    ''' <summary>
    ''' Returns False instead of raising when the folder or file cannot be handled; Reset ignores
    ''' the result.
    ''' </summary>
    Private Function DeleteIniFile() As Boolean
      Dim strIniFile As String
      Try
        AppSpaceFileSystem.GetSystemFolder() 'ensure AppSpace is created before proceeding
        strIniFile = Me.GetIniFileName
        If FileSystemWrapper.FileExists(strIniFile) Then
          FileSystemWrapper.DeleteFile(strIniFile)
        End If
        Return True
      Catch objException As Exception
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Loads the detected files from the INI, reading File1, File2 and so on until a section has no
    ''' FileName. A listed file that is no longer on disk is skipped without ending the loop, and
    ''' any error ends the read with False, keeping the files already added.
    ''' </summary>
    Private Function ReadIniFile() As Boolean
      Dim strFolder As String
      Dim strIniFile As String
      Dim intFile As Integer
      Dim strSection As String
      Dim strFileName As String
      Dim objDetectedFile As MenuDetectedFile
      Dim objDetectedWorksheet As MenuDetectedWorksheet
      Dim intPart As Short
      Dim strSheet As String
      Dim bolVisible As Boolean
      Try
        strFolder = AppSpaceFileSystem.GetSystemFolder()
        strIniFile = Me.GetIniFileName
        If FileSystemWrapper.FileExists(strIniFile) Then
          intFile = 1
          Do
            strSection = MENU_INI_SECTION_FILE & intFile
            strFileName = IniFileWrapper.GetValue(strIniFile, strSection, MENU_INI_VALUE_FILENAME, "")
            If strFileName.Length > 0 Then
              If FileSystemWrapper.FileExists(strFolder & strFileName) Then
                objDetectedFile = New MenuDetectedFile
                objDetectedFile.FileName = strFileName
                objDetectedFile.MenuItem = IniFileWrapper.GetValue(strIniFile, strSection, MENU_INI_VALUE_MENU_ITEM, "")
                objDetectedFile.Visible = (String.Compare(objDetectedFile.MenuItem, MENU_ITEM_TAG_HIDE, True) <> 0)
                intPart = 1
                ' Sheets are read from Sheet1 upwards until the first empty key, so sheet numbers
                ' have to be consecutive.
                Do
                  strSheet = IniFileWrapper.GetValue(strIniFile, strSection, MENU_INI_VALUE_WORKSHEET & intPart, "")
                  If strSheet.Length > 0 Then
                    ' A name in square brackets marks a hidden sheet, matching how WriteIniFile
                    ' stores it.
                    If strSheet.StartsWith("[") AndAlso strSheet.EndsWith("]") Then
                      strSheet = strSheet.Substring(1, strSheet.Length - 2)
                      bolVisible = False
                    Else
                      bolVisible = True
                    End If
                    objDetectedWorksheet = New MenuDetectedWorksheet
                    objDetectedWorksheet.WorksheetName = strSheet
                    objDetectedWorksheet.WorksheetIndex = intPart
                    objDetectedWorksheet.Visible = bolVisible
                    objDetectedFile.DetectedWorksheets.Add(objDetectedWorksheet)
                    objDetectedWorksheet = Nothing
                  End If
                  intPart += 1
                Loop Until strSheet.Length = 0
                ' Files are added in section order, which is the order WriteIniFile wrote them.
                m_objDetectedFiles.Add(objDetectedFile)
                objDetectedFile = Nothing
              End If
            End If
            intFile += 1
          Loop Until strFileName.Length = 0
        End If
        Return True
      Catch objException As Exception
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Writes every detected file as a numbered section with its sheets numbered by position, so
    ''' the result can be read back by ReadIniFile without gaps.
    ''' </summary>
    Private Function WriteIniFile() As Boolean
      Dim strIniFile As String 'Menu.ini filename
      Dim intFile As Integer 'index running from 0 to file count - 1
      Dim objDetectedFile As MenuDetectedFile 'current file
      Dim intWorksheet As Integer 'index running from 0 to worksheet count - 1
      Dim objDetectedWorksheets As MenuDetectedWorksheets
      Dim objDetectedWorksheet As MenuDetectedWorksheet
      Dim strSection As String 'File(n) section name within INI file
      Try
        strIniFile = Me.GetIniFileName
        ' Deleting first removes sections left from a longer earlier list, which ReadIniFile would
        ' otherwise load again as files.
        FileSystemWrapper.DeleteFile(strIniFile)
        For intFile = 0 To m_objDetectedFiles.Count - 1
          objDetectedFile = m_objDetectedFiles.ItemByIndex(intFile)
          objDetectedWorksheets = objDetectedFile.DetectedWorksheets
          ' Section numbers start at 1, so the file at index 0 goes to section File1.
          strSection = MENU_INI_SECTION_FILE & intFile + 1
          IniFileWrapper.SetValue(strIniFile, strSection, MENU_INI_VALUE_FILENAME, objDetectedFile.FileName)
          IniFileWrapper.SetValue(strIniFile, strSection, MENU_INI_VALUE_MENU_ITEM, objDetectedFile.MenuItem)
          For intWorksheet = 0 To objDetectedWorksheets.Count - 1
            objDetectedWorksheet = objDetectedWorksheets.ItemByIndex(intWorksheet)
            If objDetectedWorksheet.Visible Then
              IniFileWrapper.SetValue(strIniFile, strSection, MENU_INI_VALUE_WORKSHEET & intWorksheet + 1, objDetectedWorksheet.WorksheetName)
            Else
              IniFileWrapper.SetValue(strIniFile, strSection, MENU_INI_VALUE_WORKSHEET & intWorksheet + 1, "[" & objDetectedWorksheet.WorksheetName & "]")
            End If
            objDetectedWorksheet = Nothing
          Next
          objDetectedFile = Nothing
        Next
        Return True
      Catch objException As Exception
        Return False
      End Try
    End Function

    ''' <summary>
    ''' Relies on GetSystemFolder returning the folder with a trailing separator, as do the other
    ''' paths built by joining it to a file name.
    ''' </summary>
    Private Function GetIniFileName() As String
      Return AppSpaceFileSystem.GetSystemFolder() & MENU_INI_FILENAME
    End Function

#End Region 'Private Function Region

#Region " Private Sub Region "

#End Region 'Private Sub Region

#Region " Protected Property Region "

#End Region 'Protected Property Region

#Region " Protected Function Region "

#End Region 'Protected Function Region

#Region " Protected Sub Region "

#End Region 'Protected Sub Region

#Region " Friend Property Region "

#End Region 'Friend Property Region

#Region " Friend Function Region "

#End Region 'Friend Function Region

#Region " Friend Sub Region "

#End Region 'Friend Sub Region

#Region " Overrides Property Region "

#End Region 'Overrides Property Region

#Region " Overrides Function Region "

#End Region 'Overrides Function Region

#Region " Overrides Sub Region "

#End Region 'Overrides Sub Region

#Region " Overridable Function Region "

#End Region 'Overridable Function Region

#Region " Overridable Sub Region "

#End Region 'Overridable Sub Region

#Region " Control Event Handler Region "

#End Region 'Control Event Handler Region

#Region " Event Handler Region "

#End Region 'Event Handler Region

#Region " Event Region "

#End Region 'Event Region

End Class

''' <summary>
''' Wraps a late-bound Shell.Application COM object so the Comments and Tags detail columns of files
''' in one folder can be read. CacheColumns must be called first to bind the folder and find the
''' column positions; Dispose releases both COM objects.
''' </summary>
Public Class ShellWrapper
    Implements IDisposable

#Region "IDisposable Support"

  Private disposedValue As Boolean ' To detect redundant calls

  ' IDisposable
  Protected Overridable Sub Dispose(disposing As Boolean)
    ' disposedValue ensures each COM object is released once even when Dispose is called again.
    If Not Me.disposedValue Then
      If Not Me.m_objShellApplication Is Nothing Then
        Marshal.ReleaseComObject(m_objShellApplication)
        Me.m_objShellApplication = Nothing
      End If

      If Not Me.m_objShellFolder Is Nothing Then
        Marshal.ReleaseComObject(m_objShellFolder)
        Me.m_objShellFolder = Nothing
      End If
    End If
    Me.disposedValue = True
  End Sub

#Region " IDisposable Support "

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
    Dispose(True)
    ' No finalizer is declared here, so this only matters for a subclass that adds one.
    GC.SuppressFinalize(Me)
  End Sub

#End Region 'IDisposable Support

#End Region 'IDisposable Support

  Private m_objShellApplication As Object
  Private m_objShellFolder As Object
  Private m_intShellColumnComment As Integer = 0
  Private m_intShellColumnTag As Integer = 0

  ''' <summary>
  ''' The shell object is created at once, so building a ShellWrapper already needs a COM call to
  ''' succeed.
  ''' </summary>
  Public Sub New()
    m_objShellApplication = CreateObject("Shell.Application")
  End Sub

  ''' <summary>
  ''' Binds the folder and searches the detail column titles 0 to 50 for "comment" and "tags",
  ''' ignoring case; when several titles match, the last one wins. Errors are swallowed, and a
  ''' column that was not found gets the fixed position below.
  ''' </summary>
  Public Sub CacheColumns(strFolder As String, strFile As String)
    Dim intColumn As Integer
    Dim strColumnName As String
    Try
      ' The last character of the folder path, its trailing separator, is removed before it is
      ' passed to Namespace.
      m_objShellFolder = m_objShellApplication.Namespace(strFolder.Substring(0, strFolder.Length - 1))
      m_objShellFolder.ParseName(strFile)
      For intColumn = 0 To 50
        strColumnName = m_objShellFolder.GetDetailsOf(strFile, intColumn)
        If strColumnName.IndexOf("comment", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
          m_intShellColumnComment = intColumn
        End If
        If strColumnName.IndexOf("tags", StringComparison.CurrentCultureIgnoreCase) >= 0 Then
          m_intShellColumnTag = intColumn
        End If
      Next
    Catch objException As Exception
      'do nothing
    End Try
    'if not found then in an unsupported Shell.Application instance so take guess
    If Me.m_intShellColumnComment = 0 Then Me.m_intShellColumnComment = 24
    If Me.m_intShellColumnTag = 0 Then Me.m_intShellColumnTag = 18
  End Sub

  ''' <summary>
  ''' Returns empty strings when the file cannot be found in the cached folder; the two columns are
  ''' read in separate Try blocks so a failure on one still leaves the other.
  ''' </summary>
  Public Sub ReadColumns(strFileName As String, ByRef strComment As String, ByRef strTag As String)
    Dim objFile As Object
    strComment = ""
    strTag = ""
    Try
      objFile = m_objShellFolder.ParseName(strFileName)
    Catch objException As Exception
      objFile = Nothing
    End Try
    If objFile IsNot Nothing Then
      Try
        strComment = m_objShellFolder.GetDetailsOf(objFile, Me.m_intShellColumnComment)
      Catch objException As Exception
        strComment = ""
      End Try
      Try
        strTag = m_objShellFolder.GetDetailsOf(objFile, Me.m_intShellColumnTag)
      Catch objException As Exception
        strTag = ""
      End Try
    End If
  End Sub

End Class
