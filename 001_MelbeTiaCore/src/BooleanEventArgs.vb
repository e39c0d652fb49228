''' <summary>
''' Holds one Boolean that is set once by the constructor and can then only be read back through the
''' Value property.
''' </summary>
Public Class BooleanEventArgs

#Region " Members "

    Private m_bolValue As Boolean

#End Region

#Region " Constructors "

    Public Sub New(ByVal value As Boolean)
        m_bolValue = value
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property Value() As Boolean
        Get
            Return Me.m_bolValue
        End Get
    End Property

#End Region

End Class
