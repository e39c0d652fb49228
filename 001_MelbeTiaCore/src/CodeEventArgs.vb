''' <summary>
''' Event data that pairs a CodeEventDelegate with any parameter object, both fixed at construction
''' and exposed read-only. Unlike BooleanEventArgs it derives from EventArgs, and it never invokes
''' the delegate itself.
''' </summary>
Public Class CodeEventArgs
    Inherits EventArgs

#Region " Members "

    Private m_objDelegate As CodeEventDelegate
    Private m_objParameter As Object

#End Region

#Region " Constructors "

    Public Sub New(ByVal objDelegate As CodeEventDelegate, ByVal objParameter As Object)
        m_objDelegate = objDelegate
        m_objParameter = objParameter
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property CodeEventDelegate() As CodeEventDelegate
        Get
            Return Me.m_objDelegate
        End Get
    End Property

    Public ReadOnly Property Parameter() As Object
        Get
            Return Me.m_objParameter
        End Get
    End Property

#End Region

End Class
