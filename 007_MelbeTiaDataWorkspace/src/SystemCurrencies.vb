' Keeps an in-memory set of currencies loaded from the SYSTEM_Currencies table of the workspace
' database, indexed three ways: by lower-cased name in a sorted list, which also sets index and
' enumeration order, by lower-cased code, and by positive ID. Populate reloads the set, adds a
' "Default" currency when the table is empty, and then makes sure a reporting currency is chosen.
' AddCurrency and RenameCurrency move the reporting flag to the incoming currency by clearing and
' saving the previous holder's flag. RemoveCurrency deletes the database rows first, then drops
' the in-memory entries and picks a new reporting currency. Each database method opens the shared
' connection and closes it afterwards, ignoring errors raised while closing.
Imports MelbeTia.Core

''' <summary>
''' Enumerating this class yields the currencies in lower-cased name order.
''' </summary>
Public Class SystemCurrencies
	Implements IEnumerable

#Region "Private Class Variables"

	'the non-case sensitive currency name is used as the unique key in the m_objCurrenciesByName collection
	Private m_objCurrenciesByName As SafeSortedList(Of String, SystemCurrency)

	'the non-case sensitive currency code is used as the unique key in the m_objCurrenciesByCode collection
	Private m_objCurrenciesByCode As SafeDictionary(Of String, SystemCurrency)

	'the nonzero ID unique key in the m_objCurrenciesByID collection
	Private m_objCurrenciesByID As SafeDictionary(Of Integer, SystemCurrency)

	'the currency (held in both of the above collections) which is the reporting currency
	Private m_objReportingCurrency As SystemCurrency

#End Region

#Region "Constructor / Destructor"

	''' <summary>
	''' Starts with three empty collections and no reporting currency; nothing is read until
	''' Populate is called.
	''' </summary>
	Public Sub New()
		Clear()
	End Sub

#End Region

#Region "Properties"

	''' <summary>
	''' Only currencies added with an ID above zero are held by ID, so a currency built by the
	''' Create functions (ID -1) is not found here until it has been saved and added.
	''' </summary>
	Default Public ReadOnly Property ItemByID(ByVal intID As Integer) As SystemCurrency
		Get
			Return m_objCurrenciesByID.SafeItem(intID)
		End Get
	End Property

	Public ReadOnly Property ItemByName(ByVal strName As String) As SystemCurrency
		Get
			' Keys are stored lower-cased by AddCurrency, so lower-casing the argument makes the
			' lookup case-insensitive; a Nothing argument throws here.
			strName = strName.ToLower
			Return m_objCurrenciesByName.SafeItem(strName)
		End Get
	End Property

	Public ReadOnly Property ItemByCode(ByVal strCode As String) As SystemCurrency
		Get
			strCode = strCode.ToLower
			Return m_objCurrenciesByCode.SafeItem(strCode)
		End Get
	End Property

	Public ReadOnly Property ItemByIndex(ByVal intIndex As Integer) As SystemCurrency
		Get
			Try
				' The index follows the sorted name list, so index 0 is the alphabetically first
				' name; an out-of-range index falls through and returns Nothing.
				If intIndex >= 0 And intIndex < m_objCurrenciesByName.Count Then
					Return m_objCurrenciesByName.Values(intIndex)
				End If
			Catch ex As Exception
				'ignore
			End Try
		End Get
	End Property

	''' <summary>
	''' Counted from the name list, because a currency with an empty code is missing from the code
	''' dictionary and one with an ID of 0 or less is missing from the ID dictionary.
	''' </summary>
	Public ReadOnly Property Count() As Integer
		Get
			Return m_objCurrenciesByName.Count
		End Get
	End Property

	''' <summary>
	''' Nothing after Clear, and whenever no currency is held.
	''' </summary>
	Public ReadOnly Property ReportingCurrency() As SystemCurrency
		Get
			Return m_objReportingCurrency
		End Get
	End Property

	Public ReadOnly Property ExistsByName(ByVal strName As String) As Boolean
		Get
			strName = strName.ToLower
			Return m_objCurrenciesByName.ContainsKey(strName)
		End Get
	End Property

	Public ReadOnly Property ExistsByCode(ByVal strCode As String) As Boolean
		Get
			strCode = strCode.ToLower
			Return m_objCurrenciesByCode.ContainsKey(strCode)
		End Get
	End Property

#End Region

#Region "Methods"

	''' <summary>
	''' Replaces the collections rather than emptying them; the database is not touched.
	''' </summary>
	Public Sub Clear()
		m_objCurrenciesByName = New SafeSortedList(Of String, SystemCurrency)
		m_objCurrenciesByCode = New SafeDictionary(Of String, SystemCurrency)
		m_objCurrenciesByID = New SafeDictionary(Of Integer, SystemCurrency)
		m_objReportingCurrency = Nothing
	End Sub

	''' <summary>
	''' The order matters: the default currency is added only when the load leaves the list empty,
	''' and the reporting currency is chosen afterwards so that this default can take the role. For
	''' an empty table, "Default" is saved to get its ID, added, then picked as index 0, flagged and
	''' saved again. If the read fails, the method returns early with whatever the failed read left
	''' and with no reporting currency chosen.
	''' </summary>
	Public Sub Populate(Optional ByVal objEvents As Core.ScrollingProgressEvents = Nothing)

		'clear and refill from existing database
		If Not PopulateFromDatabase(objEvents) Then Exit Sub

		'if the currency collection is empty, populate with the default currency
		PopulateDefaultCurrency()

		'set a reporting currency if it has not been set
		SetNewReportingCurrency()

	End Sub

	''' <summary>
	''' Announces the step once, then appends a success mark per row; on failure it appends a
	''' failure mark and the indented exception text. Clear runs inside the Try, so a failed read
	''' leaves a partial list.
	''' </summary>
	Private Function PopulateFromDatabase(Optional ByVal objEvents As Core.ScrollingProgressEvents = Nothing) As Boolean

		Dim objDatabase As WorkspaceDatabase = Nothing
		Dim objRecordset As ADODB.Recordset = Nothing
		Dim strSQL As String
		Dim objCurrency As SystemCurrency

		Try

			If Not objEvents Is Nothing Then objEvents.AddProgressTextEvent.FireEvent("Retrieving currencies ... ")

			Clear()

			objDatabase = WorkspaceDatabase.Singleton
			objDatabase.OpenConnection()

			strSQL = " SELECT *  FROM SYSTEM_Currencies  ORDER BY SYSTEM_Currencies.CurrencyName"
			objRecordset = objDatabase.OpenReadOnlyRecordset(strSQL)

			' Each row goes through AddCurrency, so if two rows are flagged as reporting, the
			' later one in name order wins and the earlier one's flag is cleared and saved at
			' once, while this read recordset is still open.
			Do While Not objRecordset.EOF

				objCurrency = New SystemCurrency
				objCurrency.CurrencyID = ValidationWrapper.SafeInt32(objRecordset.Fields("CurrencyID").Value, 0)
				objCurrency.CurrencyName = ValidationWrapper.SafeString(objRecordset.Fields("CurrencyName").Value, "")
				objCurrency.CurrencyCode = ValidationWrapper.SafeString(objRecordset.Fields("CurrencyCode").Value, "")
				objCurrency.CurrencySymbol = ValidationWrapper.SafeString(objRecordset.Fields("CurrencySymbol").Value, "")
				objCurrency.IsReportingCurrency = ValidationWrapper.SafeBoolean(objRecordset.Fields("IsReportingCurrency").Value, False)
				AddCurrency(objCurrency)

				objRecordset.MoveNext()

				If Not objEvents Is Nothing Then objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(True)

			Loop

			PopulateFromDatabase = True

		Catch ex As Exception

			If Not objEvents Is Nothing Then objEvents.AppendProgressTextSuccessOrFailureEvent.FireEvent(False)
			If Not objEvents Is Nothing Then objEvents.IndentProgressTextEvent.FireEvent()
			If Not objEvents Is Nothing Then objEvents.AddProgressTextEvent.FireEvent(ex.ToString)
			If Not objEvents Is Nothing Then objEvents.DisindentProgressTextEvent.FireEvent()

			PopulateFromDatabase = False

		End Try

		' The cleanup sits outside the main Try, so it runs after success and failure alike, and
		' close errors cannot change the returned result.
		Try
			If Not objRecordset Is Nothing Then
				objRecordset.Close()
				objRecordset = Nothing
			End If
		Catch ex As Exception
			'continue regardless
		End Try

		Try
			If Not objDatabase Is Nothing Then
				objDatabase.CloseConnection()
				objDatabase = Nothing
			End If
		Catch ex As Exception
			'continue regardless
		End Try

	End Function

	''' <summary>
	''' SaveCurrency runs before AddCurrency so that the currency carries its database ID when added
	''' and lands in the ID dictionary; if the save fails, the ID stays -1 and the currency is held
	''' only by name.
	''' </summary>
	Private Sub PopulateDefaultCurrency()
		Dim objCurrency As SystemCurrency
		If Count = 0 Then
			objCurrency = CreateDefaultCurrency()
			SaveCurrency(objCurrency)
			AddCurrency(objCurrency)
			objCurrency = Nothing
		End If
	End Sub

	''' <summary>
	''' The old keys are needed to find the existing entries. The comparison is case-insensitive, so
	''' a change of case only leaves the lower-cased key as it was. An empty old code means the
	''' currency was never in the code dictionary, because AddCurrency skips empty codes, so it is
	''' added there instead of re-keyed. The currency itself is not saved here.
	''' </summary>
	Public Sub RenameCurrency(ByVal objCurrency As SystemCurrency, _
								ByVal strOldName As String, _
									ByVal strNewName As String, _
										ByVal strOldCode As String, _
											ByVal strNewCode As String)

		If String.Compare(strNewName, strOldName, True) <> 0 Then
			m_objCurrenciesByName.ReplaceKey(strOldName.ToLower, strNewName.ToLower)
		End If

		If String.Compare(strNewCode, strOldCode, True) <> 0 Then
			If String.IsNullOrEmpty(strOldCode) Then
				m_objCurrenciesByCode.SafeAdd(strNewCode.ToLower, objCurrency)
			Else
				m_objCurrenciesByCode.ReplaceKey(strOldCode.ToLower, strNewCode.ToLower)
			End If
		End If

		' Matches AddCurrency: the previous reporting currency, compared by ID, loses its flag and
		' is saved, so only one flag is moved by this path.
		If objCurrency.IsReportingCurrency Then
			If Not m_objReportingCurrency Is Nothing Then
				If m_objReportingCurrency.CurrencyID <> objCurrency.CurrencyID Then
					m_objReportingCurrency.IsReportingCurrency = False
					SaveCurrency(m_objReportingCurrency)
				End If
			End If
			m_objReportingCurrency = objCurrency
		End If

	End Sub

	''' <summary>
	''' Every currency is keyed by name; it is keyed by ID only when the ID is positive, and by code
	''' only when the code is non-empty.
	''' </summary>
	Public Sub AddCurrency(ByVal objCurrency As SystemCurrency)
		If objCurrency.CurrencyID > 0 Then
			m_objCurrenciesByID.SafeAdd(objCurrency.CurrencyID, objCurrency)
		End If
		m_objCurrenciesByName.SafeAdd(objCurrency.CurrencyName.ToLower, objCurrency)
		If objCurrency.CurrencyCode.Length > 0 Then
			m_objCurrenciesByCode.SafeAdd(objCurrency.CurrencyCode.ToLower, objCurrency)
		End If

		If objCurrency.IsReportingCurrency Then
			If Not m_objReportingCurrency Is Nothing Then
				If m_objReportingCurrency.CurrencyID <> objCurrency.CurrencyID Then
					m_objReportingCurrency.IsReportingCurrency = False
					SaveCurrency(m_objReportingCurrency)
				End If
			End If
			m_objReportingCurrency = objCurrency
		End If
	End Sub

	''' <summary>
	''' RemoveFromDatabase swallows its errors, so the collections are updated even when the
	''' database delete failed.
	''' </summary>
	Public Sub RemoveCurrency(ByVal objCurrency As SystemCurrency)
		RemoveFromDatabase(objCurrency)
		RemoveFromCollections(objCurrency)
	End Sub

	Private Sub RemoveFromDatabase(ByVal objCurrency As SystemCurrency)

		Dim objDatabase As WorkspaceDatabase = Nothing
		Dim strSQL As String
		Dim lngRecordsAffected As Long

		Try

			objDatabase = WorkspaceDatabase.Singleton
			objDatabase.OpenConnection()

			' Companies using this currency get a NULL CurrencyID before the currency row is
			' deleted.
			strSQL = " UPDATE SYSTEM_Companies " & _
					" SET CurrencyID = NULL " & _
					" WHERE (CurrencyID = " & objCurrency.CurrencyID & ") "
			objDatabase.RunStatement(strSQL, 0, lngRecordsAffected)

			' Removing the reporting currency deletes every exchange-rate row; removing any other
			' currency deletes only the rows with its ID.
			If objCurrency.IsReportingCurrency Then
				strSQL = " DELETE *  FROM SYSTEM_ExchangeRates "
				objDatabase.RunStatement(strSQL, 0, lngRecordsAffected)
			Else
				strSQL = " DELETE *  FROM SYSTEM_ExchangeRates " & _
						" WHERE (CurrencyID = " & objCurrency.CurrencyID & ") "
				objDatabase.RunStatement(strSQL, 0, lngRecordsAffected)
			End If

			strSQL = " DELETE *  FROM SYSTEM_Currencies " & _
					" WHERE (CurrencyID = " & objCurrency.CurrencyID & ") "
			objDatabase.RunStatement(strSQL, 0, lngRecordsAffected)

		Catch ex As Exception
			'ignore
		End Try

		Try
			If Not objDatabase Is Nothing Then
				objDatabase.CloseConnection()
				objDatabase = Nothing
			End If
		Catch ex As Exception
			'continue regardless
		End Try

	End Sub

	''' <summary>
	''' When the removed currency was the reporting one, SetNewReportingCurrency promotes the first
	''' remaining name. For example, removing reporting "Euro" from Euro, Pound and Yen makes
	''' "Pound" the reporting currency and saves it.
	''' </summary>
	Private Sub RemoveFromCollections(ByVal objCurrency As SystemCurrency)
		m_objCurrenciesByID.SafeRemove(objCurrency.CurrencyID)
		m_objCurrenciesByName.SafeRemove(objCurrency.CurrencyName.ToLower)
		m_objCurrenciesByCode.SafeRemove(objCurrency.CurrencyCode.ToLower)
		If objCurrency.IsReportingCurrency Then
			m_objReportingCurrency = Nothing
		End If
		SetNewReportingCurrency()
	End Sub

	''' <summary>
	''' Selects the row with this ID; when none matches, as for ID -1, a new row is inserted without
	''' writing CurrencyID, so the database assigns it. Returns False on any error.
	''' </summary>
	Public Function SaveCurrency(ByVal objCurrency As SystemCurrency) As Boolean

		Dim objDatabase As WorkspaceDatabase = Nothing
		Dim objRecordset As ADODB.Recordset = Nothing
		Dim strSQL As String

		Try

			objDatabase = WorkspaceDatabase.Singleton
			objDatabase.OpenConnection()

			strSQL = " SELECT *  FROM SYSTEM_Currencies " & _
					 " WHERE CurrencyID = " & objCurrency.CurrencyID & " "
			objRecordset = objDatabase.OpenWriteRecordset(strSQL)

			If objRecordset.EOF() Then
				objRecordset.AddNew()
			End If

			objRecordset.Fields("CurrencyName").Value = ValidationWrapper.SafeString(objCurrency.CurrencyName, "")
			objRecordset.Fields("CurrencyCode").Value = ValidationWrapper.SafeString(objCurrency.CurrencyCode, "")
			objRecordset.Fields("CurrencySymbol").Value = ValidationWrapper.SafeString(objCurrency.CurrencySymbol, "")
			objRecordset.Fields("IsReportingCurrency").Value = objCurrency.IsReportingCurrency
			objRecordset.Update()

			' Reads the key back so a newly inserted currency takes its database-assigned ID; for
			' an existing row the value is unchanged.
			objCurrency.CurrencyID = ValidationWrapper.SafeInt32(objRecordset.Fields("CurrencyID").Value, 0)

			SaveCurrency = True

		Catch ex As Exception

			SaveCurrency = False

		End Try

		Try
			If Not objRecordset Is Nothing Then
				objRecordset.Close()
				objRecordset = Nothing
			End If
		Catch ex As Exception
			'continue regardless
		End Try

		Try
			If Not objDatabase Is Nothing Then
				objDatabase.CloseConnection()
				objDatabase = Nothing
			End If
		Catch ex As Exception
			'continue regardless
		End Try

	End Function

	''' <summary>
	''' Each Create function returns an unsaved currency with ID -1 that is not yet in the
	''' collections; that ID keeps it out of the ID dictionary and makes SaveCurrency insert it.
	''' </summary>
	Public Shared Function CreateLocalCurrency() As SystemCurrency
		Dim objCurrency As SystemCurrency
		objCurrency = New SystemCurrency
		objCurrency.CurrencyID = -1
		objCurrency.CurrencyName = "Local Currency"
		objCurrency.CurrencyCode = ""
		objCurrency.CurrencySymbol = ""
		Return objCurrency
	End Function

	Public Shared Function CreateAustralianCurrency() As SystemCurrency
		Dim objCurrency As SystemCurrency
		objCurrency = New SystemCurrency
		objCurrency.CurrencyID = -1
		objCurrency.CurrencyName = "Australian Dollar"
		objCurrency.CurrencyCode = "AUD"
		objCurrency.CurrencySymbol = "$"
		Return objCurrency
	End Function

	''' <summary>
	''' Used by PopulateDefaultCurrency when the table is empty; with no code, it is keyed only by
	''' name, and by ID once saved.
	''' </summary>
	Public Shared Function CreateDefaultCurrency() As SystemCurrency
		Dim objCurrency As SystemCurrency
		objCurrency = New SystemCurrency
		objCurrency.CurrencyID = -1
		objCurrency.CurrencyName = "Default"
		objCurrency.CurrencyCode = ""
		objCurrency.CurrencySymbol = ""
		Return objCurrency
	End Function

	Public Shared Function CreateNewCurrency() As SystemCurrency
		Dim objCurrency As SystemCurrency
		objCurrency = New SystemCurrency
		objCurrency.CurrencyID = -1
		objCurrency.CurrencyName = "New Currency"
		objCurrency.CurrencyCode = ""
		objCurrency.CurrencySymbol = "$"
		Return objCurrency
	End Function

	''' <summary>
	''' First drops the held reference if its flag was cleared elsewhere, then, if none remains,
	''' flags and saves the alphabetically first currency; with an empty list it stays Nothing.
	''' </summary>
	Private Sub SetNewReportingCurrency()
		If Not m_objReportingCurrency Is Nothing AndAlso Not m_objReportingCurrency.IsReportingCurrency Then
			m_objReportingCurrency = Nothing
		End If
		If m_objReportingCurrency Is Nothing Then
			m_objReportingCurrency = ItemByIndex(0)
			If Not m_objReportingCurrency Is Nothing Then
				m_objReportingCurrency.IsReportingCurrency = True
				SaveCurrency(m_objReportingCurrency)
			End If
		End If
	End Sub

	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		Return m_objCurrenciesByName.Values.GetEnumerator
	End Function

#End Region

End Class
