' Opens a modal form for authorizing one data file with one of three processors. Each constructor
' overload stores the data file and the processor it receives, and sets the other two processor
' fields to Nothing. ShowDialog builds a new AuthorizeDataFileForm, hands it the data file and all
' three processor fields (two of them Nothing), shows it modally and disposes it once it closes.
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Core
Imports MelbeTia.Core.XeroProcessor10a
Imports MelbeTia.Core.XeroProcessor20
Imports MelbeTia.Core.GALTAREX

Public Class AuthorizeDataFileDialog

    Private m_objDataFile As DataFile

#Region " XERO Variables "

    Private m_objXeroProcessor10a As XeroProcessor10a
    Private m_objXeroProcessor20 As XeroProcessor20
    Private m_objGALTAREXProcessor As GALTAREXProcessor

#End Region

    Public Sub New(ByVal objDataFile As DataFile, ByVal objXeroProcessor10a As XeroProcessor10a)
        m_objDataFile = objDataFile
        m_objXeroProcessor10a = objXeroProcessor10a
        m_objXeroProcessor20 = Nothing
        m_objGALTAREXProcessor = Nothing
    End Sub

    Public Sub New(ByVal objDataFile As DataFile, ByVal objXeroProcessor20 As XeroProcessor20)
        m_objDataFile = objDataFile
        m_objXeroProcessor10a = Nothing
        m_objXeroProcessor20 = objXeroProcessor20
        m_objGALTAREXProcessor = Nothing
    End Sub

    Public Sub New(ByVal objDataFile As DataFile, ByVal objGALTAREXProcessor As GALTAREXProcessor)
        m_objDataFile = objDataFile
        m_objXeroProcessor10a = Nothing
        m_objXeroProcessor20 = Nothing
        m_objGALTAREXProcessor = objGALTAREXProcessor
    End Sub

    ''' <summary>
    ''' The parameter is ignored, so a caller that has to pass an argument gets the same behaviour
    ''' as the parameterless overload.
    ''' </summary>
    Public Sub ShowDialog(ByVal objParameter As Object)
        Call ShowDialog()
    End Sub

    Public Sub ShowDialog()
        Dim objForm As AuthorizeDataFileForm

        objForm = New AuthorizeDataFileForm()

        objForm.DataFile = m_objDataFile
        objForm.XeroProcessor10a = m_objXeroProcessor10a
        objForm.XeroProcessor20 = m_objXeroProcessor20
        objForm.GALTAREXProcessor = m_objGALTAREXProcessor

        objForm.ShowDialog()
        ' A fresh form is built on every call and disposed here once the modal dialog returns.
        objForm.Dispose()
    End Sub

End Class
