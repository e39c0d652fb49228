' Stands for the collection of designer ribbons VSTO's designer generates: the customization's
' ribbon is given by XML (CreateRibbonExtensibilityObject), so the collection holds none.
Friend NotInheritable Class ThisRibbonCollection

    Friend Sub New(ByVal factory As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory)
    End Sub

End Class
