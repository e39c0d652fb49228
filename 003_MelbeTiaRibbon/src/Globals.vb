''' <summary>
''' Holds one shared reference each to the sheet, the workbook, the Excel tools factory and a ribbon
''' collection, so other code reaches them through this class. The sheet, workbook and factory
''' properties are write-once, and Ribbons is built lazily from the factory, so Factory must be set
''' before Ribbons is first read.
''' </summary>
<System.Diagnostics.DebuggerNonUserCode()> _
<System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
Friend NotInheritable Class Globals

    Private Shared _Sheet1 As Sheet1

    Private Shared _ThisWorkbook As ThisWorkbook

    Private Shared _factory As Global.Microsoft.Office.Tools.Excel.Factory

    Private Shared _ThisRibbonCollection As ThisRibbonCollection

    Friend Shared Property Sheet1() As Sheet1
        Get
            Return Globals._Sheet1
        End Get
        Set(ByVal value As Sheet1)
            ' Once a non-Nothing value is stored, any later assignment throws, even of the same
            ' object; assigning Nothing first leaves the slot open.
            If (Globals._Sheet1 Is Nothing) Then
                Globals._Sheet1 = value
            Else
                Throw New System.NotSupportedException()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The constructor is private, so the class is used only through its shared members.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    Friend Shared Property ThisWorkbook() As ThisWorkbook
        Get
            Return Globals._ThisWorkbook
        End Get
        Set(ByVal value As ThisWorkbook)
            If (Globals._ThisWorkbook Is Nothing) Then
                Globals._ThisWorkbook = value
            Else
                Throw New System.NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared Property Factory() As Global.Microsoft.Office.Tools.Excel.Factory
        Get
            Return Globals._factory
        End Get
        Set(ByVal value As Global.Microsoft.Office.Tools.Excel.Factory)
            If (Globals._factory Is Nothing) Then
                Globals._factory = value
            Else
                Throw New System.NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            ' The collection is created on first read and reused afterwards; if Factory is still
            ' Nothing here, the GetRibbonFactory call raises a NullReferenceException.
            If (Globals._ThisRibbonCollection Is Nothing) Then
                Globals._ThisRibbonCollection = New ThisRibbonCollection(Globals._factory.GetRibbonFactory())
            End If
            Return Globals._ThisRibbonCollection
        End Get
    End Property
End Class
