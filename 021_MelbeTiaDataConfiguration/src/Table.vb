' Holds the metadata for one table and derives everything else from its name prefix: the owning
' system, whether it is read or write, and the linked, temp, extracted and unprefixed name forms.
' LinkedTables is a case-insensitive set of other Table objects, used for each table's data and
' conversion dependencies. Option Compare Text makes every plain = and <> string comparison in
' this file case-insensitive, including the prefix checks in GetOriginalTableName and
' SetImportedName and the string branch of Equals. Copy fills an existing instance field by field,
' and Clone builds a new Table and copies into it, so both duplicate a table the same way.
Option Compare Text

Imports Microsoft.VisualBasic.ControlChars
Imports MelbeTia.Core
Imports System.Collections.Generic

''' <summary>
''' Metadata for one table: its name, key and date fields, query prefixes, and dependencies on other
''' tables. The name prefix (MYOB_, MAC_, EXO_, GALTAREX_, MYOXIMPORT_, QUICKBOOKS_, XERO_, BUDGETLINK_,
''' STANDARD_, SYSTEM_) decides which system the table belongs to and whether it is writable.
''' </summary>
Public Class Table
    Implements ICloneable
    'Class to hold meta data for MYOB tables
    'It is a fundamental building block within the automation code

    Private m_intTableID As Integer
    ''' <summary>
    ''' Every name-based test and derived name reads this field. The property setter trims it, but
    ''' SetImportedName writes it directly without trimming.
    ''' </summary>
    Private m_strTableName As String = ""
    Private m_strIDFieldName As String = ""
    Private m_strDateFieldName As String = ""
    Private m_strQueryPrefix As String = "" 'Used to modify the table name when accessing data (used to access historical data)
    Private m_strSystemDataWarehouseName As String = "" 'Used to indicate that a SYSTEM_DATA_ table has a Data Warehouse fields

    Private m_strConversionQueryPrefix As String = "" 'Used to hold a modified tablename when accessing snapshot data
    Private m_strXeroScope10a As String = ""
    Private m_strXeroScope20 As String = ""
    Private m_strXeroProvideProgrammaticID As String = ""
    Private m_strXeroProvideXmlName As String = ""
    Private m_strXeroConsumeProgrammaticID As String = ""
    Private m_strXeroConsumeXmlName As String = ""
    Private m_intParentTableID As Integer

    ''' <summary>
    ''' Both dependency lists are created in the constructor and never reassigned, so their getters
    ''' never return Nothing. Copy refills them in place rather than replacing them.
    ''' </summary>
    Private m_objGetDataDependencies As LinkedTables
    Private m_objConversionDependencies As LinkedTables
    ''' <summary>
    ''' Stays Nothing until the UniquenessFields getter first runs, which creates it on demand.
    ''' </summary>
    Private m_objUniquenessFields As TableUniquenessFields
    Private m_objDeprecatedNames As New TableDeprecatedNames
    ''' <summary>
    ''' Because the default is NativeMetaTable, a new table reports IsConversionAvailable as True.
    ''' The TableType property is read-only, so other code changes the type through this object, as
    ''' Copy does.
    ''' </summary>
    Private m_objTableType As New TableType(TableTypeEnum.NativeMetaTable)
    ''' <summary>
    ''' Created lazily by the WriteGALTAREXSettings getter. It stays Nothing for tables that do not
    ''' qualify.
    ''' </summary>
    Private m_objWriteGALTAREXSettings As TableWriteGALTAREXSettings = Nothing
    Private m_bolIsInternal As Boolean = False
    Private m_bolIsRequiredInMelbeTiaCache As Boolean = False
    Private m_bolIsLicensed As Boolean = False

    ''' <summary>
    ''' The deprecated-names and table-type objects are initialised where they are declared, and
    ''' uniqueness fields are created lazily, so only the two dependency lists need setting up here.
    ''' </summary>
    Sub New()
        'No attached dependencies
        m_objGetDataDependencies = New LinkedTables
        m_objConversionDependencies = New LinkedTables
    End Sub

    Public Property TableID() As Integer
        Get
            Return m_intTableID
        End Get
        Set(ByVal Value As Integer)
            m_intTableID = Value
        End Set
    End Property

    Public Property TableName() As String
        Get
            Return m_strTableName
        End Get
        Set(ByVal Value As String)
            ' Every string setter trims its value, so a copy made through these setters also comes
            ' out trimmed.
            m_strTableName = Value.Trim
        End Set
    End Property

    Public Property IDFieldName() As String
        Get
            Return m_strIDFieldName
        End Get
        Set(ByVal Value As String)
            m_strIDFieldName = Value.Trim
        End Set
    End Property

    Public Property DateFieldName() As String
        Get
            Return m_strDateFieldName
        End Get
        Set(ByVal Value As String)
            m_strDateFieldName = Value.Trim
        End Set
    End Property

    Public Property QueryPrefix() As String
        Get
            Return m_strQueryPrefix
        End Get
        Set(ByVal Value As String)
            m_strQueryPrefix = Value.Trim
        End Set
    End Property

    Public Property SystemDataWarehouseName() As String
        Get
            Return m_strSystemDataWarehouseName
        End Get
        Set(ByVal Value As String)
            m_strSystemDataWarehouseName = Value.Trim
        End Set
    End Property

    Public Property ConversionQueryPrefix() As String
        Get
            Return m_strConversionQueryPrefix
        End Get
        Set(ByVal Value As String)
            m_strConversionQueryPrefix = Value.Trim
        End Set
    End Property

    Public Property XeroScope10a() As String
        Get
            Return m_strXeroScope10a
        End Get
        Set(ByVal Value As String)
            m_strXeroScope10a = Value.Trim
        End Set
    End Property

    Public Property XeroScope20() As String
        Get
            Return m_strXeroScope20
        End Get
        Set(ByVal Value As String)
            m_strXeroScope20 = Value.Trim
        End Set
    End Property

    Public Property XeroProvideProgrammaticID() As String
        Get
            Return m_strXeroProvideProgrammaticID
        End Get
        Set(ByVal Value As String)
            m_strXeroProvideProgrammaticID = Value.Trim
        End Set
    End Property

    Public Property XeroProvideXmlName() As String
        Get
            Return m_strXeroProvideXmlName
        End Get
        Set(ByVal Value As String)
            m_strXeroProvideXmlName = Value.Trim
        End Set
    End Property

    Public Property XeroConsumeProgrammaticID() As String
        Get
            Return m_strXeroConsumeProgrammaticID
        End Get
        Set(ByVal Value As String)
            m_strXeroConsumeProgrammaticID = Value.Trim
        End Set
    End Property

    Public Property XeroConsumeXmlName() As String
        Get
            Return m_strXeroConsumeXmlName
        End Get
        Set(ByVal Value As String)
            m_strXeroConsumeXmlName = Value.Trim
        End Set
    End Property

    Public Property ParentTableID() As Integer
        Get
            Return m_intParentTableID
        End Get
        Set(ByVal Value As Integer)
            m_intParentTableID = Value
        End Set
    End Property

    Public Property IsRequiredInMelbeTiaCache() As Boolean
        Get
            Return m_bolIsRequiredInMelbeTiaCache
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsRequiredInMelbeTiaCache = Value
        End Set
    End Property

    Public Property IsLicensed() As Boolean
        Get
            Return m_bolIsLicensed
        End Get
        Set(ByVal Value As Boolean)
            m_bolIsLicensed = Value
        End Set
    End Property

    Public ReadOnly Property TableType() As TableType
        Get
            Return m_objTableType
        End Get
    End Property

    Public ReadOnly Property WriteGALTAREXSettings() As TableWriteGALTAREXSettings
        Get
            On Error Resume Next
            ' IsWriteTable is true only for MYOXIMPORT_ names, and those also pass
            ' IsGALTAREXTable, so in practice only non-internal MYOXIMPORT_ tables get a settings
            ' object. Once created it is cached, even if the name or type changes later.
            If m_objWriteGALTAREXSettings Is Nothing Then
                If IsWriteTable() And IsGALTAREXTable() Then
                    m_objWriteGALTAREXSettings = New TableWriteGALTAREXSettings
                End If
            End If
            Return m_objWriteGALTAREXSettings
        End Get
    End Property

    Public ReadOnly Property GetLinkedTableName() As String
        Get
            ' The prefix is removed first, e.g. "XERO_Invoices" becomes "LINKED_Invoices", and an
            ' unprefixed "Invoices" gives the same result.
            Return "LINKED_" & GetUnprefixedTableName()
        End Get
    End Property

    Public ReadOnly Property GetTempArchiveTableName() As String
        Get
            Return "TEMP_" & GetUnprefixedTableName()
        End Get
    End Property

    Public ReadOnly Property GetTablePrefix() As String
        Get
            ' Returns everything up to and including the first underscore, e.g. "MYOB_Customers"
            ' gives "MYOB_". If there is no underscore, or the name starts with one (IndexOf
            ' returns -1 or 0), the whole name is returned.
            Dim intPosition As Integer = m_strTableName.IndexOf("_")
            If intPosition >= 1 Then
                Return m_strTableName.Substring(0, intPosition + 1)
            Else
                Return m_strTableName
            End If
        End Get
    End Property

    Public ReadOnly Property GetOriginalTableName() As String
        Get
            ' Only MYOB_, MAC_ and EXO_ are stripped here. Names with any other listed prefix come
            ' back whole, so "MYOB_Customers" gives "Customers" and "XERO_Invoices" gives
            ' "XERO_Invoices". The comparisons follow Option Compare Text, so "myob_Customers"
            ' also matches.
            On Error Resume Next
            'Returns a MYOB acclink table name if the current table definition is an exacct table
            Dim bolMatch As Boolean = False
            Dim strPrefix As String
            Dim intPrefixLength As Integer
            Dim strResult As String = ""

            If Not bolMatch Then
                strPrefix = "MYOB_"
                intPrefixLength = strPrefix.Length
                If m_strTableName.Substring(0, intPrefixLength) = strPrefix Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "MAC_"
                intPrefixLength = strPrefix.Length
                If m_strTableName.Substring(0, intPrefixLength) = strPrefix Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "EXO_"
                intPrefixLength = strPrefix.Length
                If m_strTableName.Substring(0, intPrefixLength) = strPrefix Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            ' "MYOXIMPORT_" does not start with "GALTAREX_" (the fifth character differs), so the
            ' order of these two checks does not change the result.
            If Not bolMatch Then
                ' From here on, a matching prefix keeps the full name. That is the same value the
                ' final fallback returns, so these branches only stop the later checks from
                ' running.
                strPrefix = "GALTAREX_"
                intPrefixLength = strPrefix.Length
                If m_strTableName.Substring(0, intPrefixLength) = strPrefix Then
                    strResult = m_strTableName
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "MYOXIMPORT_"
                intPrefixLength = strPrefix.Length
                If m_strTableName.Substring(0, intPrefixLength) = strPrefix Then
                    strResult = m_strTableName
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "QUICKBOOKS_"
                intPrefixLength = strPrefix.Length
                If m_strTableName.Substring(0, intPrefixLength) = strPrefix Then
                    strResult = m_strTableName
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "XERO_"
                intPrefixLength = strPrefix.Length
                If m_strTableName.Substring(0, intPrefixLength) = strPrefix Then
                    strResult = m_strTableName
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "BUDGETLINK_"
                intPrefixLength = strPrefix.Length
                If m_strTableName.Substring(0, intPrefixLength) = strPrefix Then
                    strResult = m_strTableName
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "STANDARD_"
                intPrefixLength = strPrefix.Length
                If m_strTableName.Substring(0, intPrefixLength) = strPrefix Then
                    strResult = m_strTableName
                    bolMatch = True
                End If
            End If

            ' Any unlisted prefix, such as SYSTEM_, or a name with no prefix at all, is returned
            ' unchanged.
            If Not bolMatch Then
                strResult = m_strTableName
            End If
            Return strResult
        End Get
    End Property

    Public Function GetPossibleTableNames() As String()
        Dim intPrefix As Integer
        Dim strResult As String()
        ' The first branch sizes the array as deprecated count plus two. With 3 deprecated names
        ' the upper bound is 0+1+2+1 = 4, giving five slots: the name, the original name, then the
        ' three deprecated names. The other branch sizes it as count plus one, with the name only
        ' in slot 0.
        If IsMYOBTable() Then
            intPrefix = 2
            ReDim strResult(0 + 1 + (m_objDeprecatedNames.Count - 1) + 1)
            strResult(0) = TableName
            strResult(1) = GetOriginalTableName()
        Else
            intPrefix = 1
            ReDim strResult(0 + (m_objDeprecatedNames.Count - 1) + 1)
            strResult(0) = TableName
        End If
        ' Deprecated names start right after the fixed slots and keep their collection order.
        ' Duplicates are not removed, so for a MYOB table whose deprecated name equals its
        ' original name, that name appears twice.
        For Counter As Integer = 0 To m_objDeprecatedNames.Count - 1
            strResult(Counter + intPrefix) = m_objDeprecatedNames.ItemByIndex(Counter).DeprecatedName
        Next
        Return strResult
    End Function

    Public ReadOnly Property GetUnprefixedTableName() As String
        Get
            ' Unlike GetOriginalTableName, this strips all nine listed prefixes, and it uses
            ' IsPrefixed, which checks the length first and ignores case. For example,
            ' "XERO_Invoices" gives "Invoices" here.
            On Error Resume Next
            'Returns the table name without any MYOB prefix

            Dim bolMatch As Boolean = False
            Dim strResult As String
            Dim strPrefix As String
            Dim intPrefixLength As Integer

            strResult = ""

            If Not bolMatch Then
                strPrefix = "MYOB_"
                intPrefixLength = strPrefix.Length
                If IsPrefixed(strPrefix) Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "MAC_"
                intPrefixLength = strPrefix.Length
                If IsPrefixed(strPrefix) Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "EXO_"
                intPrefixLength = strPrefix.Length
                If IsPrefixed(strPrefix) Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "GALTAREX_"
                intPrefixLength = strPrefix.Length
                If IsPrefixed(strPrefix) Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "MYOXIMPORT_"
                intPrefixLength = strPrefix.Length
                If IsPrefixed(strPrefix) Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "QUICKBOOKS_"
                intPrefixLength = strPrefix.Length
                If IsPrefixed(strPrefix) Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "XERO_"
                intPrefixLength = strPrefix.Length
                If IsPrefixed(strPrefix) Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "BUDGETLINK_"
                intPrefixLength = strPrefix.Length
                If IsPrefixed(strPrefix) Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            If Not bolMatch Then
                strPrefix = "STANDARD_"
                intPrefixLength = strPrefix.Length
                If IsPrefixed(strPrefix) Then
                    strResult = m_strTableName.Substring(intPrefixLength)
                    bolMatch = True
                End If
            End If

            ' No prefix matched, e.g. "SYSTEM_Users" stays "SYSTEM_Users". Because SYSTEM_ is not
            ' stripped, GetLinkedTableName gives "LINKED_SYSTEM_Users" for it.
            If Not bolMatch Then
                strResult = m_strTableName
            End If

            Return strResult

        End Get
    End Property

    Public ReadOnly Property GetExtractedTableName() As String
        Get
            ' Appends the extension to the full prefixed name, e.g. "MYOB_Customers" becomes
            ' "MYOB_Customers.txt".
            Return m_strTableName & ".txt"
        End Get
    End Property

    Public ReadOnly Property GetInterfaceTableName() As String
        Get
            Return m_strTableName
        End Get
    End Property

    ''' <summary>
    ''' Ensures the stored name carries strPrefix exactly once, e.g. with prefix "XERO_", "Contacts"
    ''' becomes "XERO_Contacts" and "xero_Contacts" is kept as is. The name is stored without
    ''' trimming and bypasses the TableName setter.
    ''' </summary>
    Public Sub SetImportedName(ByVal strPrefix As String, ByVal strName As String)
        Dim intPrefixLength As Integer = strPrefix.Length
        ' A name no longer than the prefix always gets the prefix added, even when it equals the
        ' prefix, so "XERO_" becomes "XERO_XERO_". This branch also keeps Substring from running
        ' past the end of a short name.
        If strName.Length <= intPrefixLength Then
            m_strTableName = strPrefix & strName
        Else
            ' Under Option Compare Text this match ignores case, and an existing prefix is kept in
            ' its original casing.
            If strName.Substring(0, intPrefixLength) = strPrefix Then
                m_strTableName = strName
            Else
                m_strTableName = strPrefix & strName
            End If
        End If
    End Sub

    Public Function IsDataFileTypeTable(ByVal objDataFileType As DataFileType) As Boolean
        ' The lookup key includes the trailing underscore, e.g. "MYOB_". For a name without an
        ' underscore the whole name is used as the key.
        Dim strPrefix As String = GetTablePrefix()
        Return objDataFileType.Prefixes(strPrefix)
    End Function

    Public Function IsEXOTable() As Boolean
        Try
            Dim bolResult As Boolean = False
            ' Each Is...Table test is a case-insensitive IsPrefixed check wrapped in Try, so any
            ' failure reports False rather than raising.
            If Not bolResult Then bolResult = IsPrefixed("EXO_")
            Return bolResult
        Catch exError As Exception
            Return False
        End Try
    End Function

    Public Function IsMYOBTable() As Boolean
        Try
            Dim bolResult As Boolean = False
            If Not bolResult Then bolResult = IsPrefixed("MYOB_")
            Return bolResult
        Catch exError As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both GALTAREX_ and MYOXIMPORT_ names count as GALTAREX tables.
    ''' </summary>
    Public Function IsGALTAREXTable() As Boolean
        Try
            Dim bolResult As Boolean = False
            If Not bolResult Then bolResult = IsPrefixed("GALTAREX_")
            If Not bolResult Then bolResult = IsPrefixed("MYOXIMPORT_")
            Return bolResult
        Catch exError As Exception
            Return False
        End Try
    End Function

    Public Function IsMYOBMACTable() As Boolean
        Try
            Dim bolResult As Boolean = False
            If Not bolResult Then bolResult = IsPrefixed("MAC_")
            Return bolResult
        Catch exError As Exception
            Return False
        End Try
    End Function

    Public Function IsQuickbooksTable() As Boolean
        Try
            Dim bolResult As Boolean = False
            If Not bolResult Then bolResult = IsPrefixed("QUICKBOOKS_")
            Return bolResult
        Catch exError As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An InternalIDTable is neither read nor write. Every other table is exactly one of the two,
    ''' so this is the complement of IsWriteTable.
    ''' </summary>
    Public Function IsReadTable() As Boolean
        Try
            Select Case m_objTableType.Value
                Case TableTypeEnum.InternalIDTable
                    Return False
                Case Else
                    Return Not IsWriteTable()
            End Select
        Catch exError As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Outside InternalIDTable, only a MYOXIMPORT_ prefix makes a table writable. Every other
    ''' prefix, including GALTAREX_, is read-only.
    ''' </summary>
    Public Function IsWriteTable() As Boolean
        Try
            Select Case m_objTableType.Value
                Case TableTypeEnum.InternalIDTable
                    Return False
                Case Else
                    Dim bolResult As Boolean
                    bolResult = False
                    If Not bolResult Then bolResult = IsPrefixed("MYOXIMPORT_")
                    Return bolResult
            End Select
        Catch exError As Exception
            Return False
        End Try
    End Function

    Public Function IsXeroTable() As Boolean
        Try
            Dim bolResult As Boolean = False
            If Not bolResult Then bolResult = IsPrefixed("XERO_")
            Return bolResult
        Catch exError As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' BUDGETLINK_ and STANDARD_ tables both count as standard tables.
    ''' </summary>
    Public Function IsStandardTable() As Boolean
        Try
            Dim bolResult As Boolean = False
            If Not bolResult Then bolResult = IsPrefixed("BUDGETLINK_")
            If Not bolResult Then bolResult = IsPrefixed("STANDARD_")
            Return bolResult
        Catch exError As Exception
            Return False
        End Try
    End Function

    Public Function IsSystemTable() As Boolean
        Try
            Dim bolResult As Boolean = False
            If Not bolResult Then bolResult = IsPrefixed("SYSTEM_")
            Return bolResult
        Catch exError As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The length check comes first so that Substring never runs past the end of a short name.
    ''' String.Compare with ignoreCase True makes the match case-insensitive whatever Option Compare
    ''' is set to.
    ''' </summary>
    Private Function IsPrefixed(ByVal strPrefixed As String) As Boolean
        Try
            If m_strTableName.Length >= strPrefixed.Length Then
                Return (String.Compare(m_strTableName.Substring(0, strPrefixed.Length), strPrefixed, True) = 0)
            Else
                Return False
            End If
        Catch exError As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property GetDataDependencies() As LinkedTables
        Get
            Return m_objGetDataDependencies
        End Get
    End Property

    Public ReadOnly Property ConversionDependencies() As LinkedTables
        Get
            Return m_objConversionDependencies
        End Get
    End Property

    Public ReadOnly Property DeprecatedNames() As TableDeprecatedNames
        Get
            Return m_objDeprecatedNames
        End Get
    End Property

    Public ReadOnly Property UniquenessFields() As TableUniquenessFields
        Get
            If m_objUniquenessFields Is Nothing Then m_objUniquenessFields = New TableUniquenessFields
            Return m_objUniquenessFields
        End Get
    End Property

    ''' <summary>
    ''' A NativeMetaTable can always be converted. Any other type needs either a
    ''' ConversionQueryPrefix or at least one conversion dependency.
    ''' </summary>
    Public ReadOnly Property IsConversionAvailable() As Boolean
        Get
            'Determine if Conversion is available automatically
            Select Case m_objTableType.Value
                Case TableTypeEnum.NativeMetaTable
                    Return True
                Case Else
                    If m_strConversionQueryPrefix.Length > 0 Then
                        Return True
                    ElseIf m_objConversionDependencies.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If
            End Select
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return m_strTableName
    End Function

    ''' <summary>
    ''' Equality depends on the argument's type. A Table is compared by TableID, a String by
    ''' TableName (case-insensitive under Option Compare Text), and an Integer by TableID. So two
    ''' tables with the same name but different IDs are not equal, and anything else is never equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf obj Is Me Then
            Return True
        ElseIf TypeOf obj Is Table Then
            Return TableID = CType(obj, Table).TableID
        ElseIf TypeOf obj Is String Then
            Return TableName = CType(obj, String)
        ElseIf TypeOf obj Is Integer Then
            Return TableID = CType(obj, Integer)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shadows the interface method name so callers get a typed Table. The private InternalClone is
    ''' what ICloneable.Clone maps to.
    ''' </summary>
    Public Shadows Function Clone() As Configuration.Table
        Return CType(InternalClone(), Configuration.Table)
    End Function

    ''' <summary>
    ''' Builds a fresh Table, so it starts with its own empty dependency lists and default type, and
    ''' then copies every field from this one.
    ''' </summary>
    Private Function InternalClone() As Object Implements System.ICloneable.Clone
        On Error Resume Next
        Dim objResult As New Table
        objResult.Copy(Me)
        Return objResult
    End Function

    ''' <summary>
    ''' Fields are copied through the property setters, so strings get trimmed again. The type,
    ''' dependency, uniqueness and deprecated-name objects already owned by this instance are
    ''' refilled rather than shared.
    ''' </summary>
    Public Sub Copy(ByVal o As Configuration.Table)
        On Error Resume Next
        Me.TableID = o.TableID
        Me.TableName = o.TableName
        Me.IDFieldName = o.IDFieldName
        Me.DateFieldName = o.DateFieldName
        Me.ParentTableID = o.ParentTableID
        Me.QueryPrefix = o.QueryPrefix
        Me.SystemDataWarehouseName = o.SystemDataWarehouseName
        Me.ConversionQueryPrefix = o.ConversionQueryPrefix
        Me.XeroScope10a = o.XeroScope10a
        Me.XeroScope20 = o.XeroScope20
        Me.XeroProvideProgrammaticID = o.XeroProvideProgrammaticID
        Me.XeroProvideXmlName = o.XeroProvideXmlName
        Me.XeroConsumeProgrammaticID = o.XeroConsumeProgrammaticID
        Me.XeroConsumeXmlName = o.XeroConsumeXmlName
        ' TableName and TableType must be copied before WriteGALTAREXSettings below, because that
        ' getter decides from them whether to create the settings object on this instance.
        Me.TableType.Copy(o.TableType)
        Me.IsRequiredInMelbeTiaCache = o.IsRequiredInMelbeTiaCache
        Me.IsLicensed = o.IsLicensed
        ' LinkedTables.Copy adds the same Table objects, so both tables' dependency lists point to
        ' shared Table instances rather than deep copies.
        Me.GetDataDependencies.Copy(o.GetDataDependencies)
        Me.ConversionDependencies.Copy(o.ConversionDependencies)
        Me.UniquenessFields.Copy(o.UniquenessFields)
        Me.DeprecatedNames.Copy(o.DeprecatedNames)
        ' For any table that is not a MYOXIMPORT_ write table, both sides return Nothing here and
        ' the call raises an error. On Error Resume Next absorbs it, so settings are copied only
        ' for GALTAREX write tables. The line stays last so that no other field is skipped.
        Me.WriteGALTAREXSettings.Copy(o.WriteGALTAREXSettings)
    End Sub

End Class

''' <summary>
''' A set of Table objects keyed by lower-cased table name. Adding, finding or removing by a name in
''' any casing reaches the same entry.
''' </summary>
Public Class LinkedTables
    Implements ICloneable
    Implements IEnumerable

    ''' <summary>
    ''' Stays Nothing until AddTable or Clear first runs. Every member checks for that and treats
    ''' Nothing as an empty set.
    ''' </summary>
    Private m_objDependencies As SafeSortedList(Of String, Table)

    ''' <summary>
    ''' Replaces the list with a new, empty one, so any enumerator taken before the call still walks
    ''' the old entries.
    ''' </summary>
    Public Sub Clear()
        m_objDependencies = New SafeSortedList(Of String, Table)
    End Sub

    ''' <summary>
    ''' The key is the table's current name, lower-cased. If the table is renamed later, its key
    ''' only follows the new name when RenameTable is called.
    ''' </summary>
    Public Sub AddTable(ByVal objTable As Table)
        If m_objDependencies Is Nothing Then
            m_objDependencies = New SafeSortedList(Of String, Table)
        End If
        'Ignore multiple additions
        m_objDependencies.SafeAdd(objTable.TableName.ToLower, objTable)
    End Sub

    Public Function Count() As Integer
        If Not m_objDependencies Is Nothing Then
            Return m_objDependencies.Count
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Looks the table up by name only, so a different Table object with the same name in any
    ''' casing also counts as linked.
    ''' </summary>
    Public Function IsLinked(ByVal objTable As Table) As Boolean
        If Not m_objDependencies Is Nothing Then
            Return m_objDependencies.ContainsKey(objTable.TableName.ToLower)
        Else
            Return False
        End If
    End Function

    Public Function IsLinked(ByVal strName As String) As Boolean
        If Not m_objDependencies Is Nothing Then
            Return m_objDependencies.ContainsKey(strName.ToLower)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when nothing has been added yet.
    ''' </summary>
    Public Function ItemByIndex(ByVal intIndex As Integer) As Table
        If Not m_objDependencies Is Nothing Then
            Return m_objDependencies.SafeItemByIndex(intIndex)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The name is lower-cased so that it matches the stored keys. Nothing comes back when the list
    ''' has never been created.
    ''' </summary>
    Public Function ItemByName(ByVal strName As String) As Table
        Dim objResult As Table = Nothing
        If Not m_objDependencies Is Nothing Then
            strName = strName.ToLower
            objResult = m_objDependencies.SafeItem(strName)
        Else
            Return Nothing
        End If
        Return objResult
    End Function

    Public Sub RemoveTable(ByVal objTable As Table)
        If Not m_objDependencies Is Nothing Then
            m_objDependencies.SafeRemove(objTable.TableName.ToLower)
        End If
    End Sub

    ''' <summary>
    ''' Moves the entry from the old key to the new key, both lower-cased, without changing the
    ''' Table object stored under it.
    ''' </summary>
    Public Sub RenameTable(ByVal objTable As Table, ByVal strOldName As String, ByVal strNewName As String)
        If Not m_objDependencies Is Nothing Then
            m_objDependencies.ReplaceKey(strOldName.ToLower, strNewName.ToLower)
        End If
    End Sub

    Public Shadows Function Clone() As LinkedTables
        Return CType(InternalClone(), LinkedTables)
    End Function

    Private Function InternalClone() As Object Implements System.ICloneable.Clone
        On Error Resume Next
        Dim objResult As New LinkedTables
        objResult.Copy(Me)
        Return objResult
    End Function

    ''' <summary>
    ''' The list is cleared first, so the result replaces the current contents instead of adding to
    ''' them. If anything fails during the loop, the list is cleared again, leaving it empty rather
    ''' than half-copied.
    ''' </summary>
    Public Sub Copy(ByVal o As LinkedTables)
        Dim objTable As Table
        Try
            Me.Clear()
            For Each objTable In o
                Me.AddTable(objTable)
            Next
        Catch ex As Exception
            Me.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored Table values. When nothing has been added, an empty array's enumerator is
    ''' returned, so For Each over a new LinkedTables yields nothing instead of failing.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        If Not m_objDependencies Is Nothing Then
            Return m_objDependencies.Values.GetEnumerator
        Else
            Dim objEmptyArray(-1) As Object
            Return objEmptyArray.GetEnumerator
        End If
    End Function

End Class
