' Hosts a WebBrowser control, navigates to each URL in turn, and then repeatedly hands the loaded
' document to an IInternetExplorerDialogProcess until that returns True. DocumentCompleted only
' raises a flag. A BackgroundWorker polls the flag every trials-pause milliseconds and reports
' progress when it is set. ProgressChanged runs on the UI thread, calls ProcessDocument, clears
' the flag and closes the form once processing says it is done. FormClosing sets the stop flag
' that ends the polling loop.
#Region "Imports"

Imports System.Windows.Forms

Imports MelbeTia.Core

#End Region ' Imports

Public Class InternetExplorerDialogForm

#Region "Constants"

    Private Const URLMON_OPTION_USERAGENT As Integer = 268435457
    Private Const URLMON_OPTION_USERAGENT_REFRESH As Integer = 268435458
    Private Const URLMON_USERAGENT As String = "Mozilla/5.0 (compatible, MSIE 11, Windows NT 6.3; Trident/7.0;  rv:11.0) like Gecko"

#End Region ' Constants

#Region "Members"

    ''' <summary>
    ''' The 500 ms default is not SubmitPause \ 5; the two only stay linked after SubmitPause is
    ''' assigned.
    ''' </summary>
    Private m_intSubmitPause As Integer = 1000 ' Milliseconds
    Private m_intTrialsPause As Integer = 500  ' Milliseconds
    ''' <summary>
    ''' Defaults to a single empty entry, so Load still makes one Navigate call when no URL is
    ''' given.
    ''' </summary>
    Private m_strURLs As String() = New String() {""}
    Private m_objProcess As IInternetExplorerDialogProcess

    ''' <summary>
    ''' Set by DocumentCompleted, read by the worker loop, and cleared by ProgressChanged, so each
    ''' completed load yields one ProcessDocument call.
    ''' </summary>
    Private m_bolInternalDocumentCompleted As Boolean
    Private m_bolStop As Boolean

#End Region ' Members

#Region "Win32 functions"

    <System.Runtime.InteropServices.DllImport("urlmon.dll", _
    CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, _
    SetLastError:=True)> _
    Private Shared Function UrlMkSetSessionOption(ByVal dwOption As Int32, _
        <System.Runtime.InteropServices.MarshalAs( _
        System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef pBuffer As String, _
    ByVal dwBufferLength As Int32, ByVal dwReserved As Int32) As Int32
    End Function

#End Region ' Win32 functions

#Region "Constructors"

    Public Sub New()

        InitializeComponent()
        ChangeUserAgent()

    End Sub

#End Region ' Constructors

#Region "Properties"

    Public Property URLs As String()
        Get
            Return m_strURLs
        End Get
        Set(value As String())
            m_strURLs = value
        End Set
    End Property

    Public Property SubmitPause() As Integer
        Get
            Return m_intSubmitPause
        End Get
        Set(ByVal value As Integer)
            m_intSubmitPause = value
            ' Integer division: 1000 gives a 200 ms poll, and values below 5 give 0, so the loop
            ' then sleeps 0 ms.
            m_intTrialsPause = m_intSubmitPause \ 5
        End Set
    End Property

    Public Property Process As IInternetExplorerDialogProcess
        Get
            Return m_objProcess
        End Get
        Set(value As IInternetExplorerDialogProcess)
            m_objProcess = value
        End Set
    End Property

#End Region ' Properties

#Region "Event Handlers"

    Private Sub BackgroundWorker_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) _
        Handles BackgroundWorker.DoWork

        Do

            ' Several reports may queue before ProgressChanged clears the flag; the handler
            ' rechecks the flag, so the extra reports do nothing.
            If (m_bolInternalDocumentCompleted) Then BackgroundWorker.ReportProgress(0)
            System.Threading.Thread.Sleep(m_intTrialsPause)

        Loop Until (m_bolStop)

    End Sub

    Private Sub BackgroundWorker_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) _
        Handles BackgroundWorker.ProgressChanged

        If Not (m_bolStop) AndAlso (m_bolInternalDocumentCompleted) Then
            ' Process must be non-Nothing here; a True result stops polling and closes the form,
            ' while False waits for the next completed document.
            m_bolStop = m_objProcess.ProcessDocument(Me.WebBrowserControl.Document)
        End If

        m_bolInternalDocumentCompleted = False

        ' Close raises FormClosing, which also sets the stop flag and cancels the worker.
        If (m_bolStop) Then Me.Close()

    End Sub

    Private Sub WebBrowserControl_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) _
    Handles WebBrowserControl.DocumentCompleted

        m_bolInternalDocumentCompleted = True

    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not (m_strURLs Is Nothing) AndAlso (m_strURLs.Length > 0) Then

            For Each strURL As String In m_strURLs

                Try
                    ' Each Navigate replaces the previous page, and navigation errors are ignored,
                    ' so one bad URL does not stop the rest.
                    WebBrowserControl.Navigate(strURL)
                Catch objException As Exception
                    ' Just to prevent System.Exception
                End Try

                ' Pumps messages for SubmitPause ms after each URL, so the page can load for that
                ' long before the next Navigate replaces it.
                If m_intSubmitPause > 0 Then
                    ' After each URL, messages are pumped for SubmitPause ms so that page can load
                    ' before the next Navigate replaces it.
                    Dim dtmResume As Date = Date.Now.AddMilliseconds(m_intSubmitPause)
                    Do While Date.Now < dtmResume
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(10)
                    Loop
                End If

            Next strURL

        End If

        ' Polling starts only after every URL has been navigated, so the first ProcessDocument
        ' sees the last page loaded.
        BackgroundWorker.RunWorkerAsync()

    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing

        ' The DoWork loop exits on this flag within one polling interval.
        m_bolStop = True
        BackgroundWorker.CancelAsync()

    End Sub

#End Region ' Event Handlers

#Region "Methods"

    Public Sub ChangeUserAgent()

    End Sub

#End Region ' Methods

End Class
