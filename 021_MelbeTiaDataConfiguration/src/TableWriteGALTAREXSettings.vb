' Holds a URL, an API version, three formula strings, a collection of requery parameters, two
' single requery result descriptors and a collection of fields. The four object members are
' created with the instance and exposed through read-only properties, so callers fill them in
' place rather than replacing them. Copy overwrites the strings and calls each child's own Copy,
' so a copy's child containers are objects separate from the source's.
Partial Public Class TableWriteGALTAREXSettings
    Implements ICloneable

#Region "Class Inlines"
    ''' <summary>
    ''' The string settings have no initialiser, so they are Nothing until set, unlike the child
    ''' objects' strings, which start as empty text.
    ''' </summary>
    Private m_strURL As String
    Private m_strApiVersion As String
    Private m_strDelimiterFormula As String
    Private m_strKeyFormula As String
    Private m_strRequeryModeFormula As String
    ''' <summary>
    ''' Created here because no constructor is declared; the read-only properties below return these
    ''' same instances on every call.
    ''' </summary>
    Private m_objRequeryParams As New TableWriteGALTAREXRequeryParams
    Private m_objRequeryResultUID As New TableWriteGALTAREXRequeryResult
    Private m_objRequeryResultRowVersion As New TableWriteGALTAREXRequeryResult
    Private m_objFields As New TableWriteGALTAREXFields
#End Region

#Region "Constructors / destructors"

#End Region

#Region "Properties"

    Public Property URL() As String
        Get
            Return m_strURL
        End Get
        Set(ByVal value As String)
            m_strURL = value
        End Set
    End Property

    Public Property ApiVersion() As String
        Get
            Return m_strApiVersion
        End Get
        Set(ByVal value As String)
            m_strApiVersion = value
        End Set
    End Property

    Public Property DelimiterFormula() As String
        Get
            Return m_strDelimiterFormula
        End Get
        Set(ByVal value As String)
            m_strDelimiterFormula = value
        End Set
    End Property

    Public Property KeyFormula() As String
        Get
            Return m_strKeyFormula
        End Get
        Set(ByVal value As String)
            m_strKeyFormula = value
        End Set
    End Property

    Public Property RequeryModeFormula() As String
        Get
            Return m_strRequeryModeFormula
        End Get
        Set(ByVal value As String)
            m_strRequeryModeFormula = value
        End Set
    End Property

    ''' <summary>
    ''' No setter, so to change the parameters call Add, Clear or Copy on the returned collection.
    ''' </summary>
    Public ReadOnly Property RequeryParams() As TableWriteGALTAREXRequeryParams
        Get
            Return m_objRequeryParams
        End Get
    End Property

    Public ReadOnly Property RequeryResultUID() As TableWriteGALTAREXRequeryResult
        Get
            Return m_objRequeryResultUID
        End Get
    End Property

    Public ReadOnly Property RequeryResultRowVersion() As TableWriteGALTAREXRequeryResult
        Get
            Return m_objRequeryResultRowVersion
        End Get
    End Property

    Public ReadOnly Property Fields() As TableWriteGALTAREXFields
        Get
            Return m_objFields
        End Get
    End Property

#End Region

#Region "ICloneable"
    ''' <summary>
    ''' Create a duplicate.
    ''' </summary>
    ''' <returns>A copy of this object.</returns>
    ''' <remarks></remarks>
    Public Shadows Function Clone() As TableWriteGALTAREXSettings
        Return CType(InternalClone(), TableWriteGALTAREXSettings)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' Copy(Me) fills the fresh instance; an error part way through is resumed, so the clone
        ' may lack the members copied after it.
        On Error Resume Next
        Dim objClone As New TableWriteGALTAREXSettings
        objClone.Copy(Me)
        Return objClone
    End Function

    ''' <summary>
    ''' Copies the specified object into this object.
    ''' </summary>
    ''' <param name="o">The object to copy from.</param>
    ''' <remarks></remarks>
    Public Sub Copy(ByVal o As TableWriteGALTAREXSettings)
        ' A Nothing source makes every line fail and leaves every member unchanged, and a failure
        ' in one line still lets the lines after it run.
        On Error Resume Next
        URL = o.URL
        ApiVersion = o.ApiVersion
        DelimiterFormula = o.DelimiterFormula
        KeyFormula = o.KeyFormula
        RequeryModeFormula = o.RequeryModeFormula
        ' Fields.Copy clears this collection before adding clones, so fields held before are
        ' dropped; RequeryParams.Copy below does the same.
        Fields.Copy(o.Fields)
        RequeryParams.Copy(o.RequeryParams)
        ' The results have no Clear; Copy overwrites their three strings in place, so instances
        ' returned earlier by RequeryResultUID and RequeryResultRowVersion show the new values.
        RequeryResultUID.Copy(o.RequeryResultUID)
        RequeryResultRowVersion.Copy(o.RequeryResultRowVersion)
    End Sub
#End Region

End Class
