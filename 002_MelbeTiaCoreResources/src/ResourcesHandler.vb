' Supplies the application's icon from a .resources block embedded in the executing assembly.
' GetApplicationIcon caches whatever LoadApplicationIcon returns in a shared field. The resource
' lookup therefore runs on the first call, and again on later calls only while no icon has been
' found. The lookup prefers an entry keyed by the configured product name and falls back to the
' fixed key "MelbeTia".
Imports System.Reflection
Imports System.IO
Imports System.Resources
Imports System.Drawing
Imports MelbeTia.Data.Configuration

Public Class ResourcesHandler
    '=================================================================================================================
    ' Private declarations
    '=================================================================================================================
    Private Shared m_objApplicationIcon As Icon

    '-----------------------------------------------------------------------------------------------------------------
    ' Return the application icon, loading it from embedded resources on first use (or nothing)
    '-----------------------------------------------------------------------------------------------------------------
    Public Shared Function GetApplicationIcon() As Icon
        If m_objApplicationIcon Is Nothing Then m_objApplicationIcon = LoadApplicationIcon()
        Return (m_objApplicationIcon)
    End Function

    '-----------------------------------------------------------------------------------------------------------------
    ' Return an icon extracted from embedded resources (or nothing)
    '-----------------------------------------------------------------------------------------------------------------
    Private Shared Function LoadApplicationIcon() As Icon
        Dim objAssembly As Assembly

        Dim objStream As Stream = Nothing
        Dim objResourceReader As ResourceReader = Nothing
        Dim m_objIconFile As DictionaryEntry
        Dim m_objIcon As Icon = Nothing

        Try
            objAssembly = Assembly.GetExecutingAssembly()
            If objAssembly IsNot Nothing Then
                ' The name is the resource file's full manifest name; if no such resource exists,
                ' the stream is Nothing and the method returns Nothing without throwing.
                objStream = objAssembly.GetManifestResourceStream("MelbeTia.Core.Resources.Resources.resources")
                If objStream IsNot Nothing Then
                    objResourceReader = New ResourceReader(objStream)
                    Dim searchKey As String
                    If m_objIcon Is Nothing Then
                        ' Spaces are stripped so the product name matches the resource key, e.g. a
                        ' product name "Core Tools" is searched as "CoreTools".
                        searchKey = ActiveAppSpace.Singleton().InitialisationOptions.ProductName.Replace(" ", "")
                        For Each objEntry In objResourceReader
                            m_objIconFile = CType(objEntry, DictionaryEntry)
                            If m_objIconFile.Key.ToString = searchKey Then
                                ' If the matching entry's value is not an Icon,
                                ' InvalidCastException jumps to the Catch, so the fallback key is
                                ' not tried.
                                m_objIcon = CType(m_objIconFile.Value, Icon)
                                Exit For
                            End If
                        Next
                    End If

                    If m_objIcon Is Nothing Then
                        searchKey = "MelbeTia"
                        ' Enumerating the reader again starts from the first entry, so the
                        ' default "MelbeTia" key is searched across all resources.
                        For Each objEntry In objResourceReader
                            m_objIconFile = CType(objEntry, DictionaryEntry)
                            If m_objIconFile.Key.ToString = searchKey Then
                                m_objIcon = CType(m_objIconFile.Value, Icon)
                                Exit For
                            End If
                        Next
                    End If

                End If
            End If
        Catch ex As Exception
            ' Any exception, including one raised while reading the product name, yields Nothing
            ' instead of reaching the caller.
            m_objIcon = Nothing
        Finally
            ' Runs on success and failure alike, releasing the reader before the stream it was
            ' built on.
            If objResourceReader IsNot Nothing Then
                objResourceReader.Close()
                objResourceReader.Dispose()
                objResourceReader = Nothing
            End If
            If objStream IsNot Nothing Then
                objStream.Close()
                objStream.Dispose()
                objStream = Nothing
            End If
        End Try
        Return (m_objIcon)
    End Function

End Class
