''' <summary>
''' Wraps one DataWarehouseTypeEnum value and maps it to three outputs: the string stored in the
''' database (ToDBString and FromDBString), a display caption (ToString and FromString), and the
''' characters that quote identifiers in SQL text. Both parse functions fall back to Unknown for any
''' unmatched text, so every listed member survives a round trip through its own pair. Equals
''' accepts another instance, a bare enum value, or either string form. Clone builds a fresh
''' instance and fills it through Copy. Two shared arrays list the selectable types.
''' </summary>
Public Class DataWarehouseType
  Implements ICloneable

#Region "Constants"
  ''' <summary>
  ''' FromDBString matches these values exactly, so editing one stops it from recognising text that
  ''' ToDBString produced before the edit.
  ''' </summary>
  Private Const DATA_WAREHOUSE_TYPE_ACCESS_2003 As String = "Microsoft Accress Jet 4.0"
  Private Const DATA_WAREHOUSE_TYPE_ACCESS_2007 As String = "Microsoft Accress ACE 12.0"
  Private Const DATA_WAREHOUSE_TYPE_SQL_SERVER As String = "Microsoft SQL Server"
  Private Const DATA_WAREHOUSE_TYPE_SQL_SERVER_AZURE As String = "Microsoft SQL Server Azure"
  Private Const DATA_WAREHOUSE_TYPE_SQL_SERVER_EXPRESS As String = "Microsoft SQL Server Express"
  Private Const DATA_WAREHOUSE_TYPE_MY_SQL As String = "MySQL"
  Private Const DATA_WAREHOUSE_TYPE_UNKNOWN As String = "Unknown"

  ''' <summary>
  ''' Some captions equal their DB strings, such as SQL Server and MySQL, while both Access captions
  ''' differ from theirs.
  ''' </summary>
  Private Const DATA_WAREHOUSE_CAPTION_ACCESS_2003 As String = "Microsoft Access 2000-2003"
  Private Const DATA_WAREHOUSE_CAPTION_ACCESS_2007 As String = "Microsoft Access 2007-2016"
  Private Const DATA_WAREHOUSE_CAPTION_SQL_SERVER As String = "Microsoft SQL Server"
  Private Const DATA_WAREHOUSE_CAPTION_SQL_SERVER_AZURE As String = "Microsoft Azure SQL Database"
  Private Const DATA_WAREHOUSE_CAPTION_SQL_SERVER_EXPRESS As String = "Microsoft SQL Server Express"
  Private Const DATA_WAREHOUSE_CAPTION_MY_SQL As String = "MySQL"
  Private Const DATA_WAREHOUSE_CAPTION_UNKNOWN As String = "Unknown"
#End Region

#Region "Member Variables"
  Private m_intValue As DataWarehouseTypeEnum
#End Region

#Region "Constructors/Destructors"
  Public Sub New()
    ' A new instance defaults to MSAccess2003, not Unknown, so Clone's temporary object briefly
    ' holds that value until Copy overwrites it.
    m_intValue = DataWarehouseTypeEnum.MSAccess2003
  End Sub

  Public Sub New(ByVal intValue As DataWarehouseTypeEnum)
    m_intValue = intValue
  End Sub
#End Region

#Region "Properties"
  Public Property value() As DataWarehouseTypeEnum
    Get
      Return m_intValue
    End Get
    Set(ByVal intValue As DataWarehouseTypeEnum)
      m_intValue = intValue
    End Set
  End Property

  ''' <summary>
  ''' Joined as Start &amp; name &amp; End, this gives [Name] for Access and SQL Server and `Name`
  ''' for MySQL; unlisted values get brackets.
  ''' </summary>
  Public ReadOnly Property SQLQualifierStart() As String
    Get
      Dim strResult As String

      Select Case m_intValue
        Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007
          strResult = "["

        Case DataWarehouseTypeEnum.MSSQLServer, _
             DataWarehouseTypeEnum.MSSQLServerAzure, _
             DataWarehouseTypeEnum.MSSQLServerExpress
          strResult = "["

        Case DataWarehouseTypeEnum.MySQL
          strResult = "`"

        Case Else
          strResult = "["
      End Select

      Return strResult

    End Get
  End Property


  ''' <summary>
  ''' Must stay paired case by case with SQLQualifierStart, or quoted identifiers would open with
  ''' one character and close with another.
  ''' </summary>
  Public ReadOnly Property SQLQualifierEnd() As String
    Get
      Dim strResult As String

      Select Case m_intValue
        Case DataWarehouseTypeEnum.MSAccess2003, DataWarehouseTypeEnum.MSAccess2007
          strResult = "]"

        Case DataWarehouseTypeEnum.MSSQLServer, _
             DataWarehouseTypeEnum.MSSQLServerAzure, _
             DataWarehouseTypeEnum.MSSQLServerExpress
          strResult = "]"

        Case DataWarehouseTypeEnum.MySQL
          strResult = "`"

        Case Else
          strResult = "]"

      End Select

      Return strResult
    End Get
  End Property
#End Region

#Region "String Representations"
  'Accessors for underlying database representation
  Public Function ToDBString() As String
    Dim strResult As String

    ' The Else branch catches integers cast into the enum that match no named member and reports
    ' them as Unknown.
    Select Case m_intValue
      Case DataWarehouseTypeEnum.MSAccess2003
        strResult = DATA_WAREHOUSE_TYPE_ACCESS_2003
      Case DataWarehouseTypeEnum.MSAccess2007
        strResult = DATA_WAREHOUSE_TYPE_ACCESS_2007
      Case DataWarehouseTypeEnum.MSSQLServer
        strResult = DATA_WAREHOUSE_TYPE_SQL_SERVER
      Case DataWarehouseTypeEnum.MSSQLServerAzure
        strResult = DATA_WAREHOUSE_TYPE_SQL_SERVER_AZURE
      Case DataWarehouseTypeEnum.MSSQLServerExpress
        strResult = DATA_WAREHOUSE_TYPE_SQL_SERVER_EXPRESS
      Case DataWarehouseTypeEnum.MySQL
        strResult = DATA_WAREHOUSE_TYPE_MY_SQL
      Case DataWarehouseTypeEnum.Unknown
        strResult = DATA_WAREHOUSE_TYPE_UNKNOWN
      Case Else
        strResult = DATA_WAREHOUSE_TYPE_UNKNOWN
    End Select

    Return strResult

  End Function

  ''' <summary>
  ''' Shared so a stored string can be parsed without an instance; Nothing, empty or unrecognised
  ''' text all map to Unknown.
  ''' </summary>
  Public Shared Function FromDBString(ByVal value As String) As DataWarehouseTypeEnum
    Dim intResult As DataWarehouseTypeEnum

    Select Case value
      Case DATA_WAREHOUSE_TYPE_ACCESS_2003
        intResult = DataWarehouseTypeEnum.MSAccess2003

      Case DATA_WAREHOUSE_TYPE_ACCESS_2007
        intResult = DataWarehouseTypeEnum.MSAccess2007

      Case DATA_WAREHOUSE_TYPE_SQL_SERVER
        intResult = DataWarehouseTypeEnum.MSSQLServer

      Case DATA_WAREHOUSE_TYPE_SQL_SERVER_AZURE
        intResult = DataWarehouseTypeEnum.MSSQLServerAzure

      Case DATA_WAREHOUSE_TYPE_SQL_SERVER_EXPRESS
        intResult = DataWarehouseTypeEnum.MSSQLServerExpress

      Case DATA_WAREHOUSE_TYPE_MY_SQL
        intResult = DataWarehouseTypeEnum.MySQL

      Case DATA_WAREHOUSE_TYPE_UNKNOWN
        intResult = DataWarehouseTypeEnum.Unknown

      Case Else
        intResult = DataWarehouseTypeEnum.Unknown

    End Select

    Return intResult

  End Function

  'For display purposes. May need to be translated.
  Public Overrides Function ToString() As String
    Dim strResult As String
    ' Gives the display caption rather than the stored string, so its result must not be written
    ' back where FromDBString will read it.
    Select Case m_intValue
      Case DataWarehouseTypeEnum.MSAccess2003
        strResult = DATA_WAREHOUSE_CAPTION_ACCESS_2003
      Case DataWarehouseTypeEnum.MSAccess2007
        strResult = DATA_WAREHOUSE_CAPTION_ACCESS_2007
      Case DataWarehouseTypeEnum.MSSQLServer
        strResult = DATA_WAREHOUSE_CAPTION_SQL_SERVER
      Case DataWarehouseTypeEnum.MSSQLServerAzure
        strResult = DATA_WAREHOUSE_CAPTION_SQL_SERVER_AZURE
      Case DataWarehouseTypeEnum.MSSQLServerExpress
        strResult = DATA_WAREHOUSE_CAPTION_SQL_SERVER_EXPRESS
      Case DataWarehouseTypeEnum.MySQL
        strResult = DATA_WAREHOUSE_CAPTION_MY_SQL
      Case DataWarehouseTypeEnum.Unknown
        strResult = DATA_WAREHOUSE_CAPTION_UNKNOWN
      Case Else
        strResult = DATA_WAREHOUSE_CAPTION_UNKNOWN
    End Select

    Return strResult

  End Function

  Public Shared Function FromString(ByVal value As String) As DataWarehouseTypeEnum
    Dim intResult As DataWarehouseTypeEnum
    ' Reverses ToString. "Microsoft SQL Server" parses the same way here and in FromDBString, but
    ' the Access DB string passed here yields Unknown, because the Access captions differ from the
    ' Access DB strings.
    Select Case value
      Case DATA_WAREHOUSE_CAPTION_ACCESS_2003
        intResult = DataWarehouseTypeEnum.MSAccess2003
      Case DATA_WAREHOUSE_CAPTION_ACCESS_2007
        intResult = DataWarehouseTypeEnum.MSAccess2007
      Case DATA_WAREHOUSE_CAPTION_SQL_SERVER
        intResult = DataWarehouseTypeEnum.MSSQLServer
      Case DATA_WAREHOUSE_CAPTION_SQL_SERVER_AZURE
        intResult = DataWarehouseTypeEnum.MSSQLServerAzure
      Case DATA_WAREHOUSE_CAPTION_SQL_SERVER_EXPRESS
        intResult = DataWarehouseTypeEnum.MSSQLServerExpress
      Case DATA_WAREHOUSE_CAPTION_MY_SQL
        intResult = DataWarehouseTypeEnum.MySQL
      Case DATA_WAREHOUSE_CAPTION_UNKNOWN
        intResult = DataWarehouseTypeEnum.Unknown
      Case Else
        intResult = DataWarehouseTypeEnum.Unknown
    End Select

    Return intResult

  End Function
#End Region

#Region "Copiers"
  ''' <summary>
  ''' Satisfies ICloneable by returning the strongly typed Clone result as Object.
  ''' </summary>
  Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  Public Function Clone() As DataWarehouseType
    Dim objResult As New DataWarehouseType
    ' Only the enum value is state, so copying it makes the clone equal to the source.
    objResult.Copy(Me)
    Return objResult
  End Function

  Public Sub Copy(ByVal o As DataWarehouseType)
    ' Goes through the value property on both sides; passing Nothing raises a
    ' NullReferenceException.
    value = o.value
  End Sub
#End Region

  ''' <summary>
  ''' Nothing and non-matching types give False, while the checks run in order from reference
  ''' identity to value and string forms.
  ''' </summary>
  Public Overrides Function Equals(ByVal o As Object) As Boolean
    If o Is Nothing Then
      Return False
    ElseIf o Is Me Then
      Return True
    ElseIf TypeOf o Is DataWarehouseType Then
      If CType(o, DataWarehouseType).value = value Then
        Return True
      Else
        Return False
      End If
    ElseIf TypeOf o Is DataWarehouseTypeEnum Then
      ' A boxed enum matches on value; a plain Integer fails the TypeOf test above and falls to
      ' the final False even when its number equals the enum's.
      If CType(o, DataWarehouseTypeEnum) = value Then
        Return True
      Else
        Return False
      End If
    ElseIf TypeOf o Is String Then
      'Check for proper string representation
      If String.Compare(CStr(o), ToString(), True) = 0 Then
        ' Matched against the caption with case ignored, so "mysql" equals an instance holding
        ' MySQL.
        Return True
      ElseIf String.Compare(CStr(o), ToDBString(), True) = 0 Then
        ' A second chance against the stored string, so "microsoft accress ace 12.0" also equals
        ' an MSAccess2007 instance.
        Return True
      Else
        Return False
      End If
    Else
      Return False
    End If

  End Function

  'Array accessors
  Public Shared Function ToArray_All() As DataWarehouseType()
    ' A VB array bound of 5 gives six slots, indexes 0 to 5, one per selectable type, and Unknown
    ' is left out.
    Dim objResult(5) As DataWarehouseType

    objResult(0) = New DataWarehouseType(DataWarehouseTypeEnum.MSAccess2003)
    objResult(1) = New DataWarehouseType(DataWarehouseTypeEnum.MSAccess2007)
    objResult(2) = New DataWarehouseType(DataWarehouseTypeEnum.MSSQLServer)
    objResult(3) = New DataWarehouseType(DataWarehouseTypeEnum.MSSQLServerAzure)
    objResult(4) = New DataWarehouseType(DataWarehouseTypeEnum.MSSQLServerExpress)
    objResult(5) = New DataWarehouseType(DataWarehouseTypeEnum.MySQL)

    Return objResult
  End Function

  Public Shared Function ToArray_SQLServers() As DataWarehouseType()
    ' A bound of 2 gives three slots holding only the SQL Server family, in the same order as
    ' ToArray_All.
    Dim objResult(2) As DataWarehouseType

    objResult(0) = New DataWarehouseType(DataWarehouseTypeEnum.MSSQLServer)
    objResult(1) = New DataWarehouseType(DataWarehouseTypeEnum.MSSQLServerAzure)
    objResult(2) = New DataWarehouseType(DataWarehouseTypeEnum.MSSQLServerExpress)

    Return objResult

  End Function

End Class
