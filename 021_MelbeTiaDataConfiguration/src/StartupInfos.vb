' Holds named startup settings, keyed by StartupInfoSystemTypeEnum, and loads and saves their text
' values in the SYSTEM_StartupInfos table through the SoftwareDatabase singleton. Clear rebuilds
' the list with a single LastStartupDate entry, which is the only option ever created.
' PopulateLastStartupDate opens a connection and then calls PopulateSingle, which opens and closes
' its own connection. UpdateLastStartupDate goes through UpdateSingle, which sets the cached value
' and then inserts or edits the row. Each database method returns a Boolean and reports errors
' through its ByRef strErrors text, and the LastStartupDate property converts the cached text back
' to a Date.
Imports MelbeTia.Core

''' <summary>
''' Application options collection class.
''' </summary>
Public Class StartupInfos

  ''' <summary>
  ''' Sorted by system type and filled only by CreateOption, so after Clear it holds exactly one
  ''' entry.
  ''' </summary>
  Private m_objItemByID As SafeSortedList(Of StartupInfoSystemTypeEnum, StartupInfo)

  Public Sub New()

    ' Builds the list before any lookup; without this call m_objItemByID would be Nothing and
    ' ItemByID would fail.
    Clear()

  End Sub

  ''' <summary>
  ''' Item by key (index).
  ''' </summary>
  ''' <param name="intOption">Option key (index).</param>
  ''' <value>Option from collection.</value>
  ''' <returns>Option from collection.</returns>
  Default Public ReadOnly Property ItemByID(ByVal intOption As StartupInfoSystemTypeEnum) As StartupInfo
    Get
      ' The Populate, Update and GetOptionValue methods all test this result for Nothing before
      ' using it.
      Return m_objItemByID.SafeItem(intOption)
    End Get
  End Property

  Public Sub Clear()

    ' Replacing the list throws away any loaded value, so LastStartupDate reverts to whatever a
    ' fresh StartupInfo holds until Populate runs again.
    m_objItemByID = New SafeSortedList(Of StartupInfoSystemTypeEnum, StartupInfo)

    CreateOption(StartupInfoSystemTypeEnum.LastStartupDate)

  End Sub

  Public Function PopulateLastStartupDate(ByRef strErrors As String) As Boolean

    Const THIS_PROC As String = "PopulateLastStartupDate"

    Dim objSoftwareDB As SoftwareDatabase = Nothing
    Dim objErrors As ADODB.Errors = Nothing
    Dim objError As ADODB.Error = Nothing

    ' The result starts True and each later step runs only while it is still True, so the first
    ' failure skips the rest.
    PopulateLastStartupDate = True

    Try

      If (strErrors Is Nothing) Then strErrors = ""

      objSoftwareDB = SoftwareDatabase.Singleton()

      ' If OpenConnection returns False, PopulateSingle is skipped and the collected ADO errors
      ' are reported below.
      If (PopulateLastStartupDate) Then PopulateLastStartupDate = objSoftwareDB.OpenConnection(objErrors)

      If (PopulateLastStartupDate) Then PopulateLastStartupDate = PopulateSingle(StartupInfoSystemTypeEnum.LastStartupDate, strErrors)

      ' Every ADO error from OpenConnection is appended as "number: description" on its own line,
      ' and its presence forces False even when the open itself succeeded.
      If (objErrors IsNot Nothing) Then

        For Each objError In objErrors
          If (strErrors.Length > 0) Then strErrors &= Global.System.Environment.NewLine
          strErrors &= objError.Number & ": " & objError.Description
        Next

        PopulateLastStartupDate = False

      End If

    Catch ex As Exception

      ' An exception replaces any error text gathered so far instead of appending to it.
      strErrors = ex.ToString()

      PopulateLastStartupDate = False

    Finally

      ' The connection is closed on every path once the singleton has been obtained, including
      ' after an exception.
      If (objSoftwareDB IsNot Nothing) Then
        objSoftwareDB.CloseConnection()
        objSoftwareDB = Nothing
      End If

    End Try

  End Function

  ''' <summary>
  ''' The Date is turned into text as it is passed to UpdateSingle's String parameter, and
  ''' LastStartupDate later turns that text back through SafeDate.
  ''' </summary>
  Public Function UpdateLastStartupDate(ByVal value As Date, ByRef strErrors As String) As Boolean

    Const THIS_PROC As String = "UpdateLastStartupDate"

    UpdateLastStartupDate = UpdateSingle(StartupInfoSystemTypeEnum.LastStartupDate, value, strErrors)

  End Function

  ''' <summary>
  ''' Reads the row whose StartupInfoID equals the option's system type into the cached StartupInfo.
  ''' If the option is not in the list, the function returns its default of False without touching
  ''' the database.
  ''' </summary>
  Private Function PopulateSingle(ByVal intOption As StartupInfoSystemTypeEnum, ByRef strErrors As String) As Boolean

    Const THIS_PROC As String = "PopulateSingle"

    Dim objSoftwareDB As SoftwareDatabase = Nothing
    Dim objRs As ADODB.Recordset = Nothing
    Dim objErrors As ADODB.Errors = Nothing
    Dim objError As ADODB.Error = Nothing

    Dim objOption As StartupInfo = Nothing

    Dim strSQL As String
    Dim strValue As String

    Try

      If (strErrors Is Nothing) Then strErrors = ""

      objOption = Me.ItemByID(intOption)

      If (objOption IsNot Nothing) Then

        objSoftwareDB = SoftwareDatabase.Singleton()

        PopulateSingle = True

        If (PopulateSingle) Then PopulateSingle = objSoftwareDB.OpenConnection(objErrors)

        If (PopulateSingle) Then

          ' SQLLong formats the option's system type as the numeric key in the WHERE clause.
          strSQL = " SELECT * " & _
                    " FROM SYSTEM_StartupInfos " & _
                    " WHERE SYSTEM_StartupInfos.StartupInfoID = " & MelbeTia.Core.ValidationWrapper.SQLLong(objOption.SystemType)

          objRs = objSoftwareDB.OpenReadOnlyRecordset(strSQL)

          ' When no row matches, the cached value is left as it was, and the result is still True.
          If (Not objRs.EOF) Then

            ' A null Value column is stored as empty text through the "" fallback.
            strValue = ValidationWrapper.SafeString(objRs.Fields("Value").Value, "")

            objOption.Value = strValue

          End If

        End If

        If (objErrors IsNot Nothing) Then

          For Each objError In objErrors
            If (strErrors.Length > 0) Then strErrors &= Global.System.Environment.NewLine
            strErrors &= objError.Number & ": " & objError.Description
          Next

          PopulateSingle = False

        End If

      End If

    Catch ex As Exception

      strErrors = ex.ToString()

      PopulateSingle = False

    Finally

      If (objRs IsNot Nothing) Then objRs.Close()
      objRs = Nothing

      If (objSoftwareDB IsNot Nothing) Then objSoftwareDB.CloseConnection()
      objSoftwareDB = Nothing

    End Try

  End Function

  ''' <summary>
  ''' Writes one option's value: it updates the cached StartupInfo first, then inserts or edits the
  ''' matching SYSTEM_StartupInfos row. An unknown option returns the default False.
  ''' </summary>
  Private Function UpdateSingle(ByVal intOption As StartupInfoSystemTypeEnum, ByVal strValue As String, ByRef strErrors As String) As Boolean

    Const THIS_PROC As String = "UpdateSingle"

    Dim objSoftwareDB As SoftwareDatabase = Nothing
    Dim objRs As ADODB.Recordset = Nothing
    Dim objErrors As ADODB.Errors = Nothing
    Dim objError As ADODB.Error = Nothing

    Dim objOption As StartupInfo = Nothing

    Dim strSQL As String

    Try

      If (strErrors Is Nothing) Then strErrors = ""

      objOption = Me.ItemByID(intOption)

      If (objOption IsNot Nothing) Then

        ' The cached value changes before the database write, so it keeps the new value even when
        ' the write fails.
        objOption.Value = strValue

        objSoftwareDB = SoftwareDatabase.Singleton()

        UpdateSingle = True

        If (UpdateSingle) Then UpdateSingle = objSoftwareDB.OpenConnection(objErrors)

        If (UpdateSingle) Then

          strSQL = " SELECT * " & _
                   " FROM SYSTEM_StartupInfos " & _
                   " WHERE SYSTEM_StartupInfos.StartupInfoID = " & MelbeTia.Core.ValidationWrapper.SQLLong(objOption.SystemType)

          objRs = objSoftwareDB.OpenWriteRecordset(strSQL)

          ' If there is no row yet, a new one is added; otherwise the first matching row is edited
          ' in place, so the table stays at one row per option.
          If (objRs.EOF) Then objRs.AddNew()

          ' The key column is written on both paths so that an added row gets its StartupInfoID.
          objRs.Fields("StartupInfoID").Value = MelbeTia.Core.ValidationWrapper.SafeInt32(objOption.SystemType, 0)
          objRs.Fields("Value").Value = MelbeTia.Core.ValidationWrapper.SafeString(objOption.Value, "")

          objRs.Update()

        End If

        If (objErrors IsNot Nothing) Then

          For Each objError In objErrors
            If (strErrors.Length > 0) Then strErrors &= Global.System.Environment.NewLine
            strErrors &= objError.Number & ": " & objError.Description
          Next

          UpdateSingle = False

        End If

      End If

    Catch ex As Exception

      ' Unlike the populate methods, an exception here is appended after any earlier error text.
      If (strErrors.Length > 0) Then strErrors &= Global.System.Environment.NewLine
      strErrors &= ex.ToString

      UpdateSingle = False

    Finally

      If (objRs IsNot Nothing) Then objRs.Close()
      objRs = Nothing

      If (objSoftwareDB IsNot Nothing) Then objSoftwareDB.CloseConnection()
      objSoftwareDB = Nothing

    End Try

  End Function


  ''' <summary>
  ''' Uses Add rather than SafeAdd, so it is only called on a freshly cleared list.
  ''' </summary>
  Private Sub CreateOption(ByVal intSystemType As StartupInfoSystemTypeEnum)

    Dim objOption As New StartupInfo(intSystemType)

    m_objItemByID.Add(objOption.SystemType, objOption)

  End Sub

#Region " Ease of Use Methods "

  ''' <summary>
  ''' Returns the cached text of an option, or empty text when it is missing. On Error Resume Next
  ''' stops any lookup error from reaching the caller.
  ''' </summary>
  Private Function GetOptionValue(ByVal intSystemType As StartupInfoSystemTypeEnum) As String

    On Error Resume Next

    Dim objOption As StartupInfo = Me.ItemByID(intSystemType)

    If (objOption IsNot Nothing) Then

      GetOptionValue = objOption.Value

    Else

      GetOptionValue = ""

    End If

  End Function

#End Region

#Region " Properties Exposed "

  Public ReadOnly Property LastStartupDate() As Date
    Get
      ' The result is whatever SafeDate yields for the cached text, including the empty text that
      ' is cached before any Populate.
      Return MelbeTia.Core.ValidationWrapper.SafeDate(GetOptionValue(StartupInfoSystemTypeEnum.LastStartupDate))
    End Get
  End Property

#End Region

End Class
