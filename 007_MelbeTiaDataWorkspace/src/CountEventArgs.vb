''' <summary>
''' Event arguments that carry one integer Count, which starts at zero and can be read or set
''' freely.
''' </summary>
Public Class CountEventArgs
    Inherits System.EventArgs

    Private m_intCount As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Count() As Integer
        Get
            Return m_intCount
        End Get
        Set(ByVal Value As Integer)
            m_intCount = Value
        End Set
    End Property

End Class
