Imports System.Runtime.InteropServices

''' <summary>
''' Holds one late-bound Internet Explorer COM object. The window handle in m_intHandle lets
''' RecoverIEDisconnect find the same window again through the shell.
''' </summary>
Public Class InternetExplorerWrapper
	Implements IDisposable

	Private disposedValue As Boolean

	Private Const IE_CLASS_NAME As String = "InternetExplorer.Application"
	Private Const SUBMIT_PAUSE As Long = 5000
	Private Const TRIES_PAUSE As Long = 500
	Private Const TRIES_THRESHOLD As Long = 120

	''' <summary>
	''' The COM reference is released only on the first call. The disposing flag is not checked, and
	''' the browser is not quit.
	''' </summary>
	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			Release()
		End If
		Me.disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' On the listed error code, every iexplore process is killed and creation starts over. Any
	''' other error is swallowed and leaves Created False.
	''' </summary>
	Public Sub New(bolVisible As Boolean)

startagain:
		On Error GoTo err_handler
		m_objIE = Nothing
		m_bolRecoveredIEDisconnected = False

		If m_objIE Is Nothing Then
			m_objIE = CreateObject(IE_CLASS_NAME)
			m_objIE.Visible = bolVisible
			' RecoverIEDisconnect matches shell windows by this handle.
			m_intHandle = m_objIE.hWnd
		End If
quit_function:
		On Error GoTo 0

		Exit Sub
err_handler:
		Select Case Err.Number
			Case -2147023706
				' IE is closed and Power Point object is unable to communicate with IE object
				' use a shell object to find the IE window instance and restart the application

				m_objIE = Nothing
				m_intHandle = 0

				TerminateInternetExplorerProcess()
				Resume startagain
		End Select

		Resume quit_function
	End Sub

	Public Sub Release()

		If m_objIE IsNot Nothing Then
			Marshal.ReleaseComObject(m_objIE)
			m_objIE = Nothing
		End If
	End Sub

	''' <summary>
	''' Returns True only when a document is obtained and, if strWaitForElementID is given, that
	''' element is found. An empty URL skips navigation but still checks the current page. With the
	''' defaults, the worst case is a 5 s pause, plus 120 × 500 ms = 60 s for the document, plus up
	''' to 60 s more for the element.
	''' </summary>
	Public Function Navigate(strURL As String, Optional strWaitForElementID As String = "", Optional intPauseMS As Long = SUBMIT_PAUSE) As Boolean
		Dim objDocument1 As Object = Nothing
		Dim objElement As Object = Nothing
		Dim intTries As Integer
		Dim bolReturn As Boolean

		On Error GoTo err_handler

		If strURL.Length > 0 Then

			' If we have an IE window navigate it
			If m_objIE IsNot Nothing Then

				m_objIE.Navigate(strURL)
				' Wait until IE has loaded the web page
				If intPauseMS > 0 Then
					Threading.Thread.Sleep(CInt(intPauseMS))
				End If
			End If
		End If

		' The document for the web page can be checked for as soon as the navigate returns where
		' as elements can only be checked for after the document is gettable.

		' Get the page's Document object, this may not be immediately available
		intTries = 0
		Do
			' With no browser object the loop ends at once and the result is False.
			If m_objIE IsNot Nothing Then
				objDocument1 = m_objIE.Document
				' Handle IE being slow to give us the document
				If objDocument1 Is Nothing Then
					Threading.Thread.Sleep(CInt(TRIES_PAUSE))
					intTries = intTries + 1
				End If
			End If
		Loop While (Not m_objIE Is Nothing) And (objDocument1 Is Nothing) And intTries < TRIES_THRESHOLD

		If intTries >= TRIES_THRESHOLD Then
			objDocument1 = Nothing
		End If

		If Not objDocument1 Is Nothing Then
			' Wait until the last element is available before trying to use it
			intTries = 0
			If strWaitForElementID.Length > 0 Then
				Do
					objElement = objDocument1.getElementById(strWaitForElementID)
					' Handle IE being slow to be ready
					If objElement Is Nothing Then
						Threading.Thread.Sleep(CInt(TRIES_PAUSE))
						intTries = intTries + 1
					End If
				Loop While (objElement Is Nothing) And intTries < TRIES_THRESHOLD
			End If
		End If

		' Here intTries counts the element wait, so clearing the document turns an element timeout
		' into False.
		If intTries >= TRIES_THRESHOLD Then
			objDocument1 = Nothing
		End If

quit_function:
		On Error GoTo 0

		' See if we were successful
		If objDocument1 Is Nothing Then
			bolReturn = False
		ElseIf objElement Is Nothing And strWaitForElementID.Length > 0 Then
			bolReturn = False
		Else
			bolReturn = True
		End If

		Return bolReturn

err_handler:
		' The disconnect error is retried once per instance after reattaching, because only the
		' constructor clears the flag. A repeat falls through to Resume Next and skips the failing
		' statement. Error 462 stops waiting and reports from the current state.
		Select Case Err.Number
			Case -2147417848
				If Not m_bolRecoveredIEDisconnected Then
					' IE is shutting down as we make this call but IE is disconnected from
					' the Simplifier component and can't figure out that a call is being made.
					' This gives us an error and just exits.

					RecoverIEDisconnect()
					Resume
				End If
			Case 462
				' Unable to get the history property of the Locator object. The remote server machine does not exist or is unavailable.
				Resume quit_function
		End Select

		Resume Next

	End Function

	Public ReadOnly Property Document() As Object
		Get
			Dim objHTMLDocument As Object

			On Error GoTo err_handler

			objHTMLDocument = m_objIE.Document
quit_function:
			On Error GoTo 0

			Document = objHTMLDocument

			Exit Property
err_handler:
			Select Case Err.Number
				Case -2147417848
					If Not m_bolRecoveredIEDisconnected Then
						' IE is shutting down as we make this call but IE is disconnected from
						' the Simplifier component and can't figure out that a call is being made.
						' This gives us an error and just exits.

						RecoverIEDisconnect()
						Resume
					End If
			End Select

			Resume quit_function
		End Get
	End Property

	''' <summary>
	''' Shows only that a reference is held, not that the browser is still running.
	''' </summary>
	Public ReadOnly Property Created() As Boolean
		Get
			Return m_objIE IsNot Nothing
		End Get
	End Property

	Public Sub Refresh()

		On Error GoTo err_handler

		m_objIE.Refresh()
quit_function:
		On Error GoTo 0

		Exit Sub
err_handler:
		Select Case Err.Number
			Case -2147417848
				If Not m_bolRecoveredIEDisconnected Then
					' IE is shutting down as we make this call but IE is disconnected from
					' the Simplifier component and can't figure out that a call is being made.
					' This gives us an error and just exits.

					RecoverIEDisconnect()
					Resume
				End If
		End Select

		Resume quit_function
	End Sub

	Public Sub Quit()

		On Error GoTo err_handler

		m_objIE.Quit()
quit_function:
		On Error GoTo 0

		Exit Sub
err_handler:
		Select Case Err.Number
			Case -2147417848
				If Not m_bolRecoveredIEDisconnected Then
					' IE is shutting down as we make this call but IE is disconnected from
					' the Simplifier component and can't figure out that a call is being made.
					' This gives us an error and just exits.

					RecoverIEDisconnect()
					Resume
				End If
		End Select

		Resume quit_function
	End Sub

	Public ReadOnly Property ReadyState() As Object
		Get
			Dim objState As Object

			On Error GoTo err_handler

			objState = m_objIE.ReadyState

quit_function:
			On Error GoTo 0

			ReadyState = objState

			Exit Property
err_handler:
			Select Case Err.Number
				Case -2147417848
					If Not m_bolRecoveredIEDisconnected Then
						' IE is shutting down as we make this call but IE is disconnected from
						' the Simplifier component and can't figure out that a call is being made.
						' This gives us an error and just exits.

						RecoverIEDisconnect()
						Resume
					End If
			End Select

			Resume quit_function
		End Get
	End Property

	Public Property Visible() As Boolean
		Get
			Dim bolVisible As Boolean

			On Error GoTo err_handler

			bolVisible = m_objIE.Visible
quit_function:
			On Error GoTo 0

			Visible = bolVisible

			Exit Property
err_handler:
			Select Case Err.Number
				Case -2147417848
					If Not m_bolRecoveredIEDisconnected Then
						' IE is shutting down as we make this call but IE is disconnected from
						' the Simplifier component and can't figure out that a call is being made.
						' This gives us an error and just exits.

						RecoverIEDisconnect()
						Resume
					End If
			End Select

			Resume quit_function
		End Get
		Set(value As Boolean)
			On Error GoTo err_handler
			m_objIE.Visible = value
quit_function:
			On Error GoTo 0

			Exit Property
err_handler:
			Select Case Err.Number
				Case -2147417848
					If Not m_bolRecoveredIEDisconnected Then
						' IE is shutting down as we make this call but IE is disconnected from
						' the Simplifier component and can't figure out that a call is being made.
						' This gives us an error and just exits.

						RecoverIEDisconnect()
						Resume
					End If
			End Select

			Resume quit_function
		End Set
	End Property

	Private Sub RecoverIEDisconnect()
		Dim objShellApp As Object = Nothing
		Dim objShellWindows As Object = Nothing
		Dim objIE1 As Object = Nothing
		Dim intHandle1 As Integer

		' Set first so a recovery that finds no window is not tried again; m_objIE then keeps the
		' old reference.
		m_bolRecoveredIEDisconnected = True

		' Use Shell object to figure out this instance of IE
		Try
			objShellApp = CreateObject("Shell.Application")
		Catch ex As Exception
		End Try

		' Loop through a collection of windows using the Shell object until we find the instance
		' of IE that we were called from and that is still available
		Try
			' If Shell.Application could not be created, this loop throws and is caught. When
			' several windows match, the last one wins.
			For Each objIE1 In objShellApp.Windows
				intHandle1 = objIE1.hWnd

				If m_intHandle = intHandle1 Then

					' This is the one
					m_objIE = objIE1
				End If
			Next
		Catch ex As Exception
		End Try

		' Release the shell object and collection
		Try
			Marshal.ReleaseComObject(objShellApp)
			objShellApp = Nothing
		Catch ex As Exception
		End Try

	End Sub

	Private Sub TerminateInternetExplorerProcess()
		Dim objProcesses As Process()
		Dim objProcess As Process

		Try
			objProcesses = Process.GetProcessesByName("iexplore")
		Catch
			' Empty array, so the loop below does nothing.
			objProcesses = New Process(-1) {}
		End Try

		For Each objProcess In objProcesses
			Try
				objProcess.Kill()
				' WaitForExit has no timeout, so this blocks until each process ends.
				objProcess.WaitForExit()
			Catch ex As Exception
			End Try
		Next
	End Sub

	Private m_objIE As Object
	Private m_intHandle As Integer
	Private m_bolRecoveredIEDisconnected As Boolean
End Class
