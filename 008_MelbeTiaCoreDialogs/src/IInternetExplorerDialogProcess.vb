''' <summary>
''' Contract for processing an HtmlDocument and returning a Boolean result.
''' </summary>
Public Interface IInternetExplorerDialogProcess
  Function ProcessDocument(ByVal objDocument As System.Windows.Forms.HtmlDocument) As Boolean
End Interface
