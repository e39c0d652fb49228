' Stands for the Errors collection and Error object of Microsoft's ADO (ADODB): what a failed
' open or statement reported.
Namespace ADODB

    Public Class [Error]
        Public Property Number As Integer
        Public Property Description As String
        Public Property Source As String = "ADODB"
    End Class

    Public Class Errors
        Implements IEnumerable

        Private ReadOnly m_colErrors As New List(Of [Error])

        Public ReadOnly Property Count As Integer
            Get
                Return m_colErrors.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As [Error]
            Get
                Return m_colErrors(intIndex)
            End Get
        End Property

        Public Sub Clear()
            m_colErrors.Clear()
        End Sub

        ''' <summary>Notes a failure as ADO would: E_FAIL with the provider's message.</summary>
        Friend Sub Add(ByVal ex As Exception)
            m_colErrors.Add(New [Error] With {.Number = &H80004005, .Description = ex.Message})
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_colErrors.GetEnumerator
        End Function
    End Class

End Namespace
