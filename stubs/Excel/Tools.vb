' Stand-in for the VSTO runtime types a workbook customization is built on
' (Microsoft.Office.Tools, Microsoft.Office.Tools.Excel, Microsoft.Office.Tools.Ribbon,
' Microsoft.VisualStudio.Tools.Applications.Runtime): declared for the customization to compile.
' The host hands the Excel Application and the host Workbook in through the service provider.

Namespace Global.Microsoft.VisualStudio.Tools.Applications.Runtime

    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Private m_intIndex As Integer

        Public Sub New(ByVal intIndex As Integer)
            m_intIndex = intIndex
        End Sub

    End Class

End Namespace

Namespace Global.Microsoft.Office.Tools

    ''' <summary>
    ''' The document actions pane: a plain user control.
    ''' </summary>
    Public Class ActionsPane
        Inherits System.Windows.Forms.UserControl

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

    End Class

    ''' <summary>
    ''' Cached data of a document; the stand-in keeps none, so DataHost is Nothing.
    ''' </summary>
    Public Interface ICachedDataHost
        ReadOnly Property IsCacheInitialized As Boolean
        Sub FillCachedData(ByVal objHostItem As Object)
        Sub StartCaching(ByVal objHostItem As Object, ByVal strMemberName As String)
        Sub StopCaching(ByVal objHostItem As Object, ByVal strMemberName As String)
        Function IsCached(ByVal objHostItem As Object, ByVal strMemberName As String) As Boolean
        Function NeedsFill(ByVal objHostItem As Object, ByVal strMemberName As String) As Boolean
    End Interface

End Namespace

Namespace Global.Microsoft.Office.Tools.Ribbon

    Public Class RibbonFactory
    End Class

End Namespace

Namespace Global.Microsoft.Office.Tools.Excel

    Public Class Factory

        Private m_objRibbonFactory As New Global.Microsoft.Office.Tools.Ribbon.RibbonFactory

        Public Function CreateActionsPane(ByVal objContainer As Object, ByVal objServiceProvider As IServiceProvider, ByVal strPrimaryCookie As String, ByVal strIdentifier As String, ByVal objHostItem As Object) As Global.Microsoft.Office.Tools.ActionsPane
            ' Gives a plain user control named by the identifier and attached to nothing; the
            ' container, service provider, cookie and host item are ignored.
            Return New Global.Microsoft.Office.Tools.ActionsPane With {.Name = strIdentifier}
        End Function

        Public Function GetRibbonFactory() As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return m_objRibbonFactory
        End Function

    End Class

    ''' <summary>
    ''' Base of a workbook customization. Its host items (the Excel Application, the Workbook) come
    ''' from the service provider the host passes to the constructor.
    ''' </summary>
    Public MustInherit Class WorkbookBase

        Private m_objFactory As Factory
        Private m_objServiceProvider As IServiceProvider
        Private m_strPrimaryCookie As String
        Private m_strIdentifier As String

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Public Sub New(ByVal objFactory As Factory, ByVal objServiceProvider As IServiceProvider, ByVal strPrimaryCookie As String, ByVal strIdentifier As String)
            m_objFactory = objFactory
            m_objServiceProvider = objServiceProvider
            m_strPrimaryCookie = strPrimaryCookie
            m_strIdentifier = strIdentifier
        End Sub

        Public ReadOnly Property Application As Global.Microsoft.Office.Interop.Excel.Application
            Get
                Return GetHostItem(Of Global.Microsoft.Office.Interop.Excel.Application)(GetType(Global.Microsoft.Office.Interop.Excel.Application), "Application")
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return GetHostItem(Of Global.Microsoft.Office.Interop.Excel.Workbook)(GetType(Global.Microsoft.Office.Interop.Excel.Workbook), m_strPrimaryCookie).FullName
            End Get
        End Property

        Protected ReadOnly Property DataHost As Global.Microsoft.Office.Tools.ICachedDataHost
            Get
                Return Nothing
            End Get
        End Property

        Protected Function GetHostItem(Of T)(ByVal objPrimaryType As Type, ByVal strPrimaryCookie As String) As T
            If m_objServiceProvider Is Nothing Then Return Nothing
            ' The cookie is ignored, so the item is found by its type alone: every call for a
            ' given type gets the same service, whatever cookie is passed.
            Return CType(m_objServiceProvider.GetService(objPrimaryType), T)
        End Function

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub InitializeDataBindings()
        End Sub

        Protected Overridable Sub FinishInitialization()
        End Sub

        Protected Overridable Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Function GetAutomationObject() As Object
            Return Nothing
        End Function

        Protected Overridable Function CreateRibbonExtensibilityObject() As Global.Microsoft.Office.Core.IRibbonExtensibility
            Return Nothing
        End Function

    End Class

End Namespace
