' Stand-in for the Windows shell's Shell.Application object (Shell32), which Linux lacks:
' CreateObject("Shell.Application") finds it by its ProgId. Namespace gives a folder, ParseName a
' file of it, GetDetailsOf one detail column of that file, or the column's header when no file is
' given. Of a file's details only Tags and Comments are read, from an Office Open XML file's
' document properties (keywords and description); other columns and other files give "".

Imports System.IO.Packaging

<ProgId("Shell.Application")>
Public Class Shell

    Public Function [Namespace](ByVal vDir As Object) As Folder
        If Not Directory.Exists(CStr(vDir)) Then Return Nothing
        Return New Folder(CStr(vDir))
    End Function

End Class

Public Class Folder

    Private Const COLUMN_TAGS As Integer = 4
    Private Const COLUMN_COMMENTS As Integer = 5
    Private Shared ReadOnly s_arrColumns() As String = {"Name", "Size", "Item type", "Date modified", "Tags", "Comments"}

    Private m_strFolder As String

    Friend Sub New(ByVal strFolder As String)
        m_strFolder = strFolder
    End Sub

    ''' <summary>
    ''' A file of the folder by its name; Nothing when there is none.
    ''' </summary>
    Public Function ParseName(ByVal bName As String) As FolderItem
        Dim strPath As String = Path.Combine(m_strFolder, bName)
        If Not File.Exists(strPath) Then Return Nothing
        Return New FolderItem(strPath)
    End Function

    Public Function GetDetailsOf(ByVal vItem As Object, ByVal iColumn As Integer) As String
        Dim objItem As FolderItem = TryCast(vItem, FolderItem)
        If objItem Is Nothing Then
            If iColumn < 0 OrElse iColumn >= s_arrColumns.Length Then Return ""
            Return s_arrColumns(iColumn)
        End If
        If iColumn <> COLUMN_TAGS AndAlso iColumn <> COLUMN_COMMENTS Then Return ""
        Try
            Using objPackage As Package = Package.Open(objItem.m_strPath, FileMode.Open, FileAccess.Read)
                If iColumn = COLUMN_TAGS Then Return If(objPackage.PackageProperties.Keywords, "")
                Return If(objPackage.PackageProperties.Description, "")
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class

Public Class FolderItem

    Friend m_strPath As String

    Friend Sub New(ByVal strPath As String)
        m_strPath = strPath
    End Sub

End Class
