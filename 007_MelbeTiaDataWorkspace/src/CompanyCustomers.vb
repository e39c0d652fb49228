''' <summary>
''' Declares an empty public class with no members or state.
''' </summary>
Public Class CompanyCustomers

End Class
