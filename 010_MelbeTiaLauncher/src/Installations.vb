''' <summary>
''' Collection of detected installations. It does not sort itself: order is insertion order, so
''' callers sort before adding.
''' </summary>
Public Class Installations
Implements IEnumerable

    ' ------------------------------------------------------------------------------------------
    ' local variables to hold property values
    ' ------------------------------------------------------------------------------------------
    Private m_objSortedList As ArrayList = New ArrayList

    '----------------------------------------------------------------------------------------
    ' method : Method AddInstallation
    ' date   : 04.05.2011
    ' desc   : Adds an installation to the collection.
    '----------------------------------------------------------------------------------------
    Public Sub AddInstallation(ByVal objInstallation As Installation)
        ' No duplicate check is made. Adding the same installation twice lists it twice.
        Me.m_objSortedList.Add(objInstallation)
    End Sub

    '----------------------------------------------------------------------------------------
    ' method : Property Get Count
    ' date   : 04.05.2011
    ' desc   : Returns the amount of installations detected.
    '----------------------------------------------------------------------------------------
    Public ReadOnly Property Count() As Integer
        Get
            Return Me.m_objSortedList.Count
        End Get
    End Property

    '----------------------------------------------------------------------------------------
    ' method : Property Get ItemByIndex
    ' date   : 04.05.2011
    ' desc   : The default property - retrieves any installation by its index.
    '----------------------------------------------------------------------------------------
    Public Default ReadOnly Property ItemByIndex(ByVal intIndex As Integer) As Installation
        Get
            ' Valid indexes are 0 to Count - 1. Others throw ArgumentOutOfRangeException from the
            ' ArrayList.
            Return CType(Me.m_objSortedList(intIndex), Installation)
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates the underlying ArrayList. Adding items during a For Each throws
        ' InvalidOperationException.
        Return Me.m_objSortedList.GetEnumerator
    End Function
End Class
