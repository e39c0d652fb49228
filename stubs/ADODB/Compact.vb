' Stands for Microsoft's JRO.JetEngine and DAO.DBEngine (120) CompactDatabase: the source file
' database (a SQLite file) is written afresh, compacted, to the destination with VACUUM INTO.
' Passwords are taken and not used: the SQLite files carry none.
Namespace JRO

    <System.Runtime.InteropServices.ProgId("JRO.JetEngine")>
    Public Class JetEngine
        ''' <summary>Both arguments are connection strings naming the files by Data Source.</summary>
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
            DAO.DBEngine.VacuumInto(ADODB.Connection.ParseConnectionString(SourceConnection)("Data Source"), ADODB.Connection.ParseConnectionString(Destconnection)("Data Source"))
        End Sub
    End Class

End Namespace

Namespace DAO

    <System.Runtime.InteropServices.ProgId("DAO.DBEngine.120")>
    Public Class DBEngine
        Public Sub CompactDatabase(ByVal SrcName As String, ByVal DstName As String, Optional ByVal DstLocale As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal SrcLocale As Object = Nothing)
            VacuumInto(SrcName, DstName)
        End Sub

        ''' <summary>An existing destination is an error, as with Jet; a source that is no database fails too.</summary>
        Friend Shared Sub VacuumInto(ByVal strSource As String, ByVal strDestination As String)
            strSource = ADODB.Connection.LocalPath(strSource)
            strDestination = ADODB.Connection.LocalPath(strDestination)
            If File.Exists(strDestination) Then Throw New IOException("Database already exists: " & strDestination)
            Using objSource As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strSource & ";FailIfMissing=True;Read Only=True")
                objSource.Open()
                Using objCommand = objSource.CreateCommand
                    objCommand.CommandText = "VACUUM INTO ?"
                    objCommand.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter With {.Value = strDestination})
                    objCommand.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

End Namespace
