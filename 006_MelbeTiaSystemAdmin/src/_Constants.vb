''' <summary>
''' License code format: digits shown in space-separated groups of three.
''' </summary>
Module _Constants

    Public Const LICENSE_CODE_FORMAT As String = "### ### ### ##0"

End Module
