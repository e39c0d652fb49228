Partial Public Class TableWriteGALTAREXRequeryResult
    Implements ICloneable

#Region "Class inlines"

    ''' <summary>
    ''' All three text fields start as empty strings rather than Nothing.
    ''' </summary>
    Private m_strFieldName As String = ""
    Private m_strFieldType As String = ""
    Private m_strMarkup As String = ""

#End Region

#Region "Constructors / destructors"
    ''' <summary>
    ''' Initalizes a new instance of the TableWriteGALTAREXRequeryResult class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub
#End Region

#Region "Properties"
    Public Property FieldName() As String
        Get
            Return m_strFieldName
        End Get
        Set(ByVal value As String)
            m_strFieldName = value
        End Set
    End Property

    Public Property FieldType() As String
        Get
            Return m_strFieldType
        End Get
        Set(ByVal value As String)
            m_strFieldType = value
        End Set
    End Property

    Public Property Markup() As String
        Get
            Return m_strMarkup
        End Get
        Set(ByVal value As String)
            m_strMarkup = value
        End Set
    End Property
#End Region

#Region "Class functions"
#End Region

#Region "ICloneable"

    Public Shadows Function Clone() As TableWriteGALTAREXRequeryResult
        Return CType(InternalClone(), TableWriteGALTAREXRequeryResult)
    End Function

    ''' <summary>
    ''' Builds a new result and fills it through Copy with the name, type and markup.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        On Error Resume Next

        ' Create clone object
        Dim objClone As New TableWriteGALTAREXRequeryResult
        objClone.Copy(Me)

        ' Return clone object
        Return objClone
    End Function

    ''' <summary>
    ''' Unlike the field and parameter classes, this class has no Index. TableWriteGALTAREXSettings
    ''' holds each result singly rather than in a keyed collection.
    ''' </summary>
    Public Sub Copy(ByVal o As TableWriteGALTAREXRequeryResult)
        On Error Resume Next

        ' Copy values from original object
        FieldName = o.FieldName
        FieldType = o.FieldType
        Markup = o.Markup

    End Sub

#End Region

End Class
