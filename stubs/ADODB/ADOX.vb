' Stands for Microsoft's ADOX (ADO Extensions) Catalog, Tables and Table: a new file database is an
' empty SQLite file; a linked Jet table (Properties "Jet OLEDB:Create Link", "Jet OLEDB:Link
' Datasource", "Jet OLEDB:Remote Table Name") is a row of MSysLinkedTables plus a temporary view.
Namespace ADOX

    <System.Runtime.InteropServices.ProgId("ADOX.Catalog")>
    Public Class Catalog

        Public Property ActiveConnection As Object

        Public ReadOnly Property Tables As Tables
            Get
                Return New Tables(CType(ActiveConnection, ADODB.Connection))
            End Get
        End Property

        ''' <summary>Makes the database the connection string names; an existing file is an error, as with Jet.</summary>
        Public Sub Create(ByVal ConnectString As String)
            Dim strPath As String = ADODB.Connection.LocalPath(ADODB.Connection.ParseConnectionString(ConnectString)("Data Source"))
            If File.Exists(strPath) Then Throw New IOException("Database already exists: " & strPath)
            Dim objConnection As New ADODB.Connection With {.ConnectionString = ConnectString}
            Using objFile As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strPath)
                objFile.Open()
                Using objCommand = objFile.CreateCommand
                    objCommand.CommandText = "PRAGMA user_version = 1"
                    objCommand.ExecuteNonQuery()
                End Using
            End Using
            objConnection.Open()
            ActiveConnection = objConnection
        End Sub

    End Class

    Public Class Tables
        Private ReadOnly m_objConnection As ADODB.Connection

        Friend Sub New(ByVal objConnection As ADODB.Connection)
            m_objConnection = objConnection
        End Sub

        ''' <summary>Adds a linked table (the only kind of table the product appends).</summary>
        Public Sub Append(ByVal Item As Table)
            Dim strPath As String = CStr(Item.Properties("Jet OLEDB:Link Datasource").Value)
            Dim strForeignName As String = CStr(Item.Properties("Jet OLEDB:Remote Table Name").Value)
            m_objConnection.CreateCommand("CREATE TABLE IF NOT EXISTS " & ADODB.Connection.LINKS_TABLE & " (Name TEXT PRIMARY KEY, DatabasePath TEXT, ForeignName TEXT)").ExecuteNonQuery()
            m_objConnection.CreateCommand("INSERT INTO " & ADODB.Connection.LINKS_TABLE & " (Name, DatabasePath, ForeignName) VALUES (?, ?, ?)", Item.Name, strPath, strForeignName).ExecuteNonQuery()
            m_objConnection.AttachLink(Item.Name, strPath, strForeignName)
        End Sub

        ''' <summary>Drops a table, or for a linked table its link.</summary>
        Public Sub Delete(ByVal Item As Object)
            Dim strName As String = CStr(Item)
            Dim objLink As Object = m_objConnection.CreateCommand("SELECT name FROM sqlite_temp_master WHERE type = 'view' AND name = ?", strName).ExecuteScalar
            If objLink Is Nothing Then
                m_objConnection.CreateCommand("DROP TABLE " & m_objConnection.Quote(strName)).ExecuteNonQuery()
            Else
                m_objConnection.CreateCommand("DROP VIEW temp." & m_objConnection.Quote(strName)).ExecuteNonQuery()
                m_objConnection.CreateCommand("DELETE FROM " & ADODB.Connection.LINKS_TABLE & " WHERE Name = ?", strName).ExecuteNonQuery()
            End If
        End Sub
    End Class

    Public Class Table
        Public Property Name As String = ""
        Public Property ParentCatalog As Catalog
        Public ReadOnly Property Properties As New ADODB.Properties(New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase))
    End Class

End Namespace
