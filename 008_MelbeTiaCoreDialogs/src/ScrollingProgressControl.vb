' Shows the running output of a long action in a list view and copies it to a log file. Run opens
' the log file, sets up the columns and starts the background worker, whose DoWork calls the
' action's Run. The action's events, raised while that Run executes, become small marker objects
' sent through ReportProgress. ProgressChanged then applies them on the thread that started the
' worker, through AddProgressText, AppendProgressText and the indent methods. Code events are run
' on that thread by Invoke instead. When the worker finishes, the log file is closed and
' RunWorkerCompleted is passed on.
Imports System.IO

Public NotInheritable Class ScrollingProgressControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Marker types carried as ReportProgress user state. ProgressChanged chooses what to do by
    ''' their runtime type, so the indent, disindent and close markers need no data.
    ''' </summary>
    Private Class BackgroundWorkerProgress_Indent

    End Class

    Private Class BackgroundWorkerProgress_Disindent

    End Class

    ''' <summary>
    ''' Carries the text for a new line here, or for the end of the last line in the AppendText
    ''' marker below.
    ''' </summary>
    Private Class BackgroundWorkerProgress_AddText
        Public Text As String
        Public Sub New(ByVal strText As String)
            Text = strText
        End Sub
    End Class

    Private Class BackgroundWorkerProgress_AppendText
        Public Text As String
        Public Sub New(ByVal strText As String)
            Text = strText
        End Sub
    End Class

    Private Class BackgroundWorkerProgress_Close

    End Class

    Public Event RunWorkerCompleted As System.ComponentModel.RunWorkerCompletedEventHandler
    Public Event Close As System.EventHandler

    ''' <summary>
    ''' Widths of the list columns. An empty array gives one column as wide as the list, and more
    ''' than one column makes text split on tabs into subitems.
    ''' </summary>
    Private m_intColumnWidths() As Integer
    Private m_strLogFile As String
    Private m_objLogFileStream As FileStream
    ''' <summary>
    ''' True after construction and at each Run until text is written. It routes the first text of a
    ''' run through AppendProgressText and keeps the first log line free of a leading newline.
    ''' </summary>
    Private m_bolCleared As Boolean
    ''' <summary>
    ''' Indent level. Each level adds five spaces before every line added by AddProgressText, and
    ''' values at or below zero add none.
    ''' </summary>
    Private m_intIndentation As Integer

    Private m_objScrollingProgressableAction As IScrollingProgressableAction

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below follow whichever event objects are
    ''' assigned; assigning Nothing detaches those handlers.
    ''' </summary>
    Private WithEvents m_objCloseEvent As SimpleEvent
    Private WithEvents m_objCodeEvent As CodeEvent
    Private WithEvents m_objAddProgressTextEvent As TextEvent
    Private WithEvents m_objAppendProgressTextEvent As TextEvent
    Private WithEvents m_objAppendProgressTextSuccessOrFailureEvent As BooleanEvent
    Private WithEvents m_objIndentProgressTextEvent As SimpleEvent
    Private WithEvents m_objDisindentProgressTextEvent As SimpleEvent

    ' Constructor
    Public Sub New()
        InitializeComponent()

        ' Initialise variables
        m_intColumnWidths = New Integer() {}
        m_objScrollingProgressableAction = Nothing

        m_objCloseEvent = Nothing
        m_objAddProgressTextEvent = Nothing
        m_objAppendProgressTextEvent = Nothing
        m_objAppendProgressTextSuccessOrFailureEvent = Nothing
        m_objIndentProgressTextEvent = Nothing
        m_objDisindentProgressTextEvent = Nothing

        m_bolCleared = True
    End Sub

    ' ScrollingProgressableAction
    Public Property ScrollingProgressableAction() As IScrollingProgressableAction
        Get
            Return m_objScrollingProgressableAction
        End Get
        Set(value As IScrollingProgressableAction)
            m_objScrollingProgressableAction = value

            ' Taking each event object from the action wires this control to it. A new action
            ' replaces the earlier wiring and Nothing removes it.
            If Not m_objScrollingProgressableAction Is Nothing Then
                m_objCloseEvent = m_objScrollingProgressableAction.Events.CloseEvent
                m_objCodeEvent = m_objScrollingProgressableAction.Events.CodeEvent
                m_objAddProgressTextEvent = m_objScrollingProgressableAction.Events.AddProgressTextEvent
                m_objAppendProgressTextEvent = m_objScrollingProgressableAction.Events.AppendProgressTextEvent
                m_objAppendProgressTextSuccessOrFailureEvent = m_objScrollingProgressableAction.Events.AppendProgressTextSuccessOrFailureEvent
                m_objIndentProgressTextEvent = m_objScrollingProgressableAction.Events.IndentProgressTextEvent
                m_objDisindentProgressTextEvent = m_objScrollingProgressableAction.Events.DisindentProgressTextEvent
            Else
                m_objCloseEvent = Nothing
                m_objCodeEvent = Nothing
                m_objAddProgressTextEvent = Nothing
                m_objAppendProgressTextEvent = Nothing
                m_objAppendProgressTextSuccessOrFailureEvent = Nothing
                m_objIndentProgressTextEvent = Nothing
                m_objDisindentProgressTextEvent = Nothing
            End If
        End Set
    End Property

    ' ColumnWidths
    Public Property ColumnWidths() As Integer()
        Get
            Return m_intColumnWidths
        End Get
        Set(value As Integer())
            m_intColumnWidths = value
        End Set
    End Property

    ' BackgroundWorker_DoWork
    Private Sub BackgroundWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker.DoWork
        ' Runs on the worker thread; the list is changed only through the handlers below, which
        ' hand the work to the starting thread.
        m_objScrollingProgressableAction.Run()
    End Sub

    ' BackgroundWorker_ProgressChanged
    Private Sub BackgroundWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker.ProgressChanged
        ' Each marker type is tested in turn and an unrecognised user state does nothing.
        ' ProgressChanged is raised on the thread that called RunWorkerAsync, so the list can be
        ' changed here.
        Select Case True
            Case TypeOf e.UserState Is BackgroundWorkerProgress_Indent
                Me.IndentProgressText()

            Case TypeOf e.UserState Is BackgroundWorkerProgress_Disindent
                Me.DisindentProgressText()

            Case TypeOf e.UserState Is BackgroundWorkerProgress_AddText
                Me.AddProgressText(DirectCast(e.UserState, BackgroundWorkerProgress_AddText).Text)

            Case TypeOf e.UserState Is BackgroundWorkerProgress_AppendText
                Me.AppendProgressText(DirectCast(e.UserState, BackgroundWorkerProgress_AppendText).Text)

            Case TypeOf e.UserState Is BackgroundWorkerProgress_Close
                RaiseEvent Close(Me, New System.EventArgs)

        End Select
    End Sub

    ' BackgroundWorker_RunWorkerCompleted
    Private Sub BackgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker.RunWorkerCompleted
        ' The log is closed before the event is passed on, so handlers find the file complete. The
        ' sender passed on is the worker, not this control.
        Me.CloseLogFile()
        RaiseEvent RunWorkerCompleted(sender, e)
    End Sub

    ' m_objAddProgressTextEvent_EventRaised
    Private Sub m_objAddProgressTextEvent_EventRaised(ByVal sender As Object, ByVal e As TextEventArgs) Handles m_objAddProgressTextEvent.EventRaised
        ' ReportProgress queues the text for ProgressChanged, and only the user state is used, so
        ' the percentage stays 0. ReportProgress throws unless the worker has
        ' WorkerReportsProgress set.
        Me.BackgroundWorker.ReportProgress(0, New BackgroundWorkerProgress_AddText(e.Text))
    End Sub

    ' m_objAppendProgressTextEvent_EventRaised
    Private Sub m_objAppendProgressTextEvent_EventRaised(ByVal sender As Object, ByVal e As TextEventArgs) Handles m_objAppendProgressTextEvent.EventRaised
        Me.BackgroundWorker.ReportProgress(0, New BackgroundWorkerProgress_AppendText(e.Text))
    End Sub

    ' m_objAppendProgressTextSuccessOrFailureEvent_EventRaised
    Private Sub m_objAppendProgressTextSuccessOrFailureEvent_EventRaised(ByVal sender As Object, ByVal e As BooleanEventArgs) Handles m_objAppendProgressTextSuccessOrFailureEvent.EventRaised
        ' Completes the current line: True appends "Done." and False appends "Failed.".
        If e.Value Then
            Me.BackgroundWorker.ReportProgress(0, New BackgroundWorkerProgress_AppendText("Done."))
        Else
            Me.BackgroundWorker.ReportProgress(0, New BackgroundWorkerProgress_AppendText("Failed."))
        End If
    End Sub

    ' m_objCodeEvent_EventRaised
    Private Sub m_objCodeEvent_EventRaised(ByVal sender As Object, ByVal e As CodeEventArgs) Handles m_objCodeEvent.EventRaised
        ' Invoke runs the delegate on the control's thread and blocks the worker until it returns,
        ' unlike the queued ReportProgress calls, so its effect is in place before the action goes
        ' on.
        Me.Invoke(e.CodeEventDelegate, e.Parameter)
    End Sub

    ' m_objCloseEvent_EventRaised
    Private Sub m_objCloseEvent_EventRaised(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objCloseEvent.EventRaised
        ' Close is queued the same way as text, so it is raised after any text reported before it.
        Me.BackgroundWorker.ReportProgress(0, New BackgroundWorkerProgress_Close)
    End Sub

    ' m_objIndentProgressTextEvent_EventRaised
    Private Sub m_objIndentProgressTextEvent_EventRaised(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objIndentProgressTextEvent.EventRaised
        Me.BackgroundWorker.ReportProgress(0, New BackgroundWorkerProgress_Indent)
    End Sub

    ' m_objDisindentProgressTextEvent_EventRaised
    Private Sub m_objDisindentProgressTextEvent_EventRaised(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objDisindentProgressTextEvent.EventRaised
        Me.BackgroundWorker.ReportProgress(0, New BackgroundWorkerProgress_Disindent)
    End Sub

    ' Run
    Public Sub Run()
        ' The path is read from the action at each Run, so the action must be set first. An empty
        ' path means no log file is written.
        m_strLogFile = m_objScrollingProgressableAction.LogFilePath

        ' Closing first releases a stream left from an earlier run before OpenLogFile deletes and
        ' recreates the file.
        Me.CloseLogFile()
        Me.OpenLogFile()

        m_bolCleared = True

        InitialiseList()

        ' RunWorkerAsync throws if the worker is still busy from an earlier Run.
        BackgroundWorker.RunWorkerAsync()
    End Sub

    ' InitialiseList
    Private Sub InitialiseList()
        ' Columns are rebuilt only while the list has no items. Example: widths {200, 80} give two
        ' columns and tab-split rows, and no widths give one column as wide as the list.
        If lstStatus.Items.Count = 0 Then
            lstStatus.Columns.Clear()
            If m_intColumnWidths.Length >= 1 Then
                For Each ColumnWidth As Integer In m_intColumnWidths
                    lstStatus.Columns.Add("", ColumnWidth)
                Next
            Else
                lstStatus.Columns.Add("", lstStatus.Width)
            End If
        End If
    End Sub

    ' AddProgressText
    Public Sub AddProgressText(ByVal strText As String)
        Try
            InitialiseList()

            ' With the flag set and the list empty, the text goes through AppendProgressText as
            ' one item, so this path does no indenting, newline collapsing or line splitting.
            If m_bolCleared = True AndAlso lstStatus.Items.Count = 0 Then
                AppendProgressText(strText)
            Else
                ' Focus is taken only when no action is attached.
                If m_objScrollingProgressableAction Is Nothing Then
                    lstStatus.Focus()
                End If

                ' Replace works left to right without overlap, so two newlines become one, but
                ' three or four newlines in a row become two.
                strText = strText.Replace(System.Environment.NewLine & System.Environment.NewLine, System.Environment.NewLine)

                If m_intIndentation > 0 Then
                    ' Example: indentation 2 gives ten spaces, placed before the first line and
                    ' after every newline, so each split line is indented.
                    Dim strIndent As String = New String(" "c, 5 * m_intIndentation)
                    strText = strIndent & strText.Replace(System.Environment.NewLine, System.Environment.NewLine & strIndent)
                End If

                For Each strLine As String In ValidationWrapper.SafeSplit(strText, System.Environment.NewLine)
                    ' With one column each line becomes one item; otherwise tabs split the line
                    ' into item text and subitems, so "Copy" tab "OK" fills the first two columns.
                    If lstStatus.Columns.Count = 1 Then
                        Dim oListItem As New System.Windows.Forms.ListViewItem(strLine)
                        Try
                            lstStatus.Items.Add(oListItem)
                        Catch ex As Exception
                        End Try
                    Else
                        Dim strSubText() As String = ValidationWrapper.SafeSplit(strLine, vbTab)
                        Dim oListItem As New System.Windows.Forms.ListViewItem(strSubText)
                        lstStatus.Items.Add(oListItem)
                    End If
                    ' Each line but the first of a run is preceded by a newline, so the log has no
                    ' trailing newline.
                    WriteLogFile(If(m_bolCleared, "", System.Environment.NewLine) & strLine)
                    m_bolCleared = False
                Next
                UpdateSelection()
                Me.BringToFront()
            End If
        Catch ex As Exception

        End Try
        m_bolCleared = False
    End Sub

    ' AppendProgressText
    Public Sub AppendProgressText(ByVal strText As String)
        ' On Error Resume Next skips a failing statement and continues with the next one, so a
        ' list error does not stop the log write or the flag update.
        On Error Resume Next

        InitialiseList()

        If m_objScrollingProgressableAction Is Nothing Then
            lstStatus.Focus()
        End If

        ' With no items the text starts the first item; otherwise it is joined onto the last item.
        If lstStatus.Items.Count <= 0 Then
            If lstStatus.Columns.Count = 1 Then
                Dim oListItem As New System.Windows.Forms.ListViewItem(strText)
                lstStatus.Items.Add(oListItem)
            Else
                Dim strSubText() As String = ValidationWrapper.SafeSplit(strText, vbTab)
                Dim oListItem As New System.Windows.Forms.ListViewItem(strSubText)
                lstStatus.Items.Add(oListItem)
            End If
        Else
            Dim oListItem As System.Windows.Forms.ListViewItem = lstStatus.Items(lstStatus.Items.Count - 1)
            If lstStatus.Columns.Count = 1 Then
                oListItem.Text &= strText
            Else
                Dim strSubText() As String = ValidationWrapper.SafeSplit(strText, vbTab)
                ' Piece 0 is joined onto the item text and piece i onto subitem i. Example: last
                ' item "Copy","a" plus "ing" tab "b" gives "Copying","ab". A piece with no
                ' matching subitem fails and is skipped.
                For intIndex As Integer = strSubText.GetLowerBound(0) To strSubText.GetUpperBound(0)
                    If intIndex = 0 Then
                        oListItem.Text &= strSubText(intIndex)
                    Else
                        oListItem.SubItems(intIndex).Text &= strSubText(intIndex)
                    End If
                Next
            End If
        End If

        UpdateSelection()

        ' The text goes to the log as given, with no newline, so it continues the current log
        ' line.
        WriteLogFile(strText)

        Me.BringToFront()

        m_bolCleared = False
    End Sub

    ' UpdateSelection
    Private Sub UpdateSelection()
        ' Deselects the previous last item, then selects the newest one and scrolls it into view.
        If lstStatus.Items.Count >= 2 Then
            Dim oListItem As System.Windows.Forms.ListViewItem = lstStatus.Items(lstStatus.Items.Count - 2)
            oListItem.Selected = False
        End If

        If lstStatus.Items.Count >= 1 Then
            Dim oListItem As System.Windows.Forms.ListViewItem = lstStatus.Items(lstStatus.Items.Count - 1)
            oListItem.Selected = True
            oListItem.EnsureVisible()
        End If
    End Sub

    ' IndentProgressText
    Public Sub IndentProgressText()
        ' AddProgressText reads the level only when it is above zero, so extra disindents leave
        ' text unindented.
        m_intIndentation += 1
    End Sub

    ' DisindentProgressText
    Public Sub DisindentProgressText()
        m_intIndentation -= 1
    End Sub

#Region "Log file stuff"
    ' OpenLogFile
    Private Sub OpenLogFile()
        On Error Resume Next

        ' An empty path leaves the stream Nothing, so WriteLogFile does nothing for this run.
        If m_strLogFile.Length > 0 Then
            ' The old file is deleted because FileMode.CreateNew fails on an existing file, and
            ' the folder is created in case it is missing. FileShare.ReadWrite lets other programs
            ' open the log while it is written.
            FileSystemWrapper.DeleteFile(m_strLogFile)
            FileSystemWrapper.CreateFolder(FileSystemWrapper.GetFolder(m_strLogFile))

            m_objLogFileStream = New FileStream(m_strLogFile, FileMode.CreateNew, FileAccess.Write, FileShare.ReadWrite)
        End If
    End Sub

    ' WriteLogFile
    Private Sub WriteLogFile(ByVal strText As String)
        Try
            If Not m_objLogFileStream Is Nothing Then
                ' GetBytes does not emit the byte-order mark even with True, so the file is
                ' written without one.
                Dim objUTF8 As New System.Text.UTF8Encoding(True)
                Dim Buffer() As Byte
                Buffer = objUTF8.GetBytes(strText)
                m_objLogFileStream.Write(Buffer, 0, Buffer.Length)
                ' Flushing after each write keeps the file on disk current during the run.
                m_objLogFileStream.Flush()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ' CloseLogFile
    Private Sub CloseLogFile()
        On Error Resume Next

        If Not m_objLogFileStream Is Nothing Then
            m_objLogFileStream.Flush()
            m_objLogFileStream.Close()

            ' Clearing the field makes later writes skip and makes a second close do nothing.
            m_objLogFileStream = Nothing
        End If
    End Sub

    ' OpenLog
    Public Sub OpenLog()
        If m_strLogFile.Length > 0 Then
            ' Passes the quoted path to Windows Explorer, which opens the file with its associated
            ' program. An empty path does nothing.
            Shell("explorer.exe " & Chr(34) & m_strLogFile & Chr(34), AppWinStyle.MaximizedFocus)
        End If
    End Sub

    ' SendLog
    Public Sub SendLog()
        ' Any failing step is skipped, so an error while building or sending the mail is not
        ' raised to the caller.
        On Error Resume Next

        Dim objEmailWrapper As New EmailWrapper

        If MessageBox.Show("Are you sure you want to send the following log to Northwind Software?", "Send Log", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            objEmailWrapper.EmailTo = "support@northwind.example"
            objEmailWrapper.Subject = m_objScrollingProgressableAction.ProductName & " " & m_objScrollingProgressableAction.ActionName & " Log to check"
            objEmailWrapper.Body = "To Northwind Software Support, " & Environment.NewLine & Environment.NewLine & _
            "Here is the log file to check." & Environment.NewLine & Environment.NewLine

            Dim objListViewItem As ListViewItem
            ' Each row is rebuilt as one line with its columns joined by tabs, the same form in
            ' which multi-column text was split when added.
            For intListItem As Integer = 0 To lstStatus.Items.Count - 1
                objListViewItem = lstStatus.Items(intListItem)

                Dim strLine As String = ""
                For intSubItem As Integer = 0 To objListViewItem.SubItems.Count - 1
                    If strLine.Length > 0 Then strLine &= vbTab
                    strLine &= objListViewItem.SubItems(intSubItem).Text
                Next

                objEmailWrapper.Body &= strLine & Environment.NewLine
            Next

            objEmailWrapper.Body &= Environment.NewLine & Environment.NewLine & _
                "From" & Environment.NewLine & Environment.NewLine & "[Insert Signature Here]"

            ' The log file of the last Run is attached in addition to the list copied into the
            ' body.
            objEmailWrapper.Attachment = m_strLogFile
            objEmailWrapper.SendMail(False)
        End If
    End Sub
#End Region
End Class
