Imports System.Runtime.InteropServices

''' <summary>
''' Only shared members are used, and the private constructor stops any instance from being made.
''' </summary>
Public Class ADOXCatalog

    Private Sub New()
        'Hiding the constructor to prevent this class being turned into an object
        'Never Called - Used as a namespace for shared functions really
    End Sub

    ''' <summary>Creates an Access database using the provided connection string and returns an indicator of success</summary>
    Public Shared Function CreateDatabase(strConnectionString As String) As Boolean

        ' Declared outside the Try so the cleanup below can still reach the catalog when Create
        ' throws part way.
        Dim objADOXCatalog As Object = Nothing

        Try

            objADOXCatalog = CreateObject("ADOX.Catalog")
            objADOXCatalog.Create(strConnectionString)

            CreateDatabase = True

        Catch ex As Exception

            ' Every failure is reported only as False, including the ADOX COM class not being
            ' registered. The exception itself is dropped.
            CreateDatabase = False

        End Try

        ' Each release step has its own Try, so a failure in Close or in clearing activeconnection
        ' still lets ReleaseComObject run.
        If Not (objADOXCatalog Is Nothing) Then
            Try
                objADOXCatalog.Close()
            Catch ex2 As Exception
                'Don't worry
            End Try
            Try
                objADOXCatalog.activeconnection = Nothing
            Catch ex3 As Exception
                'Don't worry
            End Try
            Try
                Marshal.ReleaseComObject(objADOXCatalog)
            Catch ex3 As Exception
                'Don't worry
            End Try
        End If
        objADOXCatalog = Nothing

    End Function

End Class
