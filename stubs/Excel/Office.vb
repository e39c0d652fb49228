' Stand-in for the Office ribbon interfaces of Microsoft.Office.Core (office.dll): only the members
' the ribbon code calls. A host that shows the ribbon implements IRibbonUI and IRibbonControl.

Namespace Global.Microsoft.Office.Core

    Public Interface IRibbonUI
        Sub Invalidate()
        Sub ActivateTab(ByVal ControlID As String)
        Sub ActivateTabMso(ByVal ControlID As String)
    End Interface

    Public Interface IRibbonControl
        ReadOnly Property Id As String
        ReadOnly Property Tag As String
    End Interface

    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
    End Interface

End Namespace
