''' --------------------------------------------------------------------------------
''' <summary>
''' Class defined to provide standard method to convert between the enum and a string
''' </summary>
''' <remarks></remarks>
''' --------------------------------------------------------------------------------
Public Class DataWarehouseInsertMethod
    Implements ICloneable

    Private Const STRING_SQL As String = "Insert records using SQL"
    Private Const STRING_RECORDSET As String = "Insert records using RECORDSETS"

    Private m_intValue As DataWarehouseInsertMethodEnum
    ''' <summary>
    ''' This stays 0 unless set through Copy or the setter. Only the SQL Server, Express, Azure
    ''' and MySQL defaults set it.
    ''' </summary>
    Private m_intInsertRecordCount As Integer

    ''' <summary>
    ''' The value is Sql with an InsertRecordCount of 0, and the enum overload also leaves the
    ''' count at 0.
    ''' </summary>
    Public Sub New()
        m_intValue = DataWarehouseInsertMethodEnum.Sql
    End Sub

    Public Sub New(ByVal intValue As DataWarehouseInsertMethodEnum)
        m_intValue = intValue
    End Sub

    ''' <summary>
    ''' The instance starts from the per-type default, and unknown types get the Access default.
    ''' </summary>
    Public Sub New(ByVal objDataWarehouseType As DataWarehouseType)
        Dim objDefault As DataWarehouseInsertMethod

        Select Case objDataWarehouseType.value
            Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007
                objDefault = DefaultDataWarehouseInsertMethod_Access()
            Case DataWarehouseTypeEnum.MSSQLServer
                objDefault = DefaultDataWarehouseInsertMethod_SQLServer()
            Case DataWarehouseTypeEnum.MSSQLServerAzure
                objDefault = DefaultDataWarehouseInsertMethod_SQLServerAzure()
            Case DataWarehouseTypeEnum.MSSQLServerExpress
                objDefault = DefaultDataWarehouseInsertMethod_SQLServerExpress()
            Case DataWarehouseTypeEnum.MySQL
                objDefault = DefaultDataWarehouseInsertMethod_MySQL()
            Case Else
                objDefault = DefaultDataWarehouseInsertMethod_Access()
        End Select

        Copy(objDefault)
    End Sub

    ''' <summary>
    ''' Unlike the other per-type defaults, InsertRecordCount stays 0 here.
    ''' </summary>
    Public Shared Function DefaultDataWarehouseInsertMethod_Access() As DataWarehouseInsertMethod
        Dim objDefault As New DataWarehouseInsertMethod

        ' Access - 7 right now
        ' SQL Server - Exactly 7 very reliably at a value of 150
        ' SQL Server Azure - 169 very reliably at a value of 500
        ' Took minimum SQL server value and 70% of the SQL Server Azure value
        objDefault.Value = DataWarehouseInsertMethodEnum.Sql

        Return objDefault
    End Function

    Public Shared Function DefaultDataWarehouseInsertMethod_SQLServer() As DataWarehouseInsertMethod
        Dim objDefault As New DataWarehouseInsertMethod

        ' Access - 7 right now
        ' SQL Server - Exactly 7 very reliably at a value of 150
        ' SQL Server Azure - 169 very reliably at a value of 500
        ' Took minimum SQL server value and 70% of the SQL Server Azure value
        objDefault.Value = DataWarehouseInsertMethodEnum.Sql

        ' Set for 75, which is default for SQL server. We have found that this is not a
        ' tested number for SQL Server, though it may be slow depending on where the
        ' server is located when installed
        objDefault.InsertRecordCount = DataWarehouse.DATAWAREHOUSE_DEFAULT_SQL_SERVER_INSERT_RECORD_COUNT

        Return objDefault
    End Function

    Public Shared Function DefaultDataWarehouseInsertMethod_SQLServerAzure() As DataWarehouseInsertMethod
        Dim objDefault As New DataWarehouseInsertMethod

        ' Access - 7 right now
        ' SQL Server - Exactly 7 very reliably at a value of 150
        ' SQL Server Azure - 169 very reliably at a value of 500
        ' Took minimum SQL server value and 70% of the SQL Server Azure value
        objDefault.Value = DataWarehouseInsertMethodEnum.Sql

        ' Set for 500
        objDefault.InsertRecordCount = DataWarehouse.DATAWAREHOUSE_DEFAULT_SQL_SERVER_AZURE_INSERT_RECORD_COUNT

        Return objDefault
    End Function

    ''' <summary>
    ''' Express shares the SQL Server count of 75 rather than having its own constant.
    ''' </summary>
    Public Shared Function DefaultDataWarehouseInsertMethod_SQLServerExpress() As DataWarehouseInsertMethod
        Dim objDefault As New DataWarehouseInsertMethod

        ' Access - 7 right now
        ' SQL Server - Exactly 7 very reliably at a value of 150
        ' SQL Server Azure - 169 very reliably at a value of 500
        ' Took minimum SQL server value and 70% of the SQL Server Azure value
        objDefault.Value = DataWarehouseInsertMethodEnum.Sql

        ' Set for 75
        objDefault.InsertRecordCount = DataWarehouse.DATAWAREHOUSE_DEFAULT_SQL_SERVER_INSERT_RECORD_COUNT

        Return objDefault
    End Function

    Public Shared Function DefaultDataWarehouseInsertMethod_MySQL() As DataWarehouseInsertMethod
        Dim objDefault As New DataWarehouseInsertMethod

        ' Ensure we set the default record count
        objDefault.Value = DataWarehouseInsertMethodEnum.Sql

        ' Set for 500
        objDefault.InsertRecordCount = DataWarehouse.DATAWAREHOUSE_DEFAULT_MY_SQL_INSERT_RECORD_COUNT

        Return objDefault
    End Function

    Public Property Value() As DataWarehouseInsertMethodEnum
        Get
            Return m_intValue
        End Get
        Set(ByVal Value As DataWarehouseInsertMethodEnum)
            m_intValue = Value
        End Set
    End Property

    Public Property InsertRecordCount() As Integer
        Get
            Return m_intInsertRecordCount
        End Get
        Set(ByVal value As Integer)
            m_intInsertRecordCount = value
        End Set
    End Property

    ''' <summary>
    ''' Undefined values show the SQL caption, matching the parse fallbacks.
    ''' </summary>
    Public Overrides Function ToString() As String
        Select Case m_intValue
            Case DataWarehouseInsertMethodEnum.Sql : Return STRING_SQL
            Case DataWarehouseInsertMethodEnum.Recordset : Return STRING_RECORDSET
            Case Else
                Return STRING_SQL
        End Select
    End Function

    ''' <summary>
    ''' This is an exact match against the captions, without the lower-casing that
    ''' CurrencyConversionYTDMethod.FromString does. Any other text, including Nothing, gives
    ''' Sql.
    ''' </summary>
    Public Shared Function FromString(ByVal strValue As String) As DataWarehouseInsertMethodEnum
        Select Case strValue
            Case STRING_SQL : Return DataWarehouseInsertMethodEnum.Sql
            Case STRING_RECORDSET : Return DataWarehouseInsertMethodEnum.Recordset
            Case Else
                Return DataWarehouseInsertMethodEnum.Sql
        End Select
    End Function

    ''' <summary>
    ''' CByte throws for values below 0 or above 255. Enum.IsDefined throws for an integer of a
    ''' type other than the enum's underlying type. The Catch turns both into Sql, the same
    ''' result as an undefined value.
    ''' </summary>
    Public Shared Function FromInt32(ByVal intValue As Integer) As DataWarehouseInsertMethodEnum
        Try
            Dim int32 As Byte = CByte(intValue)

            If System.Enum.IsDefined(GetType(DataWarehouseInsertMethodEnum), int32) Then
                Return CType(int32, DataWarehouseInsertMethodEnum)
            Else
                Return DataWarehouseInsertMethodEnum.Sql
            End If
        Catch ex As Exception
            Return DataWarehouseInsertMethodEnum.Sql
        End Try
    End Function

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

    Public Function Clone() As DataWarehouseInsertMethod
        Dim objCopy As New DataWarehouseInsertMethod
        objCopy.Copy(Me)
        Return objCopy
    End Function

    ''' <summary>
    ''' The count is copied too, which the per-type constructor relies on to take the default's
    ''' count.
    ''' </summary>
    Public Sub Copy(ByVal o As DataWarehouseInsertMethod)
        Value = o.Value
        InsertRecordCount = o.InsertRecordCount
    End Sub

    ''' <summary>
    ''' Only Value is compared, so two instances with different InsertRecordCount values are
    ''' equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
        If o Is Nothing Then Return False
        If o Is Me Then Return True

        If TypeOf (o) Is DataWarehouseInsertMethod Then
            If DirectCast(o, DataWarehouseInsertMethod).Value = Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf (o) Is DataWarehouseInsertMethodEnum Then
            If DirectCast(o, DataWarehouseInsertMethodEnum) = Value Then
                Return True
            Else
                Return False
            End If
        ElseIf TypeOf (o) Is String Then
            If String.Compare(CType(o, String), Me.ToString, True) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each call returns new instances, with Recordset first, and both have an
    ''' InsertRecordCount of 0.
    ''' </summary>
    Public Shared Function ToArray_All() As DataWarehouseInsertMethod()
        Dim objArray(1) As DataWarehouseInsertMethod

        objArray(0) = New DataWarehouseInsertMethod(DataWarehouseInsertMethodEnum.Recordset)
        objArray(1) = New DataWarehouseInsertMethod(DataWarehouseInsertMethodEnum.Sql)

        Return objArray
    End Function

End Class
