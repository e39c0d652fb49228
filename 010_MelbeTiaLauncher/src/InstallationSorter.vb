''' <summary>
''' Orders Installation objects for ArrayList.Sort. Any installation named "system", in any letter
''' case, goes last, and the rest follow the reverse of the order given by CompareVersionString.
''' </summary>
Public Class InstallationSorter
Implements System.Collections.IComparer
    
    Public Sub New()
    End Sub
    
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim objConfiguration1 As Installation
        Dim objConfiguration2 As Installation
        Dim intComparisonResult As Integer
        
        If TypeOf x Is Installation And TypeOf y Is Installation Then
            objConfiguration1 = CType(x, Installation)
            objConfiguration2 = CType(y, Installation)
            
            ' Comparing x as "system" first means that two installations both named "system" also
            ' return 1.
            If String.Compare(objConfiguration1.Name, "system", True) = 0 Then
                intComparisonResult = 1
            ElseIf String.Compare(objConfiguration2.Name, "system", True) = 0 Then
                intComparisonResult = -1
            Else
                ' Negating the result reverses the order, so names that CompareVersionString ranks
                ' higher sort earlier.
                intComparisonResult = -ValidationWrapper.CompareVersionString(objConfiguration1.Name, objConfiguration2.Name)
            End If
        Else
            ' A non-Installation on either side always reports x as greater.
            intComparisonResult = 1
        End If
        
        Compare = intComparisonResult
    End Function
    
End Class
