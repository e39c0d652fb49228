' Lists the initialisation options of the ActiveAppSpace assigned through its property as text in
' txtDisplay, one line per option. A caller sets ActiveAppSpace first and then calls
' RefreshDisplay, which reads that field directly and rebuilds the whole text each time.
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Data.Configuration

Friend NotInheritable Class ControlInitialisation
    Implements ISystemAdminControl

    Private m_objActiveAppSpace As ActiveAppSpace

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property ActiveAppSpace() As ActiveAppSpace
        Get
            Return m_objActiveAppSpace
        End Get
        Set(ByVal value As ActiveAppSpace)
            m_objActiveAppSpace = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return "INI Files"
    End Function

    ''' <summary>
    ''' True for the same instance or for a string equal to ToString, so Equals("INI Files") is
    ''' True.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) Then
            Return True
        Else
            If ToString().Equals(obj) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
        Dim strOut As New System.Text.StringBuilder
        Dim objAppSpace As ActiveAppSpace

        objAppSpace = m_objActiveAppSpace

        ' Each option becomes a line such as "[a.ini] Key = 1"; with no options the box is left
        ' empty.
        For Each objOption As InitialisationOption In objAppSpace.InitialisationOptions
            strOut.Append("[")
            strOut.Append(objOption.FileName)
            strOut.Append("] ")
            strOut.Append(objOption.KeyName)
            strOut.Append(" = ")
            strOut.Append(objOption.Value)
            strOut.AppendLine("")
        Next

        Me.txtDisplay.Text = strOut.ToString

    End Sub

    ''' <summary>
    ''' Shadows the base Visible so the interface member maps onto it, passing reads and writes
    ''' straight through.
    ''' </summary>
    Public Shadows Property Visible() As Boolean Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

End Class
