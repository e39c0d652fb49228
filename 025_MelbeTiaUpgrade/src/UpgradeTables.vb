' Keeps UpgradeTable objects in an ArrayList in the order they are added, with lookup by position,
' a count and enumeration. The constructor's Clear creates the list, and every other member
' depends on that.
Option Strict Off
Option Explicit On
Public Class UpgradeTables
    Implements System.Collections.IEnumerable

    Private m_objUpgradeTables As System.Collections.ArrayList

    Public Sub Clear()
        m_objUpgradeTables = New System.Collections.ArrayList()
    End Sub

    ''' <summary>
    ''' Nothing and duplicate entries are accepted, and the table's own Index is not consulted for
    ''' its place in the list.
    ''' </summary>
    Public Sub AddUpgradeTable(ByVal o As UpgradeTable)
        m_objUpgradeTables.Add(o)
    End Sub
    Public Function ItemByIndex(ByVal i As Integer) As UpgradeTable
        ' An out-of-range position is swallowed here and the function returns Nothing.
        On Error Resume Next

        Return CType(m_objUpgradeTables(i), UpgradeTable)
    End Function
    Public Function Count() As Integer
        On Error Resume Next

        Return m_objUpgradeTables.Count
    End Function
#Region "IEnumerable Interface"
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objUpgradeTables.GetEnumerator
    End Function
#End Region

    Public Sub New()
        Clear()
    End Sub

End Class
