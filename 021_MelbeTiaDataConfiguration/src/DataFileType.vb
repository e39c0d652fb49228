' Holds one data file type as a row of SYSTEM_DataFileTypes stores it: the ID, display order,
' name, long and short captions, publisher, folder and database file names, a schema.ini flag, and
' a set of prefixes. DataFileTypes creates these objects, fills them when loading, and writes them
' back when saving. The ID is stored once but exposed two ways, as a Byte and as the enum. Equals
' matches on the ID, on the caption, or on an Integer ID. Copy transfers the scalar fields and
' leaves the prefixes alone.
Option Compare Text

Imports MelbeTia.Core

Partial Public Class DataFileType
    Implements ICloneable

    ' Type IDs under the names the data file screen compares them by.
    Public Const DataFileType_MYOB As DataFileTypeEnum = DataFileTypeEnum.MYOB
    Public Const DataFileType_MYOBSE As DataFileTypeEnum = DataFileTypeEnum.MYOBUS
    Public Const DataFileType_MYOBMac As DataFileTypeEnum = DataFileTypeEnum.MYOBMAC
    Public Const DataFileType_MYOBEXO As DataFileTypeEnum = DataFileTypeEnum.MYOBEXO
    Public Const DataFileType_GALTAREX As DataFileTypeEnum = DataFileTypeEnum.GALTAREX
    Public Const DataFileType_Quickbooks As DataFileTypeEnum = DataFileTypeEnum.Quickbooks
    Public Const DataFileType_Xero As DataFileTypeEnum = DataFileTypeEnum.XERO
    Public Const DataFileType_CustomSample As DataFileTypeEnum = DataFileTypeEnum.Custom
    Public Const DataFileType_TallySample As DataFileTypeEnum = DataFileTypeEnum.Sample

    Private m_intDataFileTypeID As DataFileTypeEnum
    Private m_intOrder As Byte
    Private m_strName As String
    Private m_strCaption As String
    Private m_strShortCaption As String
    Private m_strPublisher As String
    Private m_strFolderName As String
    Private m_strDatabaseFileName As String
    Private m_bolHasSchemaIniFile As Boolean
    Private m_objPrefixes As DataFileTypePrefixes

    Public Sub New()
        ' Parameterless construction uses type ID 0, not yet stored, and empty strings.
        ' CreateNewDataFileType builds its objects this way.
        Me.New(DataFileTypeEnum.Unknown)
    End Sub
    Public Sub New(ByVal intDataFileTypeID As DataFileTypeEnum)
        m_intDataFileTypeID = intDataFileTypeID
        m_strName = ""
        m_strCaption = ""
        m_strShortCaption = ""
        m_strPublisher = ""
        m_strFolderName = ""
        m_strDatabaseFileName = ""
        m_bolHasSchemaIniFile = False
        m_objPrefixes = New DataFileTypePrefixes
    End Sub

    ''' <summary>
    ''' DataFileTypeID and DataFileTypeEnum read and write the same field, so setting either one
    ''' changes the other; this Byte view covers 0 to 255.
    ''' </summary>
    Public Property DataFileTypeID() As Byte
        Get
            Return m_intDataFileTypeID
        End Get
        Set(ByVal value As Byte)
            m_intDataFileTypeID = value
        End Set
    End Property

    Public Property DataFileTypeEnum() As DataFileTypeEnum
        Get
            Return m_intDataFileTypeID
        End Get
        Set(ByVal value As DataFileTypeEnum)
            m_intDataFileTypeID = value
        End Set
    End Property
    ''' <summary>
    ''' DataFileTypes uses Order as the key of its ordered index, so changing it on an object
    ''' already in a collection also needs ReorderDataFileType.
    ''' </summary>
    Public Property Order() As Byte
        Get
            Return m_intOrder
        End Get
        Set(ByVal value As Byte)
            m_intOrder = value
        End Set
    End Property
    ''' <summary>
    ''' DataFileTypes keys its name index on the lowercase Name, so changing it on an object already
    ''' in a collection needs that key changed as well.
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property
    Public Property Caption() As String
        Get
            Return m_strCaption
        End Get
        Set(ByVal value As String)
            m_strCaption = value
        End Set
    End Property
    Public Property ShortCaption() As String
        Get
            Return m_strShortCaption
        End Get
        Set(ByVal value As String)
            m_strShortCaption = value
        End Set
    End Property
    Public Property Publisher() As String
        Get
            Return m_strPublisher
        End Get
        Set(ByVal value As String)
            m_strPublisher = value
        End Set
    End Property
    Public Property FolderName() As String
        Get
            Return m_strFolderName
        End Get
        Set(ByVal value As String)
            m_strFolderName = value
        End Set
    End Property
    Public Property DatabaseFileName() As String
        Get
            Return m_strDatabaseFileName
        End Get
        Set(ByVal value As String)
            m_strDatabaseFileName = value
        End Set
    End Property
    Public Property HasSchemaIniFile() As Boolean
        Get
            Return m_bolHasSchemaIniFile
        End Get
        Set(ByVal value As Boolean)
            m_bolHasSchemaIniFile = value
        End Set
    End Property
    Public ReadOnly Property Prefixes() As DataFileTypePrefixes
        Get
            Return m_objPrefixes
        End Get
    End Property

    ''' <summary>
    ''' Returns Caption, so list controls that show items through ToString display the caption.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_strCaption
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf obj Is Me Then
            Return True
        ElseIf TypeOf obj Is DataFileType Then
            Return (Me.DataFileTypeID = CType(obj, DataFileType).DataFileTypeID)
        ElseIf TypeOf obj Is String Then
            ' With Option Compare Text this comparison ignores case; for example, "xero" equals a
            ' caption of "Xero".
            Return (Me.Caption = CStr(obj))
        ElseIf TypeOf obj Is Integer Then
            ' Only a boxed Integer reaches this branch; a boxed Byte or enum value matches none of
            ' the branches and returns False.
            Return (Me.DataFileTypeID = CInt(obj))
        Else
            Return False
        End If
    End Function

    Public Overloads Function Clone() As DataFileType
        Return CType(InternalClone(), DataFileType)
    End Function
    ''' <summary>
    ''' Builds a default object and copies the fields across, so the result has its own empty prefix
    ''' set rather than the original's prefixes.
    ''' </summary>
    Private Overloads Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Dim o As DataFileType = New DataFileType()
        o.Copy(Me)
        Return o
    End Function
    ''' <summary>
    ''' Prefixes are not copied, so the target keeps whatever prefix set it already had.
    ''' </summary>
    Public Sub Copy(ByVal o As DataFileType)
        DataFileTypeID = o.DataFileTypeID
        Order = o.Order
        Name = o.Name
        Caption = o.Caption
        ShortCaption = o.ShortCaption
        Publisher = o.Publisher
        FolderName = o.FolderName
        DatabaseFileName = o.DatabaseFileName
        HasSchemaIniFile = o.HasSchemaIniFile
    End Sub
End Class
